'''<summary>
'''Typed DataSet of the iPickingSlipItem business component: one table, iPickingSlipItem, keyed by PickingSlipItemID.
'''</summary>
<System.Serializable()> _
Public Class iPickingSlipItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet. The constructor creates it and iPickingSlipItem always
    ''' returns that instance.
    ''' </summary>
    Private tableiPickingSlipItem As iPickingSlipItemDataTable

    Public ReadOnly Property iPickingSlipItem() As iPickingSlipItemDataTable
        Get
            Return Me.tableiPickingSlipItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPickingSlipItemDataSet"
        Me.tableiPickingSlipItem = New iPickingSlipItemDataTable()
        ' Registering the table in Tables binds it to this DataSet under the name
        ' "iPickingSlipItem".
        MyBase.Tables.Add(Me.tableiPickingSlipItem)
    End Sub

    ''' <summary>
    ''' The NewRowFromBuilder override makes every row an iPickingSlipItemRow, which the casts in
    ''' Item and NewiPickingSlipItemRow depend on.
    ''' </summary>
    Public Class iPickingSlipItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPickingSlipItemID As System.Data.DataColumn

        Private columnPickingSlipItemQty As System.Data.DataColumn

        Private columnPickingSlipItemNote As System.Data.DataColumn

        Private columnPickingSlipID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPickingSlipItem")
            Me.columnPickingSlipItemID = New System.Data.DataColumn("PickingSlipItemID", GetType(Long))
            ' IDs generated here are negative and decreasing: the first new row gets -1, the
            ' second -2, the third -3. They cannot match a zero or positive PickingSlipItemID in
            ' the table.
            Me.columnPickingSlipItemID.AutoIncrement = True
            Me.columnPickingSlipItemID.AutoIncrementSeed = -1
            Me.columnPickingSlipItemID.AutoIncrementStep = -1
            Me.columnPickingSlipItemID.AllowDBNull = False
            ' Unique and the primary key together refuse a duplicate PickingSlipItemID, and
            ' Rows.Add throws a ConstraintException.
            Me.columnPickingSlipItemID.Unique = True
            Me.Columns.Add(Me.columnPickingSlipItemID)
            Me.columnPickingSlipItemQty = New System.Data.DataColumn("PickingSlipItemQty", GetType(Integer))
            ' The quantity is required but starts as DBNull, so it must be set before the row is
            ' added. PickingSlipID and ItemID below follow the same rule, and a missing value
            ' makes Rows.Add throw a NoNullAllowedException.
            Me.columnPickingSlipItemQty.AllowDBNull = False
            Me.columnPickingSlipItemQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPickingSlipItemQty)
            ' PickingSlipItemNote is the only optional column and may stay DBNull.
            Me.columnPickingSlipItemNote = New System.Data.DataColumn("PickingSlipItemNote", GetType(String))
            Me.Columns.Add(Me.columnPickingSlipItemNote)
            Me.columnPickingSlipID = New System.Data.DataColumn("PickingSlipID", GetType(Long))
            Me.columnPickingSlipID.AllowDBNull = False
            Me.columnPickingSlipID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPickingSlipID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPickingSlipItemID}
        End Sub

        ''' <summary>
        ''' Counts all of Rows, including rows marked deleted whose changes are not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based position in Rows. The cast holds because every row comes from
        ''' NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPickingSlipItemRow
            Get
                Return CType(Me.Rows(index), iPickingSlipItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows directly, so each element is an iPickingSlipItemRow seen as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPickingSlipItemRow(row As iPickingSlipItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with only PickingSlipItemID filled. Quantity, PickingSlipID and
        ''' ItemID must be set before AddiPickingSlipItemRow.
        ''' </summary>
        Public Function NewiPickingSlipItemRow() As iPickingSlipItemRow
            Return CType(Me.NewRow(), iPickingSlipItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPickingSlipItemRow(builder)
        End Function

        ''' <summary>
        ''' Names the row class the base table uses when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPickingSlipItemRow)
        End Function

        Friend ReadOnly Property PickingSlipItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPickingSlipItemID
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
    Public Class iPickingSlipItemRow
        Inherits System.Data.DataRow

        Private tableiPickingSlipItem As iPickingSlipItemDataTable

        ''' <summary>
        ''' This runs from NewRowFromBuilder. Caching the typed table lets all three properties
        ''' reach their columns without a name lookup.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPickingSlipItem = CType(Me.Table, iPickingSlipItemDataTable)
        End Sub

        Public Property PickingSlipItemID() As Long
            Get
                Return CType(Me(Me.tableiPickingSlipItem.PickingSlipItemIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, assigning a PickingSlipItemID already used by
                ' another row throws a ConstraintException. A detached row is checked only when it
                ' is added.
                Me(Me.tableiPickingSlipItem.PickingSlipItemIDColumn) = value
            End Set
        End Property

        Public Property PickingSlipID() As Long
            Get
                ' An unset PickingSlipID is still DBNull, and CType to Long then throws an
                ' InvalidCastException.
                Return CType(Me(Me.tableiPickingSlipItem.PickingSlipIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPickingSlipItem.PickingSlipIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                ' Reading ItemID before it is assigned throws an InvalidCastException for the same
                ' reason.
                Return CType(Me(Me.tableiPickingSlipItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPickingSlipItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
