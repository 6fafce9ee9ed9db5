' Defines a strongly typed DataSet that holds one table of inventory tracking rows. Each row
' carries a selection flag, 64-bit identifiers for inventory, item, pallet and lot, serial number,
' description and date-code text, and two 32-bit quantities. The outer class builds its schema
' when constructed and caches a reference to its single table. It refreshes that reference through
' InitVars after cloning, after reading XML, after deserializing and whenever a table is removed.
' The nested table class creates and caches its thirteen columns, creates typed rows and re-raises
' the standard row events as typed events. The nested row class reads and writes each column
' through the table's cached column fields and turns a failed DBNull read into a
' StrongTypingException.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Serializable so that the DataSet can be written through the deserialization constructor path
''' further down as well as through XML. All typed members, such as the table, row, event-argument
''' and delegate types, are nested inside this class, so outside code names them as
''' vwTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow and so on.
''' </summary>
<System.Serializable()> _
Public Class vwTempInventoryItemTrackingDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the one table in MyBase.Tables. InitVars keeps it in step with the
    ''' collection. After a Reset or a removal it can briefly be Nothing, until InitVars runs again.
    ''' </summary>
    Private tableiTempInventoryItemTracking As iTempInventoryItemTrackingDataTable

    ''' <summary>
    ''' Content visibility lets a designer serialize the table's contents instead of the property
    ''' reference. The getter returns the cached field rather than looking the table up by name, so
    ''' it is only as current as the last InitVars call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iTempInventoryItemTracking() As iTempInventoryItemTrackingDataTable
        Get
            Return Me.tableiTempInventoryItemTracking
        End Get
    End Property

    ''' <summary>
    ''' Builds the full schema: table, columns and dataset-level extended properties. It then
    ''' subscribes to schema changes so the cached table field can be refreshed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the schema setup as an initialization phase of the
        ' DataSet. InitClass must run inside the bracket so that the table and its columns are in
        ' place before EndInit completes.
        Me.BeginInit()
        Me.InitClass()

        ' One handler instance serves both the Tables and the Relations collections. SchemaChanged
        ' reacts only to Remove actions, so adding tables or relations later does not touch the
        ' cached fields.
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        ' Ends the initialization phase opened by BeginInit. From here on, the table added by
        ' InitClass is reachable both through the typed property and through Tables.
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Exposes the schema serialization mode as a plain read/write property backed by a private
    ''' field. The base class consults this when deciding whether to include the schema in
    ''' serialized output. A freshly created instance reports IncludeSchema, from the field
    ''' initializer below.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to IncludeSchema, so serialized output carries the schema unless a caller sets
    ''' ExcludeSchema. The deserialization constructor resets it to IncludeSchema before reading.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Shadows Tables only to hide it from designer serialization. The getter still returns the
    ''' base collection unchanged, so code that adds or removes tables through it still raises the
    ''' CollectionChanged event this class listens to.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Hidden from designer serialization for the same reason as Tables. The returned collection is
    ''' the base one that the SchemaChanged handler is attached to.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadows EnforceConstraints only to declare True as its designer default value. Reads and
    ''' writes pass straight through to the base property, so constraint checking behaves exactly as
    ''' in a plain DataSet.
    ''' </summary>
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
    ''' Hook the base DataSet calls when it needs the derived schema rebuilt. It calls
    ''' InitClassBase, not InitClass, so the name, namespace and table are recreated without adding
    ''' the dataset-level extended properties a second time.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Base Clone copies the schema without rows into a new instance of this type. The clone's own
    ''' cached fields must then be pointed at the tables it actually holds.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim tmpO As vwTempInventoryItemTrackingDataSet = CType(MyBase.Clone(), vwTempInventoryItemTrackingDataSet)
        ' Without this call, the clone's typed property and its table's column fields could refer
        ' to objects that are not in the clone's Tables and Columns collections.
        tmpO.InitVars()
        Return tmpO
    End Function

    ''' <summary>
    ''' Returning False keeps designer serialization from writing the Tables collection. The typed
    ''' table is recreated by the constructor instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Designer serialization skips Relations. This schema defines no relations of its own.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Suppresses designer serialization of the typed table property. It follows the same naming
    ''' convention as ShouldSerializeTables.
    ''' </summary>
    Private Function ShouldSerializeiTempInventoryItemTracking() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Loads this DataSet from XML when it is read as an XML-serializable object. The two branches
    ''' differ in whether the incoming XML carries its own schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(reader As XmlReader)
        ' The base method inspects the reader to learn whether the document was written with
        ' IncludeSchema. Only in that case is the embedded schema used to rebuild the table.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears all tables and relations. Removing the typed table raises
            ' CollectionChanged with Remove, which runs SchemaChanged and InitVars and sets the
            ' cached table field to Nothing until the table is re-added below.
            Me.Reset()
            ' An untyped DataSet reads both schema and data, so this class can copy what it needs
            ' into typed objects afterwards.
            Dim tmpDs As New DataSet()
            tmpDs.ReadXml(reader)
            ' If the XML has no table of this name, no typed table is added. The typed property
            ' then stays Nothing after InitVars.
            If (Not (tmpDs.Tables("iTempInventoryItemTracking")) Is Nothing) Then
                ' The typed copy constructor copies only table-level settings, such as case
                ' sensitivity, locale, namespace, prefix, capacity and display expression. It
                ' brings no columns or rows. Both arrive through the Merge call further down.
                MyBase.Tables.Add(New iTempInventoryItemTrackingDataTable(tmpDs.Tables("iTempInventoryItemTracking")))
            End If
            ' Dataset-level settings are taken from the XML so that the loaded instance reports
            ' the same name, prefix, namespace, locale, case sensitivity and constraint mode as
            ' the data that was written.
            Me.DataSetName = tmpDs.DataSetName
            Me.Prefix = tmpDs.Prefix
            Me.Namespace = tmpDs.Namespace
            Me.Locale = tmpDs.Locale
            Me.CaseSensitive = tmpDs.CaseSensitive
            ' Set before Merge so that merged rows are checked against constraints only when the
            ' source had checking enabled.
            Me.EnforceConstraints = tmpDs.EnforceConstraints
            ' Merge with MissingSchemaAction.Add adds the columns the empty typed table lacks and
            ' then copies the rows. For example, the typed table starts with zero columns, and
            ' after Merge it has the thirteen columns found in the XML. Passing False for
            ' preserveChanges lets incoming values replace current ones.
            Me.Merge(tmpDs, False, System.Data.MissingSchemaAction.Add)
            ' Must run after Merge. The typed table's column fields are looked up by name, and
            ' those columns only exist once Merge has added them.
            Me.InitVars()
        Else
            ' When the XML was written without a schema, the existing typed table and columns are
            ' kept. Extended properties are cleared before ReadXml so that entries from the stream
            ' do not collide with those added in InitClass.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            ' ReadXml may replace or add tables, so the cached table and column fields are
            ' refreshed afterwards.
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces an XmlSchema object for this DataSet by writing the schema to memory and reading it
    ''' back. GetTypedDataSetSchema and GetTypedTableSchema use it to feed schema sets.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As New System.IO.MemoryStream()
        ' A Nothing encoding makes XmlTextWriter write UTF-8. WriteXmlSchema writes the current
        ' tables, columns and namespace.
        WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream so XmlSchema.Read starts at the first byte just written. Without
        ' this, the reader would start at the end and find no content.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that refreshes both the table reference and the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Rebinds the cached table field by name. initTable controls whether the table's column fields
    ''' are also refreshed. The binary deserialization path passes False because the table's own
    ''' deserialization constructor already runs its InitVars.
    ''' </summary>
    Friend Overloads Sub InitVars(initTable As Boolean)
        ' Tables(name) returns Nothing when no such table exists, and CType then yields Nothing. A
        ' table of that name that is not of the typed class makes CType throw
        ' InvalidCastException.
        Me.tableiTempInventoryItemTracking = CType(MyBase.Tables("iTempInventoryItemTracking"), iTempInventoryItemTrackingDataTable)
        If initTable = True Then
            ' Guards against the Nothing case, for example right after Reset or when XML lacked
            ' this table.
            If (Not (Me.tableiTempInventoryItemTracking) Is Nothing) Then
                Me.tableiTempInventoryItemTracking.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to Remove on Tables or Relations, because a removed table would otherwise leave
    ''' the cached field pointing at an object no longer in the DataSet. Add and Refresh actions are
    ''' ignored.
    ''' </summary>
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds a complex type for use in an external schema set. It creates a fresh instance, adds
    ''' that instance's full schema to xs, and returns a type whose single sequence member is an
    ''' xs:any limited to this DataSet's namespace. Each call constructs a new DataSet only to
    ''' obtain its schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New vwTempInventoryItemTrackingDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        ' Adds the serialized schema of the fresh instance, with its table and thirteen columns,
        ' to the caller's schema set. The xs:any below can then be resolved against it.
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Deserialization constructor used when the DataSet is restored from a SerializationInfo. It
    ''' handles binary-format data separately from XML-format data.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        ' Passing False as the third argument tells the base constructor not to build the schema
        ' itself. This constructor decides below how to rebuild it.
        MyBase.New(info, context, False)
        ' The restored instance starts in IncludeSchema mode whatever mode the writer used.
        ' Callers must set the property again if they need ExcludeSchema on re-serialization.
        Me._schemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' In binary format the base constructor has already restored tables and rows. Here only
        ' the table reference is rebound and the schema handlers attached, and then the method
        ' returns early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' False skips the table's InitVars. The typed table's own deserialization constructor
            ' calls it when that table is restored.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as an XML string under the key XmlSchema. It is read here before the
        ' mode is known because both branches below parse it.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
        ' Mirrors ReadXmlSerializable, but with a schema only. The temporary DataSet gets
        ' structure from the string, and rows come later from GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' A schema without this table leaves the typed property Nothing, as in the XML path.
            If (Not (ds.Tables("iTempInventoryItemTracking")) Is Nothing) Then
                MyBase.Tables.Add(New iTempInventoryItemTrackingDataTable(ds.Tables("iTempInventoryItemTracking")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge adds the columns from the parsed schema to the empty typed table. The
            ' temporary DataSet has no rows, so only structure is copied.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds the typed table field and its column fields after Merge has created the
            ' columns they are looked up by.
            Me.InitVars()
        Else
            ' For ExcludeSchema data, the schema string is read straight into this instance rather
            ' than being copied through a temporary DataSet.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the tables that now exist. Its placement after the schema
        ' steps matters because rows need their columns in place.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, after the schema and data are in place. MyBase.Tables and
        ' Me.Tables are the same collection here, because the shadowing property returns the base
        ' one.
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Full schema setup for the public constructor. It builds the table, then records descriptive
    ''' metadata for the DataSet as name/value string pairs.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        ' ExtendedProperties is a plain hashtable of strings. Nothing in this class reads these
        ' entries back, so they matter only to code that inspects them. Adding a key that already
        ' exists throws, so InitClass must not run twice on one instance.
        Me.ExtendedProperties.Add("DataAdapterName", "vwTempInventoryItemTrackingDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2226")
        Me.ExtendedProperties.Add("DataSetName", "vwTempInventoryItemTrackingDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwTempInventoryItemTrackingDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwTempInventoryItemTracking")
        Me.ExtendedProperties.Add("ObjectDescription", "vwTempInventoryItemTracking")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "NordaRex")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "iTempInventoryItemTracking")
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
    ''' Minimal schema: name, namespace and the one typed table. Both the public constructor,
    ''' through InitClass, and InitializeDerivedDataSet use it.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwTempInventoryItemTrackingDataSet"
        ' The namespace is written into XML and into the schema produced by GetSchemaSerializable,
        ' and the xs:any in GetTypedDataSetSchema is limited to it. Changing it changes which XML
        ' documents this DataSet matches.
        Me.Namespace = "http://www.tempuri.org/vwTempInventoryItemTracking"

        ' The typed table constructor creates all thirteen columns. The field is set before the
        ' table is added so that the cached reference is valid as soon as Tables contains it.
        Me.tableiTempInventoryItemTracking = New iTempInventoryItemTrackingDataTable()
        MyBase.Tables.Add(Me.tableiTempInventoryItemTracking)

    End Sub

    ''' <summary>
    ''' Typed DataTable whose rows are iTempInventoryItemTrackingRow. Column objects are cached in
    ''' private fields that InitClass fills when building and InitVars refreshes from Columns by
    ''' name.
    ''' </summary>
    <System.Serializable()> _
    Public Class iTempInventoryItemTrackingDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        ''' <summary>
        ''' One field per column, in the order InitClass adds them. The row accessors and the column
        ''' properties below read these fields, so they must match the Columns collection after any
        ''' schema change.
        ''' </summary>
        Private columnTempInventoryItemTrackingSelected As DataColumn
        Private columnInventoryID As DataColumn
        Private columnTempInventoryItemTrackingID As DataColumn
        Private columnInventoryItemTrackingID As DataColumn
        Private columnItemID As DataColumn
        Private columnSerialNumber As DataColumn
        Private columnPalletID As DataColumn
        Private columnPalletDescription As DataColumn
        Private columnLotID As DataColumn
        Private columnLotDescription As DataColumn
        Private columnDateCode As DataColumn
        Private columnQuantity As DataColumn
        Private columnCheckOutQuantity As DataColumn

        ''' <summary>
        ''' Creates the table with its fixed name and builds all columns and table metadata. This is
        ''' the constructor used when the schema is built from scratch in InitClassBase.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The name is set before InitClass because the outer DataSet and InitVars look the
            ' table up by this exact string.
            Me.TableName = "iTempInventoryItemTracking"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copy constructor used when a table read from XML or a schema is re-created as this typed
        ''' class. It copies settings only, with no columns or rows. The source table must belong to
        ''' a DataSet, since its DataSet property is dereferenced without a check.
        ''' </summary>
        Friend Sub New(table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity is copied only when it differs from the containing DataSet's
            ' setting. Otherwise the new table keeps inheriting the value from whichever DataSet
            ' it joins.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared through their names. A table whose culture matches the source
            ' DataSet's gets no explicit locale and so follows its new DataSet.
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            ' The namespace follows the same rule as locale and case sensitivity: it is copied
            ' only when the source table overrides its DataSet's namespace.
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, minimum capacity and display expression are copied unconditionally, because
            ' they have no DataSet-level value to inherit.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from property browsers. It reports the row count, including rows marked Deleted,
        ''' since it reads Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer over Rows. An index outside 0 to Count-1 throws from the row collection. A
        ''' row that is not the typed class makes DirectCast throw InvalidCastException.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTempInventoryItemTrackingRow
            Get
                Return DirectCast(Rows(index), iTempInventoryItemTrackingRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the DataTable row events. The overrides of OnRowChanged and its
        ''' siblings at the end of this class raise them after the base event has fired.
        ''' </summary>
        Public Event iTempInventoryItemTrackingRowChanged As iTempInventoryItemTrackingRowChangeEventHandler

        Public Event iTempInventoryItemTrackingRowChanging As iTempInventoryItemTrackingRowChangeEventHandler

        Public Event iTempInventoryItemTrackingRowDeleted As iTempInventoryItemTrackingRowChangeEventHandler

        Public Event iTempInventoryItemTrackingRowDeleting As iTempInventoryItemTrackingRowChangeEventHandler

        ''' <summary>
        ''' Enumerates Rows, so a For Each over the table yields DataRow objects that are in fact
        ''' typed rows. This includes rows in the Deleted state.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Base Clone copies the structure into a new instance of this class. InitVars then points
        ''' the copy's column fields at the copy's own columns instead of leaving them unset.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iTempInventoryItemTrackingDataTable = CType(MyBase.Clone(), iTempInventoryItemTrackingDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Appends an already created row. The row must come from NewiTempInventoryItemTrackingRow
        ''' on this same table, and it must not already belong to a table, or Rows.Add throws.
        ''' </summary>
        Public Sub AddiTempInventoryItemTrackingRow(row As iTempInventoryItemTrackingRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the result is a typed row. It is detached, and
        ''' every column holds DBNull until it is set, because each column's DefaultValue is DBNull.
        ''' </summary>
        Public Function NewiTempInventoryItemTrackingRow() As iTempInventoryItemTrackingRow
            Dim rowiTempInventoryItemTrackingRow As iTempInventoryItemTrackingRow = CType(Me.NewRow(), iTempInventoryItemTrackingRow)
            Return rowiTempInventoryItemTrackingRow
        End Function

        ''' <summary>
        ''' Makes every row this table creates, from NewRow, loading or merging, an
        ''' iTempInventoryItemTrackingRow. The typed indexer and event overrides rely on that when
        ''' casting.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New iTempInventoryItemTrackingRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type this table produces, consistent with
        ''' NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(vwTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow)
        End Function

        ''' <summary>
        ''' Removes the row from the collection outright, rather than marking it Deleted as
        ''' DataRow.Delete would. After this the row is detached and no change is left to send
        ''' anywhere.
        ''' </summary>
        Public Sub RemoveiTempInventoryItemTrackingRow(row As iTempInventoryItemTrackingRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds a complex type describing this table for an external schema set. It first adds
        ''' the full DataSet schema to xs, then describes a sequence of any XML Schema content
        ''' followed by a diffgram element, with fixed attributes naming the namespace and table
        ''' type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As vwTempInventoryItemTrackingDataSet = New vwTempInventoryItemTrackingDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            ' First xs:any: zero or more elements from the XML Schema namespace, processed laxly.
            ' This is where an inline schema can appear.
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            ' Second xs:any: exactly one element from the diffgram namespace, processed laxly.
            ' MinOccurs is 1 and MaxOccurs is left at its default of 1.
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            ' The namespace attribute is fixed to the DataSet's namespace read from the fresh
            ' instance, so the table type matches only documents in that namespace.
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            ' Fixes tableTypeName to the class name of this table, which ties the described XML to
            ' this typed table.
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iTempInventoryItemTrackingDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' Deserialization constructor. The base call restores columns and rows, and InitVars then
        ''' binds the column fields to them by name. Without it, every row accessor would use
        ''' Nothing columns.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' The column properties from here to CheckOutQuantityColumn expose the cached DataColumn
        ''' objects. Callers can use them for indexing, expressions or binding without repeating
        ''' column name strings.
        ''' </summary>
        Public ReadOnly Property TempInventoryItemTrackingSelectedColumn() As DataColumn
            Get
                Return Me.columnTempInventoryItemTrackingSelected
            End Get
        End Property

        Public ReadOnly Property InventoryIDColumn() As DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Public ReadOnly Property TempInventoryItemTrackingIDColumn() As DataColumn
            Get
                Return Me.columnTempInventoryItemTrackingID
            End Get
        End Property

        Public ReadOnly Property InventoryItemTrackingIDColumn() As DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property SerialNumberColumn() As DataColumn
            Get
                Return Me.columnSerialNumber
            End Get
        End Property

        Public ReadOnly Property PalletIDColumn() As DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

        Public ReadOnly Property PalletDescriptionColumn() As DataColumn
            Get
                Return Me.columnPalletDescription
            End Get
        End Property

        Public ReadOnly Property LotIDColumn() As DataColumn
            Get
                Return Me.columnLotID
            End Get
        End Property

        Public ReadOnly Property LotDescriptionColumn() As DataColumn
            Get
                Return Me.columnLotDescription
            End Get
        End Property

        Public ReadOnly Property DateCodeColumn() As DataColumn
            Get
                Return Me.columnDateCode
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property

        Public ReadOnly Property CheckOutQuantityColumn() As DataColumn
            Get
                Return Me.columnCheckOutQuantity
            End Get
        End Property

        ''' <summary>
        ''' Creates, fills and appends a row in one call. The ItemArray positions must follow the
        ''' column order InitClass used. For example, (True, 10, 1, 5, 7, "SN1", 3, "P", 4, "L",
        ''' "D1", 20, 2) puts True in TempInventoryItemTrackingSelected, 10 in InventoryID and so
        ''' on, ending with CheckOutQuantity = 2. A string longer than 50 characters makes the
        ''' assignment throw. This overload cannot leave a value-typed column DBNull.
        ''' </summary>
        Public Function AddiTempInventoryItemTrackingRow(tempInventoryItemTrackingSelected As Boolean, inventoryID As Int64, tempInventoryItemTrackingID As Int64, inventoryItemTrackingID As Int64, itemID As Int64, serialNumber As String, palletID As Int64, palletDescription As String, lotID As Int64, lotDescription As String, dateCode As String, quantity As Integer, checkOutQuantity As Integer) As iTempInventoryItemTrackingRow
            Dim rowiTempInventoryItemTrackingRow As iTempInventoryItemTrackingRow = CType(Me.NewRow(), iTempInventoryItemTrackingRow)
            rowiTempInventoryItemTrackingRow.ItemArray = New Object() {tempInventoryItemTrackingSelected, inventoryID, tempInventoryItemTrackingID, inventoryItemTrackingID, itemID, serialNumber, palletID, palletDescription, lotID, lotDescription, dateCode, quantity, checkOutQuantity}
            ' The row is appended only after all values are set. A failed ItemArray assignment
            ' therefore leaves the table unchanged.
            Me.Rows.Add(rowiTempInventoryItemTrackingRow)
            Return rowiTempInventoryItemTrackingRow
        End Function

        ''' <summary>
        ''' Rebinds every column field by name. Columns(name) returns Nothing for a missing name, so
        ''' a schema that lacks a column leaves its field Nothing, and that row's accessors then
        ''' have no column to use.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTempInventoryItemTrackingSelected = MyBase.Columns("TempInventoryItemTrackingSelected")
            Me.columnInventoryID = MyBase.Columns("InventoryID")
            Me.columnTempInventoryItemTrackingID = MyBase.Columns("TempInventoryItemTrackingID")
            Me.columnInventoryItemTrackingID = MyBase.Columns("InventoryItemTrackingID")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnSerialNumber = MyBase.Columns("SerialNumber")
            Me.columnPalletID = MyBase.Columns("PalletID")
            Me.columnPalletDescription = MyBase.Columns("PalletDescription")
            Me.columnLotID = MyBase.Columns("LotID")
            Me.columnLotDescription = MyBase.Columns("LotDescription")
            Me.columnDateCode = MyBase.Columns("DateCode")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnCheckOutQuantity = MyBase.Columns("CheckOutQuantity")
        End Sub

        ''' <summary>
        ''' Builds the thirteen columns in a fixed order and attaches descriptive metadata to each
        ''' as string pairs. It finishes with table-level metadata. It is public, but adding a
        ''' column whose name already exists throws, so it is meant to run once, from the
        ''' constructor.
        ''' </summary>
        Public Sub InitClass()
            ' The flag column is Boolean. The empty expression string means the column is stored,
            ' not computed, and MappingType.Element writes it as a child element in XML.
            Me.columnTempInventoryItemTrackingSelected = New DataColumn("TempInventoryItemTrackingSelected", GetType(Boolean), "", MappingType.Element)
            Me.columnTempInventoryItemTrackingSelected.Caption = "Temp Inventory Item Tracking Selected"
            ' DBNull as the default means a new row has no value here until one is set. Reading
            ' the typed property before that throws StrongTypingException.
            Me.columnTempInventoryItemTrackingSelected.DefaultValue = Convert.DBNull
            ' These extended properties are only stored strings. The DataColumn's own AllowDBNull,
            ' ReadOnly and Unique settings are left at their defaults by this code, so the entries
            ' describe the column without constraining it.
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("IsKey", "false")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Description", "Temp Inventory Item Tracking Selected")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Length", "1")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Decimals", "0")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTempInventoryItemTrackingSelected.ExtendedProperties.Add("Deklarit.InternalName", "TempInventoryItemTrackingSelected")
            ' The column is added after its metadata is complete. The order of these Add calls
            ' fixes the ItemArray positions used by AddiTempInventoryItemTrackingRow.
            MyBase.Columns.Add(Me.columnTempInventoryItemTrackingSelected)
            ' Int64 column. The identifier columns, for pallet and lot as well, use Int64, while
            ' the two quantity columns use Integer, so typed setters reject values of the wrong
            ' width at compile time.
            Me.columnInventoryID = New DataColumn("InventoryID", GetType(Int64), "", MappingType.Element)
            Me.columnInventoryID.Caption = "Inventory ID"
            Me.columnInventoryID.DefaultValue = Convert.DBNull
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnInventoryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnInventoryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryID.ExtendedProperties.Add("Description", "Inventory ID")
            Me.columnInventoryID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryID.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnInventoryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryID")
            MyBase.Columns.Add(Me.columnInventoryID)
            Me.columnTempInventoryItemTrackingID = New DataColumn("TempInventoryItemTrackingID", GetType(Int64), "", MappingType.Element)
            Me.columnTempInventoryItemTrackingID.Caption = "Temp Inventory Item Tracking ID"
            Me.columnTempInventoryItemTrackingID.DefaultValue = Convert.DBNull
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' This identifier column carries an AutoNumber entry that the other identifier columns
            ' lack. As with the rest of the metadata, it is a stored string. AutoIncrement on the
            ' DataColumn is not set here, so new rows receive no value automatically.
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("IsKey", "false")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Description", "Temp Inventory Item Tracking ID")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Length", "12")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Decimals", "0")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTempInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.InternalName", "TempInventoryItemTrackingID")
            MyBase.Columns.Add(Me.columnTempInventoryItemTrackingID)
            Me.columnInventoryItemTrackingID = New DataColumn("InventoryItemTrackingID", GetType(Int64), "", MappingType.Element)
            Me.columnInventoryItemTrackingID.Caption = "Inventory Item Tracking ID"
            Me.columnInventoryItemTrackingID.DefaultValue = Convert.DBNull
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Description", "Inventory Item Tracking ID")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryItemTrackingID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryItemTrackingID")
            MyBase.Columns.Add(Me.columnInventoryItemTrackingID)
            Me.columnItemID = New DataColumn("ItemID", GetType(Int64), "", MappingType.Element)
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
            Me.columnItemID.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnItemID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnItemID.ExtendedProperties.Add("Deklarit.InternalName", "ItemID")
            MyBase.Columns.Add(Me.columnItemID)
            ' String column with MaxLength 50. Setting a 51-character serial number through the
            ' property or ItemArray throws, while 50 characters are accepted.
            Me.columnSerialNumber = New DataColumn("SerialNumber", GetType(String), "", MappingType.Element)
            Me.columnSerialNumber.Caption = "Serial Number"
            Me.columnSerialNumber.MaxLength = 50
            Me.columnSerialNumber.DefaultValue = Convert.DBNull
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnSerialNumber.ExtendedProperties.Add("IsKey", "false")
            Me.columnSerialNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnSerialNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSerialNumber.ExtendedProperties.Add("Description", "Serial Number")
            Me.columnSerialNumber.ExtendedProperties.Add("Length", "50")
            Me.columnSerialNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnSerialNumber.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnSerialNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSerialNumber.ExtendedProperties.Add("Deklarit.InternalName", "SerialNumber")
            MyBase.Columns.Add(Me.columnSerialNumber)
            Me.columnPalletID = New DataColumn("PalletID", GetType(Int64), "", MappingType.Element)
            Me.columnPalletID.Caption = "Pallet ID"
            Me.columnPalletID.DefaultValue = Convert.DBNull
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPalletID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPalletID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPalletID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPalletID.ExtendedProperties.Add("Description", "Pallet ID")
            Me.columnPalletID.ExtendedProperties.Add("Length", "12")
            Me.columnPalletID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPalletID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPalletID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPalletID.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPalletID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPalletID.ExtendedProperties.Add("Deklarit.InternalName", "PalletID")
            MyBase.Columns.Add(Me.columnPalletID)
            ' Same 50-character limit as SerialNumber. The Length entry in the metadata repeats
            ' that number as text.
            Me.columnPalletDescription = New DataColumn("PalletDescription", GetType(String), "", MappingType.Element)
            Me.columnPalletDescription.Caption = "Pallet Description"
            Me.columnPalletDescription.MaxLength = 50
            Me.columnPalletDescription.DefaultValue = Convert.DBNull
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPalletDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnPalletDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPalletDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPalletDescription.ExtendedProperties.Add("Description", "Pallet Description")
            Me.columnPalletDescription.ExtendedProperties.Add("Length", "50")
            Me.columnPalletDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnPalletDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPalletDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPalletDescription.ExtendedProperties.Add("Deklarit.InternalName", "PalletDescription")
            MyBase.Columns.Add(Me.columnPalletDescription)
            Me.columnLotID = New DataColumn("LotID", GetType(Int64), "", MappingType.Element)
            Me.columnLotID.Caption = "Lot ID"
            Me.columnLotID.DefaultValue = Convert.DBNull
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnLotID.ExtendedProperties.Add("IsKey", "false")
            Me.columnLotID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnLotID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnLotID.ExtendedProperties.Add("Description", "Lot ID")
            Me.columnLotID.ExtendedProperties.Add("Length", "12")
            Me.columnLotID.ExtendedProperties.Add("Decimals", "0")
            Me.columnLotID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnLotID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnLotID.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnLotID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLotID.ExtendedProperties.Add("Deklarit.InternalName", "LotID")
            MyBase.Columns.Add(Me.columnLotID)
            ' String column limited to 50 characters, matching its Length metadata.
            Me.columnLotDescription = New DataColumn("LotDescription", GetType(String), "", MappingType.Element)
            Me.columnLotDescription.Caption = "Lot Description"
            Me.columnLotDescription.MaxLength = 50
            Me.columnLotDescription.DefaultValue = Convert.DBNull
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnLotDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnLotDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnLotDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLotDescription.ExtendedProperties.Add("Description", "Lot Description")
            Me.columnLotDescription.ExtendedProperties.Add("Length", "50")
            Me.columnLotDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnLotDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnLotDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLotDescription.ExtendedProperties.Add("Deklarit.InternalName", "LotDescription")
            MyBase.Columns.Add(Me.columnLotDescription)
            ' The date code is held as text, not as a DateTime. Any string up to 50 characters is
            ' accepted, and no date parsing happens in this class.
            Me.columnDateCode = New DataColumn("DateCode", GetType(String), "", MappingType.Element)
            Me.columnDateCode.Caption = "Date Code"
            Me.columnDateCode.MaxLength = 50
            Me.columnDateCode.DefaultValue = Convert.DBNull
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnDateCode.ExtendedProperties.Add("IsKey", "false")
            Me.columnDateCode.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnDateCode.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnDateCode.ExtendedProperties.Add("Description", "Date Code")
            Me.columnDateCode.ExtendedProperties.Add("Length", "50")
            Me.columnDateCode.ExtendedProperties.Add("Decimals", "0")
            Me.columnDateCode.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnDateCode.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDateCode.ExtendedProperties.Add("Deklarit.InternalName", "DateCode")
            MyBase.Columns.Add(Me.columnDateCode)
            ' 32-bit integer column. Values above Integer.MaxValue cannot be passed to the typed
            ' setter or to AddiTempInventoryItemTrackingRow.
            Me.columnQuantity = New DataColumn("Quantity", GetType(Integer), "", MappingType.Element)
            Me.columnQuantity.Caption = "Quantity"
            Me.columnQuantity.DefaultValue = Convert.DBNull
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuantity.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuantity.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuantity.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuantity.ExtendedProperties.Add("Description", "Quantity")
            Me.columnQuantity.ExtendedProperties.Add("Length", "5")
            Me.columnQuantity.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuantity.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuantity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuantity.ExtendedProperties.Add("Deklarit.InternalName", "Quantity")
            MyBase.Columns.Add(Me.columnQuantity)
            ' Second 32-bit quantity column. No relation between it and Quantity is enforced in
            ' this code, so either may be set, left DBNull or larger than the other.
            Me.columnCheckOutQuantity = New DataColumn("CheckOutQuantity", GetType(Integer), "", MappingType.Element)
            Me.columnCheckOutQuantity.Caption = "Check Out Quantity"
            Me.columnCheckOutQuantity.DefaultValue = Convert.DBNull
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("IsKey", "false")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Description", "Check Out Quantity")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Length", "5")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Decimals", "0")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCheckOutQuantity.ExtendedProperties.Add("Deklarit.InternalName", "CheckOutQuantity")
            MyBase.Columns.Add(Me.columnCheckOutQuantity)
            ' Table-level metadata is added after all columns. Like the column entries, these
            ' strings are not read anywhere in this class.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwTempInventoryItemTracking")
            Me.ExtendedProperties.Add("Description", "iTempInventoryItemTracking")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' Calls the base first so that ordinary RowChanged subscribers run, then raises the typed
        ''' event with the row cast to the typed class.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' iTempInventoryItemTrackingRowChangedEvent is the delegate field Visual Basic creates
            ' for the event. Checking it skips building the event-argument object when nobody is
            ' subscribed.
            If (Not (Me.iTempInventoryItemTrackingRowChangedEvent) Is Nothing) Then
                RaiseEvent iTempInventoryItemTrackingRowChanged(Me, New iTempInventoryItemTrackingRowChangeEvent(CType(e.Row, iTempInventoryItemTrackingRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern for RowChanging, which fires before a change is committed. A handler that
        ''' throws here stops the change, after base subscribers have already run.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.iTempInventoryItemTrackingRowChangingEvent) Is Nothing) Then
                RaiseEvent iTempInventoryItemTrackingRowChanging(Me, New iTempInventoryItemTrackingRowChangeEvent(CType(e.Row, iTempInventoryItemTrackingRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after a row has been marked Deleted. The typed event follows the base event, and
        ''' e.Action tells subscribers which operation occurred.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.iTempInventoryItemTrackingRowDeletedEvent) Is Nothing) Then
                RaiseEvent iTempInventoryItemTrackingRowDeleted(Me, New iTempInventoryItemTrackingRowChangeEvent(CType(e.Row, iTempInventoryItemTrackingRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before deletion. Base subscribers run first, then the typed event, whose argument
        ''' carries the row cast to the typed class.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.iTempInventoryItemTrackingRowDeletingEvent) Is Nothing) Then
                RaiseEvent iTempInventoryItemTrackingRowDeleting(Me, New iTempInventoryItemTrackingRowChangeEvent(CType(e.Row, iTempInventoryItemTrackingRow), e.Action))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Typed row. Each column gets a property that converts the stored object, a check for DBNull
    ''' and a method that stores DBNull. All of them go through the column fields of the owning
    ''' table.
    ''' </summary>
    Public Class iTempInventoryItemTrackingRow
        Inherits DataRow
        ''' <summary>
        ''' The owning table is captured once at construction, so the accessors avoid casting
        ''' Me.Table on every call.
        ''' </summary>
        Private tableiTempInventoryItemTracking As iTempInventoryItemTrackingDataTable

        ''' <summary>
        ''' Called only from NewRowFromBuilder. The builder ties the row to its table, so Me.Table
        ''' is already the typed table when cast here.
        ''' </summary>
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiTempInventoryItemTracking = CType(Me.Table, iTempInventoryItemTrackingDataTable)
        End Sub

        ''' <summary>
        ''' The getter converts the stored object to Boolean. When the cell holds DBNull the
        ''' conversion throws InvalidCastException, which is wrapped in StrongTypingException. For
        ''' example, a row fresh from NewiTempInventoryItemTrackingRow throws on this read until the
        ''' flag is set, so callers should test IsTempInventoryItemTrackingSelectedNull first.
        ''' </summary>
        Public Property TempInventoryItemTrackingSelected() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingSelectedColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TempInventoryItemTrackingSelected because it is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                ' Writing through the row indexer raises the table's RowChanging and RowChanged
                ' events when the row is attached and not inside an edit.
                Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingSelectedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Use before the getter to avoid the exception. It is True for new rows and for rows after
        ''' SetTempInventoryItemTrackingSelectedNull.
        ''' </summary>
        Public Function IsTempInventoryItemTrackingSelectedNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingSelectedColumn)
        End Function

        ''' <summary>
        ''' The typed setter cannot store DBNull for a Boolean, so this method is the way to clear
        ''' the cell.
        ''' </summary>
        Public Sub SetTempInventoryItemTrackingSelectedNull()
            Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingSelectedColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Int64 accessor following the same pattern. A DBNull cell throws StrongTypingException on
        ''' read, and IsInventoryIDNull and SetInventoryIDNull test for and store DBNull.
        ''' </summary>
        Public Property InventoryID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.InventoryIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.InventoryIDColumn) = value
            End Set
        End Property

        Public Function IsInventoryIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.InventoryIDColumn)
        End Function

        Public Sub SetInventoryIDNull()
            Me(Me.tableiTempInventoryItemTracking.InventoryIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same read, check and clear pattern for this identifier. Because the column has no
        ''' AutoIncrement, a new row holds DBNull here until a value is assigned.
        ''' </summary>
        Public Property TempInventoryItemTrackingID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TempInventoryItemTrackingID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn) = value
            End Set
        End Property

        Public Function IsTempInventoryItemTrackingIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn)
        End Function

        Public Sub SetTempInventoryItemTrackingIDNull()
            Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Int64 accessor. A read of DBNull is reported as StrongTypingException, with the
        ''' conversion error as its inner exception.
        ''' </summary>
        Public Property InventoryItemTrackingID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryItemTrackingID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

        Public Function IsInventoryItemTrackingIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn)
        End Function

        Public Sub SetInventoryItemTrackingIDNull()
            Me(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern for ItemID. Test IsItemIDNull before reading when the value may be unset.
        ''' </summary>
        Public Property ItemID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.ItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.ItemIDColumn) = value
            End Set
        End Property

        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.tableiTempInventoryItemTracking.ItemIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor. A DBNull cell fails conversion and surfaces as StrongTypingException,
        ''' so an unset serial number cannot be read as an empty string without checking
        ''' IsSerialNumberNull.
        ''' </summary>
        Public Property SerialNumber() As String
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.SerialNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SerialNumber because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                ' The column's 50-character MaxLength applies to this setter, so longer strings
                ' throw here.
                Me(Me.tableiTempInventoryItemTracking.SerialNumberColumn) = value
            End Set
        End Property

        Public Function IsSerialNumberNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.SerialNumberColumn)
        End Function

        Public Sub SetSerialNumberNull()
            Me(Me.tableiTempInventoryItemTracking.SerialNumberColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Int64 accessor for the pallet identifier, with the same DBNull handling as the other
        ''' identifiers.
        ''' </summary>
        Public Property PalletID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.PalletIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PalletID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.PalletIDColumn) = value
            End Set
        End Property

        Public Function IsPalletIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.PalletIDColumn)
        End Function

        Public Sub SetPalletIDNull()
            Me(Me.tableiTempInventoryItemTracking.PalletIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor limited by its column to 50 characters. A DBNull read throws
        ''' StrongTypingException.
        ''' </summary>
        Public Property PalletDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.PalletDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PalletDescription because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tableiTempInventoryItemTracking.PalletDescriptionColumn) = value
            End Set
        End Property

        Public Function IsPalletDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.PalletDescriptionColumn)
        End Function

        Public Sub SetPalletDescriptionNull()
            Me(Me.tableiTempInventoryItemTracking.PalletDescriptionColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Int64 accessor for the lot identifier. It follows the same read, check and clear
        ''' pattern.
        ''' </summary>
        Public Property LotID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.LotIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LotID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Int64)
                Me(Me.tableiTempInventoryItemTracking.LotIDColumn) = value
            End Set
        End Property

        Public Function IsLotIDNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.LotIDColumn)
        End Function

        Public Sub SetLotIDNull()
            Me(Me.tableiTempInventoryItemTracking.LotIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor with the same 50-character column limit and DBNull behavior as
        ''' PalletDescription.
        ''' </summary>
        Public Property LotDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.LotDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LotDescription because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tableiTempInventoryItemTracking.LotDescriptionColumn) = value
            End Set
        End Property

        Public Function IsLotDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.LotDescriptionColumn)
        End Function

        Public Sub SetLotDescriptionNull()
            Me(Me.tableiTempInventoryItemTracking.LotDescriptionColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Text accessor. The value is returned as stored, with no date interpretation, and DBNull
        ''' is reported as StrongTypingException.
        ''' </summary>
        Public Property DateCode() As String
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.DateCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DateCode because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tableiTempInventoryItemTracking.DateCodeColumn) = value
            End Set
        End Property

        Public Function IsDateCodeNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.DateCodeColumn)
        End Function

        Public Sub SetDateCodeNull()
            Me(Me.tableiTempInventoryItemTracking.DateCodeColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer accessor. An unset quantity throws on read rather than returning 0, so 0 and no
        ''' value stay distinguishable through IsQuantityNull.
        ''' </summary>
        Public Property Quantity() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.QuantityColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value Quantity because it is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.tableiTempInventoryItemTracking.QuantityColumn) = value
            End Set
        End Property

        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.QuantityColumn)
        End Function

        Public Sub SetQuantityNull()
            Me(Me.tableiTempInventoryItemTracking.QuantityColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer accessor with the same DBNull rule as Quantity.
        ''' </summary>
        Public Property CheckOutQuantity() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiTempInventoryItemTracking.CheckOutQuantityColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CheckOutQuantity because it is DBNull.", e)
                End Try
            End Get
            Set(value As Integer)
                Me(Me.tableiTempInventoryItemTracking.CheckOutQuantityColumn) = value
            End Set
        End Property

        Public Function IsCheckOutQuantityNull() As Boolean
            Return Me.IsNull(Me.tableiTempInventoryItemTracking.CheckOutQuantityColumn)
        End Function

        Public Sub SetCheckOutQuantityNull()
            Me(Me.tableiTempInventoryItemTracking.CheckOutQuantityColumn) = Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments for the typed row events. They carry the row, already cast to the typed
    ''' class, and the DataRowAction copied from the base event.
    ''' </summary>
    Public Class iTempInventoryItemTrackingRowChangeEvent
        Inherits EventArgs
        Private eventRow As iTempInventoryItemTrackingRow
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the row and action as given. Nothing is validated, so a Nothing row would be
        ''' passed on to handlers unchanged.
        ''' </summary>
        Public Sub New(row As iTempInventoryItemTrackingRow, action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iTempInventoryItemTrackingRow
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
    ''' Handler signature shared by all four typed row events. Sender is the typed table that raised
    ''' the event.
    ''' </summary>
    Public Delegate Sub iTempInventoryItemTrackingRowChangeEventHandler(sender As Object, e As iTempInventoryItemTrackingRowChangeEvent)
End Class
