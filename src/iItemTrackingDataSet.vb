' Defines a strongly typed ADO.NET DataSet that holds one table of item tracking records, with a
' typed table, a typed row and a row-change event argument nested inside it. The public
' constructor builds the schema through InitClass and InitClassBase. InitVars then re-reads the
' table and column references by name, so the cached typed fields stay correct after cloning, XML
' reading, deserialization or table removal. Every row is created through NewRowFromBuilder, which
' makes it an iItemTrackingRow whose properties read values through the table's cached column
' fields. The table re-raises the base DataTable row events as typed events that carry the same
' row and action.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' The Serializable attribute and the protected (SerializationInfo, StreamingContext) constructor
''' below let instances take part in runtime serialization, either binary or schema-plus-data.
''' </summary>
<Serializable()> _
Public Class iItemTrackingDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the table named "iItemTracking" in Tables. InitVars refreshes it
    ''' by name, so it becomes Nothing once that table is removed.
    ''' </summary>
    Private tableiItemTracking As iItemTrackingDataTable

    ''' <summary>
    ''' Backing field for the SchemaSerializationMode override. It defaults to IncludeSchema, so
    ''' serialized output carries the schema unless a caller changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility tells designer serialization to write the table's contents rather than
    ''' the property reference itself.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iItemTracking() As iItemTrackingDataTable
        Get
            ' Returns Nothing if the table has been removed and SchemaChanged has re-run InitVars,
            ' or if an XML read found no table of this name.
            Return Me.tableiItemTracking
        End Get
    End Property


    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit so the table and extended properties are
    ''' added as one initialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' The handlers are attached only after InitClass, so the initial table Add is not
        ' observed. From here on, removing any table or relation re-runs InitVars through
        ' SchemaChanged.
        AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler MyBase.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overridden so the mode is stored per instance. The base serialization code reads this value
    ''' to decide whether the schema is written along with the data.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, because the typed iItemTracking property carries the
    ''' content. The property just forwards to the base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Hidden for the same reason as Tables. It forwards to the base relation collection, which is
    ''' observed by SchemaChanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) lets designers treat true as the default and skip persisting it. The
    ''' getter and setter forward to the base property unchanged.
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

    ''' <summary>
    ''' Rebuilds only the base schema (name, namespace and typed table) through InitClassBase, and
    ''' not the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The CType relies on the base Clone producing an instance of this same type, with the schema
    ''' but no rows.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iItemTrackingDataSet = CType(MyBase.Clone, iItemTrackingDataSet)

        ' Re-reads the table by name so the clone's typed field and column fields point at the
        ' clone's own table and columns.
        cln.InitVars()

        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer code generation from emitting Tables. The same applies to
    ''' Relations and iItemTracking below, because the constructor recreates them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Private, so it is found only by name-based designer lookup of ShouldSerialize plus the
    ''' property name.
    ''' </summary>
    Private Function ShouldSerializeiItemTracking() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Called when XML serialization reads this DataSet. With IncludeSchema, the XML is first read
    ''' into a plain DataSet, and a typed table is rebuilt from it. Otherwise the XML is read
    ''' straight into the existing typed schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables and data, so the schema described by the incoming
            ' XML replaces the one built by the constructor.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' The typed table is added only if the XML held a table of this name. Its copy
            ' constructor adds no columns; those arrive through the Merge below.
            If (Not (ds.Tables("iItemTracking")) Is Nothing) Then
                Me.Tables.Add(New iItemTrackingDataTable(ds.Tables("iItemTracking")))
            End If
            ' Dataset-level name, prefix, namespace, locale, case rule and constraint setting are
            ' taken from the XML read, before Merge copies the data in.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False and MissingSchemaAction.Add make Merge create the columns
            ' missing from the empty typed table and copy the rows in.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Runs after Merge because only now do the columns exist, so the typed column fields
            ' can be looked up by name.
            Me.InitVars()
        Else
            ' Extended properties are cleared first so those carried in the XML are not added on
            ' top of the ones from InitClass.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes this DataSet's schema into a memory stream and parses it back into an XmlSchema
    ''' object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Writing leaves the stream at its end. Rewinding to 0 is needed, or XmlSchema.Read would
        ' find no content.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand for InitVars(True), which refreshes both the dataset's table field and the table's
    ''' column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False is used by the binary deserialization constructor. In that path the table's
    ''' own deserialization constructor has already run its InitVars.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The CType of Nothing yields Nothing when the table is absent. A table of this name that
        ' is not an iItemTrackingDataTable makes the cast throw InvalidCastException.
        Me.tableiItemTracking = CType(Me.Tables("iItemTracking"), iItemTrackingDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiItemTracking) Is Nothing) Then
                Me.tableiItemTracking.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to Remove. Add events are ignored because every path that adds the table calls
    ''' InitVars itself afterwards.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds the full schema of a freshly constructed instance to xs. It returns a complex type
    ''' whose sequence holds a single any-element in this DataSet's namespace, so the content is
    ''' described by the schema just added.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New iItemTrackingDataSet()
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
    ''' Signature of the four typed row events on iItemTrackingDataTable.
    ''' </summary>
    Public Delegate Sub iItemTrackingRowChangeEventHandler(ByVal sender As Object, ByVal e As iItemTrackingRowChangeEvent)

    ''' <summary>
    ''' Passing False tells the base constructor to leave schema construction to this constructor.
    ''' The binary branch needs only the field refresh and the handlers, since the base has already
    ''' restored the tables.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler Me.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        Else
            ' In the non-binary form, the schema is stored as an XML string under the "XmlSchema"
            ' key.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
            ' Mirrors ReadXmlSerializable. With IncludeSchema, the typed table is rebuilt from the
            ' schema and its columns come in through Merge; otherwise the schema string is read
            ' directly into this instance.
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                Dim ds As New DataSet()
                ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
                If (Not (ds.Tables("iItemTracking")) Is Nothing) Then
                    Me.Tables.Add(New iItemTrackingDataTable(ds.Tables("iItemTracking")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                Me.InitVars()
            Else
                Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Loads the serialized data. It must follow schema construction, because the rows need
            ' their table and columns to exist.
            Me.GetSerializationData(info, context)
            ' Handlers are attached last, after all tables have been added during deserialization.
            AddHandler MyBase.Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        End If
    End Sub

    ''' <summary>
    ''' Adds descriptive metadata as string extended properties. PropertyCollection.Add throws on a
    ''' duplicate key, so this may run only once per instance; that is why InitializeDerivedDataSet
    ''' calls InitClassBase alone.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "iItemTrackingDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2154")
        Me.ExtendedProperties.Add("DataSetName", "iItemTrackingDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiItemTrackingDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iItemTracking")
        Me.ExtendedProperties.Add("ObjectDescription", "iItemTracking")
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
    ''' Sets the dataset name and namespace, then creates the typed table, whose constructor builds
    ''' all six columns, and registers it in Tables.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iItemTrackingDataSet"
        Me.Namespace = "http://www.tempuri.org/iItemTracking"
        Me.tableiItemTracking = New iItemTrackingDataTable()
        Me.Tables.Add(Me.tableiItemTracking)
    End Sub

    ''' <summary>
    ''' Represents a strongly typed in-memory cache of data.
    ''' </summary>
    <Serializable()> _
    Public Class iItemTrackingDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each column field is set by InitClass when the table builds its own columns, or by
        ''' InitVars when the columns came from elsewhere (clone, merge or deserialization).
        ''' </summary>
        Private columnItemTrackingID As DataColumn

        Private columnItemTrackingSerialNumber As DataColumn

        Private columnIsInInventory As DataColumn

        Private columnInventoryID As DataColumn

        Private columnPalletID As DataColumn

        Private columnLotID As DataColumn


        ''' <summary>
        ''' Creates and initializes a new <see cref="iItemTrackingDataTable">iItemTrackingDataTable</see> object.
        ''' </summary>
        Public Sub New()
            ' The table name must be "iItemTracking", because the dataset's InitVars and
            ' ReadXmlSerializable look the table up by that name.
            MyBase.New()
            Me.TableName = "iItemTracking"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        ''' <summary>
        ''' Creates an empty typed table that copies only table-level settings from a table read
        ''' from XML or a schema. It adds no columns or rows.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are set only when the source table's values
            ' differ from its DataSet's, so matching values stay inherited. Locale is compared by
            ' culture name.
            If Not (table.CaseSensitive = table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            If Not (table.Locale.ToString() = table.DataSet.Locale.ToString()) Then Me.Locale = table.Locale
            If Not (table.Namespace = table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub


        ''' <summary>
        ''' Equals Rows.Count, which also counts rows in the Deleted state until their changes are
        ''' accepted. Browsable(False) keeps it out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Indexer returning the row at an ordinal position. An out-of-range index throws from
        ''' Rows, and the cast holds because every row is built by NewRowFromBuilder.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As iItemTrackingRow
            Get
                Return CType(Me.Rows(index), iItemTrackingRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows, so For Each yields each row, including Deleted ones, as an Object to be
        ''' cast to iItemTrackingRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As iItemTrackingDataTable = CType(MyBase.Clone, iItemTrackingDataTable)
            ' Re-reads the columns by name so the clone's column fields point at its own columns
            ' and not at this table's.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The four non-key columns disallow DBNull and default to it. A row added here without all
        ''' of them set makes Rows.Add throw NoNullAllowedException.
        ''' </summary>
        Public Overloads Sub AddiItemTrackingRow(ByVal row As iItemTrackingRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row that already holds the next auto-increment ItemTrackingID, as
        ''' described at the column definition.
        ''' </summary>
        Public Function NewiItemTrackingRow() As iItemTrackingRow
            Dim rowiItemTrackingRow As iItemTrackingRow = CType(Me.NewRow, iItemTrackingRow)
            Return rowiItemTrackingRow
        End Function

        ''' <summary>
        ''' Called by NewRow and by the loading paths. Together with GetRowType, it ensures the
        ''' table only ever holds iItemTrackingRow instances.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iItemTrackingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemTrackingRow)
        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection entirely, so no Deleted state is left
        ''' behind for later change processing.
        ''' </summary>
        Public Sub RemoveiItemTrackingRow(ByVal row As iItemTrackingRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds the XML schema type for this table. The sequence allows zero or more inline
        ''' elements from the XML Schema namespace, followed by one required diffgram element
        ''' holding the data. The fixed attributes name the namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As New XmlSchemaComplexType()
            Dim sequence As New XmlSchemaSequence()
            Dim ds As New iItemTrackingDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny expresses an unbounded maxOccurs.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates child content only where a matching schema is known, and
            ' lets the rest through.
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iItemTrackingDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns and rows. InitVars then connects the typed
        ''' column fields to the restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' These accessors return the cached column fields, which stay Nothing for a table built by
        ''' the copy constructor until InitVars runs after columns exist.
        ''' </summary>
        Public ReadOnly Property ItemTrackingIDColumn() As DataColumn
            Get
                Return Me.columnItemTrackingID
            End Get
        End Property

        Public ReadOnly Property ItemTrackingSerialNumberColumn() As DataColumn
            Get
                Return Me.columnItemTrackingSerialNumber
            End Get
        End Property

        Public ReadOnly Property IsInInventoryColumn() As DataColumn
            Get
                Return Me.columnIsInInventory
            End Get
        End Property

        Public ReadOnly Property InventoryIDColumn() As DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Public ReadOnly Property PalletIDColumn() As DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

        Public ReadOnly Property LotIDColumn() As DataColumn
            Get
                Return Me.columnLotID
            End Get
        End Property

        ''' <summary>
        ''' Typed events raised by the On* overrides below, each after the base DataTable handler
        ''' has run.
        ''' </summary>
        Public Event iItemTrackingRowChanged As iItemTrackingRowChangeEventHandler
        Public Event iItemTrackingRowChanging As iItemTrackingRowChangeEventHandler

        Public Event iItemTrackingRowDeleted As iItemTrackingRowChangeEventHandler
        Public Event iItemTrackingRowDeleting As iItemTrackingRowChangeEventHandler

        ''' <summary>
        ''' ItemTrackingID is not a parameter; NewRow fills it from the auto-increment sequence. For
        ''' example, the first call on a new table with ("SN1", True, 5, 7, 9) returns a row whose
        ''' ItemTrackingID is -1.
        ''' </summary>
        Public Overloads Function AddiItemTrackingRow( _
                    ByVal itemTrackingSerialNumber As String, _
                    ByVal isInInventory As Boolean, _
                    ByVal inventoryID As Long, _
                    ByVal palletID As Long, _
                    ByVal lotID As Long) As iItemTrackingRow
            Dim rowiItemTrackingRow As iItemTrackingRow = CType(Me.NewRow, iItemTrackingRow)
            ' Assigning a serial number longer than the column's MaxLength of 50 throws
            ' ArgumentException before the row is added.
            rowiItemTrackingRow("ItemTrackingSerialNumber") = itemTrackingSerialNumber
            rowiItemTrackingRow("IsInInventory") = isInInventory

            rowiItemTrackingRow("InventoryID") = inventoryID
            rowiItemTrackingRow("PalletID") = palletID
            rowiItemTrackingRow("LotID") = lotID
            ' The row is added with all five values set, so the non-null rules on the columns are
            ' met.
            Me.Rows.Add(rowiItemTrackingRow)
            Return rowiItemTrackingRow
        End Function


        ''' <summary>
        ''' Looks the row up through the primary key on ItemTrackingID and returns Nothing when no
        ''' row matches. After the example above, FindByItemTrackingID(-1) returns that first row.
        ''' </summary>
        Public Function FindByItemTrackingID(ByVal itemTrackingID As Long) As iItemTrackingRow
            Return CType(Me.Rows.Find(New Object() {itemTrackingID}), iItemTrackingRow)
        End Function

        ''' <summary>
        ''' Looks each column up by name. A name absent from Columns leaves its field Nothing, and
        ''' the row properties that use it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnItemTrackingID = Me.Columns("ItemTrackingID")
            Me.columnItemTrackingSerialNumber = Me.Columns("ItemTrackingSerialNumber")
            Me.columnIsInInventory = Me.Columns("IsInInventory")
            Me.columnInventoryID = Me.Columns("InventoryID")
            Me.columnPalletID = Me.Columns("PalletID")
            Me.columnLotID = Me.Columns("LotID")
        End Sub

            ''' <summary>
            ''' Initializes column properties.
            ''' </summary>
            Public Sub InitClass()
            ' Builds the six columns in order, which fixes their ordinals at 0 to 5. It then sets
            ' ItemTrackingID as the primary key and adds table metadata. The string extended
            ' properties are descriptive metadata for other code and do not change DataTable
            ' behaviour.
            Me.columnItemTrackingID = New DataColumn("ItemTrackingID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemTrackingID.AllowDBNull = False
            Me.columnItemTrackingID.Caption = "Item Tracking ID"
            Me.columnItemTrackingID.Unique = True
            ' With seed -1 and step -1, successive new rows get IDs -1, -2, -3 and so on. These
            ' stay distinct from any non-negative IDs loaded into the table.
            Me.columnItemTrackingID.AutoIncrement = True
            Me.columnItemTrackingID.AutoIncrementSeed = -1
            Me.columnItemTrackingID.AutoIncrementStep = -1

            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemTrackingID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("IsKey", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemTrackingID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemTrackingID.ExtendedProperties.Add("Description", "Item Tracking ID")
            Me.columnItemTrackingID.ExtendedProperties.Add("Length", "12")
            Me.columnItemTrackingID.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemTrackingID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnItemTrackingID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemTrackingID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemTrackingID.ExtendedProperties.Add("Deklarit.InternalName", "ItemTrackingID")
            Me.Columns.Add(Me.columnItemTrackingID)

            ' The serial number is required text of at most 50 characters. A DBNull default with
            ' AllowDBNull False forces callers to set it before the row is added.
            Me.columnItemTrackingSerialNumber = New DataColumn("ItemTrackingSerialNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemTrackingSerialNumber.AllowDBNull = False
            Me.columnItemTrackingSerialNumber.Caption = "Item Tracking Serial Number"
            Me.columnItemTrackingSerialNumber.MaxLength = 50
            Me.columnItemTrackingSerialNumber.DefaultValue = System.Convert.DBNull

            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Description", "Item Tracking Serial Number")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Length", "50")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemTrackingSerialNumber.ExtendedProperties.Add("Deklarit.InternalName", "ItemTrackingSerialNumber")
            Me.Columns.Add(Me.columnItemTrackingSerialNumber)

            ' Required Boolean flag. It has no usable default, so it too must be set explicitly on
            ' each new row.
            Me.columnIsInInventory = New DataColumn("IsInInventory", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnIsInInventory.AllowDBNull = False
            Me.columnIsInInventory.Caption = "Is In Inventory"
            Me.columnIsInInventory.DefaultValue = System.Convert.DBNull

            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnIsInInventory.ExtendedProperties.Add("IsKey", "false")
            Me.columnIsInInventory.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnIsInInventory.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnIsInInventory.ExtendedProperties.Add("Description", "Is In Inventory")
            Me.columnIsInInventory.ExtendedProperties.Add("Length", "1")
            Me.columnIsInInventory.ExtendedProperties.Add("Decimals", "0")
            Me.columnIsInInventory.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnIsInInventory.ExtendedProperties.Add("IsInReader", "true")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnIsInInventory.ExtendedProperties.Add("Deklarit.InternalName", "IsInInventory")
            Me.Columns.Add(Me.columnIsInInventory)

            ' InventoryID, PalletID and LotID are required 64-bit values, each with a DBNull
            ' default, so all three must be supplied for every row.
            Me.columnInventoryID = New DataColumn("InventoryID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryID.AllowDBNull = False
            Me.columnInventoryID.Caption = "Inventory ID"
            Me.columnInventoryID.DefaultValue = System.Convert.DBNull

            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryID.ExtendedProperties.Add("Description", "Inventory ID")
            Me.columnInventoryID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryID")
            Me.Columns.Add(Me.columnInventoryID)

            Me.columnPalletID = New DataColumn("PalletID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPalletID.AllowDBNull = False
            Me.columnPalletID.Caption = "Pallet ID"
            Me.columnPalletID.DefaultValue = System.Convert.DBNull

            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPalletID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPalletID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPalletID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPalletID.ExtendedProperties.Add("Description", "Pallet ID")
            Me.columnPalletID.ExtendedProperties.Add("Length", "12")
            Me.columnPalletID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPalletID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPalletID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPalletID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPalletID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.InternalName", "PalletID")
            Me.Columns.Add(Me.columnPalletID)

            Me.columnLotID = New DataColumn("LotID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLotID.AllowDBNull = False
            Me.columnLotID.Caption = "Lot ID"
            Me.columnLotID.DefaultValue = System.Convert.DBNull

            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLotID.ExtendedProperties.Add("IsKey", "false")
            Me.columnLotID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLotID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnLotID.ExtendedProperties.Add("Description", "Lot ID")
            Me.columnLotID.ExtendedProperties.Add("Length", "12")
            Me.columnLotID.ExtendedProperties.Add("Decimals", "0")
            Me.columnLotID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnLotID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnLotID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLotID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.InternalName", "LotID")
            Me.Columns.Add(Me.columnLotID)

            ' Making ItemTrackingID the primary key is what allows Rows.Find in
            ' FindByItemTrackingID. It also enforces uniqueness and non-null on that column.
            Me.PrimaryKey = New DataColumn() {Me.columnItemTrackingID}

            ' Table-level metadata strings that are stored with the table and do not affect
            ' DataTable behaviour.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iItemTracking")
            Me.ExtendedProperties.Add("Description", "iItemTracking")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, then the typed event is raised with the same row and
        ''' action. The CType holds because all rows are typed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iItemTrackingRowChanged(Me, New iItemTrackingRowChangeEvent(CType(e.Row, iItemTrackingRow) _
                        , e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is committed, after the base handler has run.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iItemTrackingRowChanging(Me, New iItemTrackingRowChangeEvent(CType(e.Row, iItemTrackingRow) _
                        , e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a row has been marked deleted, with the action reported by the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iItemTrackingRowDeleted(Me, New iItemTrackingRowChangeEvent(CType(e.Row, iItemTrackingRow) _
                        , e.Action))

        End Sub

        ''' <summary>
        ''' Raised before the deletion takes effect, after the base handler has run.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iItemTrackingRowDeleting(Me, New iItemTrackingRowChangeEvent(CType(e.Row, iItemTrackingRow) _
                        , e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Represents strongly named DataRow class.
    ''' </summary>
    Public Class iItemTrackingRow
        Inherits DataRow

        Private tableiItemTracking As iItemTrackingDataTable

        ''' <summary>
        ''' Caches the owning typed table once, so every property reaches its column without looking
        ''' the column up by name.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiItemTracking = CType(Me.Table, iItemTrackingDataTable)
        End Sub

        Public Property ItemTrackingID() As Long
            Get
                ' Unlike the other getters, there is no StrongTypingException wrapping here; a
                ' DBNull value surfaces as the InvalidCastException from the cast.
                Return CType(Me(Me.tableiItemTracking.ItemTrackingIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiItemTracking.ItemTrackingIDColumn) = value
            End Set
        End Property

        Public Function IsItemTrackingIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.ItemTrackingIDColumn)
        End Function

        Public Property ItemTrackingSerialNumber() As String
            Get
                ' Casting DBNull to String throws InvalidCastException, which is rethrown as
                ' StrongTypingException. Callers can check IsItemTrackingSerialNumberNull first to
                ' avoid it.
                Try
                    Return CType(Me(Me.tableiItemTracking.ItemTrackingSerialNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemTrackingSerialNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiItemTracking.ItemTrackingSerialNumberColumn) = value
            End Set
        End Property

        Public Function IsItemTrackingSerialNumberNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.ItemTrackingSerialNumberColumn)
        End Function

        ''' <summary>
        ''' The column disallows DBNull, so the table rejects this value for a row that belongs to
        ''' it or is later added to it.
        ''' </summary>
        Public Sub SetItemTrackingSerialNumberNull()
            Me(Me.tableiItemTracking.ItemTrackingSerialNumberColumn) = System.Convert.DBNull
        End Sub

        Public Property IsInInventory() As Boolean
            Get
                ' Same pattern as the serial number: a DBNull value becomes StrongTypingException
                ' rather than a bare cast failure.
                Try
                    Return CType(Me(Me.tableiItemTracking.IsInInventoryColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value IsInInventory because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableiItemTracking.IsInInventoryColumn) = value
            End Set
        End Property

        Public Function IsIsInInventoryNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.IsInInventoryColumn)
        End Function

        ''' <summary>
        ''' Subject to the same non-null rule as the column it writes to.
        ''' </summary>
        Public Sub SetIsInInventoryNull()
            Me(Me.tableiItemTracking.IsInInventoryColumn) = System.Convert.DBNull
        End Sub

        Public Property InventoryID() As Long
            Get
                Try
                    ' Same pattern as the serial number: a DBNull value is reported as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableiItemTracking.InventoryIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiItemTracking.InventoryIDColumn) = value
            End Set
        End Property

        Public Function IsInventoryIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.InventoryIDColumn)
        End Function

        Public Sub SetInventoryIDNull()
            Me(Me.tableiItemTracking.InventoryIDColumn) = System.Convert.DBNull
        End Sub

        Public Property PalletID() As Long
            Get
                Try
                    ' Same pattern as the serial number: a DBNull value is reported as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableiItemTracking.PalletIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PalletID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiItemTracking.PalletIDColumn) = value
            End Set
        End Property

        Public Function IsPalletIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.PalletIDColumn)
        End Function

        Public Sub SetPalletIDNull()
            Me(Me.tableiItemTracking.PalletIDColumn) = System.Convert.DBNull
        End Sub

        Public Property LotID() As Long
            Get
                Try
                    ' Same pattern as the serial number: a DBNull value is reported as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableiItemTracking.LotIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LotID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiItemTracking.LotIDColumn) = value
            End Set
        End Property

        Public Function IsLotIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemTracking.LotIDColumn)
        End Function

        Public Sub SetLotIDNull()
            Me(Me.tableiItemTracking.LotIDColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Row event argument class
    ''' </summary>
    Public Class iItemTrackingRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' The row and action are fixed at construction and exposed read-only, so handlers see the
        ''' row as it was when the base event fired.
        ''' </summary>
        Private eventRow As iItemTrackingRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iItemTrackingRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iItemTrackingRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
