'''<summary>
'''Typed DataSet of the iPurchaseOrder business component: one table, iPurchaseOrder, keyed by PurchaseOrderID.
'''</summary>
<System.Serializable()> _
Public Class iPurchaseOrderDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the single table. The constructor creates it and nothing replaces it, so every caller
    ''' of iPurchaseOrder shares one instance.
    ''' </summary>
    Private tableiPurchaseOrder As iPurchaseOrderDataTable

    Public ReadOnly Property iPurchaseOrder() As iPurchaseOrderDataTable
        Get
            Return Me.tableiPurchaseOrder
        End Get
    End Property

    ''' <summary>
    ''' Creates the DataSet with its schema complete, so rows can be added straight after
    ''' construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPurchaseOrderDataSet"
        Me.tableiPurchaseOrder = New iPurchaseOrderDataTable()
        ' Registering the table in Tables makes this DataSet its owner, so the instance cannot
        ' also join a second DataSet.
        MyBase.Tables.Add(Me.tableiPurchaseOrder)
    End Sub

    Public Class iPurchaseOrderDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnPurchaseOrderNo As System.Data.DataColumn

        Private columnPurchaseOrderDatePlaced As System.Data.DataColumn

        Private columnPurchaseOrderDateRequired As System.Data.DataColumn

        Private columnPurchaseOrderStatus As System.Data.DataColumn

        Private columnPurchaseOrderSupplierName As System.Data.DataColumn

        Private columnPurchaseOrderSupplierEmail As System.Data.DataColumn

        Private columnPurchaseOrderRequisitioner As System.Data.DataColumn

        Private columnPurchaseOrderConfirmingTo As System.Data.DataColumn

        Private columnPurchaseOrderShipTo As System.Data.DataColumn

        Private columnPurchaseOrderShipvia As System.Data.DataColumn

        Private columnPurchaseOrderNote As System.Data.DataColumn

        Private columnPurchaseOrderIsClosed As System.Data.DataColumn

        Private columniSupplierCompanyID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPurchaseOrder")
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long))
            Me.columnPurchaseOrderID.AutoIncrement = True
            ' Seed -1 with step -1 numbers new rows -1, -2, -3 and so on as NewRow is called.
            ' Locally made orders get a key without the caller choosing one.
            Me.columnPurchaseOrderID.AutoIncrementSeed = -1
            Me.columnPurchaseOrderID.AutoIncrementStep = -1
            Me.columnPurchaseOrderID.AllowDBNull = False
            Me.columnPurchaseOrderID.Unique = True
            Me.Columns.Add(Me.columnPurchaseOrderID)
            Me.columnPurchaseOrderNo = New System.Data.DataColumn("PurchaseOrderNo", GetType(String))
            ' No AllowDBNull setting is made for this column, so it keeps the default of True.
            ' PurchaseOrderNo may stay DBNull when the row is added.
            Me.Columns.Add(Me.columnPurchaseOrderNo)
            Me.columnPurchaseOrderDatePlaced = New System.Data.DataColumn("PurchaseOrderDatePlaced", GetType(Date))
            ' DatePlaced is required. With DBNull as its default, Rows.Add throws
            ' NoNullAllowedException unless the caller has assigned a date.
            Me.columnPurchaseOrderDatePlaced.AllowDBNull = False
            Me.columnPurchaseOrderDatePlaced.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderDatePlaced)
            Me.columnPurchaseOrderDateRequired = New System.Data.DataColumn("PurchaseOrderDateRequired", GetType(Date))
            ' DateRequired follows the same rule as DatePlaced: it must be assigned before the row
            ' is added.
            Me.columnPurchaseOrderDateRequired.AllowDBNull = False
            Me.columnPurchaseOrderDateRequired.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderDateRequired)
            Me.columnPurchaseOrderStatus = New System.Data.DataColumn("PurchaseOrderStatus", GetType(String))
            ' The string columns from here to PurchaseOrderNote use the default AllowDBNull of
            ' True, so each can be left empty.
            Me.Columns.Add(Me.columnPurchaseOrderStatus)
            Me.columnPurchaseOrderSupplierName = New System.Data.DataColumn("PurchaseOrderSupplierName", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderSupplierName)
            Me.columnPurchaseOrderSupplierEmail = New System.Data.DataColumn("PurchaseOrderSupplierEmail", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderSupplierEmail)
            Me.columnPurchaseOrderRequisitioner = New System.Data.DataColumn("PurchaseOrderRequisitioner", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderRequisitioner)
            Me.columnPurchaseOrderConfirmingTo = New System.Data.DataColumn("PurchaseOrderConfirmingTo", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderConfirmingTo)
            Me.columnPurchaseOrderShipTo = New System.Data.DataColumn("PurchaseOrderShipTo", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderShipTo)
            Me.columnPurchaseOrderShipvia = New System.Data.DataColumn("PurchaseOrderShipvia", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderShipvia)
            Me.columnPurchaseOrderNote = New System.Data.DataColumn("PurchaseOrderNote", GetType(String))
            Me.Columns.Add(Me.columnPurchaseOrderNote)
            Me.columnPurchaseOrderIsClosed = New System.Data.DataColumn("PurchaseOrderIsClosed", GetType(Boolean))
            ' A Boolean column would normally default to no value. Because the default is DBNull
            ' and nulls are refused, the caller must set True or False explicitly before adding
            ' the row.
            Me.columnPurchaseOrderIsClosed.AllowDBNull = False
            Me.columnPurchaseOrderIsClosed.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderIsClosed)
            Me.columniSupplierCompanyID = New System.Data.DataColumn("iSupplierCompanyID", GetType(Long))
            ' Each order must carry a supplier id before Rows.Add. This DataSet has no relation,
            ' so any Long is accepted here without checking another table.
            Me.columniSupplierCompanyID.AllowDBNull = False
            Me.columniSupplierCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniSupplierCompanyID)
            ' Setting the primary key after the column is added enables Rows.Find by
            ' PurchaseOrderID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPurchaseOrderID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iPurchaseOrderRow
            Get
                ' The cast is valid because NewRowFromBuilder creates every row as
                ' iPurchaseOrderRow. An index outside 0 to Count-1 throws from Rows.
                Return CType(Me.Rows(index), iPurchaseOrderRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the underlying rows, so For Each can type its loop variable as
            ' iPurchaseOrderRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPurchaseOrderRow(row As iPurchaseOrderRow)
            ' Adding checks the required columns and the unique key, throwing
            ' NoNullAllowedException or ConstraintException when a check fails.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiPurchaseOrderRow() As iPurchaseOrderRow
            ' The row is detached until passed to AddiPurchaseOrderRow, but it already holds its
            ' negative auto-increment key.
            Return CType(Me.NewRow(), iPurchaseOrderRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by the DataTable base for every row it creates, whether through NewRow or
            ' when loading data. This keeps all rows of the typed class.
            Return New iPurchaseOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPurchaseOrderRow)
        End Function

        Friend ReadOnly Property PurchaseOrderIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPurchaseOrderID
            End Get
        End Property

        ''' <summary>
        ''' Only the key and supplier id have Friend accessors. The other columns are reached
        ''' through the DataRow indexer by name.
        ''' </summary>
        Friend ReadOnly Property iSupplierCompanyIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniSupplierCompanyID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPurchaseOrderRow
        Inherits System.Data.DataRow

        Private tableiPurchaseOrder As iPurchaseOrderDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Stores the owning table, cast to the typed class, so the properties can use its
            ' column accessors. The cast holds because this table's NewRowFromBuilder built the
            ' row.
            Me.tableiPurchaseOrder = CType(Me.Table, iPurchaseOrderDataTable)
        End Sub

        Public Property PurchaseOrderID() As Long
            Get
                ' The key is filled by auto-increment, so this read does not meet DBNull on a row
                ' made by NewRow.
                Return CType(Me(Me.tableiPurchaseOrder.PurchaseOrderIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPurchaseOrder.PurchaseOrderIDColumn) = value
            End Set
        End Property

        Public Property iSupplierCompanyID() As Long
            Get
                ' Reading before iSupplierCompanyID is assigned meets DBNull, and the conversion
                ' to Long throws InvalidCastException.
                Return CType(Me(Me.tableiPurchaseOrder.iSupplierCompanyIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiPurchaseOrder.iSupplierCompanyIDColumn) = value
            End Set
        End Property

    End Class

End Class
