' Defines a strongly typed ADO.NET DataSet that holds one price table of twelve columns, with the
' typed table, typed row, event-argument and delegate types nested inside it. The outer class
' builds its schema in InitClass and InitClassBase. InitVars keeps the tableiItemPrice field in
' step with the Tables collection, and ReadXmlSerializable and the protected constructor rebuild
' the instance from XML or from serialization info. The table class creates its columns once in
' InitClass, and its own InitVars looks the cached column fields up again by name after a clone or
' deserialization. Rows read and write values only through those cached columns, so any path that
' produces a table must run InitVars before rows are touched. Row events from the base DataTable
' are raised again as typed events that carry an iItemPriceRow.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


''' <summary>
''' Serializable so that formatters can round-trip the DataSet through the protected constructor
''' below. The only state beyond what DataSet holds is the cached table reference and the schema
''' serialization mode.
''' </summary>
<Serializable()>  _
Public Class iItemPriceDataSet
    Inherits DataSet
    
    ''' <summary>
    ''' Cached reference to the member of Tables named "iItemPrice". InitVars resets it, and it is
    ''' Nothing when no such table exists, for example after the table is removed or when incoming
    ''' XML lacks it.
    ''' </summary>
    Private tableiItemPrice As iItemPriceDataTable
    
    ''' <summary>
    ''' Backing value for the SchemaSerializationMode override. It starts at IncludeSchema, so
    ''' serialized output carries the full schema unless a caller switches it.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Content visibility makes the designer serialize this table's contents rather than the Tables
    ''' collection, which is hidden below.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property iItemPrice() As iItemPriceDataTable
        Get
            ' Returns whatever InitVars last stored, which can be Nothing after the table has been
            ' removed from Tables.
            Return Me.tableiItemPrice
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit so the base defers initialization work until
    ''' the table and all extended properties are in place.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' The handler is attached only after InitClass, so the table added during construction
        ' does not reach SchemaChanged. In any case SchemaChanged reacts only to removals.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Overridden only to store the mode in the field above. The base serialization code reads this
    ''' property when deciding whether to write the schema with the data.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadows only to attach Hidden designer visibility. It returns the same base collection, so
    ''' behaviour is unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Same as Tables: the designer must not write relations, because the typed code recreates the
    ''' schema itself.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Shadowed only to declare True as the designer default. Reads and writes go straight to the
    ''' base property.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(true)>  _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property
    
    ''' <summary>
    ''' Called by the DataSet base when it needs the typed schema built by this class instead of one
    ''' read from serialized data. It runs InitClassBase only, so the dataset-level extended
    ''' properties from InitClass are not added here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then points the
    ''' clone's cached table and column fields at the objects the clone actually holds, and without
    ''' it the clone's iItemPrice could refer to nothing.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iItemPriceDataSet = CType(MyBase.Clone,iItemPriceDataSet)
        cln.InitVars
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False keeps the designer from persisting the Tables collection. The constructor
    ''' rebuilds it from code.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Private ShouldSerialize hook for the iItemPrice property, found by name through reflection.
    ''' False keeps the designer from writing the table out.
    ''' </summary>
    Private Function ShouldSerializeiItemPrice() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Reads the serialized form in one of two ways. With an included schema, the instance is
    ''' reset, the XML is read into a plain DataSet, and the table is rebuilt as a typed wrapper
    ''' filled by Merge. Otherwise the schema already built by the constructor is kept and the data
    ''' is read directly.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the instance so the incoming schema replaces the one built by the
            ' constructor. Removing the table fires SchemaChanged, which sets tableiItemPrice to
            ' Nothing until InitVars runs again.
            Me.Reset
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' Only a table with this exact name is wrapped as the typed table. If the XML has
            ' none, other tables still arrive through Merge, but iItemPrice returns Nothing
            ' afterwards.
            If (Not (ds.Tables("iItemPrice")) Is Nothing) Then
                ' The copy constructor takes table-level settings only. The new typed table starts
                ' with no columns and no rows, and the Merge below fills it.
                Me.Tables.Add(New iItemPriceDataTable(ds.Tables("iItemPrice")))
            End If
            ' Dataset-level settings are copied before the Merge so that the merged tables and
            ' rows follow the incoming name, namespace, locale and case rules.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets incoming values win. MissingSchemaAction.Add creates the
            ' columns the empty typed wrapper lacks and brings in any other tables.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            ' Binds tableiItemPrice and the table's column fields. These were never set, because
            ' the copy constructor does not run InitClass.
            Me.InitVars
        Else
            ' Clears the extended properties added by InitClass before reading. After this branch
            ' they hold only what ReadXml itself supplies.
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Produces the schema as an XmlSchema object by writing it into a memory buffer and parsing it
    ''' back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the buffer. Without it, the reader would start at the end of the written schema
        ' and find nothing to parse.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Shorthand that also rebinds the table's own column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' With initTable False, only the dataset's table reference is refreshed. The binary
    ''' deserialization path uses this, because there the table's own constructor has already bound
    ''' its columns.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' The Tables indexer returns Nothing when no table has this name. The CType fails if a
        ' table of that name exists but is a plain DataTable rather than the typed one.
        Me.tableiItemPrice = CType(Me.Tables("iItemPrice"),iItemPriceDataTable)
        If (initTable = true) Then
            If (Not (Me.tableiItemPrice) Is Nothing) Then
                Me.tableiItemPrice.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Runs for every change to Tables or Relations but acts only on removals. After a removal
    ''' InitVars looks the table up again, so a removed typed table leaves the field Nothing instead
    ''' of pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Static schema provider. It adds this DataSet's schema to the given set and returns a complex
    ''' type whose sequence is a single wildcard element in the DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance supplies the schema and namespace, so the result always reflects
        ' the constructor-built schema.
        Dim ds As iItemPriceDataSet = New iItemPriceDataSet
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
    ''' Deserialization constructor. Passing False tells the base not to build the schema itself, so
    ''' this code decides how to restore it based on the serialization format.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, false)
        ' For binary serialization, the base has already restored the tables. Only the
        ' dataset-level reference needs refreshing, and the handlers are attached before
        ' returning.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as XML text under the "XmlSchema" key of the serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
        ' Mirrors ReadXmlSerializable: with an included schema, the table is rebuilt as a typed
        ' wrapper and filled by Merge from a schema-only DataSet.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iItemPrice")) Is Nothing) Then
                Me.Tables.Add(New iItemPriceDataTable(ds.Tables("iItemPrice")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' At this point ds holds schema only, so the Merge brings columns and any other tables
            ' but no rows. Rows come from GetSerializationData below.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Without an included schema, the stored schema text is read straight into this
            ' instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the row data from the serialization info. It must come after the schema steps,
        ' because rows can only land in columns that already exist.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Builds the full schema plus the dataset-level extended properties, which are string metadata
    ''' for other code to read. ExtendedProperties.Add refuses a key that is already present, so
    ''' this may run only once per instance, which is why only the public constructor calls it.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "iItemPriceDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2165")
        Me.ExtendedProperties.Add("DataSetName", "iItemPriceDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiItemPriceDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iItemPrice")
        Me.ExtendedProperties.Add("ObjectDescription", "iItemPrice")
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
    ''' Creates and registers the schema. Tables.Add refuses a second table with the same name in
    ''' the same namespace, so callers must start from an instance without one.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iItemPriceDataSet"
        ' This namespace becomes the XML namespace of written data and schema. Both schema
        ' providers also copy it into their output.
        Me.Namespace = "http://www.tempuri.org/iItemPrice"
        Me.tableiItemPrice = New iItemPriceDataTable
        Me.Tables.Add(Me.tableiItemPrice)
    End Sub
    
    ''' <summary>
    ''' Typed table. IEnumerable is implemented over Rows, so For Each on the table yields its rows
    ''' in collection order, typed as Object.
    ''' </summary>
    <Serializable()>  _
    Public Class iItemPriceDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        
        ''' <summary>
        ''' Cached column references. InitClass sets them when creating the columns, and InitVars
        ''' sets them again after a clone or deserialization. Every typed row accessor depends on
        ''' them.
        ''' </summary>
        Private columnItemPriceID As DataColumn
        
        Private columnItemID As DataColumn
        
        Private columnItemPriceEffectiveDate As DataColumn
        
        Private columnItemCost As DataColumn
        
        Private columnItemAverageCost As DataColumn
        
        Private columnItemSalePrice As DataColumn
        
        Private columnItemSalePriceLevel1 As DataColumn
        
        Private columnItemSalePriceLevel2 As DataColumn
        
        Private columnItemSalePriceLevel3 As DataColumn
        
        Private columnItemSalePriceLevel4 As DataColumn
        
        Private columnItemSalePriceLevel5 As DataColumn
        
        Private columnItemPriceEffective As DataColumn
        
        ''' <summary>
        ''' The name is set before InitClass. InitVars and the dataset's lookups find the table and
        ''' its columns by name.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "iItemPrice"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Copies table-level settings from an untyped table but no columns or rows. The source
        ''' must belong to a DataSet, because its DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are copied only when they differ from the
            ' source's DataSet. Otherwise the new table keeps inheriting them from whichever
            ' DataSet it joins.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name through ToString, so two culture objects with
            ' the same name count as equal.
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
        ''' Row count as a property, hidden from property browsers.
        ''' </summary>
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Typed indexer over Rows. An index outside 0 to Count - 1 is rejected by the Rows
        ''' indexer, and the cast holds because NewRowFromBuilder creates every row.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iItemPriceRow
            Get
                Return CType(Me.Rows(index),iItemPriceRow)
            End Get
        End Property
        
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' After the base copies the columns into a new instance, InitVars looks the column fields
        ''' up by name again, so the clone's accessors use the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iItemPriceDataTable = CType(MyBase.Clone,iItemPriceDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' The four typed events are raised by the On overrides at the end of the class, each after
        ''' the matching base handlers.
        ''' </summary>
        Public Event iItemPriceRowChanged As iItemPriceRowChangeEventHandler
        
        Public Event iItemPriceRowChanging As iItemPriceRowChangeEventHandler
        
        Public Event iItemPriceRowDeleted As iItemPriceRowChangeEventHandler
        
        Public Event iItemPriceRowDeleting As iItemPriceRowChangeEventHandler
        
        ''' <summary>
        ''' Expects a row made by NewiItemPriceRow of this table. Rows.Add enforces the non-null and
        ''' unique rules, so every non-null column must be set first.
        ''' </summary>
        Public Overloads Sub AddiItemPriceRow(ByVal row As iItemPriceRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast succeeds. The row is detached, and
        ''' ItemPriceID already holds the next auto-increment value.
        ''' </summary>
        Public Overloads Function NewiItemPriceRow() As iItemPriceRow
            Dim rowiItemPriceRow As iItemPriceRow = CType(Me.NewRow,iItemPriceRow)
            Return rowiItemPriceRow
        End Function
        
        ''' <summary>
        ''' The hook that makes every row in this table an iItemPriceRow. NewRow, loading and
        ''' importing all create rows through it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iItemPriceRow(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base the element type to use when it builds row arrays, for example in Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemPriceRow)
        End Function
        
        ''' <summary>
        ''' Takes the row out of the collection entirely rather than marking it Deleted, so no
        ''' pending delete is left for an adapter to send.
        ''' </summary>
        Public Sub RemoveiItemPriceRow(ByVal row As iItemPriceRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Static schema provider for the table alone. It returns a type with any number of lax
        ''' wildcard elements from the XML Schema namespace, then exactly one from the DiffGram
        ''' namespace, plus two attributes fixed to the dataset namespace and this type's name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As iItemPriceDataSet = New iItemPriceDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' In the schema object model, Decimal.MaxValue as MaxOccurs means unbounded.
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
            attribute2.FixedValue = "iItemPriceDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        ''' <summary>
        ''' The base restores columns and rows from the serialization info. InitVars then binds the
        ''' cached column fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' Each Column property returns a cached field. The field is Nothing until InitClass or
        ''' InitVars has run on this instance.
        ''' </summary>
        Public ReadOnly Property ItemPriceIDColumn() As DataColumn
            Get
                Return Me.columnItemPriceID
            End Get
        End Property
        
        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property
        
        Public ReadOnly Property ItemPriceEffectiveDateColumn() As DataColumn
            Get
                Return Me.columnItemPriceEffectiveDate
            End Get
        End Property
        
        Public ReadOnly Property ItemCostColumn() As DataColumn
            Get
                Return Me.columnItemCost
            End Get
        End Property
        
        Public ReadOnly Property ItemAverageCostColumn() As DataColumn
            Get
                Return Me.columnItemAverageCost
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceColumn() As DataColumn
            Get
                Return Me.columnItemSalePrice
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceLevel1Column() As DataColumn
            Get
                Return Me.columnItemSalePriceLevel1
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceLevel2Column() As DataColumn
            Get
                Return Me.columnItemSalePriceLevel2
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceLevel3Column() As DataColumn
            Get
                Return Me.columnItemSalePriceLevel3
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceLevel4Column() As DataColumn
            Get
                Return Me.columnItemSalePriceLevel4
            End Get
        End Property
        
        Public ReadOnly Property ItemSalePriceLevel5Column() As DataColumn
            Get
                Return Me.columnItemSalePriceLevel5
            End Get
        End Property
        
        Public ReadOnly Property ItemPriceEffectiveColumn() As DataColumn
            Get
                Return Me.columnItemPriceEffective
            End Get
        End Property
        
        ''' <summary>
        ''' Creates, fills and attaches a row in one call, setting every column except ItemPriceID,
        ''' which auto-increment supplies. In an empty table, two calls give rows with ItemPriceID
        ''' -1 and then -2.
        ''' </summary>
        Public Overloads Function AddiItemPriceRow(ByVal itemID As Long, ByVal itemPriceEffectiveDate As Date, ByVal itemCost As Decimal, ByVal itemAverageCost As Decimal, ByVal itemSalePrice As Decimal, ByVal itemSalePriceLevel1 As Decimal, ByVal itemSalePriceLevel2 As Decimal, ByVal itemSalePriceLevel3 As Decimal, ByVal itemSalePriceLevel4 As Decimal, ByVal itemSalePriceLevel5 As Decimal, ByVal itemPriceEffective As Boolean) As iItemPriceRow
            Dim rowiItemPriceRow As iItemPriceRow = CType(Me.NewRow,iItemPriceRow)
            rowiItemPriceRow.Item("ItemID") = itemID
            rowiItemPriceRow.Item("ItemPriceEffectiveDate") = itemPriceEffectiveDate
            rowiItemPriceRow.Item("ItemCost") = itemCost
            rowiItemPriceRow.Item("ItemAverageCost") = itemAverageCost
            rowiItemPriceRow.Item("ItemSalePrice") = itemSalePrice
            rowiItemPriceRow.Item("ItemSalePriceLevel1") = itemSalePriceLevel1
            rowiItemPriceRow.Item("ItemSalePriceLevel2") = itemSalePriceLevel2
            rowiItemPriceRow.Item("ItemSalePriceLevel3") = itemSalePriceLevel3
            rowiItemPriceRow.Item("ItemSalePriceLevel4") = itemSalePriceLevel4
            rowiItemPriceRow.Item("ItemSalePriceLevel5") = itemSalePriceLevel5
            rowiItemPriceRow.Item("ItemPriceEffective") = itemPriceEffective
            ' Adding checks the constraints and raises the Changing and Changed events. A
            ' constraint failure throws here and leaves the row detached.
            Me.Rows.Add(rowiItemPriceRow)
            Return rowiItemPriceRow
        End Function
        
        ''' <summary>
        ''' Looks up by the primary key set in InitClass and returns Nothing when no row matches.
        ''' After two AddiItemPriceRow calls on an empty table, FindByItemPriceID(-2) returns the
        ''' second row.
        ''' </summary>
        Public Function FindByItemPriceID(ByVal itemPriceID As Long) As iItemPriceRow
            Return CType(Me.Rows.Find(New Object() {itemPriceID}),iItemPriceRow)
        End Function
        
        ''' <summary>
        ''' Looks each column up by name. A name missing from Columns leaves its field Nothing, and
        ''' any row accessor using that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnItemPriceID = MyBase.Columns("ItemPriceID")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemPriceEffectiveDate = MyBase.Columns("ItemPriceEffectiveDate")
            Me.columnItemCost = MyBase.Columns("ItemCost")
            Me.columnItemAverageCost = MyBase.Columns("ItemAverageCost")
            Me.columnItemSalePrice = MyBase.Columns("ItemSalePrice")
            Me.columnItemSalePriceLevel1 = MyBase.Columns("ItemSalePriceLevel1")
            Me.columnItemSalePriceLevel2 = MyBase.Columns("ItemSalePriceLevel2")
            Me.columnItemSalePriceLevel3 = MyBase.Columns("ItemSalePriceLevel3")
            Me.columnItemSalePriceLevel4 = MyBase.Columns("ItemSalePriceLevel4")
            Me.columnItemSalePriceLevel5 = MyBase.Columns("ItemSalePriceLevel5")
            Me.columnItemPriceEffective = MyBase.Columns("ItemPriceEffective")
        End Sub
        
        ''' <summary>
        ''' Adds the twelve columns, the primary key and the table metadata. Columns.Add refuses a
        ''' duplicate name, so a second call on the same table throws at the first column.
        ''' </summary>
        Public Sub InitClass()
            ' Int64 key column. With seed -1 and step -1, locally added rows get -1, -2, -3 and so
            ' on, which keeps them apart from any non-negative keys already in the table.
            Me.columnItemPriceID = New DataColumn("ItemPriceID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemPriceID.AllowDBNull = false
            Me.columnItemPriceID.Caption = "Item Price ID"
            Me.columnItemPriceID.Unique = true
            Me.columnItemPriceID.AutoIncrement = true
            Me.columnItemPriceID.AutoIncrementSeed = -1
            Me.columnItemPriceID.AutoIncrementStep = -1
            ' The extended properties are string metadata for other code. ADO.NET does not act on
            ' them, but they are written out with the schema.
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemPriceID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("IsKey", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemPriceID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemPriceID.ExtendedProperties.Add("Description", "Item Price ID")
            Me.columnItemPriceID.ExtendedProperties.Add("Length", "12")
            Me.columnItemPriceID.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemPriceID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnItemPriceID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemPriceID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemPriceID.ExtendedProperties.Add("Deklarit.InternalName", "ItemPriceID")
            ' The column must be in Columns before PrimaryKey refers to it at the end of this
            ' method.
            MyBase.Columns.Add(Me.columnItemPriceID)
            ' AllowDBNull False combined with a DBNull default means NewRow leaves ItemID empty.
            ' The caller must set it before the row is added, or Rows.Add throws
            ' NoNullAllowedException. The same rule holds for every column below.
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.AllowDBNull = false
            Me.columnItemID.Caption = "Item ID"
            Me.columnItemID.DefaultValue = System.Convert.DBNull
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemID.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemID.ExtendedProperties.Add("ReadOnly", "false")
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
            ' DateTime column. The stored value is the full DateTime, time of day included; the
            ' recorded length is metadata only.
            Me.columnItemPriceEffectiveDate = New DataColumn("ItemPriceEffectiveDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnItemPriceEffectiveDate.AllowDBNull = false
            Me.columnItemPriceEffectiveDate.Caption = "Item Price Effective Date"
            Me.columnItemPriceEffectiveDate.DefaultValue = System.Convert.DBNull
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Description", "Item Price Effective Date")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Length", "8")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemPriceEffectiveDate.ExtendedProperties.Add("Deklarit.InternalName", "ItemPriceEffectiveDate")
            MyBase.Columns.Add(Me.columnItemPriceEffectiveDate)
            ' Decimal column. The length of 8 and the two decimals in the extended properties are
            ' metadata only, and the DataColumn neither rounds nor limits the stored Decimal.
            Me.columnItemCost = New DataColumn("ItemCost", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemCost.AllowDBNull = false
            Me.columnItemCost.Caption = "Item Cost"
            Me.columnItemCost.DefaultValue = System.Convert.DBNull
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemCost.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemCost.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemCost.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemCost.ExtendedProperties.Add("Description", "Item Cost")
            Me.columnItemCost.ExtendedProperties.Add("Length", "8")
            Me.columnItemCost.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemCost.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemCost.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemCost.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemCost.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemCost.ExtendedProperties.Add("Deklarit.InternalName", "ItemCost")
            MyBase.Columns.Add(Me.columnItemCost)
            ' Set up exactly like ItemCost apart from its names.
            Me.columnItemAverageCost = New DataColumn("ItemAverageCost", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemAverageCost.AllowDBNull = false
            Me.columnItemAverageCost.Caption = "Item Average Cost"
            Me.columnItemAverageCost.DefaultValue = System.Convert.DBNull
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemAverageCost.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemAverageCost.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemAverageCost.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemAverageCost.ExtendedProperties.Add("Description", "Item Average Cost")
            Me.columnItemAverageCost.ExtendedProperties.Add("Length", "8")
            Me.columnItemAverageCost.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemAverageCost.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemAverageCost.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemAverageCost.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemAverageCost.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemAverageCost.ExtendedProperties.Add("Deklarit.InternalName", "ItemAverageCost")
            MyBase.Columns.Add(Me.columnItemAverageCost)
            ' Set up exactly like ItemCost apart from its names.
            Me.columnItemSalePrice = New DataColumn("ItemSalePrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePrice.AllowDBNull = false
            Me.columnItemSalePrice.Caption = "Item Sale Price"
            Me.columnItemSalePrice.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePrice.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePrice.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePrice.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePrice.ExtendedProperties.Add("Description", "Item Sale Price")
            Me.columnItemSalePrice.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePrice.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePrice.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePrice.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePrice.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePrice.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePrice.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePrice")
            MyBase.Columns.Add(Me.columnItemSalePrice)
            ' The five level columns share identical settings and differ only in name, caption and
            ' description. A change to one usually belongs in all five and in the row accessors.
            Me.columnItemSalePriceLevel1 = New DataColumn("ItemSalePriceLevel1", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePriceLevel1.AllowDBNull = false
            Me.columnItemSalePriceLevel1.Caption = "Item Sale Price Level1"
            Me.columnItemSalePriceLevel1.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Description", "Item Sale Price Level 1")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePriceLevel1.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePriceLevel1")
            MyBase.Columns.Add(Me.columnItemSalePriceLevel1)
            Me.columnItemSalePriceLevel2 = New DataColumn("ItemSalePriceLevel2", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePriceLevel2.AllowDBNull = false
            Me.columnItemSalePriceLevel2.Caption = "Item Sale Price Level2"
            Me.columnItemSalePriceLevel2.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Description", "Item Sale Price Level 2")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePriceLevel2.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePriceLevel2")
            MyBase.Columns.Add(Me.columnItemSalePriceLevel2)
            Me.columnItemSalePriceLevel3 = New DataColumn("ItemSalePriceLevel3", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePriceLevel3.AllowDBNull = false
            Me.columnItemSalePriceLevel3.Caption = "Item Sale Price Level3"
            Me.columnItemSalePriceLevel3.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Description", "Item Sale Price Level 3")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePriceLevel3.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePriceLevel3")
            MyBase.Columns.Add(Me.columnItemSalePriceLevel3)
            Me.columnItemSalePriceLevel4 = New DataColumn("ItemSalePriceLevel4", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePriceLevel4.AllowDBNull = false
            Me.columnItemSalePriceLevel4.Caption = "Item Sale Price Level4"
            Me.columnItemSalePriceLevel4.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Description", "Item Sale Price Level 4")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePriceLevel4.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePriceLevel4")
            MyBase.Columns.Add(Me.columnItemSalePriceLevel4)
            Me.columnItemSalePriceLevel5 = New DataColumn("ItemSalePriceLevel5", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemSalePriceLevel5.AllowDBNull = false
            Me.columnItemSalePriceLevel5.Caption = "Item Sale Price Level5"
            Me.columnItemSalePriceLevel5.DefaultValue = System.Convert.DBNull
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Description", "Item Sale Price Level 5")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Length", "8")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Decimals", "2")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("DomainType", "Currency")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemSalePriceLevel5.ExtendedProperties.Add("Deklarit.InternalName", "ItemSalePriceLevel5")
            MyBase.Columns.Add(Me.columnItemSalePriceLevel5)
            ' Boolean column, also required before the row is added. A row built through
            ' NewiItemPriceRow has no false default.
            Me.columnItemPriceEffective = New DataColumn("ItemPriceEffective", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnItemPriceEffective.AllowDBNull = false
            Me.columnItemPriceEffective.Caption = "Item Price Effective"
            Me.columnItemPriceEffective.DefaultValue = System.Convert.DBNull
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemPriceEffective.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemPriceEffective.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnItemPriceEffective.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Description", "Item Price Effective")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Length", "1")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemPriceEffective.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemPriceEffective.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemPriceEffective.ExtendedProperties.Add("Deklarit.InternalName", "ItemPriceEffective")
            MyBase.Columns.Add(Me.columnItemPriceEffective)
            ' Makes ItemPriceID the key used by Rows.Find and FindByItemPriceID. The key also
            ' implies the uniqueness already set on the column.
            Me.PrimaryKey = New DataColumn() {Me.columnItemPriceID}
            ' Table-level metadata strings, stored beside the schema in the same way as the column
            ' properties.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iItemPrice")
            Me.ExtendedProperties.Add("Description", "iItemPrice")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub
        
        ''' <summary>
        ''' Calls the base first, so ordinary RowChanged handlers run before the typed event. The
        ''' cast relies on NewRowFromBuilder having produced the row.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iItemPriceRowChanged(Me, New iItemPriceRowChangeEvent(CType(e.Row,iItemPriceRow), e.Action))
        End Sub
        
        ''' <summary>
        ''' Raised before the change takes effect. An exception from a typed handler propagates out
        ''' of the operation that triggered it.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iItemPriceRowChanging(Me, New iItemPriceRowChangeEvent(CType(e.Row,iItemPriceRow), e.Action))
        End Sub
        
        ''' <summary>
        ''' Raised after a delete. The row is then in the Deleted state, so reading its current
        ''' values through the typed properties fails.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iItemPriceRowDeleted(Me, New iItemPriceRowChangeEvent(CType(e.Row,iItemPriceRow), e.Action))
        End Sub
        
        ''' <summary>
        ''' Raised before a delete, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iItemPriceRowDeleting(Me, New iItemPriceRowChangeEvent(CType(e.Row,iItemPriceRow), e.Action))
        End Sub
    End Class
    
    ''' <summary>
    ''' Typed row. Every property goes through the owning table's cached column fields, so those
    ''' must be bound by InitClass or InitVars before any property is used.
    ''' </summary>
    Public Class iItemPriceRow
        Inherits DataRow
        
        Private tableiItemPrice As iItemPriceDataTable
        
        ''' <summary>
        ''' Only the table creates rows, through NewRowFromBuilder. The builder has already attached
        ''' the row to its table, so the typed table reference is captured once here.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiItemPrice = CType(Me.Table,iItemPriceDataTable)
        End Sub
        
        ''' <summary>
        ''' Unlike the other getters, this one has no catch. Auto-increment normally fills the
        ''' value, but a DBNull here surfaces as a plain InvalidCastException.
        ''' </summary>
        Public Property ItemPriceID() As Long
            Get
                ' The result is the value in the current row version; a Deleted row has none to
                ' return.
                Return CType(Me(Me.tableiItemPrice.ItemPriceIDColumn),System.Int64)
            End Get
            Set
                Me(Me.tableiItemPrice.ItemPriceIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' True only for a DBNull value. Reading ItemPriceID is safe to attempt only when this
        ''' returns False.
        ''' </summary>
        Public Function IsItemPriceIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemPriceIDColumn)
        End Function
        
        ''' <summary>
        ''' A DBNull value makes the cast throw InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as inner exception. Callers should test
        ''' IsItemIDNull first.
        ''' </summary>
        Public Property ItemID() As Long
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemIDColumn),System.Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set
                ' Assigning to an attached row raises the table's Changing and Changed events, and
                ' the value is checked against the column type.
                Me(Me.tableiItemPrice.ItemIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' The only way to test for a missing ItemID without triggering the exception in the
        ''' getter.
        ''' </summary>
        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemIDColumn)
        End Function
        
        ''' <summary>
        ''' A detached row accepts the null. An attached row rejects it because the column disallows
        ''' nulls, at the latest when an open edit ends.
        ''' </summary>
        Public Sub SetItemIDNull()
            Me(Me.tableiItemPrice.ItemIDColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same pattern as ItemID: DBNull becomes StrongTypingException, and
        ''' IsItemPriceEffectiveDateNull is the guard.
        ''' </summary>
        Public Property ItemPriceEffectiveDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemPriceEffectiveDateColumn),System.DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemPriceEffectiveDate because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemPriceEffectiveDateColumn) = value
            End Set
        End Property
        
        Public Function IsItemPriceEffectiveDateNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemPriceEffectiveDateColumn)
        End Function
        
        ''' <summary>
        ''' Subject to the same non-null rule as SetItemIDNull once the row is in the table.
        ''' </summary>
        Public Sub SetItemPriceEffectiveDateNull()
            Me(Me.tableiItemPrice.ItemPriceEffectiveDateColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Decimal accessor with the same DBNull-to-StrongTypingException handling. The stored
        ''' value comes back unrounded.
        ''' </summary>
        Public Property ItemCost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemCostColumn),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCost because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemCostColumn) = value
            End Set
        End Property
        
        Public Function IsItemCostNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemCostColumn)
        End Function
        
        ''' <summary>
        ''' Subject to the same non-null rule as SetItemIDNull once the row is in the table.
        ''' </summary>
        Public Sub SetItemCostNull()
            Me(Me.tableiItemPrice.ItemCostColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same pattern as ItemCost, reading the average-cost column.
        ''' </summary>
        Public Property ItemAverageCost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemAverageCostColumn),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemAverageCost because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemAverageCostColumn) = value
            End Set
        End Property
        
        Public Function IsItemAverageCostNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemAverageCostColumn)
        End Function
        
        Public Sub SetItemAverageCostNull()
            Me(Me.tableiItemPrice.ItemAverageCostColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Same pattern as ItemCost, reading the sale-price column.
        ''' </summary>
        Public Property ItemSalePrice() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceColumn),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePrice because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceColumn) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceColumn)
        End Function
        
        Public Sub SetItemSalePriceNull()
            Me(Me.tableiItemPrice.ItemSalePriceColumn) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' The five level properties below repeat the ItemCost pattern, each tied to its own cached
        ''' column field.
        ''' </summary>
        Public Property ItemSalePriceLevel1() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceLevel1Column),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePriceLevel1 because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceLevel1Column) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceLevel1Null() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceLevel1Column)
        End Function
        
        Public Sub SetItemSalePriceLevel1Null()
            Me(Me.tableiItemPrice.ItemSalePriceLevel1Column) = System.Convert.DBNull
        End Sub
        
        Public Property ItemSalePriceLevel2() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceLevel2Column),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePriceLevel2 because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceLevel2Column) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceLevel2Null() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceLevel2Column)
        End Function
        
        Public Sub SetItemSalePriceLevel2Null()
            Me(Me.tableiItemPrice.ItemSalePriceLevel2Column) = System.Convert.DBNull
        End Sub
        
        Public Property ItemSalePriceLevel3() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceLevel3Column),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePriceLevel3 because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceLevel3Column) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceLevel3Null() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceLevel3Column)
        End Function
        
        Public Sub SetItemSalePriceLevel3Null()
            Me(Me.tableiItemPrice.ItemSalePriceLevel3Column) = System.Convert.DBNull
        End Sub
        
        Public Property ItemSalePriceLevel4() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceLevel4Column),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePriceLevel4 because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceLevel4Column) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceLevel4Null() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceLevel4Column)
        End Function
        
        Public Sub SetItemSalePriceLevel4Null()
            Me(Me.tableiItemPrice.ItemSalePriceLevel4Column) = System.Convert.DBNull
        End Sub
        
        Public Property ItemSalePriceLevel5() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemSalePriceLevel5Column),System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemSalePriceLevel5 because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemSalePriceLevel5Column) = value
            End Set
        End Property
        
        Public Function IsItemSalePriceLevel5Null() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemSalePriceLevel5Column)
        End Function
        
        Public Sub SetItemSalePriceLevel5Null()
            Me(Me.tableiItemPrice.ItemSalePriceLevel5Column) = System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Boolean accessor. A DBNull value raises StrongTypingException rather than returning
        ''' False.
        ''' </summary>
        Public Property ItemPriceEffective() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableiItemPrice.ItemPriceEffectiveColumn),System.Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemPriceEffective because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableiItemPrice.ItemPriceEffectiveColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Guard for the getter above; a new row from NewiItemPriceRow returns True here until the
        ''' flag is set.
        ''' </summary>
        Public Function IsItemPriceEffectiveNull() As Boolean
            Return Me.IsNull(Me.tableiItemPrice.ItemPriceEffectiveColumn)
        End Function
        
        ''' <summary>
        ''' Subject to the same non-null rule as SetItemIDNull once the row is in the table.
        ''' </summary>
        Public Sub SetItemPriceEffectiveNull()
            Me(Me.tableiItemPrice.ItemPriceEffectiveColumn) = System.Convert.DBNull
        End Sub
    End Class
    
    ''' <summary>
    ''' Event arguments for the four typed row events. The row and action are captured when the
    ''' event is raised and never change afterwards.
    ''' </summary>
    Public Class iItemPriceRowChangeEvent
        Inherits EventArgs
        
        Private eventRow As iItemPriceRow
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As iItemPriceRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        ''' <summary>
        ''' The same row object the table holds, not a copy, so changes made through it reach the
        ''' table.
        ''' </summary>
        Public ReadOnly Property Row() As iItemPriceRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        ''' <summary>
        ''' The DataRowAction reported by the base event, such as Add, Change or Delete.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature shared by the four typed row events. The sender is the iItemPriceDataTable that
    ''' raised the event.
    ''' </summary>
    Public Delegate Sub iItemPriceRowChangeEventHandler(ByVal sender As Object, ByVal e As iItemPriceRowChangeEvent)
End Class
