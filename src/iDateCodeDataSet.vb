' Holds one in-memory table of date codes, each with an Int64 key, a description of at most 50
' characters and an active flag, together with the typed table, row and event-argument classes
' nested inside it. Construction builds the table and its columns between BeginInit and EndInit,
' and caches the table and column objects in fields. InitVars rebinds those fields whenever the
' tables are replaced by cloning, XML reading, deserialization or removal from the collection.
' Rows made by the table are always iDateCodeRow instances, whose properties read cells through
' the cached columns of the owning table. Row events from the base DataTable are raised again as
' typed events.
#Region "System Imports"
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
#End Region

''' <summary>
''' The Serializable attribute lets the object pass through the SerializationInfo constructor below,
''' which rebuilds the schema before restoring data.
''' </summary>
<Serializable()> _
Public Class iDateCodeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single table, set by InitClassBase and refreshed by InitVars; it
    ''' becomes Nothing once no table named "iDateCode" is left, because the CType of a failed name
    ''' lookup yields Nothing.
    ''' </summary>
    Private tableiDateCode As iDateCodeDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so serialization writes the schema along with the data unless a
    ''' caller changes this through the overridden property.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iDateCode() As iDateCodeDataTable
        Get
            ' Can return Nothing after the table has been removed from Tables, because
            ' SchemaChanged then calls InitVars and the name lookup finds nothing.
            Return Me.tableiDateCode
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Dim schemaChangedHandler As CollectionChangeEventHandler
        ' BeginInit and EndInit bracket the schema build, so the table and its columns are added
        ' as one initialization step.
        Me.BeginInit()
        Me.InitClass()
        ' The handler is attached only after InitClass has added the table, and one handler serves
        ' both the Tables and the Relations collections.
        schemaChangedHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overridden so the mode can be stored per instance; ReadXmlSerializable and the serialization
    ''' constructor read the mode that was actually used through DetermineSchemaSerializationMode.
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
    ''' Shadowed only to hide the collection from designer serialization; it returns the same base
    ''' collection.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' With DefaultValue True, a designer persists this property only when it is set to False.
    ''' </summary>
    <DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Uses InitClassBase alone, so a set built this way gets the table and namespace but none of
    ''' the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As DataSet
        Dim cln As iDateCodeDataSet = CType(MyBase.Clone, iDateCodeDataSet)
        ' Rebinds the clone's table and column fields to the objects the clone actually holds;
        ' without this they could point at tables that belong to another instance.
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in the next two members keeps designers from writing the tables,
    ''' the relations and the typed table property out one by one.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiDateCode() As Boolean
        Return False
    End Function

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With the schema included, the XML is first read into a plain DataSet, and this set is
        ' then rebuilt from it. Otherwise the XML is read straight into the existing typed schema.
        If Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            ' Reset clears all tables and relations, so stale tables cannot survive into the
            ' rebuilt set.
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("iDateCode")) Is Nothing) Then
                ' The typed table is added before Merge so that merged rows land in it and are
                ' created as iDateCodeRow; the copy constructor copies only table-level settings,
                ' and Merge then supplies the columns.
                Me.Tables.Add(New iDateCodeDataTable(ds.Tables("iDateCode")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in the columns, constraints and rows of the parsed
            ' set, along with any extra tables it contains.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Reset and Merge replaced the table objects, so the cached fields must be rebound
            ' before any typed access.
            Me.InitVars()
        Else
            ' Extended properties are cleared first, so values read from the XML replace those set
            ' by InitClass.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New MemoryStream
        ' The schema is written into a memory stream, and the stream is rewound to position 0 so
        ' the reader parses from the start and not from the end.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the table reference is refreshed and the table's own column
    ''' fields are left as they are; the binary deserialization path uses this.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableiDateCode = CType(MyBase.Tables("iDateCode"), iDateCodeDataTable)
        If initTable Then
            If (Not (Me.tableiDateCode) Is Nothing) Then
                Me.tableiDateCode.InitVars()
            End If
        End If
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Only removals trigger a refresh. Adding a table does not update tableiDateCode, whose
        ' value changes only through InitVars or InitClassBase.
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Builds a new iDateCodeDataSet, adds its full schema to xs and returns a complex type whose
    ''' only content is an xs:any element in the set's namespace, so the real structure is resolved
    ''' from the added schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As iDateCodeDataSet = New iDateCodeDataSet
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
    ''' Signature shared by the four typed row events that iDateCodeDataTable raises.
    ''' </summary>
    Public Delegate Sub iDateCodeRowChangeEventHandler(ByVal sender As Object, ByVal e As iDateCodeRowChangeEvent)

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False tells the base not to build the schema itself, because the branches below
        ' rebuild it.
        MyBase.New(info, context, False)
        ' In binary form the base constructor has already restored the tables, so only the cached
        ' table reference needs rebinding before the handlers are attached.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In XML form the schema arrives as a string under the "XmlSchema" key and is read here
        ' before any data is loaded.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors ReadXmlSerializable, but it reads only the schema; the rows are loaded afterward
        ' by GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iDateCode")) Is Nothing) Then
                Me.Tables.Add(New iDateCodeDataTable(ds.Tables("iDateCode")))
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
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the tables that the branches above have just set up, so
        ' it must come after the schema is in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' The handlers are attached last, so tables added while rebuilding do not reach
        ' SchemaChanged.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Extended properties live in a Hashtable-based collection whose Add throws on a duplicate
    ''' key, so InitClass must run only once per instance; the constructor guarantees this.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "iDateCodeDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2151")
        Me.ExtendedProperties.Add("DataSetName", "iDateCodeDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiDateCodeDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iDateCode")
        Me.ExtendedProperties.Add("ObjectDescription", "iDateCode")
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
    ''' Sets the set name and namespace, then creates the table, whose own constructor builds the
    ''' columns, and registers it.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iDateCodeDataSet"
        Me.Namespace = "http://www.tempuri.org/iDateCode"
        Me.tableiDateCode = New iDateCodeDataTable
        MyBase.Tables.Add(Me.tableiDateCode)
    End Sub

    ''' <summary>
    ''' Typed table with three fixed columns and DateCodeID as primary key; enumeration goes over
    ''' Rows, and each item is an iDateCodeRow.
    ''' </summary>
    <Serializable()> _
    Public Class iDateCodeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The three column fields are set either by InitClass, when the columns are created, or by
        ''' InitVars, which looks them up by name in an existing table.
        ''' </summary>
        Private columnDateCodeID As DataColumn

        Private columnDateCodeDescription As DataColumn

        Private columnDateCodeIsActive As DataColumn


        Public Sub New()
            MyBase.New()
            ' TableName is set before InitClass, so the name already holds when the schema is
            ' built.
            Me.TableName = "iDateCode"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a table that must belong to a DataSet, since its
        ''' DataSet is read without a null check. Columns are not copied here; callers add them
        ''' through Merge.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' CaseSensitive, Locale and Namespace are set only where the source table overrides
            ' its DataSet, so in other cases they follow whatever set this table joins; Locale is
            ' compared by its culture name.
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
        ''' After the base restores the columns from serialized data, InitVars points the cached
        ''' fields at them.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted that are still in the
        ''' collection before AcceptChanges.
        ''' </summary>
        <BrowsableAttribute(False)> _
            Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As iDateCodeRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row an iDateCodeRow; an
                ' index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iDateCodeRow)
            End Get
        End Property

        Public ReadOnly Property DateCodeIDColumn() As DataColumn
            Get
                Return Me.columnDateCodeID
            End Get
        End Property

        Public ReadOnly Property DateCodeDescriptionColumn() As DataColumn
            Get
                Return Me.columnDateCodeDescription
            End Get
        End Property

        Public ReadOnly Property DateCodeIsActiveColumn() As DataColumn
            Get
                Return Me.columnDateCodeIsActive
            End Get
        End Property

        Public Event iDateCodeRowChanged As iDateCodeRowChangeEventHandler

        Public Event iDateCodeRowChanging As iDateCodeRowChangeEventHandler

        Public Event iDateCodeRowDeleted As iDateCodeRowChangeEventHandler

        Public Event iDateCodeRowDeleting As iDateCodeRowChangeEventHandler

        Public Overloads Sub AddiDateCodeRow(ByVal row As iDateCodeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' DateCodeID is left to auto-increment: with seed -1 and step -1 the first new row gets
        ''' -1, the next -2 and so on. A description longer than 50 characters is rejected when it
        ''' is assigned.
        ''' </summary>
        Public Overloads Function AddiDateCodeRow(ByVal dateCodeDescription As String, ByVal dateCodeIsActive As Boolean) As iDateCodeRow
            Dim r As iDateCodeRow = CType(Me.NewRow, iDateCodeRow)
            r("DateCodeDescription") = dateCodeDescription
            r("DateCodeIsActive") = dateCodeIsActive
            Me.Rows.Add(r)
            Return r
        End Function

        ''' <summary>
        ''' Returns a detached row whose description and active flag hold DBNull. Both must be set
        ''' before the row is added, because the columns disallow nulls.
        ''' </summary>
        Public Function NewiDateCodeRow() As iDateCodeRow
            Dim r As iDateCodeRow = CType(Me.NewRow, iDateCodeRow)
            Return r
        End Function

        ''' <summary>
        ''' Every NewRow call comes through here, which is why casting any row of this table to
        ''' iDateCodeRow is valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iDateCodeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iDateCodeRow)
        End Function

        Public Function FindByDateCodeID(ByVal dateCodeID As Long) As iDateCodeRow
            ' Searches the primary key set in InitClass and returns Nothing when no row has that
            ' ID.
            Return CType(Me.Rows.Find(New Object() {dateCodeID}), iDateCodeRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Base Clone copies the schema into a new instance of this type; InitVars then binds the
        ''' column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iDateCodeDataTable = CType(MyBase.Clone, iDateCodeDataTable)
            cln.InitVars()
            Return cln
        End Function

        Friend Sub InitVars()

            ' Looks up by column name, so a field stays Nothing if the column is missing, for
            ' example when the table was built by the copy constructor and not yet merged.
            Me.columnDateCodeID = MyBase.Columns("DateCodeID")
            Me.columnDateCodeDescription = MyBase.Columns("DateCodeDescription")
            Me.columnDateCodeIsActive = MyBase.Columns("DateCodeIsActive")

        End Sub

        Public Sub InitClass()

            ' Int64 key that may not be null and must be unique. It counts down from -1, so
            ' locally created IDs never equal a zero or positive ID already in the table.
            Me.columnDateCodeID = New DataColumn("DateCodeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnDateCodeID.AllowDBNull = False
            Me.columnDateCodeID.Caption = "Date Code ID"
            Me.columnDateCodeID.Unique = True
            Me.columnDateCodeID.AutoIncrement = True
            Me.columnDateCodeID.AutoIncrementSeed = -1
            Me.columnDateCodeID.AutoIncrementStep = -1
            ' The extended properties are only stored strings; none of them change how the column
            ' validates values.
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDateCodeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("IsKey", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnDateCodeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnDateCodeID.ExtendedProperties.Add("Description", "Date Code ID")
            Me.columnDateCodeID.ExtendedProperties.Add("Length", "12")
            Me.columnDateCodeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnDateCodeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnDateCodeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDateCodeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDateCodeID.ExtendedProperties.Add("Deklarit.InternalName", "DateCodeID")
            MyBase.Columns.Add(Me.columnDateCodeID)
            Me.columnDateCodeDescription = New DataColumn("DateCodeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnDateCodeDescription.AllowDBNull = False
            Me.columnDateCodeDescription.Caption = "Date Code Description"
            ' The MaxLength of 50 is enforced on every assignment. A DBNull default with
            ' AllowDBNull False means a row cannot be added until a description is supplied.
            Me.columnDateCodeDescription.MaxLength = 50
            Me.columnDateCodeDescription.DefaultValue = DBNull.Value
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDateCodeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnDateCodeDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnDateCodeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Description", "Date Code Description")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Length", "50")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnDateCodeDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDateCodeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDateCodeDescription.ExtendedProperties.Add("Deklarit.InternalName", "DateCodeDescription")
            MyBase.Columns.Add(Me.columnDateCodeDescription)
            Me.columnDateCodeIsActive = New DataColumn("DateCodeIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnDateCodeIsActive.AllowDBNull = False
            Me.columnDateCodeIsActive.Caption = "Date Code Is Active"
            ' As with the description, a DBNull default forces callers to set the flag explicitly
            ' before the row is added.
            Me.columnDateCodeIsActive.DefaultValue = DBNull.Value
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Description", "Date Code Is Active")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Length", "1")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Decimals", "0")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDateCodeIsActive.ExtendedProperties.Add("Deklarit.InternalName", "DateCodeIsActive")
            MyBase.Columns.Add(Me.columnDateCodeIsActive)
            ' Must come after the key column has been added to Columns, because a primary key can
            ' only use columns of this table; FindByDateCodeID depends on it.
            Me.PrimaryKey = New DataColumn() {Me.columnDateCodeID}

            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iDateCode")
            Me.ExtendedProperties.Add("Description", "iDateCode")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first, so listeners on the plain RowChanged event see the
            ' change before the typed iDateCodeRowChanged event fires. The three handlers below
            ' use the same order.
            MyBase.OnRowChanged(e)
            RaiseEvent iDateCodeRowChanged(Me, New iDateCodeRowChangeEvent(CType(e.Row, iDateCodeRow), e.Action))

        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iDateCodeRowChanging(Me, New iDateCodeRowChangeEvent(CType(e.Row, iDateCodeRow), e.Action))

        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iDateCodeRowDeleted(Me, New iDateCodeRowChangeEvent(CType(e.Row, iDateCodeRow), e.Action))

        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iDateCodeRowDeleting(Me, New iDateCodeRowChangeEvent(CType(e.Row, iDateCodeRow), e.Action))

        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely and does not leave it marked
        ''' Deleted, so no pending delete remains for it.
        ''' </summary>
        Public Sub RemoveiDateCodeRow(ByVal row As iDateCodeRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Returns a complex type made of any number of lax XML Schema elements followed by at
        ''' least one diffgram element, with fixed attributes naming the set's namespace and this
        ''' table type; the full set schema is added to xs first.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As iDateCodeDataSet = New iDateCodeDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny expresses an unbounded maximum.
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
            attribute2.FixedValue = "iDateCodeDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write cells through the column objects cached on its
    ''' owning table.
    ''' </summary>
    Public Class iDateCodeRow
        Inherits DataRow

        ''' <summary>
        ''' Cached when the row is built, so every property goes through the column references that
        ''' the owning table's InitVars keeps current.
        ''' </summary>
        Private tableiDateCode As iDateCodeDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiDateCode = CType(Me.Table, iDateCodeDataTable)
        End Sub


        Public Property DateCodeID() As Long
            Get
                ' Not wrapped like the other getters: a DBNull here raises InvalidCastException
                ' directly, though auto-increment gives every new row a value.
                Return CType(Me(Me.tableiDateCode.DateCodeIDColumn), Long)
            End Get
            Set(ByVal Value As Long)
                Me(Me.tableiDateCode.DateCodeIDColumn) = Value
            End Set
        End Property


        Public Function IsDateCodeIDNull() As Boolean
            Return Me.IsNull(Me.tableiDateCode.DateCodeIDColumn)
        End Function


        Public Property DateCodeDescription() As String
            Get
                ' DBNull can appear on a detached row from NewiDateCodeRow. The
                ' InvalidCastException from casting it is turned into a StrongTypingException that
                ' names the field.
                Try
                    Return CType(Me(Me.tableiDateCode.DateCodeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DateCodeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableiDateCode.DateCodeDescriptionColumn) = Value
            End Set
        End Property


        Public Function IsDateCodeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiDateCode.DateCodeDescriptionColumn)
        End Function


        Public Sub SetDateCodeDescriptionNull()
            ' Works on a detached row; on a row already in the table it is rejected, because the
            ' column disallows nulls.
            Me(Me.tableiDateCode.DateCodeDescriptionColumn) = DBNull.Value
        End Sub


        Public Property DateCodeIsActive() As Boolean
            Get
                ' Same null handling as DateCodeDescription: a DBNull cell fails the Boolean cast
                ' and is reported as a StrongTypingException.
                Try
                    Return CType(Me(Me.tableiDateCode.DateCodeIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DateCodeIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableiDateCode.DateCodeIsActiveColumn) = Value
            End Set
        End Property


        Public Function IsDateCodeIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableiDateCode.DateCodeIsActiveColumn)
        End Function


        Public Sub SetDateCodeIsActiveNull()
            ' Like SetDateCodeDescriptionNull, this is accepted only while the row is detached,
            ' because the column disallows nulls.
            Me(Me.tableiDateCode.DateCodeIsActiveColumn) = DBNull.Value
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction of a change; both are fixed at construction and
    ''' exposed read-only.
    ''' </summary>
    Public Class iDateCodeRowChangeEvent
        Inherits EventArgs

        Private eventRow As iDateCodeRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iDateCodeRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iDateCodeRow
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
