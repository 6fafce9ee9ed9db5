' Holds a strongly typed ADO.NET DataSet with one table, iInventory, whose two columns are a
' 64-bit inventory id and a 32-bit in-stock quantity. InitClassBase builds the schema, and the
' outer class keeps a cached reference to the typed table in tableiInventory. InitVars refreshes
' that cache by table name after a table is removed, after cloning, and after rebuilding from XML
' or binary serialization data. iInventoryDataTable creates every row as an iInventoryRow through
' NewRowFromBuilder and re-raises the base row events as typed events that carry an
' iInventoryRowChangeEvent. Each row reads and writes through the column fields held by its table,
' so InitClass or InitVars must set those fields before any row accessor runs.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class vwInventoryByItemIDSiteIDLocationIDDataSet
    Inherits System.Data.DataSet
    ''' <summary>
    ''' Cached typed view of the table named "iInventory" in Tables. InitVars sets it to Nothing
    ''' when no table of that name exists, for example after a reset or read whose XML carried no
    ''' iInventory table.
    ''' </summary>
    Private tableiInventory As iInventoryDataTable

    ''' <summary>
    ''' Starts as IncludeSchema; the SchemaSerializationMode override below only stores and returns
    ''' this value.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iInventory() As iInventoryDataTable
        Get
            Return Me.tableiInventory
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, and the CollectionChanged handlers are
    ''' attached only after the table has been added. SchemaChanged reacts only to removals in any
    ''' case.
    ''' </summary>
    Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        AddHandler Me.Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        Me.EndInit()
    End Sub

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows keeps the base collection but marks it Hidden, so designer serialization skips it;
    ''' ShouldSerializeTables and ShouldSerializeRelations return False for the same effect.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) lets property serializers omit EnforceConstraints when it is True; reads
    ''' and writes go straight to the base property.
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
    ''' Rebuilds only the schema: name, namespace and the typed table. It skips the extended
    ''' properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema. InitVars then points the cached table field, and that
    ''' table's column fields, at the table named "iInventory" inside the copy rather than the
    ''' original.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwInventoryByItemIDSiteIDLocationIDDataSet = CType(MyBase.Clone, vwInventoryByItemIDSiteIDLocationIDDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer serialization from writing the Tables collection.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False hides the typed iInventory property from designer serialization.
    ''' </summary>
    Private Function ShouldSerializeiInventory() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an inline schema, the set is reset and the XML is first loaded into a plain DataSet.
    ''' Any iInventory table is then recreated as a typed iInventoryDataTable, and the set-level
    ''' settings are copied. Merge with MissingSchemaAction.Add then brings in the columns and rows.
    ''' Otherwise the XML is read straight into the existing typed schema. Both paths end with
    ''' InitVars, so the cached fields match the tables that are actually present.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no iInventory table, none is added; after the Reset, InitVars then
            ' leaves tableiInventory as Nothing.
            If (Not (ds.Tables("iInventory")) Is Nothing) Then
                Me.Tables.Add(New iInventoryDataTable(ds.Tables("iInventory")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False, so incoming values replace any existing values for
            ' matching rows.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Extended properties already on the set are discarded before the XML is read into the
            ' current schema.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes the set's schema into a memory stream and parses it back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds to the start; the writer leaves the position at the end, so without this the
        ' reader would see no content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name. CType throws InvalidCastException if a table named "iInventory"
    ''' exists but is a plain DataTable. With initTable False the table's own column fields are not
    ''' refreshed.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableiInventory = CType(Me.Tables("iInventory"), iInventoryDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiInventory) Is Nothing) Then
                Me.tableiInventory.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals refresh the cache. A removed iInventory table therefore leaves tableiInventory
    ''' as Nothing instead of pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a throwaway instance to obtain the schema, adds that whole schema to xs, and returns
    ''' a complex type whose only content is an xs:any in the set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwInventoryByItemIDSiteIDLocationIDDataSet = New vwInventoryByItemIDSiteIDLocationIDDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events declared on iInventoryDataTable.
    ''' </summary>
    Delegate Sub iInventoryRowChangeEventHandler(ByVal sender As Object, ByVal e As iInventoryRowChangeEvent)

    ''' <summary>
    ''' Deserialization constructor; the base is told not to construct the schema itself. In the
    ''' binary format the base has already restored the tables, so only the cached table field is
    ''' re-linked (InitVars(False)) and the schema handlers are attached.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' XML format: the schema text is stored under the "XmlSchema" key. With IncludeSchema, the
        ' table is recreated as in ReadXmlSerializable; otherwise the schema is read directly into
        ' this set.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iInventory")) Is Nothing) Then
                Me.Tables.Add(New iInventoryDataTable(ds.Tables("iInventory")))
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
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data only after the schema exists. The handlers are attached
        ' afterwards, so the schema setup does not trigger SchemaChanged.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema and then attaches string metadata for other code to read.
    ''' PropertyCollection.Add throws on a duplicate key, so InitClass can run only once per
    ''' instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        ExtendedProperties.Add("DataAdapterName", "vwInventoryByItemIDSiteIDLocationIDDataAdapter")
        ExtendedProperties.Add("BigImage", " ")
        ExtendedProperties.Add("SmallImage", " ")
        ExtendedProperties.Add("Image", " ")
        ExtendedProperties.Add("Deklarit.PermissionBaseId", "2232")
        ExtendedProperties.Add("DataSetName", "vwInventoryByItemIDSiteIDLocationIDDataSet")
        ExtendedProperties.Add("DataAdapterInterfaceName", "IvwInventoryByItemIDSiteIDLocationIDDataAdapter")
        ExtendedProperties.Add("ObjectName", "vwInventoryByItemIDSiteIDLocationID")
        ExtendedProperties.Add("ObjectDescription", "vwInventoryByItemIDSiteIDLocationID")
        ExtendedProperties.Add("ObjectType", "DataProvider")
        ExtendedProperties.Add("ObjectPath", "\DataProviders")
        ExtendedProperties.Add("NameSpace", "NordaRex")
        ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        ExtendedProperties.Add("CachePriority", "Medium")
        ExtendedProperties.Add("DefaultBusinessComponent", "iInventory")
        ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Sets the set name and namespace, then creates the typed table and adds it. That both fills
    ''' the cache field and registers the table under the name "iInventory".
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwInventoryByItemIDSiteIDLocationIDDataSet"
        Me.Namespace = "http://www.tempuri.org/vwInventoryByItemIDSiteIDLocationID"
        Me.tableiInventory = New iInventoryDataTable()
        Me.Tables.Add(Me.tableiInventory)
    End Sub

    ''' <summary>
    ''' Typed table for the iInventory rows. IEnumerable enumerates Rows directly, so For Each
    ''' yields iInventoryRow objects.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As DataColumn
        Private columnInventoryInStockQty As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass, so the columns are added to a table that already
        ''' carries its final name.
        ''' </summary>
        Sub New()
            MyBase.New()
            Me.TableName = "iInventory"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Used when rebuilding from an untyped table. CaseSensitive, Locale and Namespace are
        ''' copied only where the source table differs from its DataSet, so otherwise the new table
        ''' inherits them from the set it joins. Columns are not copied here; Merge supplies them
        ''' later. The source table must belong to a DataSet, or reading table.DataSet fails with a
        ''' NullReferenceException.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture name strings. For example, "en-US" against
            ' "en-US" counts as equal, and the Locale is not copied.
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

        ''' <summary>
        ''' Same as Rows.Count, which still includes rows marked Deleted until AcceptChanges removes
        ''' them.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows are always created as iInventoryRow by NewRowFromBuilder, so the cast holds. An
        ''' out-of-range index fails inside Rows.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As iInventoryRow
            Get
                Return CType(Me.Rows(index), iInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' As with the DataSet clone, InitVars re-links the column fields to the columns of the
        ''' copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryDataTable = CType(MyBase.Clone, iInventoryDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must be detached, for example one made by NewiInventoryRow; Rows.Add rejects a
        ''' row that already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddiInventoryRow(ByVal row As iInventoryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with both columns at DBNull; it joins the table only through
        ''' AddiInventoryRow.
        ''' </summary>
        Public Function NewiInventoryRow() As iInventoryRow
            Dim rowiInventoryRow As iInventoryRow = CType(Me.NewRow, iInventoryRow)
            Return rowiInventoryRow
        End Function

        ''' <summary>
        ''' The base NewRow calls this, so every row in the table is an iInventoryRow, which the
        ''' casts in Item and the events rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryRow)
        End Function

        Public Sub RemoveiInventoryRow(ByVal row As iInventoryRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema consumers. The sequence has zero or more lax elements
        ''' from the XML Schema namespace (Decimal.MaxValue stands for unbounded), then one required
        ''' lax diffgram element. The fixed "namespace" and "tableTypeName" attributes identify this
        ''' typed table.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()

            Dim ds As vwInventoryByItemIDSiteIDLocationIDDataSet = New vwInventoryByItemIDSiteIDLocationIDDataSet()
            xs.Add(ds.GetSchemaSerializable)

            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax

            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns from the serialized data, and InitVars re-links the cached
        ''' column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property InventoryIDColumn() As DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Public ReadOnly Property InventoryInStockQtyColumn() As DataColumn
            Get
                Return Me.columnInventoryInStockQty
            End Get
        End Property

        ''' <summary>
        ''' Each event is raised only when at least one handler is attached, after the matching base
        ''' DataTable event.
        ''' </summary>
        Public Event iInventoryRowChanged As iInventoryRowChangeEventHandler
        Public Event iInventoryRowChanging As iInventoryRowChangeEventHandler
        Public Event iInventoryRowDeleted As iInventoryRowChangeEventHandler
        Public Event iInventoryRowDeleting As iInventoryRowChangeEventHandler

        ''' <summary>
        ''' Values are assigned by position, so the array order must match the column order from
        ''' InitClass. For example, AddiInventoryRow(5, 12) sets InventoryID to 5 and
        ''' InventoryInStockQty to 12, then adds the row.
        ''' </summary>
        Public Overloads Function AddiInventoryRow(ByVal inventoryID As Long, ByVal inventoryInStockQty As Integer) As iInventoryRow
            Dim rowiInventoryRow As iInventoryRow = CType(Me.NewRow, iInventoryRow)
            Dim columnValuesArray() As Object = New Object() {inventoryID, inventoryInStockQty}
            rowiInventoryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowiInventoryRow)
            Return rowiInventoryRow
        End Function

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field as Nothing, and the row
        ''' accessors that use it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInventoryID = MyBase.Columns("InventoryID")
            Me.columnInventoryInStockQty = MyBase.Columns("InventoryInStockQty")
        End Sub

        ''' <summary>
        ''' Both columns default to DBNull, so a new row reads as null until a value is set. The
        ''' "ReadOnly" and "AllowDBNulls" entries are strings in ExtendedProperties only; the
        ''' DataColumn ReadOnly and AllowDBNull properties keep their defaults.
        ''' </summary>
        Public Sub InitClass()
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnInventoryID.Caption = "Inventory ID"

            Me.columnInventoryID.DefaultValue = System.Convert.DBNull

            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnInventoryID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInventoryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryID.ExtendedProperties.Add("ReadOnly", "true")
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

            ' Int32 column: values outside the Integer range cannot be stored through the typed
            ' setter.
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnInventoryInStockQty.Caption = "Inventory In Stock Qty"

            Me.columnInventoryInStockQty.DefaultValue = System.Convert.DBNull

            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Description", "Inventory In Stock Qty")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Length", "5")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryInStockQty.ExtendedProperties.Add("Deklarit.InternalName", "InventoryInStockQty")
            Me.Columns.Add(Me.columnInventoryInStockQty)
            ' Table-level metadata strings, read by code elsewhere and not by this class.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwInventoryByItemIDSiteIDLocationID")
            Me.ExtendedProperties.Add("Description", "iInventory")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "ItemID")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

        End Sub

        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers see the change before the
        ''' typed event fires with the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)

            If Not (Me.iInventoryRowChangedEvent Is Nothing) Then
                RaiseEvent iInventoryRowChanged(Me, New iInventoryRowChangeEvent(CType(e.Row, iInventoryRow), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Raised before a change is committed. An exception from a handler, passed up through the
        ''' base, cancels the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If Not (Me.iInventoryRowChangingEvent Is Nothing) Then
                RaiseEvent iInventoryRowChanging(Me, New iInventoryRowChangeEvent(CType(e.Row, iInventoryRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires after deletion, when the row's state is Deleted and its current values can no
        ''' longer be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If Not (Me.iInventoryRowDeletedEvent Is Nothing) Then
                RaiseEvent iInventoryRowDeleted(Me, New iInventoryRowChangeEvent(CType(e.Row, iInventoryRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before deletion, while the row's values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If Not (Me.iInventoryRowDeletingEvent Is Nothing) Then
                RaiseEvent iInventoryRowDeleting(Me, New iInventoryRowChangeEvent(CType(e.Row, iInventoryRow), e.Action))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Every accessor goes through the column fields of the table cached at
    ''' construction.
    ''' </summary>
    Public Class iInventoryRow
        Inherits System.Data.DataRow

        Private tableiInventory As iInventoryDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast holds because only iInventoryDataTable.NewRowFromBuilder creates these
            ' rows.
            Me.tableiInventory = CType(Me.Table, iInventoryDataTable)
        End Sub

        Public Property InventoryID() As Int64
            Get
                Try
                    ' A DBNull value fails the Int64 cast with InvalidCastException and is
                    ' rethrown as StrongTypingException. Callers check IsInventoryIDNull first to
                    ' avoid it.
                    Return CType(Me(Me.tableiInventory.InventoryIDColumn), Int64)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value InventoryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Int64)
                Me(Me.tableiInventory.InventoryIDColumn) = value
            End Set
        End Property

        Public Function IsInventoryIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventory.InventoryIDColumn)
        End Function

        Public Sub SetInventoryIDNull()
            ' Assigning DBNull is the only way to clear the value; the typed setter accepts only
            ' Int64.
            Me(Me.tableiInventory.InventoryIDColumn) = System.Convert.DBNull
        End Sub

        Public Property InventoryInStockQty() As Integer
            Get
                Try
                    ' Same null rule as InventoryID; check IsInventoryInStockQtyNull before
                    ' reading.
                    Return CType(Me(Me.tableiInventory.InventoryInStockQtyColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value InventoryInStockQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiInventory.InventoryInStockQtyColumn) = value
            End Set
        End Property

        Public Function IsInventoryInStockQtyNull() As Boolean
            Return Me.IsNull(Me.tableiInventory.InventoryInStockQtyColumn)
        End Function

        Public Sub SetInventoryInStockQtyNull()
            Me(Me.tableiInventory.InventoryInStockQtyColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data passed to the typed row events. For example, adding a row yields the new row with
    ''' DataRowAction.Add, and deleting one yields DataRowAction.Delete.
    ''' </summary>
    Public Class iInventoryRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As iInventoryRow
        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As iInventoryRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iInventoryRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class
