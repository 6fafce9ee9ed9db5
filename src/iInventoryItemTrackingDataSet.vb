'''<summary>
'''Typed DataSet of the iInventoryItemTracking business component: one table, iInventoryItemTracking, keyed by InventoryItemTrackingID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryItemTrackingDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table in this DataSet. It is created in the constructor and registered in Tables,
    ''' so both refer to one object.
    ''' </summary>
    Private tableiInventoryItemTracking As iInventoryItemTrackingDataTable

    Public ReadOnly Property iInventoryItemTracking() As iInventoryItemTrackingDataTable
        Get
            Return Me.tableiInventoryItemTracking
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryItemTrackingDataSet"
        Me.tableiInventoryItemTracking = New iInventoryItemTrackingDataTable()
        ' Registering the table ties it to this DataSet, so Clear, Merge and XML output include
        ' it.
        MyBase.Tables.Add(Me.tableiInventoryItemTracking)
    End Sub

    ''' <summary>
    ''' Typed table with eight columns. Its rows are created as iInventoryItemTrackingRow and
    ''' returned typed by Item and enumeration.
    ''' </summary>
    Public Class iInventoryItemTrackingDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Private columnSerialNumber As System.Data.DataColumn

        Private columnDateCode As System.Data.DataColumn

        Private columnQuantity As System.Data.DataColumn

        Private columnCheckOutQuantity As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Private columnPalletID As System.Data.DataColumn

        Private columnLotID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryItemTracking")
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.columnInventoryItemTrackingID.AutoIncrement = True
            Me.columnInventoryItemTrackingID.AutoIncrementSeed = -1
            ' Seed -1 and step -1 number the rows made in memory -1, -2, -3 and so on, always
            ' negative.
            Me.columnInventoryItemTrackingID.AutoIncrementStep = -1
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            ' Together with the primary key set at the end, a duplicate InventoryItemTrackingID is
            ' rejected with a ConstraintException when the row is added.
            Me.columnInventoryItemTrackingID.Unique = True
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            Me.columnSerialNumber = New System.Data.DataColumn("SerialNumber", GetType(String))
            ' SerialNumber and DateCode keep the column defaults, so they accept null and a row
            ' may be added with them unset.
            Me.Columns.Add(Me.columnSerialNumber)
            Me.columnDateCode = New System.Data.DataColumn("DateCode", GetType(String))
            Me.Columns.Add(Me.columnDateCode)
            Me.columnQuantity = New System.Data.DataColumn("Quantity", GetType(Integer))
            Me.columnQuantity.AllowDBNull = False
            ' Quantity and the columns after it forbid null but default to DBNull. Each one must
            ' be assigned before the row is added, or Rows.Add throws a NoNullAllowedException.
            Me.columnQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnQuantity)
            Me.columnCheckOutQuantity = New System.Data.DataColumn("CheckOutQuantity", GetType(Integer))
            Me.columnCheckOutQuantity.AllowDBNull = False
            Me.columnCheckOutQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCheckOutQuantity)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.columnInventoryID.AllowDBNull = False
            Me.columnInventoryID.DefaultValue = System.DBNull.Value
            ' This DataSet declares no relation to another table, so InventoryID is not checked
            ' here against any inventory row.
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnPalletID = New System.Data.DataColumn("PalletID", GetType(Long))
            Me.columnPalletID.AllowDBNull = False
            Me.columnPalletID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPalletID)
            Me.columnLotID = New System.Data.DataColumn("LotID", GetType(Long))
            Me.columnLotID.AllowDBNull = False
            Me.columnLotID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnLotID)
            ' Set after the key column is in Columns, because PrimaryKey accepts only this table's
            ' own columns.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryItemTrackingID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryItemTrackingRow
            Get
                ' Zero-based position in Rows; an index outside 0 to Count-1 throws. The cast
                ' holds because NewRowFromBuilder makes every row this type.
                Return CType(Me.Rows(index), iInventoryItemTrackingRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' For Each over the table yields iInventoryItemTrackingRow objects typed as Object.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryItemTrackingRow(row As iInventoryItemTrackingRow)
            ' The null and uniqueness checks run here when the row joins Rows.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryItemTrackingRow() As iInventoryItemTrackingRow
            ' Returns a detached row with its new negative key and DBNull in the required columns.
            ' It is not in the table until AddiInventoryItemTrackingRow.
            Return CType(Me.NewRow(), iInventoryItemTrackingRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by DataTable.NewRow, so every row this table creates is the typed row class.
            Return New iInventoryItemTrackingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which class its rows are, so it can build typed row arrays.
            Return GetType(iInventoryItemTrackingRow)
        End Function

        Friend ReadOnly Property InventoryItemTrackingIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

        Friend ReadOnly Property InventoryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Friend ReadOnly Property PalletIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

        Friend ReadOnly Property LotIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLotID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryItemTrackingRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Caches the owner table, so each property uses the column object directly instead of a
        ''' name lookup.
        ''' </summary>
        Private tableiInventoryItemTracking As iInventoryItemTrackingDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Construction goes only through the table's NewRowFromBuilder, so Table is always
            ' this typed table and the cast succeeds.
            Me.tableiInventoryItemTracking = CType(Me.Table, iInventoryItemTrackingDataTable)
        End Sub

        Public Property InventoryItemTrackingID() As Long
            Get
                Return CType(Me(Me.tableiInventoryItemTracking.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryItemTracking.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

        Public Property InventoryID() As Long
            Get
                Return CType(Me(Me.tableiInventoryItemTracking.InventoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryItemTracking.InventoryIDColumn) = value
            End Set
        End Property

        Public Property PalletID() As Long
            Get
                ' Throws InvalidCastException if PalletID is still DBNull. Check IsPalletIDNull
                ' first on a row whose value may not be set.
                Return CType(Me(Me.tableiInventoryItemTracking.PalletIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryItemTracking.PalletIDColumn) = value
            End Set
        End Property

        Public Property LotID() As Long
            Get
                Return CType(Me(Me.tableiInventoryItemTracking.LotIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryItemTracking.LotIDColumn) = value
            End Set
        End Property

        Public Function IsPalletIDNull() As Boolean
            ' PalletID forbids null once the row is in the table, but a detached new row still
            ' holds DBNull until the value is assigned. This check is for that state.
            Return Me.IsNull(Me.tableiInventoryItemTracking.PalletIDColumn)
        End Function

        Public Function IsLotIDNull() As Boolean
            ' Same check for LotID. Use it before reading the LotID property, whose cast fails on
            ' DBNull.
            Return Me.IsNull(Me.tableiInventoryItemTracking.LotIDColumn)
        End Function

    End Class

End Class
