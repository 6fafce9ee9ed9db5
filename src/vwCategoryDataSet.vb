' A strongly typed ADO.NET DataSet holding one table, iCategory, with an Int64 CategoryID column
' and a String CategoryDescription column capped at 100 characters. The outer class builds the
' table in InitClassBase and keeps a cached reference in tableiCategory, which InitVars refreshes
' whenever the table may have been replaced: after Clone, after XML or binary deserialization, and
' when a table or relation is removed. The nested iCategoryDataTable creates its columns in
' InitClass and caches them in fields that the typed iCategoryRow accessors read, so those fields
' must be bound before any row property is used. Row notifications from the base DataTable are
' re-raised as typed events carrying an iCategoryRowChangeEvent.
Option Strict Off
Option Explicit On

Imports System


<System.Serializable()> _
Public Class vwCategoryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached typed table; Nothing until InitClassBase or InitVars assigns it, and it reflects
    ''' whichever of those ran last rather than a live lookup in Tables.
    ''' </summary>
    Private tableiCategory As iCategoryDataTable

    ''' <summary>
    ''' Backing field for SchemaSerializationMode; instances start with IncludeSchema until a caller
    ''' sets another mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iCategory() As iCategoryDataTable
        Get
            Return Me.tableiCategory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Schema setup is bracketed by BeginInit and EndInit so InitClass builds the table and its
        ' annotations as one initialization.
        Me.BeginInit()
        Me.InitClass()
        ' The handler is attached only after InitClass, so adding the iCategory table during setup
        ' never reaches SchemaChanged; the same handler serves both the Tables and Relations
        ' collections.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Tables and Relations are shadowed only to hide them from designer serialization; both pass
    ''' straight through to the base collections.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) marks true as the designer default; reads and writes go directly to the
    ''' base property.
    ''' </summary>
    <Global.System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Runs only InitClassBase, so the dataset-level extended properties that InitClass adds are
    ''' not set on this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As DataSet
        ' InitVars rebinds tableiCategory and the table's column fields to the clone's own
        ' objects, so typed accessors on the clone work against its table.
        Dim cln As vwCategoryDataSet = CType(MyBase.Clone, vwCategoryDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in the two functions below keeps Tables, Relations and iCategory
    ''' out of designer code serialization.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiCategory() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Takes one of two paths. When the XML carries a schema, it is read into a plain DataSet,
    ''' iCategory is rebuilt as the typed table, dataset settings are copied, and Merge brings in
    ''' columns, rows and any other tables. Otherwise extended properties are cleared and the XML is
    ''' read into this instance directly.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the table collection first, so adding a typed iCategory below does not
            ' collide with an existing table of the same name.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("iCategory")) Is Nothing) Then
                ' The typed constructor copies only table-level settings, not columns; the columns
                ' and rows arrive through the Merge call below.
                Me.Tables.Add(New iCategoryDataTable(ds.Tables("iCategory")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create the columns the freshly wrapped table
            ' lacks and add tables this class does not model; preserveChanges False takes incoming
            ' values.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces the schema by writing it to memory and parsing it back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinding is required; without it the reader would start at the end of the stream and
        ' find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A missing table yields Nothing here, but a table named iCategory that is not an
        ' iCategoryDataTable makes CType throw InvalidCastException.
        Me.tableiCategory = CType(Me.Tables("iCategory"), iCategoryDataTable)
        ' The binary-deserialization constructor passes False and so skips the table's InitVars;
        ' the table's own serialization constructor calls InitVars itself.
        If (initTable = True) Then
            If (Not (Me.tableiCategory) Is Nothing) Then
                Me.tableiCategory.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals refresh the cache; additions are ignored, so a table added later under the
    ''' name iCategory is picked up only when InitVars runs by another route.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a throwaway instance solely to add its schema to xs and to read its Namespace, then
    ''' returns a complex type whose sequence holds a single xs:any element in that namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwCategoryDataSet = New vwCategoryDataSet()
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
    ''' Shared handler signature for the four typed row events that iCategoryDataTable raises.
    ''' </summary>
    Public Delegate Sub iCategoryRowChangeEventHandler(ByVal sender As Object, ByVal e As iCategoryRowChangeEvent)

    ''' <summary>
    ''' Passing False tells the base constructor not to build the schema itself. Binary payloads
    ''' already restore the tables, so only the cache and handlers are set up before returning
    ''' early; other payloads rebuild the schema from the stored XmlSchema string before the data is
    ''' loaded.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors ReadXmlSerializable: the schema is parsed into a plain DataSet, iCategory is
        ' recreated as the typed table, and Merge adds the remaining schema.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iCategory")) Is Nothing) Then
                Me.Tables.Add(New iCategoryDataTable(ds.Tables("iCategory")))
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
            ' With the schema excluded from dataset-level handling, the stored schema text is read
            ' directly into this instance.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Data is loaded only after the schema exists, because rows need their tables and columns
        ' in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    ''' <summary>
    ''' ExtendedProperties is a Hashtable-based collection whose Add throws ArgumentException on a
    ''' duplicate key, so InitClass must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "vwCategoryDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2269")
        Me.ExtendedProperties.Add("DataSetName", "vwCategoryDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwCategoryDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwCategory")
        Me.ExtendedProperties.Add("ObjectDescription", "vwCategory")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "NordaRex")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "iCategory")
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
    ''' Tables.Add throws DuplicateNameException if a table named iCategory is already present, so
    ''' this runs only on an instance that lacks one.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwCategoryDataSet"
        Me.Namespace = "http://www.tempuri.org/vwCategory"
        Me.tableiCategory = New iCategoryDataTable()
        Me.Tables.Add(Me.tableiCategory)
    End Sub

    ''' <summary>
    ''' Typed table whose enumerator and indexer expose the rows as iCategoryRow objects.
    ''' </summary>
    <System.Serializable()> _
    Public Class iCategoryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column fields stay Nothing until InitClass creates the columns or InitVars looks them up
        ''' by name; every typed row accessor reads them.
        ''' </summary>
        Private columnCategoryID As DataColumn
        Private columnCategoryDescription As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass so the table already carries its name when it is added
        ''' to the dataset.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iCategory"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies case sensitivity, locale and namespace only where they differ from the source
        ''' dataset's, so otherwise the table inherits them from whatever dataset it joins.
        ''' table.DataSet must be non-null, and locales are compared by name string.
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
        ''' Browsable(False) hides Count from property grids; the value is simply Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An out-of-range index throws from Rows; the cast holds because NewRowFromBuilder makes
        ''' every row an iCategoryRow.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As iCategoryRow
            Get
                Return CType(Me.Rows(index), iCategoryRow)
            End Get
        End Property

        Public Event iCategoryRowChanged As iCategoryRowChangeEventHandler

        Public Event iCategoryRowChanging As iCategoryRowChangeEventHandler

        Public Event iCategoryRowDeleted As iCategoryRowChangeEventHandler

        Public Event iCategoryRowDeleting As iCategoryRowChangeEventHandler

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As iCategoryDataTable = CType(MyBase.Clone, iCategoryDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewiCategoryRow on this table; Rows.Add throws if it already
        ''' belongs to another table.
        ''' </summary>
        Public Overloads Sub AddiCategoryRow(ByVal row As iCategoryRow)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function NewiCategoryRow() As iCategoryRow
            Dim r As iCategoryRow = CType(Me.NewRow, iCategoryRow)
            Return r
        End Function

        ''' <summary>
        ''' The base NewRow calls this, which is why every row in the table can be cast to
        ''' iCategoryRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iCategoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iCategoryRow)
        End Function

        Public Sub RemoveiCategoryRow(ByVal row As iCategoryRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table as any number of elements in the XML Schema namespace followed by
        ''' one diffgram element, plus fixed namespace and tableTypeName attributes that identify
        ''' the typed table.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwCategoryDataSet = New vwCategoryDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue stands in for an unbounded maxOccurs.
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
            attribute2.FixedValue = "iCategoryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns; InitVars then rebinds the cached column fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property CategoryIDColumn() As DataColumn
            Get
                Return Me.columnCategoryID
            End Get
        End Property

        Public ReadOnly Property CategoryDescriptionColumn() As DataColumn
            Get
                Return Me.columnCategoryDescription
            End Get
        End Property

        ''' <summary>
        ''' ItemArray values are assigned by position, matching the column order from InitClass:
        ''' AddiCategoryRow(5, "Books") gives CategoryID 5 and CategoryDescription "Books". A
        ''' description longer than 100 characters makes the assignment throw ArgumentException.
        ''' </summary>
        Public Overloads Function AddiCategoryRow(ByVal categoryID As Int64, ByVal categoryDescription As String) As iCategoryRow
            Dim rowiCategoryRow As iCategoryRow = CType(Me.NewRow, iCategoryRow)
            rowiCategoryRow.ItemArray = New Object() {categoryID, categoryDescription}
            Me.Rows.Add(rowiCategoryRow)
            Return rowiCategoryRow
        End Function

        ''' <summary>
        ''' Looks the columns up by name; a column that is absent leaves its field Nothing, and the
        ''' typed row accessors then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCategoryID = MyBase.Columns("CategoryID")
            Me.columnCategoryDescription = MyBase.Columns("CategoryDescription")
        End Sub

        Public Sub InitClass()
            ' The empty expression means the column stores values rather than computing them.
            Me.columnCategoryID = New DataColumn("CategoryID", GetType(Int64), "", System.Data.MappingType.Element)
            Me.columnCategoryID.Caption = "Category ID"
            ' The DBNull default means new rows start null, so the CategoryID getter throws
            ' StrongTypingException until a value is set.
            Me.columnCategoryID.DefaultValue = System.Convert.DBNull
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCategoryID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnCategoryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnCategoryID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCategoryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCategoryID.ExtendedProperties.Add("Description", "Category ID")
            Me.columnCategoryID.ExtendedProperties.Add("Length", "12")
            Me.columnCategoryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCategoryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCategoryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCategoryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCategoryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCategoryID.ExtendedProperties.Add("Deklarit.InternalName", "CategoryID")
            ' Columns.Add throws DuplicateNameException on a second call, so InitClass runs once
            ' per table.
            Me.Columns.Add(Me.columnCategoryID)
            Me.columnCategoryDescription = New DataColumn("CategoryDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCategoryDescription.Caption = "Category Description"
            ' MaxLength is enforced on assignment: values longer than 100 characters are rejected
            ' with ArgumentException.
            Me.columnCategoryDescription.MaxLength = 100
            Me.columnCategoryDescription.DefaultValue = System.Convert.DBNull
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCategoryDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnCategoryDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCategoryDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnCategoryDescription.ExtendedProperties.Add("Description", "Category Description")
            Me.columnCategoryDescription.ExtendedProperties.Add("Length", "100")
            Me.columnCategoryDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnCategoryDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCategoryDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCategoryDescription.ExtendedProperties.Add("Deklarit.InternalName", "CategoryDescription")
            Me.Columns.Add(Me.columnCategoryDescription)
            ' Table-level annotations; like the column annotations above, a second Add of the same
            ' key throws ArgumentException.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwCategory")
            Me.ExtendedProperties.Add("Description", "iCategory")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base notification runs first, so handlers of the untyped RowChanged event see the
        ''' change before iCategoryRowChanged subscribers do; the other three overrides follow the
        ''' same order.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iCategoryRowChanged(Me, New iCategoryRowChangeEvent(CType(e.Row, iCategoryRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iCategoryRowChanging(Me, New iCategoryRowChangeEvent(CType(e.Row, iCategoryRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iCategoryRowDeleted(Me, New iCategoryRowChangeEvent(CType(e.Row, iCategoryRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iCategoryRowDeleting(Me, New iCategoryRowChangeEvent(CType(e.Row, iCategoryRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the column fields cached on its owning
    ''' iCategoryDataTable.
    ''' </summary>
    Public Class iCategoryRow
        Inherits DataRow

        Private tableiCategory As iCategoryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table once; every accessor below depends on that table's column
            ' fields being bound.
            Me.tableiCategory = CType(Me.Table, iCategoryDataTable)
        End Sub

        Public Property CategoryID() As Int64
            Get
                Try
                    ' A DBNull value cannot be converted to Int64, and the resulting
                    ' InvalidCastException is rethrown as StrongTypingException; callers check
                    ' IsCategoryIDNull first.
                    Return CType(Me(Me.tableiCategory.CategoryIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CategoryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Int64)
                Me(Me.tableiCategory.CategoryIDColumn) = value
            End Set
        End Property

        Public Function IsCategoryIDNull() As Boolean
            Return Me.IsNull(Me.tableiCategory.CategoryIDColumn)
        End Function

        Public Sub SetCategoryIDNull()
            ' Stores DBNull, after which the CategoryID getter throws until a real value is
            ' assigned.
            Me(Me.tableiCategory.CategoryIDColumn) = System.Convert.DBNull
        End Sub

        Public Property CategoryDescription() As String
            Get
                Try
                    ' CType of DBNull to String throws InvalidCastException in VB, so a null
                    ' description is reported the same way as a null CategoryID.
                    Return CType(Me(Me.tableiCategory.CategoryDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CategoryDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiCategory.CategoryDescriptionColumn) = value
            End Set
        End Property

        Public Function IsCategoryDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiCategory.CategoryDescriptionColumn)
        End Function

        Public Sub SetCategoryDescriptionNull()
            Me(Me.tableiCategory.CategoryDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event arguments pairing the affected typed row with the DataRowAction reported by the base
    ''' DataTable event.
    ''' </summary>
    Public Class iCategoryRowChangeEvent
        Inherits EventArgs

        Private eventRow As iCategoryRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iCategoryRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iCategoryRow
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
