' Defines a typed DataSet that holds one table, iPallet, with a single Int64 column, PalletID,
' along with its typed row, event-args and delegate types. The DataSet builds its schema in its
' constructor and caches the table in a field. InitVars rebinds that field after cloning, XML
' reading, deserialization or a table removal, and the table does the same for its column field.
' The table creates its rows through NewRowFromBuilder, so they are iPalletRow objects whose
' PalletID property reads and writes through the cached column. Row events from the base DataTable
' are raised again as typed events that carry an iPalletRowChangeEvent.
Imports System


Imports Microsoft.VisualBasic
Imports System.Data
<System.Serializable()> _
Public Class vwPalletByPalletNameDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "iPallet" in Tables. InitVars refreshes it, and it
    ''' becomes Nothing if that table is removed.
    ''' </summary>
    Private tableiPallet As iPalletDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so serialization writes the schema with the data unless a caller
    ''' changes this property.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iPallet() As iPalletDataTable
        Get
            Return Me.tableiPallet
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit wrap the schema build so initialization-time checks run once,
        ' after the table exists.
        Me.BeginInit()
        Me.InitClass()
        ' Handlers are attached only after InitClass, so adding the iPallet table during
        ' construction does not reach SchemaChanged.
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
    ''' Shadowed only to add the Hidden attribute, which keeps designer serializers from writing the
    ''' table collection. The value is still the base collection.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to declare True as the designer default. Reads and writes go straight to the base
    ''' property.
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
    ''' The base DataSet calls this hook to set up the typed schema. It uses InitClassBase rather
    ''' than InitClass, so the extended properties are not added a second time; a duplicate key
    ''' passed to Add would throw.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    Public Overrides Function Clone() As System.Data.DataSet
        ' The base Clone copies the schema into a new instance of this type. InitVars then points
        ' the cached field at the clone's own iPallet table rather than at some other instance.
        Dim cln As vwPalletByPalletNameDataSet = CType(MyBase.Clone, vwPalletByPalletNameDataSet)
        cln.InitVars()
        Return cln
    End Function

    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False tells designer serialization to skip the iPallet property as well as Tables
    ''' and Relations.
    ''' </summary>
    Private Function ShouldSerializeiPallet() As Boolean
        Return False
    End Function

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With an inline schema, the XML is read into a plain DataSet first and then moved across.
        ' Otherwise it is read straight into the existing typed schema.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the tables built in the constructor, so the schema read from the stream
            ' replaces them instead of colliding with them.
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("iPallet")) Is Nothing) Then
                ' The copy constructor gives the typed table only name-level settings and no
                ' columns. The Merge below adds the columns and rows.
                Me.Tables.Add(New iPalletDataTable(ds.Tables("iPallet")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create any columns the typed shell lacks,
            ' including PalletID. Passing False for preserveChanges lets incoming values overwrite
            ' existing ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Runs after Merge because the table's PalletID column exists only once Merge has
            ' added it.
            Me.InitVars()
        Else
            ' Clearing extended properties stops ReadXml from failing on keys that the constructor
            ' already added.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written into memory and parsed back, which yields an XmlSchema object
        ' describing this DataSet.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream. Without this, the reader would start at the end of the written
        ' schema and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False refreshes only the table field and leaves the table's column field alone. The
    ''' binary deserialization path uses this because the table's own deserialization constructor
    ''' already binds its column.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableiPallet = CType(Me.Tables("iPallet"), iPalletDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiPallet) Is Nothing) Then
                Me.tableiPallet.InitVars()
            End If
        End If
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a refresh, so the cached field never keeps pointing at a table
        ' that is no longer in the collection. Additions are ignored.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this DataSet's schema to the given set and returns a complex type whose only content is
    ''' a wildcard element in the DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwPalletByPalletNameDataSet = New vwPalletByPalletNameDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The False argument stops the base class from building the schema itself. The code below
        ' restores it from the serialized payload.
        MyBase.New(info, context, False)
        ' In binary form the base constructor has already restored the tables and data, so only
        ' the cached field and the handlers need setting up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Other formats carry the schema as an XML string under the "XmlSchema" key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ' Only the schema is read here. GetSerializationData loads the rows afterwards into
            ' the tables built from it.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iPallet")) Is Nothing) Then
                Me.Tables.Add(New iPalletDataTable(ds.Tables("iPallet")))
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
        ' Fills the restored tables with the serialized rows. It must run after the schema is in
        ' place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Must run once per instance, because each ExtendedProperties.Add throws if its key is already
    ''' present. The values are plain metadata strings that this code stores but never reads.
    ''' </summary>
    Private Sub InitClass()
        InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwPalletByPalletNameDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2247")
        Me.ExtendedProperties.Add("DataSetName", "vwPalletByPalletNameDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwPalletByPalletNameDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwPalletByPalletName")
        Me.ExtendedProperties.Add("ObjectDescription", "vwPalletByPalletName")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "NordaRex")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "iPallet")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    Private Sub InitClassBase()
        ' Sets the name and namespace that serialized XML and schema output for this DataSet
        ' carry.
        Me.DataSetName = "vwPalletByPalletNameDataSet"
        Me.Namespace = "http://www.tempuri.org/vwPalletByPalletName"
        ' Builds a fresh table with its column and adds it, so a newly built DataSet always
        ' contains an empty iPallet table.
        Me.tableiPallet = New iPalletDataTable
        Me.Tables.Add(Me.tableiPallet)
    End Sub

    <System.Serializable()> _
    Public Class iPalletDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnPalletID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "iPallet"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        ''' <summary>
        ''' Builds a typed shell around a table read from XML. The argument must belong to a
        ''' DataSet, because its DataSet is dereferenced below.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)


            ' Case sensitivity, locale and namespace are copied only when the source table
            ' overrides its DataSet's value. Otherwise the new table keeps inheriting them from
            ' whichever DataSet it joins.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names, so two different CultureInfo instances
            ' for the same culture count as equal.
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
        ''' Browsable(False) hides Count from property grids. It is the plain number of rows in
        ''' Rows, deleted-state rows included.
        ''' </summary>
        <Global.System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Casts the row at the given position. An index outside zero to Count minus one throws as
        ''' Rows does.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iPalletRow
            Get
                Return CType(Me.Rows(index), iPalletRow)
            End Get
        End Property

        Public Event iPalletRowChanged As iPalletRowChangeEventHandler

        Public Event iPalletRowChanging As iPalletRowChangeEventHandler

        Public Event iPalletRowDeleted As iPalletRowChangeEventHandler

        Public Event iPalletRowDeleting As iPalletRowChangeEventHandler

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As iPalletDataTable = CType(MyBase.Clone, iPalletDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds a row that must have come from this table's NewiPalletRow or NewRow. Adding it
        ''' raises the typed change events.
        ''' </summary>
        Public Overloads Sub AddiPalletRow(ByVal row As iPalletRow)
            Me.Rows.Add(row)
        End Sub


        Public Function NewiPalletRow() As iPalletRow
            ' NewRow goes through NewRowFromBuilder, so the cast succeeds. The row is detached
            ' until it is added.
            Dim rowiPalletRow As iPalletRow = CType(Me.NewRow, iPalletRow)
            Return rowiPalletRow
        End Function

        ''' <summary>
        ''' Together with GetRowType, this makes every row this table creates an iPalletRow rather
        ''' than a plain DataRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iPalletRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPalletRow)
        End Function

        Public Sub RemoveiPalletRow(ByVal row As iPalletRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Returns a schema type for a table serialized on its own. It accepts any number of
        ''' optional elements from the XML Schema namespace, followed by a required diffgram
        ''' element, and fixes the namespace and tableTypeName attributes so readers can map the XML
        ''' back to this table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As vwPalletByPalletNameDataSet = New vwPalletByPalletNameDataSet
            ' A throwaway DataSet provides the schema text, which is added to the caller's schema
            ' set.
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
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
            attribute2.FixedValue = "iPalletDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows. InitVars then binds the column field,
        ''' which would otherwise stay Nothing.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property PalletIDColumn() As DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

        Friend Sub InitVars()
            ' Looks the column up by name. If the table has no PalletID column, the field becomes
            ' Nothing and the row accessors fail.
            Me.columnPalletID = Me.Columns("PalletID")
        End Sub

        Public Sub InitClass()
            ' Int64 with an empty expression, so values are stored rather than computed, and
            ' mapped as an XML element.
            Me.columnPalletID = New DataColumn("PalletID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPalletID.Caption = "Pallet ID"
            ' New rows start with PalletID as DBNull until a value is set. Reading the property
            ' before then throws StrongTypingException.
            Me.columnPalletID.DefaultValue = Global.System.Convert.DBNull
            ' These entries are stored as strings only. This code does not turn them into
            ' DataColumn settings such as ReadOnly, AllowDBNull or AutoIncrement.
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPalletID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnPalletID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPalletID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPalletID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPalletID.ExtendedProperties.Add("Description", "Pallet ID")
            Me.columnPalletID.ExtendedProperties.Add("Length", "12")
            Me.columnPalletID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPalletID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPalletID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPalletID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPalletID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.InternalName", "PalletID")
            Me.Columns.Add(Me.columnPalletID)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwPalletByPalletName")
            Me.ExtendedProperties.Add("Description", "iPallet")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first. The typed event is then raised only when it has
            ' subscribers; iPalletRowChangedEvent is the event's implicit backing field, which is
            ' Nothing when no one has subscribed.
            MyBase.OnRowChanged(e)
            If (Not (Me.iPalletRowChangedEvent) Is Nothing) Then
                ' The cast holds for rows this table creates, since NewRowFromBuilder always
                ' returns iPalletRow.
                RaiseEvent iPalletRowChanged(Me, New iPalletRowChangeEvent(CType(e.Row, iPalletRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.iPalletRowChangingEvent) Is Nothing) Then
                RaiseEvent iPalletRowChanging(Me, New iPalletRowChangeEvent(CType(e.Row, iPalletRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.iPalletRowDeletedEvent) Is Nothing) Then
                RaiseEvent iPalletRowDeleted(Me, New iPalletRowChangeEvent(CType(e.Row, iPalletRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.iPalletRowDeletingEvent) Is Nothing) Then
                RaiseEvent iPalletRowDeleting(Me, New iPalletRowChangeEvent(CType(e.Row, iPalletRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Builds a row, fills it positionally through ItemArray, and adds it. The one-element
        ''' array lines up with the table's single column; for example, AddiPalletRow(42) yields a
        ''' row whose PalletID is 42.
        ''' </summary>
        Public Overloads Function AddiPalletRow(ByVal palletID As Long) As iPalletRow
            Dim rowiPalletRow As iPalletRow = CType(Me.NewRow, iPalletRow)
            Dim columnValuesArray() As Object = New Object() {palletID}
            rowiPalletRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowiPalletRow)
            Return rowiPalletRow
        End Function


    End Class

    Public Class iPalletRow
        Inherits DataRow

        Private tableiPallet As iPalletDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning typed table so the property accessors can reach PalletIDColumn
            ' without casting each time.
            Me.tableiPallet = CType(Me.Table, iPalletDataTable)
        End Sub

        Public Property PalletID() As Long
            Get
                Try
                    ' Casting DBNull to Long raises InvalidCastException. That exception is
                    ' wrapped as StrongTypingException so callers learn the value is null;
                    ' IsPalletIDNull lets them check first.
                    Return CType(Me(Me.tableiPallet.PalletIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PalletID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiPallet.PalletIDColumn) = value
            End Set
        End Property

        Public Function IsPalletIDNull() As Boolean
            Return Me.IsNull(Me.tableiPallet.PalletIDColumn)
        End Function

        Public Sub SetPalletIDNull()
            ' Stores DBNull, which makes IsPalletIDNull return True and the PalletID getter throw.
            Me(Me.tableiPallet.PalletIDColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data for the table's typed row events: the affected row and the DataRowAction reported
    ''' by the base event.
    ''' </summary>
    Public Class iPalletRowChangeEvent
        Inherits EventArgs

        Private eventRow As iPalletRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As iPalletRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iPalletRow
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
    ''' Signature shared by all four typed row events of iPalletDataTable.
    ''' </summary>
    Public Delegate Sub iPalletRowChangeEventHandler(ByVal sender As Object, ByVal e As iPalletRowChangeEvent)

End Class
