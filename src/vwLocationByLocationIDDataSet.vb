' A typed DataSet that holds one table, iLocation, with a single string column, LocationName, and
' nests its typed table, row and event-argument classes inside it. Each constructor builds or
' restores the schema and attaches SchemaChanged to the Tables and Relations collections. The
' private field tableiLocation caches the table, and the table in turn caches its column. Clone,
' both XML-read branches, the schema-embedding deserialization branch and table removal call
' InitVars to rebind these caches by name. Typed row properties read the value through the table's
' cached column, so that column must be bound before rows are used.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Xml
Imports System.Runtime.Serialization
Imports System.Collections




''' <summary>
''' Serializable enables binary serialization; the protected constructor that takes
''' SerializationInfo performs the reverse step.
''' </summary>
<Serializable()>
Public Class vwLocationByLocationIDDataSet
Inherits DataSet

''' <summary>
''' Cached reference to the table named iLocation in Tables. It goes stale whenever the collection
''' changes underneath it, which is why InitVars looks it up again by name.
''' </summary>
Private tableiLocation As iLocationDataTable

''' <summary>
''' The schema is built between BeginInit and EndInit. The handlers are attached only after
''' InitClass, so the initial Tables.Add never reaches SchemaChanged.
''' </summary>
Public Sub New()
  MyBase.New()
  Me.BeginInit()
  Me.InitClass()
  Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = _
  AddressOf Me.SchemaChanged
  AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
  AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
  Me.EndInit()
End Sub

''' <summary>
''' Content visibility tells the designer to serialize the table's contents rather than the property
''' reference.
''' </summary>
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
Public ReadOnly Property iLocation() As iLocationDataTable
  Get
    Return Me.tableiLocation
  End Get
End Property

Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
  Get
    Return Me._schemaSerializationMode
  End Get
  Set(ByVal value As System.Data.SchemaSerializationMode)
    Me._schemaSerializationMode = value
  End Set
End Property
''' <summary>
''' Defaults to IncludeSchema. The XML and deserialization paths ask
''' DetermineSchemaSerializationMode instead of reading this field.
''' </summary>
Private _schemaSerializationMode As System.Data.SchemaSerializationMode _
    = System.Data.SchemaSerializationMode.IncludeSchema

''' <summary>
''' Hidden from designer serialization; the typed iLocation property exposes the same table.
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
''' DefaultValue(True) matches the base default, so the designer persists only a False value. Both
''' accessors pass straight through to the base.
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
''' Runs only InitClassBase, so the table and names are recreated without the extended properties
''' that InitClass adds.
''' </summary>
Protected Overrides Sub InitializeDerivedDataSet()
  Me.BeginInit()
  Me.InitClassBase()
  Me.EndInit()
End Sub

''' <summary>
''' InitVars points the copy's cached table and column fields at the tables the copy actually holds,
''' rather than leaving whatever its construction left there.
''' </summary>
Public Overrides Function Clone() As System.Data.DataSet
  Dim cln As vwLocationByLocationIDDataSet = CType(MyBase.Clone, vwLocationByLocationIDDataSet)
  cln.InitVars()
  Return cln
End Function

''' <summary>
''' Returning False for tables, relations and the typed property keeps the designer from writing
''' them out separately.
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

''' <summary>
''' With IncludeSchema, everything is cleared and the XML is loaded into a plain DataSet first. A
''' typed iLocationDataTable shell is then created from the loaded table's settings, and Merge with
''' MissingSchemaAction.Add supplies its columns and rows. Otherwise the XML is read straight into
''' the existing schema.
''' </summary>
Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
  If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
    Me.Reset()
    Dim ds As System.Data.DataSet = New System.Data.DataSet()
    ds.ReadXml(reader)
    ' If the XML contains no iLocation table, nothing is pre-added, and InitVars later leaves
    ' tableiLocation as Nothing.
    If (Not (ds.Tables("iLocation")) Is Nothing) Then
      Me.Tables.Add(New iLocationDataTable(ds.Tables("iLocation")))
    End If
    Me.DataSetName = ds.DataSetName
    Me.Prefix = ds.Prefix
    Me.Namespace = ds.Namespace
    Me.Locale = ds.Locale
    Me.CaseSensitive = ds.CaseSensitive
    Me.EnforceConstraints = ds.EnforceConstraints
    ' preserveChanges False lets the incoming rows overwrite any matching rows.
    Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
    Me.InitVars()
  Else
    ' Extended properties are cleared so that those read from the XML do not collide with the keys
    ' InitClass added.
    Me.ExtendedProperties.Clear()
    Me.ReadXml(reader)
    Me.InitVars()
  End If
End Sub

''' <summary>
''' The schema is written to a memory stream and parsed back. Position is reset to 0 first;
''' otherwise the reader would start at the end of the stream and see nothing.
''' </summary>
Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
  Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
  Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
  stream.Position = 0
  Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
End Function

Friend Overloads Sub InitVars()
  Me.InitVars(True)
End Sub

''' <summary>
''' The CType cast requires any table named iLocation to be an iLocationDataTable. Passing False
''' skips rebinding the table's column field, which the binary deserialization branch relies on
''' because the table's own deserialization constructor already does that.
''' </summary>
Friend Overloads Sub InitVars(ByVal initTable As Boolean)
  Me.tableiLocation = CType(Me.Tables("iLocation"), iLocationDataTable)
  If (initTable = True) Then
    If (Not (Me.tableiLocation) Is Nothing) Then
      Me.tableiLocation.InitVars()
    End If
  End If
End Sub

''' <summary>
''' Only Remove actions rebind. After the iLocation table is removed, the lookup returns Nothing, so
''' the field stops pointing at a detached table; Add actions are ignored.
''' </summary>
Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
  If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
    Me.InitVars()
  End If
End Sub

''' <summary>
''' A throwaway instance supplies the full schema, which is added to xs. The returned type is a
''' sequence holding one xs:any element in the DataSet's namespace.
''' </summary>
Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
  Dim ds As vwLocationByLocationIDDataSet = New vwLocationByLocationIDDataSet()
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
''' Signature shared by the four typed row events on iLocationDataTable.
''' </summary>
Public Delegate Sub iLocationRowChangeEventHandler(ByVal sender As Object, ByVal e As iLocationRowChangeEvent)

''' <summary>
''' constructSchema False stops the base from building the schema itself. In the binary branch, this
''' constructor only rebinds the table field, without table initialisation, and attaches the
''' handlers before returning.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
  MyBase.New(info, context, False)
  If (Me.IsBinarySerialized(info, context) = True) Then
    Me.InitVars(False)
    Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = _
           AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
    Return
  End If
  ' The schema arrives as an XML string stored under the key "XmlSchema".
  Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
  ' With IncludeSchema, the schema-only counterpart of ReadXmlSerializable runs: a plain DataSet
  ' reads the schema, a typed table shell is added, and Merge copies the columns. Row data is
  ' loaded later.
  If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
    Dim ds As System.Data.DataSet = New System.Data.DataSet()
    ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
    If (Not (ds.Tables("iLocation")) Is Nothing) Then
      Me.Tables.Add(New iLocationDataTable(ds.Tables("iLocation")))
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
  ' Row data is loaded only after the schema is in place, because the rows need their columns to
  ' exist.
  Me.GetSerializationData(info, context)
  Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = _
        AddressOf Me.SchemaChanged
  AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
  AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
End Sub

''' <summary>
''' Extended properties are plain key/value metadata. Add throws on a duplicate key, so InitClass
''' can run only once per instance.
''' </summary>
Private Sub InitClass()
  Me.InitClassBase()
  Me.ExtendedProperties.Add("DataAdapterName", "vwLocationByLocationIDDataAdapter")
  Me.ExtendedProperties.Add("BigImage", " ")
  Me.ExtendedProperties.Add("SmallImage", " ")
  Me.ExtendedProperties.Add("Image", " ")
  Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2279")
  Me.ExtendedProperties.Add("DataSetName", "vwLocationByLocationIDDataSet")
  Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwLocationByLocationIDDataAdapter")
  Me.ExtendedProperties.Add("ObjectName", "vwLocationByLocationID")
  Me.ExtendedProperties.Add("ObjectDescription", "vwLocationByLocationID")
  Me.ExtendedProperties.Add("ObjectType", "DataProvider")
  Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
  Me.ExtendedProperties.Add("NameSpace", "NordaRex")
  Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
  Me.ExtendedProperties.Add("CachePriority", "Medium")
  Me.ExtendedProperties.Add("DefaultBusinessComponent", "iLocation")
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
''' Sets the DataSet's name and namespace, then creates the single typed table and registers it in
''' Tables.
''' </summary>
Private Sub InitClassBase()
  Me.DataSetName = "vwLocationByLocationIDDataSet"
  Me.Namespace = "http://www.tempuri.org/vwLocationByLocationID"
  Me.tableiLocation = New iLocationDataTable()
  Me.Tables.Add(Me.tableiLocation)
End Sub

''' <summary>
''' Typed table over the single LocationName column. Enumerating it yields its rows.
''' </summary>
<Serializable()> Public Class iLocationDataTable
  Inherits DataTable
  Implements IEnumerable

  ''' <summary>
  ''' Set by InitClass when the table is built, or looked up by InitVars after cloning or
  ''' deserialization. It stays Nothing until one of these runs.
  ''' </summary>
  Private columnLocationName As DataColumn

  Public Sub New()
    MyBase.New()
    Me.TableName = "iLocation"
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  ''' <summary>
  ''' Copies only table-level settings; no columns are created, because the caller's Merge adds
  ''' them. CaseSensitive, Locale and Namespace are set only when they differ from the source
  ''' DataSet, so that otherwise the new table keeps inheriting them from its own DataSet. The
  ''' source table must belong to a DataSet, because table.DataSet is dereferenced.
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
  ''' Browsable(False) keeps Count out of property grids.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property Count() As Integer
    Get
      Return Me.Rows.Count
    End Get
  End Property

  ''' <summary>
  ''' Casts the row at the given index; an out-of-range index throws from Rows.
  ''' </summary>
  Public Default ReadOnly Property Item(ByVal index As Integer) As iLocationRow
    Get
      Return CType(Me.Rows(index), iLocationRow)
    End Get
  End Property

  Public Event iLocationRowChanged As iLocationRowChangeEventHandler

  Public Event iLocationRowChanging As iLocationRowChangeEventHandler

  Public Event iLocationRowDeleted As iLocationRowChangeEventHandler

  Public Event iLocationRowDeleting As iLocationRowChangeEventHandler

  ''' <summary>
  ''' The one-element ItemArray fills the table's single column. NewRow goes through
  ''' NewRowFromBuilder, so the cast to iLocationRow succeeds.
  ''' </summary>
  Public Overloads Function AddiLocationRow(ByVal locationName As String) As iLocationRow
    Dim rowiLocationRow As iLocationRow = CType(Me.NewRow, iLocationRow)
    rowiLocationRow.ItemArray = New Object() {locationName}
    Me.Rows.Add(rowiLocationRow)
    Return rowiLocationRow
  End Function

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return Me.Rows.GetEnumerator
  End Function

  ''' <summary>
  ''' The copy's column field is rebound to the copy's own column rather than left as construction
  ''' left it.
  ''' </summary>
  Public Overrides Function Clone() As System.Data.DataTable
    Dim cln As iLocationDataTable = CType(MyBase.Clone, iLocationDataTable)
    cln.InitVars()
    Return cln
  End Function

  Public Overloads Sub AddiLocationRow(ByVal row As iLocationRow)
    Me.Rows.Add(row)
  End Sub

  ''' <summary>
  ''' Returns a detached row; it joins the table only through AddiLocationRow or Rows.Add.
  ''' </summary>
  Public Function NewiLocationRow() As iLocationRow
    Dim rowiLocationRow As iLocationRow = CType(Me.NewRow, iLocationRow)
    Return rowiLocationRow
  End Function

  ''' <summary>
  ''' Together with GetRowType, this makes the base create and type rows as iLocationRow.
  ''' </summary>
  Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
    Return New iLocationRow(builder)
  End Function

  Protected Overrides Function GetRowType() As System.Type
    Return GetType(iLocationRow)
  End Function

  Public Sub RemoveiLocationRow(ByVal row As iLocationRow)
    Me.Rows.Remove(row)
  End Sub

  ''' <summary>
  ''' Describes the serialized table as an optional, unbounded run of XSD elements for an inline
  ''' schema, followed by one required diffgram element. Fixed namespace and tableTypeName
  ''' attributes identify this table type.
  ''' </summary>
  Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
    Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
    Dim ds As vwLocationByLocationIDDataSet = New vwLocationByLocationIDDataSet()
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
    attribute2.FixedValue = "iLocationDataTable"
    type.Attributes.Add(attribute2)
    type.Particle = sequence
    Return type
  End Function

  ''' <summary>
  ''' After the base restores columns and rows, the cached column field is rebound.
  ''' </summary>
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
    Me.InitVars()
  End Sub

  Public ReadOnly Property LocationNameColumn() As DataColumn
    Get
      Return Me.columnLocationName
    End Get
  End Property

  ''' <summary>
  ''' Looks up the column by name and yields Nothing if it is absent.
  ''' </summary>
  Friend Sub InitVars()
    Me.columnLocationName = Me.Columns("LocationName")
  End Sub

  ''' <summary>
  ''' Building the column twice throws, because Columns.Add rejects a duplicate name. MaxLength 250
  ''' makes the column reject longer strings. The DBNull default means new rows hold null until
  ''' LocationName is set.
  ''' </summary>
  Public Sub InitClass()
    Me.columnLocationName = New DataColumn("LocationName", GetType(String), "", System.Data.MappingType.Element)
    Me.columnLocationName.Caption = "Location Name"
    Me.columnLocationName.MaxLength = 250
    Me.columnLocationName.DefaultValue = System.Convert.DBNull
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
    Me.ExtendedProperties.Add("ParentLvl", "")
    Me.ExtendedProperties.Add("LevelName", "vwLocationByLocationID")
    Me.ExtendedProperties.Add("Description", "iLocation")
    Me.ExtendedProperties.Add("HasOrder", "true")
    Me.ExtendedProperties.Add("OrderAttributes", "LocationID")
    Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
  End Sub

  ''' <summary>
  ''' Each of the four overrides runs the base handler first, then raises the typed event. The null
  ''' check on the event's backing field skips building event arguments when nobody is subscribed.
  ''' </summary>
  Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
    MyBase.OnRowChanged(e)
    If (Not (Me.iLocationRowChangedEvent) Is Nothing) Then
      RaiseEvent iLocationRowChanged(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
    End If
  End Sub

  Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
    MyBase.OnRowChanging(e)
    If (Not (Me.iLocationRowChangingEvent) Is Nothing) Then
      RaiseEvent iLocationRowChanging(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
    End If
  End Sub

  Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
    MyBase.OnRowDeleted(e)
    If (Not (Me.iLocationRowDeletedEvent) Is Nothing) Then
      RaiseEvent iLocationRowDeleted(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
    End If
  End Sub

  Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
    MyBase.OnRowDeleting(e)
    If (Not (Me.iLocationRowDeletingEvent) Is Nothing) Then
      RaiseEvent iLocationRowDeleting(Me, New iLocationRowChangeEvent(CType(e.Row, iLocationRow), e.Action))
    End If
  End Sub

End Class

''' <summary>
''' Typed row whose LocationName property goes through the table's cached column.
''' </summary>
Public Class iLocationRow
  Inherits DataRow

  Private tableiLocation As iLocationDataTable

  ''' <summary>
  ''' The owning table is cached once, at construction.
  ''' </summary>
  Friend Sub New(ByVal rb As DataRowBuilder)
    MyBase.New(rb)
    Me.tableiLocation = CType(Me.Table, iLocationDataTable)
  End Sub

  ''' <summary>
  ''' A DBNull value fails the String cast and is rethrown as StrongTypingException. Call
  ''' IsLocationNameNull first to avoid this exception.
  ''' </summary>
  Public Property LocationName() As String
    Get
      Try
        Return CType(Me(Me.tableiLocation.LocationNameColumn), String)
      Catch e As InvalidCastException
        Throw New StrongTypingException("Cannot get value LocationName because it is DBNull.", e)
      End Try
    End Get
    Set(ByVal value As String)
      Me(Me.tableiLocation.LocationNameColumn) = value
    End Set
  End Property

  Public Function IsLocationNameNull() As Boolean
    Return Me.IsNull(Me.tableiLocation.LocationNameColumn)
  End Function

  Public Sub SetLocationNameNull()
    Me(Me.tableiLocation.LocationNameColumn) = System.Convert.DBNull
  End Sub
End Class

''' <summary>
''' Event arguments carrying the affected typed row and the DataRowAction that the base row event
''' reported.
''' </summary>
Public Class iLocationRowChangeEvent
  Inherits EventArgs

  Private eventRow As iLocationRow

  Private eventAction As DataRowAction

  Public Sub New(ByVal row As iLocationRow, ByVal action As DataRowAction)
    MyBase.New()
    Me.eventRow = row
    Me.eventAction = action
  End Sub

  Public ReadOnly Property Row() As iLocationRow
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
