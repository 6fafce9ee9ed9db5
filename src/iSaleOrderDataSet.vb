'''<summary>
'''Typed DataSet of the iSaleOrder business component: one table, iSaleOrder, keyed by SaleOrderID.
'''</summary>
<System.Serializable()> _
Public Class iSaleOrderDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the one table. It is created in the constructor and never replaced, so every caller of
    ''' iSaleOrder shares it.
    ''' </summary>
    Private tableiSaleOrder As iSaleOrderDataTable

    Public ReadOnly Property iSaleOrder() As iSaleOrderDataTable
        Get
            Return Me.tableiSaleOrder
        End Get
    End Property

    ''' <summary>
    ''' Builds the DataSet with its complete schema, so rows can be added at once.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iSaleOrderDataSet"
        Me.tableiSaleOrder = New iSaleOrderDataTable()
        ' Registering in Tables makes this DataSet the table's owner, so the instance cannot also
        ' be added to another DataSet.
        MyBase.Tables.Add(Me.tableiSaleOrder)
    End Sub

    Public Class iSaleOrderDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSaleOrderID As System.Data.DataColumn

        Private columnSaleOrderNo As System.Data.DataColumn

        Private columnSaleOrderDate As System.Data.DataColumn

        Private columnSaleOrderDeliveryNote As System.Data.DataColumn

        Private columnSaleOrderGeneralNote As System.Data.DataColumn

        Private columnSaleOrderIsClosed As System.Data.DataColumn

        Private columnSaleOrderIsInactive As System.Data.DataColumn

        Private columniCustomerCompanyID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iSaleOrder")
            Me.columnSaleOrderID = New System.Data.DataColumn("SaleOrderID", GetType(Long))
            Me.columnSaleOrderID.AutoIncrement = True
            ' Seed -1 and step -1 give successive new orders the keys -1, -2, -3, assigned as
            ' NewRow is called.
            Me.columnSaleOrderID.AutoIncrementSeed = -1
            Me.columnSaleOrderID.AutoIncrementStep = -1
            Me.columnSaleOrderID.AllowDBNull = False
            Me.columnSaleOrderID.Unique = True
            Me.Columns.Add(Me.columnSaleOrderID)
            Me.columnSaleOrderNo = New System.Data.DataColumn("SaleOrderNo", GetType(String))
            ' SaleOrderNo keeps the default AllowDBNull of True, so an order can be added without
            ' a number.
            Me.Columns.Add(Me.columnSaleOrderNo)
            Me.columnSaleOrderDate = New System.Data.DataColumn("SaleOrderDate", GetType(Date))
            ' The order date is required. With a DBNull default, Rows.Add throws
            ' NoNullAllowedException until a date is assigned.
            Me.columnSaleOrderDate.AllowDBNull = False
            Me.columnSaleOrderDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderDate)
            Me.columnSaleOrderDeliveryNote = New System.Data.DataColumn("SaleOrderDeliveryNote", GetType(String))
            ' Both note columns allow DBNull, so either can be left unset.
            Me.Columns.Add(Me.columnSaleOrderDeliveryNote)
            Me.columnSaleOrderGeneralNote = New System.Data.DataColumn("SaleOrderGeneralNote", GetType(String))
            Me.Columns.Add(Me.columnSaleOrderGeneralNote)
            Me.columnSaleOrderIsClosed = New System.Data.DataColumn("SaleOrderIsClosed", GetType(Boolean))
            ' The closed flag has no False default: the caller must assign True or False before
            ' adding the row.
            Me.columnSaleOrderIsClosed.AllowDBNull = False
            Me.columnSaleOrderIsClosed.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderIsClosed)
            Me.columnSaleOrderIsInactive = New System.Data.DataColumn("SaleOrderIsInactive", GetType(Boolean))
            ' The inactive flag is also required and has no default, so it must be set explicitly
            ' on each new order.
            Me.columnSaleOrderIsInactive.AllowDBNull = False
            Me.columnSaleOrderIsInactive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSaleOrderIsInactive)
            Me.columniCustomerCompanyID = New System.Data.DataColumn("iCustomerCompanyID", GetType(Long))
            Me.columniCustomerCompanyID.AllowDBNull = False
            ' Each order needs a customer id before it is added. No relation exists in this
            ' DataSet, so the id is not checked against any table.
            Me.columniCustomerCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniCustomerCompanyID)
            ' Setting the key after adding the column enables Rows.Find by SaleOrderID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnSaleOrderID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iSaleOrderRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row as iSaleOrderRow. An
                ' index outside 0 to Count-1 throws.
                Return CType(Me.Rows(index), iSaleOrderRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the rows, so For Each can type its loop variable as iSaleOrderRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiSaleOrderRow(row As iSaleOrderRow)
            ' Rows.Add applies the required-column and unique-key checks, throwing
            ' NoNullAllowedException or ConstraintException on failure.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiSaleOrderRow() As iSaleOrderRow
            Return CType(Me.NewRow(), iSaleOrderRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' The DataTable base calls this for every row it creates, so all rows are of the typed
            ' class.
            Return New iSaleOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSaleOrderRow)
        End Function

        Friend ReadOnly Property SaleOrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSaleOrderID
            End Get
        End Property

        ''' <summary>
        ''' Only the key and customer id have Friend accessors. The other columns are read by name
        ''' through the DataRow indexer.
        ''' </summary>
        Friend ReadOnly Property iCustomerCompanyIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniCustomerCompanyID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSaleOrderRow
        Inherits System.Data.DataRow

        Private tableiSaleOrder As iSaleOrderDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table cast to its typed class for the properties. This succeeds
            ' because the row was built by that table.
            Me.tableiSaleOrder = CType(Me.Table, iSaleOrderDataTable)
        End Sub

        Public Property SaleOrderID() As Long
            Get
                Return CType(Me(Me.tableiSaleOrder.SaleOrderIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiSaleOrder.SaleOrderIDColumn) = value
            End Set
        End Property

        Public Property iCustomerCompanyID() As Long
            Get
                ' Before iCustomerCompanyID is assigned, the column holds DBNull and the
                ' conversion to Long throws InvalidCastException.
                Return CType(Me(Me.tableiSaleOrder.iCustomerCompanyIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiSaleOrder.iCustomerCompanyIDColumn) = value
            End Set
        End Property

    End Class

End Class
