' Holds sale-order records in a typed DataSet with a single table, iSaleOrder, of eight columns,
' and gives strongly typed access to that table, its rows and its row-change events. Construction
' builds the schema through InitClass and InitClassBase. Every path that can replace the table
' (cloning, XML reading, deserialization, table removal) ends in InitVars, which rebinds the
' cached table field and the table's column fields. Rows read their values through those column
' fields, so a row accessor only works after the table's column fields have been bound by
' InitClass or InitVars. XML and binary deserialization rebuild the typed table and then merge the
' incoming schema and data into it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' Typed DataSet exposing its only table through the iSaleOrder property. The Serializable
''' attribute and the protected SerializationInfo constructor below let instances be restored as
''' this type rather than as a plain DataSet.
''' </summary>
<Serializable()>  _
Public Class vwSaleOrderBySaleOrderIDDataSet
	Inherits DataSet
	
    ''' <summary>
    ''' Cached reference to the table named iSaleOrder in Tables. It is not looked up on each
    ''' access, so it only stays current because InitVars runs after every step that rebuilds or
    ''' removes tables.
    ''' </summary>
    Private tableiSaleOrder As iSaleOrderDataTable
	
	''' <summary>
	''' Backing value for the SchemaSerializationMode override. It starts at IncludeSchema, so
	''' serialized output carries the schema unless a caller switches the mode to ExcludeSchema.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	
	''' <summary>
	''' Returns the cached field, so the result is whatever InitVars last bound, and Nothing if no
	''' iSaleOrder table existed at that point. Content visibility lets designers serialize the
	''' table's contents through this property.
	''' </summary>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
	Public ReadOnly Property iSaleOrder() As iSaleOrderDataTable
		Get
			Return Me.tableiSaleOrder
		End Get
	End Property
	
	''' <summary>
	''' The schema is built inside BeginInit/EndInit. SchemaChanged is subscribed only after
	''' InitClass, so adding the table during construction does not trigger it; it only reacts to
	''' removals anyway.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.BeginInit
		Me.InitClass
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit
	End Sub
	
    ''' <summary>
    ''' Overrides the base property with a plain field, so the value set here is exactly what this
    ''' instance reports when serialized.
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
    ''' Shadows the base collections only to hide them from designer serialization; the same base
    ''' collections are returned unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Hidden for the same reason as Tables; relations are returned straight from the base class.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Redeclared to attach a designer DefaultValue of True; get and set pass straight through to
    ''' the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)>  _
    Public Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property
	
	''' <summary>
	''' Builds only the table, name and namespace through InitClassBase, without the dataset-level
	''' extended properties that InitClass adds. The build is wrapped in BeginInit/EndInit like the
	''' public constructor.
	''' </summary>
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit
		Me.InitClassBase
		Me.EndInit
	End Sub
	
    ''' <summary>
    ''' MyBase.Clone returns an instance of this type with its own copy of the schema. InitVars then
    ''' rebinds the clone's cached table and column fields, so the clone's iSaleOrder property and
    ''' row accessors refer to the clone's table and not to this one.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim ds As vwSaleOrderBySaleOrderIDDataSet = CType(MyBase.Clone, vwSaleOrderBySaleOrderIDDataSet)
        ds.InitVars()
        Return ds
    End Function
	
	''' <summary>
	''' Returning False stops the Tables collection from being serialized separately from the typed
	''' iSaleOrder property.
	''' </summary>
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return false
	End Function
	
	''' <summary>
	''' Relations are likewise excluded from designer serialization.
	''' </summary>
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return false
	End Function
	
    ''' <summary>
    ''' Found by the component-model ShouldSerialize naming convention. It returns False, so the
    ''' iSaleOrder property itself is never written out by designers.
    ''' </summary>
    Private Function ShouldSerializeiSaleOrder() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an included schema, the current tables are discarded. The XML is loaded into a plain
    ''' DataSet, an empty typed table is created from the incoming table's settings, and Merge
    ''' copies that table's columns and rows into the typed table. Without an included schema, the
    ''' existing typed schema is kept and ReadXml fills it directly.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no iSaleOrder table, none is added, and the later InitVars leaves the
            ' cached field Nothing.
            If (Not (ds.Tables("iSaleOrder")) Is Nothing) Then
                ' The typed table has to be in place before Merge. Otherwise Merge with
                ' MissingSchemaAction.Add would add the incoming table as a plain DataTable, and
                ' the cast in InitVars would then throw.
                MyBase.Tables.Add(New iSaleOrderDataTable(ds.Tables("iSaleOrder")))
            End If
            ' Dataset-level settings are copied from the temporary DataSet because Reset cleared
            ' them and Merge does not transfer them.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False, so incoming values win for matching rows.
            ' MissingSchemaAction.Add supplies the columns that the typed table was created
            ' without.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Reset and the new table invalidated the old cached field and column fields, so they
            ' are rebound here.
            Me.InitVars
        Else
            ' Only the dataset-level extended properties from InitClass are dropped before
            ' reading; table and column extended properties are untouched.
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
	
	''' <summary>
	''' Produces the schema object by writing this dataset's current schema into a memory stream and
	''' parsing it back as an XmlSchema.
	''' </summary>
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
		' After writing, the stream sits at its end, so without rewinding, XmlSchema.Read would
		' find no content.
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
	End Function
	
	''' <summary>
	''' Shorthand that rebinds both the dataset's table field and the table's column fields.
	''' </summary>
	Friend Sub InitVars()
		Me.InitVars(true)
	End Sub
	
	''' <summary>
	''' Passing False rebinds only the table field. The binary-deserialization constructor uses this
	''' because the table's own serialization constructor has already bound its columns.
	''' </summary>
	Friend Sub InitVars(ByVal initTable As Boolean)
		' A missing table makes the lookup return Nothing and the cast yields Nothing. A table
		' named iSaleOrder of any other type makes the cast throw.
		Me.tableiSaleOrder = CType(Me.Tables("iSaleOrder"),iSaleOrderDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiSaleOrder) Is Nothing) Then
                Me.tableiSaleOrder.InitVars
            End If
        End If
	End Sub
	
	''' <summary>
	''' Only Remove actions rebind, so once iSaleOrder is removed from Tables the cached field
	''' becomes Nothing instead of pointing at a detached table. Additions do not refresh the field.
	''' </summary>
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars
		End If
	End Sub
	
    ''' <summary>
    ''' Adds this dataset's full schema to xs, then returns a complex type whose content is one
    ''' xs:any wildcard in the dataset's namespace. The throwaway instance exists only to produce
    ''' that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwSaleOrderBySaleOrderIDDataSet = New vwSaleOrderBySaleOrderIDDataSet()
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
    ''' Deserialization constructor. False tells the base class not to build the schema itself. For
    ''' binary data the base constructor has already restored the tables, so only field rebinding
    ''' and handler hookup remain. For XML data, the schema string is applied first and
    ''' GetSerializationData then loads the rows.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The "XmlSchema" entry holds the schema text; it is read before the serialization mode is
        ' checked because both branches need it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ' ReadXmlSchema builds structure only, so the temporary DataSet has tables and columns
            ' but no rows.
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' As in ReadXmlSerializable, the typed table must exist before Merge so that the later
            ' InitVars cast succeeds.
            If (Not (ds.Tables("iSaleOrder")) Is Nothing) Then
                MyBase.Tables.Add(New iSaleOrderDataTable(ds.Tables("iSaleOrder")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merging a schema-only DataSet just adds the columns to the typed table; rows arrive
            ' later from GetSerializationData.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' The schema text is read straight into this instance; InitClass was never called on
            ' this path, so no tables existed before this call.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Data is loaded only after the schema exists, since rows need their columns already
        ' defined.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions made above do not raise
        ' SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
	
	''' <summary>
	''' Builds the table, then records descriptive key/value strings as dataset-level extended
	''' properties. These entries are carried along with the schema, and no code in this class reads
	''' them back. ExtendedProperties.Add throws on a duplicate key, so this must run only once per
	''' instance.
	''' </summary>
	Private Sub InitClass()
		Me.InitClassBase
        MyBase.ExtendedProperties.Add("DataAdapterName", "vwSaleOrderBySaleOrderIDDataAdapter")
        MyBase.ExtendedProperties.Add("BigImage", " ")
        MyBase.ExtendedProperties.Add("SmallImage", " ")
        MyBase.ExtendedProperties.Add("Image", " ")
        MyBase.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2240")
        MyBase.ExtendedProperties.Add("DataSetName", "vwSaleOrderBySaleOrderIDDataSet")
        MyBase.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwSaleOrderBySaleOrderIDDataAdapter")
        MyBase.ExtendedProperties.Add("ObjectName", "vwSaleOrderBySaleOrderID")
        MyBase.ExtendedProperties.Add("ObjectDescription", "vwSaleOrderBySaleOrderID")
        MyBase.ExtendedProperties.Add("ObjectType", "DataProvider")
        MyBase.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        MyBase.ExtendedProperties.Add("NameSpace", "NordaRex")
        MyBase.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        MyBase.ExtendedProperties.Add("CachePriority", "Medium")
        MyBase.ExtendedProperties.Add("DefaultBusinessComponent", "iSaleOrder")
        MyBase.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        MyBase.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        MyBase.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        MyBase.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        MyBase.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        MyBase.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        MyBase.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        MyBase.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
	End Sub
	
	''' <summary>
	''' Sets the name and namespace that both schema methods report, then creates the table and adds
	''' it. The field is assigned first, so it already refers to the table that ends up in Tables.
	''' </summary>
	Private Sub InitClassBase()
		Me.DataSetName = "vwSaleOrderBySaleOrderIDDataSet"
		Me.Namespace = "http://www.tempuri.org/vwSaleOrderBySaleOrderID"
		Me.tableiSaleOrder = New iSaleOrderDataTable()
		MyBase.Tables.Add(Me.tableiSaleOrder)
	End Sub
	
	''' <summary>
	''' Typed table with eight columns. NewRowFromBuilder and GetRowType make every row it creates
	''' an iSaleOrderRow. The column fields give rows their column objects, and the overridden row
	''' events are re-raised with typed arguments.
	''' </summary>
	<Serializable()>  _
	Public Class iSaleOrderDataTable
		Inherits DataTable
		Implements System.Collections.IEnumerable
		
        ''' <summary>
        ''' Filled by InitClass when the table builds its own columns, and by InitVars when the
        ''' columns came from cloning, merging or deserialization. Each is Nothing until one of
        ''' those runs.
        ''' </summary>
        Private columnSaleOrderID As DataColumn
		
        Private columnSaleOrderNo As DataColumn
		
        Private columniCustomerCompanyID As DataColumn
		
        Private columnSaleOrderDate As DataColumn
		
        Private columnSaleOrderDeliveryNote As DataColumn
		
        Private columnSaleOrderGeneralNote As DataColumn
		
        Private columnSaleOrderIsClosed As DataColumn
		
        Private columnSaleOrderIsInactive As DataColumn
		
		''' <summary>
		''' TableName is set before InitClass so that the table already has the name the dataset
		''' looks it up by.
		''' </summary>
		Public Sub New()
			MyBase.New
            MyBase.TableName = "iSaleOrder"
			Me.BeginInit
			Me.InitClass
			Me.EndInit
		End Sub
		
		''' <summary>
		''' Copies only table-level settings, and only where they differ from the source table's
		''' DataSet, so matching values keep following the dataset this table joins. Columns and
		''' rows are not copied; Merge adds them afterward. The source table must belong to a
		''' DataSet, because table.DataSet is dereferenced.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                MyBase.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their names rather than by object identity.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                MyBase.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                MyBase.Namespace = table.Namespace
            End If
            MyBase.Prefix = table.Prefix
            MyBase.MinimumCapacity = table.MinimumCapacity
            MyBase.DisplayExpression = table.DisplayExpression
		End Sub
		
		''' <summary>
		''' Same value as Rows.Count; hidden from property browsers.
		''' </summary>
		<System.ComponentModel.Browsable(false)>  _
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' Casts the row at that position; an index outside 0 to Count - 1 throws from the Rows
		''' collection.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As iSaleOrderRow
			Get
				Return CType(Me.Rows(index),iSaleOrderRow)
			End Get
		End Property
		
		''' <summary>
		''' Raised after the base class has handled a row change; handlers receive the row already
		''' cast to iSaleOrderRow.
		''' </summary>
		Public Event iSaleOrderRowChanged As iSaleOrderRowChangeEventHandler
		
		Public Event iSaleOrderRowChanging As iSaleOrderRowChangeEventHandler
		
		Public Event iSaleOrderRowDeleted As iSaleOrderRowChangeEventHandler
		
		Public Event iSaleOrderRowDeleting As iSaleOrderRowChangeEventHandler
		
		''' <summary>
		''' Enumerates the Rows collection, which also contains rows marked Deleted until
		''' AcceptChanges, so For Each can meet deleted rows.
		''' </summary>
		Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return Me.Rows.GetEnumerator
		End Function
		
		''' <summary>
		''' As with the dataset's Clone, the copy has its own columns, so InitVars rebinds the
		''' copy's column fields to them.
		''' </summary>
		Public Overrides Function Clone() As DataTable
            Dim cln As iSaleOrderDataTable = CType(MyBase.Clone, iSaleOrderDataTable)
            cln.InitVars()
            Return cln
		End Function
		
		''' <summary>
		''' The row must come from this table's NewiSaleOrderRow and must not already belong to a
		''' table; Rows.Add throws otherwise.
		''' </summary>
		Public Overloads Sub AddiSaleOrderRow(ByVal row As iSaleOrderRow)
			Me.Rows.Add(row)
		End Sub
		
        ''' <summary>
        ''' The returned row is detached and, because every column's DefaultValue is DBNull, every
        ''' value starts null; it joins the table only through AddiSaleOrderRow.
        ''' </summary>
        Public Overloads Function NewiSaleOrderRow() As iSaleOrderRow
            Dim rowiSaleOrderRow As iSaleOrderRow = CType(Me.NewRow, iSaleOrderRow)
            Return rowiSaleOrderRow
        End Function
		
        ''' <summary>
        ''' Called by NewRow and by data loading, so every row this table creates is an
        ''' iSaleOrderRow and the casts elsewhere succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As System.Data.DataRow
            Return New iSaleOrderRow(builder)
        End Function
		
		''' <summary>
		''' Lets the base class know the row type when it creates typed row arrays.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderRow)
        End Function
		
        ''' <summary>
        ''' Removes the row from the collection outright, unlike DataRow.Delete, which only marks
        ''' the row as deleted.
        ''' </summary>
        Public Sub RemoveiSaleOrderRow(ByVal row As iSaleOrderRow)
            Me.Rows.Remove(row)
        End Sub
		
        ''' <summary>
        ''' Adds the full dataset schema to xs and returns a type made of two wildcards plus two
        ''' fixed attributes, namespace and tableTypeName, that identify this table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwSaleOrderBySaleOrderIDDataSet = New vwSaleOrderBySaleOrderIDDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            ' The first wildcard accepts zero or more elements from the XML Schema namespace, for
            ' the inline schema a DataTable may write.
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            ' The second wildcard must occur at least once and accepts the diffgram element that
            ' carries the rows; Lax processing validates only elements whose schema is known.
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
            attribute2.FixedValue = "iSaleOrderDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
		
		''' <summary>
		''' The base constructor restores columns and data; InitVars then binds the column fields to
		''' the restored columns, which this table did not create itself.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
			Me.InitVars
		End Sub
		
        ''' <summary>
        ''' The column accessors below return the fields bound by InitClass or InitVars, and return
        ''' Nothing before either has run.
        ''' </summary>
        Public ReadOnly Property SaleOrderIDColumn() As DataColumn
            Get
                Return Me.columnSaleOrderID
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderNoColumn() As DataColumn
            Get
                Return Me.columnSaleOrderNo
            End Get
        End Property
		
        Public ReadOnly Property iCustomerCompanyIDColumn() As DataColumn
            Get
                Return Me.columniCustomerCompanyID
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderDateColumn() As DataColumn
            Get
                Return Me.columnSaleOrderDate
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderDeliveryNoteColumn() As DataColumn
            Get
                Return Me.columnSaleOrderDeliveryNote
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderGeneralNoteColumn() As DataColumn
            Get
                Return Me.columnSaleOrderGeneralNote
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderIsClosedColumn() As DataColumn
            Get
                Return Me.columnSaleOrderIsClosed
            End Get
        End Property
		
        Public ReadOnly Property SaleOrderIsInactiveColumn() As DataColumn
            Get
                Return Me.columnSaleOrderIsInactive
            End Get
        End Property
		
        ''' <summary>
        ''' ItemArray fills columns by position, so the argument order has to match the column order
        ''' in InitClass. For example, AddiSaleOrderRow(1, "SO-1", 7, d, "x", "y", False, False)
        ''' puts 1 in SaleOrderID and 7 in iCustomerCompanyID. Reordering the columns would shift
        ''' each value into a different column or make a conversion fail.
        ''' </summary>
        Public Overloads Function AddiSaleOrderRow(ByVal saleOrderID As Long, ByVal saleOrderNo As String, ByVal iCustomerCompanyID As Long, ByVal saleOrderDate As Date, ByVal saleOrderDeliveryNote As String, ByVal saleOrderGeneralNote As String, ByVal saleOrderIsClosed As Boolean, ByVal saleOrderIsInactive As Boolean) As iSaleOrderRow
            Dim rowiSaleOrderRow As iSaleOrderRow = CType(Me.NewRow, iSaleOrderRow)
            rowiSaleOrderRow.ItemArray = New Object() {saleOrderID, saleOrderNo, iCustomerCompanyID, saleOrderDate, saleOrderDeliveryNote, saleOrderGeneralNote, saleOrderIsClosed, saleOrderIsInactive}
            Me.Rows.Add(rowiSaleOrderRow)
            Return rowiSaleOrderRow
        End Function
		
		''' <summary>
		''' Looks each column up by name. A missing column leaves its field Nothing, and the
		''' matching row property then fails when it is used.
		''' </summary>
		Friend Sub InitVars()
            Me.columnSaleOrderID = MyBase.Columns("SaleOrderID")
            Me.columnSaleOrderNo = MyBase.Columns("SaleOrderNo")
            Me.columniCustomerCompanyID = MyBase.Columns("iCustomerCompanyID")
            Me.columnSaleOrderDate = MyBase.Columns("SaleOrderDate")
            Me.columnSaleOrderDeliveryNote = MyBase.Columns("SaleOrderDeliveryNote")
            Me.columnSaleOrderGeneralNote = MyBase.Columns("SaleOrderGeneralNote")
            Me.columnSaleOrderIsClosed = MyBase.Columns("SaleOrderIsClosed")
            Me.columnSaleOrderIsInactive = MyBase.Columns("SaleOrderIsInactive")
		End Sub
		
        ''' <summary>
        ''' Creates the eight columns in a fixed order that AddiSaleOrderRow depends on, then sets
        ''' the table-level extended properties. Extended-property entries are plain metadata
        ''' strings. The columns' own AllowDBNull and ReadOnly settings are not changed here, so
        ''' entries such as "ReadOnly" or "AllowDBNulls" do not change what the columns accept.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression means the column holds stored values rather than computed ones;
            ' MappingType.Element writes each value as a child element in XML.
            Me.columnSaleOrderID = New DataColumn("SaleOrderID", GetType(Long), "", MappingType.Element)
            Me.columnSaleOrderID.Caption = "Sale Order ID"
            ' A DBNull default makes a new row start with this column null, which is why the row
            ' getters have to handle DBNull.
            Me.columnSaleOrderID.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("IsKey", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnSaleOrderID.ExtendedProperties.Add("Description", "Sale Order ID")
            Me.columnSaleOrderID.ExtendedProperties.Add("Length", "12")
            Me.columnSaleOrderID.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnSaleOrderID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderID.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderID")
            MyBase.Columns.Add(Me.columnSaleOrderID)
            Me.columnSaleOrderNo = New DataColumn("SaleOrderNo", GetType(String), "", MappingType.Element)
            Me.columnSaleOrderNo.Caption = "Sale Order No"
            ' MaxLength is enforced by the column, so assigning a longer string throws; it is set
            ' on this column only.
            Me.columnSaleOrderNo.MaxLength = 50
            Me.columnSaleOrderNo.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderNo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Description", "Sale Order No")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Length", "50")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderNo.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderNo")
            MyBase.Columns.Add(Me.columnSaleOrderNo)
            Me.columniCustomerCompanyID = New DataColumn("iCustomerCompanyID", GetType(Long), "", MappingType.Element)
            Me.columniCustomerCompanyID.Caption = "Company ID"
            Me.columniCustomerCompanyID.DefaultValue = System.Convert.DBNull
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("SuperType", "CompanyID")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("SubtypeGroup", "iCustomer")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("IsKey", "false")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Description", "Company ID")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Length", "12")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Decimals", "0")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columniCustomerCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "iCustomerCompanyID")
            MyBase.Columns.Add(Me.columniCustomerCompanyID)
            ' Date values are stored as Date; the row property converts them back when read.
            Me.columnSaleOrderDate = New DataColumn("SaleOrderDate", GetType(Date), "", MappingType.Element)
            Me.columnSaleOrderDate.Caption = "Sale Order Date"
            Me.columnSaleOrderDate.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Description", "Sale Order Date")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Length", "8")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderDate.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderDate")
            MyBase.Columns.Add(Me.columnSaleOrderDate)
            Me.columnSaleOrderDeliveryNote = New DataColumn("SaleOrderDeliveryNote", GetType(String), "", MappingType.Element)
            Me.columnSaleOrderDeliveryNote.Caption = "Sale Order Delivery Note"
            Me.columnSaleOrderDeliveryNote.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Description", "Sale Order Delivery Note")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Length", "500")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderDeliveryNote.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderDeliveryNote")
            MyBase.Columns.Add(Me.columnSaleOrderDeliveryNote)
            Me.columnSaleOrderGeneralNote = New DataColumn("SaleOrderGeneralNote", GetType(String), "", MappingType.Element)
            Me.columnSaleOrderGeneralNote.Caption = "Sale Order General Note"
            Me.columnSaleOrderGeneralNote.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Description", "Sale Order General Note")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Length", "500")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderGeneralNote.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderGeneralNote")
            MyBase.Columns.Add(Me.columnSaleOrderGeneralNote)
            ' This column and SaleOrderIsInactive store Boolean values, so the row setters accept
            ' only True or False, or DBNull through their SetNull methods.
            Me.columnSaleOrderIsClosed = New DataColumn("SaleOrderIsClosed", GetType(Boolean), "", MappingType.Element)
            Me.columnSaleOrderIsClosed.Caption = "Sale Order Is Closed"
            Me.columnSaleOrderIsClosed.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Description", "Sale Order Is Closed")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Length", "1")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderIsClosed.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderIsClosed")
            MyBase.Columns.Add(Me.columnSaleOrderIsClosed)
            Me.columnSaleOrderIsInactive = New DataColumn("SaleOrderIsInactive", GetType(Boolean), "", MappingType.Element)
            Me.columnSaleOrderIsInactive.Caption = "Sale Order Is Inactive"
            Me.columnSaleOrderIsInactive.DefaultValue = System.Convert.DBNull
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("IsKey", "false")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Description", "Sale Order Is Inactive")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Length", "1")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Decimals", "0")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSaleOrderIsInactive.ExtendedProperties.Add("Deklarit.InternalName", "SaleOrderIsInactive")
            MyBase.Columns.Add(Me.columnSaleOrderIsInactive)
            ' Table-level metadata strings, stored like the column ones and not read by this
            ' class.
            MyBase.ExtendedProperties.Add("ParentLvl", "")
            MyBase.ExtendedProperties.Add("LevelName", "vwSaleOrderBySaleOrderID")
            MyBase.ExtendedProperties.Add("Description", "iSaleOrder")
            MyBase.ExtendedProperties.Add("HasOrder", "true")
            MyBase.ExtendedProperties.Add("OrderAttributes", "SaleOrderID")
            MyBase.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub
		
		''' <summary>
		''' The base call runs first, so the base event fires before the typed one. The cast relies
		''' on NewRowFromBuilder having made every row an iSaleOrderRow.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent iSaleOrderRowChanged(Me, New iSaleOrderRowChangeEvent(CType(e.Row,iSaleOrderRow), e.Action))
		End Sub
		
		''' <summary>
		''' Raised before a change is committed; the base handler runs first here as well.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent iSaleOrderRowChanging(Me, New iSaleOrderRowChangeEvent(CType(e.Row,iSaleOrderRow), e.Action))
		End Sub
		
		''' <summary>
		''' Raised after a row has been deleted; the row is passed to handlers in the typed event
		''' arguments.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent iSaleOrderRowDeleted(Me, New iSaleOrderRowChangeEvent(CType(e.Row,iSaleOrderRow), e.Action))
		End Sub
		
		''' <summary>
		''' Raised before a deletion is committed, after the base handler.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent iSaleOrderRowDeleting(Me, New iSaleOrderRowChangeEvent(CType(e.Row,iSaleOrderRow), e.Action))
		End Sub
		
	End Class
	
	''' <summary>
	''' Typed row. Each column gets a property that throws StrongTypingException on DBNull, an
	''' Is...Null test to call first, and a Set...Null method to clear the value.
	''' </summary>
	Public Class iSaleOrderRow
		Inherits DataRow
		
		''' <summary>
		''' Owning table, cached once so that every property can reach its column objects without
		''' casting Table each time.
		''' </summary>
		Private tableiSaleOrder As iSaleOrderDataTable
		
		''' <summary>
		''' Only the table's NewRowFromBuilder creates rows, passing the builder that ties this row
		''' to that table.
		''' </summary>
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
            Me.tableiSaleOrder = CType(Me.Table, iSaleOrderDataTable)
		End Sub
		
        ''' <summary>
        ''' Reading a DBNull value makes the cast throw InvalidCastException, which is rethrown as
        ''' StrongTypingException; call IsSaleOrderIDNull first when the value may be missing.
        ''' </summary>
        Public Property SaleOrderID() As Long
            Get
                Try
                    Return CType(Me(Me.tableiSaleOrder.SaleOrderIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SaleOrderID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' Assigning goes through the DataRow indexer, so the column's type checking and
                ' the table's change events apply.
                Me(Me.tableiSaleOrder.SaleOrderIDColumn) = value
            End Set
        End Property
		
        ''' <summary>
        ''' Reports a DBNull value without throwing, unlike the property getter.
        ''' </summary>
        Public Function IsSaleOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderIDColumn)
        End Function
		
        ''' <summary>
        ''' DBNull is the only way to clear the value, since the Long property cannot hold a null.
        ''' </summary>
        Public Sub SetSaleOrderIDNull()
            Me(Me.tableiSaleOrder.SaleOrderIDColumn) = System.Convert.DBNull
        End Sub
		
		''' <summary>
		''' Converting DBNull to String also throws InvalidCastException here, so an empty column is
		''' reported as a StrongTypingException rather than as Nothing or an empty string.
		''' </summary>
		Public Property SaleOrderNo() As String
			Get
				Try 
					Return CType(Me(Me.tableiSaleOrder.SaleOrderNoColumn),String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value SaleOrderNo because it is DBNull.", e)
				End Try
			End Get
			Set
				' The setter uses the implicit value parameter; a string longer than 50 characters
				' is rejected by the column's MaxLength.
				Me(Me.tableiSaleOrder.SaleOrderNoColumn) = value
			End Set
		End Property
		
        Public Function IsSaleOrderNoNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderNoColumn)
        End Function
		
        Public Sub SetSaleOrderNoNull()
            Me(Me.tableiSaleOrder.SaleOrderNoColumn) = System.Convert.DBNull
        End Sub
		
        ''' <summary>
        ''' Follows the same DBNull rule as SaleOrderID: check IsiCustomerCompanyIDNull before
        ''' reading.
        ''' </summary>
        Public Property iCustomerCompanyID() As Long
            Get
                Try
                    Return CType(Me(Me.tableiSaleOrder.iCustomerCompanyIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value iCustomerCompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiSaleOrder.iCustomerCompanyIDColumn) = value
            End Set
        End Property
		
        Public Function IsiCustomerCompanyIDNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.iCustomerCompanyIDColumn)
        End Function
		
        Public Sub SetiCustomerCompanyIDNull()
            Me(Me.tableiSaleOrder.iCustomerCompanyIDColumn) = System.Convert.DBNull
        End Sub
		
        ''' <summary>
        ''' A null date cannot be represented as Date, so reading it throws StrongTypingException;
        ''' check IsSaleOrderDateNull first.
        ''' </summary>
        Public Property SaleOrderDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableiSaleOrder.SaleOrderDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SaleOrderDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableiSaleOrder.SaleOrderDateColumn) = value
            End Set
        End Property
		
        Public Function IsSaleOrderDateNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderDateColumn)
        End Function
		
        Public Sub SetSaleOrderDateNull()
            Me(Me.tableiSaleOrder.SaleOrderDateColumn) = System.Convert.DBNull
        End Sub
		
		''' <summary>
		''' Follows the same DBNull rule as SaleOrderNo; the column sets no MaxLength, so any string
		''' length is stored.
		''' </summary>
		Public Property SaleOrderDeliveryNote() As String
			Get
				Try 
					Return CType(Me(Me.tableiSaleOrder.SaleOrderDeliveryNoteColumn),String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value SaleOrderDeliveryNote because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableiSaleOrder.SaleOrderDeliveryNoteColumn) = value
			End Set
		End Property
		
        Public Function IsSaleOrderDeliveryNoteNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderDeliveryNoteColumn)
        End Function
		
        Public Sub SetSaleOrderDeliveryNoteNull()
            Me(Me.tableiSaleOrder.SaleOrderDeliveryNoteColumn) = System.Convert.DBNull
        End Sub
		
		''' <summary>
		''' Same pattern as SaleOrderDeliveryNote, on its own column.
		''' </summary>
		Public Property SaleOrderGeneralNote() As String
			Get
				Try 
					Return CType(Me(Me.tableiSaleOrder.SaleOrderGeneralNoteColumn),String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("Cannot get value SaleOrderGeneralNote because it is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.tableiSaleOrder.SaleOrderGeneralNoteColumn) = value
			End Set
		End Property
		
        Public Function IsSaleOrderGeneralNoteNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderGeneralNoteColumn)
        End Function
		
        Public Sub SetSaleOrderGeneralNoteNull()
            Me(Me.tableiSaleOrder.SaleOrderGeneralNoteColumn) = System.Convert.DBNull
        End Sub
		
        ''' <summary>
        ''' A null flag is not read as False; it throws, so check IsSaleOrderIsClosedNull when the
        ''' value may be unset.
        ''' </summary>
        Public Property SaleOrderIsClosed() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableiSaleOrder.SaleOrderIsClosedColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SaleOrderIsClosed because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableiSaleOrder.SaleOrderIsClosedColumn) = value
            End Set
        End Property
		
        Public Function IsSaleOrderIsClosedNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderIsClosedColumn)
        End Function
		
        Public Sub SetSaleOrderIsClosedNull()
            Me(Me.tableiSaleOrder.SaleOrderIsClosedColumn) = System.Convert.DBNull
        End Sub
		
        ''' <summary>
        ''' Same rule as SaleOrderIsClosed: an unset value throws instead of reading as False.
        ''' </summary>
        Public Property SaleOrderIsInactive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableiSaleOrder.SaleOrderIsInactiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SaleOrderIsInactive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableiSaleOrder.SaleOrderIsInactiveColumn) = value
            End Set
        End Property
		
        Public Function IsSaleOrderIsInactiveNull() As Boolean
            Return Me.IsNull(Me.tableiSaleOrder.SaleOrderIsInactiveColumn)
        End Function
		
        Public Sub SetSaleOrderIsInactiveNull()
            Me(Me.tableiSaleOrder.SaleOrderIsInactiveColumn) = System.Convert.DBNull
        End Sub
		
	End Class
	
	''' <summary>
	''' Event arguments for the four typed row events; they carry the row and the DataRowAction that
	''' the base event reported.
	''' </summary>
	Public Class iSaleOrderRowChangeEvent
		Inherits System.EventArgs
		
		Private eventRow As iSaleOrderRow
		
		Private eventAction As DataRowAction
		
		''' <summary>
		''' Both values are fixed at construction, and the class exposes them only through read-only
		''' properties.
		''' </summary>
		Public Sub New(ByVal row As iSaleOrderRow, ByVal action As DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As iSaleOrderRow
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
	''' Handler signature shared by all four row events of iSaleOrderDataTable.
	''' </summary>
	Public Delegate Sub iSaleOrderRowChangeEventHandler(ByVal sender As Object, ByVal e As iSaleOrderRowChangeEvent)
	
End Class
