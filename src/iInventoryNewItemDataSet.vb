' Defines a strongly typed DataSet holding a single table of new inventory items, with typed
' access to its eight columns and rows. The outer dataset builds or rebuilds that table on
' construction, from XML and during deserialization. After any of these, InitVars must run so the
' cached table and column fields point at the live objects. The nested table class defines the
' columns, a negative auto-increment primary key and typed row events. The nested row class wraps
' each column in a property plus null test and null setter helpers. Rows reach their table and
' columns through the cached fields, so those fields must stay current.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class iInventoryNewItemDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single typed table. Every typed accessor reads through it, so
    ''' InitVars refreshes it whenever the Tables collection may have been rebuilt. It is Nothing
    ''' when no table named "iInventoryNewItem" is present.
    ''' </summary>
    Private tableiInventoryNewItem As iInventoryNewItemDataTable

    ''' <summary>
    ''' Backing field for SchemaSerializationMode. It starts as IncludeSchema, so the schema travels
    ''' with the data unless a caller switches it.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    ''' <summary>
    ''' Typed entry point to the table. It returns the cached field rather than looking the table up
    ''' by name, so it is only current after InitVars has run.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iInventoryNewItem() As iInventoryNewItemDataTable
        Get
            Return Me.tableiInventoryNewItem
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema inside BeginInit/EndInit so the table and columns are added as one batch.
    ''' The schema-change handler is hooked only after InitClass has populated Tables.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections. It only reacts to removals, which is when the
        ' cached table field could go stale.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Stores the mode in a field instead of passing it to the base class. The serialization paths
    ''' below decide between the full rebuild and a plain ReadXml or ReadXmlSchema based on the
    ''' incoming mode.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Pass-through to the base property. The DefaultValue(True) attribute lets designers treat
    ''' True as the default and skip persisting it.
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
    ''' Called by the base DataSet when it needs a derived instance set up. It builds only the base
    ''' schema through InitClassBase, without the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies schema but not this class's cached fields. InitVars rebinds the copy's
    ''' table and column fields to its own objects, so the clone does not point at the original's
    ''' table.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As iInventoryNewItemDataSet = CType(MyBase.Clone, iInventoryNewItemDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the Tables collection out separately. The
    ''' schema is rebuilt by the constructor instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same designer rule for the typed table property.
    ''' </summary>
    Private Function ShouldSerializeiInventoryNewItem() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads XML into this dataset. With an inline schema the dataset is cleared and rebuilt from
    ''' what was read. Otherwise the XML is read into the existing schema and the cached fields are
    ''' refreshed.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset removes every table. That fires SchemaChanged, which sets the cached table
            ' field to Nothing until InitVars below rebinds it.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXml(reader)
            ' The XML is parsed into a plain DataSet first. A typed table shell is then created
            ' only if a table with the expected name was found. The shell copies table-level
            ' settings but no columns; those arrive through the Merge below.
            If Not (ds.Tables.Item("iInventoryNewItem") Is Nothing) Then
                Me.Tables.Add(New iInventoryNewItemDataTable(ds.Tables.Item("iInventoryNewItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With MissingSchemaAction.Add the merge creates any columns missing from the typed
            ' shell and then copies the rows. preserveChanges is False, so incoming values win.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Rebinds the table field and, through the table's InitVars, the column fields to the
            ' columns the merge just added.
            Me.InitVars()
        Else
            ' Without an inline schema the existing typed schema is kept. Only the extended
            ' properties are cleared before the XML is read into it.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces this dataset's schema as an XmlSchema object by writing it to memory and reading it
    ''' back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream after writing. Without it, the reader would start at the end of the
        ' stream and find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that rebinds both the table field and the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Re-reads the table by name. When initTable is False, the column fields are left alone, as in
    ''' the binary deserialization path, where the table's own constructor already bound them.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' Tables(name) yields Nothing when no such table exists, and then the field becomes
        ' Nothing. A table with that name that is not of the typed class would make this cast
        ' fail.
        Me.tableiInventoryNewItem = CType(Me.Tables("iInventoryNewItem"), iInventoryNewItemDataTable)
        If initTable Then
            If Not (Me.tableiInventoryNewItem Is Nothing) Then
                Me.tableiInventoryNewItem.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals are handled. Additions never invalidate the cached field, and the code paths
    ''' that add tables call InitVars themselves.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a complex type that wraps this dataset's schema. It first adds the full schema of a
    ''' freshly constructed dataset to the set. It then returns a sequence holding a single xs:any
    ''' limited to the dataset's namespace. A new dataset is built on each call.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As iInventoryNewItemDataSet = New iInventoryNewItemDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function


    ''' <summary>
    ''' Deserialization constructor. The base is told not to build a schema, because this
    ''' constructor builds it itself according to how the data was serialized.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' For binary serialization only the cached table field is rebound. The handlers are hooked
        ' and the constructor returns early, skipping the XML schema handling below.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as an XML string in the "XmlSchema" entry. Both branches below parse
        ' it.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
        ' With an included schema, the schema is parsed into a plain DataSet and the typed table
        ' is rebuilt as in ReadXmlSerializable. No data is read here; GetSerializationData loads
        ' the rows afterwards.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables.Item("iInventoryNewItem") Is Nothing) Then
                Me.Tables.Add(New iInventoryNewItemDataTable(ds.Tables.Item("iInventoryNewItem")))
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
            ' Otherwise the serialized schema is read directly into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the schema built above. It must come after the schema
        ' exists, or the data would have nowhere to go.
        Me.GetSerializationData(info, context)
        ' Handlers are hooked last, so building the schema above does not trigger SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Full initialization used by the public constructor: base schema first, then descriptive
    ''' metadata.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        ' These extended properties are name/value strings stored with the dataset. No code in
        ' this class reads them back.
        Me.ExtendedProperties.Add("DataAdapterName", "iInventoryNewItemDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2319")
        Me.ExtendedProperties.Add("DataSetName", "iInventoryNewItemDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiInventoryNewItemDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iInventoryNewItem")
        Me.ExtendedProperties.Add("ObjectDescription", "iInventoryNewItem")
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
    ''' Creates the table, adds it to Tables and keeps it in the cached field. Setting the field
    ''' directly here makes InitVars unnecessary on this path.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iInventoryNewItemDataSet"
        Me.Namespace = "http://www.tempuri.org/iInventoryNewItem"
        Me.tableiInventoryNewItem = New iInventoryNewItemDataTable
        Me.Tables.Add(Me.tableiInventoryNewItem)
    End Sub

    ''' <summary>
    ''' Typed table for new inventory items. The columns are created in InitClass and cached in
    ''' fields; every row it creates is an iInventoryNewItemRow.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references used by the typed row properties. InitClass sets them when it
        ''' creates the columns, and InitVars re-reads them by name after cloning or
        ''' deserialization.
        ''' </summary>
        Private columnInventoryNewItemID As DataColumn
        Private columnInventoryNewItemDate As DataColumn
        Private columnInventoryNewItemUserName As DataColumn
        Private columnInventoryNewItemItemNo As DataColumn
        Private columnInventoryNewItemAltItemNo As DataColumn
        Private columnInventoryNewItemDescription As DataColumn
        Private columnInventoryNewItemCostPrice As DataColumn
        Private columnInventoryNewItemSalePrice As DataColumn

        ''' <summary>
        ''' The table name is set before InitClass, and the columns are added inside
        ''' BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iInventoryNewItem"
            BeginInit()
            InitClass()
            EndInit()
        End Sub

        ''' <summary>
        ''' Creates an empty typed shell mirroring another table's settings, used when rebuilding
        ''' from XML or a serialized schema. It copies no columns or rows. The source table must
        ''' belong to a DataSet, because its settings are compared with that DataSet's.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are copied only when the source table
            ' overrides its DataSet. When they match, the shell keeps following whatever DataSet
            ' it joins.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, MinimumCapacity and DisplayExpression are copied unconditionally.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Number of entries in Rows, which includes rows marked Deleted until changes are
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed access by position. An index outside 0 to Count - 1 fails in the underlying Rows
        ''' lookup.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iInventoryNewItemRow
            Get
                Return CType(Me.Rows(index), iInventoryNewItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base row events, raised by the OnRow* overrides at the end of
        ''' this class.
        ''' </summary>
        Public Event iInventoryNewItemRowChanged As iInventoryNewItemRowChangeEventHandler

        Public Event iInventoryNewItemRowChanging As iInventoryNewItemRowChangeEventHandler

        Public Event iInventoryNewItemRowDeleted As iInventoryNewItemRowChangeEventHandler

        Public Event iInventoryNewItemRowDeleting As iInventoryNewItemRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the raw Rows collection, so loop variables arrive as Object and deleted rows
        ''' are included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' As with the dataset, the clone's column fields must be rebound to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryNewItemDataTable = CType(MyBase.Clone, iInventoryNewItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds a row built elsewhere, usually from NewiInventoryNewItemRow. The row must belong to
        ''' this table and not yet be attached.
        ''' </summary>
        Public Overloads Sub AddiInventoryNewItemRow(ByVal row As iInventoryNewItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row. The ID is pre-filled from the auto-increment sequence, and
        ''' the other columns hold DBNull until set.
        ''' </summary>
        Public Function NewiInventoryNewItemRow() As iInventoryNewItemRow
            Dim r As iInventoryNewItemRow = CType(Me.NewRow, iInventoryNewItemRow)
            Return r
        End Function

        ''' <summary>
        ''' NewRow calls this hook to create every row, so every row in the table is an
        ''' iInventoryNewItemRow. The typed casts elsewhere depend on this.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iInventoryNewItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table the row type, consistent with NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewItemRow)
        End Function

        Public Overloads Sub RemoveiInventoryNewItemRow(ByVal row As iInventoryNewItemRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table as XML that holds an optional inline schema followed by a diffgram.
        ''' Like the dataset version, it adds the full dataset schema to the set. The returned type
        ''' carries fixed attributes naming the namespace and the table's type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As iInventoryNewItemDataSet = New iInventoryNewItemDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' The schema part is optional and may repeat: minOccurs 0, maxOccurs unbounded. Lax
            ' processing validates it only where a definition is known.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            ' Exactly one diffgram element is required, since minOccurs is 1.
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            ' Fixed attributes record the dataset namespace and the table type name.
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryNewItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Deserialization constructor. The base rebuilds the columns, and InitVars then binds the
        ''' cached fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Column accessors return the cached fields. They are Nothing until InitClass or InitVars
        ''' has run.
        ''' </summary>
        Public ReadOnly Property InventoryNewItemIDColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemID
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemDateColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemDate
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemUserNameColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemUserName
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemItemNoColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemItemNo
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemAltItemNoColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemAltItemNo
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemDescriptionColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemDescription
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemCostPriceColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemCostPrice
            End Get
        End Property

        Public ReadOnly Property InventoryNewItemSalePriceColumn() As DataColumn
            Get
                Return Me.columnInventoryNewItemSalePrice
            End Get
        End Property

        ''' <summary>
        ''' Adds a fully populated row in one call. No ID parameter is taken because the key comes
        ''' from the auto-increment column. The column names used here must match those created in
        ''' InitClass. Each value goes through the column's type and length rules, so a string over
        ''' 50 characters in one of the length-limited columns is refused.
        ''' </summary>
        Public Overloads Function AddiInventoryNewItemRow(ByVal inventoryNewItemDate As Date, ByVal inventoryNewItemUserName As String, ByVal inventoryNewItemItemNo As String, ByVal inventoryNewItemAltItemNo As String, ByVal inventoryNewItemDescription As String, ByVal inventoryNewItemCostPrice As Decimal, ByVal inventoryNewItemSalePrice As Decimal) As iInventoryNewItemRow
            Dim row As iInventoryNewItemRow = CType(Me.NewRow, iInventoryNewItemRow)
            row("InventoryNewItemDate") = inventoryNewItemDate
            row("InventoryNewItemUserName") = inventoryNewItemUserName
            row("InventoryNewItemItemNo") = inventoryNewItemItemNo
            row("InventoryNewItemAltItemNo") = inventoryNewItemAltItemNo
            row("InventoryNewItemDescription") = inventoryNewItemDescription
            row("InventoryNewItemCostPrice") = inventoryNewItemCostPrice
            row("InventoryNewItemSalePrice") = inventoryNewItemSalePrice
            ' Attaching the row applies the table's constraints, including the unique key and the
            ' non-null columns. On an empty table with the default seed, the returned row has ID
            ' -1.
            Me.Rows.Add(row)
            Return row
        End Function

        ''' <summary>
        ''' Looks the row up through the primary key. It returns Nothing when no row has that ID,
        ''' because casting Nothing gives Nothing.
        ''' </summary>
        Public Function FindByInventoryNewItemID(ByVal inventoryNewItemID As Long) As iInventoryNewItemRow
            Return CType(Me.Rows.Find(New Object() {inventoryNewItemID}), iInventoryNewItemRow)
        End Function

        ''' <summary>
        ''' Re-reads every column field by name. A renamed or missing column leaves its field
        ''' Nothing, and the matching row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInventoryNewItemID = MyBase.Columns("InventoryNewItemID")
            Me.columnInventoryNewItemDate = MyBase.Columns("InventoryNewItemDate")
            Me.columnInventoryNewItemUserName = MyBase.Columns("InventoryNewItemUserName")
            Me.columnInventoryNewItemItemNo = MyBase.Columns("InventoryNewItemItemNo")
            Me.columnInventoryNewItemAltItemNo = MyBase.Columns("InventoryNewItemAltItemNo")
            Me.columnInventoryNewItemDescription = MyBase.Columns("InventoryNewItemDescription")
            Me.columnInventoryNewItemCostPrice = MyBase.Columns("InventoryNewItemCostPrice")
            Me.columnInventoryNewItemSalePrice = MyBase.Columns("InventoryNewItemSalePrice")
        End Sub

        ''' <summary>
        ''' Creates the eight columns in a fixed order and adds them to the table. It then makes the
        ''' ID column the primary key and attaches table-level metadata.
        ''' </summary>
        Public Sub InitClass()
            ' Key column of type Int64, the .NET type behind the row's Long ID property.
            Me.columnInventoryNewItemID = New System.Data.DataColumn("InventoryNewItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemID.AllowDBNull = False
            Me.columnInventoryNewItemID.Caption = "Inventory New Item ID"
            Me.columnInventoryNewItemID.Unique = True
            ' Seed -1 and step -1 make locally created rows count downward: the first new row gets
            ' -1, the next -2, then -3. These IDs stay separate from positive IDs.
            Me.columnInventoryNewItemID.AutoIncrement = True
            Me.columnInventoryNewItemID.AutoIncrementSeed = -1
            Me.columnInventoryNewItemID.AutoIncrementStep = -1
            ' Descriptive metadata stored with the column. Nothing in this class reads these
            ' values back.
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("IsKey", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Description", "Inventory New Item ID")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemID")
            MyBase.Columns.Add(Me.columnInventoryNewItemID)
            ' Every non-key column disallows DBNull yet defaults to DBNull. A new row must have
            ' each of them assigned before it can be added to the table.
            Me.columnInventoryNewItemDate = New System.Data.DataColumn("InventoryNewItemDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemDate.AllowDBNull = False
            Me.columnInventoryNewItemDate.Caption = "Inventory New Item Date"
            Me.columnInventoryNewItemDate.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Description", "Inventory New Item Date")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Length", "8")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemDate.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemDate")
            MyBase.Columns.Add(Me.columnInventoryNewItemDate)
            Me.columnInventoryNewItemUserName = New System.Data.DataColumn("InventoryNewItemUserName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemUserName.AllowDBNull = False
            Me.columnInventoryNewItemUserName.Caption = "Inventory New Item User Name"
            ' MaxLength 50 limits the string length in this column; a longer value is refused when
            ' set.
            Me.columnInventoryNewItemUserName.MaxLength = 50
            Me.columnInventoryNewItemUserName.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Description", "Inventory New Item User Name")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemUserName.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemUserName")
            MyBase.Columns.Add(Me.columnInventoryNewItemUserName)
            Me.columnInventoryNewItemItemNo = New System.Data.DataColumn("InventoryNewItemItemNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemItemNo.AllowDBNull = False
            Me.columnInventoryNewItemItemNo.Caption = "Inventory New Item Item No"
            Me.columnInventoryNewItemItemNo.MaxLength = 50
            Me.columnInventoryNewItemItemNo.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Description", "Inventory New Item Item No")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemItemNo.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemItemNo")
            MyBase.Columns.Add(Me.columnInventoryNewItemItemNo)
            Me.columnInventoryNewItemAltItemNo = New System.Data.DataColumn("InventoryNewItemAltItemNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemAltItemNo.AllowDBNull = False
            Me.columnInventoryNewItemAltItemNo.Caption = "Inventory New Item Alt Item No"
            Me.columnInventoryNewItemAltItemNo.MaxLength = 50
            Me.columnInventoryNewItemAltItemNo.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Description", "Inventory New Item Alt Item No")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemAltItemNo.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemAltItemNo")
            MyBase.Columns.Add(Me.columnInventoryNewItemAltItemNo)
            ' Unlike the three preceding string columns, this one sets no MaxLength. The 500
            ' recorded below appears only as an extended property string.
            Me.columnInventoryNewItemDescription = New System.Data.DataColumn("InventoryNewItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemDescription.AllowDBNull = False
            Me.columnInventoryNewItemDescription.Caption = "Inventory New Item Description"
            Me.columnInventoryNewItemDescription.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Description", "Inventory New Item Description")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Length", "500")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemDescription.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemDescription")
            MyBase.Columns.Add(Me.columnInventoryNewItemDescription)
            ' The price columns hold Decimal values; the "Length" and "Decimals" metadata below
            ' are only recorded as strings.
            Me.columnInventoryNewItemCostPrice = New System.Data.DataColumn("InventoryNewItemCostPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemCostPrice.AllowDBNull = False
            Me.columnInventoryNewItemCostPrice.Caption = "Inventory New Item Cost Price"
            Me.columnInventoryNewItemCostPrice.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Description", "Inventory New Item Cost Price")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Decimals", "2")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemCostPrice.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemCostPrice")
            MyBase.Columns.Add(Me.columnInventoryNewItemCostPrice)
            Me.columnInventoryNewItemSalePrice = New System.Data.DataColumn("InventoryNewItemSalePrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnInventoryNewItemSalePrice.AllowDBNull = False
            Me.columnInventoryNewItemSalePrice.Caption = "Inventory New Item Sale Price"
            Me.columnInventoryNewItemSalePrice.DefaultValue = System.Convert.DBNull
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Description", "Inventory New Item Sale Price")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Decimals", "2")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewItemSalePrice.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewItemSalePrice")
            MyBase.Columns.Add(Me.columnInventoryNewItemSalePrice)
            ' Making the ID the primary key lets Rows.Find and FindByInventoryNewItemID look rows
            ' up by ID, and it enforces one row per ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryNewItemID}
            ' Table-level metadata strings, stored like the column metadata and not read by this
            ' class.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iInventoryNewItem")
            Me.ExtendedProperties.Add("Description", "iInventoryNewItem")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first, so handlers on the untyped RowChanged event run before the
        ''' typed one. The cast holds because NewRowFromBuilder makes every row typed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iInventoryNewItemRowChanged(Me, New iInventoryNewItemRowChangeEvent(CType(e.Row, iInventoryNewItemRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is applied. If a base or untyped handler throws, the typed event
        ''' is not raised.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iInventoryNewItemRowChanging(Me, New iInventoryNewItemRowChangeEvent(CType(e.Row, iInventoryNewItemRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleted, raised after the base notification.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iInventoryNewItemRowDeleted(Me, New iInventoryNewItemRowChangeEvent(CType(e.Row, iInventoryNewItemRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleting, raised before the deletion completes.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iInventoryNewItemRowDeleting(Me, New iInventoryNewItemRowChangeEvent(CType(e.Row, iInventoryNewItemRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Each column gets a property, and the non-key columns also get an IsNull test and
    ''' a SetNull helper, all reaching the columns through the owning table's cached fields.
    ''' </summary>
    Public Class iInventoryNewItemRow
        Inherits DataRow
        ''' <summary>
        ''' Owning table, cached once so property access needs no cast on every call.
        ''' </summary>
        Private tableiInventoryNewItem As iInventoryNewItemDataTable

        ''' <summary>
        ''' Called only through the table's NewRowFromBuilder. At that point Me.Table is the typed
        ''' table, so the cast succeeds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryNewItem = CType(Me.Table, iInventoryNewItemDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other getters, this one does not catch the cast error, so a DBNull ID
        ''' surfaces as a plain InvalidCastException. Rows created by the table get their ID from
        ''' the auto-increment sequence.
        ''' </summary>
        Public Property InventoryNewItemID() As Long
            Get
                Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiInventoryNewItem.InventoryNewItemIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Null test for the key. It matters mostly for rows built outside the normal NewRow path.
        ''' </summary>
        Public Function IsInventoryNewItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemIDColumn)
        End Function

        ''' <summary>
        ''' Reading a DBNull value fails the cast. The Try turns that into a StrongTypingException
        ''' that names the column and keeps the cast error as its inner exception.
        ''' </summary>
        Public Property InventoryNewItemDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableiInventoryNewItem.InventoryNewItemDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading the property to avoid the exception on a row whose date is not
        ''' yet set.
        ''' </summary>
        Public Function IsInventoryNewItemDateNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemDateColumn)
        End Function

        ''' <summary>
        ''' The column disallows DBNull, so this is only accepted on a row not yet in the table; on
        ''' an attached row the null is refused.
        ''' </summary>
        Public Sub SetInventoryNewItemDateNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull-to-StrongTypingException pattern as the date property; the setter goes
        ''' through the column's 50-character limit.
        ''' </summary>
        Public Property InventoryNewItemUserName() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemUserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemUserName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewItem.InventoryNewItemUserNameColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemUserNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemUserNameColumn)
        End Function

        Public Sub SetInventoryNewItemUserNameNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemUserNameColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as the user name property, including the 50-character limit.
        ''' </summary>
        Public Property InventoryNewItemItemNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemItemNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemItemNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewItem.InventoryNewItemItemNoColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemItemNoColumn)
        End Function

        Public Sub SetInventoryNewItemItemNoNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemItemNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern and limit as the item number property.
        ''' </summary>
        Public Property InventoryNewItemAltItemNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemAltItemNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemAltItemNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewItem.InventoryNewItemAltItemNoColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemAltItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemAltItemNoColumn)
        End Function

        Public Sub SetInventoryNewItemAltItemNoNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemAltItemNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same DBNull handling; this column sets no length limit.
        ''' </summary>
        Public Property InventoryNewItemDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewItem.InventoryNewItemDescriptionColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemDescriptionColumn)
        End Function

        Public Sub SetInventoryNewItemDescriptionNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal getter using the same DBNull guard. For example, a freshly created row that has
        ''' not had its cost price set throws here instead of returning 0.
        ''' </summary>
        Public Property InventoryNewItemCostPrice() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemCostPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemCostPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableiInventoryNewItem.InventoryNewItemCostPriceColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemCostPriceNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemCostPriceColumn)
        End Function

        ''' <summary>
        ''' Same restriction as the other null setters: refused once the row is in the table.
        ''' </summary>
        Public Sub SetInventoryNewItemCostPriceNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemCostPriceColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as the cost price property.
        ''' </summary>
        Public Property InventoryNewItemSalePrice() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewItem.InventoryNewItemSalePriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewItemSalePrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableiInventoryNewItem.InventoryNewItemSalePriceColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewItemSalePriceNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewItem.InventoryNewItemSalePriceColumn)
        End Function

        Public Sub SetInventoryNewItemSalePriceNull()
            Me(Me.tableiInventoryNewItem.InventoryNewItemSalePriceColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event data for the typed row events, pairing the affected typed row with the action taken on
    ''' it. The values are fixed at construction.
    ''' </summary>
    Public Class iInventoryNewItemRowChangeEvent
        Inherits EventArgs

        Private eventRow As iInventoryNewItemRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the row and action passed in by the table's OnRow* overrides.
        ''' </summary>
        Public Sub New(ByVal row As iInventoryNewItemRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iInventoryNewItemRow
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

    ''' <summary>
    ''' Signature shared by all four typed row events of the table.
    ''' </summary>
    Public Delegate Sub iInventoryNewItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iInventoryNewItemRowChangeEvent)

End Class
