'''<summary>
'''Typed DataSet of the iGoodsReceived business component: one table, iGoodsReceived, keyed by GoodsReceivedID.
'''</summary>
<System.Serializable()> _
Public Class iGoodsReceivedDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the iGoodsReceived property returns this same instance
    ''' every time.
    ''' </summary>
    Private tableiGoodsReceived As iGoodsReceivedDataTable

    Public ReadOnly Property iGoodsReceived() As iGoodsReceivedDataTable
        Get
            Return Me.tableiGoodsReceived
        End Get
    End Property

    ''' <summary>
    ''' Builds the table and adds it to Tables, so a new dataset already holds an empty, keyed
    ''' iGoodsReceived table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iGoodsReceivedDataSet"
        Me.tableiGoodsReceived = New iGoodsReceivedDataTable()
        MyBase.Tables.Add(Me.tableiGoodsReceived)
    End Sub

    ''' <summary>
    ''' Typed table over seven columns: the key, quantity, date and time, note, and three foreign
    ''' IDs. Rows are created and indexed as iGoodsReceivedRow.
    ''' </summary>
    Public Class iGoodsReceivedDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnGoodsReceivedID As System.Data.DataColumn

        Private columnGoodsReceivedQty As System.Data.DataColumn

        Private columnGoodsReceivedDateTime As System.Data.DataColumn

        Private columnGoodsReceivedNote As System.Data.DataColumn

        Private columnPurchaseOrderID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columniEmployeeContactContactID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iGoodsReceived")
            ' The key counts down from -1 locally (-1, -2 and so on), so rows added before saving
            ' get distinct negative IDs.
            Me.columnGoodsReceivedID = New System.Data.DataColumn("GoodsReceivedID", GetType(Long))
            Me.columnGoodsReceivedID.AutoIncrement = True
            Me.columnGoodsReceivedID.AutoIncrementSeed = -1
            Me.columnGoodsReceivedID.AutoIncrementStep = -1
            Me.columnGoodsReceivedID.AllowDBNull = False
            Me.columnGoodsReceivedID.Unique = True
            Me.Columns.Add(Me.columnGoodsReceivedID)
            ' Quantity is required. It starts as DBNull, so it must be set before the row can be
            ' added while constraints are enforced.
            Me.columnGoodsReceivedQty = New System.Data.DataColumn("GoodsReceivedQty", GetType(Integer))
            Me.columnGoodsReceivedQty.AllowDBNull = False
            Me.columnGoodsReceivedQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnGoodsReceivedQty)
            ' The receipt date and time is required in the same way: DBNull by default, but nulls
            ' are not allowed.
            Me.columnGoodsReceivedDateTime = New System.Data.DataColumn("GoodsReceivedDateTime", GetType(Date))
            Me.columnGoodsReceivedDateTime.AllowDBNull = False
            Me.columnGoodsReceivedDateTime.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnGoodsReceivedDateTime)
            ' The note is the only column besides the key with no AllowDBNull setting, so a
            ' receipt may be saved without a note.
            Me.columnGoodsReceivedNote = New System.Data.DataColumn("GoodsReceivedNote", GetType(String))
            Me.Columns.Add(Me.columnGoodsReceivedNote)
            ' The purchase order, item and employee contact IDs are all Long, required, and start
            ' as DBNull, so each must be filled in before adding.
            Me.columnPurchaseOrderID = New System.Data.DataColumn("PurchaseOrderID", GetType(Long))
            Me.columnPurchaseOrderID.AllowDBNull = False
            Me.columnPurchaseOrderID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPurchaseOrderID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.columniEmployeeContactContactID = New System.Data.DataColumn("iEmployeeContactContactID", GetType(Long))
            Me.columniEmployeeContactContactID.AllowDBNull = False
            Me.columniEmployeeContactContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniEmployeeContactContactID)
            ' The primary key enables Rows.Find by GoodsReceivedID and rejects a second row with
            ' the same ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnGoodsReceivedID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for rows made through NewRowFromBuilder; an index outside 0 to Count - 1
        ''' throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iGoodsReceivedRow
            Get
                Return CType(Me.Rows(index), iGoodsReceivedRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows as Object; a typed For Each variable casts each one.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Accepts only a detached row created by NewiGoodsReceivedRow; adding it checks the
        ''' required columns and the key's uniqueness.
        ''' </summary>
        Public Sub AddiGoodsReceivedRow(row As iGoodsReceivedRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row that already holds its generated key and DBNull in every
        ''' other column.
        ''' </summary>
        Public Function NewiGoodsReceivedRow() As iGoodsReceivedRow
            Return CType(Me.NewRow(), iGoodsReceivedRow)
        End Function

        ''' <summary>
        ''' Makes every row this table creates an iGoodsReceivedRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iGoodsReceivedRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row class this table uses.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iGoodsReceivedRow)
        End Function

        ''' <summary>
        ''' Friend accessors exist for the key and the three foreign IDs only. Quantity, date and
        ''' note have no typed property and are reached by column name.
        ''' </summary>
        Friend ReadOnly Property GoodsReceivedIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnGoodsReceivedID
            End Get
        End Property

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

        Friend ReadOnly Property iEmployeeContactContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniEmployeeContactContactID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iGoodsReceivedRow
        Inherits System.Data.DataRow

        Private tableiGoodsReceived As iGoodsReceivedDataTable

        ''' <summary>
        ''' Caches the owning typed table so the properties below can index by column object.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiGoodsReceived = CType(Me.Table, iGoodsReceivedDataTable)
        End Sub

        Public Property GoodsReceivedID() As Long
            Get
                ' Reading a DBNull value fails the cast to Long.
                Return CType(Me(Me.tableiGoodsReceived.GoodsReceivedIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiGoodsReceived.GoodsReceivedIDColumn) = value
            End Set
        End Property

        Public Property PurchaseOrderID() As Long
            Get
                ' Fails while PurchaseOrderID is still unset, because the column starts as DBNull;
                ' the same holds for ItemID and iEmployeeContactContactID below.
                Return CType(Me(Me.tableiGoodsReceived.PurchaseOrderIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiGoodsReceived.PurchaseOrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiGoodsReceived.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiGoodsReceived.ItemIDColumn) = value
            End Set
        End Property

        Public Property iEmployeeContactContactID() As Long
            Get
                Return CType(Me(Me.tableiGoodsReceived.iEmployeeContactContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiGoodsReceived.iEmployeeContactContactIDColumn) = value
            End Set
        End Property

    End Class

End Class
