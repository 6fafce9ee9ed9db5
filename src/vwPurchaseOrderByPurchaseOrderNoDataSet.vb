'''<summary>
'''Typed DataSet of the vwPurchaseOrderByPurchaseOrderNo view: one table, iPurchaseOrder, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwPurchaseOrderByPurchaseOrderNoDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The single table of this set. It is built in the constructor and returned unchanged by
    ''' iPurchaseOrder.
    ''' </summary>
    Private tableiPurchaseOrder As iPurchaseOrderDataTable

    Public ReadOnly Property iPurchaseOrder() As iPurchaseOrderDataTable
        Get
            Return Me.tableiPurchaseOrder
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Gives this set a DataSetName distinct from the ID-based purchase order set, so XML
        ' written from the two sets has different root elements.
        Me.DataSetName = "vwPurchaseOrderByPurchaseOrderNoDataSet"
        Me.tableiPurchaseOrder = New iPurchaseOrderDataTable()
        MyBase.Tables.Add(Me.tableiPurchaseOrder)
    End Sub

    ''' <summary>
    ''' Only two columns: PurchaseOrderID as Long and PurchaseOrderIsClosed as Boolean. This is a
    ''' narrower table than the one of the same name in vwPurchaseOrderByPurchaseOrderIDDataSet, and
    ''' the two classes are separate types. There is no key, so duplicates are accepted.
    ''' </summary>
    Public Class iPurchaseOrderDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnPurchaseOrderIsClosed As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPurchaseOrder")
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long))
            Me.Columns.Add(Me.columnPurchaseOrderID)
            ' A Boolean column that also allows DBNull, so three states are possible: True, False
            ' and null.
            Me.columnPurchaseOrderIsClosed = New System.Data.DataColumn("PurchaseOrderIsClosed", GetType(Boolean))
            Me.Columns.Add(Me.columnPurchaseOrderIsClosed)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer over Rows. It relies on NewRowFromBuilder for the cast, and an
        ''' out-of-range index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPurchaseOrderRow
            Get
                Return CType(Me.Rows(index), iPurchaseOrderRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must be a detached row from NewiPurchaseOrderRow of this same table.
        ''' </summary>
        Public Sub AddiPurchaseOrderRow(row As iPurchaseOrderRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiPurchaseOrderRow() As iPurchaseOrderRow
            Return CType(Me.NewRow(), iPurchaseOrderRow)
        End Function

        ''' <summary>
        ''' The override that makes NewRow return iPurchaseOrderRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPurchaseOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPurchaseOrderRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside this assembly obtains rows only through the table's NewRow path.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
