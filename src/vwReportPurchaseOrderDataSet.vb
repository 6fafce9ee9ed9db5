' Defines a strongly typed ADO.NET DataSet that holds one table of twenty-one fixed columns of
' purchase order, item and supplier fields, with typed row accessors and typed events over the
' generic DataSet API. The outer class builds its table in the public constructor and caches a
' reference to it. It rebinds that reference through InitVars after cloning, XML reading, runtime
' deserialization and table removal. The nested table class creates its columns in a fixed order,
' caches each DataColumn in a field, and makes every row it builds an iPurchaseOrderItemRow. Typed
' rows read and write through their table's cached column fields, so those fields must be bound
' before any row property is used.
Option Strict Off
Option Explicit On

''' <summary>
''' Marked Serializable so the dataset can go through runtime serialization, and the protected
''' constructor taking SerializationInfo is the matching entry point. Schema and rows live in the
''' base DataSet collections. This class adds a cached table field, XML schema hooks and designer
''' attributes around them.
''' </summary>
<Serializable()> _
Public Class vwReportPurchaseOrderDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the typed table held in Tables, so the typed property returns it without
    ''' a name lookup. InitClassBase and InitVars assign it. It becomes Nothing whenever InitVars
    ''' runs while Tables holds no table named iPurchaseOrderItem, for example after that table is
    ''' removed.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

    ''' <summary>
    ''' Backing value for the SchemaSerializationMode override. It starts at IncludeSchema, so
    ''' unless a caller changes it, the schema travels with the data when the dataset is serialized.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets a designer persist the table's contents through this property, while
    ''' the Tables and Relations collections below are hidden. It returns the cached field rather
    ''' than looking the table up, so it reflects the last InitVars or InitClassBase call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property

    ''' <summary>
    ''' Public construction path. InitClass builds the schema and the dataset metadata between
    ''' BeginInit and EndInit. SchemaChanged is then attached to both collections so that later
    ''' removals rebind the cached table field.
    ''' </summary>
    Public Sub New()

        Me.BeginInit()

        ' The table is added inside InitClass before any handler is attached, so that Add never
        ' reaches SchemaChanged. SchemaChanged would ignore an Add anyway, because it acts only on
        ' Remove.
        Me.InitClass()

        ' One delegate instance serves both the table and the relation collections. SchemaChanged
        ' does not look at which collection raised the event.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler

        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler

        Me.EndInit()

    End Sub

    ''' <summary>
    ''' Overridden so the mode lives in this instance's own field. The read paths further down
    ''' decide their branch from DetermineSchemaSerializationMode on the incoming reader or
    ''' SerializationInfo, not from this property.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode

        Get
            Return Me._schemaSerializationMode

        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value

        End Set

    End Property

    ''' <summary>
    ''' Shadowed only to attach Hidden designer visibility. It returns the base collection
    ''' unchanged, so code reaching Tables through this type or through DataSet sees the same
    ''' tables.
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
    ''' Shadowed to declare a designer default of True. Reads and writes go straight to the base
    ''' property, so switching it off affects the whole dataset exactly as it would on a plain
    ''' DataSet.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property

    ''' <summary>
    ''' Hook the base DataSet calls when the typed schema has to be rebuilt in a derived instance.
    ''' It runs only InitClassBase, so the table, dataset name and namespace are set up, but none of
    ''' the dataset-level extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()

        Me.BeginInit()

        Me.InitClassBase()

        Me.EndInit()

    End Sub

    ''' <summary>
    ''' MyBase.Clone produces a new instance of this type carrying a copy of the schema. InitVars
    ''' then binds the copy's cached table field, and that table's column fields, by name against
    ''' the tables the copy now holds. As a result, typed access on the copy reads the copy's own
    ''' objects.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet

        Dim ds As vwReportPurchaseOrderDataSet = _
                 CType(MyBase.Clone(), vwReportPurchaseOrderDataSet)

        ds.InitVars()

        Return ds

    End Function

    ''' <summary>
    ''' Returning False for both collections keeps design-time code serialization from writing out
    ''' Tables and Relations. The schema is instead rebuilt by InitClass whenever an instance is
    ''' constructed.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean

        Return False

    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean

        Return False

    End Function


    ''' <summary>
    ''' Follows the ShouldSerialize naming pattern that component-model property descriptors look up
    ''' by reflection for the iPurchaseOrderItem property. Returning False keeps a designer from
    ''' persisting that property's value.
    ''' </summary>
    Private Function ShouldSerializeiPurchaseOrderItem() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Runs when the dataset is read through its XML serialization entry point. If the stream
    ''' carries an inline schema, the tables are rebuilt from what was read. Otherwise the typed
    ''' schema already in place receives the data.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)

        ' DetermineSchemaSerializationMode looks at the incoming XML itself, so the branch taken
        ' depends on how the data was written, not on this instance's own setting.
        If Me.DetermineSchemaSerializationMode(reader) = _
           System.Data.SchemaSerializationMode.IncludeSchema Then

            ' Reset empties the current tables and relations. This keeps the constructor-built
            ' table from clashing with the one rebuilt below, since adding a second table with the
            ' same name to Tables would throw DuplicateNameException.
            Me.Reset()

            ' A plain DataSet parses the XML and its inline schema, so the incoming shape can be
            ' examined before anything typed is built.
            Dim ds As System.Data.DataSet = New System.Data.DataSet()

            ds.ReadXml(reader)

            ' A typed table is created only when the stream holds a table with exactly this name,
            ' and its constructor copies table-level settings but no columns. Example: a stream
            ' whose only table is named Item leaves Tables empty here, and the Merge below then
            ' adds Item as a plain DataTable.
            If (ds.Tables("iPurchaseOrderItem") Is Nothing) = False Then
                Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
            End If

            ' Dataset-level settings are copied before Merge, so the merge and the resulting
            ' dataset run under the incoming name, namespace, locale and case sensitivity.
            Me.DataSetName = ds.DataSetName

            Me.Prefix = ds.Prefix

            Me.Namespace = ds.Namespace

            Me.Locale = ds.Locale

            Me.CaseSensitive = ds.CaseSensitive

            Me.EnforceConstraints = ds.EnforceConstraints

            ' Merge with preserveChanges False and MissingSchemaAction.Add fills the typed table.
            ' Because that table was created without columns, every incoming column is added to it
            ' first and the rows follow. Example: a stream table with only PurchaseOrderID and
            ' ItemNo gives the typed table exactly those two columns. InitVars then leaves the
            ' other nineteen column fields as Nothing.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)

            ' Rebinds the cached table field and, because the parameterless form passes True,
            ' every column field of the table, now that the merged columns exist.
            Me.InitVars()

        Else

            ' Without an inline schema, the table and columns built by the constructor receive the
            ' data. Extended properties are cleared before reading, so after this branch the
            ' dataset no longer carries the entries InitClass added.
            Me.ExtendedProperties.Clear()

            Me.ReadXml(reader)

            ' Rebinding by name keeps the typed fields aligned with whatever tables and columns
            ' Tables holds after the read.
            Me.InitVars()

        End If

    End Sub

    ''' <summary>
    ''' Returns the dataset's schema as an XmlSchema object by round-tripping it through memory.
    ''' WriteXmlSchema writes XSD text into the stream, and XmlSchema.Read parses it back.
    ''' GetTypedDataSetSchema and the table's GetTypedTableSchema both obtain their schema here.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema

        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()

        ' Passing Nothing as the encoding makes the text writer use its default UTF-8 encoding,
        ' which the reader below then reads from the same bytes.
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))

        ' Writing leaves the stream positioned after the last byte written. Resetting to 0 makes
        ' the reader start at the beginning instead of finding nothing left to read.
        stream.Position = 0

        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)

    End Function

    ''' <summary>
    ''' The parameterless form rebinds both the table field and the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()

        InitVars(True)

    End Sub

    ''' <summary>
    ''' Looks the table up by its fixed name and casts it to the typed class. If no such table
    ''' exists, the field becomes Nothing. If a table of that name exists but is a plain DataTable,
    ''' the cast throws InvalidCastException. With initTable True and a table present, the table's
    ''' own InitVars rebinds its column fields. The binary deserialization path passes False and
    ''' binds only the table field.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)

        Me.tableiPurchaseOrderItem = CType(Me.Tables("iPurchaseOrderItem"), iPurchaseOrderItemDataTable)

        If initTable = True Then

            If (Me.tableiPurchaseOrderItem Is Nothing) = False Then

                Me.tableiPurchaseOrderItem.InitVars()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps the cached table field in step with Tables. Only Remove triggers a rebind: after
    ''' Tables.Remove("iPurchaseOrderItem"), the lookup in InitVars finds nothing and the typed
    ''' property returns Nothing. Add and Refresh actions are ignored, so a table added later under
    ''' that name is picked up only when InitVars next runs.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)

        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then

            Me.InitVars()

        End If

    End Sub

    ''' <summary>
    ''' Supplies a schema type for this dataset. It adds the full dataset schema to the caller's
    ''' XmlSchemaSet and returns a complex type whose sequence holds a single wildcard element in
    ''' the dataset's namespace. A throwaway instance is built just to produce that schema and
    ''' namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType

        Dim ds As vwReportPurchaseOrderDataSet = New vwReportPurchaseOrderDataSet()

        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()

        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()

        ' The schema comes from a freshly constructed instance, so it describes the
        ' constructor-built table with all twenty-one columns, independent of any other instance's
        ' state.
        xs.Add(ds.GetSchemaSerializable)

        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()

        ' The namespace is read from the new instance, so it is the one InitClassBase assigns.
        any1.Namespace = ds.Namespace

        sequence.Items.Add(any1)

        type.Particle = sequence

        Return type

    End Function

    ''' <summary>
    ''' Runtime deserialization entry point. The base constructor runs with constructSchema False,
    ''' so InitClass does not run and the schema comes from the payload. Binary payloads are
    ''' restored by the base constructor. XML payloads carry the schema as a string under the
    ''' XmlSchema key, with the rows read separately afterwards.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)

        ' IsBinarySerialized inspects the payload to tell the binary format from the XML one, so
        ' this single constructor handles both.
        If Me.IsBinarySerialized(info, context) = True Then

            ' False binds only the cached table field and leaves the table's column fields as the
            ' restored table holds them.
            Me.InitVars(False)

            ' Handlers are attached only after the tables exist, so nothing done above can reach
            ' SchemaChanged.
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1

            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1

        Else

            ' The schema string is read before the mode check because both branches parse it. The
            ' cast expects the entry to be present and to hold schema text.
            Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))

            ' With IncludeSchema, the typed table is rebuilt the same way as in
            ' ReadXmlSerializable: parse into a plain DataSet, wrap the matching table, copy the
            ' dataset settings, then Merge to add its columns.
            If Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then

                Dim ds As System.Data.DataSet = New System.Data.DataSet()

                ' Only the schema is parsed into the plain DataSet. The rows are loaded later by
                ' GetSerializationData.
                ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))

                ' As on the XML read path, a schema without a table of this name gets no typed
                ' table. Merge then adds whatever tables the schema does define as plain tables.
                If (ds.Tables("iPurchaseOrderItem") Is Nothing) = False Then
                    Me.Tables.Add(New iPurchaseOrderItemDataTable(ds.Tables("iPurchaseOrderItem")))
                End If

                Me.DataSetName = ds.DataSetName

                Me.Prefix = ds.Prefix

                Me.Namespace = ds.Namespace

                Me.Locale = ds.Locale

                Me.CaseSensitive = ds.CaseSensitive

                Me.EnforceConstraints = ds.EnforceConstraints

                ' Merge copies the schema's columns into the empty typed table. The parsed DataSet
                ' holds no rows at this point, so only structure moves across.
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)

                Me.InitVars()

            Else

                ' With the schema excluded, the serialized schema string is read straight into
                ' this instance, so its tables take whatever shape that schema describes.
                Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))

            End If

            ' Loads the serialized rows into the schema set up by whichever branch ran above. It
            ' has to come after that setup so that columns exist to receive the values.
            Me.GetSerializationData(info, context)

            ' Attaching here, after the data is loaded, means only removals made later by callers
            ' trigger a rebind of the cached field.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged

            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler

            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler

        End If

    End Sub

    ''' <summary>
    ''' Full first-time setup for the public constructor. InitClassBase creates the typed table, and
    ''' then the dataset-level metadata is recorded as string entries in the dataset's
    ''' PropertyCollection. Nothing in this class reads those entries back. They travel with the
    ''' dataset for any code that inspects ExtendedProperties.
    ''' </summary>
    Private Sub InitClass()

        Me.InitClassBase()

        ' PropertyCollection.Add throws ArgumentException on a key that already exists, so these
        ' calls must run only once per instance. InitClass is reached once, from the public
        ' constructor.
        Me.ExtendedProperties.Add("DataAdapterName", "vwReportPurchaseOrderDataAdapter")

        Me.ExtendedProperties.Add("BigImage", " ")

        Me.ExtendedProperties.Add("SmallImage", " ")

        Me.ExtendedProperties.Add("Image", " ")

        ' Stored as a string like every other value here. This class neither interprets nor
        ' validates the entries.
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2314")

        Me.ExtendedProperties.Add("DataSetName", "vwReportPurchaseOrderDataSet")

        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwReportPurchaseOrderDataAdapter")

        Me.ExtendedProperties.Add("ObjectName", "vwReportPurchaseOrder")

        Me.ExtendedProperties.Add("ObjectDescription", "vwReportPurchaseOrder")

        Me.ExtendedProperties.Add("ObjectType", "DataProvider")

        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")

        Me.ExtendedProperties.Add("NameSpace", "NordaRex")

        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")

        Me.ExtendedProperties.Add("CachePriority", "Medium")

        ' Names the table that the typed property exposes, matching the TableName the table
        ' constructor sets. Keeping the two in step matters only to code that reads this entry.
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "iPurchaseOrderItem")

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
    ''' Sets only what the schema needs: the dataset name and namespace, which also become the root
    ''' element name and namespace when the dataset is written as XML, and a new typed table whose
    ''' constructor builds all twenty-one columns. InitClass and InitializeDerivedDataSet both use
    ''' it.
    ''' </summary>
    Private Sub InitClassBase()

        Me.DataSetName = "vwReportPurchaseOrderDataSet"

        Me.Namespace = "http://www.tempuri.org/vwReportPurchaseOrder"

        ' The table is stored in the field before it is added, so the cached reference and the
        ' collection entry are the same object that the typed property returns.
        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable()

        Me.Tables.Add(Me.tableiPurchaseOrderItem)

    End Sub

    ''' <summary>
    ''' A single delegate type serves all four row events of the typed table. The handler receives
    ''' the table as sender and an argument object carrying the typed row and the DataRowAction.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderItemRowChangeEvent)

    ''' <summary>
    ''' Typed table with a fixed column set. The parameterless constructor creates the columns. The
    ''' constructor taking a DataTable copies only table-level settings and leaves the columns to be
    ''' added afterwards, as the outer dataset's Merge calls do. InitVars resolves the column fields
    ''' by name, so typed row access depends on the column names staying exactly as InitClass spells
    ''' them.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each column field caches its DataColumn, so the typed row properties and the Column
        ''' properties avoid name lookups. InitClass assigns the fields when it creates the columns,
        ''' and InitVars reassigns them. InitVars leaves a field Nothing if the table has no column
        ''' of that name.
        ''' </summary>
        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnPurchaseOrderNo As System.Data.DataColumn

        Private columnPurchaseOrderDatePlaced As System.Data.DataColumn

        Private columnPurchaseOrderDateRequired As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemSupplierPartNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnItemCategoryNo As System.Data.DataColumn

        Private columnPurchaseOrderItemQty As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columniSupplierCompanyID As System.Data.DataColumn

        Private columnPurchaseOrderSupplierName As System.Data.DataColumn

        Private columnPurchaseOrderSupplierEmail As System.Data.DataColumn

        Private columnPurchaseOrderRequisitioner As System.Data.DataColumn

        Private columnPurchaseOrderConfirmingTo As System.Data.DataColumn

        Private columnPurchaseOrderShipTo As System.Data.DataColumn

        Private columnPurchaseOrderShipvia As System.Data.DataColumn

        Private columnPurchaseOrderNote As System.Data.DataColumn

        Private columnPurchaseOrderStatus As System.Data.DataColumn

        Private columnCompanyName As System.Data.DataColumn

        Private columnCompanyABN As System.Data.DataColumn

        ''' <summary>
        ''' Builds a complete table. The name is set first, and InitClass then adds all the columns
        ''' and the table-level metadata between BeginInit and EndInit.
        ''' </summary>
        Public Sub New()

            MyBase.New()

            ' The outer dataset's InitVars, and both of its XML read paths, find this table by
            ' this exact name, so renaming it breaks those lookups.
            Me.TableName = "iPurchaseOrderItem"

            Me.BeginInit()

            Me.InitClass()

            Me.EndInit()

        End Sub

        ''' <summary>
        ''' Builds an empty typed table that mirrors the table-level settings of a parsed table,
        ''' copying no columns and no rows. CaseSensitive, Locale and Namespace are copied only when
        ''' they differ from the source table's DataSet. Otherwise they are left to come from the
        ''' dataset this table joins.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)

            MyBase.New(table.TableName)

            ' The comparison reads table.DataSet, so the source table must belong to a DataSet.
            ' The outer class passes tables taken from a parsed DataSet, which meets this.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then

                Me.CaseSensitive = table.CaseSensitive

            End If

            ' Locales are compared by culture name. Example: a table in en-US inside a DataSet in
            ' fr-FR has en-US copied here, while a table whose culture matches its DataSet keeps
            ' the default.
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
        ''' Browsable False hides it from property grids. The value is Rows.Count, which still
        ''' includes rows marked Deleted until their changes are accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer

            Get
                Return Me.Rows.Count

            End Get

        End Property

        ''' <summary>
        ''' Default property, so table(i) returns a typed row at position i in Rows, counting from
        ''' 0. An index outside 0 to Count - 1 raises the row collection's out-of-range exception.
        ''' The cast succeeds for rows this table builds, because NewRowFromBuilder creates them as
        ''' iPurchaseOrderItemRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iPurchaseOrderItemRow

            Get
                Return CType(Me.Rows(index), iPurchaseOrderItemRow)

            End Get

        End Property

        ''' <summary>
        ''' Enumerates Rows directly, so For Each over the table yields the typed rows as Object in
        ''' Rows order. Adding or removing rows during the loop invalidates the enumerator.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

            Return Me.Rows.GetEnumerator()

        End Function

        ''' <summary>
        ''' Base Clone produces a new instance of this type with copies of the columns. InitVars
        ''' then binds the copy's column fields to those copies by name, so rows in the copy read
        ''' the copy's own columns.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable

            Dim cln As iPurchaseOrderItemDataTable = CType(MyBase.Clone(), iPurchaseOrderItemDataTable)

            cln.InitVars()

            Return cln

        End Function

        ''' <summary>
        ''' Adds a row, typically one from NewiPurchaseOrderItemRow. Rows.Add raises the change
        ''' events handled below, and it throws if the row already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)

            Me.Rows.Add(row)

        End Sub

        ''' <summary>
        ''' Returns a detached row with every column at DBNull, because InitClass gives each column
        ''' a DBNull default. Reading a typed property on it before assignment raises
        ''' StrongTypingException. The row joins the table only when it is passed to
        ''' AddiPurchaseOrderItemRow or Rows.Add.
        ''' </summary>
        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow

            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)

            Return rowiPurchaseOrderItemRow

        End Function

        ''' <summary>
        ''' The base table calls this whenever it constructs a row. Returning the typed class is
        ''' what lets Item, NewiPurchaseOrderItemRow and the event overrides cast rows to
        ''' iPurchaseOrderItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow

            Return New iPurchaseOrderItemRow(builder)

        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it allocates row arrays, such as those
        ''' Select returns.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type

            Return GetType(iPurchaseOrderItemRow)

        End Function

        ''' <summary>
        ''' Rows.Remove takes the row out of the table at once instead of marking it Deleted. The
        ''' row ends up detached, with no pending deletion left in the table.
        ''' </summary>
        Public Sub RemoveiPurchaseOrderItemRow(ByVal row As iPurchaseOrderItemRow)

            Me.Rows.Remove(row)

        End Sub

        ''' <summary>
        ''' Describes how a table of this type appears in XML on its own. The sequence allows any
        ''' number of elements in the XML Schema namespace, processed laxly, for an inline schema,
        ''' followed by at least one element in the diffgram namespace for the data. The full
        ''' dataset schema is also added to the caller's set, and two fixed attributes record the
        ''' dataset namespace and this table's type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType

            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()

            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()

            Dim ds As vwReportPurchaseOrderDataSet = New vwReportPurchaseOrderDataSet()

            ' A freshly built dataset supplies the schema, so the set receives the
            ' constructor-built layout with all twenty-one columns.
            xs.Add(ds.GetSchemaSerializable())

            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()

            any1.Namespace = "http://www.w3.org/2001/XMLSchema"

            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue lets the schema part be absent or
            ' repeated, because Decimal.MaxValue is how an XmlSchemaParticle expresses unbounded.
            any1.MinOccurs = New Decimal(0)

            any1.MaxOccurs = Decimal.MaxValue

            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax

            sequence.Items.Add(any1)

            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()

            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"

            ' MinOccurs 1 makes the diffgram element required. Its MaxOccurs stays at the default
            ' of 1.
            any2.MinOccurs = New Decimal(1)

            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax

            sequence.Items.Add(any2)

            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()

            attribute1.Name = "namespace"

            ' The value is fixed to the namespace of a freshly built dataset, which is the one
            ' InitClassBase assigns.
            attribute1.FixedValue = ds.Namespace

            type.Attributes.Add(attribute1)

            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()

            ' The table type name is written as a literal string, so it has to match this class's
            ' name by hand.
            attribute2.Name = "tableTypeName"

            attribute2.FixedValue = "iPurchaseOrderItemDataTable"

            type.Attributes.Add(attribute2)

            type.Particle = sequence

            Return type

        End Function

        ''' <summary>
        ''' Deserialization path for the table on its own. The base constructor restores the columns
        ''' and rows, and InitVars then binds the column fields by name to the restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

            Me.InitVars()

        End Sub

        ''' <summary>
        ''' Each Column property returns its cached field. The value is Nothing when InitVars found
        ''' no column of that name, for example after a merge from a stream that lacked the column.
        ''' </summary>
        Public ReadOnly Property PurchaseOrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderID
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderNoColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderNo
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderDatePlacedColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderDatePlaced
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderDateRequiredColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderDateRequired
            End Get
        End Property

        Public ReadOnly Property ItemNoColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemNo
            End Get
        End Property

        Public ReadOnly Property ItemSupplierPartNoColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemSupplierPartNo
            End Get
        End Property

        Public ReadOnly Property ItemDescriptionColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemDescription
            End Get
        End Property

        Public ReadOnly Property ItemCategoryNoColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemCategoryNo
            End Get
        End Property

        ''' <summary>
        ''' PurchaseOrderItemQty is the only Integer column. PurchaseOrderID, ItemID and
        ''' iSupplierCompanyID are Long, the two order dates are Date, and the remaining fifteen
        ''' columns are String.
        ''' </summary>
        Public ReadOnly Property PurchaseOrderItemQtyColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderItemQty
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property iSupplierCompanyIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniSupplierCompanyID
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderSupplierNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderSupplierName
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderSupplierEmailColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderSupplierEmail
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderRequisitionerColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderRequisitioner
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderConfirmingToColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderConfirmingTo
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderShipToColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderShipTo
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderShipviaColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderShipvia
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderNoteColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderNote
            End Get
        End Property

        Public ReadOnly Property PurchaseOrderStatusColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderStatus
            End Get
        End Property

        Public ReadOnly Property CompanyNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnCompanyName
            End Get
        End Property

        Public ReadOnly Property CompanyABNColumn() As System.Data.DataColumn
            Get
                Return Me.columnCompanyABN
            End Get
        End Property

        ''' <summary>
        ''' Raised from the overrides at the end of this class, after the base DataTable event of
        ''' the same kind, with the row already cast to the typed class.
        ''' </summary>
        Public Event iPurchaseOrderItemRowChanged As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowChanging As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleted As iPurchaseOrderItemRowChangeEventHandler

        Public Event iPurchaseOrderItemRowDeleting As iPurchaseOrderItemRowChangeEventHandler

        ''' <summary>
        ''' Builds a row and adds it in one call. The arguments map by position onto ItemArray, so
        ''' their order must match the column order InitClass creates. Argument 1 fills
        ''' PurchaseOrderID, argument 9 fills PurchaseOrderItemQty, and argument 21 fills
        ''' CompanyABN. A String argument passed as Nothing leaves its column at the column default,
        ''' DBNull, because ItemArray treats a null entry as the default.
        ''' </summary>
        Public Overloads Function AddiPurchaseOrderItemRow(ByVal purchaseOrderID As Long, ByVal purchaseOrderNo As String, ByVal purchaseOrderDatePlaced As Date, ByVal purchaseOrderDateRequired As Date, ByVal itemNo As String, ByVal itemSupplierPartNo As String, ByVal itemDescription As String, ByVal itemCategoryNo As String, ByVal purchaseOrderItemQty As Integer, ByVal itemID As Long, ByVal iSupplierCompanyID As Long, ByVal purchaseOrderSupplierName As String, ByVal purchaseOrderSupplierEmail As String, ByVal purchaseOrderRequisitioner As String, ByVal purchaseOrderConfirmingTo As String, ByVal purchaseOrderShipTo As String, ByVal purchaseOrderShipvia As String, ByVal purchaseOrderNote As String, ByVal purchaseOrderStatus As String, ByVal companyName As String, ByVal companyABN As String) As iPurchaseOrderItemRow

            Dim rowiPurchaseOrderItemRow As iPurchaseOrderItemRow = CType(Me.NewRow, iPurchaseOrderItemRow)

            ' Setting ItemArray checks each value against its column. A string over a column's
            ' MaxLength, such as 51 characters for ItemNo, throws ArgumentException before the row
            ' reaches Rows.Add, so the row is never added.
            rowiPurchaseOrderItemRow.ItemArray = New Object() {purchaseOrderID, purchaseOrderNo, purchaseOrderDatePlaced, purchaseOrderDateRequired, itemNo, itemSupplierPartNo, itemDescription, itemCategoryNo, purchaseOrderItemQty, itemID, iSupplierCompanyID, purchaseOrderSupplierName, purchaseOrderSupplierEmail, purchaseOrderRequisitioner, purchaseOrderConfirmingTo, purchaseOrderShipTo, purchaseOrderShipvia, purchaseOrderNote, purchaseOrderStatus, companyName, companyABN}

            Me.Rows.Add(rowiPurchaseOrderItemRow)

            Return rowiPurchaseOrderItemRow

        End Function

        ''' <summary>
        ''' Rebinds every column field by name from the current Columns collection. It runs after
        ''' Clone, after deserialization and after the outer dataset's merges, when the columns were
        ''' not created by this table's InitClass. A name with no matching column leaves its field
        ''' Nothing, and typed access through that field then fails.
        ''' </summary>
        Friend Sub InitVars()

            Me.columnPurchaseOrderID = MyBase.Columns("PurchaseOrderID")

            Me.columnPurchaseOrderNo = MyBase.Columns("PurchaseOrderNo")

            Me.columnPurchaseOrderDatePlaced = MyBase.Columns("PurchaseOrderDatePlaced")

            Me.columnPurchaseOrderDateRequired = MyBase.Columns("PurchaseOrderDateRequired")

            Me.columnItemNo = MyBase.Columns("ItemNo")

            Me.columnItemSupplierPartNo = MyBase.Columns("ItemSupplierPartNo")

            Me.columnItemDescription = MyBase.Columns("ItemDescription")

            Me.columnItemCategoryNo = MyBase.Columns("ItemCategoryNo")

            Me.columnPurchaseOrderItemQty = MyBase.Columns("PurchaseOrderItemQty")

            Me.columnItemID = MyBase.Columns("ItemID")

            Me.columniSupplierCompanyID = MyBase.Columns("iSupplierCompanyID")

            Me.columnPurchaseOrderSupplierName = MyBase.Columns("PurchaseOrderSupplierName")

            Me.columnPurchaseOrderSupplierEmail = MyBase.Columns("PurchaseOrderSupplierEmail")

            Me.columnPurchaseOrderRequisitioner = MyBase.Columns("PurchaseOrderRequisitioner")

            Me.columnPurchaseOrderConfirmingTo = MyBase.Columns("PurchaseOrderConfirmingTo")

            Me.columnPurchaseOrderShipTo = MyBase.Columns("PurchaseOrderShipTo")

            Me.columnPurchaseOrderShipvia = MyBase.Columns("PurchaseOrderShipvia")

            Me.columnPurchaseOrderNote = MyBase.Columns("PurchaseOrderNote")

            Me.columnPurchaseOrderStatus = MyBase.Columns("PurchaseOrderStatus")

            Me.columnCompanyName = MyBase.Columns("CompanyName")

            Me.columnCompanyABN = MyBase.Columns("CompanyABN")

        End Sub

        ''' <summary>
        ''' Creates the twenty-one columns in the order that AddiPurchaseOrderItemRow assumes for
        ''' ItemArray, and caches each column in its field. It also records string metadata in each
        ''' column's ExtendedProperties. Only the DataColumn settings affect behaviour: name, type,
        ''' Caption, MaxLength and DefaultValue. Calling this on a table that already has these
        ''' columns throws DuplicateNameException on the first Columns.Add.
        ''' </summary>
        Public Sub InitClass()

            ' The empty expression and MappingType.Element make this an ordinary stored column,
            ' written as a child element when the table is serialized to XML.
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderID.Caption = "Purchase Order ID"

            ' With DBNull as the default, a new row starts with no value here, and the typed
            ' getter throws StrongTypingException until a value is assigned.
            Me.columnPurchaseOrderID.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            ' Marked as a key in metadata only. No PrimaryKey or unique constraint is created, so
            ' the table accepts several rows with the same PurchaseOrderID.
            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsKey", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("DeklaritType", "int")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Description", "Purchase Order ID")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Length", "12")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsDomainAttribute", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("DomainType", "AutoNumberType")

            ' AllowDBNulls false is recorded only as metadata. The column's AllowDBNull property
            ' keeps its default of True, so SetPurchaseOrderIDNull still succeeds. The same
            ' applies to the ReadOnly entries, which leave every column writable.
            Me.columnPurchaseOrderID.ExtendedProperties.Add("AllowDBNulls", "false")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderID.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderID")

            ' Adding to MyBase.Columns fixes this column's position. ItemArray in
            ' AddiPurchaseOrderItemRow relies on those positions, so inserting or reordering
            ' columns here means changing that method's array as well.
            MyBase.Columns.Add(Me.columnPurchaseOrderID)

            Me.columnPurchaseOrderNo = New System.Data.DataColumn("PurchaseOrderNo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderNo.Caption = "Purchase Order No"

            ' The column enforces MaxLength 50: assigning a 51-character string to PurchaseOrderNo
            ' throws ArgumentException. The Length entry below records the same number as
            ' metadata.
            Me.columnPurchaseOrderNo.MaxLength = 50

            Me.columnPurchaseOrderNo.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Description", "Purchase Order No")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderNo.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderNo")

            MyBase.Columns.Add(Me.columnPurchaseOrderNo)

            ' Date columns carry no MaxLength, and the Length entry of 8 is metadata only.
            Me.columnPurchaseOrderDatePlaced = New System.Data.DataColumn("PurchaseOrderDatePlaced", GetType(Date), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderDatePlaced.Caption = "Purchase Order Date Placed"

            Me.columnPurchaseOrderDatePlaced.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("DeklaritType", "date")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Description", "Purchase Order Date Placed")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Length", "8")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderDatePlaced.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderDatePlaced")

            MyBase.Columns.Add(Me.columnPurchaseOrderDatePlaced)

            Me.columnPurchaseOrderDateRequired = New System.Data.DataColumn("PurchaseOrderDateRequired", GetType(Date), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderDateRequired.Caption = "Purchase Order Date Required"

            Me.columnPurchaseOrderDateRequired.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("DeklaritType", "date")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Description", "Purchase Order Date Required")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Length", "8")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderDateRequired.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderDateRequired")

            MyBase.Columns.Add(Me.columnPurchaseOrderDateRequired)

            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnItemNo.Caption = "Item No"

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

            Me.columnItemNo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnItemNo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnItemNo.ExtendedProperties.Add("Deklarit.InternalName", "ItemNo")

            MyBase.Columns.Add(Me.columnItemNo)

            Me.columnItemSupplierPartNo = New System.Data.DataColumn("ItemSupplierPartNo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnItemSupplierPartNo.Caption = "Item Supplier Part No"

            Me.columnItemSupplierPartNo.MaxLength = 50

            Me.columnItemSupplierPartNo.DefaultValue = System.Convert.DBNull

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("IsKey", "false")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Description", "Item Supplier Part No")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Length", "50")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Decimals", "0")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnItemSupplierPartNo.ExtendedProperties.Add("Deklarit.InternalName", "ItemSupplierPartNo")

            MyBase.Columns.Add(Me.columnItemSupplierPartNo)

            ' ItemDescription sets no MaxLength, so the column accepts strings of any length even
            ' though its Length metadata says 500. The same holds for PurchaseOrderShipTo and
            ' PurchaseOrderNote.
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String), "", System.Data.MappingType.Element)

            Me.columnItemDescription.Caption = "Item Description"

            Me.columnItemDescription.DefaultValue = System.Convert.DBNull

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnItemDescription.ExtendedProperties.Add("IsKey", "false")

            Me.columnItemDescription.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnItemDescription.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnItemDescription.ExtendedProperties.Add("Description", "Item Description")

            Me.columnItemDescription.ExtendedProperties.Add("Length", "500")

            Me.columnItemDescription.ExtendedProperties.Add("Decimals", "0")

            Me.columnItemDescription.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnItemDescription.ExtendedProperties.Add("IsInReader", "true")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnItemDescription.ExtendedProperties.Add("Deklarit.InternalName", "ItemDescription")

            MyBase.Columns.Add(Me.columnItemDescription)

            Me.columnItemCategoryNo = New System.Data.DataColumn("ItemCategoryNo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnItemCategoryNo.Caption = "Item Category No"

            Me.columnItemCategoryNo.MaxLength = 50

            Me.columnItemCategoryNo.DefaultValue = System.Convert.DBNull

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnItemCategoryNo.ExtendedProperties.Add("IsKey", "false")

            Me.columnItemCategoryNo.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnItemCategoryNo.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Description", "Item Category No")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Length", "50")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Decimals", "0")

            Me.columnItemCategoryNo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnItemCategoryNo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnItemCategoryNo.ExtendedProperties.Add("Deklarit.InternalName", "ItemCategoryNo")

            MyBase.Columns.Add(Me.columnItemCategoryNo)

            ' Integer column. The typed setter takes an Integer, so out-of-range values are
            ' stopped at the call site, and the Length metadata of 5 is not enforced.
            Me.columnPurchaseOrderItemQty = New System.Data.DataColumn("PurchaseOrderItemQty", GetType(Integer), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderItemQty.Caption = "Purchase Order Item Qty"

            Me.columnPurchaseOrderItemQty.DefaultValue = System.Convert.DBNull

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

            MyBase.Columns.Add(Me.columnPurchaseOrderItemQty)

            ' ItemID carries the same kind of metadata as PurchaseOrderID apart from the key flag:
            ' a Long type, AllowDBNulls false and a domain entry. None of this constrains the
            ' column.
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long), "", System.Data.MappingType.Element)

            Me.columnItemID.Caption = "Item ID"

            Me.columnItemID.DefaultValue = System.Convert.DBNull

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

            MyBase.Columns.Add(Me.columnItemID)

            Me.columniSupplierCompanyID = New System.Data.DataColumn("iSupplierCompanyID", GetType(Long), "", System.Data.MappingType.Element)

            Me.columniSupplierCompanyID.Caption = "Company ID"

            Me.columniSupplierCompanyID.DefaultValue = System.Convert.DBNull

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            ' SuperType and SubtypeGroup appear only on this column. Like the other extended
            ' entries, they are stored for readers of the metadata and change nothing in the
            ' column's behaviour.
            Me.columniSupplierCompanyID.ExtendedProperties.Add("SuperType", "CompanyID")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("SubtypeGroup", "iSupplier")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("IsKey", "false")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("ReadOnly", "true")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("DeklaritType", "int")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Description", "Company ID")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Length", "12")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Decimals", "0")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("IsInReader", "true")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columniSupplierCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "iSupplierCompanyID")

            MyBase.Columns.Add(Me.columniSupplierCompanyID)

            Me.columnPurchaseOrderSupplierName = New System.Data.DataColumn("PurchaseOrderSupplierName", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderSupplierName.Caption = "Purchase Order Supplier Name"

            Me.columnPurchaseOrderSupplierName.MaxLength = 50

            Me.columnPurchaseOrderSupplierName.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Description", "Purchase Order Supplier Name")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderSupplierName.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderSupplierName")

            MyBase.Columns.Add(Me.columnPurchaseOrderSupplierName)

            Me.columnPurchaseOrderSupplierEmail = New System.Data.DataColumn("PurchaseOrderSupplierEmail", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderSupplierEmail.Caption = "Purchase Order Supplier Email"

            Me.columnPurchaseOrderSupplierEmail.MaxLength = 50

            Me.columnPurchaseOrderSupplierEmail.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Description", "Purchase Order Supplier Email")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderSupplierEmail.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderSupplierEmail")

            MyBase.Columns.Add(Me.columnPurchaseOrderSupplierEmail)

            Me.columnPurchaseOrderRequisitioner = New System.Data.DataColumn("PurchaseOrderRequisitioner", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderRequisitioner.Caption = "Purchase Order Requisitioner"

            Me.columnPurchaseOrderRequisitioner.MaxLength = 50

            Me.columnPurchaseOrderRequisitioner.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Description", "Purchase Order Requisitioner")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderRequisitioner.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderRequisitioner")

            MyBase.Columns.Add(Me.columnPurchaseOrderRequisitioner)

            Me.columnPurchaseOrderConfirmingTo = New System.Data.DataColumn("PurchaseOrderConfirmingTo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderConfirmingTo.Caption = "Purchase"

            Me.columnPurchaseOrderConfirmingTo.MaxLength = 50

            Me.columnPurchaseOrderConfirmingTo.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Description", "Purchase")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderConfirmingTo.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderConfirmingTo")

            MyBase.Columns.Add(Me.columnPurchaseOrderConfirmingTo)

            Me.columnPurchaseOrderShipTo = New System.Data.DataColumn("PurchaseOrderShipTo", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderShipTo.Caption = "Purchase Order Ship To:"

            Me.columnPurchaseOrderShipTo.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Description", "Purchase Order Ship To:")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Length", "500")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderShipTo.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderShipTo")

            MyBase.Columns.Add(Me.columnPurchaseOrderShipTo)

            Me.columnPurchaseOrderShipvia = New System.Data.DataColumn("PurchaseOrderShipvia", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderShipvia.Caption = "Purchase Order Shipvia"

            ' PurchaseOrderShipvia is the one string column capped at 100 characters, so assigning
            ' 101 characters throws.
            Me.columnPurchaseOrderShipvia.MaxLength = 100

            Me.columnPurchaseOrderShipvia.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Description", "Purchase Order Shipvia")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Length", "100")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderShipvia.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderShipvia")

            MyBase.Columns.Add(Me.columnPurchaseOrderShipvia)

            Me.columnPurchaseOrderNote = New System.Data.DataColumn("PurchaseOrderNote", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderNote.Caption = "Purchase Order Note"

            Me.columnPurchaseOrderNote.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Description", "Purchase Order Note")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Length", "500")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderNote.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderNote")

            MyBase.Columns.Add(Me.columnPurchaseOrderNote)

            Me.columnPurchaseOrderStatus = New System.Data.DataColumn("PurchaseOrderStatus", GetType(String), "", System.Data.MappingType.Element)

            Me.columnPurchaseOrderStatus.Caption = "Purchase Order Status"

            Me.columnPurchaseOrderStatus.MaxLength = 50

            Me.columnPurchaseOrderStatus.DefaultValue = System.Convert.DBNull

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("IsKey", "false")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Description", "Purchase Order Status")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Length", "50")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Decimals", "0")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("IsInReader", "true")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnPurchaseOrderStatus.ExtendedProperties.Add("Deklarit.InternalName", "PurchaseOrderStatus")

            MyBase.Columns.Add(Me.columnPurchaseOrderStatus)

            Me.columnCompanyName = New System.Data.DataColumn("CompanyName", GetType(String), "", System.Data.MappingType.Element)

            Me.columnCompanyName.Caption = "Company Name"

            Me.columnCompanyName.MaxLength = 50

            Me.columnCompanyName.DefaultValue = System.Convert.DBNull

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnCompanyName.ExtendedProperties.Add("IsKey", "false")

            Me.columnCompanyName.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnCompanyName.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnCompanyName.ExtendedProperties.Add("Description", "Company Name")

            Me.columnCompanyName.ExtendedProperties.Add("Length", "50")

            Me.columnCompanyName.ExtendedProperties.Add("Decimals", "0")

            Me.columnCompanyName.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnCompanyName.ExtendedProperties.Add("IsInReader", "true")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnCompanyName.ExtendedProperties.Add("Deklarit.InternalName", "CompanyName")

            MyBase.Columns.Add(Me.columnCompanyName)

            Me.columnCompanyABN = New System.Data.DataColumn("CompanyABN", GetType(String), "", System.Data.MappingType.Element)

            Me.columnCompanyABN.Caption = "Company ABN"

            Me.columnCompanyABN.MaxLength = 50

            Me.columnCompanyABN.DefaultValue = System.Convert.DBNull

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.IsDescription", "false")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.WinGridFormat", "")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.WinInputMask", "")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.RelevantData", "false")

            Me.columnCompanyABN.ExtendedProperties.Add("IsKey", "false")

            Me.columnCompanyABN.ExtendedProperties.Add("ReadOnly", "true")

            Me.columnCompanyABN.ExtendedProperties.Add("DeklaritType", "svchar")

            Me.columnCompanyABN.ExtendedProperties.Add("Description", "Company ABN")

            Me.columnCompanyABN.ExtendedProperties.Add("Length", "50")

            Me.columnCompanyABN.ExtendedProperties.Add("Decimals", "0")

            Me.columnCompanyABN.ExtendedProperties.Add("AllowDBNulls", "true")

            Me.columnCompanyABN.ExtendedProperties.Add("IsInReader", "true")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.Casing", "default")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.IsPassword", "false")

            Me.columnCompanyABN.ExtendedProperties.Add("Deklarit.InternalName", "CompanyABN")

            MyBase.Columns.Add(Me.columnCompanyABN)

            ' Table-level metadata follows the columns. The ordering entries do not sort anything:
            ' Rows keeps rows in the order they were added.
            Me.ExtendedProperties.Add("ParentLvl", "")

            Me.ExtendedProperties.Add("LevelName", "vwReportPurchaseOrder")

            Me.ExtendedProperties.Add("Description", "iPurchaseOrderItem")

            Me.ExtendedProperties.Add("HasOrder", "true")

            Me.ExtendedProperties.Add("OrderAttributes", "PurchaseOrderID")

            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

        End Sub

        ''' <summary>
        ''' Calling the base first lets handlers of the standard RowChanged event run before the
        ''' typed event. The cast expects an iPurchaseOrderItemRow, which holds for rows this table
        ''' builds.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)

            MyBase.OnRowChanged(e)

            RaiseEvent iPurchaseOrderItemRowChanged(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))

        End Sub

        ''' <summary>
        ''' RowChanging fires before the change is committed. Both the base handlers and the typed
        ''' handlers run inside this call, ahead of the change taking effect.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)

            MyBase.OnRowChanging(e)

            RaiseEvent iPurchaseOrderItemRowChanging(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))

        End Sub

        ''' <summary>
        ''' During Deleted the row is already in Deleted state. Its typed getters read the current
        ''' version and throw DeletedRowInaccessibleException, so handlers should rely on the row
        ''' reference and Action.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)

            MyBase.OnRowDeleted(e)

            RaiseEvent iPurchaseOrderItemRowDeleted(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))

        End Sub

        ''' <summary>
        ''' Deleting is raised while the row still holds its current values, so handlers can still
        ''' read typed properties here.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)

            MyBase.OnRowDeleting(e)

            RaiseEvent iPurchaseOrderItemRowDeleting(Me, New iPurchaseOrderItemRowChangeEvent(CType(e.Row, iPurchaseOrderItemRow), e.Action))

        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Each property reads or writes the base indexer through the owning table's column
    ''' field, and each null check or null assignment goes through the same field. Values are stored
    ''' boxed in the row, and the typed getters convert them only on the way out.
    ''' </summary>
    Public Class iPurchaseOrderItemRow
        Inherits System.Data.DataRow

        Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)

            ' The owning table is cached once, at construction. The cast holds when the row was
            ' built by the typed table's NewRowFromBuilder.
            Me.tableiPurchaseOrderItem = CType(Me.Table, iPurchaseOrderItemDataTable)

        End Sub

        ''' <summary>
        ''' The getter converts the stored value to Long. DBNull cannot be converted, so the
        ''' InvalidCastException is caught and rethrown as StrongTypingException with the original
        ''' as its inner exception. Example: on a fresh row from NewiPurchaseOrderItemRow,
        ''' IsPurchaseOrderIDNull returns True and reading PurchaseOrderID throws. Callers should
        ''' check first.
        ''' </summary>
        Public Property PurchaseOrderID() As Long

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn), Long)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderID because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Long)

                ' The setter writes through the indexer. On a row already in the table, this runs
                ' the RowChanging and RowChanged overrides and therefore the typed events.
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = Value

            End Set

        End Property

        ''' <summary>
        ''' IsNull reports True only for DBNull. A stored 0 counts as a value and reads back
        ''' normally.
        ''' </summary>
        Public Function IsPurchaseOrderIDNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn)

        End Function

        Public Sub SetPurchaseOrderIDNull()

            ' Writing DBNull through the indexer is accepted because the column's AllowDBNull
            ' keeps its default, whatever the AllowDBNulls metadata says.
            Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' String getters use the same conversion. A DBNull value makes the conversion throw
        ''' InvalidCastException, which becomes StrongTypingException, so a missing PurchaseOrderNo
        ''' is reported by an exception rather than returned as Nothing.
        ''' </summary>
        Public Property PurchaseOrderNo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderNo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                ' The column's MaxLength check rejects a PurchaseOrderNo longer than 50 characters
                ' here, and the stored value stays unchanged.
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderNoNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn)

        End Function

        Public Sub SetPurchaseOrderNoNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' Date values are stored as given, including any time of day.
        ''' </summary>
        Public Property PurchaseOrderDatePlaced() As Date

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderDatePlacedColumn), Date)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderDatePlaced because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Date)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderDatePlacedColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderDatePlacedNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderDatePlacedColumn)

        End Function

        Public Sub SetPurchaseOrderDatePlacedNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderDatePlacedColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderDateRequired() As Date

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderDateRequiredColumn), Date)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderDateRequired because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Date)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderDateRequiredColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderDateRequiredNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderDateRequiredColumn)

        End Function

        Public Sub SetPurchaseOrderDateRequiredNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderDateRequiredColumn) = System.Convert.DBNull

        End Sub

        Public Property ItemNo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemNoColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value ItemNo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.ItemNoColumn) = Value

            End Set

        End Property

        Public Function IsItemNoNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemNoColumn)

        End Function

        Public Sub SetItemNoNull()

            Me(Me.tableiPurchaseOrderItem.ItemNoColumn) = System.Convert.DBNull

        End Sub

        Public Property ItemSupplierPartNo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemSupplierPartNoColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value ItemSupplierPartNo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.ItemSupplierPartNoColumn) = Value

            End Set

        End Property

        Public Function IsItemSupplierPartNoNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemSupplierPartNoColumn)

        End Function

        Public Sub SetItemSupplierPartNoNull()

            Me(Me.tableiPurchaseOrderItem.ItemSupplierPartNoColumn) = System.Convert.DBNull

        End Sub

        Public Property ItemDescription() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value ItemDescription because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn) = Value

            End Set

        End Property

        Public Function IsItemDescriptionNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemDescriptionColumn)

        End Function

        Public Sub SetItemDescriptionNull()

            Me(Me.tableiPurchaseOrderItem.ItemDescriptionColumn) = System.Convert.DBNull

        End Sub

        Public Property ItemCategoryNo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemCategoryNoColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value ItemCategoryNo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.ItemCategoryNoColumn) = Value

            End Set

        End Property

        Public Function IsItemCategoryNoNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemCategoryNoColumn)

        End Function

        Public Sub SetItemCategoryNoNull()

            Me(Me.tableiPurchaseOrderItem.ItemCategoryNoColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' The getter converts the boxed value to Integer. Example: after PurchaseOrderItemQty =
        ''' 12, IsPurchaseOrderItemQtyNull returns False and the getter returns 12. After
        ''' SetPurchaseOrderItemQtyNull, reading it throws StrongTypingException.
        ''' </summary>
        Public Property PurchaseOrderItemQty() As Integer

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn), Integer)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderItemQty because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Integer)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderItemQtyNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn)

        End Function

        Public Sub SetPurchaseOrderItemQtyNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemQtyColumn) = System.Convert.DBNull

        End Sub

        Public Property ItemID() As Long

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.ItemIDColumn), Long)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value ItemID because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Long)

                Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = Value

            End Set

        End Property

        Public Function IsItemIDNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.ItemIDColumn)

        End Function

        Public Sub SetItemIDNull()

            Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' The setter takes a Long, so among the typed members, SetiSupplierCompanyIDNull is the
        ''' only way to clear this column.
        ''' </summary>
        Public Property iSupplierCompanyID() As Long

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.iSupplierCompanyIDColumn), Long)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value iSupplierCompanyID because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As Long)

                Me(Me.tableiPurchaseOrderItem.iSupplierCompanyIDColumn) = Value

            End Set

        End Property

        Public Function IsiSupplierCompanyIDNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.iSupplierCompanyIDColumn)

        End Function

        Public Sub SetiSupplierCompanyIDNull()

            Me(Me.tableiPurchaseOrderItem.iSupplierCompanyIDColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderSupplierName() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierNameColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderSupplierName because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierNameColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderSupplierNameNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierNameColumn)

        End Function

        Public Sub SetPurchaseOrderSupplierNameNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierNameColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderSupplierEmail() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierEmailColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderSupplierEmail because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierEmailColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderSupplierEmailNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierEmailColumn)

        End Function

        Public Sub SetPurchaseOrderSupplierEmailNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderSupplierEmailColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderRequisitioner() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderRequisitionerColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderRequisitioner because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderRequisitionerColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderRequisitionerNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderRequisitionerColumn)

        End Function

        Public Sub SetPurchaseOrderRequisitionerNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderRequisitionerColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderConfirmingTo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderConfirmingToColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderConfirmingTo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderConfirmingToColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderConfirmingToNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderConfirmingToColumn)

        End Function

        Public Sub SetPurchaseOrderConfirmingToNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderConfirmingToColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderShipTo() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipToColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderShipTo because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipToColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderShipToNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderShipToColumn)

        End Function

        Public Sub SetPurchaseOrderShipToNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipToColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' This setter accepts at most 100 characters, matching the column's MaxLength.
        ''' </summary>
        Public Property PurchaseOrderShipvia() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipviaColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderShipvia because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipviaColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderShipviaNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderShipviaColumn)

        End Function

        Public Sub SetPurchaseOrderShipviaNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderShipviaColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderNote() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoteColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderNote because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoteColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderNoteNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderNoteColumn)

        End Function

        Public Sub SetPurchaseOrderNoteNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderNoteColumn) = System.Convert.DBNull

        End Sub

        Public Property PurchaseOrderStatus() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderStatusColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value PurchaseOrderStatus because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.PurchaseOrderStatusColumn) = Value

            End Set

        End Property

        Public Function IsPurchaseOrderStatusNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.PurchaseOrderStatusColumn)

        End Function

        Public Sub SetPurchaseOrderStatusNull()

            Me(Me.tableiPurchaseOrderItem.PurchaseOrderStatusColumn) = System.Convert.DBNull

        End Sub

        Public Property CompanyName() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.CompanyNameColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value CompanyName because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.CompanyNameColumn) = Value

            End Set

        End Property

        Public Function IsCompanyNameNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.CompanyNameColumn)

        End Function

        Public Sub SetCompanyNameNull()

            Me(Me.tableiPurchaseOrderItem.CompanyNameColumn) = System.Convert.DBNull

        End Sub

        ''' <summary>
        ''' Last of the twenty-one typed properties. Its column also comes last in the ItemArray
        ''' order used by AddiPurchaseOrderItemRow.
        ''' </summary>
        Public Property CompanyABN() As String

            Get

                Try

                    Return CType(Me(Me.tableiPurchaseOrderItem.CompanyABNColumn), String)

                Catch e As InvalidCastException

                    Throw New System.Data.StrongTypingException("Cannot get value CompanyABN because it is DBNull.", e)

                End Try

            End Get
            Set(ByVal Value As String)

                Me(Me.tableiPurchaseOrderItem.CompanyABNColumn) = Value

            End Set

        End Property

        Public Function IsCompanyABNNull() As Boolean

            Return Me.IsNull(Me.tableiPurchaseOrderItem.CompanyABNColumn)

        End Function

        ''' <summary>
        ''' Like every SetXNull method, this clears one column by writing DBNull and leaves the
        ''' row's other columns untouched.
        ''' </summary>
        Public Sub SetCompanyABNNull()

            Me(Me.tableiPurchaseOrderItem.CompanyABNColumn) = System.Convert.DBNull

        End Sub

    End Class

    ''' <summary>
    ''' Event arguments for the four typed row events. They carry the row and the DataRowAction from
    ''' the base event, both fixed at construction and exposed read-only.
    ''' </summary>
    Public Class iPurchaseOrderItemRowChangeEvent
        Inherits EventArgs
        Private eventRow As iPurchaseOrderItemRow

        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As iPurchaseOrderItemRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()

            Me.eventRow = row

            Me.eventAction = action

        End Sub

        ''' <summary>
        ''' The same row object as the base event's Row, only typed. During a Deleted event it is
        ''' already in Deleted state.
        ''' </summary>
        Public ReadOnly Property Row() As iPurchaseOrderItemRow

            Get
                Return Me.eventRow

            End Get

        End Property

        ''' <summary>
        ''' Distinguishes, for example, Add from Change in RowChanged, and is Delete for both
        ''' deletion events.
        ''' </summary>
        Public ReadOnly Property Action() As System.Data.DataRowAction

            Get
                Return Me.eventAction

            End Get

        End Property

    End Class

End Class
