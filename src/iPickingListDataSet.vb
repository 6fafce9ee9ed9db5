'''<summary>
'''Typed DataSet of the iPickingList business component: one table, iPickingList, keyed by PickingListID.
'''</summary>
<System.Serializable()> _
Public Class iPickingListDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet. The constructor creates it and the iPickingList property
    ''' always returns that instance.
    ''' </summary>
    Private tableiPickingList As iPickingListDataTable

    Public ReadOnly Property iPickingList() As iPickingListDataTable
        Get
            Return Me.tableiPickingList
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPickingListDataSet"
        Me.tableiPickingList = New iPickingListDataTable()
        ' Adding the table to Tables binds it to this DataSet, so the name "iPickingList" and the
        ' typed property reach the same table.
        MyBase.Tables.Add(Me.tableiPickingList)
    End Sub

    ''' <summary>
    ''' The NewRowFromBuilder override makes every row an iPickingListRow, and the casts in Item and
    ''' NewiPickingListRow rely on this.
    ''' </summary>
    Public Class iPickingListDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPickingListID As System.Data.DataColumn

        Private columnPickingListQty As System.Data.DataColumn

        Private columnPickingListNote As System.Data.DataColumn

        Private columnPickingSlipID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPickingList")
            Me.columnPickingListID = New System.Data.DataColumn("PickingListID", GetType(Long))
            ' Local IDs count down from -1, so three new rows get -1, -2 and -3, none of them
            ' equal to a zero or positive PickingListID in the table.
            Me.columnPickingListID.AutoIncrement = True
            Me.columnPickingListID.AutoIncrementSeed = -1
            Me.columnPickingListID.AutoIncrementStep = -1
            Me.columnPickingListID.AllowDBNull = False
            ' Unique and the primary key reject a second row with the same PickingListID, and
            ' Rows.Add throws a ConstraintException.
            Me.columnPickingListID.Unique = True
            Me.Columns.Add(Me.columnPickingListID)
            Me.columnPickingListQty = New System.Data.DataColumn("PickingListQty", GetType(Integer))
            ' Required yet defaulting to DBNull, so PickingListQty must be set before
            ' AddiPickingListRow. The same holds for PickingSlipID and ItemID, or Rows.Add throws
            ' a NoNullAllowedException.
            Me.columnPickingListQty.AllowDBNull = False
            Me.columnPickingListQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPickingListQty)
            ' PickingListNote has no constraint and may remain DBNull.
            Me.columnPickingListNote = New System.Data.DataColumn("PickingListNote", GetType(String))
            Me.Columns.Add(Me.columnPickingListNote)
            Me.columnPickingSlipID = New System.Data.DataColumn("PickingSlipID", GetType(Long))
            Me.columnPickingSlipID.AllowDBNull = False
            Me.columnPickingSlipID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPickingSlipID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPickingListID}
        End Sub

        ''' <summary>
        ''' Counts all of Rows, including rows marked deleted whose changes have not been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based position in Rows. An index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPickingListRow
            Get
                Return CType(Me.Rows(index), iPickingListRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows itself, so each element is an iPickingListRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPickingListRow(row As iPickingListRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with only PickingListID filled. The three required columns still
        ''' hold DBNull until the caller sets them.
        ''' </summary>
        Public Function NewiPickingListRow() As iPickingListRow
            Return CType(Me.NewRow(), iPickingListRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPickingListRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row class to use when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPickingListRow)
        End Function

        Friend ReadOnly Property PickingListIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPickingListID
            End Get
        End Property

        Friend ReadOnly Property PickingSlipIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPickingSlipID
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
    Public Class iPickingListRow
        Inherits System.Data.DataRow

        Private tableiPickingList As iPickingListDataTable

        ''' <summary>
        ''' This runs from NewRowFromBuilder. The typed table cached here serves all three
        ''' properties.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPickingList = CType(Me.Table, iPickingListDataTable)
        End Sub

        Public Property PickingListID() As Long
            Get
                Return CType(Me(Me.tableiPickingList.PickingListIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, setting a PickingListID that another row already
                ' holds throws a ConstraintException.
                Me(Me.tableiPickingList.PickingListIDColumn) = value
            End Set
        End Property

        Public Property PickingSlipID() As Long
            Get
                ' An unset PickingSlipID is DBNull, which CType cannot turn into Long, so the
                ' getter throws an InvalidCastException.
                Return CType(Me(Me.tableiPickingList.PickingSlipIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPickingList.PickingSlipIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                ' The same applies here: reading ItemID before it is assigned throws an
                ' InvalidCastException.
                Return CType(Me(Me.tableiPickingList.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPickingList.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
