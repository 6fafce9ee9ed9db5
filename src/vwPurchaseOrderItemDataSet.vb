' Holds purchase order item records in memory as a typed DataSet with a single table, along with a
' typed table, a typed row, event arguments and a delegate for row events. The default constructor
' runs InitClass, which calls InitClassBase to set the dataset name and namespace and to create
' and add the typed table; the table's own InitClass builds its eight columns and caches them in
' fields. Row properties read and write through those cached column fields, so they must be bound
' before any row is touched. After Clone, deserialization, or the removal of a table or relation,
' InitVars looks the table and its columns up again by name to rebind the cached fields. The XML
' and serialization paths read into a plain DataSet first, wrap its table in the typed class, copy
' the dataset settings and then Merge, so the schema and rows end up in typed objects.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class vwPurchaseOrderItemDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed table that the iPurchaseOrderItem property returns; it is set by InitClassBase
    ''' and reset by InitVars, and it is Nothing whenever Tables has no entry with that name.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

    ''' <summary>
    ''' Backing store for the SchemaSerializationMode override; it starts at IncludeSchema, so
    ''' serialized output carries the schema unless a caller changes it.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility makes designer serialization write out the table's contents rather than
    ''' treating the property as a plain reference.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            ' Returns the cached field, not a fresh lookup, so it reflects the last InitClassBase
            ' or InitVars run.
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property


    ''' <summary>
    ''' Builds the complete schema, including the table, its columns and every extended property,
    ''' and then subscribes to schema changes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, so the table and its columns are added as
        ' part of one initialization.
        Me.BeginInit()
        Me.InitClass()
        ' The handler is attached only after InitClass, so the table added during setup never
        ' reaches SchemaChanged, which reacts only to removals in any case.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Only stores and returns the mode; the XML and serialization paths read it through
    ''' DetermineSchemaSerializationMode.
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
    ''' Hidden keeps designers from persisting the collection directly, which matches
    ''' ShouldSerializeTables returning False.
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
    ''' Only wraps the base property; the attribute tells designers that true is the default, so
    ''' that value is not persisted.
    ''' </summary>
    <System.ComponentModel.DefaultValue(true)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' A base DataSet hook that rebuilds the name, namespace and typed table through InitClassBase;
    ''' unlike the default constructor, it adds none of the InitClass extended properties and
    ''' attaches no schema-change handler.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The copy gets its schema from base Clone, and InitVars then points its cached table and
    ''' column fields at the copy's own Tables entry, found by name, so it never keeps references
    ''' into the original.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwPurchaseOrderItemDataSet = CType(MyBase.Clone, vwPurchaseOrderItemDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' False keeps designer serialization from writing the Tables collection; the table is rebuilt
    ''' by the constructor instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiPurchaseOrderItem() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the XML form used by IXmlSerializable. When the XML includes a schema, the existing
    ''' schema is thrown away and rebuilt from the XML. Otherwise the schema built by the
    ''' constructor is kept and only the data is read into it.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)

        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset removes the constructor's table, which makes SchemaChanged run InitVars and
            ' leaves the cached field Nothing until the InitVars call at the end of this branch.
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' When the XML has no table by this name, no typed table is added; Merge then copies
            ' any other tables in as plain DataTables, and the cached field stays Nothing.
            If (Not (ds.Tables("iPurchaseOrderItem")) is Nothing) then
                ' The typed constructor copies only table-level settings; Merge supplies the
                ' columns and rows afterward.
                MyBase.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            end if
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False and MissingSchemaAction.Add, Merge adds the columns that
            ' the typed table still lacks and copies every row of ds into the matching tables
            ' here.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' InitVars must follow Merge, because the columns exist only once Merge has added
            ' them, and the cached column fields are looked up by name.
            Me.InitVars()
        Else
            ' The extended properties added by InitClass are dropped before reading, while the
            ' tables and columns built by the constructor stay in place to receive the data.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this dataset's schema to an in-memory stream and parses it back into an XmlSchema
    ''' object; both GetTyped*Schema helpers add the result to their schema sets.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream so the reader starts at the schema's first byte, not at the end where
        ' the writer stopped.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand for InitVars(True), which also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' A False argument rebinds only the dataset's table field; the binary deserialization
    ''' constructor passes False because a table restored through its serialization constructor
    ''' calls its own InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' CType returns Nothing when no table has this name, and it throws InvalidCastException
        ' when a table with this name exists but is not an iPurchaseOrderItemDataTable.
        Me.tableiPurchaseOrderItem = CType(Me.Tables("iPurchaseOrderItem"), iPurchaseOrderItemDataTable)

        If (initTable = true) Then
            If (Not (Me.tableiPurchaseOrderItem) is Nothing) Then
                Me.tableiPurchaseOrderItem.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for changes to both the Tables and the Relations collections, but it rebinds only on
    ''' Remove; adding a table does not refresh the cached field until InitVars is called.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a temporary instance, adds its full schema to xs, and returns a complex type whose
    ''' sequence holds one wildcard element in the dataset's namespace, so the real structure is
    ''' described by the schema that was added.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As vwPurchaseOrderItemDataSet = New vwPurchaseOrderItemDataSet()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As XmlSchemaAny = New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False to the base constructor stops it from building the schema; the code below
    ''' builds the schema itself from the serialized schema string.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary format the base constructor has already restored the tables and rows, so
        ' only the cached table field and the schema-change handlers have to be set up here.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema string is read before the mode is checked because both branches below parse
        ' it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),System.String)
        ' This branch follows the same sequence as ReadXmlSerializable, but it reads only the
        ' schema, so Merge brings in structure and no rows.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iPurchaseOrderItem")) is Nothing) then
                MyBase.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            end if
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' In the other branch the schema string is read directly into this instance, with no
            ' typed-table wrapping or Merge.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded from info only at this point, after the tables and columns it fills
        ' have been created by either branch.
        Me.GetSerializationData(info, context)
        ' As in the default constructor, the handlers are attached only after the schema is
        ' complete.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the base schema and then attaches descriptive string metadata to the dataset; these
    ''' entries do not change how the DataSet behaves. Each key goes in with Add, so running this
    ''' twice on one instance would throw on a duplicate key, and only the default constructor calls
    ''' it.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwPurchaseOrderItemDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2191")

        Me.ExtendedProperties.Add("DataSetName", "vwPurchaseOrderItemDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwPurchaseOrderItemDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwPurchaseOrderItem")
        Me.ExtendedProperties.Add("ObjectDescription", "vwPurchaseOrderItem")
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
    ''' Shared by InitClass and InitializeDerivedDataSet; sets the dataset identity and creates the
    ''' single typed table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwPurchaseOrderItemDataSet"
        Me.Namespace = "http://www.tempuri.org/vwPurchaseOrderItem"

        ' The table's constructor runs its own InitClass, so all eight columns exist before the
        ' table is added to Tables.
        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable()
        MyBase.Tables.Add(Me.tableiPurchaseOrderItem)

    End Sub


    ''' <summary>
    ''' The typed table returns typed rows through Item and the row events, and For Each runs over
    ''' Rows through GetEnumerator.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references that the row properties index with; they are set by InitClass
        ''' when the table is built and by InitVars after Clone or deserialization.
        ''' </summary>
        Private columnPurchaseOrderItemID As DataColumn

        Private columnPurchaseOrderID As DataColumn

        Private columnPurchaseOrderNo As DataColumn

        Private columnItemID As DataColumn

        Private columnItemNo As DataColumn

        Private columnItemDescription As DataColumn

        Private columnPurchaseOrderItemQty As DataColumn

        Private columnPurchaseOrderItemReceivedQty As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass, so the table already carries the name that InitVars
        ''' lookups in the dataset depend on.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iPurchaseOrderItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Wraps the settings of a plain table read from XML or a schema, but copies no columns or
        ''' rows. table must belong to a DataSet, because that DataSet is read to decide which
        ''' settings to copy; both callers pass a table taken from ds.Tables.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its dataset's value; otherwise the new table inherits them from the dataset it
            ' joins.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If

            ' Cultures are compared by their names, so two cultures named "en-US" count as equal,
            ' and the Locale is not copied.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If

            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable False hides Count from property grids; the value is simply Rows.Count, which
        ''' still includes rows that are marked Deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every row of this table an
        ''' iPurchaseOrderItemRow; an index outside the range 0 to Count-1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index as Integer) As iPurchaseOrderItemRow
            Get
                Return CType(Me.Rows(index),iPurchaseOrderItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows directly, so a For Each loop also returns rows whose state is Deleted
        ''' until AcceptChanges runs.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function


        ''' <summary>
        ''' As with the dataset's Clone, InitVars points the copy's column fields at its own columns
        ''' rather than at this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iPurchaseOrderItemDataTable = CType(MyBase.Clone, iPurchaseOrderItemDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' Rows.Add rejects a row created by another table, so the row should come from
        ''' NewiPurchaseOrderItemRow on this same table.
        ''' </summary>
        Public Sub AddiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Add(row)
        End Sub


        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds; the row stays
        ''' detached, with every column DBNull, until it is added.
        ''' </summary>
        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow
            Dim row As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)
            Return row
        End Function

        ''' <summary>
        ''' Every row this table creates is an iPurchaseOrderItemRow because of this override, and
        ''' the casts in Item and the row-event overrides depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iPurchaseOrderItemRow(builder)
        End Function


        ''' <summary>
        ''' Reports the typed row class to the base DataTable for the rows it handles.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderItemRow)
        End Function


        ''' <summary>
        ''' Rows.Remove drops the row outright instead of marking it Deleted, so no pending deletion
        ''' is left behind.
        ''' </summary>
        Public Sub RemoveiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds a complex type for this table: a wildcard particle in the XML Schema namespace,
        ''' followed by one in the diffgram namespace, plus two attributes with fixed values that
        ''' name the dataset namespace and the table class. The complete dataset schema is added to
        ''' xs first.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As vwPurchaseOrderItemDataSet = New vwPurchaseOrderItemDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' The schema-namespace wildcard may appear zero or more times; Decimal.MaxValue serves
            ' as the unbounded upper limit.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' The diffgram wildcard must appear at least once and keeps the default upper limit.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iPurchaseOrderItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns and rows, and InitVars then binds the cached
        ''' column fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each of the eight column properties returns its cached field, which is Nothing until
        ''' InitClass or InitVars has run; the row accessors index with these values.
        ''' </summary>
        Public ReadOnly Property PurchaseOrderItemIDColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderItemID
            End Get
        End Property


        Public ReadOnly Property PurchaseOrderIDColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderID
            End Get
        End Property


        Public ReadOnly Property PurchaseOrderNoColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderNo
            End Get
        End Property


        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property


        Public ReadOnly Property ItemNoColumn() As DataColumn
            Get
                Return Me.columnItemNo
            End Get
        End Property


        Public ReadOnly Property ItemDescriptionColumn() As DataColumn
            Get
                Return Me.columnItemDescription
            End Get
        End Property


        Public ReadOnly Property PurchaseOrderItemQtyColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderItemQty
            End Get
        End Property


        Public ReadOnly Property PurchaseOrderItemReceivedQtyColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderItemReceivedQty
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised by the OnRow* overrides below, each after the base
        ''' DataTable event of the same kind.
        ''' </summary>
        Public Event iPurchaseOrderItemRowChanged As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowChanging As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleted As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleting As iPurchaseOrderItemRowChangeEventHandler

        ''' <summary>
        ''' The values go into ItemArray by position, so their order must match the column order
        ''' from InitClass. For example, arguments 1, 10, "PO-1", 5, "I-5", "Bolt", 20, 0 produce a
        ''' row whose PurchaseOrderItemQty is 20 and PurchaseOrderItemReceivedQty is 0; the row is
        ''' added at once and then returned.
        ''' </summary>
        Public Function AddiPurchaseOrderItemRow(ByVal purchaseOrderItemID As Long, ByVal purchaseOrderID As Long, ByVal purchaseOrderNo As String, ByVal itemID As Long, ByVal itemNo As String, ByVal itemDescription As String, ByVal purchaseOrderItemQty As Integer, ByVal purchaseOrderItemReceivedQty As Integer) As iPurchaseOrderItemRow
            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)
            rowiPurchaseOrderItemRow.ItemArray = New Object() {purchaseOrderItemID, purchaseOrderID, purchaseOrderNo, itemID, itemNo, itemDescription, purchaseOrderItemQty, purchaseOrderItemReceivedQty}
            Me.Rows.Add(rowiPurchaseOrderItemRow)
            Return rowiPurchaseOrderItemRow
        End Function


        ''' <summary>
        ''' Looks up each column by name; a column missing from the table leaves its field Nothing
        ''' instead of throwing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPurchaseOrderItemID = MyBase.Columns("PurchaseOrderItemID")
            Me.columnPurchaseOrderID = MyBase.Columns("PurchaseOrderID")
            Me.columnPurchaseOrderNo = MyBase.Columns("PurchaseOrderNo")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemNo = MyBase.Columns("ItemNo")
            Me.columnItemDescription = MyBase.Columns("ItemDescription")
            Me.columnPurchaseOrderItemQty = MyBase.Columns("PurchaseOrderItemQty")
            Me.columnPurchaseOrderItemReceivedQty = MyBase.Columns("PurchaseOrderItemReceivedQty")
        End Sub


        ''' <summary>
        ''' Creates the eight columns in a fixed order, which the positional ItemArray in
        ''' AddiPurchaseOrderItemRow depends on. Each column gets a caption, a DBNull default and
        ''' string metadata before it is added, and calling this again on the same table would fail
        ''' on duplicate column names.
        ''' </summary>
        Public Sub InitClass()
            ' The empty expression means the column stores its own values instead of computing
            ' them, and MappingType.Element writes it as a child element in XML.
            Me.columnPurchaseOrderItemID = New DataColumn("PurchaseOrderItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderItemID.Caption = "Purchase Order Item ID"
            ' New rows start with DBNull in every column, so each typed getter throws until a
            ' value is set. Metadata entries such as AllowDBNulls and ReadOnly are stored strings
            ' only; the column's own AllowDBNull and ReadOnly keep their defaults, so the table
            ' does not enforce them.
            Me.columnPurchaseOrderItemID.DefaultValue = Convert.DBNull
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Description", "Purchase Order Item ID")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Length", "12")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderItemID.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderItemID")
            MyBase.Columns.Add(Me.columnPurchaseOrderItemID)
            Me.columnPurchaseOrderID = New DataColumn("PurchaseOrderID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderID.Caption = "Purchase Order ID"
            Me.columnPurchaseOrderID.DefaultValue = Convert.DBNull
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsKey", "true")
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
            MyBase.Columns.Add(Me.columnPurchaseOrderID)
            Me.columnPurchaseOrderNo = New DataColumn("PurchaseOrderNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderNo.Caption = "Purchase Order No"
            ' DataColumn enforces MaxLength on string values, so assigning a PurchaseOrderNo
            ' longer than 50 characters throws; the "Length" entry is metadata only.
            Me.columnPurchaseOrderNo.MaxLength = 50
            Me.columnPurchaseOrderNo.DefaultValue = Convert.DBNull
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Description", "Purchase Order No")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Length", "50")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderNo")
            MyBase.Columns.Add(Me.columnPurchaseOrderNo)
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.columnItemID.DefaultValue = Convert.DBNull
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemID.ExtendedProperties.Add("IsKey", "false")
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
            MyBase.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New DataColumn("ItemNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemNo.Caption = "Item No"
            ' ItemNo has the same enforced 50-character limit as PurchaseOrderNo.
            Me.columnItemNo.MaxLength = 50
            Me.columnItemNo.DefaultValue = Convert.DBNull
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemNo.ExtendedProperties.Add("IsKey", "true")
            Me.columnItemNo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnItemNo.ExtendedProperties.Add("Description", "Item No")
            Me.columnItemNo.ExtendedProperties.Add("Length", "50")
            Me.columnItemNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemNo.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnItemNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.InternalName", "ItemNo")
            MyBase.Columns.Add(Me.columnItemNo)
            ' No MaxLength is set here, so the "Length" entry of 500 is not enforced on
            ' ItemDescription.
            Me.columnItemDescription = New DataColumn("ItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemDescription.Caption = "Item Description"
            Me.columnItemDescription.DefaultValue = Convert.DBNull
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnItemDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnItemDescription.ExtendedProperties.Add("Description", "Item Description")
            Me.columnItemDescription.ExtendedProperties.Add("Length", "500")
            Me.columnItemDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnItemDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.InternalName", "ItemDescription")
            MyBase.Columns.Add(Me.columnItemDescription)
            ' Both quantity columns hold Int32 values, unlike the Int64 ID columns above.
            Me.columnPurchaseOrderItemQty = New DataColumn("PurchaseOrderItemQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderItemQty.Caption = "Purchase Order Item Qty"
            Me.columnPurchaseOrderItemQty.DefaultValue = Convert.DBNull
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Description", "Purchase Order Item Qty")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Length", "5")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderItemQty.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderItemQty")
            MyBase.Columns.Add(Me.columnPurchaseOrderItemQty)
            Me.columnPurchaseOrderItemReceivedQty = New DataColumn("PurchaseOrderItemReceivedQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderItemReceivedQty.Caption = "Purchase Order Item Received Qty"
            Me.columnPurchaseOrderItemReceivedQty.DefaultValue = Convert.DBNull
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Description", "Purchase Order Item Received Qty")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Length", "5")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Decimals", "0")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPurchaseOrderItemReceivedQty.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderItemReceivedQty")
            MyBase.Columns.Add(Me.columnPurchaseOrderItemReceivedQty)
            ' Table-level metadata; the OrderAttributes entry names two columns, but the table
            ' applies no sorting from it.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwPurchaseOrderItem")
            Me.ExtendedProperties.Add("Description", "iPurchaseOrderItem")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "PurchaseOrderID, ItemNo")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub


        ''' <summary>
        ''' The base handler runs first, so ordinary RowChanged subscribers see the change before
        ''' the typed event fires; the check skips creating event arguments when the typed event has
        ''' no subscribers.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.iPurchaseOrderItemRowChangedEvent) Is Nothing) Then
                ' The cast depends on the row being typed, which holds for every row created by
                ' this table through NewRowFromBuilder.
                RaiseEvent iPurchaseOrderItemRowChanged(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as OnRowChanged, but it runs before the change is committed.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.iPurchaseOrderItemRowChangingEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowChanging(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
            End If
        End Sub


        ''' <summary>
        ''' Same pattern, raised after a row has been deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.iPurchaseOrderItemRowDeletedEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowDeleted(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
            End If
        End Sub


        ''' <summary>
        ''' Same pattern, raised before a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.iPurchaseOrderItemRowDeletingEvent) Is Nothing) Then
                RaiseEvent iPurchaseOrderItemRowDeleting(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
            End If
        End Sub
    End Class
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPurchaseOrderItemRow
        Inherits DataRow

        ''' <summary>
        ''' The owning typed table, captured once at construction; every accessor indexes with that
        ''' table's cached column fields.
        ''' </summary>
        Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

        ''' <summary>
        ''' Called only by NewRowFromBuilder, so Me.Table is always an iPurchaseOrderItemDataTable
        ''' when the cast runs.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPurchaseOrderItem = CType(Me.Table,iPurchaseOrderItemDataTable)
        End Sub


        ''' <summary>
        ''' Each typed getter casts the stored value, and casting DBNull to Long throws
        ''' InvalidCastException, which the getter rethrows as StrongTypingException with the
        ''' original as the inner exception; call IsPurchaseOrderItemIDNull first. The setter cannot
        ''' store a null, so use SetPurchaseOrderItemIDNull for that.
        ''' </summary>
        Public Property PurchaseOrderItemID() As Long
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderItemID because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Checks the stored value directly, so it never throws, even when the getter would.
        ''' </summary>
        Public Function IsPurchaseOrderItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, after which the getter throws until a new value is set.
        ''' </summary>
        Public Sub SetPurchaseOrderItemIDNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as PurchaseOrderItemID, for the Int64 purchase order column.
        ''' </summary>
        Public Property PurchaseOrderID() As Long
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderID because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = Value
            End Set
        End Property

        Public Function IsPurchaseOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn)
        End Function

        Public Sub SetPurchaseOrderIDNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Values are written through the column, so a string longer than 50 characters is rejected
        ''' by that column's MaxLength.
        ''' </summary>
        Public Property PurchaseOrderNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderNo because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn) = Value
            End Set
        End Property

        Public Function IsPurchaseOrderNoNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn)
        End Function

        Public Sub SetPurchaseOrderNoNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn) = Convert.DBNull
        End Sub

        Public Property ItemID() As Long
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = Value
            End Set
        End Property

        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same 50-character limit and DBNull behavior as PurchaseOrderNo.
        ''' </summary>
        Public Property ItemNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemNoColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemNo because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableiPurchaseOrderItem.ItemNoColumn) = Value
            End Set
        End Property

        Public Function IsItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemNoColumn)
        End Function

        Public Sub SetItemNoNull()
            Me(Me.tableiPurchaseOrderItem.ItemNoColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' No MaxLength applies to this column, so strings of any length are accepted.
        ''' </summary>
        Public Property ItemDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemDescription because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn) = Value
            End Set
        End Property

        Public Function IsItemDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemDescriptionColumn)
        End Function

        Public Sub SetItemDescriptionNull()
            Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Reads the Int32 quantity; for a row added with quantity 20 it returns 20, and for a
        ''' newly created row that has not been set yet it throws StrongTypingException.
        ''' </summary>
        Public Property PurchaseOrderItemQty() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn),Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderItemQty because it is DBNull.",e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = Value
            End Set
        End Property

        Public Function IsPurchaseOrderItemQtyNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn)
        End Function

        Public Sub SetPurchaseOrderItemQtyNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as PurchaseOrderItemQty, for the received quantity column.
        ''' </summary>
        Public Property PurchaseOrderItemReceivedQty() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn),Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderItemReceivedQty because it is DBNull." _
                            ,e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn) = Value
            End Set
        End Property

        Public Function IsPurchaseOrderItemReceivedQtyNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn)
        End Function

        Public Sub SetPurchaseOrderItemReceivedQtyNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn) = Convert.DBNull
        End Sub
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class iPurchaseOrderItemRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor and exposed through read-only properties, so the arguments
        ''' cannot change after they are created.
        ''' </summary>
        Private eventRow As iPurchaseOrderItemRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' The table's OnRow* overrides build one instance for each raise, passing the typed row
        ''' and the action taken from the base event.
        ''' </summary>
        Public Sub New(ByVal row As iPurchaseOrderItemRow, ByVal action As DataRowAction)
            MyBase.New()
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
    ''' The signature shared by all four typed row events of iPurchaseOrderItemDataTable.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderItemRowChangeEvent)

End Class
