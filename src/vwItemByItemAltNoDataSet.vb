' Defines a strongly typed DataSet with one table, iItem, which has three columns: a 64-bit
' ItemID, an ItemNo string of at most 50 characters, and an integer ItemCheckoutLength. The outer
' class builds its schema through InitClass and InitClassBase and keeps a typed reference to the
' table in tableiItem. InitVars looks that reference up again by name whenever tables are removed,
' the set is cloned or the set is deserialized. The nested iItemDataTable creates and caches its
' columns, and iItemRow reads and writes its fields through those cached columns. Row events from
' the table are raised again as typed iItemRowChangeEvent events, and the XML and binary
' deserialization paths rebuild the typed table before the data is merged in.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


''' <summary>
''' The Serializable attribute, together with the protected (info, context) constructor further
''' down, lets the set pass through runtime serialization.
''' </summary>
<Serializable()> _
Public Class vwItemByItemAltNoDataSet
    Inherits DataSet

    ''' <summary>
    ''' Typed reference to the "iItem" entry in Tables. Every typed access goes through it, so
    ''' InitVars must refresh it whenever that entry is replaced or removed; otherwise it keeps
    ''' pointing at a table that is no longer in the set.
    ''' </summary>
    Private tableiItem As iItemDataTable

    ''' <summary>
    ''' Starts as IncludeSchema; the overriding property below only stores and returns this value.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iItem() As iItemDataTable
        Get
            ' This can be Nothing after XML loading or deserialization, because those paths add
            ' the typed table only when the incoming data contains a table named "iItem".
            Return Me.tableiItem
        End Get
    End Property


    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the schema building. The change handler is attached after
        ' InitClass, but it reacts only to removals, so adding the table here would not trigger
        ' InitVars anyway.
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections: removing any table or relation sends the set back
        ' through InitVars so that the cached table reference stays current.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub


    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the inherited collection from designer serialization but returns the same base
    ''' collection.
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
    ''' Passes straight through to the base property; DefaultValue(True) lets the designer skip
    ''' writing the default.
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
    ''' Rebuilds only the base schema (name, namespace, typed table), without the set-level extended
    ''' properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub


    Public Overrides Function Clone() As DataSet
        ' The base Clone yields an instance of this type. InitVars then points the clone's cached
        ' table and column fields at the clone's own table, not at this instance's.
        Dim cln As vwItemByItemAltNoDataSet = CType(MyBase.Clone, vwItemByItemAltNoDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in the two functions below keeps Tables, Relations and iItem from
    ''' being serialized as separate designer properties.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiItem() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Loads XML into this set and picks one of two paths depending on whether the reader's content
    ''' carries its own schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)

        ' IncludeSchema path: the XML is first read into a plain DataSet, then a typed table shell
        ' and the set-level settings are copied over, and finally the data is merged in.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the set first, so the typed table added next is the only "iItem" and
            ' its name does not collide with the table built by the constructor.
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("iItem")) Is Nothing) Then
                ' The constructor at 252 copies only table-level settings such as name, casing,
                ' locale and prefix, not columns or rows. Columns and data arrive through the
                ' Merge below.
                Me.Tables.Add(New iItemDataTable(ds.Tables("iItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False and MissingSchemaAction.Add, any column or table the
            ' typed shell lacks is added from ds. The typed table therefore ends up with the
            ' schema the XML carried.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Runs after Merge, so the column fields are looked up once the merged columns exist.
            Me.InitVars()
        Else
            ' Without an embedded schema the existing typed schema is kept; only the extended
            ' properties are cleared before the rows are read.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim ms As New System.IO.MemoryStream
        ' The schema is written to an in-memory stream. The stream position must go back to 0
        ' before reading, or the reader would start at the end and find nothing.
        Me.WriteXmlSchema(New XmlTextWriter(ms, Nothing))
        ms.Position = 0
        Return Xml.Schema.XmlSchema.Read(New XmlTextReader(ms), Nothing)
    End Function

    ''' <summary>
    ''' Default overload, which refreshes the table's column fields as well.
    ''' </summary>
    Friend Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing initTable False refreshes only the table reference. The binary path uses it because
    ''' the table's own deserialization constructor has already run its InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' CType gives Nothing when no "iItem" table exists. If a table by that name is not an
        ' iItemDataTable, it throws InvalidCastException.
        Me.tableiItem = CType(MyBase.Tables("iItem"), iItemDataTable)
        If initTable Then
            If (Not (Me.tableiItem) Is Nothing) Then
                Me.tableiItem.InitVars()
            End If
        End If
    End Sub


    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals can leave the cached reference stale. InitVars looks the table up again by
        ' name and gets Nothing if it is gone.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this set's full schema to xs and returns a complex type whose sequence holds a single
    ''' xs:any in the set's namespace. The throwaway instance exists only to produce that schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
        Dim ds As New vwItemByItemAltNoDataSet
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False for constructSchema leaves schema building to this constructor instead of
        ' the base.
        MyBase.New(info, context, False)
        ' Binary format: the base constructor has already restored the tables, so only the cached
        ' reference and the change handlers need setting up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML format the schema travels as text under the "XmlSchema" key, and the rows are
        ' read separately below.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' The same two-way logic as ReadXmlSerializable, except that only the schema is read here:
        ' ds holds tables and columns but no rows yet.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iItem")) Is Nothing) Then
                Me.Tables.Add(New iItemDataTable(ds.Tables("iItem")))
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
            ' ExcludeSchema path: the stored schema text is read straight into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Fills the schema built above with the row data stored in info.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub


    ''' <summary>
    ''' Full construction: the base schema plus descriptive string metadata on the set. Nothing in
    ''' this file reads these extended properties back.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        MyBase.ExtendedProperties.Add("DataAdapterName", "vwItemByItemAltNoDataAdapter")
        MyBase.ExtendedProperties.Add("BigImage", " ")
        MyBase.ExtendedProperties.Add("SmallImage", " ")
        MyBase.ExtendedProperties.Add("Image", " ")
        MyBase.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2297")
        MyBase.ExtendedProperties.Add("DataSetName", "vwItemByItemAltNoDataSet")
        MyBase.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwItemByItemAltNoDataAdapter")
        MyBase.ExtendedProperties.Add("ObjectName", "vwItemByItemAltNo")
        MyBase.ExtendedProperties.Add("ObjectDescription", "vwItemByItemAltNo")
        MyBase.ExtendedProperties.Add("ObjectType", "DataProvider")
        MyBase.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        MyBase.ExtendedProperties.Add("NameSpace", "NordaRex")
        MyBase.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        MyBase.ExtendedProperties.Add("CachePriority", "Medium")
        MyBase.ExtendedProperties.Add("DefaultBusinessComponent", "iItem")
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
    ''' Shared by InitClass and InitializeDerivedDataSet. Creating the typed table also builds its
    ''' three columns, and the table is cached before being added to Tables.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "vwItemByItemAltNoDataSet"
        MyBase.Namespace = "http://www.tempuri.org/vwItemByItemAltNo"
        Me.tableiItem = New iItemDataTable
        MyBase.Tables.Add(Me.tableiItem)
    End Sub


    <System.Serializable()> _
    Public Class iItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable


        ''' <summary>
        ''' The three column fields are set by InitClass when the table is built and looked up again
        ''' by name in InitVars after cloning or deserialization.
        ''' </summary>
        Private columnItemID As DataColumn

        Private columnItemNo As DataColumn

        Private columnItemCheckoutLength As DataColumn

        Public Sub New()
            MyBase.New()
            MyBase.TableName = "iItem"
            Me.BeginInit()
            ' InitClass is called inside BeginInit/EndInit so the columns are set up as one
            ' initialization block.
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Builds an empty typed shell from an untyped table. Casing, locale and namespace are
        ''' copied only when they differ from the source set's, so otherwise they keep following
        ''' whichever set this table joins. table.DataSet must not be Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                MyBase.CaseSensitive = table.CaseSensitive
            End If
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
        ''' Browsable(False) hides this row count from property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As iItemRow
            Get
                ' An index out of range throws from Rows. The cast holds because every row comes
                ' from NewRowFromBuilder.
                Return CType(Me.Rows(index), iItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Each of these four events is raised by the matching On* override below, after the base
        ''' DataTable event.
        ''' </summary>
        Public Event iItemRowChanged As iItemRowChangeEventHandler

        Public Event iItemRowChanging As iItemRowChangeEventHandler

        Public Event iItemRowDeleted As iItemRowChangeEventHandler

        Public Event iItemRowDeleting As iItemRowChangeEventHandler


        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates the rows as objects; each one is an iItemRow.
            Return Me.Rows.GetEnumerator
        End Function


        Public Overrides Function Clone() As DataTable
            ' The clone needs InitVars so its column fields refer to its own columns rather than
            ' this table's.
            Dim cln As iItemDataTable = CType(MyBase.Clone, iItemDataTable)
            cln.InitVars()
            Return cln
        End Function


        Public Sub AddiItemRow(ByVal row As iItemRow)
            ' The row should come from NewiItemRow on this table; a row belonging to another table
            ' is rejected by Rows.Add.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiItemRow() As iItemRow
            ' NewRow calls NewRowFromBuilder, so the cast succeeds. The returned row stays
            ' detached until it is added.
            Dim row As iItemRow = CType(Me.NewRow, iItemRow)
            Return row
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            ' This factory ensures that every row this table creates is an iItemRow.
            Return New iItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemRow)
        End Function


        Public Sub RemoveiItemRow(ByVal row As iItemRow)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Describes the table as a complex type with a lax xs:any from the XSD namespace (zero or
        ''' more), one required diffgram element, and fixed attributes naming the set's namespace
        ''' and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
            Dim type As New Xml.Schema.XmlSchemaComplexType
            Dim sequence As New Xml.Schema.XmlSchemaSequence
            Dim ds As New vwItemByItemAltNoDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue on MaxOccurs stands for "unbounded".
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores the columns, and InitVars then caches them by name.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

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

        Public ReadOnly Property ItemCheckoutLengthColumn() As DataColumn
            Get
                Return Me.columnItemCheckoutLength
            End Get
        End Property

        ''' <summary>
        ''' Values are placed in column order ItemID, ItemNo, ItemCheckoutLength. For example,
        ''' AddiItemRow(7, "A-1", 14) stores 7, "A-1", 14. Assigning ItemArray applies column
        ''' checks, so an itemNo longer than 50 characters fails, and Rows.Add raises the changing
        ''' and changed events.
        ''' </summary>
        Public Function AddiItemRow(ByVal itemID As Int64, ByVal itemNo As String, ByVal itemCheckoutLength As Integer) As iItemRow
            Dim rowiItemRow As iItemRow = CType(Me.NewRow, iItemRow)
            rowiItemRow.ItemArray = New Object() {itemID, itemNo, itemCheckoutLength}
            Me.Rows.Add(rowiItemRow)
            Return rowiItemRow
        End Function


        Friend Sub InitVars()
            ' A lookup for a missing column yields Nothing, and the typed row properties that use
            ' it then fail.
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemNo = MyBase.Columns("ItemNo")
            Me.columnItemCheckoutLength = MyBase.Columns("ItemCheckoutLength")
        End Sub

        Public Sub InitClass()
            ' The default value is DBNull for all three columns, so a new row's getters throw
            ' StrongTypingException until values are assigned.
            Me.columnItemID = New DataColumn("ItemID", GetType(Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.columnItemID.DefaultValue = System.Convert.DBNull
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' The extended properties in this method are descriptive strings for other consumers.
            ' Only Caption, MaxLength and DefaultValue affect how the DataColumn behaves.
            Me.columnItemID.ExtendedProperties.Add("AutoNumber", "true")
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
            Me.columnItemNo = New DataColumn("ItemNo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnItemNo.Caption = "Item No"
            ' DataColumn enforces MaxLength on assignment; a 51-character ItemNo is rejected.
            Me.columnItemNo.MaxLength = 50
            Me.columnItemNo.DefaultValue = System.Convert.DBNull
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemNo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnItemNo.ExtendedProperties.Add("Description", "Item No")
            Me.columnItemNo.ExtendedProperties.Add("Length", "50")
            Me.columnItemNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnItemNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemNo.ExtendedProperties.Add("Deklarit.InternalName", "ItemNo")
            MyBase.Columns.Add(Me.columnItemNo)
            Me.columnItemCheckoutLength = New DataColumn("ItemCheckoutLength", GetType(Integer), "", System.Data.MappingType.Element)
            Me.columnItemCheckoutLength.Caption = "Item Checkout Length"
            Me.columnItemCheckoutLength.DefaultValue = System.Convert.DBNull
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("IsKey", "false")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Description", "Item Checkout Length")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Length", "5")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Decimals", "0")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemCheckoutLength.ExtendedProperties.Add("Deklarit.InternalName", "ItemCheckoutLength")
            MyBase.Columns.Add(Me.columnItemCheckoutLength)
            ' Table-level descriptive metadata, also not read anywhere in this file.
            MyBase.ExtendedProperties.Add("ParentLvl", "")
            MyBase.ExtendedProperties.Add("LevelName", "vwItemByItemAltNo")
            MyBase.ExtendedProperties.Add("Description", "iItem")
            MyBase.ExtendedProperties.Add("HasOrder", "false")
            MyBase.ExtendedProperties.Add("OrderAttributes", "")
            MyBase.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub


        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base call comes first, so untyped RowChanged subscribers run before typed ones.
            ' The cast of e.Row holds because every row is an iItemRow.
            MyBase.OnRowChanged(e)
            RaiseEvent iItemRowChanged(Me, New iItemRowChangeEvent(CType(e.Row, iItemRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' Same ordering as above. An exception thrown by an untyped RowChanging subscriber
            ' stops the typed event from firing.
            MyBase.OnRowChanging(e)
            RaiseEvent iItemRowChanging(Me, New iItemRowChangeEvent(CType(e.Row, iItemRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iItemRowDeleted(Me, New iItemRowChangeEvent(CType(e.Row, iItemRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iItemRowDeleting(Me, New iItemRowChangeEvent(CType(e.Row, iItemRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row whose properties read and write through the owning table's cached column fields.
    ''' </summary>
    Public Class iItemRow
        Inherits DataRow

        Private tableiItem As iItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once from the builder, so all property access below
            ' depends on that table's column fields being set.
            Me.tableiItem = CType(Me.Table, iItemDataTable)
        End Sub

        Public Property ItemID() As Int64
            Get
                Try
                    ' A DBNull value fails the cast with InvalidCastException, which is rethrown
                    ' as StrongTypingException. Callers should check IsItemIDNull first.
                    Return (CType(Me(Me.tableiItem.ItemIDColumn), Int64))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Int64)
                ' The typed setter cannot store DBNull; SetItemIDNull is the way to clear the
                ' value.
                Me(Me.tableiItem.ItemIDColumn) = value
            End Set
        End Property


        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiItem.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.tableiItem.ItemIDColumn) = System.Convert.DBNull
        End Sub

        Public Property ItemNo() As String
            Get
                Try
                    ' A DBNull value fails the conversion to String in the same way, so
                    ' IsItemNoNull should be checked before reading.
                    Return CType(Me(Me.tableiItem.ItemNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Assignment goes through the column, so the 50-character MaxLength applies here
                ' as well.
                Me(Me.tableiItem.ItemNoColumn) = value
            End Set
        End Property


        Public Function IsItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiItem.ItemNoColumn)
        End Function

        Public Sub SetItemNoNull()
            Me(Me.tableiItem.ItemNoColumn) = System.Convert.DBNull
        End Sub

        Public Property ItemCheckoutLength() As Integer
            Get
                Try
                    ' ItemCheckoutLength is the only column described as allowing nulls, so the
                    ' null check matters most here.
                    Return CType(Me(Me.tableiItem.ItemCheckoutLengthColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCheckoutLength because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiItem.ItemCheckoutLengthColumn) = value
            End Set
        End Property

        Public Function IsItemCheckoutLengthNull() As Boolean
            Return Me.IsNull(Me.tableiItem.ItemCheckoutLengthColumn)
        End Function

        Public Sub SetItemCheckoutLengthNull()
            Me(Me.tableiItem.ItemCheckoutLengthColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event data passed to the four typed row events, carrying the affected row and the
    ''' DataRowAction from the base event.
    ''' </summary>
    Public Class iItemRowChangeEvent
        Inherits EventArgs

        Private eventRow As iItemRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iItemRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iItemRow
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
    ''' Signature shared by all four typed row events of iItemDataTable.
    ''' </summary>
    Public Delegate Sub iItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iItemRowChangeEvent)
End Class
