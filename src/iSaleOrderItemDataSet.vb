'''<summary>
'''Typed DataSet of the iSaleOrderItem business component: one table, iSaleOrderItem, keyed by SaleOrderItemID.
'''</summary>
<System.Serializable()> _
Public Class iSaleOrderItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the single table. The constructor assigns it once, so the property always returns the
    ''' same instance.
    ''' </summary>
    Private tableiSaleOrderItem As iSaleOrderItemDataTable

    Public ReadOnly Property iSaleOrderItem() As iSaleOrderItemDataTable
        Get
            Return Me.tableiSaleOrderItem
        End Get
    End Property

    ''' <summary>
    ''' Creates the DataSet with its table in place, ready for rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iSaleOrderItemDataSet"
        Me.tableiSaleOrderItem = New iSaleOrderItemDataTable()
        ' Adding to Tables makes this DataSet the table's owner, so the same instance cannot be
        ' added to a second DataSet.
        MyBase.Tables.Add(Me.tableiSaleOrderItem)
    End Sub

    Public Class iSaleOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSaleOrderItemID As System.Data.DataColumn

        Private columnSaleOrderItemPrice As System.Data.DataColumn

        Private columnSaleOrderItemQty As System.Data.DataColumn

        Private columnSaleOrderItemPickedQty As System.Data.DataColumn

        Private columnSaleOrderID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iSaleOrderItem")
            Me.columnSaleOrderItemID = New System.Data.DataColumn("SaleOrderItemID", GetType(Long))
            Me.columnSaleOrderItemID.AutoIncrement = True
            ' Seed -1 with step -1 numbers new lines -1, -2, -3 in the order NewRow is called, so
            ' callers need not choose a key.
            Me.columnSaleOrderItemID.AutoIncrementSeed = -1
            Me.columnSaleOrderItemID.AutoIncrementStep = -1
            Me.columnSaleOrderItemID.AllowDBNull = False
            Me.columnSaleOrderItemID.Unique = True
            Me.Columns.Add(Me.columnSaleOrderItemID)
            Me.columnSaleOrderItemPrice = New System.Data.DataColumn("SaleOrderItemPrice", GetType(Decimal))
            ' Price uses Decimal, which holds a value such as 19.99 exactly, with no binary
            ' rounding. It is required, so it must be set before Rows.Add.
            Me.columnSaleOrderItemPrice.AllowDBNull = False
            Me.columnSaleOrderItemPrice.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderItemPrice)
            Me.columnSaleOrderItemQty = New System.Data.DataColumn("SaleOrderItemQty", GetType(Integer))
            Me.columnSaleOrderItemQty.AllowDBNull = False
            ' The ordered quantity is required. Its DBNull default makes Rows.Add throw
            ' NoNullAllowedException until it is assigned.
            Me.columnSaleOrderItemQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderItemQty)
            Me.columnSaleOrderItemPickedQty = New System.Data.DataColumn("SaleOrderItemPickedQty", GetType(Integer))
            Me.columnSaleOrderItemPickedQty.AllowDBNull = False
            ' The picked quantity is required too and has no zero default, so a new line must set
            ' it explicitly, for example to 0.
            Me.columnSaleOrderItemPickedQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderItemPickedQty)
            Me.columnSaleOrderID = New System.Data.DataColumn("SaleOrderID", GetType(Long))
            Me.columnSaleOrderID.AllowDBNull = False
            ' SaleOrderID links the line to an order by value only. No relation here checks it
            ' against iSaleOrderDataSet.
            Me.columnSaleOrderID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            ' ItemID is required on every line before the row is added.
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            ' The key is set once its column is in Columns, which allows Rows.Find by
            ' SaleOrderItemID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnSaleOrderItemID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iSaleOrderItemRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row as iSaleOrderItemRow.
                ' An index outside 0 to Count-1 throws from Rows.
                Return CType(Me.Rows(index), iSaleOrderItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the rows, so For Each can declare its loop variable as iSaleOrderItemRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiSaleOrderItemRow(row As iSaleOrderItemRow)
            ' Rows.Add enforces the required columns and the unique key. A duplicate
            ' SaleOrderItemID throws ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiSaleOrderItemRow() As iSaleOrderItemRow
            ' The returned row is detached but already has its negative key. It becomes part of
            ' the table only through AddiSaleOrderItemRow.
            Return CType(Me.NewRow(), iSaleOrderItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' The DataTable base calls this for each row it creates, so every row of this table is
            ' typed.
            Return New iSaleOrderItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderItemRow)
        End Function

        Friend ReadOnly Property SaleOrderItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderItemID
            End Get
        End Property

        Friend ReadOnly Property SaleOrderItemPriceColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderItemPrice
            End Get
        End Property

        ''' <summary>
        ''' The picked quantity has no accessor among these, so it is read by column name through
        ''' the DataRow indexer.
        ''' </summary>
        Friend ReadOnly Property SaleOrderItemQtyColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderItemQty
            End Get
        End Property

        Friend ReadOnly Property SaleOrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderID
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
    Public Class iSaleOrderItemRow
        Inherits System.Data.DataRow

        Private tableiSaleOrderItem As iSaleOrderItemDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Stores the owning typed table so the properties can reach its Friend column
            ' accessors. The cast succeeds because that table built the row.
            Me.tableiSaleOrderItem = CType(Me.Table, iSaleOrderItemDataTable)
        End Sub

        Public Property SaleOrderItemID() As Long
            Get
                Return CType(Me(Me.tableiSaleOrderItem.SaleOrderItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiSaleOrderItem.SaleOrderItemIDColumn) = value
            End Set
        End Property

        Public Property SaleOrderItemPrice() As Decimal
            Get
                ' Reading before a price is set meets DBNull, and the conversion to Decimal throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiSaleOrderItem.SaleOrderItemPriceColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.tableiSaleOrderItem.SaleOrderItemPriceColumn) = value
            End Set
        End Property

        Public Property SaleOrderItemQty() As Integer
            Get
                ' Like the price, the quantity reads DBNull on a new row until assigned, so the
                ' conversion to Integer throws before then.
                Return CType(Me(Me.tableiSaleOrderItem.SaleOrderItemQtyColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.tableiSaleOrderItem.SaleOrderItemQtyColumn) = value
            End Set
        End Property

        Public Property SaleOrderID() As Long
            Get
                Return CType(Me(Me.tableiSaleOrderItem.SaleOrderIDColumn), Long)
            End Get
            Set(value As Long)
                ' Assigning a Long replaces the DBNull default. No check here confirms that the
                ' order exists.
                Me(Me.tableiSaleOrderItem.SaleOrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiSaleOrderItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiSaleOrderItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
