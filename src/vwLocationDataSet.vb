'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Serializable()> _
Public Class vwLocationDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed handle to the dataset's "iLocation" table. The constructors, Clone, XML reading
    ''' and SchemaChanged reset it through InitVars, so it can be Nothing once that table has been
    ''' removed.
    ''' </summary>
    Private tableiLocation As iLocationDataTable

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode. It starts as IncludeSchema, so
    ''' unless a caller changes it the schema travels with the data.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iLocation() As iLocationDataTable
        Get
            Return Me.tableiLocation
        End Get
    End Property

    ''' <summary>
    ''' BeginInit/EndInit bracket schema construction. InitClass builds the table and columns and
    ''' adds metadata. Only then are the change handlers attached, so building the schema does not
    ''' trigger SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections, but SchemaChanged reacts only to Remove actions,
        ' which re-run InitVars so the cached table field never points at a detached table.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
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
    ''' Shadows the base collection only to hide it from designer serialization. It returns the same
    ''' base collection, so callers see no difference.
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
    ''' DefaultValue(True) lets the designer skip persisting the property while it is True. Get and
    ''' set pass straight through to the base.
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
    ''' Builds the schema through InitClassBase only. The dataset-level extended properties added in
    ''' InitClass are therefore not created on this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As DataSet
        ' The base clone copies the schema into a new vwLocationDataSet. InitVars then rebinds the
        ' clone's table and column fields to the clone's own objects rather than leaving them
        ' unset.
        Dim cln As vwLocationDataSet = CType(MyBase.Clone, vwLocationDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and for Relations keeps these collections out of designer-generated
    ''' code, since the constructor already rebuilds them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiLocation() As Boolean
        Return False
    End Function

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With the schema embedded in the XML, the dataset is cleared and rebuilt from that
        ' schema. Otherwise the XML is read into the existing fixed schema.
        If MyBase.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As New DataSet
            ' The XML goes first into a plain DataSet, so its schema and rows can be copied
            ' selectively instead of overwriting this typed instance directly.
            ds.ReadXml(reader)
            ' The typed table must be added before Merge. Merge then fills this typed table by
            ' name instead of adding a plain DataTable called "iLocation". The copy constructor
            ' copies table settings only, not columns.
            If Not (ds.Tables("iLocation") Is Nothing) Then Me.Tables.Add(New iLocationDataTable(ds.Tables("iLocation")))
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings the columns from the read schema into the typed
            ' table, which starts empty, together with the rows. Passing False means existing
            ' changes are not preserved over incoming ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Column fields are bound only after Merge has created the columns. Before that, the
            ' column properties would return Nothing.
            Me.InitVars()
        Else
            ' Clearing the extended properties before reading keeps ReadXml from adding them a
            ' second time. Those entries are added with Add, which rejects duplicate keys.
            MyBase.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back, producing an XmlSchema object that
        ' describes this dataset's current structure.
        Dim stream As New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream to the start. Without this the reader would begin at the end of the
        ' written schema and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        ' Default form rebinds both the table field and the table's column fields.
        Me.InitVars(True)
    End Sub

    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A missing table yields Nothing. A table named "iLocation" that is not an
        ' iLocationDataTable would make this cast throw InvalidCastException.
        Me.tableiLocation = CType(MyBase.Tables("iLocation"), iLocationDataTable)
        ' Passing False skips column binding. The binary deserialization path does this because
        ' the table's own serialization constructor binds its columns.
        If (initTable = True) Then
            If Not (Me.tableiLocation Is Nothing) Then Me.tableiLocation.InitVars()
        End If
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then Me.InitVars()
    End Sub

    ''' <summary>
    ''' Adds this dataset's full schema to the caller's set. It returns a complex type whose only
    ''' content is a wildcard element in the dataset's namespace, pointing consumers at that added
    ''' schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New vwLocationDataSet
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The final False tells the base not to build the schema, so this constructor builds it
        ' from the serialized data itself.
        MyBase.New(info, context, False)
        ' Binary payloads already carry typed tables. Only the cached field needs rebinding, and
        ' the handlers are attached before returning early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' XML-format payloads store the schema as a string under "XmlSchema". It is rebuilt before
        ' any data is loaded.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' Same rebuild as in ReadXmlSerializable, except only the schema is read here. Rows arrive
        ' afterwards through GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables("iLocation") Is Nothing) Then Me.Tables.Add(New iLocationDataTable(ds.Tables("iLocation")))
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
        ' Data is loaded after the schema exists, so rows land in the typed table's columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    Private Sub InitClass()
        ' The schema comes first, then the dataset-level metadata pairs are added. These Add calls
        ' throw on a duplicate key, so InitClass must run only once per instance.
        Me.InitClassBase()
        'vwLocationDataSet
ExtendedProperties.Add("DataAdapterName", "vwLocationDataAdapter")
ExtendedProperties.Add("BigImage", " ")
ExtendedProperties.Add("SmallImage", " ")
ExtendedProperties.Add("Image", " ")
ExtendedProperties.Add("Deklarit.PermissionBaseId", "2275")
ExtendedProperties.Add("DataSetName", "vwLocationDataSet")
ExtendedProperties.Add("DataAdapterInterfaceName", "IvwLocationDataAdapter")
ExtendedProperties.Add("ObjectName", "vwLocation")
ExtendedProperties.Add("ObjectDescription", "vwLocation")
ExtendedProperties.Add("ObjectType", "DataProvider")
ExtendedProperties.Add("ObjectPath", "\DataProviders")
ExtendedProperties.Add("NameSpace", "NordaRex")
ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
ExtendedProperties.Add("CachePriority", "Medium")
ExtendedProperties.Add("DefaultBusinessComponent", "iLocation")
ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
ExtendedProperties.Add("Deklarit.ExtendedView", "false")
ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
ExtendedProperties.Add("Deklarit.BCForNewOption", "")
ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
ExtendedProperties.Add("Deklarit.LowCardinality", "False")


    End Sub

    Private Sub InitClassBase()
        ' Sets the fixed dataset name and namespace, then creates the single typed table and
        ' registers it, keeping the cached field and the collection entry as the same object.
        Me.DataSetName = "vwLocationDataSet"
        Me.Namespace = "http://www.tempuri.org/vwLocation"
        Me.tableiLocation = New iLocationDataTable
        Me.Tables.Add(Me.tableiLocation)
    End Sub

    <System.Serializable()> _
    Public Class iLocationDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column handles set by InitClass when built from scratch, or by InitVars when the columns
        ''' already exist, for example after cloning or deserialization.
        ''' </summary>
        Private columnLocationID As DataColumn

        Private columnLocationName As DataColumn

        Private columnSiteID As DataColumn

        ''' <summary>
        ''' Builds a complete table with its columns. The name is set before InitClass so the
        ''' metadata lands on a table already named "iLocation".
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iLocation"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Friend Sub New(ByVal table As System.Data.DataTable)
            ' Copies table-level settings from an untyped source table but creates no columns;
            ' Merge supplies them later. The source must belong to a DataSet, since its DataSet is
            ' read here.
            MyBase.New(table.TableName)
            ' Each setting is copied only when it differs from the owning dataset's value. For
            ' example, when both are case-insensitive nothing is set, and the table keeps
            ' following its dataset.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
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

        Public Default ReadOnly Property Item(ByVal index As Integer) As iLocationRow
            Get
                ' The cast always succeeds for rows this table created through NewRowFromBuilder.
                ' An index outside 0 to Count-1 throws from the Rows collection.
                Return CType(Me.Rows(index), iLocationRow)
            End Get
        End Property

        Public Event iLocationRowChanged As iLocationRowChangeEventHandler

        Public Event iLocationRowChanging As iLocationRowChangeEventHandler

        Public Event iLocationRowDeleted As iLocationRowChangeEventHandler

        Public Event iLocationRowDeleting As iLocationRowChangeEventHandler

        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            ' As with the dataset clone, the column fields are rebound so they refer to the
            ' clone's columns, not this table's.
            Dim cln As iLocationDataTable = CType(MyBase.Clone, iLocationDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddiLocationRow(ByVal row As iLocationRow)
            ' The row must come from NewiLocationRow on this table. Adding a row that belongs to
            ' another table, or one already added, is rejected by the Rows collection.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiLocationRow() As iLocationRow
            ' NewRow routes through NewRowFromBuilder, which is why the cast to iLocationRow
            ' holds. The row stays detached, with every column DBNull, until it is added.
            Dim rowiLocationRow As iLocationRow = CType(Me.NewRow, iLocationRow)
            Return rowiLocationRow
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iLocationRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it builds row arrays for this table.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iLocationRow)
        End Function

        Public Sub RemoveiLocationRow(ByVal row As iLocationRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the dataset schema to the set. It then describes the table as any number of schema
        ''' elements followed by one diffgram element, with fixed attributes naming the namespace
        ''' and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence
            Dim ds As New vwLocationDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' MaxOccurs of Decimal.MaxValue means unbounded in System.Xml.Schema, while MinOccurs
            ' 0 lets the element be absent.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iLocationDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The base restores the columns from the payload, and InitVars then binds the typed
            ' column fields to them.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        'Deklarit generated:
        'the table property wraper for the column LocationID
        Public ReadOnly Property LocationIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

        'the table property wraper for the column LocationName
        Public ReadOnly Property LocationNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnLocationName
            End Get
        End Property

        'the table property wraper for the column SiteID
        Public ReadOnly Property SiteIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSiteID
            End Get
        End Property



        ''' <summary>
        ''' Values are assigned by position in column order: LocationID, LocationName, SiteID. For
        ''' example, (7, "Depot", 3) sets LocationID 7, LocationName "Depot" and SiteID 3. The row
        ''' is then added and returned.
        ''' </summary>
        Public Function AddiLocationRow(ByVal locationID As Long, ByVal locationName As String, ByVal siteID As Long) As iLocationRow
            Dim rowiLocationRow As iLocationRow = CType(Me.NewRow, iLocationRow)
            rowiLocationRow.ItemArray = New Object() {locationID, locationName, siteID}
            Me.Rows.Add(rowiLocationRow)
            Return rowiLocationRow
        End Function

        ''' <summary>
        ''' Binds by column name. A column missing from the table leaves its field Nothing, and row
        ''' properties using it will fail.
        ''' </summary>
        Friend Sub InitVars()
            'the table property wraper for the column LocationID
            Me.columnLocationID = MyBase.Columns("LocationID")

            'the table property wraper for the column LocationName
            Me.columnLocationName = MyBase.Columns("LocationName")

            'the table property wraper for the column SiteID
            Me.columnSiteID = MyBase.Columns("SiteID")

        End Sub

        ''' <summary>
        ''' Defines the three columns in the order that AddiLocationRow relies on. Each defaults to
        ''' DBNull, so a new row's typed getters throw until values are set.
        ''' </summary>
        Public Sub InitClass()
            Me.columnLocationID = New DataColumn("LocationID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLocationID.Caption = "Location ID"
            Me.columnLocationID.DefaultValue = System.Convert.DBNull

            'the table property wraper for the column LocationID
Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
Me.columnLocationID.ExtendedProperties.Add("AutoNumber", "true")
Me.columnLocationID.ExtendedProperties.Add("IsKey", "false")
Me.columnLocationID.ExtendedProperties.Add("ReadOnly", "true")
Me.columnLocationID.ExtendedProperties.Add("DeklaritType", "int")
Me.columnLocationID.ExtendedProperties.Add("Description", "Location ID")
Me.columnLocationID.ExtendedProperties.Add("Length", "12")
Me.columnLocationID.ExtendedProperties.Add("Decimals", "0")
Me.columnLocationID.ExtendedProperties.Add("IsDomainAttribute", "true")
Me.columnLocationID.ExtendedProperties.Add("DomainType", "AutoNumberType")
Me.columnLocationID.ExtendedProperties.Add("AllowDBNulls", "false")
Me.columnLocationID.ExtendedProperties.Add("IsInReader", "true")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.Casing", "default")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
Me.columnLocationID.ExtendedProperties.Add("Deklarit.InternalName", "LocationID")
            ' The extended properties above are string pairs kept on the column. Only the
            ' DataColumn settings before them (type, caption, length, default) shape how the
            ' column behaves.
            Me.Columns.Add(Me.columnLocationID)

            Me.columnLocationName = New DataColumn("LocationName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLocationName.Caption = "Location Name"
            ' Enforces the length limit: assigning a LocationName longer than 250 characters
            ' throws.
            Me.columnLocationName.MaxLength = 250
            Me.columnLocationName.DefaultValue = System.Convert.DBNull

            'the table property wraper for the column LocationName
Me.columnLocationName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
Me.columnLocationName.ExtendedProperties.Add("IsKey", "false")
Me.columnLocationName.ExtendedProperties.Add("ReadOnly", "true")
Me.columnLocationName.ExtendedProperties.Add("DeklaritType", "svchar")
Me.columnLocationName.ExtendedProperties.Add("Description", "Location Name")
Me.columnLocationName.ExtendedProperties.Add("Length", "250")
Me.columnLocationName.ExtendedProperties.Add("Decimals", "0")
Me.columnLocationName.ExtendedProperties.Add("AllowDBNulls", "false")
Me.columnLocationName.ExtendedProperties.Add("IsInReader", "true")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.Casing", "default")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
Me.columnLocationName.ExtendedProperties.Add("Deklarit.InternalName", "LocationName")
            Me.Columns.Add(Me.columnLocationName)

            Me.columnSiteID = New DataColumn("SiteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSiteID.Caption = "Site ID"
            Me.columnSiteID.DefaultValue = System.Convert.DBNull

            'the table property wraper for the column SiteID
Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
Me.columnSiteID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
Me.columnSiteID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
Me.columnSiteID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
Me.columnSiteID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
Me.columnSiteID.ExtendedProperties.Add("IsKey", "false")
Me.columnSiteID.ExtendedProperties.Add("ReadOnly", "true")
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

        'Level related properties

Me.ExtendedProperties.Add("ParentLvl", "")
Me.ExtendedProperties.Add("LevelName", "vwLocation")
Me.ExtendedProperties.Add("Description", "iLocation")
Me.ExtendedProperties.Add("HasOrder", "false")
Me.ExtendedProperties.Add("OrderAttributes", "")
Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
            
        End Sub

        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            ' The base event fires first, then the typed event wraps the same row and action. The
            ' same ordering holds for the other three overrides.
            MyBase.OnRowChanged(e)
            RaiseEvent iLocationRowChanged(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iLocationRowChanging(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iLocationRowDeleted(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iLocationRowDeleting(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write this table's three columns through the cached
    ''' column handles.
    ''' </summary>
    Public Class iLocationRow
        Inherits System.Data.DataRow


        Private tableiLocation As iLocationDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table once, so each property can reach the column handles without
            ' a lookup.
            Me.tableiLocation = CType(Me.Table, iLocationDataTable)

        End Sub


        'TABLE PROPERTY WRAPERS

        'the table property wraper for the column LocationID
        Public Property LocationID() As Long
            Get
                Try
                    ' A DBNull value cannot be cast to Int64. The resulting InvalidCastException
                    ' is rethrown as StrongTypingException, so check IsLocationIDNull first.
                    Return CType(Me(Me.tableiLocation.LocationIDColumn), System.Int64)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value LocationID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiLocation.LocationIDColumn) = value
            End Set
        End Property

        'the table property wraper for the column LocationName
        Public Property LocationName() As String
            Get
                Try
                    ' Same DBNull handling as LocationID. An unset name throws
                    ' StrongTypingException instead of returning Nothing.
                    Return CType(Me(Me.tableiLocation.LocationNameColumn), System.String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value LocationName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiLocation.LocationNameColumn) = value
            End Set
        End Property

        'the table property wraper for the column SiteID
        Public Property SiteID() As Long
            Get
                Try
                    ' Same DBNull handling as LocationID. Check IsSiteIDNull before reading.
                    Return CType(Me(Me.tableiLocation.SiteIDColumn), System.Int64)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value SiteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiLocation.SiteIDColumn) = value
            End Set
        End Property



        Public Function IsLocationIDNull() As Boolean
            ' Tests the stored value for DBNull without casting, so it never throws for an unset
            ' column.
            Return Me.IsNull(Me.tableiLocation.LocationIDColumn)
        End Function

        Public Sub SetLocationIDNull()
            ' Stores DBNull, after which the LocationID getter throws until a value is assigned
            ' again.
            Me(Me.tableiLocation.LocationIDColumn) = System.Convert.DBNull
        End Sub

        Public Function IsLocationNameNull() As Boolean
            Return Me.IsNull(Me.tableiLocation.LocationNameColumn)
        End Function

        Public Sub SetLocationNameNull()
            Me(Me.tableiLocation.LocationNameColumn) = System.Convert.DBNull
        End Sub

        Public Function IsSiteIDNull() As Boolean
            Return Me.IsNull(Me.tableiLocation.SiteIDColumn)
        End Function

        Public Sub SetSiteIDNull()
            Me(Me.tableiLocation.SiteIDColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data for the four typed row events. Row and action are fixed at construction and
    ''' exposed read-only.
    ''' </summary>
    Public Class iLocationRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As iLocationRow

        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As iLocationRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iLocationRow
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
    ''' Handler signature shared by the Changed, Changing, Deleted and Deleting row events of
    ''' iLocationDataTable.
    ''' </summary>
    Public Delegate Sub iLocationRowChangeEventHandler(ByVal sender As Object, ByVal e As iLocationRowChangeEvent)

End Class
