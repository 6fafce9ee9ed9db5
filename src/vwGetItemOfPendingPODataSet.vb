''' <summary>
''' Holds one in-memory table of purchase-order item rows, each with an item ID, a purchase order ID
''' and a closed flag, wrapped in typed dataset, table, row and event-argument classes. The dataset
''' builds its one table in InitClass at construction. Cloning and XML reading end by calling
''' InitVars, which points the typed field at the current table and the table's column fields at its
''' current columns. Rows are built by the table's NewRowFromBuilder override, which lets the typed
''' indexer, events and row properties cast rows to iPurchaseOrderItemRow. Row getters turn DBNull
''' into a StrongTypingException, so callers check the Is...Null methods first. Removing a table or
''' relation triggers SchemaChanged, which re-runs InitVars so the typed property stops returning a
''' removed table.
''' </summary>
<System.Serializable()>  _
Public Class vwGetItemOfPendingPODataSet
    Inherits DataSet
    
    ''' <summary>
    ''' Typed handle on the dataset's single table. It is only a cached reference, so InitVars must
    ''' refresh it whenever the Tables collection is rebuilt, or the iPurchaseOrderItem property
    ''' would return a table that no longer belongs to this dataset.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable
    
    ''' <summary>
    ''' Starts as IncludeSchema, so unless a caller changes it, serialized forms carry the schema
    ''' with the data and the reading paths below take their schema-rebuilding branch.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Returns the cached field rather than looking the table up in Tables. After a removal
    ''' SchemaChanged sets it to Nothing, and after Clone or XML reading InitVars rebinds it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit so the table and its columns are added as
    ''' one initialization. The handler is attached afterwards; SchemaChanged only reacts to
    ''' removals, so adding the table in InitClass would not re-run InitVars in any case.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' One delegate is shared by both collections, so removing either a table or a relation
        ' triggers the same rebinding.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Overrides the base property with a plain field, so the mode a caller sets is kept on this
    ''' instance.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Hidden from designer serialization, like ShouldSerializeTables returning False, so designers
    ''' do not write out the table collection themselves; the typed property above is marked Content
    ''' instead.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Only adds a DefaultValue(True) attribute for designers; reads and writes pass straight
    ''' through to the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(true)>  _
    Public Shadows  Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property
    
    ''' <summary>
    ''' Rebuilds only the base schema (name, namespace and the one table) inside its own
    ''' BeginInit/EndInit pair. It does not add the dataset-level extended properties that InitClass
    ''' adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type, so InitVars must rebind
    ''' tableiPurchaseOrderItem to the clone's own table. Without it, the clone's typed property
    ''' could refer to a table other than the one in its Tables collection.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwGetItemOfPendingPODataSet = CType(MyBase.Clone,vwGetItemOfPendingPODataSet)
        cln.InitVars
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False stops designer code serialization of the raw table and relation collections;
    ''' the schema comes from InitClass instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Follows the ShouldSerialize naming pattern that component serialization looks for on the
    ''' iPurchaseOrderItem property, so that property's content is not written either.
    ''' </summary>
    Private Function ShouldSerializeiPurchaseOrderItem() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' When the incoming XML carries its own schema, Reset discards the current one and the schema
    ''' is rebuilt from a plain DataSet. The copy constructor creates the typed table with table
    ''' settings but no columns. Merge with MissingSchemaAction.Add then adds the incoming columns
    ''' and rows, so a column absent from the XML stays absent and its column property returns
    ''' Nothing after InitVars. Otherwise the XML is read straight into the existing typed schema
    ''' after the dataset's extended properties are cleared.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the incoming data has no table of this name, no typed table is added and InitVars
            ' leaves the iPurchaseOrderItem property as Nothing.
            If (Not (ds.Tables("iPurchaseOrderItem")) Is Nothing) Then
                Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            End If
            ' Copied before Merge, so the incoming name, namespace, locale, case sensitivity and
            ' constraint setting are already in force while rows are merged.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' This step actually puts rows into the typed table. Any columns the typed table lacks
            ' are created from the incoming table.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            ' Refreshes the column fields in case reading changed the table's columns.
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Writes this instance's schema to a memory stream and parses it back as an XmlSchema object.
    ''' Position is reset to 0 after writing, because otherwise the reader would start at the end of
    ''' the stream and find nothing to parse.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Short form used by Clone, XML reading and SchemaChanged; it also refreshes the table's
    ''' column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' Looks the table up by name and casts it to the typed class. If no table has that name the
    ''' field becomes Nothing, and if a table of that name is not an iPurchaseOrderItemDataTable the
    ''' cast throws InvalidCastException. Passing False binds only the dataset field and leaves the
    ''' column fields as they are.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableiPurchaseOrderItem = CType(Me.Tables("iPurchaseOrderItem"),iPurchaseOrderItemDataTable)
        If (initTable = true) Then
            If (Not (Me.tableiPurchaseOrderItem) Is Nothing) Then
                Me.tableiPurchaseOrderItem.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Only removals matter here: after one, InitVars sets the field to Nothing or to another table
    ''' still named iPurchaseOrderItem. Additions are ignored, so a replacement table added by hand
    ''' is not bound until InitVars runs again.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Builds a throwaway instance to get its full schema and adds that schema to xs. It returns a
    ''' complex type whose sequence holds a single wildcard limited to this dataset's namespace, so
    ''' any element of that namespace may appear in its place.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwGetItemOfPendingPODataSet = New vwGetItemOfPendingPODataSet()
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
    ''' Deserialization constructor. The base call passes False so the base does not construct the
    ''' schema here, and this constructor decides how. In the binary case it adds no tables itself;
    ''' it only binds the field to whatever table the base restored and attaches the handlers.
    ''' Otherwise it rebuilds the schema from the "XmlSchema" entry, and GetSerializationData then
    ''' loads the row data.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as a string under the "XmlSchema" key; GetValue throws a
        ' SerializationException if that entry is missing.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ' Only the schema is read here, unlike ReadXmlSerializable, so Merge adds columns but
            ' no rows; the rows arrive later through GetSerializationData.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iPurchaseOrderItem")) Is Nothing) Then
                Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' With ExcludeSchema the schema string is read straight into this instance instead of
            ' being merged from a scratch DataSet.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Runs after the schema exists, because it fills the tables defined above with the
        ' serialized rows.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Adds the dataset-level extended properties after the base schema. ExtendedProperties.Add
    ''' throws ArgumentException on a duplicate key, so InitClass must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "vwGetItemOfPendingPODataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2333")
        Me.ExtendedProperties.Add("DataSetName", "vwGetItemOfPendingPODataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwGetItemOfPendingPODataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwGetItemOfPendingPO")
        Me.ExtendedProperties.Add("ObjectDescription", "vwGetItemOfPendingPO")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "NordaRex")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "iPurchaseOrderItem")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub
    
    ''' <summary>
    ''' Sets the name and namespace, then creates the typed table, whose constructor builds its
    ''' three columns. The table is both stored in the field and added to Tables, so the field and
    ''' the collection agree from the start.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwGetItemOfPendingPODataSet"
        Me.Namespace = "http://www.tempuri.org/vwGetItemOfPendingPO"
        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable()
        Me.Tables.Add(Me.tableiPurchaseOrderItem)
    End Sub
    
    ''' <summary>
    ''' Typed table with three columns in the fixed order ItemID, PurchaseOrderIsClosed,
    ''' PurchaseOrderID. InitClass sets its column fields on creation, and InitVars refreshes them
    ''' by name after cloning or deserialization.
    ''' </summary>
    <System.Serializable()>  _
    Public Class iPurchaseOrderItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        
        ''' <summary>
        ''' Cached column references read by the row properties. A Nothing here after InitVars means
        ''' the table has no column of that name, and the matching row property will throw.
        ''' </summary>
        Private columnItemID As DataColumn
        
        Private columnPurchaseOrderIsClosed As DataColumn
        
        Private columnPurchaseOrderID As DataColumn
        
        ''' <summary>
        ''' Sets TableName to the name that InitVars and XML reading look up in the dataset, then
        ''' builds the three columns inside BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "iPurchaseOrderItem"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Copy constructor used when rebuilding from a plain DataSet; it copies the name and
        ''' table-level settings but no columns or rows, which Merge supplies afterwards. Case
        ''' sensitivity, locale and namespace are copied only when they differ from the source
        ''' dataset's, so otherwise the table follows the dataset it is added to. table.DataSet must
        ''' not be Nothing, or these comparisons throw.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string form, so two separate CultureInfo objects for
            ' "en-US" count as equal.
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
        
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Casts the row at the given index; an index outside 0 to Count-1 makes Rows throw. The
        ''' cast succeeds for rows built by NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iPurchaseOrderItemRow
            Get
                Return CType(Me.Rows(index),iPurchaseOrderItemRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed counterparts of the base row events, raised from the On... overrides below after
        ''' the base handlers have run.
        ''' </summary>
        Public Event iPurchaseOrderItemRowChanged As iPurchaseOrderItemRowChangeEventHandler
        
        Public Event iPurchaseOrderItemRowChanging As iPurchaseOrderItemRowChangeEventHandler
        
        Public Event iPurchaseOrderItemRowDeleted As iPurchaseOrderItemRowChangeEventHandler
        
        Public Event iPurchaseOrderItemRowDeleting As iPurchaseOrderItemRowChangeEventHandler
        
        ''' <summary>
        ''' Enumerates Rows, so each item is an iPurchaseOrderItemRow typed as Object and callers
        ''' must cast it.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' Same rebinding as the dataset's Clone: InitVars points the column fields at the clone's
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iPurchaseOrderItemDataTable = CType(MyBase.Clone,iPurchaseOrderItemDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Rows.Add throws if the row already belongs to a table.
        ''' </summary>
        Public Sub AddiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Returns a detached row whose columns start as DBNull from the column defaults. It is not
        ''' in the table until it is passed to AddiPurchaseOrderItemRow.
        ''' </summary>
        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow
            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow,iPurchaseOrderItemRow)
            Return rowiPurchaseOrderItemRow
        End Function
        
        ''' <summary>
        ''' The base NewRow calls this, which makes rows created through NewRow
        ''' iPurchaseOrderItemRow objects and lets the casts elsewhere succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iPurchaseOrderItemRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderItemRow)
        End Function
        
        ''' <summary>
        ''' Rows.Remove removes the row outright rather than leaving it marked Deleted, so no
        ''' pending deletion remains for later change tracking.
        ''' </summary>
        Public Sub RemoveiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Like the dataset's version, builds a throwaway dataset so the full schema can be added
        ''' to xs. The returned type is a sequence of optional XML Schema elements (MinOccurs 0,
        ''' MaxOccurs Decimal.MaxValue meaning unbounded), followed by one required diffgram
        ''' element, both validated laxly. The fixed namespace and tableTypeName attributes tie the
        ''' type to this dataset's namespace and to this class.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwGetItemOfPendingPODataSet = New vwGetItemOfPendingPODataSet()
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
            attribute2.FixedValue = "iPurchaseOrderItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        ''' <summary>
        ''' The base restores columns and rows from the serialized data, and InitVars then binds the
        ''' column fields by name to the restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property
        
        Public ReadOnly Property PurchaseOrderIsClosedColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderIsClosed
            End Get
        End Property
        
        Public ReadOnly Property PurchaseOrderIDColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderID
            End Get
        End Property
        
        ''' <summary>
        ''' Values go into ItemArray by position, so they must match the column order set in
        ''' InitClass. For example, (7, False, 42) gives ItemID 7, PurchaseOrderIsClosed False and
        ''' PurchaseOrderID 42. The row is added at once, raising the changing and changed events
        ''' with action Add.
        ''' </summary>
        Public Function AddiPurchaseOrderItemRow(ByVal itemID As Long, ByVal purchaseOrderIsClosed As Boolean, ByVal purchaseOrderID As Long) As iPurchaseOrderItemRow
            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow,iPurchaseOrderItemRow)
            rowiPurchaseOrderItemRow.ItemArray = New Object() {itemID, purchaseOrderIsClosed, purchaseOrderID}
            Me.Rows.Add(rowiPurchaseOrderItemRow)
            Return rowiPurchaseOrderItemRow
        End Function
        
        ''' <summary>
        ''' Looks columns up by name. The collection returns Nothing for a missing name, so a
        ''' renamed or absent column leaves its field Nothing rather than throwing here.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnPurchaseOrderIsClosed = MyBase.Columns("PurchaseOrderIsClosed")
            Me.columnPurchaseOrderID = MyBase.Columns("PurchaseOrderID")
        End Sub
        
        ''' <summary>
        ''' Creates the three columns in the order AddiPurchaseOrderItemRow relies on, each
        ''' defaulting to DBNull so a new row reads as null until set. The extended properties are
        ''' string metadata only; the DataColumn's own ReadOnly, AllowDBNull and Unique settings are
        ''' left unchanged, so entries such as IsKey, ReadOnly or AllowDBNulls do not constrain the
        ''' table.
        ''' </summary>
        Public Sub InitClass()
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.columnItemID.DefaultValue = System.Convert.DBNull
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemID.ExtendedProperties.Add("IsKey", "true")
            Me.columnItemID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnItemID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemID.ExtendedProperties.Add("Description", "Item ID")
            Me.columnItemID.ExtendedProperties.Add("Length", "12")
            Me.columnItemID.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.InternalName", "ItemID")
            Me.Columns.Add(Me.columnItemID)
            Me.columnPurchaseOrderIsClosed = New DataColumn("PurchaseOrderIsClosed", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderIsClosed.Caption = "Purchase Order Is Closed"
            Me.columnPurchaseOrderIsClosed.DefaultValue = System.Convert.DBNull
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Description", "Purchase Order Is Closed")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Length", "1")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderIsClosed.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderIsClosed")
            Me.Columns.Add(Me.columnPurchaseOrderIsClosed)
            Me.columnPurchaseOrderID = New DataColumn("PurchaseOrderID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderID.Caption = "Purchase Order ID"
            Me.columnPurchaseOrderID.DefaultValue = System.Convert.DBNull
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Description", "Purchase Order ID")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Length", "12")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderID")
            Me.Columns.Add(Me.columnPurchaseOrderID)
            ' Table-level metadata. OrderAttributes names ItemID, but no sort is applied to Rows
            ' by this code.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwGetItemOfPendingPO")
            Me.ExtendedProperties.Add("Description", "iPurchaseOrderItem")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "ItemID")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub
        
        ''' <summary>
        ''' Calls the base first, so ordinary RowChanged handlers run before the typed event. The
        ''' typed event is raised only when its backing delegate field has subscribers, and e.Row is
        ''' cast to the typed row.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.iPurchaseOrderItemRowChangedEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowChanged(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row,iPurchaseOrderItemRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern before a change is applied; an exception thrown by a typed handler
        ''' propagates to the code making the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.iPurchaseOrderItemRowChangingEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowChanging(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row,iPurchaseOrderItemRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised after deletion. The deleted row's current values can no longer be read, only its
        ''' original version.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.iPurchaseOrderItemRowDeletedEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowDeleted(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row,iPurchaseOrderItemRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised before deletion, while the row's current values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.iPurchaseOrderItemRowDeletingEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowDeleting(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row,iPurchaseOrderItemRow), e.Action))
            End If
        End Sub
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPurchaseOrderItemRow
        Inherits DataRow
        
        ''' <summary>
        ''' Cached owning table, so each property reaches its column through one field. It is set
        ''' from Me.Table at construction, where the table's NewRowFromBuilder supplies the builder.
        ''' </summary>
        Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPurchaseOrderItem = CType(Me.Table,iPurchaseOrderItemDataTable)
        End Sub
        
        ''' <summary>
        ''' Reading DBNull makes the CType throw InvalidCastException, which is rewrapped as
        ''' StrongTypingException. For example, a row from NewiPurchaseOrderItemRow whose ItemID was
        ''' never set throws here, so check IsItemIDNull first.
        ''' </summary>
        Public Property ItemID() As Long
            Get
                Try 
                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set
                ' Stores the boxed Long; the base checks it against the column's Int64 type.
                Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = value
            End Set
        End Property
        
        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemIDColumn)
        End Function
        
        ''' <summary>
        ''' Writes DBNull, the same value the column default gives a new row, after which
        ''' IsItemIDNull returns True.
        ''' </summary>
        Public Sub SetItemIDNull()
            Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same null handling as ItemID: DBNull raises StrongTypingException, so check
        ''' IsPurchaseOrderIsClosedNull before reading.
        ''' </summary>
        Public Property PurchaseOrderIsClosed() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIsClosedColumn),Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderIsClosed because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIsClosedColumn) = value
            End Set
        End Property
        
        Public Function IsPurchaseOrderIsClosedNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderIsClosedColumn)
        End Function
        
        Public Sub SetPurchaseOrderIsClosedNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderIsClosedColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same null handling again; a new row whose PurchaseOrderID was never assigned throws here
        ''' until a value is set.
        ''' </summary>
        Public Property PurchaseOrderID() As Long
            Get
                Try 
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderID because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = value
            End Set
        End Property
        
        Public Function IsPurchaseOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn)
        End Function
        
        Public Sub SetPurchaseOrderIDNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = System.Convert.DBNull
        End Sub
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class iPurchaseOrderItemRowChangeEvent
        Inherits EventArgs
        
        ''' <summary>
        ''' Holds the row and the DataRowAction passed in from the base event, for example Add for a
        ''' row added with AddiPurchaseOrderItemRow or Delete for a deletion. Both are set once in
        ''' the constructor and exposed read-only.
        ''' </summary>
        Private eventRow As iPurchaseOrderItemRow
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As iPurchaseOrderItemRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As iPurchaseOrderItemRow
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
    ''' Signature shared by the four typed row events of the table.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderItemRowChangeEvent)
    
End Class
