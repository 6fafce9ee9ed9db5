' Holds inventory-move records in a typed ADO.NET DataSet with one table, plus nested typed table,
' row and event-argument classes. The dataset constructor builds the schema through InitClass and
' InitClassBase, and the table's InitClass creates seven columns with InventoryMoveID as an
' auto-increment primary key. The dataset and the table cache references to their table and
' columns in fields. InitVars must refresh those fields whenever the underlying collections are
' rebuilt: after Clone, after XML reads, after deserialization, and when a removal is seen by
' SchemaChanged. Each typed row reads its values through the cached column fields of its own
' table, so typed access only works after the table's InitVars or InitClass has run.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml

<Serializable()> _
Public Class iInventoryMoveDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "iInventoryMove". InitClassBase sets it, and InitVars
    ''' refreshes it by looking the table up by name. It becomes Nothing when no table of that name
    ''' is present, for example after Reset or after reading XML that lacks it.
    ''' </summary>
    Private tableiInventoryMove As iInventoryMoveDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so the serialized form carries the schema unless a caller switches
    ''' it to ExcludeSchema through the property below.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iInventoryMove() As iInventoryMoveDataTable
        Get
            ' Returns the cached field rather than looking the table up, so the value is only as
            ' current as the last InitVars call.
            Return tableiInventoryMove
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit. The collection handlers are attached only
    ''' after InitClass has added the table, and they react only to removals.
    ''' </summary>
    Public Sub New()
        Me.BeginInit()
        Me.InitClass()
        ' One delegate serves both the table and relation collections, so removing either a table
        ' or a relation re-runs InitVars.
        Dim schemaChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedDelegate
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedDelegate
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overrides the base property so the mode is kept in the private field; ReadXmlSerializable
    ''' and the deserialization constructor branch on the mode found in the incoming data instead.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            _schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Same as Tables: hidden from designer serialization and passed straight through to the base
    ''' collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only to attach a DefaultValue of True; reads and writes go straight to the base
    ''' property.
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
    ''' Rebuilds just the base schema (name, namespace and the empty typed table). It does not add
    ''' the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies structure and not rows. InitVars then points the clone's cached table
    ''' and column fields at the clone's own objects, so its typed properties do not depend on the
    ''' source dataset.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim _clonedDataSet As iInventoryMoveDataSet = CType(MyBase.Clone, iInventoryMoveDataSet)
        _clonedDataSet.InitVars()
        Return _clonedDataSet
    End Function

    ''' <summary>
    ''' Returning False keeps the tables collection from being written on its own; the schema
    ''' already carries the tables.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Relations are likewise left to the schema rather than written separately.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Also returns False, so the typed table property is not written separately either.
    ''' </summary>
    Private Function ShouldSerializeiInventoryMove() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' When the reader carries a schema, existing content is cleared with Reset and the XML is read
    ''' into a plain DataSet. A typed table shell is then created from the table named
    ''' "iInventoryMove" and the dataset-level settings are copied over. Merge with
    ''' MissingSchemaAction.Add brings in the columns and rows, and preserveChanges False lets
    ''' incoming values win. Without a schema, only the extended properties are cleared and the XML
    ''' is read into the existing typed schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim _ds As DataSet = New DataSet
            _ds.ReadXml(reader)
            If Not (_ds.Tables("iInventoryMove") Is Nothing) Then
                ' The Friend constructor copies only table-level settings, so at this point the
                ' typed table has no columns; Merge below supplies them.
                Tables.Add(New iInventoryMoveDataTable(_ds.Tables("iInventoryMove")))
            End If
            Me.DataSetName = _ds.DataSetName
            Me.Prefix = _ds.Prefix
            Me.Namespace = _ds.Namespace
            Me.Locale = _ds.Locale
            Me.CaseSensitive = _ds.CaseSensitive
            Me.EnforceConstraints = _ds.EnforceConstraints
            ' Merge matches tables by name, which is why the typed shell must already be in
            ' Tables. Tables other than "iInventoryMove" are added as plain DataTables.
            Merge(_ds, False, System.Data.MissingSchemaAction.Add)
            ' Needed because Reset removed the old table and Merge created new columns; without it
            ' the cached fields would be Nothing or point at stale objects.
            Me.InitVars()
        Else
            ' Only the extended properties are cleared here, so the tables and columns built by
            ' the constructor receive the data that ReadXml loads.
            Me.ExtendedProperties.Clear()
            ReadXml(reader)
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this dataset's schema into a memory stream and parses it back as an XmlSchema object.
    ''' The position reset to 0 is required, because otherwise XmlSchema.Read would start at the end
    ''' of what was just written.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim _stream As New System.IO.MemoryStream
        WriteXmlSchema(New XmlTextWriter(_stream, Nothing))
        _stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(_stream), Nothing)
    End Function

    ''' <summary>
    ''' Refreshes both the dataset's table field and the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name and casts it. When a table of that name exists but is a plain
    ''' DataTable, CType throws InvalidCastException; when none exists, the field becomes Nothing.
    ''' initTable False skips the column refresh, which the binary deserialization path relies on.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        tableiInventoryMove = CType(Tables("iInventoryMove"), iInventoryMoveDataTable)
        If initTable Then
            If Not tableiInventoryMove Is Nothing Then
                tableiInventoryMove.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to Remove actions. Tables or relations added later are not re-bound until
    ''' something else calls InitVars.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh dataset on every call only to obtain its schema, which is added to the
    ''' caller's schema set. The returned complex type is a sequence holding one xs:any element
    ''' limited to the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim _ds As iInventoryMoveDataSet = New iInventoryMoveDataSet
        Dim _type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim _sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(_ds.GetSchemaSerializable)
        Dim _any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        _any1.Namespace = _ds.Namespace
        _sequence.Items.Add(_any1)
        _type.Particle = _sequence
        Return _type
    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events raised by iInventoryMoveDataTable.
    ''' </summary>
    Public Delegate Sub iInventoryMoveRowChangeEventHandler(ByVal sender As Object, ByVal e As iInventoryMoveRowChangeEvent)

    ''' <summary>
    ''' Passes constructSchema False so the base does not build a schema itself. In binary form the
    ''' base has already restored the typed table, which ran its own InitVars, so only the dataset
    ''' field is re-bound and the handlers attached before returning. In XML form the schema string
    ''' stored under "XmlSchema" is rebuilt first, and the row data is loaded afterwards.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            InitVars(False)
            Dim schemaChangedDelegateBinary As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedDelegateBinary
            AddHandler Relations.CollectionChanged, schemaChangedDelegateBinary
            Return
        End If
        ' The schema is read before the mode check because both branches below parse this same
        ' string.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' Mirrors the IncludeSchema path of ReadXmlSerializable, except that only a schema is
            ' read, so Merge brings structure and no rows.
            Dim _ds As DataSet = New DataSet
            _ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (_ds.Tables("iInventoryMove") Is Nothing) Then
                Tables.Add(New iInventoryMoveDataTable(_ds.Tables("iInventoryMove")))
            End If
            Me.DataSetName = _ds.DataSetName
            Me.Prefix = _ds.Prefix
            Me.Namespace = _ds.Namespace
            Me.Locale = _ds.Locale
            Me.CaseSensitive = _ds.CaseSensitive
            Me.EnforceConstraints = _ds.EnforceConstraints
            Merge(_ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' In ExcludeSchema mode the stored schema is read straight into this instance, on top
            ' of nothing built by a constructor.
            ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the schema built above, so it must come after the schema
        ' steps.
        Me.GetSerializationData(info, context)
        Dim schemaChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedDelegate
        AddHandler Relations.CollectionChanged, schemaChangedDelegate
    End Sub

    ''' <summary>
    ''' Calls InitClassBase first so the table exists, then records descriptive string metadata on
    ''' the dataset. ExtendedProperties.Add throws ArgumentException on a duplicate key, so this may
    ''' run only once per instance, which the public constructor guarantees.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "iInventoryMoveDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2317")
        Me.ExtendedProperties.Add("DataSetName", "iInventoryMoveDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiInventoryMoveDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iInventoryMove")
        Me.ExtendedProperties.Add("ObjectDescription", "iInventoryMove")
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
    ''' Sets the dataset name and XML namespace, which are used when the dataset is written as XML.
    ''' It then creates the typed table and adds it, which makes this dataset the table's DataSet.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iInventoryMoveDataSet"
        Me.Namespace = "http://www.tempuri.org/iInventoryMove"
        Me.tableiInventoryMove = New iInventoryMoveDataTable
        Me.Tables.Add(Me.tableiInventoryMove)
    End Sub

    ''' <summary>
    ''' Typed table whose rows are always iInventoryMoveRow instances, because NewRowFromBuilder
    ''' supplies them. Enumerating it yields the rows of its Rows collection.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryMoveDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column fields are set either by InitClass when the table is built from scratch or by
        ''' InitVars from the existing Columns when the table is cloned or deserialized.
        ''' </summary>
        Private columnInventoryMoveID As DataColumn

        Private columnInventoryMoveDate As DataColumn

        Private columnInventoryMoveUserName As DataColumn

        Private columnInventoryMoveInventoryID As DataColumn

        Private columnInventoryMoveQty As DataColumn

        Private columninventoryMoveSiteName As DataColumn

        Private columnInventoryMoveLocationName As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass runs, and the columns are added between BeginInit and
        ''' EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iInventoryMove"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an untyped table. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the source dataset's values; otherwise
        ''' the typed table inherits them from whichever dataset it joins. table.DataSet is read
        ''' directly, so the source table must belong to a dataset, as it does in both callers.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from the property browser; it simply reports Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the given position. An index outside 0 to Count-1 raises
        ''' IndexOutOfRangeException from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As iInventoryMoveRow
            Get
                Return CType(Me.Rows(index), iInventoryMoveRow)
            End Get
        End Property

        ''' <summary>
        ''' Raised from OnRowChanged, with the typed row and the action, after the base RowChanged
        ''' event.
        ''' </summary>
        Public Event iInventoryMoveRowChanged As iInventoryMoveRowChangeEventHandler

        ''' <summary>
        ''' Raised from OnRowChanging, before the change is applied.
        ''' </summary>
        Public Event iInventoryMoveRowChanging As iInventoryMoveRowChangeEventHandler

        ''' <summary>
        ''' Raised from OnRowDeleted.
        ''' </summary>
        Public Event iInventoryMoveRowDeleted As iInventoryMoveRowChangeEventHandler

        ''' <summary>
        ''' Raised from OnRowDeleting.
        ''' </summary>
        Public Event iInventoryMoveRowDeleting As iInventoryMoveRowChangeEventHandler

        ''' <summary>
        ''' The row must come from this table, for example from NewiInventoryMoveRow. Rows.Add
        ''' rejects a row that already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddiInventoryMoveRow(ByVal row As iInventoryMoveRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' No ID parameter is taken: NewRow draws InventoryMoveID from the auto-increment column,
        ''' so in a fresh table the first row gets -1 and the next -2. Date is a value type, so
        ''' passing Nothing stores 1/1/0001 rather than a null. Each string is limited to 50
        ''' characters by MaxLength.
        ''' </summary>
        Public Overloads Function AddiInventoryMoveRow( _
                ByVal inventoryMoveDate As Date, _
                ByVal inventoryMoveUserName As String, _
                ByVal inventoryMoveInventoryID As Integer, _
                ByVal inventoryMoveQty As Integer, _
                ByVal inventoryMoveSiteName As String, _
                ByVal inventoryMoveLocationName As String) As iInventoryMoveRow
            Dim rowiInventoryMoveRow As iInventoryMoveRow = CType(Me.NewRow, iInventoryMoveRow)
            rowiInventoryMoveRow("InventoryMoveDate") = inventoryMoveDate
            rowiInventoryMoveRow("InventoryMoveUserName") = inventoryMoveUserName
            rowiInventoryMoveRow("InventoryMoveInventoryID") = inventoryMoveInventoryID
            rowiInventoryMoveRow("InventoryMoveQty") = inventoryMoveQty
            ' The column name starts with a lowercase "i", matching the name used in InitClass and
            ' InitVars.
            rowiInventoryMoveRow("inventoryMoveSiteName") = inventoryMoveSiteName
            rowiInventoryMoveRow("InventoryMoveLocationName") = inventoryMoveLocationName
            Me.Rows.Add(rowiInventoryMoveRow)
            Return rowiInventoryMoveRow
        End Function

        ''' <summary>
        ''' Returns a detached row. Every column except the ID starts as DBNull, and all of them
        ''' disallow DBNull, so each must be set before the row is passed to AddiInventoryMoveRow.
        ''' </summary>
        Public Function NewiInventoryMoveRow() As iInventoryMoveRow
            Dim rowiInventoryMoveRow As iInventoryMoveRow = CType(Me.NewRow, iInventoryMoveRow)
            Return rowiInventoryMoveRow
        End Function

        ''' <summary>
        ''' Searches by the primary key set in InitClass and returns Nothing when no row has that
        ''' ID. The Long parameter matches the column type.
        ''' </summary>
        Public Function FindByInventoryMoveID(ByVal inventoryMoveID As Long) As iInventoryMoveRow
            Return CType(Me.Rows.Find(New Object() {inventoryMoveID}), iInventoryMoveRow)
        End Function

        ''' <summary>
        ''' Items come back typed as Object but are iInventoryMoveRow instances, so For Each can
        ''' declare the loop variable with the typed row class.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' After the base copies the structure, InitVars re-binds the clone's column fields by
        ''' name, so its accessors return the clone's columns and not this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryMoveDataTable = CType(MyBase.Clone, iInventoryMoveDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base calls this for every new row, which is why the casts in Item, the events and
        ''' the Add methods succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iInventoryMoveRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base which row class this table produces.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryMoveRow)
        End Function

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once, so the removal does not
        ''' remain as a pending Deleted row.
        ''' </summary>
        Public Sub RemoveiInventoryMoveRow(ByVal row As iInventoryMoveRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the dataset schema to the caller's set and returns a type made of two parts. The
        ''' first is any number of elements from the XML Schema namespace (MinOccurs 0, MaxOccurs
        ''' Decimal.MaxValue standing for unbounded). The second is one required element from the
        ''' diffgram namespace. Both use lax processing, and two fixed attributes name the dataset
        ''' namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As iInventoryMoveDataSet = New iInventoryMoveDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryMoveDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from the serialized data, and InitVars then picks the
        ''' columns up by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        ''' <summary>
        ''' Each column accessor returns a cached field, which is Nothing until InitClass or
        ''' InitVars has run.
        ''' </summary>
        Public ReadOnly Property InventoryMoveIDColumn() As DataColumn
            Get
                Return columnInventoryMoveID
            End Get
        End Property

        Public ReadOnly Property InventoryMoveDateColumn() As DataColumn
            Get
                Return columnInventoryMoveDate
            End Get
        End Property

        Public ReadOnly Property InventoryMoveUserNameColumn() As DataColumn
            Get
                Return columnInventoryMoveUserName
            End Get
        End Property

        Public ReadOnly Property InventoryMoveInventoryIDColumn() As DataColumn
            Get
                Return columnInventoryMoveInventoryID
            End Get
        End Property

        Public ReadOnly Property InventoryMoveQtyColumn() As DataColumn
            Get
                Return columnInventoryMoveQty
            End Get
        End Property

        Public ReadOnly Property inventoryMoveSiteNameColumn() As DataColumn
            Get
                Return columninventoryMoveSiteName
            End Get
        End Property

        Public ReadOnly Property InventoryMoveLocationNameColumn() As DataColumn
            Get
                Return columnInventoryMoveLocationName
            End Get
        End Property

        ''' <summary>
        ''' Looks each column up by name. A missing name leaves its field Nothing, and the matching
        ''' row property then cannot reach its value.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInventoryMoveID = Me.Columns("InventoryMoveID")
            Me.columnInventoryMoveDate = Me.Columns("InventoryMoveDate")
            Me.columnInventoryMoveUserName = Me.Columns("InventoryMoveUserName")
            Me.columnInventoryMoveInventoryID = Me.Columns("InventoryMoveInventoryID")
            Me.columnInventoryMoveQty = Me.Columns("InventoryMoveQty")
            Me.columninventoryMoveSiteName = Me.Columns("inventoryMoveSiteName")
            Me.columnInventoryMoveLocationName = Me.Columns("InventoryMoveLocationName")
        End Sub

        ''' <summary>
        ''' Creates the columns in a fixed order, which fixes their ordinals: ID, date, user name,
        ''' inventory ID, quantity, site name, location name. Columns.Add throws
        ''' DuplicateNameException on a repeated name, so a second call on the same table fails. The
        ''' extended properties are string metadata and do not change how the DataColumn behaves.
        ''' </summary>
        Public Sub InitClass()
            ' Long, non-null, unique key column. Seed -1 and step -1 make new rows get -1, -2, -3
            ' and so on, until rows carrying other values are loaded.
            Me.columnInventoryMoveID = New DataColumn("InventoryMoveID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveID.AllowDBNull = False
            Me.columnInventoryMoveID.Caption = "Inventory Move ID"
            Me.columnInventoryMoveID.Unique = True
            Me.columnInventoryMoveID.AutoIncrement = True
            Me.columnInventoryMoveID.AutoIncrementSeed = -1
            Me.columnInventoryMoveID.AutoIncrementStep = -1
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("IsKey", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Description", "Inventory Move ID")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryMoveID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveID")
            Me.Columns.Add(Me.columnInventoryMoveID)
            ' Non-null with a DBNull default, so a new row starts with no date and must be given
            ' one before the table accepts it.
            Me.columnInventoryMoveDate = New DataColumn("InventoryMoveDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveDate.AllowDBNull = False
            Me.columnInventoryMoveDate.Caption = "Inventory Move Date"
            Me.columnInventoryMoveDate.DefaultValue = System.Convert.DBNull
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Description", "Inventory Move Date")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Length", "8")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveDate.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveDate")
            Me.Columns.Add(Me.columnInventoryMoveDate)
            ' Non-null string column. A value longer than 50 characters is rejected with
            ' ArgumentException, for example 51 characters.
            Me.columnInventoryMoveUserName = New DataColumn("InventoryMoveUserName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveUserName.AllowDBNull = False
            Me.columnInventoryMoveUserName.Caption = "Inventory Move User Name"
            Me.columnInventoryMoveUserName.MaxLength = 50
            Me.columnInventoryMoveUserName.DefaultValue = System.Convert.DBNull
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Description", "Inventory Move User Name")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveUserName.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveUserName")
            Me.Columns.Add(Me.columnInventoryMoveUserName)
            ' Integer, non-null column with a DBNull default; it must be assigned before the row
            ' is added.
            Me.columnInventoryMoveInventoryID = New DataColumn("InventoryMoveInventoryID", GetType(Integer), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveInventoryID.AllowDBNull = False
            Me.columnInventoryMoveInventoryID.Caption = "Inventory Move Inventory ID"
            Me.columnInventoryMoveInventoryID.DefaultValue = System.Convert.DBNull
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Description", "Inventory Move Inventory ID")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveInventoryID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveInventoryID")
            Me.Columns.Add(Me.columnInventoryMoveInventoryID)
            ' Quantity column with the same rules: Integer, non-null and starting as DBNull.
            Me.columnInventoryMoveQty = New DataColumn("InventoryMoveQty", GetType(Integer), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveQty.AllowDBNull = False
            Me.columnInventoryMoveQty.Caption = "Inventory Move Qty"
            Me.columnInventoryMoveQty.DefaultValue = System.Convert.DBNull
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Description", "Inventory Move Qty")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveQty.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveQty")
            Me.Columns.Add(Me.columnInventoryMoveQty)
            ' Its name starts with a lowercase "i". Because AddiInventoryMoveRow and InitVars find
            ' it by this exact string, renaming it means changing both.
            Me.columninventoryMoveSiteName = New DataColumn("inventoryMoveSiteName", GetType(String), "", System.Data.MappingType.Element)
            Me.columninventoryMoveSiteName.AllowDBNull = False
            Me.columninventoryMoveSiteName.Caption = "inventory Move Site Name"
            Me.columninventoryMoveSiteName.MaxLength = 50
            Me.columninventoryMoveSiteName.DefaultValue = System.Convert.DBNull
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("IsKey", "false")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Description", "inventory Move Site Name")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Length", "50")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Decimals", "0")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("IsInReader", "true")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columninventoryMoveSiteName.ExtendedProperties.Add("Deklarit.InternalName", "inventoryMoveSiteName")
            Me.Columns.Add(Me.columninventoryMoveSiteName)
            ' Last column, with the same 50-character, non-null string rules as the user and site
            ' names.
            Me.columnInventoryMoveLocationName = New DataColumn("InventoryMoveLocationName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnInventoryMoveLocationName.AllowDBNull = False
            Me.columnInventoryMoveLocationName.Caption = "Inventory Move Location Name"
            Me.columnInventoryMoveLocationName.MaxLength = 50
            Me.columnInventoryMoveLocationName.DefaultValue = System.Convert.DBNull
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Description", "Inventory Move Location Name")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryMoveLocationName.ExtendedProperties.Add("Deklarit.InternalName", "InventoryMoveLocationName")
            Me.Columns.Add(Me.columnInventoryMoveLocationName)
            ' Setting the key enables Rows.Find, which FindByInventoryMoveID uses. Together with
            ' Unique it rejects a second row with the same ID.
            Me.PrimaryKey = New DataColumn() {columnInventoryMoveID}
            ' Table-level string metadata travels with the schema and does not affect DataTable
            ' behavior.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iInventoryMove")
            Me.ExtendedProperties.Add("Description", "iInventoryMove")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base runs first and raises the untyped RowChanged. The typed event follows only when
        ''' its backing delegate has subscribers, so no event-args object is built otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If Not (Me.iInventoryMoveRowChangedEvent Is Nothing) Then
                RaiseEvent iInventoryMoveRowChanged(Me, New iInventoryMoveRowChangeEvent(CType(e.Row, iInventoryMoveRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern for the changing notification, which runs before the new values are
        ''' committed.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If Not (Me.iInventoryMoveRowChangingEvent Is Nothing) Then
                RaiseEvent iInventoryMoveRowChanging(Me, New iInventoryMoveRowChangeEvent(CType(e.Row, iInventoryMoveRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern after a row has been deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If Not (Me.iInventoryMoveRowDeletedEvent Is Nothing) Then
                RaiseEvent iInventoryMoveRowDeleted(Me, New iInventoryMoveRowChangeEvent(CType(e.Row, iInventoryMoveRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern before a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If Not (Me.iInventoryMoveRowDeletingEvent Is Nothing) Then
                RaiseEvent iInventoryMoveRowDeleting(Me, New iInventoryMoveRowChangeEvent(CType(e.Row, iInventoryMoveRow), e.Action))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Typed row exposing one property per column, with Is...Null and Set...Null helpers for the
    ''' nullable-typed accessors.
    ''' </summary>
    Public Class iInventoryMoveRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table, cached at construction so that property access can reach its column
        ''' fields.
        ''' </summary>
        Private tableiInventoryMove As iInventoryMoveDataTable

        ''' <summary>
        ''' Reached only through NewRowFromBuilder. Me.Table is already set by the base constructor,
        ''' so the cast always finds this table type.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryMove = CType(Me.Table, iInventoryMoveDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other getters, this one has no handler: a DBNull ID surfaces as the raw
        ''' InvalidCastException from CType rather than a StrongTypingException.
        ''' </summary>
        Public Property InventoryMoveID() As Long
            Get
                Return CType(Me(Me.tableiInventoryMove.InventoryMoveIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiInventoryMove.InventoryMoveIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Checking this first avoids the exception from the ID getter.
        ''' </summary>
        Public Function IsInventoryMoveIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveIDColumn)
        End Function

        ''' <summary>
        ''' CType throws InvalidCastException when the stored value is DBNull. The getter turns that
        ''' into a StrongTypingException that keeps the original as its inner exception.
        ''' </summary>
        Public Property InventoryMoveDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.InventoryMoveDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryMoveDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableiInventoryMove.InventoryMoveDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading InventoryMoveDate to avoid the StrongTypingException.
        ''' </summary>
        Public Function IsInventoryMoveDateNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveDateColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull. Because the column has AllowDBNull False, the table refuses the row once
        ''' that rule is checked.
        ''' </summary>
        Public Sub SetInventoryMoveDateNull()
            Me(Me.tableiInventoryMove.InventoryMoveDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' VB's CType cannot convert DBNull to String, so a null value raises InvalidCastException
        ''' here, which is rethrown as StrongTypingException.
        ''' </summary>
        Public Property InventoryMoveUserName() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.InventoryMoveUserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryMoveUserName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryMove.InventoryMoveUserNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading InventoryMoveUserName to avoid the exception on a null value.
        ''' </summary>
        Public Function IsInventoryMoveUserNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveUserNameColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which conflicts with the column's AllowDBNull False rule.
        ''' </summary>
        Public Sub SetInventoryMoveUserNameNull()
            Me(Me.tableiInventoryMove.InventoryMoveUserNameColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same wrapping as the other getters: a DBNull value becomes a StrongTypingException.
        ''' </summary>
        Public Property InventoryMoveInventoryID() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.InventoryMoveInventoryIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryMoveInventoryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiInventoryMove.InventoryMoveInventoryIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading InventoryMoveInventoryID.
        ''' </summary>
        Public Function IsInventoryMoveInventoryIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveInventoryIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the non-null column will not accept once its rules are checked.
        ''' </summary>
        Public Sub SetInventoryMoveInventoryIDNull()
            Me(Me.tableiInventoryMove.InventoryMoveInventoryIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Quantity getter with the same DBNull-to-StrongTypingException translation.
        ''' </summary>
        Public Property InventoryMoveQty() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.InventoryMoveQtyColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryMoveQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiInventoryMove.InventoryMoveQtyColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading InventoryMoveQty.
        ''' </summary>
        Public Function IsInventoryMoveQtyNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveQtyColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the non-null column will not accept once its rules are checked.
        ''' </summary>
        Public Sub SetInventoryMoveQtyNull()
            Me(Me.tableiInventoryMove.InventoryMoveQtyColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' This property keeps the lowercase "i" of its column, and so do its Is and Set helpers.
        ''' </summary>
        Public Property inventoryMoveSiteName() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.inventoryMoveSiteNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value inventoryMoveSiteName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryMove.inventoryMoveSiteNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading inventoryMoveSiteName.
        ''' </summary>
        Public Function IsinventoryMoveSiteNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.inventoryMoveSiteNameColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the non-null column will not accept once its rules are checked.
        ''' </summary>
        Public Sub SetinventoryMoveSiteNameNull()
            Me(Me.tableiInventoryMove.inventoryMoveSiteNameColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Location getter with the same DBNull-to-StrongTypingException translation.
        ''' </summary>
        Public Property InventoryMoveLocationName() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryMove.InventoryMoveLocationNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryMoveLocationName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryMove.InventoryMoveLocationNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading InventoryMoveLocationName.
        ''' </summary>
        Public Function IsInventoryMoveLocationNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryMove.InventoryMoveLocationNameColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the non-null column will not accept once its rules are checked.
        ''' </summary>
        Public Sub SetInventoryMoveLocationNameNull()
            Me(Me.tableiInventoryMove.InventoryMoveLocationNameColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction captured when the table raised the event. Both
    ''' are set once in the constructor and are read-only afterwards.
    ''' </summary>
    Public Class iInventoryMoveRowChangeEvent
        Inherits EventArgs

        Private eventRow As iInventoryMoveRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iInventoryMoveRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iInventoryMoveRow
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
