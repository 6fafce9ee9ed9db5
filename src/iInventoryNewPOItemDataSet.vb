'''<summary>
'''Typed DataSet of the iInventoryNewPOItem business component: one table, iInventoryNewPOItem, keyed by InventoryNewPOItemID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryNewPOItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the set's only table. The constructor assigns it once, and the iInventoryNewPOItem
    ''' property hands back this same instance, which is also the one registered in Tables.
    ''' </summary>
    Private tableiInventoryNewPOItem As iInventoryNewPOItemDataTable

    Public ReadOnly Property iInventoryNewPOItem() As iInventoryNewPOItemDataTable
        Get
            Return Me.tableiInventoryNewPOItem
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its table already created and registered, so a new set can take rows
    ''' with no schema loading.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryNewPOItemDataSet"
        Me.tableiInventoryNewPOItem = New iInventoryNewPOItemDataTable()
        MyBase.Tables.Add(Me.tableiInventoryNewPOItem)
    End Sub

    ''' <summary>
    ''' Strongly typed table whose rows are always iInventoryNewPOItemRow objects; the constructor
    ''' fixes the column layout and the key.
    ''' </summary>
    Public Class iInventoryNewPOItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryNewPOItemID As System.Data.DataColumn

        Private columnInventoryNewPOItemDate As System.Data.DataColumn

        Private columnInventoryNewPOItemUserName As System.Data.DataColumn

        Private columnNewPONo As System.Data.DataColumn

        Private columnNewPOItemNo As System.Data.DataColumn

        Private columnInventoryNewPOItemQty As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryNewPOItem")
            ' The key column numbers new rows downward from -1: the first added row gets -1, the
            ' next -2, and so on. The values stay unique while the rows are unsaved, and Unique
            ' plus the primary key reject any duplicate set by hand.
            Me.columnInventoryNewPOItemID = New System.Data.DataColumn("InventoryNewPOItemID", GetType(Integer))
            Me.columnInventoryNewPOItemID.AutoIncrement = True
            Me.columnInventoryNewPOItemID.AutoIncrementSeed = -1
            Me.columnInventoryNewPOItemID.AutoIncrementStep = -1
            Me.columnInventoryNewPOItemID.AllowDBNull = False
            Me.columnInventoryNewPOItemID.Unique = True
            Me.Columns.Add(Me.columnInventoryNewPOItemID)
            ' The date may not hold DBNull yet defaults to it. A new row must therefore get a date
            ' before it is added, or the add fails with a null-not-allowed error while constraints
            ' are enforced.
            Me.columnInventoryNewPOItemDate = New System.Data.DataColumn("InventoryNewPOItemDate", GetType(Date))
            Me.columnInventoryNewPOItemDate.AllowDBNull = False
            Me.columnInventoryNewPOItemDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewPOItemDate)
            ' The user name and both PO number columns have no null rule, so they may stay DBNull.
            Me.columnInventoryNewPOItemUserName = New System.Data.DataColumn("InventoryNewPOItemUserName", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewPOItemUserName)
            Me.columnNewPONo = New System.Data.DataColumn("NewPONo", GetType(String))
            Me.Columns.Add(Me.columnNewPONo)
            Me.columnNewPOItemNo = New System.Data.DataColumn("NewPOItemNo", GetType(String))
            Me.Columns.Add(Me.columnNewPOItemNo)
            ' The quantity follows the same rule as the date: it is required, but it starts as
            ' DBNull and must be assigned before the row is added.
            Me.columnInventoryNewPOItemQty = New System.Data.DataColumn("InventoryNewPOItemQty", GetType(Integer))
            Me.columnInventoryNewPOItemQty.AllowDBNull = False
            Me.columnInventoryNewPOItemQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewPOItemQty)
            ' Making the ID column the primary key also lets Rows.Find locate a row by its ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryNewPOItemID}
        End Sub

        ''' <summary>
        ''' Counts the rows in Rows, deleted-but-unaccepted ones included.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at a zero-based position. The cast works because NewRowFromBuilder makes
        ''' every row of this table a typed row; an index outside 0 to Count-1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryNewPOItemRow
            Get
                Return CType(Me.Rows(index), iInventoryNewPOItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the rows. Each item comes back as Object and can be cast to
        ''' iInventoryNewPOItemRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewiInventoryNewPOItemRow of this same table and must not already
        ''' be in Rows. Required columns must hold values before this call.
        ''' </summary>
        Public Sub AddiInventoryNewPOItemRow(row As iInventoryNewPOItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, which is why the cast cannot fail. The row stays
        ''' detached until it is passed to AddiInventoryNewPOItemRow.
        ''' </summary>
        Public Function NewiInventoryNewPOItemRow() As iInventoryNewPOItemRow
            Return CType(Me.NewRow(), iInventoryNewPOItemRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, including rows it loads, so every row of
        ''' the table is of the typed class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryNewPOItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewPOItemRow)
        End Function

        Friend ReadOnly Property InventoryNewPOItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryNewPOItemID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryNewPOItemRow
        Inherits System.Data.DataRow

        Private tableiInventoryNewPOItem As iInventoryNewPOItemDataTable

        ''' <summary>
        ''' Caches the owning typed table so the accessors can reach its column objects without a
        ''' lookup by name.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryNewPOItem = CType(Me.Table, iInventoryNewPOItemDataTable)
        End Sub

        ''' <summary>
        ''' Reads through the cached column object. Setting a value that another row of the table
        ''' already uses throws a constraint error, because the column is unique.
        ''' </summary>
        Public Property InventoryNewPOItemID() As Integer
            Get
                Return CType(Me(Me.tableiInventoryNewPOItem.InventoryNewPOItemIDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.tableiInventoryNewPOItem.InventoryNewPOItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
