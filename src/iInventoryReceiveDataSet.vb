' Defines a strongly typed ADO.NET DataSet that holds one table of inventory receipt records, with
' a typed table, a typed row and an event-argument class nested inside it. The dataset constructor
' builds the table through InitClass, and the table's InitClass creates its nine columns and sets
' the primary key. The row class reaches its values through column references cached on its table.
' Every clone, XML-read or deserialization path either ends with InitVars or relies on a table
' that ran it, so the cached fields are looked up again by name and point at the live objects.
' Schema-change handlers rerun that lookup whenever a table or relation is removed.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema



''' <summary>
''' Marked Serializable so the dataset can be serialized. The protected constructor taking
''' SerializationInfo rebuilds it on the receiving side, from either the binary or the XML form.
''' </summary>
<Serializable()>  _
Public Class iInventoryReceiveDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table, kept in step with Tables by InitVars. It becomes
    ''' Nothing once the table is removed, because the lookup by name then finds nothing and
    ''' DirectCast passes Nothing through.
    ''' </summary>
    Private tableiInventoryReceive As iInventoryReceiveDataTable

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
 Public ReadOnly Property iInventoryReceive() As iInventoryReceiveDataTable
        Get
            ' Returns the cached field, not a fresh lookup, so it shows the table as of the last
            ' InitVars call.
            Return Me.tableiInventoryReceive
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        ' BeginInit and EndInit bracket the schema build, so the table and its constraints are set
        ' up as one batch.
        Me.BeginInit()
        Me.InitClass()
        ' The handlers are attached only after InitClass has added the table. SchemaChanged acts
        ' on removals only, so building the schema never triggers a rebind.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Backing field for SchemaSerializationMode, starting at IncludeSchema. The override keeps the
    ''' typed dataset's own setting in this field.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            _schemaSerializationMode = value
        End Set
    End Property


    ''' <summary>
    ''' Shadowed only to attach the Hidden attribute, so designer serialization does not write out
    ''' the table collection. The getter returns the base collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Same treatment as Tables: hidden from designer serialization, with the base collection
    ''' returned as is.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to advertise a default of True to designers. Reads and writes go straight to the
    ''' base property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Called by the base DataSet when it needs the derived schema. It uses InitClassBase, so the
    ''' instance gets its name, namespace and table but not the dataset-level extended properties
    ''' that InitClass adds.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. The clone's cached fields
    ''' must then be bound to the clone's own table and columns, and InitVars does this by name
    ''' lookup.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iInventoryReceiveDataSet = DirectCast(MyBase.Clone(), iInventoryReceiveDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False for tables and relations keeps designer code generation from writing them
    ''' out, since the constructor recreates them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same rule for the typed table property.
    ''' </summary>
    Private Function ShouldSerializeiInventoryReceive() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Restores the dataset from XML. When the XML carries a schema, the dataset is reset and the
    ''' XML is first read into a plain DataSet. The typed table is then recreated from the incoming
    ''' table's settings, dataset-wide properties are copied, and Merge brings in the columns and
    ''' rows.
    ''' </summary>
    Protected Overloads Overrides Sub ReadXmlSerializable(reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table built by the constructor, so the incoming schema replaces it
            ' instead of clashing with it.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no table of this name, no typed table is added, and InitVars later
            ' leaves the cached field as Nothing.
            If (Not (ds.Tables("iInventoryReceive")) Is Nothing) Then
                ' The copying constructor takes table-level settings only, not columns. Merge
                ' below supplies the columns because it adds missing schema.
                Me.Tables.Add(New iInventoryReceiveDataTable(ds.Tables("iInventoryReceive")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' EnforceConstraints is copied before Merge, so constraint checking during the merge
            ' follows the incoming setting.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False, so incoming values overwrite existing ones for matching
            ' rows. MissingSchemaAction.Add lets the empty typed table take on the incoming
            ' columns.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds the cached table and column fields to the objects the merge just created.
            ' Without this, the typed accessors would use columns that do not belong to the table.
            Me.InitVars()
        Else
            ' Without an embedded schema, the schema built by the constructor is kept. Only the
            ' dataset-level extended properties are cleared before ReadXml loads data into that
            ' schema.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Produces the dataset's schema as an XmlSchema object. The schema is written to a memory
    ''' stream with a Nothing encoding (UTF-8 by default), the stream is rewound to position 0 so
    ''' reading starts at the beginning, and the text is parsed back.
    ''' </summary>
    Protected Overloads Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shortcut that also binds the table's own column fields.
    ''' </summary>
    Friend Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the dataset's table reference is updated. The binary
    ''' deserialization path uses this form and leaves the table's column fields alone.
    ''' </summary>
    Friend Sub InitVars(initTable As Boolean)
        ' DirectCast throws InvalidCastException if a plain DataTable with this name is in the
        ' collection. A missing table gives Nothing.
        Me.tableiInventoryReceive = DirectCast(Me.Tables("iInventoryReceive"), iInventoryReceiveDataTable)
        If initTable Then
            ' Guard so a dataset without the table, for example after it was removed, does not
            ' fail here.
            If (Not (Me.tableiInventoryReceive) Is Nothing) Then
                Me.tableiInventoryReceive.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a rebind. After a table or relation is removed, the cached table field
    ''' may refer to an object no longer in the collection, and InitVars refreshes it, to Nothing if
    ''' the table itself was the one removed.
    ''' </summary>
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Builds the schema description for XML serialization. A throwaway instance adds its full
    ''' schema to the set, and the returned complex type is a sequence with one wildcard element in
    ''' the dataset's namespace, so the content is described by that added schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
        ' Created only to obtain the generated schema and namespace; the instance is not kept.
        Dim ds As New iInventoryReceiveDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Signature shared by the table's four typed row events.
    ''' </summary>
    Public Delegate Sub iInventoryReceiveRowChangeEventHandler(sender As Object, e As iInventoryReceiveRowChangeEvent)

    ''' <summary>
    ''' Deserialization constructor. Passing False tells the base not to construct the schema, so
    ''' this constructor restores it before row data is loaded, from either the binary form or the
    ''' XmlSchema string stored in info.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary format, the code takes the tables as already present. It only binds the
        ' table reference, reattaches the schema-change handlers and returns before the XML steps.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema arrives as a string under the key XmlSchema; GetValue throws if that entry is
        ' missing.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' In include-schema mode, the rebuild matches ReadXmlSerializable, except that only the
        ' schema is read into the temporary DataSet; rows come later from GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iInventoryReceive")) Is Nothing) Then
                Me.Tables.Add(New iInventoryReceiveDataTable(ds.Tables("iInventoryReceive")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The temporary DataSet holds schema only, so this merge moves columns and settings
            ' into the typed table, not rows.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' In the other mode, the schema string is read straight into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data into the schema set up above. It has to come after the
        ' schema steps so the rows have columns to fill.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, matching the parameterless constructor.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema, then adds dataset-level extended properties, which are name/value strings
    ''' carried with the schema. Each Add throws on a key that is already present, so this runs
    ''' once, from the constructor.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "iInventoryReceiveDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2264")
        Me.ExtendedProperties.Add("DataSetName", "iInventoryReceiveDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiInventoryReceiveDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iInventoryReceive")
        Me.ExtendedProperties.Add("ObjectDescription", "iInventoryReceive")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "NordaRex")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    Private Sub InitClassBase()
        ' The dataset name and XML namespace set here are used whenever the dataset writes XML or
        ' its schema.
        Me.DataSetName = "iInventoryReceiveDataSet"
        Me.Namespace = "http://www.tempuri.org/iInventoryReceive"

        ' The field is assigned before the table is added, so it refers to the same object that
        ' ends up in Tables.
        Me.tableiInventoryReceive = New iInventoryReceiveDataTable()
        Me.Tables.Add(Me.tableiInventoryReceive)
    End Sub

    ''' <summary>
    ''' Typed table for receipt rows. It defines the columns, makes the key column the primary key,
    ''' builds every row as iInventoryReceiveRow and raises typed versions of the row events. It
    ''' implements IEnumerable over its rows.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryReceiveDataTable
        Inherits DataTable
        Implements IEnumerable

        ''' <summary>
        ''' Column references set by InitClass and refreshed by InitVars. The typed row reads them
        ''' through the public Column properties, so they must match the entries actually in
        ''' Columns.
        ''' </summary>
        Private columnInventoryReceiveID As DataColumn
        Private columnInventoryReceiveDate As DataColumn
        Private columnInventoryReceiveUserName As DataColumn
        Private columnInventoryItemTrackingID As DataColumn
        Private columnInventoryReceiveQuantity As DataColumn
        Private columnInventoryReceivePONumber As DataColumn
        Private columnInventoryReceiveSupplier As DataColumn
        Private columnInventoryReceiveCustomer As DataColumn
        Private columnInventoryReceiveNote As DataColumn


        Public Sub New()
            MyBase.New()
            ' The table is named before its columns are built, and InitClass runs inside
            ' BeginInit/EndInit.
            Me.TableName = "iInventoryReceive"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copying constructor used when a table is rebuilt from read or deserialized data. It
        ''' copies table-level settings but no columns or rows. The source table must belong to a
        ''' DataSet, because table.DataSet is read without a check.
        ''' </summary>
        Friend Sub New(table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are copied only when they differ from the source
            ' dataset's values, so settings the source table merely inherited are again inherited
            ' from this table's new dataset.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by name through ToString; for example, two en-US cultures count
            ' as equal.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, minimum capacity and display expression are copied unconditionally.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from property browsers. The count includes rows marked Deleted, since Rows keeps
        ''' them until changes are accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Index into Rows; an index outside 0 to Count - 1 makes Rows throw. The cast succeeds for
        ''' rows this table builds, because they come from NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryReceiveRow
            Get
                Return CType(Me.Rows(index), iInventoryReceiveRow)
            End Get
        End Property


        ''' <summary>
        ''' Typed counterparts of RowChanged, RowChanging, RowDeleted and RowDeleting. The overrides
        ''' below raise them after the base events.
        ''' </summary>
        Public Event iInventoryReceiveRowChanged As iInventoryReceiveRowChangeEventHandler

        Public Event iInventoryReceiveRowChanging As iInventoryReceiveRowChangeEventHandler

        Public Event iInventoryReceiveRowDeleted As iInventoryReceiveRowChangeEventHandler

        Public Event iInventoryReceiveRowDeleting As iInventoryReceiveRowChangeEventHandler

        ''' <summary>
        ''' Enumerates Rows, so a For Each over the table yields each row object, including rows
        ''' marked Deleted.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Same rebinding as the dataset's Clone: the cloned table's column fields are looked up
        ''' again in the clone's own Columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryReceiveDataTable = DirectCast(MyBase.Clone(), iInventoryReceiveDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds a row created by NewiInventoryReceiveRow. Rows.Add throws if the row already
        ''' belongs to a table or breaks a constraint such as the unique key.
        ''' </summary>
        Public Overloads Sub AddiInventoryReceiveRow(row As iInventoryReceiveRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row stays detached until it is added. Its InventoryReceiveID already holds the
        ''' next auto-increment value, and the other columns hold DBNull from their DefaultValue, so
        ''' they must be set before the row is added.
        ''' </summary>
        Public Function NewiInventoryReceiveRow() As iInventoryReceiveRow
            Return DirectCast(Me.NewRow(), iInventoryReceiveRow)
        End Function

        ''' <summary>
        ''' Called by the base table whenever it creates a row, so rows from NewRow, loading or
        ''' merging are all iInventoryReceiveRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New iInventoryReceiveRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type it uses, matching NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryReceiveRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out entirely instead of marking it Deleted, so no pending
        ''' delete is left for a later update. The row's Delete method records the removal instead.
        ''' </summary>
        Public Sub RemoveiInventoryReceiveRow(row As iInventoryReceiveRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Creates, fills and adds a row in one call. The key is not a parameter, because NewRow
        ''' assigns the next auto-increment value: on a fresh table the first call yields ID -1 and
        ''' the second -2.
        ''' </summary>
        Public Overloads Function AddiInventoryReceiveRow(inventoryReceiveDate As Date, inventoryReceiveUserName As String, inventoryItemTrackingID As Long, inventoryReceiveQuantity As Integer, inventoryReceivePONumber As String, inventoryReceiveSupplier As String, inventoryReceiveCustomer As String, inventoryReceiveNote As String) As iInventoryReceiveRow
            Dim rowiInventoryReceiveRow As iInventoryReceiveRow = DirectCast(Me.NewRow(), iInventoryReceiveRow)
            rowiInventoryReceiveRow("InventoryReceiveDate") = inventoryReceiveDate
            ' For the string columns limited to 50 characters, a longer value is rejected here at
            ' assignment, before the row is added.
            rowiInventoryReceiveRow("InventoryReceiveUserName") = inventoryReceiveUserName
            rowiInventoryReceiveRow("InventoryItemTrackingID") = inventoryItemTrackingID
            rowiInventoryReceiveRow("InventoryReceiveQuantity") = inventoryReceiveQuantity
            rowiInventoryReceiveRow("InventoryReceivePONumber") = inventoryReceivePONumber
            rowiInventoryReceiveRow("InventoryReceiveSupplier") = inventoryReceiveSupplier
            rowiInventoryReceiveRow("InventoryReceiveCustomer") = inventoryReceiveCustomer
            rowiInventoryReceiveRow("InventoryReceiveNote") = inventoryReceiveNote
            ' Adding checks the row against the table's constraints. If it throws, the row is not
            ' added and nothing is returned.
            Me.Rows.Add(rowiInventoryReceiveRow)
            Return rowiInventoryReceiveRow
        End Function

        ''' <summary>
        ''' Relies on the primary key set in InitClass. Find returns Nothing when no row has the
        ''' given key.
        ''' </summary>
        Public Function FindByInventoryReceiveID(inventoryReceiveID As Long) As iInventoryReceiveRow
            Return DirectCast(Me.Rows.Find(New Object() {inventoryReceiveID}), iInventoryReceiveRow)
        End Function

        ''' <summary>
        ''' Binds each cached column field by name after cloning or deserialization. A column
        ''' missing from Columns leaves its field Nothing, and the row accessors for that column
        ''' then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInventoryReceiveID = Me.Columns("InventoryReceiveID")
            Me.columnInventoryReceiveDate = Me.Columns("InventoryReceiveDate")
            Me.columnInventoryReceiveUserName = Me.Columns("InventoryReceiveUserName")
            Me.columnInventoryItemTrackingID = Me.Columns("InventoryItemTrackingID")
            Me.columnInventoryReceiveQuantity = Me.Columns("InventoryReceiveQuantity")
            Me.columnInventoryReceivePONumber = Me.Columns("InventoryReceivePONumber")
            Me.columnInventoryReceiveSupplier = Me.Columns("InventoryReceiveSupplier")
            Me.columnInventoryReceiveCustomer = Me.Columns("InventoryReceiveCustomer")
            Me.columnInventoryReceiveNote = Me.Columns("InventoryReceiveNote")
        End Sub

        ''' <summary>
        ''' Builds the schema. It is Public but must run only once per table: a second call would
        ''' add columns whose names are already in Columns, and that throws.
        ''' </summary>
        Public Sub InitClass()
            Me.columnInventoryReceiveID = New DataColumn("InventoryReceiveID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveID.AllowDBNull = False
            Me.columnInventoryReceiveID.Caption = "Inventory Receive ID"
            Me.columnInventoryReceiveID.Unique = True
            ' Seed -1 and step -1 make new rows count downward: the first new row gets -1, the
            ' second -2 and the third -3, so locally created keys are negative.
            Me.columnInventoryReceiveID.AutoIncrement = True
            Me.columnInventoryReceiveID.AutoIncrementSeed = -1L
            Me.columnInventoryReceiveID.AutoIncrementStep = -1L
            ' The extended properties describe the column as name/value strings. They do not
            ' change how DataColumn validates values; that comes from the properties set above.
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("IsKey", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Description", "Inventory Receive ID")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveID")
            Me.Columns.Add(Me.columnInventoryReceiveID)
            ' DefaultValue is DBNull although AllowDBNull is False, so a fresh row has no date and
            ' fails the non-null check if added before one is set. The same pattern repeats for
            ' every column below.
            Me.columnInventoryReceiveDate = New DataColumn("InventoryReceiveDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveDate.AllowDBNull = False
            Me.columnInventoryReceiveDate.Caption = "Inventory Receive"
            Me.columnInventoryReceiveDate.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Description", "Inventory Receive")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Length", "7")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Decimals", "5")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveDate.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveDate")
            Me.Columns.Add(Me.columnInventoryReceiveDate)
            Me.columnInventoryReceiveUserName = New DataColumn("InventoryReceiveUserName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveUserName.AllowDBNull = False
            Me.columnInventoryReceiveUserName.Caption = "Inventory Receive User Name"
            ' MaxLength 50 makes assigning a longer string throw; a 51-character user name is
            ' rejected at the setter, not at Add.
            Me.columnInventoryReceiveUserName.MaxLength = 50
            Me.columnInventoryReceiveUserName.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Description", "Inventory Receive User Name")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveUserName.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveUserName")
            Me.Columns.Add(Me.columnInventoryReceiveUserName)
            ' Holds a 64-bit value supplied by the caller. Unlike the key, it is not
            ' auto-incremented, so each new row needs it set.
            Me.columnInventoryItemTrackingID = New DataColumn("InventoryItemTrackingID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.Caption = "Inventory Item Tracking ID"
            Me.columnInventoryItemTrackingID.DefaultValue = Convert.DBNull
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Description", "Inventory Item Tracking ID")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryItemTrackingID")
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' Int32 quantity; nothing here restricts its range or sign, so zero and negative
            ' values are accepted.
            Me.columnInventoryReceiveQuantity = New DataColumn("InventoryReceiveQuantity", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveQuantity.AllowDBNull = False
            Me.columnInventoryReceiveQuantity.Caption = "Inventory Receive Quantity"
            Me.columnInventoryReceiveQuantity.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Description", "Inventory Receive Quantity")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveQuantity.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveQuantity")
            Me.Columns.Add(Me.columnInventoryReceiveQuantity)
            Me.columnInventoryReceivePONumber = New DataColumn("InventoryReceivePONumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryReceivePONumber.AllowDBNull = False
            Me.columnInventoryReceivePONumber.Caption = "Inventory Receive PO Number"
            Me.columnInventoryReceivePONumber.MaxLength = 50
            Me.columnInventoryReceivePONumber.DefaultValue = Convert.DBNull
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Description", "Inventory Receive PO Number")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceivePONumber.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceivePONumber")
            Me.Columns.Add(Me.columnInventoryReceivePONumber)
            Me.columnInventoryReceiveSupplier = New DataColumn("InventoryReceiveSupplier", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveSupplier.AllowDBNull = False
            Me.columnInventoryReceiveSupplier.Caption = "Inventory Receive Supplier"
            Me.columnInventoryReceiveSupplier.MaxLength = 50
            Me.columnInventoryReceiveSupplier.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Description", "Inventory Receive Supplier")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveSupplier.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveSupplier")
            Me.Columns.Add(Me.columnInventoryReceiveSupplier)
            Me.columnInventoryReceiveCustomer = New DataColumn("InventoryReceiveCustomer", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveCustomer.AllowDBNull = False
            Me.columnInventoryReceiveCustomer.Caption = "Inventory Receive Customer"
            Me.columnInventoryReceiveCustomer.MaxLength = 50
            Me.columnInventoryReceiveCustomer.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Description", "Inventory Receive Customer")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveCustomer.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveCustomer")
            Me.Columns.Add(Me.columnInventoryReceiveCustomer)
            ' No MaxLength is set, so the DataColumn itself puts no limit on the note's length.
            Me.columnInventoryReceiveNote = New DataColumn("InventoryReceiveNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryReceiveNote.AllowDBNull = False
            Me.columnInventoryReceiveNote.Caption = "Inventory Receive Note"
            Me.columnInventoryReceiveNote.DefaultValue = Convert.DBNull
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Description", "Inventory Receive Note")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Length", "500")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryReceiveNote.ExtendedProperties.Add("Deklarit.InternalName", "InventoryReceiveNote")
            Me.Columns.Add(Me.columnInventoryReceiveNote)
            ' Making the key column the primary key enables Rows.Find in FindByInventoryReceiveID
            ' and adds a unique constraint on that column.
            Me.PrimaryKey = New DataColumn() {Me.columnInventoryReceiveID}
            ' Table-level extended properties, plain strings carried with the schema.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iInventoryReceive")
            Me.ExtendedProperties.Add("Description", "iInventoryReceive")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' Each override calls the base first, so handlers of the standard DataTable event run
        ''' before the typed event is raised with the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iInventoryReceiveRowChanged(Me, New iInventoryReceiveRowChangeEvent(CType(e.Row, iInventoryReceiveRow), e.Action))
        End Sub

        ''' <summary>
        ''' e.Row is cast to the typed row, which works because the table only builds
        ''' iInventoryReceiveRow instances.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iInventoryReceiveRowChanging(Me, New iInventoryReceiveRowChangeEvent(CType(e.Row, iInventoryReceiveRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iInventoryReceiveRowDeleted(Me, New iInventoryReceiveRowChangeEvent(CType(e.Row, iInventoryReceiveRow), e.Action))
        End Sub

        ''' <summary>
        ''' The deleting events fire before the row is marked Deleted, so handlers can still read
        ''' its current values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iInventoryReceiveRowDeleting(Me, New iInventoryReceiveRowChangeEvent(CType(e.Row, iInventoryReceiveRow), e.Action))
        End Sub

        ''' <summary>
        ''' Schema description for a table serialized on its own. A throwaway dataset adds its full
        ''' schema to the set, and the returned type is a sequence of optional XML Schema elements
        ''' followed by one required diffgram element, which carries the rows.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As iInventoryReceiveDataSet = New iInventoryReceiveDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny expresses an unbounded maximum, so any number
            ' of schema elements may come before the diffgram.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates the wildcard content where a matching schema is known and
            ' skips it otherwise.
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1 makes the diffgram element required.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            ' Fixed attributes record the dataset namespace and the table type name, so a reader
            ' of the schema can tell which typed table the content belongs to.
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryReceiveDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        ''' <summary>
        ''' Deserialization constructor. The base restores schema and rows, then InitVars binds the
        ''' cached column fields to the restored columns.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' The column properties return the cached fields the typed row uses. They hold Nothing
        ''' until InitClass or InitVars has run.
        ''' </summary>
        Public ReadOnly Property InventoryReceiveIDColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveID
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveDateColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveDate
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveUserNameColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveUserName
            End Get
        End Property


        Public ReadOnly Property InventoryItemTrackingIDColumn() As DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveQuantityColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveQuantity
            End Get
        End Property


        Public ReadOnly Property InventoryReceivePONumberColumn() As DataColumn
            Get
                Return Me.columnInventoryReceivePONumber
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveSupplierColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveSupplier
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveCustomerColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveCustomer
            End Get
        End Property


        Public ReadOnly Property InventoryReceiveNoteColumn() As DataColumn
            Get
                Return Me.columnInventoryReceiveNote
            End Get
        End Property


    End Class

    ''' <summary>
    ''' Typed row. Each property reads or writes one column through the owning table's cached column
    ''' reference.
    ''' </summary>
    Public Class iInventoryReceiveRow
        Inherits DataRow

        Private tableiInventoryReceive As iInventoryReceiveDataTable


        ''' <summary>
        ''' Created only by the table, through NewRowFromBuilder. The owning table is cached here so
        ''' the accessors need no cast on each call.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryReceive = DirectCast(Me.Table, iInventoryReceiveDataTable)
        End Sub


        Public Property InventoryReceiveID() As Long
            Get
                ' The key getter has no DBNull handling, so a DBNull key surfaces as
                ' InvalidCastException rather than StrongTypingException.
                Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveIDColumn), Long)
            End Get
            Set(value As Long)
                ' Changing the key of a row in the table changes its primary-key value. A value
                ' another row already has makes the assignment throw under the unique constraint.
                Me(Me.tableiInventoryReceive.InventoryReceiveIDColumn) = value
            End Set
        End Property


        ''' <summary>
        ''' Lets callers test for DBNull before calling a getter that would throw.
        ''' </summary>
        Public Function IsInventoryReceiveIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveIDColumn)
        End Function

        Public Property InventoryReceiveDate() As Date
            Get
                Try
                    ' Converting DBNull to Date throws InvalidCastException. It is rethrown as
                    ' StrongTypingException, naming the column and keeping the original as the
                    ' inner exception.
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveDate because it is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.tableiInventoryReceive.InventoryReceiveDateColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveDateNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveDateColumn)
        End Function

        Public Sub SetInventoryReceiveDateNull()
            ' Stores DBNull. Because the column has AllowDBNull False, the table rejects this
            ' value once the row is checked against its constraints.
            Me(Me.tableiInventoryReceive.InventoryReceiveDateColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceiveUserName() As String
            Get
                Try
                    ' Converting a DBNull value to String throws InvalidCastException here as
                    ' well, and it is turned into StrongTypingException in the same way.
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveUserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveUserName because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' A string longer than 50 characters makes this throw because of the column's
                ' MaxLength.
                Me(Me.tableiInventoryReceive.InventoryReceiveUserNameColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveUserNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveUserNameColumn)
        End Function

        Public Sub SetInventoryReceiveUserNameNull()
            Me(Me.tableiInventoryReceive.InventoryReceiveUserNameColumn) = Convert.DBNull
        End Sub

        Public Property InventoryItemTrackingID() As Long
            Get
                Try
                    ' Same DBNull-to-StrongTypingException conversion, here for the 64-bit
                    ' tracking value.
                    Return CType(Me(Me.tableiInventoryReceive.InventoryItemTrackingIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryItemTrackingID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryReceive.InventoryItemTrackingIDColumn) = value
            End Set
        End Property


        Public Function IsInventoryItemTrackingIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryItemTrackingIDColumn)
        End Function

        Public Sub SetInventoryItemTrackingIDNull()
            Me(Me.tableiInventoryReceive.InventoryItemTrackingIDColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceiveQuantity() As Integer
            Get
                Try
                    ' A DBNull quantity fails the Integer conversion and is reported as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveQuantityColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveQuantity because it is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.tableiInventoryReceive.InventoryReceiveQuantityColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveQuantityNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveQuantityColumn)
        End Function

        Public Sub SetInventoryReceiveQuantityNull()
            Me(Me.tableiInventoryReceive.InventoryReceiveQuantityColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceivePONumber() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceivePONumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceivePONumber because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' Limited to 50 characters by the column's MaxLength, like the user name.
                Me(Me.tableiInventoryReceive.InventoryReceivePONumberColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceivePONumberNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceivePONumberColumn)
        End Function

        Public Sub SetInventoryReceivePONumberNull()
            Me(Me.tableiInventoryReceive.InventoryReceivePONumberColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceiveSupplier() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveSupplierColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveSupplier because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' Same 50-character limit as the other short text columns.
                Me(Me.tableiInventoryReceive.InventoryReceiveSupplierColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveSupplierNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveSupplierColumn)
        End Function

        Public Sub SetInventoryReceiveSupplierNull()
            Me(Me.tableiInventoryReceive.InventoryReceiveSupplierColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceiveCustomer() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveCustomerColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveCustomer because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' Same 50-character limit; longer text throws at assignment.
                Me(Me.tableiInventoryReceive.InventoryReceiveCustomerColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveCustomerNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveCustomerColumn)
        End Function

        Public Sub SetInventoryReceiveCustomerNull()
            Me(Me.tableiInventoryReceive.InventoryReceiveCustomerColumn) = Convert.DBNull
        End Sub

        Public Property InventoryReceiveNote() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryReceive.InventoryReceiveNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryReceiveNote because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' No MaxLength applies to this column, so the setter accepts text of any length.
                Me(Me.tableiInventoryReceive.InventoryReceiveNoteColumn) = value
            End Set
        End Property


        Public Function IsInventoryReceiveNoteNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryReceive.InventoryReceiveNoteColumn)
        End Function

        Public Sub SetInventoryReceiveNoteNull()
            Me(Me.tableiInventoryReceive.InventoryReceiveNoteColumn) = Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event arguments for the typed row events. They pair the affected row with the DataRowAction
    ''' reported by the base event, such as Add, Change or Delete.
    ''' </summary>
    Public Class iInventoryReceiveRowChangeEvent
        Inherits EventArgs

        Private eventRow As iInventoryReceiveRow
        Private eventAction As DataRowAction


        Public Sub New(row As iInventoryReceiveRow, action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub


        Public ReadOnly Property Row() As iInventoryReceiveRow
            Get
                Return Me.eventRow
            End Get
        End Property


        ''' <summary>
        ''' In both the deleting and the deleted events, the action reported is Delete.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
