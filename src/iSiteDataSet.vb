' Holds an in-memory, serializable copy of iSite rows as a typed DataSet with one table, which has
' a Long SiteID key and a SiteName string column of at most 250 characters. The default
' constructor builds the table through InitClass and InitClassBase. The deserialization paths
' (binary, XML with schema, XML without schema) and Clone instead rebuild or reuse tables and then
' call InitVars to point the cached table and column fields at whatever objects now sit in Tables.
' The nested row type reads and writes through those cached column fields. The table turns base
' row events into typed events that carry an iSiteRow and its DataRowAction.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class iSiteDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' This cached reference must be refreshed by InitVars whenever the Tables collection is
    ''' rebuilt or changed, or it goes on pointing at a table that is no longer part of this
    ''' DataSet.
    ''' </summary>
    Private tableiSite As iSiteDataTable

    ''' <summary>
    ''' IncludeSchema is the default. ReadXmlSerializable and the serialization constructor check
    ''' the incoming mode to choose how they rebuild the table.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iSite() As iSiteDataTable
        Get
            Return Me.tableiSite
        End Get
    End Property

    ''' <summary>
    ''' BeginInit/EndInit wrap the schema build. The handlers are attached only once the iSite table
    ''' exists, and they react only to removals.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub


    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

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

    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the name, namespace and iSite table; the ExtendedProperties that InitClass
    ''' adds are not recreated here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema into a new instance of this type; InitVars then binds its
    ''' fields to the clone's own table and columns.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As iSiteDataSet = CType(MyBase.Clone(), iSiteDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False for tables, relations and iSite keeps designer serialization from emitting
    ''' them, because every constructor rebuilds them itself.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiSite() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema, the XML is read into a plain DataSet first. The iSite table is then
    ''' wrapped in a typed table and the data is merged in. Without a schema, the XML is read
    ''' straight into this instance, which already has its typed table.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            ' If the XML has no iSite table, no typed table is added, and InitVars leaves
            ' tableiSite as Nothing.
            If (Not (ds.Tables("iSite")) Is Nothing) Then
                Me.Tables.Add(New iSiteDataTable(ds.Tables("iSite")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets the merge create the columns on the empty typed table,
            ' which the copying constructor does not create, and then fill in the rows.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written into a memory stream. The stream is rewound to position 0 so that
    ''' XmlSchema.Read parses it from the start rather than from the end of what was just written.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False only rebinds tableiSite and skips column rebinding. The binary path uses this
    ''' because the table's own deserialization constructor has already called its InitVars.
    ''' </summary>
    Friend Overloads Sub InitVars(initTable As Boolean)
        ' Casting a missing table name yields Nothing, so tableiSite becomes Nothing rather than
        ' throwing.
        Me.tableiSite = CType(MyBase.Tables("iSite"), iSiteDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiSite) Is Nothing) Then
                Me.tableiSite.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a rebind, so when the iSite table is removed from Tables, tableiSite
    ''' is reset to Nothing.
    ''' </summary>
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this DataSet's schema to the given set and returns a complex type whose sequence holds
    ''' a single wildcard element in the DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As iSiteDataSet = New iSiteDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function


    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2236:CallBaseClassMethodsOnISerializableTypes")> _
    Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)

        ' Binary form: the base has already restored the tables, so only the fields and change
        ' handlers need setting up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If

        ' XML form: the schema arrives as a string under the XmlSchema key, and the row data is
        ' loaded afterwards by GetSerializationData.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iSite")) Is Nothing) Then
                Me.Tables.Add(New iSiteDataTable(ds.Tables("iSite")))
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
        Me.GetSerializationData(info, context)

        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' The ExtendedProperties entries are plain string metadata. PropertyCollection.Add throws on a
    ''' duplicate key, so this must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "iSiteDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2272")
        Me.ExtendedProperties.Add("DataSetName", "iSiteDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiSiteDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iSite")
        Me.ExtendedProperties.Add("ObjectDescription", "iSite")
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
    ''' Shared by the default constructor and InitializeDerivedDataSet, this sets the DataSet name
    ''' and namespace and adds a newly built iSite table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iSiteDataSet"
        Me.Namespace = "http://www.tempuri.org/iSite"

        Me.tableiSite = New iSiteDataTable()
        Me.Tables.Add(Me.tableiSite)
    End Sub

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Serializable()> _
    Public Class iSiteDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column fields are set by InitClass on construction and by InitVars after clone or
        ''' deserialization, and the typed row accessors read through them.
        ''' </summary>
        Private columnSiteID As System.Data.DataColumn

        Private columnSiteName As System.Data.DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "iSite"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, and only where they differ from the source's DataSet.
        ''' No columns are created here; the Merge that follows adds them. The source table must
        ''' belong to a DataSet, because its DataSet properties are read.
        ''' </summary>
        Friend Sub New(table As System.Data.DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names rather than by object identity.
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

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Each row is cast to iSiteRow, which holds because NewRowFromBuilder creates every row as
        ''' that type. An out-of-range index throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iSiteRow
            Get
                Return CType(Me.Rows(index), iSiteRow)
            End Get
        End Property

        Public Event iSiteRowChanged As iSiteRowChangeEventHandler

        Public Event iSiteRowChanging As iSiteRowChangeEventHandler

        Public Event iSiteRowDeleted As iSiteRowChangeEventHandler

        Public Event iSiteRowDeleting As iSiteRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the rows as DataRow objects, so callers cast each one to iSiteRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As iSiteDataTable = CType(MyBase.Clone(), iSiteDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Overloads Sub AddiSiteRow(row As iSiteRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached. It joins the table only through AddiSiteRow or Rows.Add,
        ''' and by then SiteName must be set, because the column rejects DBNull.
        ''' </summary>
        Public Function NewiSiteRow() As iSiteRow
            Dim rowiSiteRow As iSiteRow = CType(Me.NewRow(), iSiteRow)
            Return rowiSiteRow
        End Function

        ''' <summary>
        ''' NewRow goes through this override, so every row this table creates is an iSiteRow. The
        ''' casts in Item, NewiSiteRow and the event handlers depend on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iSiteRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSiteRow)
        End Function

        Public Sub RemoveiSiteRow(row As iSiteRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The type is a sequence of any number of elements from the XSD namespace followed by one
        ''' required diffgram element. Fixed attributes name the DataSet namespace and the table
        ''' type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As iSiteDataSet = New iSiteDataSet()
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
            attribute2.FixedValue = "iSiteDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2236:CallBaseClassMethodsOnISerializableTypes")> _
        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' The base restores the columns from the serialized data, and InitVars then looks them
            ' up by name.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property SiteIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSiteID
            End Get
        End Property

        Public ReadOnly Property SiteNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnSiteName
            End Get
        End Property

        ''' <summary>
        ''' SiteID is not passed, because auto-increment fills it. In a new table, successive calls
        ''' get -1, then -2, then -3, following the seed and step of -1.
        ''' </summary>
        Public Overloads Function AddiSiteRow(siteName As String) As iSiteRow
            Dim rowiSiteRow As iSiteRow = CType(Me.NewRow(), iSiteRow)
            rowiSiteRow("SiteName") = siteName
            Me.Rows.Add(rowiSiteRow)
            Return rowiSiteRow
        End Function

        ''' <summary>
        ''' Looks up the row through the SiteID primary key and returns Nothing when no row has that
        ''' key.
        ''' </summary>
        Public Function FindBySiteID(siteID As Long) As iSiteRow
            Return CType(Me.Rows.Find(New Object() {siteID}), iSiteRow)
        End Function

        ''' <summary>
        ''' Columns are looked up by name, so a missing column leaves its field as Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSiteID = MyBase.Columns("SiteID")
            Me.columnSiteName = MyBase.Columns("SiteName")
        End Sub

        Public Sub InitClass()
            ' SiteID is non-null, unique and auto-incrementing. It becomes the primary key once
            ' both columns are added.
            Me.columnSiteID = New System.Data.DataColumn("SiteID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnSiteID.AllowDBNull = False
            Me.columnSiteID.Caption = "Site ID"
            Me.columnSiteID.Unique = True
            Me.columnSiteID.AutoIncrement = True
            Me.columnSiteID.AutoIncrementSeed = -1
            Me.columnSiteID.AutoIncrementStep = -1
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSiteID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnSiteID.ExtendedProperties.Add("IsKey", "true")
            Me.columnSiteID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSiteID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnSiteID.ExtendedProperties.Add("Description", "Site ID")
            Me.columnSiteID.ExtendedProperties.Add("Length", "12")
            Me.columnSiteID.ExtendedProperties.Add("Decimals", "0")
            Me.columnSiteID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnSiteID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnSiteID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSiteID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSiteID.ExtendedProperties.Add("Deklarit.InternalName", "SiteID")
            Me.Columns.Add(Me.columnSiteID)
            Me.columnSiteName = New System.Data.DataColumn("SiteName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnSiteName.AllowDBNull = False
            Me.columnSiteName.Caption = "Name"
            ' Assigning a string longer than 250 characters throws rather than truncating.
            Me.columnSiteName.MaxLength = 250
            ' Together with AllowDBNull = False, a DBNull default means a row added without
            ' SiteName set is rejected.
            Me.columnSiteName.DefaultValue = System.Convert.DBNull
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSiteName.ExtendedProperties.Add("IsKey", "false")
            Me.columnSiteName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSiteName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSiteName.ExtendedProperties.Add("Description", "Name")
            Me.columnSiteName.ExtendedProperties.Add("Length", "250")
            Me.columnSiteName.ExtendedProperties.Add("Decimals", "0")
            Me.columnSiteName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSiteName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSiteName.ExtendedProperties.Add("Deklarit.InternalName", "SiteName")
            Me.Columns.Add(Me.columnSiteName)
            ' Setting the primary key is what lets FindBySiteID use Rows.Find.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnSiteID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iSite")
            Me.ExtendedProperties.Add("Description", "iSite")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

        ''' <summary>
        ''' The base event is raised first. The typed event is raised only when at least one handler
        ''' is attached, checked through the compiler-generated backing field; each typed event gets
        ''' a new iSiteRowChangeEvent that wraps the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.iSiteRowChangedEvent) Is Nothing) Then
                RaiseEvent iSiteRowChanged(Me, New iSiteRowChangeEvent(CType(e.Row, iSiteRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.iSiteRowChangingEvent) Is Nothing) Then
                RaiseEvent iSiteRowChanging(Me, New iSiteRowChangeEvent(CType(e.Row, iSiteRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.iSiteRowDeletedEvent) Is Nothing) Then
                RaiseEvent iSiteRowDeleted(Me, New iSiteRowChangeEvent(CType(e.Row, iSiteRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.iSiteRowDeletingEvent) Is Nothing) Then
                RaiseEvent iSiteRowDeleting(Me, New iSiteRowChangeEvent(CType(e.Row, iSiteRow), e.Action))
            End If
        End Sub

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSiteRow
        Inherits System.Data.DataRow

        Private tableiSite As iSiteDataTable

        ''' <summary>
        ''' The owning table is cached once as iSiteDataTable, so every accessor reaches its column
        ''' fields without casting again.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiSite = CType(Me.Table, iSiteDataTable)
        End Sub

        Public Property SiteID() As Long
            Get
                ' A DBNull value fails this cast with InvalidCastException, which unlike SiteName
                ' is not wrapped, so check IsSiteIDNull when that can happen.
                Return CType(Me(Me.tableiSite.SiteIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiSite.SiteIDColumn) = value
            End Set
        End Property

        Public Function IsSiteIDNull() As Boolean
            Return Me.IsNull(Me.tableiSite.SiteIDColumn)
        End Function

        Public Property SiteName() As String
            Get
                ' A DBNull value fails the string cast, and that failure is rethrown as
                ' StrongTypingException with the original as its inner exception.
                Try
                    Return CType(Me(Me.tableiSite.SiteNameColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value SiteName because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tableiSite.SiteNameColumn) = value
            End Set
        End Property

        Public Function IsSiteNameNull() As Boolean
            Return Me.IsNull(Me.tableiSite.SiteNameColumn)
        End Function

        Public Sub SetSiteNameNull()
            Me(Me.tableiSite.SiteNameColumn) = System.Convert.DBNull
        End Sub

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class iSiteRowChangeEvent
        Inherits System.EventArgs

        ''' <summary>
        ''' The row and action are fixed in the constructor and exposed only through read-only
        ''' properties.
        ''' </summary>
        Private eventRow As iSiteRow

        Private eventAction As System.Data.DataRowAction

        Public Sub New(row As iSiteRow, action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iSiteRow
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

    ''' <summary>
    ''' Handler signature shared by the four typed row events on iSiteDataTable.
    ''' </summary>
    Public Delegate Sub iSiteRowChangeEventHandler(sender As Object, e As iSiteRowChangeEvent)

End Class
