'''<summary>
'''Typed DataSet of the iPurchaseOrderItem business component: one table, iPurchaseOrderItem, keyed by PurchaseOrderItemID.
'''</summary>
<System.Serializable()> _
Public Class iPurchaseOrderItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the one table. The constructor assigns it and nothing replaces it, so the property
    ''' always returns the same instance.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property

    ''' <summary>
    ''' Sets up the DataSet with its single table, ready for rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPurchaseOrderItemDataSet"
        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable()
        ' Adding the table to Tables gives it this DataSet as owner, so the same instance cannot
        ' be added to another DataSet.
        MyBase.Tables.Add(Me.tableiPurchaseOrderItem)
    End Sub

    Public Class iPurchaseOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPurchaseOrderItemID As System.Data.DataColumn

        Private columnPurchaseOrderItemQty As System.Data.DataColumn

        Private columnPurchaseOrderItemReceivedQty As System.Data.DataColumn

        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPurchaseOrderItem")
            Me.columnPurchaseOrderItemID = New System.Data.DataColumn("PurchaseOrderItemID", GetType(Long))
            Me.columnPurchaseOrderItemID.AutoIncrement = True
            ' Seed -1 and step -1 give new item rows the keys -1, -2, -3 and so on in order of
            ' NewRow calls.
            Me.columnPurchaseOrderItemID.AutoIncrementSeed = -1
            Me.columnPurchaseOrderItemID.AutoIncrementStep = -1
            Me.columnPurchaseOrderItemID.AllowDBNull = False
            Me.columnPurchaseOrderItemID.Unique = True
            Me.Columns.Add(Me.columnPurchaseOrderItemID)
            Me.columnPurchaseOrderItemQty = New System.Data.DataColumn("PurchaseOrderItemQty", GetType(Integer))
            Me.columnPurchaseOrderItemQty.AllowDBNull = False
            ' Ordered quantity is required. Its DBNull default means Rows.Add throws
            ' NoNullAllowedException until the caller sets it.
            Me.columnPurchaseOrderItemQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderItemQty)
            Me.columnPurchaseOrderItemReceivedQty = New System.Data.DataColumn("PurchaseOrderItemReceivedQty", GetType(Integer))
            Me.columnPurchaseOrderItemReceivedQty.AllowDBNull = False
            ' The received quantity is also required and has no zero default, so a new line must
            ' set it explicitly, for example to 0.
            Me.columnPurchaseOrderItemReceivedQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderItemReceivedQty)
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long))
            Me.columnPurchaseOrderID.AllowDBNull = False
            ' Links the line to its order by id. Nothing here checks that the value matches a row
            ' in iPurchaseOrderDataSet, since no relation is defined.
            Me.columnPurchaseOrderID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            ' ItemID is required on every line before Rows.Add, like the other non-key columns of
            ' this table.
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            ' The key is set after its column is in Columns. This makes Rows.Find work by
            ' PurchaseOrderItemID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPurchaseOrderItemID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iPurchaseOrderItemRow
            Get
                ' The cast is valid because NewRowFromBuilder creates every row as
                ' iPurchaseOrderItemRow. An index outside 0 to Count-1 throws.
                Return CType(Me.Rows(index), iPurchaseOrderItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the rows themselves, so For Each can declare iPurchaseOrderItemRow as its
            ' loop type.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPurchaseOrderItemRow(row As iPurchaseOrderItemRow)
            ' Rows.Add enforces the null and uniqueness rules above. A duplicate
            ' PurchaseOrderItemID throws ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow
            ' Returns a detached row that already holds its negative key. The row joins the table
            ' only through AddiPurchaseOrderItemRow.
            Return CType(Me.NewRow(), iPurchaseOrderItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' The DataTable base calls this for each row it builds, which keeps every row of this
            ' table typed.
            Return New iPurchaseOrderItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderItemRow)
        End Function

        Friend ReadOnly Property PurchaseOrderItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderItemID
            End Get
        End Property

        ''' <summary>
        ''' The quantity columns have no Friend accessor, so they are read by column name through
        ''' the DataRow indexer.
        ''' </summary>
        Friend ReadOnly Property PurchaseOrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderID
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
    Public Class iPurchaseOrderItemRow
        Inherits System.Data.DataRow

        Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning typed table so the properties can use its column accessors. The
            ' cast holds because that table built the row.
            Me.tableiPurchaseOrderItem = CType(Me.Table, iPurchaseOrderItemDataTable)
        End Sub

        Public Property PurchaseOrderItemID() As Long
            Get
                Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderItemIDColumn) = value
            End Set
        End Property

        Public Property PurchaseOrderID() As Long
            Get
                ' Reads DBNull on a new row until PurchaseOrderID is assigned, and the conversion
                ' to Long then throws InvalidCastException.
                Return CType(Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPurchaseOrderItem.PurchaseOrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiPurchaseOrderItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPurchaseOrderItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
