'''<summary>
'''Typed DataSet of the iTempItem business component: one table, iTempItem, keyed by TempItemID.
'''</summary>
<System.Serializable()> _
Public Class iTempItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Set once in the constructor; the iTempItem property returns this same table.
    ''' </summary>
    Private tableiTempItem As iTempItemDataTable

    Public ReadOnly Property iTempItem() As iTempItemDataTable
        Get
            Return Me.tableiTempItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iTempItemDataSet"
        Me.tableiTempItem = New iTempItemDataTable()
        ' Adding the table to Tables puts it under the set's Clear, AcceptChanges, Merge and XML
        ' output.
        MyBase.Tables.Add(Me.tableiTempItem)
    End Sub

    Public Class iTempItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempItemID As System.Data.DataColumn

        Private columnQuantitySelected As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempItem")
            Me.columnTempItemID = New System.Data.DataColumn("TempItemID", GetType(Long))
            ' The negative seed and step give in-memory rows the keys -1, -2, -3 in turn, apart
            ' from zero or positive keys. Unique makes a repeated key throw.
            Me.columnTempItemID.AutoIncrement = True
            Me.columnTempItemID.AutoIncrementSeed = -1
            Me.columnTempItemID.AutoIncrementStep = -1
            Me.columnTempItemID.AllowDBNull = False
            Me.columnTempItemID.Unique = True
            Me.Columns.Add(Me.columnTempItemID)
            Me.columnQuantitySelected = New System.Data.DataColumn("QuantitySelected", GetType(Integer))
            ' QuantitySelected starts as DBNull and has no typed property. Set it by name, as
            ' row("QuantitySelected") = 3, before AddiTempItemRow, or the add throws
            ' NoNullAllowedException.
            Me.columnQuantitySelected.AllowDBNull = False
            Me.columnQuantitySelected.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnQuantitySelected)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            ' InventoryItemTrackingID is also required, and it is set with the row's typed
            ' property.
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' The key lets Rows.Find(-1L) return the first row made in memory, unless that row's
            ' key was changed.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTempItemID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTempItemRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row an iTempItemRow. An
                ' index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iTempItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Lets For Each walk the rows; changing Rows during the loop throws
            ' InvalidOperationException.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTempItemRow(row As iTempItemRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTempItemRow() As iTempItemRow
            ' Returns a detached row with its key drawn and its other columns DBNull. The row
            ' joins the table only through AddiTempItemRow.
            Return CType(Me.NewRow(), iTempItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTempItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which DataRow subclass its rows are.
            Return GetType(iTempItemRow)
        End Function

        Friend ReadOnly Property TempItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnTempItemID
            End Get
        End Property

        Friend ReadOnly Property InventoryItemTrackingIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTempItemRow
        Inherits System.Data.DataRow

        Private tableiTempItem As iTempItemDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the typed table so each property reaches its column without a cast on every
            ' call.
            Me.tableiTempItem = CType(Me.Table, iTempItemDataTable)
        End Sub

        Public Property TempItemID() As Long
            Get
                Return CType(Me(Me.tableiTempItem.TempItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempItem.TempItemIDColumn) = value
            End Set
        End Property

        Public Property InventoryItemTrackingID() As Long
            Get
                ' If InventoryItemTrackingID is still DBNull, the cast throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiTempItem.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempItem.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
