'''<summary>
'''Typed DataSet of the vwSaleOrderItemBySaleOrderIDAndItemID view: one table, iSaleOrderItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Single table instance, returned by the iSaleOrderItem property and registered in Tables by
    ''' the constructor.
    ''' </summary>
    Private tableiSaleOrderItem As iSaleOrderItemDataTable

    Public ReadOnly Property iSaleOrderItem() As iSaleOrderItemDataTable
        Get
            Return Me.tableiSaleOrderItem
        End Get
    End Property

    ''' <summary>
    ''' The table is created and added to Tables so that Merge and serialization of the DataSet
    ''' include it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSaleOrderItemBySaleOrderIDAndItemIDDataSet"
        Me.tableiSaleOrderItem = New iSaleOrderItemDataTable()
        MyBase.Tables.Add(Me.tableiSaleOrderItem)
    End Sub

    ''' <summary>
    ''' Typed table with no primary key, so the same SaleOrderID and ItemID pair may appear on
    ''' several rows.
    ''' </summary>
    Public Class iSaleOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSaleOrderItemID As System.Data.DataColumn

        Private columnSaleOrderID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnSaleOrderItemQty As System.Data.DataColumn

        Private columnSaleOrderItemPickedQty As System.Data.DataColumn

        ''' <summary>
        ''' Ordinals follow the Add order, from SaleOrderItemID at 0 to SaleOrderItemPickedQty at 6.
        ''' The three IDs are Long and both quantities are Integer, so a quantity above
        ''' Integer.MaxValue cannot be stored. Every column accepts DBNull.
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
            Me.columnSaleOrderItemQty = New System.Data.DataColumn("SaleOrderItemQty", GetType(Integer))
            Me.Columns.Add(Me.columnSaleOrderItemQty)
            Me.columnSaleOrderItemPickedQty = New System.Data.DataColumn("SaleOrderItemPickedQty", GetType(Integer))
            Me.Columns.Add(Me.columnSaleOrderItemPickedQty)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because every row is built by NewRowFromBuilder. An index that is out of
        ''' range throws.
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
        ''' Only a detached row can be added; a row already in a table throws ArgumentException.
        ''' </summary>
        Public Sub AddiSaleOrderItemRow(row As iSaleOrderItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row created through NewRowFromBuilder.
        ''' </summary>
        Public Function NewiSaleOrderItemRow() As iSaleOrderItemRow
            Return CType(Me.NewRow(), iSaleOrderItemRow)
        End Function

        ''' <summary>
        ''' The base class calls this for every new row, so all rows in the table are
        ''' iSaleOrderItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iSaleOrderItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSaleOrderItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend constructor, so rows come only from the table's NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
