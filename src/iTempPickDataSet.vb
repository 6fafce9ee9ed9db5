'''<summary>
'''Typed DataSet of the iTempPick business component: one table, iTempPick, keyed by TempPickID.
'''</summary>
<System.Serializable()> _
Public Class iTempPickDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the iTempPick property returns this table each time.
    ''' </summary>
    Private tableiTempPick As iTempPickDataTable

    Public ReadOnly Property iTempPick() As iTempPickDataTable
        Get
            Return Me.tableiTempPick
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName is the root element name when the set is written as XML.
        Me.DataSetName = "iTempPickDataSet"
        Me.tableiTempPick = New iTempPickDataTable()
        ' Adding the table to Tables puts it under the set's Clear, AcceptChanges, Merge and XML
        ' output.
        MyBase.Tables.Add(Me.tableiTempPick)
    End Sub

    Public Class iTempPickDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempPickID As System.Data.DataColumn

        Private columnTempPickQty As System.Data.DataColumn

        Private columnTempBackOrderQty As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempPick")
            Me.columnTempPickID = New System.Data.DataColumn("TempPickID", GetType(Long))
            ' The negative seed and step give rows made here the keys -1, -2, -3 in turn, apart
            ' from zero or positive keys. Unique makes a repeated key throw.
            Me.columnTempPickID.AutoIncrement = True
            Me.columnTempPickID.AutoIncrementSeed = -1
            Me.columnTempPickID.AutoIncrementStep = -1
            Me.columnTempPickID.AllowDBNull = False
            Me.columnTempPickID.Unique = True
            Me.Columns.Add(Me.columnTempPickID)
            Me.columnTempPickQty = New System.Data.DataColumn("TempPickQty", GetType(Integer))
            ' TempPickQty and TempBackOrderQty start as DBNull and have no typed property. Set
            ' both by name before AddiTempPickRow, as row("TempPickQty") = 4 and
            ' row("TempBackOrderQty") = 0, or the add throws NoNullAllowedException.
            Me.columnTempPickQty.AllowDBNull = False
            Me.columnTempPickQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTempPickQty)
            Me.columnTempBackOrderQty = New System.Data.DataColumn("TempBackOrderQty", GetType(Integer))
            Me.columnTempBackOrderQty.AllowDBNull = False
            Me.columnTempBackOrderQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTempBackOrderQty)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            ' InventoryItemTrackingID is required as well, and it is set through the row's typed
            ' property.
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' The key lets Rows.Find locate a row by TempPickID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTempPickID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Same as Rows.Count, so rows marked Deleted but not yet accepted still count.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTempPickRow
            Get
                ' NewRowFromBuilder makes every row an iTempPickRow, so the cast holds. An index
                ' outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iTempPickRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTempPickRow(row As iTempPickRow)
            ' Add checks the required columns and the key, so a half-filled row or a repeated
            ' TempPickID throws here.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTempPickRow() As iTempPickRow
            ' The returned row is detached with its key already drawn. It stays out of Rows until
            ' it is passed to AddiTempPickRow.
            Return CType(Me.NewRow(), iTempPickRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable.NewRow calls this, which is why the cast in NewiTempPickRow holds.
            Return New iTempPickRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempPickRow)
        End Function

        Friend ReadOnly Property TempPickIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnTempPickID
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
    Public Class iTempPickRow
        Inherits System.Data.DataRow

        Private tableiTempPick As iTempPickDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the typed table so each property reaches its column without a cast on every
            ' call.
            Me.tableiTempPick = CType(Me.Table, iTempPickDataTable)
        End Sub

        Public Property TempPickID() As Long
            Get
                Return CType(Me(Me.tableiTempPick.TempPickIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempPick.TempPickIDColumn) = value
            End Set
        End Property

        Public Property InventoryItemTrackingID() As Long
            Get
                ' If InventoryItemTrackingID is still DBNull, the cast throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiTempPick.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempPick.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
