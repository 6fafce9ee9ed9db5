' Defines a strongly typed DataSet holding one table, iTransfer, whose rows carry an auto-numbered
' TransferID key, an InventoryItemTrackingID and a TransferQty. The outer dataset builds its table
' in the constructor and rebuilds it when reading XML or deserializing. It keeps the
' tableiTransfer field pointing at whatever table is registered under "iTransfer". The nested
' table class creates the three columns and the primary key, and makes NewRow produce iTransferRow
' objects whose properties read and write through the column fields cached by InitVars. Those
' cached fields are shared state: any path that replaces the table or its columns must call
' InitVars afterwards, or the typed accessors keep pointing at stale or missing columns. Row
' change and delete notifications are re-raised as typed events carrying an
' iTransferRowChangeEvent.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Serializable is paired with the protected SerializationInfo constructor below, which restores
''' either a binary image or an XML schema followed by the serialized data.
''' </summary>
<Serializable()> _
Public Class iTransferDataSet
    Inherits DataSet

    ''' <summary>
    ''' Typed handle to the table named "iTransfer" in Tables. InitClassBase sets it and InitVars
    ''' re-reads it, and it becomes Nothing once that table has been removed and InitVars has run.
    ''' </summary>
    Private tableiTransfer As iTransferDataTable
    ''' <summary>
    ''' Starts as IncludeSchema, so output carries the schema unless a caller sets ExcludeSchema
    ''' through the overriding property below.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iTransfer() As iTransferDataTable
        Get
            Return Me.tableiTransfer
        End Get
    End Property

#Region "Constructors"

    Public Sub New()

        MyBase.New()

        ' BeginInit and EndInit bracket the schema build so the table and its columns are added as
        ' one initialization.
        Me.BeginInit()
        Me.InitClass()

        ' The same handler watches both collections; it only acts on removals, re-binding
        ' tableiTransfer so it does not keep referencing a table no longer in the set.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler

        Me.EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' The mode is held in _schemaSerializationMode; ReadXmlSerializable and the serialization
    ''' constructor choose their branch through DetermineSchemaSerializationMode rather than by
    ''' reading this field.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Tables and Relations are shadowed only to mark them Hidden for designer serialization; both
    ''' return the base collections unchanged, while the typed iTransfer property is the one exposed
    ''' with Content visibility.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to declare a default of True for designers and property grids; get and set pass
    ''' straight through to the base.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

#Region "Initialization and Cloning"

    ''' <summary>
    ''' Rebuilds only the base schema, that is the name, namespace and iTransfer table, inside a
    ''' BeginInit/EndInit pair, without the extended properties InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type; InitVars then points the
    ''' clone's tableiTransfer and column fields at the table in the clone's own Tables collection.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iTransferDataSet = CType(MyBase.Clone, iTransferDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here, in ShouldSerializeRelations and in ShouldSerializeiTransfer keeps the
    ''' designer from writing out these collections and the typed table.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiTransfer() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema the set is cleared by Reset, the XML is loaded into a plain DataSet
    ''' first, and its settings, schema and rows are copied in. Otherwise the XML is read straight
    ''' into this instance.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If ds.Tables("iTransfer") IsNot Nothing Then
                ' The copying constructor brings over only table-level settings, not columns; the
                ' Merge below with MissingSchemaAction.Add supplies the columns and rows from ds.
                Me.Tables.Add(New iTransferDataTable(ds.Tables("iTransfer")))
            End If
            ' These dataset-level settings come from the XML just read and replace the defaults
            ' InitClassBase assigned.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets incoming values overwrite existing ones, and
            ' MissingSchemaAction.Add creates any tables or columns present in ds but absent here.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Re-binds the typed fields to the table and columns the merge produced; without it
            ' tableiTransfer would still reference the table that Reset dropped.
            Me.InitVars()
        Else
            ' Clears the metadata InitClass added before reading the XML directly into this
            ' instance.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Serializes the current schema to an in-memory XSD and parses it back into an XmlSchema
    ''' object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds after writing; without this the reader would start at the end of the stream and
        ' find no schema to parse.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand for InitVars(True), which re-binds both the dataset's table field and that table's
    ''' column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False re-binds only tableiTransfer; the binary deserialization path uses it, where
    ''' the table's own serialization constructor has already bound its columns.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' Tables(name) yields Nothing when no table has that name. After a removal the field
        ' becomes Nothing, and the check below then skips column binding.
        Me.tableiTransfer = CType(Me.Tables("iTransfer"), iTransferDataTable)

        If initTable Then
            If (Not (Me.tableiTransfer) Is Nothing) Then
                Me.tableiTransfer.InitVars()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles CollectionChanged on both Tables and Relations; additions and refreshes are ignored,
    ''' and only Remove triggers re-binding.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)

        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Builds an XSD complex type for the whole dataset. A fresh instance supplies its schema to
    ''' xs, and the returned type is a sequence holding one xs:any element restricted to the
    ''' dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New iTransferDataSet()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

#End Region

    Protected Sub New( _
        ByVal info As SerializationInfo, _
        ByVal context As StreamingContext)

        ' constructSchema is False, so the base builds no schema here; this body either keeps what
        ' the binary path restored or rebuilds the schema from the XmlSchema string in info.
        MyBase.New(info, context, False)

        If Me.IsBinarySerialized(info, context) = True Then
            ' On the binary path only the typed field and the removal handler are set up, and
            ' column binding is left to the table.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If

        ' XSD text stored under "XmlSchema"; both branches below build the schema from it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)

        ' With IncludeSchema the XSD goes into a plain DataSet and is copied in through a typed
        ' iTransferDataTable and Merge, as ReadXmlSerializable does; with ExcludeSchema it is read
        ' directly into this instance.
        If Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema Then

            Dim ds As New DataSet()

            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))

            If (Not ds.Tables("iTransfer") Is Nothing) Then
                Me.Tables.Add(New iTransferDataTable(ds.Tables("iTransfer")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Only schema is in ds at this point, since ReadXmlSchema loads no rows, so this Merge
            ' adds columns and constraints; the rows arrive from GetSerializationData.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)

            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If

        ' Loads the serialized rows into the tables built above, so it must run after the schema
        ' is in place.
        Me.GetSerializationData(info, context)

        ' As in the parameterless constructor, removals of tables or relations re-bind the typed
        ' fields.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler

    End Sub

#Region "Table Schema Initalization"

    ''' <summary>
    ''' Called only from the parameterless constructor. It builds the base schema, then records
    ''' descriptive metadata as string extended properties. ExtendedProperties.Add throws on a
    ''' duplicate key, so running this twice on one instance fails.
    ''' </summary>
    Private Sub InitClass()

        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "iTransferDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")

        'Deklarit Section
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2195")

        Me.ExtendedProperties.Add("DataSetName", "iTransferDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiTransferDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iTransfer")
        Me.ExtendedProperties.Add("ObjectDescription", "iTransfer")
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

    ''' <summary>
    ''' Sets the dataset name and namespace, then creates and registers the iTransfer table,
    ''' assigning tableiTransfer directly rather than through InitVars.
    ''' </summary>
    Private Sub InitClassBase()

        Me.DataSetName = "iTransferDataSet"
        Me.Namespace = "http://www.tempuri.org/iTransfer"

        Me.tableiTransfer = New iTransferDataTable()
        Me.Tables.Add(Me.tableiTransfer)

    End Sub

#End Region

#Region "iTransferDataTable Class"

    ''' <summary>
    ''' Represents the Table iTransfer object.
    ''' </summary>
    <Serializable()> _
    Public Class iTransferDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references used by the typed row accessors. InitClass creates them, and
        ''' InitVars re-reads them by name after cloning, merging or deserialization.
        ''' </summary>
        Private columnTransferID As DataColumn
        Private columnInventoryItemTrackingID As DataColumn
        Private columnTransferQty As DataColumn

#Region "Default Constructor"

        ''' <summary>
        ''' ctor
        ''' </summary>
        Public Sub New()

            MyBase.New()

            Me.TableName = "iTransfer"
            Me.BeginInit()
            ' The table is named before InitClass runs, so its columns and primary key are built
            ' on a table already called iTransfer.
            Me.InitClass()
            Me.EndInit()

        End Sub

#End Region

#Region "Table Constructors"

        ''' <summary>
        ''' ctor
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)

            ' Copies table-level settings from a table read out of XML without creating any
            ' columns; callers merge the columns in afterwards. The source table must belong to a
            ' DataSet, since its DataSet is dereferenced.
            MyBase.New(table.TableName)

            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its dataset's value, so otherwise this table keeps inheriting them from the dataset
            ' it joins.
            If Not table.CaseSensitive = table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If

            ' Locales are compared by name; two CultureInfo objects both named en-US count as
            ' equal and nothing is copied.
            If Not table.Locale.ToString() = table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If

            If Not table.Namespace = table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression

        End Sub

#End Region

#Region "Table Properties"

        ''' <summary>
        ''' Number of rows in iTransfer.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexer to get an iTransferRow object by position from the iTransferDataTable.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iTransferRow
            Get
                ' The cast holds for rows this table created, because NewRowFromBuilder makes them
                ' iTransferRow; an index outside 0 to Count-1 throws from the row collection.
                Return CType(Me.Rows(index), iTransferRow)
            End Get
        End Property

#End Region

#Region "Table Methods"

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, so For Each over the table yields iTransferRow objects in
            ' row order.
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            ' Same pattern as the dataset Clone: the base copies the structure, then InitVars
            ' binds the clone's column fields to the clone's own columns.
            Dim cln As iTransferDataTable = CType(MyBase.Clone, iTransferDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds an iTransferRow to the DataTable iTransfer
        ''' </summary>
        Public Sub AddiTransferRow(ByVal row As iTransferRow)
            ' The row must come from this table's NewRow or NewiTransferRow; Rows.Add rejects a
            ' row that already belongs to another table.
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a new iTransferRow object.
        ''' </summary>
        Public Function NewiTransferRow() As iTransferRow
            Return CType(Me.NewRow, iTransferRow)
        End Function

        ''' <summary>
        ''' NewRow calls this to build each row, which is what lets the casts to iTransferRow
        ''' throughout this file succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New iTransferRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base which row class this table holds, matching the class built in
        ''' NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTransferRow)
        End Function

        ''' <summary>
        ''' Removes an iTransferRow from the DataTable iTransfer
        ''' </summary>
        Public Sub RemoveiTransferRow(ByVal row As iTransferRow)
            ' Rows.Remove takes the row out of the collection at once instead of marking it
            ' Deleted, so no pending delete remains for change tracking.
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes one typed table for an XmlSchemaSet. The dataset schema goes into xs, and the
        ''' returned type expects optional elements in the XSD namespace followed by one required
        ''' diffgram element, with fixed attributes naming the dataset namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As New iTransferDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue lets the schema part be absent or
            ' repeat, and Lax validates its content only where a schema for it is available.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1 with the default MaxOccurs of 1 requires exactly one diffgram element.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iTransferDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

#End Region

        Protected Sub New( _
            ByVal info As SerializationInfo, _
            ByVal context As StreamingContext)
            MyBase.New(info, context)
            ' The base restores the table, but not this class's private column fields, so InitVars
            ' binds them by name afterwards.
            Me.InitVars()
        End Sub

#Region "DataColumn References"

        ''' <summary>
        ''' Represents TransferID table column object.
        ''' </summary>
        Public ReadOnly Property TransferIDColumn() As DataColumn
            Get
                Return Me.columnTransferID
            End Get
        End Property

        ''' <summary>
        ''' Represents InventoryItemTrackingID table column object.
        ''' </summary>
        Public ReadOnly Property InventoryItemTrackingIDColumn() As DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

        ''' <summary>
        ''' Represents TransferQty table column object.
        ''' </summary>
        Public ReadOnly Property TransferQtyColumn() As DataColumn
            Get
                Return Me.columnTransferQty
            End Get
        End Property

#End Region

#Region "iTransferRowChangeEvent Event Definitions & Raisers"

        ''' <summary>
        ''' iTransferRowChanged
        ''' </summary>
        Public Event iTransferRowChanged As iTransferRowChangeEventHandler

        ''' <summary>
        ''' iTransferRowChanging
        ''' </summary>
        Public Event iTransferRowChanging As iTransferRowChangeEventHandler

        ''' <summary>
        ''' iTransferRowDeleted
        ''' </summary>
        Public Event iTransferRowDeleted As iTransferRowChangeEventHandler

        ''' <summary>
        ''' iTransferRowDeleting
        ''' </summary>
        Public Event iTransferRowDeleting As iTransferRowChangeEventHandler

#End Region

#Region "Methods"

        ''' <summary>
        ''' Add an iTransferRow to the iTransferDataTable object.
        ''' </summary>
        Public Function AddiTransferRow(ByVal inventoryItemTrackingID As Long, ByVal transferQty As Integer) As iTransferRow
            ' NewRow assigns the next auto-increment TransferID; the two required columns are then
            ' filled and the row added. On a fresh empty table, AddiTransferRow(42, 5) returns a
            ' row with TransferID -1, and a second call gives -2.
            Dim rowiTransferRow As iTransferRow = CType(Me.NewRow, iTransferRow)
            rowiTransferRow("InventoryItemTrackingID") = inventoryItemTrackingID
            rowiTransferRow("TransferQty") = transferQty
            Me.Rows.Add(rowiTransferRow)
            Return rowiTransferRow
        End Function

        ''' <summary>
        ''' FindByTransferID
        ''' </summary>
        Public Function FindByTransferID(ByVal transferID As Long) As iTransferRow
            ' Searches the primary key set in InitClass and returns Nothing when no row matches;
            ' FindByTransferID(7) on a table holding only -1 and -2 returns Nothing.
            Return CType(Me.Rows.Find(New Object() {transferID}), iTransferRow)
        End Function

        ''' <summary>
        ''' Init variables.
        ''' </summary>
        Friend Sub InitVars()

            ' Columns(name) returns Nothing for a missing column, so a schema lacking one of these
            ' names leaves the matching field Nothing and its row accessor fails when used.
            Me.columnTransferID = MyBase.Columns("TransferID")
            Me.columnInventoryItemTrackingID = MyBase.Columns("InventoryItemTrackingID")
            Me.columnTransferQty = MyBase.Columns("TransferQty")

        End Sub

        ''' <summary>
        ''' Init Class.
        ''' </summary>
        Public Sub InitClass()

            'Column: TransferID
            Me.columnTransferID = New System.Data.DataColumn("TransferID", GetType(System.Int64), "", System.Data.MappingType.Element)
            ' TransferID is the key: non-null, unique and auto-incremented.
            Me.columnTransferID.AllowDBNull = False
            Me.columnTransferID.Caption = "Transfer ID"
            Me.columnTransferID.Unique = True
            Me.columnTransferID.AutoIncrement = True
            ' Seed -1 and step -1 make locally created keys run -1, -2, -3, so they never equal a
            ' non-negative TransferID already loaded into the table.
            Me.columnTransferID.AutoIncrementSeed = -1
            Me.columnTransferID.AutoIncrementStep = -1

            'Deklarit Section
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            ' The extended properties are stored as descriptive strings; nothing in this file
            ' reads them back.
            Me.columnTransferID.ExtendedProperties.Add("AutoNumber", "true")

            Me.columnTransferID.ExtendedProperties.Add("IsKey", "true")
            Me.columnTransferID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTransferID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTransferID.ExtendedProperties.Add("Description", "Transfer ID")
            Me.columnTransferID.ExtendedProperties.Add("Length", "12")
            Me.columnTransferID.ExtendedProperties.Add("Decimals", "0")


            Me.columnTransferID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTransferID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnTransferID.ExtendedProperties.Add("AllowDBNulls", "false")

            Me.columnTransferID.ExtendedProperties.Add("IsInReader", "true")

            'Deklarit Section
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTransferID.ExtendedProperties.Add("Deklarit.InternalName", "TransferID")

            ' Each column is added only after its properties are set, and TransferID must be in
            ' the table before it can become the primary key below.
            MyBase.Columns.Add(Me.columnTransferID)

            'Column: InventoryItemTrackingID
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.Caption = "Inventory Item Tracking ID"
            ' A DBNull default together with AllowDBNull False means a new row has no value here
            ' until one is assigned; adding the row to the table before that fails the null check.
            Me.columnInventoryItemTrackingID.DefaultValue = System.Convert.DBNull

            'Deklarit Section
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

            'Deklarit Section
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryItemTrackingID")

            MyBase.Columns.Add(Me.columnInventoryItemTrackingID)

            'Column: TransferQty
            Me.columnTransferQty = New System.Data.DataColumn("TransferQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnTransferQty.AllowDBNull = False
            Me.columnTransferQty.Caption = "Transfer Qty"
            ' As with InventoryItemTrackingID, TransferQty must be assigned before the row is
            ' added.
            Me.columnTransferQty.DefaultValue = System.Convert.DBNull

            'Deklarit Section
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnTransferQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnTransferQty.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTransferQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTransferQty.ExtendedProperties.Add("Description", "Transfer Qty")
            Me.columnTransferQty.ExtendedProperties.Add("Length", "5")
            Me.columnTransferQty.ExtendedProperties.Add("Decimals", "0")


            Me.columnTransferQty.ExtendedProperties.Add("AllowDBNulls", "false")

            Me.columnTransferQty.ExtendedProperties.Add("IsInReader", "true")

            'Deklarit Section
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTransferQty.ExtendedProperties.Add("Deklarit.InternalName", "TransferQty")

            MyBase.Columns.Add(Me.columnTransferQty)

            ' The primary key gives Rows.Find its lookup for FindByTransferID and enforces
            ' TransferID uniqueness alongside Unique above.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTransferID}

            'Deklarit Section
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iTransfer")

            Me.ExtendedProperties.Add("Description", "iTransfer")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")

            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

#End Region

#Region "Override Protected Event Raises"

        ''' <summary>
        ''' OnRowChanged
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            ' The base raises the untyped RowChanged first, then the typed event follows with the
            ' same row and action; the handler check skips building the event argument when nobody
            ' listens.
            MyBase.OnRowChanged(e)
            If (Not (Me.iTransferRowChangedEvent) Is Nothing) Then
                RaiseEvent iTransferRowChanged(Me, New iTransferRowChangeEvent(CType(e.Row, iTransferRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' OnRowChanging
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            ' Typed counterpart of RowChanging, raised after the base notification with the same
            ' row and action.
            MyBase.OnRowChanging(e)
            If (Not (Me.iTransferRowChangingEvent) Is Nothing) Then
                RaiseEvent iTransferRowChanging(Me, New iTransferRowChangeEvent(CType(e.Row, iTransferRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' OnRowDeleted
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            ' Typed counterpart of RowDeleted; the row passed on is the same object the base event
            ' reports.
            MyBase.OnRowDeleted(e)
            If (Not (Me.iTransferRowDeletedEvent) Is Nothing) Then
                RaiseEvent iTransferRowDeleted(Me, New iTransferRowChangeEvent(CType(e.Row, iTransferRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' OnRowDeleting
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            ' Typed counterpart of RowDeleting, raised after the base notification.
            MyBase.OnRowDeleting(e)
            If (Not (Me.iTransferRowDeletingEvent) Is Nothing) Then
                RaiseEvent iTransferRowDeleting(Me, New iTransferRowChangeEvent(CType(e.Row, iTransferRow), e.Action))
            End If
        End Sub

#End Region

    End Class

#End Region

#Region "iTransferRow Class"

    ''' <summary>
    ''' This is the iTransferRow class.
    ''' </summary>
    Public Class iTransferRow
        Inherits DataRow

        ''' <summary>
        ''' Owning table, cached at construction so the properties can reach its column fields.
        ''' </summary>
        Private tableiTransfer As iTransferDataTable

#Region "Constructors"

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast relies on the builder belonging to an iTransferDataTable, which holds
            ' because this Friend constructor is only called from that table's NewRowFromBuilder.
            Me.tableiTransfer = CType(Me.Table, iTransferDataTable)
        End Sub

#End Region

#Region "Row Properties"

        ''' <summary>
        ''' Represents TransferID table column object.
        ''' </summary>
        Public Property TransferID() As Long
            Get
                ' Reads by DataColumn object rather than by name, so it depends on InitVars having
                ' bound TransferIDColumn to the table's current column.
                Return CType(Me(Me.tableiTransfer.TransferIDColumn), System.Int64)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiTransfer.TransferIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Is TransferID column object is Null
        ''' </summary>
        Public Function IsTransferIDNull() As Boolean
            Return Me.IsNull(Me.tableiTransfer.TransferIDColumn)
        End Function

        ''' <summary>
        ''' Represents InventoryItemTrackingID table column object.
        ''' </summary>
        Public Property InventoryItemTrackingID() As Long
            Get
                Try
                    ' Converting a DBNull value to Int64 throws InvalidCastException, which is
                    ' rethrown as StrongTypingException; call IsInventoryItemTrackingIDNull first
                    ' to avoid it.
                    Return CType(Me(Me.tableiTransfer.InventoryItemTrackingIDColumn), System.Int64)
                Catch e As System.InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryItemTrackingID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiTransfer.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Is InventoryItemTrackingID column object is Null
        ''' </summary>
        Public Function IsInventoryItemTrackingIDNull() As Boolean
            Return Me.IsNull(Me.tableiTransfer.InventoryItemTrackingIDColumn)
        End Function

        ''' <summary>
        ''' Set NULL in InventoryItemTrackingID column object.
        ''' </summary>
        Public Sub SetInventoryItemTrackingIDNull()
            ' Stores DBNull; afterwards the getter throws StrongTypingException until a value is
            ' set again.
            Me(Me.tableiTransfer.InventoryItemTrackingIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Represents TransferQty table column object.
        ''' </summary>
        Public Property TransferQty() As Integer
            Get
                Try
                    ' Same pattern as InventoryItemTrackingID: a DBNull value surfaces as
                    ' StrongTypingException, so check IsTransferQtyNull first.
                    Return CType(Me(Me.tableiTransfer.TransferQtyColumn), System.Int32)
                Catch e As System.InvalidCastException
                    Throw New StrongTypingException("Cannot get value TransferQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiTransfer.TransferQtyColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Is TransferQty column object is Null
        ''' </summary>
        Public Function IsTransferQtyNull() As Boolean
            Return Me.IsNull(Me.tableiTransfer.TransferQtyColumn)
        End Function

        ''' <summary>
        ''' Set NULL in TransferQty column object.
        ''' </summary>
        Public Sub SetTransferQtyNull()
            ' Stores DBNull; afterwards the TransferQty getter throws StrongTypingException until
            ' a value is set again.
            Me(Me.tableiTransfer.TransferQtyColumn) = System.Convert.DBNull
        End Sub

#End Region

    End Class

#End Region

#Region "iTransferRowChangeEvent Class"

    ''' <summary>
    ''' Row event argument class
    ''' </summary>
    Public Class iTransferRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Row and action are captured once, when the typed event is raised, and exposed read-only.
        ''' </summary>
        Private eventRow As iTransferRow
        Private eventAction As DataRowAction

        ''' <summary>
        ''' ctor
        ''' </summary>
        Public Sub New(ByVal row As iTransferRow, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Row
        ''' </summary>
        Public ReadOnly Property Row() As iTransferRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Action
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Row event handler delegate
    ''' </summary>
    Public Delegate Sub iTransferRowChangeEventHandler(ByVal sender As Object, ByVal e As iTransferRowChangeEvent)

#End Region

End Class
