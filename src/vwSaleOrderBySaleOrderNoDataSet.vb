'''<summary>
'''Typed DataSet of the vwSaleOrderBySaleOrderNo view: one table, iSaleOrder, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSaleOrderBySaleOrderNoDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The single table instance; the iSaleOrder property returns this same object.
    ''' </summary>
    Private tableiSaleOrder As iSaleOrderDataTable

    Public ReadOnly Property iSaleOrder() As iSaleOrderDataTable
        Get
            Return Me.tableiSaleOrder
        End Get
    End Property

    ''' <summary>
    ''' Creates the table and registers it in Tables. Without Tables.Add, Merge and serialization of
    ''' the DataSet would not include it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSaleOrderBySaleOrderNoDataSet"
        Me.tableiSaleOrder = New iSaleOrderDataTable()
        MyBase.Tables.Add(Me.tableiSaleOrder)
    End Sub

    Public Class iSaleOrderDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSaleOrderID As System.Data.DataColumn

        ''' <summary>
        ''' One Long column, SaleOrderID, at ordinal 0. It has no key and allows DBNull, so
        ''' duplicate IDs are accepted.
        ''' </summary>
        Public Sub New()
            MyBase.New("iSaleOrder")
            Me.columnSaleOrderID = New System.Data.DataColumn("SaleOrderID", GetType(Long))
            Me.Columns.Add(Me.columnSaleOrderID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder builds every row as an iSaleOrderRow. An index
        ''' that is out of range throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iSaleOrderRow
            Get
                Return CType(Me.Rows(index), iSaleOrderRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Adding a row that already belongs to a table throws ArgumentException. Use
        ''' NewiSaleOrderRow first.
        ''' </summary>
        Public Sub AddiSaleOrderRow(row As iSaleOrderRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row, created through NewRowFromBuilder.
        ''' </summary>
        Public Function NewiSaleOrderRow() As iSaleOrderRow
            Return CType(Me.NewRow(), iSaleOrderRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iSaleOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSaleOrderRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend constructor; rows are only created through the table's NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
