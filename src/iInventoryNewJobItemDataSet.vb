' Defines a strongly typed DataSet that holds one table of inventory job item records, each with
' an auto-numbered Long key, a date, a user name, a job number, an item number and an integer
' quantity. The dataset constructor creates the table, and the table's own InitClass builds the
' columns. Typed rows come from the table's NewRowFromBuilder override, and their properties read
' and write cells through column fields that the table caches. Those cached fields, on both the
' table and the dataset, must be rebound through InitVars whenever the schema is rebuilt by
' cloning, XML reading or deserialization. Row change notifications from the base table are raised
' again as typed events that carry the typed row.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
#End Region

''' <summary>
''' The protected SerializationInfo constructor further down restores either binary content or XML
''' schema plus data. The public constructor builds the schema in code.
''' </summary>
<Serializable()> Public Class iInventoryNewJobItemDataSet
    Inherits DataSet

#Region " inventory datatable "
    ''' <summary>
    ''' Implementing IEnumerable lets For Each walk the table's rows directly instead of going
    ''' through Rows.
    ''' </summary>
    <Serializable()> Public Class iInventoryNewJobItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

#Region "Class Level Members"
        ''' <summary>
        ''' InitClass sets these fields when the table builds its own schema, and InitVars sets them
        ''' when the columns already exist, as after a clone or deserialization. Every typed
        ''' accessor on iInventoryNewJobItemRow reads through them.
        ''' </summary>
        Private columnInventoryNewJobItemID As DataColumn
        Private columnInventoryNewJobItemDate As DataColumn
        Private columnInventoryNewJobItemUserName As DataColumn
        Private columnNewJobNo As DataColumn
        Private columnNewJobItemNo As DataColumn
        Private columnNewJobItemQty As DataColumn
#End Region

        ''' <summary>
        ''' BeginInit and EndInit bracket InitClass so that all column and key setup is applied as
        ''' one initialization.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "iInventoryNewJobItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()

        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a plain table read out of XML. No columns are
        ''' created here; the caller's later Merge with MissingSchemaAction.Add brings in the
        ''' columns and rows, and InitVars then binds the fields.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            ' Each setting is copied only when it differs from the owning DataSet, so inherited
            ' values stay inherited. table.DataSet must not be Nothing, or these comparisons throw
            ' a NullReferenceException.
            If table.CaseSensitive <> table.DataSet.CaseSensitive _
            Then Me.CaseSensitive = table.CaseSensitive
            ' Locales are compared by their culture name string, not by reference.
            If table.Locale.ToString <> table.DataSet.Locale.ToString _
            Then Me.Locale = table.Locale
            If table.Namespace <> table.DataSet.Namespace _
            Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from property grids. The value is the same as Rows.Count and includes rows marked
        ''' Deleted but not yet accepted.
        ''' </summary>
        <Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for every row of this table because NewRowFromBuilder only produces
        ''' iInventoryNewJobItemRow. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As iInventoryNewJobItemRow
            Get
                Return CType(Me.Rows(index), iInventoryNewJobItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Items come back typed as Object but are iInventoryNewJobItemRow instances, so they can
        ''' be cast back to the typed row.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' InitVars looks the columns up by name in the copy, so the copy's column fields point at
        ''' its own columns and its typed accessors work.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As iInventoryNewJobItemDataTable = CType(MyBase.Clone, iInventoryNewJobItemDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' The row must come from NewiInventoryNewJobItemRow on this table and have every
        ''' non-nullable column filled. Otherwise Rows.Add throws: NoNullAllowedException for an
        ''' unset column, or ArgumentException if the row belongs to another table.
        ''' </summary>
        Public Sub AddiInventoryNewJobItemRow(ByVal row As iInventoryNewJobItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row. NewRow fills the auto-increment ID, and the other columns hold
        ''' their DBNull default until set.
        ''' </summary>
        Public Function NewiInventoryNewJobItemRow() As iInventoryNewJobItemRow
            Dim rowiInventoryNewJobItemRow As iInventoryNewJobItemRow = CType(Me.NewRow, iInventoryNewJobItemRow)
            Return rowiInventoryNewJobItemRow
        End Function

        ''' <summary>
        ''' The base NewRow calls this, which is how every row in the table becomes typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New iInventoryNewJobItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it creates typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewJobItemRow)
        End Function

        ''' <summary>
        ''' Rows.Remove detaches the row at once rather than marking it Deleted as Delete does. The
        ''' removed row leaves no Deleted state behind for a later update to act on.
        ''' </summary>
        Public Sub RemoveiInventoryNewJobItemRow(ByVal row As iInventoryNewJobItemRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds the XML schema type for this table: a sequence of optional, unbounded XSD
        ''' elements followed by at least one diffgram element. Two fixed attributes name the
        ''' dataset namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As iInventoryNewJobItemDataSet = New iInventoryNewJobItemDataSet()
            ' Adds the whole dataset schema to the caller's set so the types the returned complex
            ' type refers to can be resolved.
            xs.Add(ds.GetSchemaSerializable)
            ' Zero or more elements from the XSD namespace, processed laxly, allow an inline
            ' schema ahead of the data.
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            ' MaxOccurs keeps its default of 1, so exactly one diffgram element, which carries the
            ' row data, is required after the optional schema.
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' Fixed to the dataset's Namespace as set by InitClassBase, so a document giving a
            ' different namespace does not match.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "iInventoryNewJobItemDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from the serialized state. InitVars must follow, or
        ''' the column fields stay Nothing and every typed accessor fails.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property InventoryNewJobItemIDColumn() As DataColumn
            Get
                Return Me.columnInventoryNewJobItemID
            End Get
        End Property

        Public ReadOnly Property InventoryNewJobItemDateColumn() As DataColumn
            Get
                Return Me.columnInventoryNewJobItemDate
            End Get
        End Property

        Public ReadOnly Property InventoryNewJobItemUserNameColumn() As DataColumn
            Get
                Return Me.columnInventoryNewJobItemUserName
            End Get
        End Property

        Public ReadOnly Property NewJobNoColumn() As DataColumn
            Get
                Return Me.columnNewJobNo
            End Get
        End Property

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

        Public Event iInventoryNewJobItemRowChanged As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowChanging As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowDeleted As iInventoryNewJobItemRowChangeEventHandler

        Public Event iInventoryNewJobItemRowDeleting As iInventoryNewJobItemRowChangeEventHandler

        ''' <summary>
        ''' The ID is not a parameter because the auto-increment column supplies it: in a new table
        ''' the first row gets -1 and the second -2. A string over 50 characters makes its
        ''' assignment throw ArgumentException. The row is added at once, so the typed row events
        ''' fire before it is returned.
        ''' </summary>
        Public Function AddiInventoryNewJobItemRow(ByVal inventoryNewJobItemDate As Date, ByVal inventoryNewJobItemUserName As String, ByVal newJobNo As String, ByVal newJobItemNo As String, ByVal newJobItemQty As Integer) As iInventoryNewJobItemRow
            Dim rowiInventoryNewJobItemRow As iInventoryNewJobItemRow = CType(Me.NewRow, iInventoryNewJobItemRow)
            rowiInventoryNewJobItemRow("InventoryNewJobItemDate") = inventoryNewJobItemDate
            rowiInventoryNewJobItemRow("InventoryNewJobItemUserName") = inventoryNewJobItemUserName
            rowiInventoryNewJobItemRow("NewJobNo") = newJobNo
            rowiInventoryNewJobItemRow("NewJobItemNo") = newJobItemNo
            rowiInventoryNewJobItemRow("NewJobItemQty") = newJobItemQty
            Me.Rows.Add(rowiInventoryNewJobItemRow)
            Return rowiInventoryNewJobItemRow
        End Function

        ''' <summary>
        ''' Rows.Find relies on the PrimaryKey set in InitClass and returns Nothing when no row has
        ''' that key. For example, in a fresh table FindByInventoryNewJobItemID(-1) returns the
        ''' first row added.
        ''' </summary>
        Public Function FindByInventoryNewJobItemID(ByVal inventoryNewJobItemID As Long) As iInventoryNewJobItemRow
            Return CType(Me.Rows.Find(New Object() {inventoryNewJobItemID}), iInventoryNewJobItemRow)
        End Function

        ''' <summary>
        ''' Looks columns up by name instead of creating them. A column absent from the current
        ''' schema leaves its field Nothing. Called after Clone, deserialization and the dataset's
        ''' XML reads.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnInventoryNewJobItemID = MyBase.Columns("InventoryNewJobItemID")
            Me.columnInventoryNewJobItemDate = MyBase.Columns("InventoryNewJobItemDate")
            Me.columnInventoryNewJobItemUserName = MyBase.Columns("InventoryNewJobItemUserName")
            Me.columnNewJobNo = MyBase.Columns("NewJobNo")
            Me.columnNewJobItemNo = MyBase.Columns("NewJobItemNo")
            Me.columnNewJobItemQty = MyBase.Columns("NewJobItemQty")
        End Sub

        ''' <summary>
        ''' Creates the six columns, sets their constraints and metadata, and makes the ID the
        ''' primary key. Columns.Add rejects a duplicate column name and ExtendedProperties.Add
        ''' rejects a duplicate key, so this must run only once per table instance.
        ''' </summary>
        Public Sub InitClass()
            Me.columnInventoryNewJobItemID = New DataColumn("InventoryNewJobItemID", GetType(Long), "", MappingType.Element)
            Me.columnInventoryNewJobItemID.AllowDBNull = False
            Me.columnInventoryNewJobItemID.Caption = "Inventory New Job Item ID"
            ' Unique, and later PrimaryKey, make assigning or loading a duplicate ID throw a
            ' ConstraintException while constraints are enforced.
            Me.columnInventoryNewJobItemID.Unique = True
            Me.columnInventoryNewJobItemID.AutoIncrement = True
            ' With seed -1 and step -1, IDs made in this table count down: -1, -2, -3 and so on.
            Me.columnInventoryNewJobItemID.AutoIncrementSeed = -1
            Me.columnInventoryNewJobItemID.AutoIncrementStep = -1
            ' ExtendedProperties hold string metadata that travels with the schema for other
            ' consumers to read. They do not change how the DataColumn validates or stores values.
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("IsKey", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Description", "Inventory New Job Item ID")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Length", "12")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewJobItemID.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewJobItemID")
            MyBase.Columns.Add(Me.columnInventoryNewJobItemID)
            Me.columnInventoryNewJobItemDate = New DataColumn("InventoryNewJobItemDate", GetType(System.DateTime), "", MappingType.Element)
            ' AllowDBNull False combined with a DBNull default means this value must be set before
            ' the row is added, or Rows.Add throws NoNullAllowedException. The same pattern holds
            ' for every non-key column below.
            Me.columnInventoryNewJobItemDate.AllowDBNull = False
            Me.columnInventoryNewJobItemDate.Caption = "Inventory New Job Item Date"
            Me.columnInventoryNewJobItemDate.DefaultValue = DBNull.Value
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Description", "Inventory New Job Item Date")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Length", "8")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewJobItemDate.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewJobItemDate")
            MyBase.Columns.Add(Me.columnInventoryNewJobItemDate)
            Me.columnInventoryNewJobItemUserName = New DataColumn("InventoryNewJobItemUserName", GetType(String), "", MappingType.Element)
            Me.columnInventoryNewJobItemUserName.AllowDBNull = False
            Me.columnInventoryNewJobItemUserName.Caption = "Inventory New Job Item User Name"
            ' MaxLength 50 makes writing a longer string throw ArgumentException. The job number
            ' and item number columns use the same limit.
            Me.columnInventoryNewJobItemUserName.MaxLength = 50
            Me.columnInventoryNewJobItemUserName.DefaultValue = DBNull.Value
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("IsKey", "false")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Description", "Inventory New Job Item User Name")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Length", "50")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Decimals", "0")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnInventoryNewJobItemUserName.ExtendedProperties.Add("Deklarit.InternalName", "InventoryNewJobItemUserName")
            MyBase.Columns.Add(Me.columnInventoryNewJobItemUserName)
            Me.columnNewJobNo = New DataColumn("NewJobNo", GetType(String), "", MappingType.Element)
            Me.columnNewJobNo.AllowDBNull = False
            Me.columnNewJobNo.Caption = "New Job No"
            Me.columnNewJobNo.MaxLength = 50
            Me.columnNewJobNo.DefaultValue = DBNull.Value
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnNewJobNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnNewJobNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnNewJobNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnNewJobNo.ExtendedProperties.Add("Description", "New Job No")
            Me.columnNewJobNo.ExtendedProperties.Add("Length", "50")
            Me.columnNewJobNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnNewJobNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnNewJobNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnNewJobNo.ExtendedProperties.Add("Deklarit.InternalName", "NewJobNo")
            MyBase.Columns.Add(Me.columnNewJobNo)
            Me.columnNewJobItemNo = New DataColumn("NewJobItemNo", GetType(String), "", MappingType.Element)
            Me.columnNewJobItemNo.AllowDBNull = False
            Me.columnNewJobItemNo.Caption = "New Job Item No"
            Me.columnNewJobItemNo.MaxLength = 50
            Me.columnNewJobItemNo.DefaultValue = DBNull.Value
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnNewJobItemNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnNewJobItemNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnNewJobItemNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Description", "New Job Item No")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Length", "50")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnNewJobItemNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnNewJobItemNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnNewJobItemNo.ExtendedProperties.Add("Deklarit.InternalName", "NewJobItemNo")
            MyBase.Columns.Add(Me.columnNewJobItemNo)
            ' Stored as Integer. Nothing in the table restricts the quantity to positive values.
            Me.columnNewJobItemQty = New DataColumn("NewJobItemQty", GetType(Integer), "", MappingType.Element)
            Me.columnNewJobItemQty.AllowDBNull = False
            Me.columnNewJobItemQty.Caption = "New Job Item Qty"
            Me.columnNewJobItemQty.DefaultValue = DBNull.Value
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnNewJobItemQty.ExtendedProperties.Add("IsKey", "false")
            Me.columnNewJobItemQty.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnNewJobItemQty.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Description", "New Job Item Qty")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Length", "5")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Decimals", "0")
            Me.columnNewJobItemQty.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnNewJobItemQty.ExtendedProperties.Add("IsInReader", "true")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnNewJobItemQty.ExtendedProperties.Add("Deklarit.InternalName", "NewJobItemQty")
            MyBase.Columns.Add(Me.columnNewJobItemQty)
            ' Setting the key after all columns are added enables Rows.Find and
            ' FindByInventoryNewJobItemID.
            Me.PrimaryKey = New DataColumn() {Me.columnInventoryNewJobItemID}
            ' Table-level metadata strings. Like the column properties, they are carried with the
            ' schema and do not affect DataTable behaviour.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "iInventoryNewJobItem")
            Me.ExtendedProperties.Add("Description", "iInventoryNewJobItem")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base call runs first, so handlers on the untyped RowChanged event see the change
        ''' before the typed event is raised.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent iInventoryNewJobItemRowChanged(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
        End Sub


        ''' <summary>
        ''' The typed event is raised inside the change. An exception from a typed handler
        ''' propagates out and aborts the change, as with the base RowChanging event.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent iInventoryNewJobItemRowChanging(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
        End Sub


        ''' <summary>
        ''' e.Row is still a typed row here, but reading its current values may throw because the
        ''' row is already in the Deleted state.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent iInventoryNewJobItemRowDeleted(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
        End Sub


        ''' <summary>
        ''' Raised before the row is marked Deleted, so the row's values can still be read in a
        ''' handler.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent iInventoryNewJobItemRowDeleting(Me, New iInventoryNewJobItemRowChangeEvent(CType(e.Row, iInventoryNewJobItemRow), e.Action))
        End Sub
    End Class
#End Region

#Region "Class Level Members"
    ''' <summary>
    ''' Cached reference to the single table. InitVars refreshes it, and it becomes Nothing when the
    ''' table is no longer in Tables.
    ''' </summary>
    Private tableiInventoryNewJobItem As iInventoryNewJobItemDataTable
#End Region

#Region "inventory row"
    ''' <summary>
    ''' Typed row with one property per column plus Is...Null and Set...Null helpers. It can only be
    ''' created through the table's NewRowFromBuilder.
    ''' </summary>
    Public Class iInventoryNewJobItemRow
        Inherits DataRow

#Region "Class Level Members"
        Private tableiInventoryNewJobItem As iInventoryNewJobItemDataTable
#End Region

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning typed table so each accessor can reach the column fields without
            ' casting Table every time.
            Me.tableiInventoryNewJobItem = CType(Me.Table, iInventoryNewJobItemDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other getters, this one is not wrapped in a Try. The ID gets its value when
        ''' the row is created from the auto-increment counter.
        ''' </summary>
        Public Property InventoryNewJobItemID() As Long
            Get
                Return CType(Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemIDColumn), Long)
            End Get
            Set(ByVal Value As Long)
                ' Writing an ID already used by another row in the table throws a
                ' ConstraintException because the column is the primary key.
                Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemIDColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewJobItemIDNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.InventoryNewJobItemIDColumn)
        End Function

        ''' <summary>
        ''' A cell holding DBNull makes the CType throw InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as its inner exception. For example, reading
        ''' this on a fresh row from NewiInventoryNewJobItemRow throws until a date has been set.
        ''' </summary>
        Public Property InventoryNewJobItemDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewJobItemDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Checking this first is the way to avoid the StrongTypingException from the getter.
        ''' </summary>
        Public Function IsInventoryNewJobItemDateNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.InventoryNewJobItemDateColumn)
        End Function

        Public Sub SetInventoryNewJobItemDateNull()
            Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same DBNull-to-StrongTypingException pattern as the date property, as do
        ''' NewJobNo, NewJobItemNo and NewJobItemQty below.
        ''' </summary>
        Public Property InventoryNewJobItemUserName() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemUserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value InventoryNewJobItemUserName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemUserNameColumn) = value
            End Set
        End Property

        Public Function IsInventoryNewJobItemUserNameNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.InventoryNewJobItemUserNameColumn)
        End Function

        Public Sub SetInventoryNewJobItemUserNameNull()
            Me(Me.tableiInventoryNewJobItem.InventoryNewJobItemUserNameColumn) = System.Convert.DBNull
        End Sub

        Public Property NewJobNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.NewJobNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value NewJobNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewJobItem.NewJobNoColumn) = value
            End Set
        End Property

        Public Function IsNewJobNoNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.NewJobNoColumn)
        End Function

        Public Sub SetNewJobNoNull()
            Me(Me.tableiInventoryNewJobItem.NewJobNoColumn) = System.Convert.DBNull
        End Sub

        Public Property NewJobItemNo() As String
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.NewJobItemNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value NewJobItemNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableiInventoryNewJobItem.NewJobItemNoColumn) = value
            End Set
        End Property

        Public Function IsNewJobItemNoNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.NewJobItemNoColumn)
        End Function

        Public Sub SetNewJobItemNoNull()
            Me(Me.tableiInventoryNewJobItem.NewJobItemNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The value is boxed as Integer to match the column type, so the CType in the getter
        ''' succeeds for any stored quantity.
        ''' </summary>
        Public Property NewJobItemQty() As Integer
            Get
                Try
                    Return CType(Me(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value NewJobItemQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn) = value
            End Set
        End Property

        Public Function IsNewJobItemQtyNull() As Boolean
            Return Me.IsNull(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn)
        End Function

        Public Sub SetNewJobItemQtyNull()
            Me(Me.tableiInventoryNewJobItem.NewJobItemQtyColumn) = System.Convert.DBNull
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Event data handed to the four typed row events. It captures the row and the DataRowAction at
    ''' the time the event is raised.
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

    ''' <summary>
    ''' Signature shared by all four typed row events on the table.
    ''' </summary>
    Public Delegate Sub iInventoryNewJobItemRowChangeEventHandler(ByVal sender As Object, ByVal e As iInventoryNewJobItemRowChangeEvent)

    ''' <summary>
    ''' Defaults to IncludeSchema, so the schema is written with the data unless a caller changes
    ''' it. ReadXmlSerializable and the deserialization constructor branch on the mode they find in
    ''' the input.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    ''' <summary>
    ''' Returns the cached field, not a Tables lookup, so after the table is removed it reflects the
    ''' Nothing that SchemaChanged stored.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public Shadows ReadOnly Property iInventoryNewJobItem() As iInventoryNewJobItemDataTable
        Get
            Return Me.tableiInventoryNewJobItem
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
    ''' Hidden from designer serialization. The collection itself is the same one the base class
    ''' exposes.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base. The attribute only tells designers that True is the
    ''' default.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the name, namespace and table through InitClassBase. The dataset-level
    ''' ExtendedProperties that InitClass adds are not present after this path.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' InitVars rebinds the clone's cached table field, and through it the table's column fields,
    ''' to the clone's own objects.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As iInventoryNewJobItemDataSet = CType(MyBase.Clone, iInventoryNewJobItemDataSet)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and below keeps designers from writing out the table and relation
    ''' collections.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeiInventoryNewJobItem() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' When the XML carries a schema, the dataset is reset and the XML is read into a plain DataSet
    ''' first. The typed table is then recreated from it, the dataset settings are copied, and Merge
    ''' with MissingSchemaAction.Add brings over the columns and rows.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            ' If the XML has no table of this name, no typed table is added and Merge adds
            ' whatever tables the XML did contain as plain tables.
            If (Not (ds.Tables("iInventoryNewJobItem")) Is Nothing) Then
                Me.Tables.Add(New iInventoryNewJobItemDataTable(ds.Tables("iInventoryNewJobItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge runs after the settings are copied so the merged data is checked under the
            ' incoming EnforceConstraints and CaseSensitive values.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an included schema, the XML is read into the existing typed schema. The
            ' dataset-level metadata is cleared first.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes the dataset's schema to memory and parses it back as an XmlSchema, so callers get the
    ''' schema as the XML writer describes it.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required; otherwise the reader would start at the end of the written schema
        ' and find nothing.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Re-fetches the table by name, which gives Nothing if it is absent. When initTable is True
    ''' the table's column fields are rebound as well. The binary deserialization path passes False
    ''' because the base class has already restored the table.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableiInventoryNewJobItem = CType(Me.Tables("iInventoryNewJobItem"), iInventoryNewJobItemDataTable)
        If (initTable = True) Then
            If (Not (Me.tableiInventoryNewJobItem) Is Nothing) Then
                Me.tableiInventoryNewJobItem.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals matter: removing the table from Tables re-runs InitVars so the cached field
    ''' becomes Nothing instead of pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The returned type is a sequence holding a single wildcard element in the dataset's
    ''' namespace. The full schema is added to the caller's set so that the wildcard can be
    ''' resolved.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As iInventoryNewJobItemDataSet = New iInventoryNewJobItemDataSet()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False keeps the base from building the schema itself, so this constructor chooses
    ''' how to restore it.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' For binary payloads the base has already restored the schema and data, so only the
        ' cached table field is refreshed and the schema change handlers are attached.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For XML payloads the schema is stored under the "XmlSchema" key as a string. It must be
        ' applied before GetSerializationData loads any rows.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' Follows the same rebuild-and-merge sequence as ReadXmlSerializable, but only the
            ' schema is merged here because the plain DataSet holds no rows yet.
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
            ' Without an included schema, the stored schema string is applied directly to this
            ' dataset.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data into the tables built above. Calling it earlier would find
        ' no columns to load into.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

#Region ".ctor and related subs"

    ''' <summary>
    ''' The removal handlers are attached before EndInit, so the table created by InitClass is
    ''' already cached and later removals reset the field.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Builds the table through InitClassBase, then adds dataset-level metadata strings.
    ''' ExtendedProperties.Add throws on a duplicate key, so this must run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "iInventoryNewJobItemDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2326")
        Me.ExtendedProperties.Add("DataSetName", "iInventoryNewJobItemDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IiInventoryNewJobItemDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "iInventoryNewJobItem")
        Me.ExtendedProperties.Add("ObjectDescription", "iInventoryNewJobItem")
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
    ''' Creating the table runs its own InitClass, so the columns and primary key exist before the
    ''' table is attached to Tables.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "iInventoryNewJobItemDataSet"
        MyBase.Namespace = "http://www.tempuri.org/iInventoryNewJobItem"
        Me.tableiInventoryNewJobItem = New iInventoryNewJobItemDataTable()
        MyBase.Tables.Add(Me.tableiInventoryNewJobItem)
    End Sub
#End Region

End Class
