' Defines a typed DataSet that holds one table of transaction-type records, with a typed row
' class, a row-change event argument and its delegate. Each record has a 64-bit auto-numbered key
' and two required strings. The DataSet creates the table in InitClassBase, and the table creates
' its columns and primary key in its own InitClass. Private fields cache the table and its
' columns, and the InitVars pair rebinds them whenever the schema is cloned, deserialized or loses
' a table. The table overrides NewRowFromBuilder so its rows are iTransactionTypeRow, which lets
' the typed indexer, Find and typed events cast rows without failing. XML and runtime
' deserialization either rebuild the schema from a plain DataSet and merge the data in, or read
' straight into this instance, depending on the schema serialization mode.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' DataSet subclass whose only table is an iTransactionTypeDataTable; callers reach that table
''' through the iTransactionType property instead of looking it up by name in Tables.
''' </summary>
<Serializable()> _
Public Class iTransactionTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table; InitVars resets it from Tables by name, so it becomes
    ''' Nothing once the table is removed.
    ''' </summary>
    Private tableiTransactionType As iTransactionTypeDataTable

    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; new instances start with
    ''' IncludeSchema, so serialization embeds the schema unless a caller changes it.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets the property designer serialize the table's contents even though the
    ''' property itself is read-only.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property iTransactionType() As iTransactionTypeDataTable
        Get
            Return Me.tableiTransactionType
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket schema setup so the table and extended properties are added as
    ''' one initialization; the handlers are attached before EndInit so later table or relation
    ''' removals rebind the cached fields.
    ''' </summary>
    Public Sub New()
        Me.BeginInit()
        Me.InitClass()
        AddHandler CType(Me, DataSet).Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler CType(Me, DataSet).Relations.CollectionChanged, AddressOf Me.SchemaChanged
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Overridden to keep the mode in this class's own field; both ReadXmlSerializable and the
    ''' serialization constructor branch on the mode determined from the incoming data, not on this
    ''' value.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to apply Hidden visibility, so the designer does not serialize the raw
    ''' collection; the value is the base collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed for the same reason as Tables: it hides the relations collection from designer
    ''' serialization without changing its contents.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base property; the DefaultValue attribute marks True as the
    ''' default so the designer does not persist it when unchanged.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the name, namespace and typed table through InitClassBase, skipping the
    ''' extended properties that the public constructor's InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone copies the schema into a new instance of this type; InitVars then points the
    ''' cached table field, and that table's column fields, at the copy's own table.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iTransactionTypeDataSet = CType(MyBase.Clone, iTransactionTypeDataSet)
        cln.InitVars()
        Return cln
    End Function


    ''' <summary>
    ''' Returning False here and in ShouldSerializeRelations keeps the designer from writing out the
    ''' collections that the shadowed properties hide.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Private ShouldSerialize method named after the iTransactionType property, which the
    ''' designer's property-name lookup finds; returning False stops the typed table property from
    ''' being persisted as a property value.
    ''' </summary>
    Private Function ShouldSerializeiTransactionType() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds this instance from XML when it is deserialized as IXmlSerializable content.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' With an inline schema, the XML is loaded into a plain DataSet first so its schema and
        ' data can be copied over selectively.
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            ' Reset drops the table InitClass created, so the incoming schema is the only one left
            ' and the typed table is not added twice under the same name.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("iTransactionType")) Is Nothing) Then
                ' The copy constructor carries over only table-level settings and no columns; the
                ' Merge below supplies the columns and rows.
                Me.Tables.Add(New iTransactionTypeDataTable(ds.Tables("iTransactionType")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets Merge create every column and table the plain DataSet
            ' has that this one lacks; False means existing changes are not preserved over
            ' incoming ones.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' The typed table was built without InitClass, so InitVars must bind the column fields
            ' to the merged columns before the typed row accessors are used.
            Me.InitVars()
        Else
            ' Without an inline schema, the XML is read directly into the existing typed schema
            ' after clearing the dataset-level extended properties.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this DataSet's schema to a memory stream and parses it back as an XmlSchema object
    ''' for XML serializers.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        ' Passing Nothing as the encoding makes the writer use UTF-8, which the reader below then
        ' detects from the stream.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream must be rewound after writing, or the reader would start at the end and find
        ' no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Convenience overload that also rebinds the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable is False only on the binary deserialization path, where the table's own
    ''' serialization constructor has already bound its columns.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' CType fails with InvalidCastException if a plain DataTable named iTransactionType is
        ' present instead of the typed one; if none is present the field becomes Nothing.
        Me.tableiTransactionType = CType(Me.Tables("iTransactionType"), iTransactionTypeDataTable)
        If initTable Then
            If (Not (Me.tableiTransactionType) Is Nothing) Then
                Me.tableiTransactionType.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the cached fields only when a table or relation is removed; additions are left alone
    ''' because every code path that adds the typed table calls InitVars itself.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces a schema type for XML serializers: it adds this DataSet's full schema to the given
    ''' set and returns a sequence holding one wildcard element in the DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New iTransactionTypeDataSet()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        ' A fresh instance is built only to obtain the schema and namespace; it holds no data.
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function


    ''' <summary>
    ''' Runtime deserialization constructor; False tells the base not to build the schema, because
    ''' this constructor decides how to build it.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In binary format the base constructor has already restored typed tables, so only the
        ' cached field and change handlers need setting up.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Relations.CollectionChanged, AddressOf Me.SchemaChanged
            Return
        End If
        ' In non-binary format the schema arrives as an XML string under the XmlSchema key, read
        ' before deciding how to apply it.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' This follows the same steps as ReadXmlSerializable but reads only the schema; the rows
        ' are loaded later by GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("iTransactionType")) Is Nothing) Then
                Me.Tables.Add(New iTransactionTypeDataTable(ds.Tables("iTransactionType")))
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
            ' Without an inline-schema mode, the stored schema is read directly into this
            ' instance.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized data into whichever schema the branch above produced.
        Me.GetSerializationData(info, context)
        AddHandler Tables.CollectionChanged, AddressOf Me.SchemaChanged
        AddHandler Relations.CollectionChanged, AddressOf Me.SchemaChanged
    End Sub


    ''' <summary>
    ''' Builds the base schema, then attaches descriptive string metadata to the DataSet; no code in
    ''' this class reads the values back.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "iTransactionTypeDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2230")
        Me.ExtendedProperties.Add("DataSetName", "iTransactionTypeDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiTransactionTypeDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iTransactionType")
        Me.ExtendedProperties.Add("ObjectDescription", "iTransactionType")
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
    ''' Sets the DataSet's name and namespace and adds the typed table; both the public constructor
    ''' and InitializeDerivedDataSet rely on this.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "iTransactionTypeDataSet"
        Me.Namespace = "http://www.tempuri.org/iTransactionType"

        ' The field is assigned before the table is added so the iTransactionType property is
        ' usable right away, without going through InitVars.
        Me.tableiTransactionType = New iTransactionTypeDataTable()
        Me.Tables.Add(Me.tableiTransactionType)
    End Sub


    ''' <summary>
    ''' Typed table with an auto-numbered key column and two required string columns, with typed
    ''' add, find, remove and row-change events.
    ''' </summary>
    <Serializable()> _
    Public Class iTransactionTypeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column fields are set by InitClass for new tables and by InitVars for tables whose
        ''' columns came from a schema, clone or deserialization.
        ''' </summary>
        Private columniTransactionTypeID As DataColumn

        Private columniTransactionTypeNo As DataColumn

        Private columniTransactionTypeDescription As DataColumn


        ''' <summary>
        ''' TableName must match the name that the DataSet's InitVars looks up, or the cached table
        ''' field would end up Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iTransactionType"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from a table read from XML; it adds no columns, so the
        ''' caller must merge the columns in and call InitVars.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            ' Reads table.DataSet, so the source table must belong to a DataSet; each setting is
            ' copied only when it differs from the DataSet's, otherwise the table keeps inheriting
            ' it.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from property grids; it equals Rows.Count,
        ''' deleted-but-unaccepted rows included.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows by position; out-of-range indexes throw from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iTransactionTypeRow
            Get
                Return CType(Rows(index), iTransactionTypeRow)
            End Get
        End Property

        ''' <summary>
        ''' Shadows the base method so For Each over the table walks its Rows; each item is a typed
        ''' row but is typed as Object.
        ''' </summary>
        Public Shadows Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function


        ''' <summary>
        ''' The base clone copies the columns into a new typed table; InitVars binds this instance's
        ''' column fields to those copies.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iTransactionTypeDataTable = CType(MyBase.Clone, iTransactionTypeDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' Adds a row made by NewiTransactionTypeRow; the required string columns must be set first
        ''' or the add is rejected.
        ''' </summary>
        Public Sub AddiTransactionTypeRow(ByVal row As iTransactionTypeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always yields a typed row; the row
        ''' stays detached until it is added.
        ''' </summary>
        Public Function NewiTransactionTypeRow() As iTransactionTypeRow
            Dim rowiTransactionTypeRow As iTransactionTypeRow = CType(Me.NewRow, iTransactionTypeRow)
            Return rowiTransactionTypeRow
        End Function

        ''' <summary>
        ''' This override is what makes every row the table creates an iTransactionTypeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iTransactionTypeRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it creates row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTransactionTypeRow)
        End Function


        ''' <summary>
        ''' Removes the row from the collection outright instead of marking it deleted, so no delete
        ''' is left pending for AcceptChanges.
        ''' </summary>
        Public Sub RemoveiTransactionTypeRow(ByVal row As iTransactionTypeRow)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Schema type for XML serializers: any number of inline XML Schema elements followed by
        ''' exactly one diffgram element, both validated laxly.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As New iTransactionTypeDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue means the inline schema elements are
            ' optional and unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute()
            ' The namespace and tableTypeName attributes carry fixed values that identify the
            ' DataSet namespace and this table type in the exported schema.
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iTransactionTypeDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from serialized data; InitVars then binds the column
        ''' fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Row properties read and write through these column references, so they are Nothing until
        ''' InitClass or InitVars has run.
        ''' </summary>
        Public ReadOnly Property iTransactionTypeIDColumn() As DataColumn
            Get
                Return Me.columniTransactionTypeID
            End Get
        End Property

        Public ReadOnly Property iTransactionTypeNoColumn() As DataColumn
            Get
                Return Me.columniTransactionTypeNo
            End Get
        End Property

        Public ReadOnly Property iTransactionTypeDescriptionColumn() As DataColumn
            Get
                Return Me.columniTransactionTypeDescription
            End Get
        End Property


        ''' <summary>
        ''' Typed counterparts of the base row events, raised after the base events by the OnRow
        ''' overrides below.
        ''' </summary>
        Public Event iTransactionTypeRowChanged As iTransactionTypeRowChangeEventHandler

        Public Event iTransactionTypeRowChanging As iTransactionTypeRowChangeEventHandler

        Public Event iTransactionTypeRowDeleted As iTransactionTypeRowChangeEventHandler

        Public Event iTransactionTypeRowDeleting As iTransactionTypeRowChangeEventHandler


        ''' <summary>
        ''' The key column is left unset so AutoIncrement assigns it; both string arguments are
        ''' required because those columns reject DBNull when the row is added.
        ''' </summary>
        Public Function AddiTransactionTypeRow(ByVal iTransactionTypeNo As String, ByVal iTransactionTypeDescription As String) As iTransactionTypeRow
            Dim rowiTransactionTypeRow As iTransactionTypeRow = CType(Me.NewRow, iTransactionTypeRow)
            rowiTransactionTypeRow("iTransactionTypeNo") = iTransactionTypeNo
            rowiTransactionTypeRow("iTransactionTypeDescription") = iTransactionTypeDescription
            Me.Rows.Add(rowiTransactionTypeRow)
            Return rowiTransactionTypeRow
        End Function

        ''' <summary>
        ''' Looks up by the primary key set in InitClass and returns Nothing when no row matches.
        ''' </summary>
        Public Function FindByiTransactionTypeID(ByVal iTransactionTypeID As Long) As iTransactionTypeRow
            Return CType(Me.Rows.Find(New Object() {iTransactionTypeID}), iTransactionTypeRow)
        End Function

        ''' <summary>
        ''' Binds the column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columniTransactionTypeID = Me.Columns("iTransactionTypeID")
            Me.columniTransactionTypeNo = Me.Columns("iTransactionTypeNo")
            Me.columniTransactionTypeDescription = Me.Columns("iTransactionTypeDescription")
        End Sub

        ''' <summary>
        ''' Builds the three columns with their constraints and string metadata, then sets the key
        ''' column as primary key.
        ''' </summary>
        Public Sub InitClass()
            Me.columniTransactionTypeID = New DataColumn("iTransactionTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columniTransactionTypeID.AllowDBNull = False
            Me.columniTransactionTypeID.Caption = "i Transaction Type ID"
            Me.columniTransactionTypeID.Unique = True
            ' With seed -1 and step -1, new rows get IDs -1, -2, -3 and so on, which stay apart
            ' from any zero or positive IDs already in the table.
            Me.columniTransactionTypeID.AutoIncrement = True
            Me.columniTransactionTypeID.AutoIncrementSeed = -1
            Me.columniTransactionTypeID.AutoIncrementStep = -1
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columniTransactionTypeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("IsKey", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columniTransactionTypeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Description", "i Transaction Type ID")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Length", "12")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Decimals", "0")
            Me.columniTransactionTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columniTransactionTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columniTransactionTypeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columniTransactionTypeID.ExtendedProperties.Add("Deklarit.InternalName", "iTransactionTypeID")
            Me.Columns.Add(Me.columniTransactionTypeID)
            ' DefaultValue is DBNull and AllowDBNull is False, so a new row has no usable default
            ' and must be given a value before it is added.
            Me.columniTransactionTypeNo = New DataColumn("iTransactionTypeNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columniTransactionTypeNo.AllowDBNull = False
            Me.columniTransactionTypeNo.Caption = "i Transaction Type No"
            ' MaxLength 50 caps the stored string; longer values are rejected when assigned.
            Me.columniTransactionTypeNo.MaxLength = 50
            Me.columniTransactionTypeNo.DefaultValue = System.Convert.DBNull
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("IsKey", "false")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Description", "i Transaction Type No")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Length", "50")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Decimals", "0")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columniTransactionTypeNo.ExtendedProperties.Add("Deklarit.InternalName", "iTransactionTypeNo")
            Me.Columns.Add(Me.columniTransactionTypeNo)
            Me.columniTransactionTypeDescription = New DataColumn("iTransactionTypeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columniTransactionTypeDescription.AllowDBNull = False
            Me.columniTransactionTypeDescription.Caption = "i Transaction Type Description"
            ' Descriptions are capped at 250 characters.
            Me.columniTransactionTypeDescription.MaxLength = 250
            Me.columniTransactionTypeDescription.DefaultValue = System.Convert.DBNull
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Description", "i Transaction Type Description")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Length", "250")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columniTransactionTypeDescription.ExtendedProperties.Add("Deklarit.InternalName", "iTransactionTypeDescription")
            Me.Columns.Add(Me.columniTransactionTypeDescription)
            ' The primary key is what Rows.Find in FindByiTransactionTypeID searches on.
            Me.PrimaryKey = New DataColumn() {Me.columniTransactionTypeID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iTransactionType")
            Me.ExtendedProperties.Add("Description", "iTransactionType")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base call raises the generic RowChanged event first; the typed event follows with
        ''' the same action and the row cast to its typed class.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iTransactionTypeRowChanged(Me, New iTransactionTypeRowChangeEvent(CType(e.Row, iTransactionTypeRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is committed, base event first, so handlers of either event can
        ''' reject it by throwing.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iTransactionTypeRowChanging(Me, New iTransactionTypeRowChangeEvent(CType(e.Row, iTransactionTypeRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleted, raised after the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iTransactionTypeRowDeleted(Me, New iTransactionTypeRowChangeEvent(CType(e.Row, iTransactionTypeRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleting, raised after the base event while the row can still be
        ''' read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iTransactionTypeRowDeleting(Me, New iTransactionTypeRowChangeEvent(CType(e.Row, iTransactionTypeRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row exposing each column as a property, with null checks and null setters for the
    ''' string columns.
    ''' </summary>
    Public Class iTransactionTypeRow
        Inherits DataRow

        ''' <summary>
        ''' Owning table cached at construction so each property can reach its column objects.
        ''' </summary>
        Private tableiTransactionType As iTransactionTypeDataTable

        ''' <summary>
        ''' Created only through the table's NewRowFromBuilder, so Me.Table is always the typed
        ''' table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableiTransactionType = CType(Me.Table, iTransactionTypeDataTable)
        End Sub


        Public Property iTransactionTypeID() As Long
            Get
                ' Unlike the string properties, a DBNull here is not wrapped, so the conversion's
                ' InvalidCastException reaches the caller.
                Return CType(Me(Me.tableiTransactionType.iTransactionTypeIDColumn), System.Int64)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableiTransactionType.iTransactionTypeIDColumn) = Value
            End Set
        End Property

        Public Function IsiTransactionTypeIDNull() As Boolean
            Return Me.IsNull(Me.tableiTransactionType.iTransactionTypeIDColumn)
        End Function


        ''' <summary>
        ''' Reading a DBNull value throws StrongTypingException; call IsiTransactionTypeNoNull first
        ''' when the value may be missing.
        ''' </summary>
        Public Property iTransactionTypeNo() As String
            Get
                Try
                    ' With Option Strict Off, CType of DBNull to String throws
                    ' InvalidCastException, which is caught and rethrown below.
                    Return CType(Me(Me.tableiTransactionType.iTransactionTypeNoColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value iTransactionTypeNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiTransactionType.iTransactionTypeNoColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Call before reading iTransactionTypeNo to avoid the exception its getter throws on
        ''' DBNull.
        ''' </summary>
        Public Function IsiTransactionTypeNoNull() As Boolean
            Return Me.IsNull(Me.tableiTransactionType.iTransactionTypeNoColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, which the column's AllowDBNull False rule then applies to.
        ''' </summary>
        Public Sub SetiTransactionTypeNoNull()
            Me(Me.tableiTransactionType.iTransactionTypeNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same null handling as iTransactionTypeNo: a DBNull value makes the getter throw
        ''' StrongTypingException.
        ''' </summary>
        Public Property iTransactionTypeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableiTransactionType.iTransactionTypeDescriptionColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value iTransactionTypeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiTransactionType.iTransactionTypeDescriptionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Call before reading iTransactionTypeDescription when the value may be missing.
        ''' </summary>
        Public Function IsiTransactionTypeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableiTransactionType.iTransactionTypeDescriptionColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull in the description column, subject to its AllowDBNull rule.
        ''' </summary>
        Public Sub SetiTransactionTypeDescriptionNull()
            Me(Me.tableiTransactionType.iTransactionTypeDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event argument carrying the typed row and the DataRowAction passed on from the base event.
    ''' </summary>
    Public Class iTransactionTypeRowChangeEvent
        Inherits EventArgs

        Private eventRow As iTransactionTypeRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Both values are stored as given and exposed read-only.
        ''' </summary>
        Public Sub New(ByVal row As iTransactionTypeRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As iTransactionTypeRow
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
    ''' Signature shared by the four typed row events; sender is the table that raised the event.
    ''' </summary>
    Public Delegate Sub iTransactionTypeRowChangeEventHandler(ByVal sender As Object, ByVal e As iTransactionTypeRowChangeEvent)


End Class
