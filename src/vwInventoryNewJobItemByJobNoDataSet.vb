' Defines a typed DataSet holding one table of job items, where each row has a string item number
' of up to 50 characters and an integer quantity. The outer class builds that table in its
' constructors and keeps a reference to it in a field. InitVars re-reads that reference whenever
' the table is rebuilt, which happens on cloning, XML reading, deserialization and removal from
' the Tables collection. The nested table class creates and caches its two columns, and it turns
' the base row events into typed events that carry a typed row. The row class reads and writes its
' fields through the table's cached columns, so the columns must exist before any row accessor is
' used.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Typed container whose only table is reached through the iInventoryNewJobItem property; its
''' schema, names and metadata are set up in code, not loaded from a file.
''' </summary>
<Serializable()> _
Public Class vwInventoryNewJobItemByJobNoDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table named "iInventoryNewJobItem" in Tables. InitVars keeps it in
    ''' step, and it becomes Nothing when no table of that name is present.
    ''' </summary>
    Private tableiInventoryNewJobItem As iInventoryNewJobItemDataTable
    ''' <summary>
    ''' Backing value for the overridden SchemaSerializationMode. It starts as IncludeSchema, so the
    ''' schema travels with the data unless a caller changes it.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iInventoryNewJobItem() As iInventoryNewJobItemDataTable
        Get
            Return Me.tableiInventoryNewJobItem
        End Get
    End Property

#Region "Constructors"

    ''' <summary>
    ''' BeginInit and EndInit bracket the setup so the table and its columns are added as one
    ''' initialization. InitClass runs first, so the change handler is attached only after the table
    ''' already exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        ' One handler serves both collections. SchemaChanged reacts only to removals, so the adds
        ' done during setup do not matter either way.
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        EndInit()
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
    ''' Shadowed only to carry the Hidden designer attribute; it returns the base collection
    ''' unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    ''' <summary>
    ''' The DefaultValue of True tells the designer that True needs no persisting; reading and
    ''' writing go straight to the base property.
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
    ''' Unlike the public constructor, this runs only InitClassBase. The table, DataSetName and
    ''' Namespace are set up, but the extended properties are not added.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema into a new instance of this type. InitVars then re-reads
    ''' the table and its columns from the clone's own Tables, so the cached fields point at the
    ''' clone's objects and not the original's.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwInventoryNewJobItemByJobNoDataSet = CType(MyBase.Clone(), vwInventoryNewJobItemByJobNoDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer code serialization from persisting Tables, which the
    ''' constructor rebuilds anyway.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Follows the ShouldSerialize naming convention for the iInventoryNewJobItem property, so the
    ''' designer skips that property as well.
    ''' </summary>
    Private Function ShouldSerializeiInventoryNewJobItem() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an included schema, the data is read into a plain DataSet first. A typed shell is added
    ''' for the table, the DataSet settings are copied, and the rows are merged in. Without one, the
    ''' XML is read straight into this instance. Either way InitVars runs last, so the cached table
    ''' field matches what was loaded; if the XML has no such table, the field becomes Nothing after
    ''' the Reset.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("iInventoryNewJobItem")) Is Nothing) Then
                ' The copy constructor copies only table-level settings, not columns. The columns
                ' arrive in the Merge below, because MissingSchemaAction.Add creates any column
                ' the typed table lacks.
                Me.Tables.Add(New iInventoryNewJobItemDataTable(ds.Tables("iInventoryNewJobItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Constraint enforcement is copied before the Merge, so the merge runs under the
            ' source's setting.
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this schema into a memory stream and parses it back as an XmlSchema. The Position
    ''' reset is needed because the writer leaves the stream at its end, and reading from there
    ''' would find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New MemoryStream()
        WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function


    ''' <summary>
    ''' Shorthand that also refreshes the table's cached columns.
    ''' </summary>
    Friend Sub InitVars()
        InitVars(True)
    End Sub

    ''' <summary>
    ''' Rebinds the field by name. CType throws InvalidCastException if a plain DataTable holds that
    ''' name. Passing False skips the table's own InitVars, which the binary path uses because the
    ''' table's deserialization constructor has already run it.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableiInventoryNewJobItem = CType(Me.Tables("iInventoryNewJobItem"), iInventoryNewJobItemDataTable)
        If initTable Then
            If (Not (Me.tableiInventoryNewJobItem) Is Nothing) Then
                Me.tableiInventoryNewJobItem.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals matter: after a Remove the field is re-read and becomes Nothing if the table
    ''' was the one removed. Add and Refresh actions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub
    ''' <summary>
    ''' Creates a throwaway instance only to add its schema to the set. It returns a complex type
    ''' whose sequence holds a single wildcard element in this DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New vwInventoryNewJobItemByJobNoDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' The base call passes False, so the base does not build tables from the stream. If the
    ''' payload is binary, the base has already restored everything, and only the cached fields and
    ''' handlers need setting. Otherwise the schema string is applied first, in the same two ways as
    ''' ReadXmlSerializable, and GetSerializationData then loads the rows into it.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as a string under the key "XmlSchema", and it is parsed from a
        ' StringReader below.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iInventoryNewJobItem")) Is Nothing) Then
                Me.Tables.Add(New iInventoryNewJobItemDataTable(ds.Tables("iInventoryNewJobItem")))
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
        ' Rows are loaded only now, after the tables and columns they need exist.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last in this path, so removals during the schema rebuild do not
        ' trigger InitVars.
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

#End Region

    ''' <summary>
    ''' Runs InitClassBase and then adds descriptive string pairs to ExtendedProperties, which
    ''' nothing in this class reads back. The property collection rejects a repeated key, so this
    ''' must run once per instance, which the public constructor ensures.
    ''' </summary>
    Private Sub InitClass()
        InitClassBase()

        ExtendedProperties.Add("DataAdapterName", "vwInventoryNewJobItemByJobNoDataAdapter")
        ExtendedProperties.Add("BigImage", " ")
        ExtendedProperties.Add("SmallImage", " ")
        ExtendedProperties.Add("Image", " ")
        ExtendedProperties.Add("Deklarit.PermissionBaseId", "2327")
        ExtendedProperties.Add("DataSetName", "vwInventoryNewJobItemByJobNoDataSet")
        ExtendedProperties.Add("DataAdapterInterfaceName", "IvwInventoryNewJobItemByJobNoDataAdapter")
        ExtendedProperties.Add("ObjectName", "vwInventoryNewJobItemByJobNo")
        ExtendedProperties.Add("ObjectDescription", "vwInventoryNewJobItemByJobNo")
        ExtendedProperties.Add("ObjectType", "DataProvider")
        ExtendedProperties.Add("ObjectPath", "\DataProviders")
        ExtendedProperties.Add("NameSpace", "NordaRex")
        ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        ExtendedProperties.Add("CachePriority", "Medium")
        ExtendedProperties.Add("DefaultBusinessComponent", "iInventoryNewJobItem")
        ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub
    ''' <summary>
    ''' The table name set by the table's constructor is the key that InitVars, ReadXmlSerializable
    ''' and the deserialization constructor look up. Renaming it in one place breaks those lookups.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwInventoryNewJobItemByJobNoDataSet"
        Me.Namespace = "http://www.tempuri.org/vwInventoryNewJobItemByJobNo"
        Me.tableiInventoryNewJobItem = New iInventoryNewJobItemDataTable()
        Me.Tables.Add(Me.tableiInventoryNewJobItem)
    End Sub
    ''' <summary>
    ''' Typed table for the job items; rows added to it are always of type iInventoryNewJobItemRow
    ''' because of NewRowFromBuilder.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewJobItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        ''' <summary>
        ''' Column references filled by InitClass when built from scratch, or by InitVars when the
        ''' columns came from a clone, merge or stream.
        ''' </summary>
        Private columnNewJobItemNo As DataColumn
        Private columnNewJobItemQty As DataColumn
        ''' <summary>
        ''' The name is set before InitClass, so the columns are created on a table that already
        ''' carries the name the DataSet looks up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iInventoryNewJobItem"
            BeginInit()
            InitClass()
            EndInit()
        End Sub
        ''' <summary>
        ''' Builds an empty typed shell from a schema-only table. CaseSensitive, Locale and
        ''' Namespace are copied only where the source overrides its DataSet's value, so otherwise
        ''' the shell takes the value of the DataSet it joins. Locales are compared by their string
        ''' names.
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
        ''' Mirrors Rows.Count; it is hidden from the property browser.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        ''' <summary>
        ''' The cast always succeeds for rows created by this table. An index outside 0 to Count
        ''' minus 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iInventoryNewJobItemRow
            Get
                Return CType(Me.Rows(index), iInventoryNewJobItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows typed as Object; each one can be cast to iInventoryNewJobItemRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Same pattern as the DataSet's Clone: the base copies the columns, and InitVars points
        ''' the cached column fields at the copies.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryNewJobItemDataTable = CType(MyBase.Clone(), iInventoryNewJobItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from this table's NewRow and must not already be in a table; Rows.Add
        ''' rejects a row that belongs elsewhere.
        ''' </summary>
        Public Overloads Sub AddiInventoryNewJobItemRow(ByVal row As iInventoryNewJobItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached, with both fields DBNull, until it is passed to
        ''' AddiInventoryNewJobItemRow.
        ''' </summary>
        Public Function NewiInventoryNewJobItemRow() As iInventoryNewJobItemRow
            Dim row As iInventoryNewJobItemRow = CType(Me.NewRow, iInventoryNewJobItemRow)
            Return row
        End Function

        ''' <summary>
        ''' Base row-creation hook. Because it returns the typed row, every cast of a row to
        ''' iInventoryNewJobItemRow in this file succeeds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iInventoryNewJobItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewJobItemRow)
        End Function


        ''' <summary>
        ''' These four events are raised only by the OnRow overrides below, after the matching base
        ''' event.
        ''' </summary>
        Public Event iInventoryNewJobItemRowChanged As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowChanging As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowDeleted As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowDeleting As iInventoryNewJobItemRowChangeEventHandler

        ''' <summary>
        ''' ItemArray fills the columns by position, so the order must match the column order. For
        ''' example, ("A-1", 3) puts "A-1" in NewJobItemNo and 3 in NewJobItemQty. The row is added
        ''' at once, so the changing and changed events fire with the Add action before it returns.
        ''' </summary>
        Public Overloads Function AddiInventoryNewJobItemRow(ByVal newJobItemNo As String, ByVal newJobItemQty As Integer) As iInventoryNewJobItemRow
            Dim rowiInventoryNewJobItemRow As iInventoryNewJobItemRow = CType(Me.NewRow, iInventoryNewJobItemRow)
            rowiInventoryNewJobItemRow.ItemArray = New Object() {newJobItemNo, newJobItemQty}
            Me.Rows.Add(rowiInventoryNewJobItemRow)
            Return rowiInventoryNewJobItemRow
        End Function
        ''' <summary>
        ''' Looks the columns up by name; a missing name leaves that field Nothing, and the row
        ''' accessors then fail.
        ''' </summary>
        Friend Sub InitVars()

            columnNewJobItemNo = Me.Columns("NewJobItemNo")
            columnNewJobItemQty = Me.Columns("NewJobItemQty")
        End Sub
        ''' <summary>
        ''' Creates the two columns in a fixed order that AddiInventoryNewJobItemRow relies on. Both
        ''' default to DBNull, so new rows start null. The column's own AllowDBNull is left at its
        ''' default, so the table accepts nulls whatever the AllowDBNulls extended property says.
        ''' </summary>
        Public Sub InitClass()
            columnNewJobItemNo = New DataColumn("NewJobItemNo", GetType(System.String), "", System.Data.MappingType.Element)
            columnNewJobItemNo.Caption = "New Job Item No"
            ' Assigning a string longer than 50 characters to this column throws an
            ' ArgumentException.
            columnNewJobItemNo.MaxLength = 50
            columnNewJobItemNo.DefaultValue = System.Convert.DBNull
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            columnNewJobItemNo.ExtendedProperties.Add("IsKey", "false")
            columnNewJobItemNo.ExtendedProperties.Add("ReadOnly", "true")
            columnNewJobItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            columnNewJobItemNo.ExtendedProperties.Add("Description", "New Job Item No")
            columnNewJobItemNo.ExtendedProperties.Add("Length", "50")
            columnNewJobItemNo.ExtendedProperties.Add("Decimals", "0")
            columnNewJobItemNo.ExtendedProperties.Add("AllowDBNulls", "false")
            columnNewJobItemNo.ExtendedProperties.Add("IsInReader", "true")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnNewJobItemNo.ExtendedProperties.Add("Deklarit.InternalName", "NewJobItemNo")
            Me.Columns.Add(columnNewJobItemNo)
            ' Int32 column with no MaxLength, since that setting applies only to string columns.
            columnNewJobItemQty = New DataColumn("NewJobItemQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            columnNewJobItemQty.Caption = "New Job Item Qty"
            columnNewJobItemQty.DefaultValue = System.Convert.DBNull
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            columnNewJobItemQty.ExtendedProperties.Add("IsKey", "false")
            columnNewJobItemQty.ExtendedProperties.Add("ReadOnly", "true")
            columnNewJobItemQty.ExtendedProperties.Add("DeklaritType", "int")
            columnNewJobItemQty.ExtendedProperties.Add("Description", "New Job Item Qty")
            columnNewJobItemQty.ExtendedProperties.Add("Length", "5")
            columnNewJobItemQty.ExtendedProperties.Add("Decimals", "0")
            columnNewJobItemQty.ExtendedProperties.Add("AllowDBNulls", "false")
            columnNewJobItemQty.ExtendedProperties.Add("IsInReader", "true")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            columnNewJobItemQty.ExtendedProperties.Add("Deklarit.InternalName", "NewJobItemQty")
            Me.Columns.Add(columnNewJobItemQty)
            ' Table-level metadata pairs, added after both columns exist.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwInventoryNewJobItemByJobNo")
            Me.ExtendedProperties.Add("Description", "iInventoryNewJobItem")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub


        ''' <summary>
        ''' The check reads the hidden backing field of the event, so the event-args object is built
        ''' only when someone is subscribed. The cast of e.Row relies on NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If Not (Me.iInventoryNewJobItemRowChangedEvent Is Nothing) Then
                RaiseEvent iInventoryNewJobItemRowChanged(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' Raised before a change is applied. A handler therefore sees the proposed values together
        ''' with the action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If Not (Me.iInventoryNewJobItemRowChangingEvent Is Nothing) Then
                RaiseEvent iInventoryNewJobItemRowChanging(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' By the time Deleted fires, the row's state is Deleted, and reading its current values
        ''' throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If Not (Me.iInventoryNewJobItemRowDeletedEvent Is Nothing) Then
                RaiseEvent iInventoryNewJobItemRowDeleted(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' Fires before the row is marked deleted, so its values can still be read here.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If Not (Me.iInventoryNewJobItemRowDeletingEvent Is Nothing) Then
                RaiseEvent iInventoryNewJobItemRowDeleting(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
            End If
        End Sub


        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once. No Deleted row is left
        ''' behind for a later update to act on.
        ''' </summary>
        Public Sub RemoveiInventoryNewJobItemRow(ByVal row As iInventoryNewJobItemRow)
            Me.Rows.Remove(row)
        End Sub
        ''' <summary>
        ''' Adds the DataSet schema to the set and describes the table as a sequence. The sequence
        ''' holds any number of schema-namespace elements, followed by one required diffgram
        ''' element, both processed laxly. Decimal.MaxValue stands for an unbounded count. Two fixed
        ''' attributes record the namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As vwInventoryNewJobItemByJobNoDataSet = New vwInventoryNewJobItemByJobNoDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryNewJobItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

#Region "Procedures"

        ''' <summary>
        ''' The base restores the columns from the stream; InitVars then rebinds the cached column
        ''' fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Nothing until InitClass or InitVars has run on this table.
        ''' </summary>
        Public ReadOnly Property NewJobItemNoColumn() As DataColumn
            Get
                Return Me.columnNewJobItemNo
            End Get
        End Property

        Public ReadOnly Property NewJobItemQtyColumn() As DataColumn
            Get
                Return Me.columnNewJobItemQty
            End Get
        End Property


#End Region

    End Class
    ''' <summary>
    ''' Signature shared by all four typed row events.
    ''' </summary>
    Public Delegate Sub iInventoryNewJobItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iInventoryNewJobItemRowChangeEvent)
    ''' <summary>
    ''' Typed row whose properties read and write the table's two columns through the table's cached
    ''' column fields.
    ''' </summary>
    Public Class iInventoryNewJobItemRow
        Inherits DataRow

        ''' <summary>
        ''' Set once from the row's table at construction. The accessors go through its column
        ''' properties, so those columns must be initialized first.
        ''' </summary>
        Private tableiInventoryNewJobItem As iInventoryNewJobItemDataTable

        ''' <summary>
        ''' Friend, so rows are created only through the table's NewRowFromBuilder hook.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryNewJobItem = CType(Me.Table, iInventoryNewJobItemDataTable)
        End Sub

        ''' <summary>
        ''' Reading DBNull as a String makes CType throw InvalidCastException, which is rethrown as
        ''' StrongTypingException. Call IsNewJobItemNoNull first on rows that may be empty.
        ''' </summary>
        Public Property [NewJobItemNo]() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.NewJobItemNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value NewJobItemNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me([tableiInventoryNewJobItem].NewJobItemNoColumn) = Value
            End Set
        End Property

        Public Function IsNewJobItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.NewJobItemNoColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull directly; afterwards IsNewJobItemNoNull returns True and the getter
        ''' throws.
        ''' </summary>
        Public Sub SetNewJobItemNoNull()
            Me([tableiInventoryNewJobItem].NewJobItemNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A fresh row from NewiInventoryNewJobItemRow holds DBNull here, so reading it before a
        ''' value is set throws StrongTypingException rather than returning 0.
        ''' </summary>
        Public Property [NewJobItemQty]() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value NewJobItemQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                ' The Integer is stored as Int32, matching the column type set in InitClass.
                Me([tableiInventoryNewJobItem].NewJobItemQtyColumn) = Value
            End Set
        End Property

        Public Function IsNewJobItemQtyNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn)
        End Function

        Public Sub SetNewJobItemQtyNull()
            Me([tableiInventoryNewJobItem].NewJobItemQtyColumn) = System.Convert.DBNull
        End Sub

    End Class
    ''' <summary>
    ''' Event arguments carrying the typed row and the action. Both are set once in the constructor
    ''' and exposed read-only.
    ''' </summary>
    Public Class iInventoryNewJobItemRowChangeEvent
        Inherits EventArgs
        Private eventRow As iInventoryNewJobItemRow
        Private eventAction As DataRowAction
        Public Sub New(ByVal row As iInventoryNewJobItemRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        Public ReadOnly Property Row() As iInventoryNewJobItemRow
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
