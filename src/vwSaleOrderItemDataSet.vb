'''<summary>
'''Typed DataSet of the vwSaleOrderItem view: one table, iSaleOrderItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSaleOrderItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The table's only instance, registered in Tables and returned unchanged by the iSaleOrderItem
    ''' property.
    ''' </summary>
    Private tableiSaleOrderItem As iSaleOrderItemDataTable

    Public ReadOnly Property iSaleOrderItem() As iSaleOrderItemDataTable
        Get
            Return Me.tableiSaleOrderItem
        End Get
    End Property

    ''' <summary>
    ''' The table is added to Tables so that Merge and serialization of the DataSet include it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSaleOrderItemDataSet"
        Me.tableiSaleOrderItem = New iSaleOrderItemDataTable()
        MyBase.Tables.Add(Me.tableiSaleOrderItem)
    End Sub

    ''' <summary>
    ''' Typed table with nine columns and no primary key, so duplicate item lines are kept. Only the
    ''' total price has a typed accessor.
    ''' </summary>
    Public Class iSaleOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSaleOrderItemID As System.Data.DataColumn

        Private columnSaleOrderID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnSaleOrderItemPrice As System.Data.DataColumn

        Private columnSaleOrderItemQty As System.Data.DataColumn

        Private columnSaleOrderItemPickedQty As System.Data.DataColumn

        Private columnSaleOrderItemTotalPrice As System.Data.DataColumn

        ''' <summary>
        ''' Ordinals follow the Add order: SaleOrderItemID 0, SaleOrderID 1, ItemID 2, ItemNo 3,
        ''' ItemDescription 4, SaleOrderItemPrice 5, SaleOrderItemQty 6, SaleOrderItemPickedQty 7,
        ''' SaleOrderItemTotalPrice 8. Every column accepts DBNull.
        ''' </summary>
        Public Sub New()
            MyBase.New("iSaleOrderItem")
            Me.columnSaleOrderItemID = New System.Data.DataColumn("SaleOrderItemID", GetType(Long))
            Me.Columns.Add(Me.columnSaleOrderItemID)
            Me.columnSaleOrderID = New System.Data.DataColumn("SaleOrderID", GetType(Long))
            Me.Columns.Add(Me.columnSaleOrderID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnSaleOrderItemPrice = New System.Data.DataColumn("SaleOrderItemPrice", GetType(Decimal))
            Me.Columns.Add(Me.columnSaleOrderItemPrice)
            Me.columnSaleOrderItemQty = New System.Data.DataColumn("SaleOrderItemQty", GetType(Integer))
            Me.Columns.Add(Me.columnSaleOrderItemQty)
            Me.columnSaleOrderItemPickedQty = New System.Data.DataColumn("SaleOrderItemPickedQty", GetType(Integer))
            Me.Columns.Add(Me.columnSaleOrderItemPickedQty)
            ' A stored column, not an expression, so nothing keeps it equal to price times
            ' quantity.
            Me.columnSaleOrderItemTotalPrice = New System.Data.DataColumn("SaleOrderItemTotalPrice", GetType(Decimal))
            Me.Columns.Add(Me.columnSaleOrderItemTotalPrice)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because every row is created by NewRowFromBuilder. An index that is out
        ''' of range throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iSaleOrderItemRow
            Get
                Return CType(Me.Rows(index), iSaleOrderItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Takes a detached row from NewiSaleOrderItemRow. Adding one that already belongs to a
        ''' table throws ArgumentException.
        ''' </summary>
        Public Sub AddiSaleOrderItemRow(row As iSaleOrderItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow routes through NewRowFromBuilder, so the typed cast holds. The row stays detached
        ''' until it is added.
        ''' </summary>
        Public Function NewiSaleOrderItemRow() As iSaleOrderItemRow
            Return CType(Me.NewRow(), iSaleOrderItemRow)
        End Function

        ''' <summary>
        ''' The single place rows are built, which lets both Item and the row constructor cast to
        ''' the typed classes.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iSaleOrderItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderItemRow)
        End Function

        ''' <summary>
        ''' Friend accessor used by iSaleOrderItemRow to index itself by column object.
        ''' </summary>
        Friend ReadOnly Property SaleOrderItemTotalPriceColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderItemTotalPrice
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSaleOrderItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Cached owning table, so the property can reach the column field directly.
        ''' </summary>
        Private tableiSaleOrderItem As iSaleOrderItemDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Valid because the builder has attached the row to its table by the time MyBase.New
            ' returns.
            Me.tableiSaleOrderItem = CType(Me.Table, iSaleOrderItemDataTable)
        End Sub

        ''' <summary>
        ''' Typed access to the SaleOrderItemTotalPrice column of this row.
        ''' </summary>
        Public Property SaleOrderItemTotalPrice() As Decimal
            Get
                ' If the cell is DBNull, the conversion to Decimal throws InvalidCastException, so
                ' check IsNull first when the value may be missing.
                Return CType(Me(Me.tableiSaleOrderItem.SaleOrderItemTotalPriceColumn), Decimal)
            End Get
            Set(value As Decimal)
                ' The indexer write marks an attached row Modified and fires the column-change
                ' events.
                Me(Me.tableiSaleOrderItem.SaleOrderItemTotalPriceColumn) = value
            End Set
        End Property

    End Class

End Class
