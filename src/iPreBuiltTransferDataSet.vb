'''<summary>
'''Typed DataSet of the iPreBuiltTransfer business component: one table, iPreBuiltTransfer, keyed by PreBuiltTransferID.
'''</summary>
<System.Serializable()> _
Public Class iPreBuiltTransferDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the only table of this DataSet. The constructor creates it once and nothing replaces
    ''' it, so the iPreBuiltTransfer property always returns the same instance.
    ''' </summary>
    Private tableiPreBuiltTransfer As iPreBuiltTransferDataTable

    Public ReadOnly Property iPreBuiltTransfer() As iPreBuiltTransferDataTable
        Get
            Return Me.tableiPreBuiltTransfer
        End Get
    End Property

    ''' <summary>
    ''' Builds the DataSet with its table already attached, so callers can add rows at once without
    ''' defining any schema.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPreBuiltTransferDataSet"
        Me.tableiPreBuiltTransfer = New iPreBuiltTransferDataTable()
        ' Adding the table to Tables makes this DataSet its owner, so the same table instance
        ' cannot also be added to a second DataSet.
        MyBase.Tables.Add(Me.tableiPreBuiltTransfer)
    End Sub

    Public Class iPreBuiltTransferDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPreBuiltTransferID As System.Data.DataColumn

        Private columnPreBuiltQuantity As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPreBuiltTransfer")
            Me.columnPreBuiltTransferID = New System.Data.DataColumn("PreBuiltTransferID", GetType(Long))
            ' With seed -1 and step -1, each NewRow call gives the next negative key. The first
            ' new row gets -1 and the second -2, so rows made locally need no key from the caller.
            Me.columnPreBuiltTransferID.AutoIncrement = True
            Me.columnPreBuiltTransferID.AutoIncrementSeed = -1
            Me.columnPreBuiltTransferID.AutoIncrementStep = -1
            Me.columnPreBuiltTransferID.AllowDBNull = False
            Me.columnPreBuiltTransferID.Unique = True
            Me.Columns.Add(Me.columnPreBuiltTransferID)
            Me.columnPreBuiltQuantity = New System.Data.DataColumn("PreBuiltQuantity", GetType(Integer))
            Me.columnPreBuiltQuantity.AllowDBNull = False
            ' AllowDBNull False with a DBNull default means a fresh row has no value here.
            ' Rows.Add throws NoNullAllowedException until the caller sets it, and ItemID below
            ' follows the same rule.
            Me.columnPreBuiltQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPreBuiltQuantity)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            ' The key can only be set once its column is in Columns. It lets Rows.Find locate a
            ' row by PreBuiltTransferID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPreBuiltTransferID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iPreBuiltTransferRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row as
                ' iPreBuiltTransferRow. An index outside 0 to Count-1 throws from Rows.
                Return CType(Me.Rows(index), iPreBuiltTransferRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the rows typed as Object, so a For Each over the table can declare its loop
            ' variable as iPreBuiltTransferRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPreBuiltTransferRow(row As iPreBuiltTransferRow)
            ' Rows.Add applies the null and uniqueness checks set in the constructor, so a
            ' duplicate PreBuiltTransferID throws ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiPreBuiltTransferRow() As iPreBuiltTransferRow
            Return CType(Me.NewRow(), iPreBuiltTransferRow)
        End Function

        ''' <summary>
        ''' The DataTable base calls this for each row it creates, which is why every row in this
        ''' table is an iPreBuiltTransferRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPreBuiltTransferRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPreBuiltTransferRow)
        End Function

        Friend ReadOnly Property PreBuiltTransferIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPreBuiltTransferID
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
    Public Class iPreBuiltTransferRow
        Inherits System.Data.DataRow

        Private tableiPreBuiltTransfer As iPreBuiltTransferDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the typed properties can reach its Friend column
            ' accessors. The cast succeeds because the row was built by that table.
            Me.tableiPreBuiltTransfer = CType(Me.Table, iPreBuiltTransferDataTable)
        End Sub

        Public Property PreBuiltTransferID() As Long
            Get
                ' Auto-increment fills this key column whenever NewRow creates a row. Any column
                ' still holding DBNull would make the conversion to Long throw
                ' InvalidCastException.
                Return CType(Me(Me.tableiPreBuiltTransfer.PreBuiltTransferIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPreBuiltTransfer.PreBuiltTransferIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                ' ItemID starts as DBNull on a new row, so reading it before assigning it throws
                ' on the conversion to Long.
                Return CType(Me(Me.tableiPreBuiltTransfer.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPreBuiltTransfer.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
