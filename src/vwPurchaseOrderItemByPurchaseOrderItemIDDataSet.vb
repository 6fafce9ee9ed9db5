' Defines a strongly typed ADO.NET DataSet holding one table of purchase order item rows with four
' numeric columns, together with the typed table, typed row, row-change event data and delegate
' that go with it. A new dataset builds its schema in InitClass, and the nested table builds its
' columns in its own InitClass; each row caches its table so it can reach the column objects
' through that table's fields. These cached references (dataset to table, table to columns) must
' be re-bound by InitVars whenever the underlying collections are rebuilt: after Clone, XML
' reading, deserialization, or removal of a table. The XML and binary serialization paths either
' rebuild the typed table from an embedded schema or read into the predefined one.
#Region "using"

Imports System
Imports DeklaritLibrary
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema

#End Region

''' <summary>
''' Typed dataset whose single table is reached through iPurchaseOrderItem; the Serializable
''' attribute together with the protected serialization constructor below lets it go through binary
''' or XML-with-schema serialization.
''' </summary>
<Serializable()> _
Public Class vwPurchaseOrderItemByPurchaseOrderItemIDDataSet
    Inherits DataSet

#Region "Private member variables"

    ''' <summary>
    ''' Typed shortcut to the table named "iPurchaseOrderItem" in Tables. InitVars resets it by name
    ''' lookup, so it is Nothing whenever no such table is present, and the cast there throws
    ''' InvalidCastException if a plain DataTable of that name is present instead.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

#End Region

#Region "Tables"

    ''' <summary>
    ''' Content visibility makes designer serialization descend into the table's contents rather
    ''' than treating the property as a single value.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            ' Can return Nothing, for example after the table has been removed or when a
            ' deserialized schema did not contain it.
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property

#End Region

#Region "Private member variables"

    'Needed only by serialization.
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket schema construction so the base dataset defers its
        ' initialization work until the table and its columns are in place.
        BeginInit()
        InitClass()
        ' One handler serves both collections. It is attached after InitClass, so the initial
        ' table add never reaches it, and it only acts on removals anyway.
        Dim handler As New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, handler
        AddHandler MyBase.Relations.CollectionChanged, handler
        EndInit()
    End Sub

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Backed by a field that starts at IncludeSchema, so unless a caller changes it, serialized
    ''' output carries the schema and the reading paths below take their schema-rebuilding branch.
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
    ''' The shadowing properties only forward to the base; the Hidden attribute keeps them out of
    ''' designer code generation, in step with ShouldSerializeTables and ShouldSerializeRelations
    ''' returning False.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue True tells designers that True is the unchanged state, so only a False value
    ''' gets persisted.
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
    ''' Rebuilds only the name, namespace and table through InitClassBase, without the class-level
    ''' extended properties InitClass adds, inside a BeginInit/EndInit bracket.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone produces a new instance of this type with a copied schema; the copy's table
    ''' field is then looked up again by name so it refers to the table inside the copy's own Tables
    ''' collection, and that table's column fields are rebound too.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet = CType(MyBase.Clone, vwPurchaseOrderItemByPurchaseOrderItemIDDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in ShouldSerializeRelations stops designer serialization from
    ''' writing the collections as values.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same pattern for the typed table property: it is never written out as a separate value.
    ''' </summary>
    Private Function ShouldSerializeiPurchaseOrderItem() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads XML produced by the matching write path, choosing the branch from whether the XML
    ''' carries a schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        Dim ds As DataSet

        ' With an included schema the dataset is emptied and the XML is first read into a plain
        ' DataSet, so the typed table is built from whatever schema the XML defines rather than
        ' from the predefined one.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            ds = New DataSet
            ds.ReadXml(reader)
            If Not ds.Tables("iPurchaseOrderItem") Is Nothing Then
                ' The copy constructor carries only table-level settings; columns and rows arrive
                ' through the Merge below. If the XML has no table of this name, none is added and
                ' the field becomes Nothing after InitVars.
                Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with preserveChanges False and MissingSchemaAction.Add creates the XML's
            ' columns in the typed table and copies its rows in; it has to follow the Tables.Add
            ' so rows land in the typed table, which is matched by name.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds the table field and its four column fields to what Merge created; a column
            ' absent from the XML leaves its field Nothing, and the matching row property then
            ' fails.
            Me.InitVars()
        Else
            ' Without an included schema the predefined schema is kept and the XML is read
            ' straight into it; the class-level extended properties set by InitClass are discarded
            ' first, so afterwards only what ReadXml loads remains.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Serializes the dataset's schema into memory and parses it back as an XmlSchema object for
    ''' the serialization infrastructure.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As New IO.MemoryStream
        ' Passing Nothing as the encoding makes the writer use UTF-8.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds, because writing leaves the position at the end and the reader would otherwise
        ' start past all the data.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

#End Region

#Region "Initialize Methods"

    ''' <summary>
    ''' Convenience overload that also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False is for cases where the table has already bound its own columns, as in binary
    ''' deserialization, where the table's serialization constructor calls its InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableiPurchaseOrderItem = CType(Me.Tables("iPurchaseOrderItem"), iPurchaseOrderItemDataTable)
        If initTable Then
            If Not (Me.tableiPurchaseOrderItem Is Nothing) Then
                Me.tableiPurchaseOrderItem.InitVars()
            End If
        End If
    End Sub

#End Region

#Region "Global Methods"

    ''' <summary>
    ''' Reacts only to removals from Tables or Relations: re-resolving by name sets the field to
    ''' Nothing when the typed table itself was removed. Additions are ignored because every path
    ''' here that adds the table calls InitVars itself.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a schema type describing the whole dataset: a fresh instance contributes its
    ''' serialized schema to xs, and the returned complex type is a sequence of a single wildcard
    ''' element in the dataset's namespace, so the real structure is carried by the schema added to
    ''' xs. Each call runs the full constructor once.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New vwPurchaseOrderItemByPurchaseOrderItemIDDataSet
        Dim type As New XmlSchemaComplexType
        Dim sequence As New XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

#End Region

#Region "Serialization"

    ''' <summary>
    ''' Passing False tells the base constructor not to build the schema itself, leaving this
    ''' constructor to decide how.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary format the base has already restored the tables, including typed table
        ' instances whose serialization constructor bound their columns, so only the table field
        ' is re-bound and the removal handler attached before returning.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim handler1 As New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, handler1
            AddHandler Me.Relations.CollectionChanged, handler1
            Return
        End If
        ' Otherwise the info holds the schema as an XML string under the key "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' Same rebuild as in ReadXmlSerializable, but from the schema alone: the plain DataSet
            ' gets tables and columns but no rows, and Merge transfers that schema into the typed
            ' table.
            Dim ds As New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
            If Not ds.Tables("iPurchaseOrderItem") Is Nothing Then
                Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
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
            ' Without an included schema the serialized schema is read directly into this
            ' instance.
            Me.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
        End If
        ' Rows are loaded only now, after the schema exists, from the serialized data in info.
        Me.GetSerializationData(info, context)
        ' Attached last, so tables added during deserialization never trigger the handler.
        Dim handler As New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, handler
        AddHandler Me.Relations.CollectionChanged, handler
    End Sub

#End Region

#Region "initClass"

    ''' <summary>
    ''' Runs the base schema setup, then stores class-level name/value metadata; nothing in this
    ''' class reads these entries back. The collection is hashtable-based and Add throws on a
    ''' duplicate key, so this must run only once per instance, which the public constructor
    ''' ensures.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "vwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2306")
        Me.ExtendedProperties.Add("DataSetName", "vwPurchaseOrderItemByPurchaseOrderItemIDDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwPurchaseOrderItemByPurchaseOrderItemID")
        Me.ExtendedProperties.Add("ObjectDescription", "vwPurchaseOrderItemByPurchaseOrderItemID")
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
    End Sub 'InitClass

    ''' <summary>
    ''' Sets the dataset name and XML namespace, creates the typed table (which builds its own
    ''' columns) and registers it. The field is assigned before Add, so no InitVars call is needed
    ''' here.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwPurchaseOrderItemByPurchaseOrderItemIDDataSet"
        Me.Namespace = "http://www.tempuri.org/vwPurchaseOrderItemByPurchaseOrderItemID"

        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable
        Me.Tables.Add(Me.tableiPurchaseOrderItem)

    End Sub 'InitClassBase

#End Region

#Region "iPurchaseOrderItemDataTable"

    ''' <summary>
    ''' Typed table exposing its columns as properties, creating rows as iPurchaseOrderItemRow and
    ''' raising typed row-change events; it also supports For Each over its rows.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Bound by InitClass on construction and by InitVars after clone or deserialization; the
        ''' row accessors read these fields, so a Nothing field makes the matching row property
        ''' fail.
        ''' </summary>
        Private columnPurchaseOrderID As DataColumn
        Private columnPurchaseOrderItemQty As DataColumn
        Private columnItemID As DataColumn
        Private columnPurchaseOrderItemReceivedQty As DataColumn

        Public Sub New()
            MyBase.New()
            ' TableName is set before InitClass builds the columns, inside a BeginInit/EndInit
            ' bracket.
            Me.TableName = "iPurchaseOrderItem"
            BeginInit()
            InitClass()
            EndInit()
        End Sub 'New

        ''' <summary>
        ''' Copy constructor for rebuilding from a plain dataset: it takes the name and table-level
        ''' settings but no columns. Case sensitivity, locale and namespace are copied only when the
        ''' source table differs from its own dataset, so settings it merely inherited stay
        ''' inherited once this table joins the typed dataset. The source table must belong to a
        ''' DataSet, since its DataSet property is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names, so two cultures both named "en-US" count
            ' as equal and nothing is copied.
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub 'New

        ''' <summary>
        ''' Same value as Rows.Count; Browsable False keeps it out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based like Rows; an index outside 0 to Count - 1 throws from the Rows collection.
        ''' The cast holds because rows are built by NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iPurchaseOrderItemRow
            Get
                Return CType(Me.Rows(index), iPurchaseOrderItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base row events, raised from the OnRow overrides below after
        ''' the base handlers have run.
        ''' </summary>
        Public Event iPurchaseOrderItemRowChanged As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowChanging As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleted As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleting As iPurchaseOrderItemRowChangeEventHandler

        ''' <summary>
        ''' Enumerates Rows directly, so For Each over the table yields its rows, each an
        ''' iPurchaseOrderItemRow typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The cloned table owns its own column objects, so the column fields are rebound to them
        ''' by name.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iPurchaseOrderItemDataTable = CType(MyBase.Clone, iPurchaseOrderItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must be detached and created by this table's NewiPurchaseOrderItemRow; Rows.Add
        ''' raises the changing and changed events.
        ''' </summary>
        Public Overloads Sub AddiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Add(row)
        End Sub 'AddiPurchaseOrderItemRow

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The row stays
        ''' detached, with all four columns DBNull until set.
        ''' </summary>
        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow
            Dim r As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)
            Return r
        End Function

        ''' <summary>
        ''' This override is what makes every row in the table an iPurchaseOrderItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iPurchaseOrderItemRow(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to the base table.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderItemRow)
        End Function

        ''' <summary>
        ''' Rows.Remove detaches the row at once instead of marking it Deleted, so no pending
        ''' deletion remains in the table.
        ''' </summary>
        Public Sub RemoveiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)
            Me.Rows.Remove(row)
        End Sub 'RemoveiPurchaseOrderItemRow

        ''' <summary>
        ''' Builds the schema type for the table alone: the dataset's serialized schema is added to
        ''' xs, and the returned type is a sequence of any number of XML Schema elements followed by
        ''' one diffgram element, both processed laxly, plus two fixed attributes naming the
        ''' namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet = New vwPurchaseOrderItemByPurchaseOrderItemIDDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue makes the schema part optional and
            ' unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MaxOccurs stays at its default of 1, so exactly one diffgram element is expected.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iPurchaseOrderItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from info; InitVars then binds the column fields by
        ''' name.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub 'New

        Public ReadOnly Property PurchaseOrderIDColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderID
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderItemQtyColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderItemQty
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderItemReceivedQtyColumn() As DataColumn
            Get
                Return Me.columnPurchaseOrderItemReceivedQty
            End Get
        End Property

        ''' <summary>
        ''' Values are placed by position into ItemArray, so their order must match the column order
        ''' built in InitClass. For example AddiPurchaseOrderItemRow(10, 5, 42, 3) gives
        ''' PurchaseOrderID 10, PurchaseOrderItemQty 5, ItemID 42 and PurchaseOrderItemReceivedQty
        ''' 3; the row is added, then returned.
        ''' </summary>
        Public Overloads Function AddiPurchaseOrderItemRow(ByVal purchaseOrderID As Long, ByVal purchaseOrderItemQty As Integer, ByVal itemID As Long, ByVal purchaseOrderItemReceivedQty As Integer) As iPurchaseOrderItemRow
            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)
            rowiPurchaseOrderItemRow.ItemArray = New Object() {purchaseOrderID, purchaseOrderItemQty, itemID, purchaseOrderItemReceivedQty}
            Me.Rows.Add(rowiPurchaseOrderItemRow)
            Return rowiPurchaseOrderItemRow
        End Function

        ''' <summary>
        ''' Looks columns up by name; a missing column leaves its field Nothing rather than
        ''' throwing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPurchaseOrderID = MyBase.Columns("PurchaseOrderID")
            Me.columnPurchaseOrderItemQty = MyBase.Columns("PurchaseOrderItemQty")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnPurchaseOrderItemReceivedQty = MyBase.Columns("PurchaseOrderItemReceivedQty")
        End Sub 'InitVars

        ''' <summary>
        ''' Creates the four columns in a fixed order, each with a caption, a DBNull default and
        ''' stored metadata. The columns' own AllowDBNull and ReadOnly properties keep their
        ''' defaults, so the "AllowDBNulls" and "ReadOnly" entries are metadata only and the table
        ''' itself accepts nulls and writes.
        ''' </summary>
        Public Sub InitClass()
            ' PurchaseOrderID and ItemID are Int64 to match the Long row properties, while both
            ' quantities are Int32 to match Integer; Element mapping writes each value as a child
            ' element in XML.
            Me.columnPurchaseOrderID = New DataColumn("PurchaseOrderID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPurchaseOrderID.Caption = "Purchase Order ID"
            Me.columnPurchaseOrderID.DefaultValue = Convert.DBNull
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
            Me.Columns.Add(Me.columnPurchaseOrderItemQty)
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
            Me.Columns.Add(Me.columnItemID)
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
            Me.Columns.Add(Me.columnPurchaseOrderItemReceivedQty)

            ' Table-level metadata, only stored here.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwPurchaseOrderItemByPurchaseOrderItemID")
            Me.ExtendedProperties.Add("Description", "iPurchaseOrderItem")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "PurchaseOrderItemID")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub 'InitClass

        ''' <summary>
        ''' Each of these overrides lets the base raise its untyped event first, then raises the
        ''' typed event with the same row and action; the cast holds since all rows come from
        ''' NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iPurchaseOrderItemRowChanged(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
        End Sub 'OnRowChanged

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iPurchaseOrderItemRowChanging(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
        End Sub 'OnRowChanging

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iPurchaseOrderItemRowDeleted(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
        End Sub 'OnRowDeleted

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iPurchaseOrderItemRowDeleting(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))
        End Sub 'OnRowDeleting

    End Class

#End Region

#Region "iPurchaseOrderItemRow"

    ''' <summary>
    ''' Typed row with Long and Integer properties for the four columns, each with an Is...Null
    ''' check and a Set...Null method; reading a property that holds DBNull throws, so callers check
    ''' first.
    ''' </summary>
    Public Class iPurchaseOrderItemRow
        Inherits DataRow

        Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

        ''' <summary>
        ''' Rows are created only by the table through its builder; the table is cached here so each
        ''' accessor can reach its column fields.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPurchaseOrderItem = CType(Me.Table, iPurchaseOrderItemDataTable)
        End Sub 'New

        Public Property PurchaseOrderID() As Long
            Get
                Try
                    ' Casting DBNull to Long throws InvalidCastException, rethrown as
                    ' StrongTypingException with the original as inner exception. For example,
                    ' reading this on a fresh row from NewiPurchaseOrderItemRow throws until a
                    ' value is set.
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' The value's type matches the Int64 column, so it is stored without conversion.
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = value
            End Set
        End Property 'PurchaseOrderID

        Public Function IsPurchaseOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn)
        End Function

        Public Sub SetPurchaseOrderIDNull()
            ' Storing DBNull makes IsPurchaseOrderIDNull return True and the getter throw.
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = Convert.DBNull
        End Sub 'SetPurchaseOrderIDNull

        Public Property PurchaseOrderItemQty() As Integer
            Get
                Try
                    ' Same DBNull handling as PurchaseOrderID, here with an Int32 column.
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderItemQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = value
            End Set
        End Property 'PurchaseOrderItemQty

        Public Function IsPurchaseOrderItemQtyNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn)
        End Function

        Public Sub SetPurchaseOrderItemQtyNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = Convert.DBNull
        End Sub 'SetPurchaseOrderItemQtyNull

        Public Property ItemID() As Long
            Get
                Try
                    ' Same DBNull handling as PurchaseOrderID.
                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = value
            End Set
        End Property 'ItemID

        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = Convert.DBNull
        End Sub 'SetItemIDNull

        Public Property PurchaseOrderItemReceivedQty() As Integer
            Get
                Try
                    ' Same DBNull handling as PurchaseOrderItemQty.
                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PurchaseOrderItemReceivedQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn) = value
            End Set
        End Property 'PurchaseOrderItemReceivedQty

        Public Function IsPurchaseOrderItemReceivedQtyNull() As Boolean
            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn)
        End Function

        Public Sub SetPurchaseOrderItemReceivedQtyNull()
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemReceivedQtyColumn) = Convert.DBNull
        End Sub 'SetPurchaseOrderItemReceivedQtyNull

    End Class

#End Region

#Region "iPurchaseOrderItemRowChangeEvent"

    ''' <summary>
    ''' Event data for the typed row events: the affected row and the action the base table
    ''' reported.
    ''' </summary>
    Public Class iPurchaseOrderItemRowChangeEvent
        Inherits EventArgs

        Private eventRow As iPurchaseOrderItemRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iPurchaseOrderItemRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub 'New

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
    ''' Signature shared by the four typed row events of iPurchaseOrderItemDataTable.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderItemRowChangeEvent)

#End Region

End Class
