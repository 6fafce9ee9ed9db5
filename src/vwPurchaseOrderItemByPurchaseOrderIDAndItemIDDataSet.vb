'''<summary>
'''Typed DataSet of the vwPurchaseOrderItemByPurchaseOrderIDAndItemID view: one table, iPurchaseOrderItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created in the constructor and registered in Tables. The adapter adds its rows through the
    ''' iPurchaseOrderItem property.
    ''' </summary>
    Private tableiPurchaseOrderItem As iPurchaseOrderItemDataTable

    Public ReadOnly Property iPurchaseOrderItem() As iPurchaseOrderItemDataTable
        Get
            Return Me.tableiPurchaseOrderItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Merge into a plain DataSet, as the adapter's untyped Fill does, copies this table under
        ' its name iPurchaseOrderItem.
        Me.DataSetName = "vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet"
        Me.tableiPurchaseOrderItem = New iPurchaseOrderItemDataTable()
        ' Merge and the adapter's FillSchema see the table only through Tables; FillSchema returns
        ' the set's tables as they are.
        MyBase.Tables.Add(Me.tableiPurchaseOrderItem)
    End Sub

    Public Class iPurchaseOrderItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The columns keep the default AllowDBNull, which the adapter relies on when it stores
        ''' DBNull for null database values.
        ''' </summary>
        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnPurchaseOrderItemQty As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnPurchaseOrderItemReceivedQty As System.Data.DataColumn

        Private columnPurchaseOrderItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPurchaseOrderItem")
            ' The adapter writes values by these column names, such as "ItemID", so renaming a
            ' column makes those writes throw. Ordinals: 0 PurchaseOrderID, 1
            ' PurchaseOrderItemQty, 2 ItemID, 3 PurchaseOrderItemReceivedQty, 4
            ' PurchaseOrderItemID.
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long))
            Me.Columns.Add(Me.columnPurchaseOrderID)
            Me.columnPurchaseOrderItemQty = New System.Data.DataColumn("PurchaseOrderItemQty", GetType(Integer))
            Me.Columns.Add(Me.columnPurchaseOrderItemQty)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnPurchaseOrderItemReceivedQty = New System.Data.DataColumn("PurchaseOrderItemReceivedQty", GetType(Integer))
            Me.Columns.Add(Me.columnPurchaseOrderItemReceivedQty)
            Me.columnPurchaseOrderItemID = New System.Data.DataColumn("PurchaseOrderItemID", GetType(Long))
            Me.Columns.Add(Me.columnPurchaseOrderItemID)
        End Sub

        ''' <summary>
        ''' Equals Rows.Count. The adapter's Fill compares Rows.Count before and after a fill to
        ''' report the rows added.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based. The cast holds because NewRowFromBuilder makes each row this class.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPurchaseOrderItemRow
            Get
                Return CType(Me.Rows(index), iPurchaseOrderItemRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table yields the rows of the Rows collection.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The adapter calls this for each fetched row and then calls AcceptChanges, leaving the
        ''' row Unchanged.
        ''' </summary>
        Public Sub AddiPurchaseOrderItemRow(row As iPurchaseOrderItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row stays detached until it is added.
        ''' </summary>
        Public Function NewiPurchaseOrderItemRow() As iPurchaseOrderItemRow
            Return CType(Me.NewRow(), iPurchaseOrderItemRow)
        End Function

        ''' <summary>
        ''' NewRow uses this override, so the cast in NewiPurchaseOrderItemRow succeeds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPurchaseOrderItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPurchaseOrderItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend: only this assembly, through the table's row builder, makes these rows.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
