' Defines a typed ADO.NET DataSet holding one table of kit-item rows, each with a key, a kit id,
' an item id and a quantity. The outer class owns the single iKitItemsDataTable, and the nested
' row class reads its column objects through that table. Construction, cloning and each
' deserialization path end by calling InitVars, which re-binds the cached table and column fields
' by name to the objects actually held in the collections. Row-change notifications pass from the
' DataTable overrides to typed events that carry an iKitItemsRowChangeEvent.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.Xml

<Serializable()> _
Public Class iKitItemsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the "iKitItems" table in Tables; InitVars and InitClassBase keep it in
    ''' step with the collection, and it becomes Nothing if that table is removed.
    ''' </summary>
    Private tableiKitItems As iKitItemsDataTable

    ''' <summary>
    ''' Backing value for SchemaSerializationMode; with the default IncludeSchema,
    ''' ReadXmlSerializable and the serialization constructor rebuild the schema from the incoming
    ''' data rather than relying only on the compiled one.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iKitItems() As iKitItemsDataTable
        Get
            Return Me.tableiKitItems
        End Get
    End Property

    ''' <summary>
    ''' BeginInit/EndInit bracket the schema setup so the table and its columns are added as one
    ''' initialization step.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections; SchemaChanged acts only on removals, so the table
        ' added earlier by InitClass triggers nothing.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The override stores the mode locally; the serialization paths below query
    ''' DetermineSchemaSerializationMode on the incoming data rather than reading this field.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As  _
    SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to attach the Hidden designer attribute; it returns the same collection as the
    ''' base property.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to declare a designer default of True; reads and writes go straight to the base
    ''' setting.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Hook that rebuilds the fixed schema through InitClassBase only, so the extended properties
    ''' added in InitClass are not reapplied on this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' After the base clone, InitVars re-binds the typed field by name to the table in the clone's
    ''' own Tables collection, so the clone never shares a table reference with the source.
    ''' </summary>
    Public Overrides Function Clone()  as DataSet
        Dim cln as iKitItemsDataSet = CType(MyBase.Clone, iKitItemsDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in the two functions below stops designer serialization from
    ''' emitting tables and relations, which the constructor recreates anyway.
    ''' </summary>
    protected Overrides Function ShouldSerializeTables() as Boolean
        Return  False
    End Function

    protected Overrides Function ShouldSerializeRelations() as Boolean
        Return  False
    End Function

    Private Function ShouldSerializeiKitItems()  As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads this DataSet from XML; the mode decides whether the incoming schema is rebuilt or the
    ''' existing typed schema is reused.
    ''' </summary>
    protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the current tables so the schema read below replaces the compiled one
            ' instead of being layered on top of it.
            Me.Reset()
            ' The XML is first loaded into a plain DataSet so its schema and data can be inspected
            ' before being moved into typed objects.
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("iKitItems")) Is Nothing) Then
                ' The typed table is added before Merge; this way Merge finds a table by this name
                ' and fills it, instead of adding an untyped copy. The wrapping constructor copies
                ' table-level settings only, and Merge with MissingSchemaAction.Add supplies the
                ' columns and rows.
                Me.Tables.Add(New iKitItemsDataTable(ds.Tables("iKitItems")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' The columns now exist only because Merge added them, so the cached column fields are
            ' re-bound here.
            Me.InitVars()
        Else
            ' In this branch the compiled schema is kept and the data is read straight into it;
            ' only the extended properties are cleared first.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces the DataSet's XSD as an XmlSchema object by writing it to memory and parsing it
    ''' back.
    ''' </summary>
    protected Overrides Function GetSchemaSerializable() as System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required: after writing, the stream position is at the end, and reading
        ' from there would yield no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Full re-bind, including the table's own column fields.
    ''' </summary>
    Friend  Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False re-binds only the table reference and leaves the table's column fields
    ''' unchanged, which the binary deserialization path relies on.
    ''' </summary>
    Friend  Sub InitVars(ByVal initTable As Boolean)
        ' The CType yields Nothing when no table has this name, so the field reports absence
        ' instead of keeping a stale table.
        Me.tableiKitItems = CType(Me.Tables("iKitItems"), iKitItemsDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiKitItems) Is Nothing) Then
                Me.tableiKitItems.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for changes in both the Tables and Relations collections; only removals trigger a
    ''' re-bind, so a removed "iKitItems" table leaves the cached field set to Nothing.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this DataSet's full XSD to the supplied schema set and returns a complex type whose
    ''' content is a wildcard element in the DataSet's namespace. A throwaway instance is built only
    ''' to obtain that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As  _
    System.Xml.Schema.XmlSchemaSet)  as System.Xml.Schema.XmlSchemaComplexType
        Dim ds As iKitItemsDataSet = New iKitItemsDataSet()
        Dim type as System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence as System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 as System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events on the table; the argument carries the typed
    ''' row and the DataRowAction.
    ''' </summary>
    Public Delegate Sub iKitItemsRowChangeEventHandler(ByVal sender as Object, ByVal e as iKitItemsRowChangeEvent)

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base constructor defers schema
    ''' construction so this class can choose how to rebuild it.
    ''' </summary>
    Protected  Sub New(ByVal info as SerializationInfo , ByVal context as StreamingContext)
        MyBase.New(info, context, false)
        ' For binary payloads the base constructor has already restored the tables, and the
        ' table's own serialization constructor re-binds its columns, so only the table reference
        ' and the event handlers are set up here.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(false)
            AddHandler Me.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
            Return
        End If
        ' XML-style payloads carry the schema as a string under the "XmlSchema" entry; the data
        ' follows separately and is loaded by GetSerializationData.
        Dim strSchema As string = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' Same rebuild sequence as ReadXmlSerializable, but it reads only a schema, so Merge
        ' brings in columns and no rows at this stage.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iKitItems")) Is Nothing) Then
                Me.Tables.Add(New iKitItemsDataTable(ds.Tables("iKitItems")))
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
            ' With the schema excluded, the string is applied directly to this DataSet.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data only after the schema exists, because rows cannot be placed into
        ' missing columns.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last so the table additions made during deserialization do not
        ' reach SchemaChanged.
        AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
    End Sub

    ''' <summary>
    ''' Full constructor-time setup: the fixed schema, then descriptive key/value metadata in
    ''' ExtendedProperties. Each key is added once, so running this twice on the same instance would
    ''' fail on a duplicate key.
    ''' </summary>
    Private  Sub InitClass()
        Me.InitClassBase()
        ExtendedProperties.Add("DataAdapterName", "iKitItemsDataAdapter")
        ExtendedProperties.Add("BigImage", " ")
        ExtendedProperties.Add("SmallImage", " ")
        ExtendedProperties.Add("Image", " ")
        ExtendedProperties.Add("Deklarit.PermissionBaseId", "2214")
        ExtendedProperties.Add("DataSetName", "iKitItemsDataSet")
        ExtendedProperties.Add("DataAdapterInterfaceName", "IiKitItemsDataAdapter")
        ExtendedProperties.Add("ObjectName", "iKitItems")
        ExtendedProperties.Add("ObjectDescription", "iKitItems")
        ExtendedProperties.Add("ObjectType", "BusinessComponent")
        ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        ExtendedProperties.Add("NameSpace", "NordaRex")
        ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        ExtendedProperties.Add("CachePriority", "Medium")
        ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Minimal schema shared by the constructor and InitializeDerivedDataSet: name, namespace and a
    ''' freshly built table, which is also cached in the field.
    ''' </summary>
    Private  Sub InitClassBase()
        Me.DataSetName = "iKitItemsDataSet"
        Me.Namespace = "http://www.tempuri.org/iKitItems"
        Me.tableiKitItems = New iKitItemsDataTable()
        MyBase.Tables.Add(Me.tableiKitItems)
    End Sub

    ''' <summary>
    ''' Typed table with four non-null columns and KitItemID as primary key; it caches its
    ''' DataColumn objects in fields that the row class reads through.
    ''' </summary>
    <Serializable()> _
    Public Class iKitItemsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references filled by InitClass at construction and re-bound by name in InitVars
        ''' after clone or deserialization.
        ''' </summary>
        Private columnKitItemID as DataColumn
        Private columnKitID as DataColumn
        Private columnItemID as DataColumn
        Private columnKitItemQuantity as DataColumn
        ''' <summary>
        ''' Raised after the base RowChanged event, with the typed row and action; the other three
        ''' events follow the same pattern.
        ''' </summary>
        Public Event iKitItemsRowChanged as iKitItemsRowChangeEventHandler 
        Public Event iKitItemsRowChanging as iKitItemsRowChangeEventHandler 
        Public Event iKitItemsRowDeleted as iKitItemsRowChangeEventHandler 
        Public Event iKitItemsRowDeleting as iKitItemsRowChangeEventHandler 

        ''' <summary>
        ''' TableName is set before InitClass so the table can be found as "iKitItems" by the
        ''' DataSet's name lookups.
        ''' </summary>
        Public  Sub New()
            MyBase.New()
            Me.TableName = "iKitItems"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Creates an empty typed table carrying another table's table-level settings; columns are
        ''' not copied here and come later from Merge.
        ''' </summary>
        Friend  Sub New(ByVal table as DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are copied only when they differ from the
            ' source table's DataSet, so values that were merely inherited stay inherited in the
            ' new home. The source table must belong to a DataSet.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (Not (table.Locale.ToString = table.DataSet.Locale.ToString)) Then
                Me.Locale = table.Locale
            End If
            If (Not (table.Namespace = table.DataSet.Namespace)) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(false)> _
        Public ReadOnly Property Count() as Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the untyped row at this position; an out-of-range index fails in Rows before the
        ''' cast.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index as Integer)  as iKitItemsRow
            Get
                Return CType(Me.Rows(index),iKitItemsRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows, so For Each over the table yields iKitItemsRow objects typed as Object.
        ''' </summary>
        Public Function GetEnumerator() as System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base clone copies the columns, so InitVars re-binds the cached fields to the clone's
        ''' own column objects.
        ''' </summary>
        Public Overrides Function Clone()  as DataTable
            Dim cln as iKitItemsDataTable = CType(MyBase.Clone, iKitItemsDataTable)
            cln.InitVars
            Return cln
        End Function

        Public Sub AddiKitItemsRow(ByVal row as iKitItemsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Succeeds because NewRowFromBuilder below makes NewRow build iKitItemsRow instances. The
        ''' returned row is detached and has DBNull in KitID, ItemID and KitItemQuantity.
        ''' </summary>
        Public Function NewiKitItemsRow()  as iKitItemsRow
            Dim rowiKitItemsRow as iKitItemsRow = CType(Me.NewRow,iKitItemsRow)
            Return rowiKitItemsRow
        End Function

        ''' <summary>
        ''' With GetRowType, this override is what makes every row created by this table, including
        ''' rows created during Merge or deserialization, an iKitItemsRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder as DataRowBuilder)  as DataRow
            Return  New iKitItemsRow(builder)
        End Function

        Protected Overrides Function GetRowType()  as System.Type
            Return GetType(iKitItemsRow)
        End Function

        Public Sub RemoveiKitItemsRow(ByVal row as iKitItemsRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the DataSet's XSD to the set and returns a complex type describing the table as a
        ''' diffgram payload. It allows any number of optional schema elements, requires at least
        ''' one diffgram element and processes both laxly; two fixed attributes record the namespace
        ''' and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs as  _
         System.Xml.Schema.XmlSchemaSet)  as System.Xml.Schema.XmlSchemaComplexType
            Dim type as System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence as System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds as iKitItemsDataSet = New iKitItemsDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 as System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny represents an unbounded maximum occurrence.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 as System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 as System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 as System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iKitItemsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Deserialization constructor; the base restores the columns and rows, and InitVars then
        ''' binds the cached fields to them.
        ''' </summary>
        protected  Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub

        Public ReadOnly Property KitItemIDColumn() as DataColumn
            Get
                Return Me.columnKitItemID
            End Get
        End Property

        Public ReadOnly Property KitIDColumn() as DataColumn
            Get
                Return Me.columnKitID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() as DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property KitItemQuantityColumn() as DataColumn
            Get
                Return Me.columnKitItemQuantity
            End Get
        End Property

        ''' <summary>
        ''' KitItemID is left unset so the auto-increment column supplies it: in a fresh table the
        ''' first row added gets -1, the next -2, and so on. The other three columns are filled so
        ''' the non-null rule holds when Rows.Add runs.
        ''' </summary>
        Public Function AddiKitItemsRow(ByVal kitID as Integer, ByVal itemID as Int64, ByVal kitItemQuantity as Integer)  as iKitItemsRow
            Dim rowiKitItemsRow as iKitItemsRow = CType(Me.NewRow,iKitItemsRow)
            rowiKitItemsRow("KitID") = kitID
            rowiKitItemsRow("ItemID") = itemID
            rowiKitItemsRow("KitItemQuantity") = kitItemQuantity
            Me.Rows.Add(rowiKitItemsRow)
            Return rowiKitItemsRow
        End Function

        ''' <summary>
        ''' Looks up by the primary key KitItemID and returns Nothing when no row matches.
        ''' </summary>
        Public Function FindByKitItemID(ByVal kitItemID as Int64)  as iKitItemsRow
            Return CType(Me.Rows.Find(New Object() {kitItemID}),iKitItemsRow)
        End Function

        ''' <summary>
        ''' Lookups by name return Nothing for a missing column, so a field can be Nothing if the
        ''' schema lacks that column.
        ''' </summary>
        Friend  Sub InitVars()
            Me.columnKitItemID = MyBase.Columns("KitItemID")
            Me.columnKitID = MyBase.Columns("KitID")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnKitItemQuantity = MyBase.Columns("KitItemQuantity")
        End Sub

        ''' <summary>
        ''' Builds all columns and the primary key. It runs from the public constructor; calling it
        ''' again on the same table would try to add columns whose names already exist.
        ''' </summary>
        Public Sub InitClass()
            columnKitItemID = New DataColumn("KitItemID", GetType(Int64), "", System.Data.MappingType.Element)
            columnKitItemID.AllowDBNull = false
            columnKitItemID.Caption = "i Kit Item ID"
            columnKitItemID.Unique = true
            columnKitItemID.AutoIncrement = True
            ' A seed and step of -1 give locally created rows negative keys (-1, -2, -3...), so
            ' they cannot collide with positive key values loaded into the table.
            columnKitItemID.AutoIncrementSeed = -1
            columnKitItemID.AutoIncrementStep = -1
            columnKitItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnKitItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnKitItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnKitItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnKitItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnKitItemID.ExtendedProperties.Add("AutoNumber", "true")
            columnKitItemID.ExtendedProperties.Add("IsKey", "true")
            columnKitItemID.ExtendedProperties.Add("ReadOnly", "false")
            columnKitItemID.ExtendedProperties.Add("DeklaritType", "int")
            columnKitItemID.ExtendedProperties.Add("Description", "i Kit Item ID")
            columnKitItemID.ExtendedProperties.Add("Length", "12")
            columnKitItemID.ExtendedProperties.Add("Decimals", "0")
            columnKitItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            columnKitItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            columnKitItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            columnKitItemID.ExtendedProperties.Add("IsInReader", "true")
            columnKitItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnKitItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnKitItemID.ExtendedProperties.Add("Deklarit.InternalName", "KitItemID")
            Me.Columns.Add(columnKitItemID)
            columnKitID = New DataColumn("KitID", GetType(Int32), "", System.Data.MappingType.Element)
            columnKitID.AllowDBNull = false
            columnKitID.Caption = "Kit ID"
            ' A DBNull default combined with AllowDBNull False means each new row must receive a
            ' real KitID before it is added, or the table rejects it; ItemID and KitItemQuantity
            ' follow the same rule.
            columnKitID.DefaultValue = System.Convert.DBNull
            columnKitID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnKitID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnKitID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnKitID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnKitID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnKitID.ExtendedProperties.Add("IsKey", "false")
            columnKitID.ExtendedProperties.Add("ReadOnly", "false")
            columnKitID.ExtendedProperties.Add("DeklaritType", "int")
            columnKitID.ExtendedProperties.Add("Description", "Kit ID")
            columnKitID.ExtendedProperties.Add("Length", "5")
            columnKitID.ExtendedProperties.Add("Decimals", "0")
            columnKitID.ExtendedProperties.Add("AllowDBNulls", "false")
            columnKitID.ExtendedProperties.Add("IsInReader", "true")
            columnKitID.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnKitID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnKitID.ExtendedProperties.Add("Deklarit.InternalName", "KitID")
            Me.Columns.Add(columnKitID)
            columnItemID = New DataColumn("ItemID", GetType(Int64), "", System.Data.MappingType.Element)
            columnItemID.AllowDBNull = false
            columnItemID.Caption = "Item ID"
            columnItemID.DefaultValue = System.Convert.DBNull
            columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnItemID.ExtendedProperties.Add("IsKey", "false")
            columnItemID.ExtendedProperties.Add("ReadOnly", "false")
            columnItemID.ExtendedProperties.Add("DeklaritType", "int")
            columnItemID.ExtendedProperties.Add("Description", "Item ID")
            columnItemID.ExtendedProperties.Add("Length", "12")
            columnItemID.ExtendedProperties.Add("Decimals", "0")
            columnItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            columnItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            columnItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            columnItemID.ExtendedProperties.Add("IsInReader", "true")
            columnItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnItemID.ExtendedProperties.Add("Deklarit.InternalName", "ItemID")
            Me.Columns.Add(columnItemID)
            columnKitItemQuantity = New DataColumn("KitItemQuantity", GetType(Int32), "", System.Data.MappingType.Element)
            columnKitItemQuantity.AllowDBNull = false
            columnKitItemQuantity.Caption = "Kit Item Quantity"
            columnKitItemQuantity.DefaultValue = System.Convert.DBNull
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnKitItemQuantity.ExtendedProperties.Add("IsKey", "false")
            columnKitItemQuantity.ExtendedProperties.Add("ReadOnly", "false")
            columnKitItemQuantity.ExtendedProperties.Add("DeklaritType", "int")
            columnKitItemQuantity.ExtendedProperties.Add("Description", "Kit Item Quantity")
            columnKitItemQuantity.ExtendedProperties.Add("Length", "5")
            columnKitItemQuantity.ExtendedProperties.Add("Decimals", "0")
            columnKitItemQuantity.ExtendedProperties.Add("AllowDBNulls", "false")
            columnKitItemQuantity.ExtendedProperties.Add("IsInReader", "true")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnKitItemQuantity.ExtendedProperties.Add("Deklarit.InternalName", "KitItemQuantity")
            Me.Columns.Add(columnKitItemQuantity)
            ' Setting the primary key is what lets Rows.Find in FindByKitItemID work and enforces
            ' one row per KitItemID.
            Me.PrimaryKey = New DataColumn() {columnKitItemID}
            ' Table-level descriptive metadata stored as plain strings; the code here does not
            ' read it back.
            ExtendedProperties.Add("ParentLvl", "")
            ExtendedProperties.Add("LevelName", "iKitItems")
            ExtendedProperties.Add("Description", "iKitItems")
            ExtendedProperties.Add("msprop:AllowInsert", "true")
            ExtendedProperties.Add("msprop:AllowUpdate", "true")
            ExtendedProperties.Add("msprop:AllowDelete", "true")
            ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so subscribers to the untyped RowChanged event see the
        ''' change before the typed event is raised; the next three overrides follow the same order.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e as DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iKitItemsRowChanged(Me, New iKitItemsRowChangeEvent(CType(e.Row,iKitItemsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e as DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iKitItemsRowChanging(Me, New iKitItemsRowChangeEvent(CType(e.Row,iKitItemsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e as DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iKitItemsRowDeleted(Me, New iKitItemsRowChangeEvent(CType(e.Row,iKitItemsRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e as DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iKitItemsRowDeleting(Me, New iKitItemsRowChangeEvent(CType(e.Row,iKitItemsRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the column objects cached on its table.
    ''' </summary>
    Public Class iKitItemsRow
        Inherits DataRow

        ''' <summary>
        ''' Captured once at creation from the row's Table, so every accessor reaches the columns
        ''' without a name lookup.
        ''' </summary>
        Private tableiKitItems As iKitItemsDataTable

        Friend  Sub New(ByVal rb  As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiKitItems = CType(Me.Table,iKitItemsDataTable)
        End Sub

        Public Property KitItemID() as Int64
            Get
                ' No DBNull handling here: a null key makes the cast throw InvalidCastException
                ' directly, unlike the other getters, which wrap it.
                Return CType(Me(Me.tableiKitItems.KitItemIDColumn),Int64)
            End Get
            Set
                Me(Me.tableiKitItems.KitItemIDColumn) = value
            End Set
        End Property

        Public Function IsKitItemIDNull() as Boolean
            Return Me.IsNull(Me.tableiKitItems.KitItemIDColumn)
        End Function

        ''' <summary>
        ''' A DBNull value fails the cast, and the InvalidCastException is rethrown as a
        ''' StrongTypingException that names the column; call IsKitIDNull first when the value may
        ''' be missing. ItemID and KitItemQuantity behave the same way.
        ''' </summary>
        Public Property KitID() as Integer
            Get
                Try 
                    Return CType(Me(Me.tableiKitItems.KitIDColumn),Integer)
                Catch e as InvalidCastException
                    Throw New StrongTypingException("Cannot get value KitID because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiKitItems.KitIDColumn) = value
            End Set
        End Property

        Public Function IsKitIDNull() as Boolean
            Return Me.IsNull(Me.tableiKitItems.KitIDColumn)
        End Function

        ''' <summary>
        ''' Because AllowDBNull is False on this column, the null stored here will not be accepted
        ''' while the row is in the table or being added to it. The same applies to the other
        ''' Set...Null methods.
        ''' </summary>
        Public Sub SetKitIDNull()
            Me(Me.tableiKitItems.KitIDColumn) = System.Convert.DBNull
        End Sub

        Public Property ItemID() as Int64
            Get
                Try 
                    Return CType(Me(Me.tableiKitItems.ItemIDColumn),Int64)
                Catch e as InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiKitItems.ItemIDColumn) = value
            End Set
        End Property

        Public Function IsItemIDNull() as Boolean
            Return Me.IsNull(Me.tableiKitItems.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.tableiKitItems.ItemIDColumn) = System.Convert.DBNull
        End Sub

        Public Property KitItemQuantity() as Integer
            Get
                Try 
                    Return CType(Me(Me.tableiKitItems.KitItemQuantityColumn),Integer)
                Catch e as InvalidCastException
                    Throw New StrongTypingException("Cannot get value KitItemQuantity because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiKitItems.KitItemQuantityColumn) = value
            End Set
        End Property

        Public Function IsKitItemQuantityNull() as Boolean
            Return Me.IsNull(Me.tableiKitItems.KitItemQuantityColumn)
        End Function

        Public Sub SetKitItemQuantityNull()
            Me(Me.tableiKitItems.KitItemQuantityColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Immutable event data pairing the affected typed row with the DataRowAction reported by the
    ''' underlying DataTable event.
    ''' </summary>
    Public Class iKitItemsRowChangeEvent
        Inherits EventArgs

        Private eventRow as iKitItemsRow
        Private eventAction as DataRowAction

        Public  sub New(ByVal row as iKitItemsRow, ByVal action as DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End sub

        Public ReadOnly Property Row() as iKitItemsRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() as DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
