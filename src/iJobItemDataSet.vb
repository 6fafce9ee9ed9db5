'''<summary>
'''Typed DataSet of the iJobItem business component: one table, iJobItem, keyed by JobItemID.
'''</summary>
<System.Serializable()> _
Public Class iJobItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet. The constructor creates it once and nothing replaces it, so
    ''' the iJobItem property always returns the same instance.
    ''' </summary>
    Private tableiJobItem As iJobItemDataTable

    Public ReadOnly Property iJobItem() As iJobItemDataTable
        Get
            Return Me.tableiJobItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iJobItemDataSet"
        Me.tableiJobItem = New iJobItemDataTable()
        ' Adding the table to Tables binds it to this DataSet, so Tables("iJobItem") and the typed
        ' iJobItem property reach the same object.
        MyBase.Tables.Add(Me.tableiJobItem)
    End Sub

    ''' <summary>
    ''' Every row this table creates is an iJobItemRow because NewRowFromBuilder is overridden
    ''' below, and that is what lets the casts in Item and NewiJobItemRow succeed.
    ''' </summary>
    Public Class iJobItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnJobItemID As System.Data.DataColumn

        Private columnJobItemQty As System.Data.DataColumn

        Private columnJobID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iJobItem")
            Me.columnJobItemID = New System.Data.DataColumn("JobItemID", GetType(Long))
            ' IDs generated here count downward: the first new row gets -1, the next -2, and so
            ' on. They never collide with a zero or positive JobItemID placed in the table.
            Me.columnJobItemID.AutoIncrement = True
            Me.columnJobItemID.AutoIncrementSeed = -1
            Me.columnJobItemID.AutoIncrementStep = -1
            Me.columnJobItemID.AllowDBNull = False
            ' Unique, together with the primary key set at the end, rejects a second row with the
            ' same JobItemID, and Rows.Add throws a ConstraintException.
            Me.columnJobItemID.Unique = True
            Me.Columns.Add(Me.columnJobItemID)
            Me.columnJobItemQty = New System.Data.DataColumn("JobItemQty", GetType(Integer))
            ' The column forbids null yet defaults to DBNull, so a new row starts empty here.
            ' JobItemQty, JobID and ItemID must all be set before AddiJobItemRow, or Rows.Add
            ' throws a NoNullAllowedException.
            Me.columnJobItemQty.AllowDBNull = False
            Me.columnJobItemQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobItemQty)
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long))
            Me.columnJobID.AllowDBNull = False
            Me.columnJobID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnJobItemID}
        End Sub

        ''' <summary>
        ''' Counts everything in Rows, including rows marked deleted whose changes have not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The index is zero-based in Rows order, and an index outside 0 to Count - 1 throws from
        ''' Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iJobItemRow
            Get
                Return CType(Me.Rows(index), iJobItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Walks Rows directly, so For Each over the table yields iJobItemRow objects typed as
        ''' Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiJobItemRow(row As iJobItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose JobItemID already holds the next negative value. It becomes
        ''' part of the table only through AddiJobItemRow.
        ''' </summary>
        Public Function NewiJobItemRow() As iJobItemRow
            Return CType(Me.NewRow(), iJobItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iJobItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row class to use when it builds typed arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iJobItemRow)
        End Function

        Friend ReadOnly Property JobItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobItemID
            End Get
        End Property

        Friend ReadOnly Property JobIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Friend ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iJobItemRow
        Inherits System.Data.DataRow

        Private tableiJobItem As iJobItemDataTable

        ''' <summary>
        ''' This runs inside NewRowFromBuilder. Caching the typed table lets each property reach its
        ''' DataColumn without a name lookup.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiJobItem = CType(Me.Table, iJobItemDataTable)
        End Sub

        Public Property JobItemID() As Long
            Get
                Return CType(Me(Me.tableiJobItem.JobItemIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, a JobItemID already held by another row throws a
                ' ConstraintException. A detached row is checked only when it is added.
                Me(Me.tableiJobItem.JobItemIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' Reading JobID before it is set finds DBNull, and CType then throws an
                ' InvalidCastException. ItemID behaves the same way.
                Return CType(Me(Me.tableiJobItem.JobIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiJobItem.JobIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiJobItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiJobItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
