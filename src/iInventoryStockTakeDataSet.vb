'''<summary>
'''Typed DataSet of the iInventoryStockTake business component: one table, iInventoryStockTake, keyed by InventoryStockTakeID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryStockTakeDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The set's single table, created in the constructor and returned unchanged by the
    ''' iInventoryStockTake property.
    ''' </summary>
    Private tableiInventoryStockTake As iInventoryStockTakeDataTable

    Public ReadOnly Property iInventoryStockTake() As iInventoryStockTakeDataTable
        Get
            Return Me.tableiInventoryStockTake
        End Get
    End Property

    ''' <summary>
    ''' Creates the set with its table already registered under Tables.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryStockTakeDataSet"
        Me.tableiInventoryStockTake = New iInventoryStockTakeDataTable()
        MyBase.Tables.Add(Me.tableiInventoryStockTake)
    End Sub

    ''' <summary>
    ''' Typed table for stock-take records: the constructor lays out the columns, and every row it
    ''' creates is an iInventoryStockTakeRow.
    ''' </summary>
    Public Class iInventoryStockTakeDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryStockTakeID As System.Data.DataColumn

        Private columnInventoryStockTakeDate As System.Data.DataColumn

        Private columnInventoryStockTakeUserName As System.Data.DataColumn

        Private columnInventoryStockTakeInventoryID As System.Data.DataColumn

        Private columnInventoryStockTakePreviousQty As System.Data.DataColumn

        Private columnInventoryStockTakeCurrentQty As System.Data.DataColumn

        Private columnInventoryStockTakeDateStamp As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryStockTake")
            ' The Long key auto-numbers from -1 downward (-1, -2, ...), so unsaved rows never
            ' share a key. Unique and the primary key reject duplicates entered by hand.
            Me.columnInventoryStockTakeID = New System.Data.DataColumn("InventoryStockTakeID", GetType(Long))
            Me.columnInventoryStockTakeID.AutoIncrement = True
            Me.columnInventoryStockTakeID.AutoIncrementSeed = -1
            Me.columnInventoryStockTakeID.AutoIncrementStep = -1
            Me.columnInventoryStockTakeID.AllowDBNull = False
            Me.columnInventoryStockTakeID.Unique = True
            Me.Columns.Add(Me.columnInventoryStockTakeID)
            ' Date, inventory ID, previous quantity, current quantity and date stamp are all
            ' required, yet each starts as DBNull. All five must be filled before the row is
            ' added, or the add fails while constraints are enforced.
            Me.columnInventoryStockTakeDate = New System.Data.DataColumn("InventoryStockTakeDate", GetType(Date))
            Me.columnInventoryStockTakeDate.AllowDBNull = False
            Me.columnInventoryStockTakeDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryStockTakeDate)
            ' The user name is the only non-key column that may stay DBNull.
            Me.columnInventoryStockTakeUserName = New System.Data.DataColumn("InventoryStockTakeUserName", GetType(String))
            Me.Columns.Add(Me.columnInventoryStockTakeUserName)
            Me.columnInventoryStockTakeInventoryID = New System.Data.DataColumn("InventoryStockTakeInventoryID", GetType(Integer))
            Me.columnInventoryStockTakeInventoryID.AllowDBNull = False
            Me.columnInventoryStockTakeInventoryID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryStockTakeInventoryID)
            ' The previous and current quantities are separate columns, so a record keeps both
            ' counts. The code does not enforce any relation between them.
            Me.columnInventoryStockTakePreviousQty = New System.Data.DataColumn("InventoryStockTakePreviousQty", GetType(Integer))
            Me.columnInventoryStockTakePreviousQty.AllowDBNull = False
            Me.columnInventoryStockTakePreviousQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryStockTakePreviousQty)
            Me.columnInventoryStockTakeCurrentQty = New System.Data.DataColumn("InventoryStockTakeCurrentQty", GetType(Integer))
            Me.columnInventoryStockTakeCurrentQty.AllowDBNull = False
            Me.columnInventoryStockTakeCurrentQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryStockTakeCurrentQty)
            ' The date stamp is a second required Date column, separate from
            ' InventoryStockTakeDate; both must be set.
            Me.columnInventoryStockTakeDateStamp = New System.Data.DataColumn("InventoryStockTakeDateStamp", GetType(Date))
            Me.columnInventoryStockTakeDateStamp.AllowDBNull = False
            Me.columnInventoryStockTakeDateStamp.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryStockTakeDateStamp)
            ' Keying on InventoryStockTakeID also enables Rows.Find by that ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryStockTakeID}
        End Sub

        ''' <summary>
        ''' Counts all rows in Rows, including rows marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at a zero-based position, cast to the typed row; an out-of-range index
        ''' throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryStockTakeRow
            Get
                Return CType(Me.Rows(index), iInventoryStockTakeRow)
            End Get
        End Property

        ''' <summary>
        ''' Supports For Each over the rows; items are Objects that cast to iInventoryStockTakeRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Expects a detached row from NewiInventoryStockTakeRow with every required column already
        ''' filled.
        ''' </summary>
        Public Sub AddiInventoryStockTakeRow(row As iInventoryStockTakeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The cast is sound because NewRow builds the row through NewRowFromBuilder. The new row
        ''' stays detached until added.
        ''' </summary>
        Public Function NewiInventoryStockTakeRow() As iInventoryStockTakeRow
            Return CType(Me.NewRow(), iInventoryStockTakeRow)
        End Function

        ''' <summary>
        ''' Called by DataTable for each row it constructs, so loaded rows are typed as well.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryStockTakeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryStockTakeRow)
        End Function

        Friend ReadOnly Property InventoryStockTakeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryStockTakeID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryStockTakeRow
        Inherits System.Data.DataRow

        Private tableiInventoryStockTake As iInventoryStockTakeDataTable

        ''' <summary>
        ''' Keeps the typed owner table so the ID property can use its column object.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryStockTake = CType(Me.Table, iInventoryStockTakeDataTable)
        End Sub

        ''' <summary>
        ''' Reads and writes the key through the cached column. A value already held by another row
        ''' raises a constraint error, since the column is unique.
        ''' </summary>
        Public Property InventoryStockTakeID() As Long
            Get
                Return CType(Me(Me.tableiInventoryStockTake.InventoryStockTakeIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryStockTake.InventoryStockTakeIDColumn) = value
            End Set
        End Property

    End Class

End Class
