'''<summary>
'''Typed DataSet of the iTempInventoryItemTracking business component: one table, iTempInventoryItemTracking, keyed by TempInventoryItemTrackingID.
'''</summary>
<System.Serializable()> _
Public Class iTempInventoryItemTrackingDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the property below always returns this table.
    ''' </summary>
    Private tableiTempInventoryItemTracking As iTempInventoryItemTrackingDataTable

    Public ReadOnly Property iTempInventoryItemTracking() As iTempInventoryItemTrackingDataTable
        Get
            Return Me.tableiTempInventoryItemTracking
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName is the root element name in the set's XML form.
        Me.DataSetName = "iTempInventoryItemTrackingDataSet"
        Me.tableiTempInventoryItemTracking = New iTempInventoryItemTrackingDataTable()
        ' Adding the table to Tables puts it under the set's Clear, AcceptChanges, Merge and XML
        ' output.
        MyBase.Tables.Add(Me.tableiTempInventoryItemTracking)
    End Sub

    Public Class iTempInventoryItemTrackingDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempInventoryItemTrackingID As System.Data.DataColumn

        Private columnTempInventoryItemTrackingSelected As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempInventoryItemTracking")
            Me.columnTempInventoryItemTrackingID = New System.Data.DataColumn("TempInventoryItemTrackingID", GetType(Long))
            ' With seed -1 and step -1, rows made here take the keys -1, -2, -3 in order, clear of
            ' zero or positive keys. Unique makes a repeated key throw.
            Me.columnTempInventoryItemTrackingID.AutoIncrement = True
            Me.columnTempInventoryItemTrackingID.AutoIncrementSeed = -1
            Me.columnTempInventoryItemTrackingID.AutoIncrementStep = -1
            Me.columnTempInventoryItemTrackingID.AllowDBNull = False
            Me.columnTempInventoryItemTrackingID.Unique = True
            Me.Columns.Add(Me.columnTempInventoryItemTrackingID)
            Me.columnTempInventoryItemTrackingSelected = New System.Data.DataColumn("TempInventoryItemTrackingSelected", GetType(Boolean))
            ' TempInventoryItemTrackingSelected begins as DBNull and has no typed property. Set it
            ' by name, as row("TempInventoryItemTrackingSelected") = False, before
            ' AddiTempInventoryItemTrackingRow, or the add throws NoNullAllowedException.
            Me.columnTempInventoryItemTrackingSelected.AllowDBNull = False
            Me.columnTempInventoryItemTrackingSelected.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTempInventoryItemTrackingSelected)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            ' InventoryItemTrackingID is also required, and it is set through the row's typed
            ' property.
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' The key lets Rows.Find locate a row by TempInventoryItemTrackingID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTempInventoryItemTrackingID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Same as Rows.Count, so rows marked Deleted but not yet accepted still count.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTempInventoryItemTrackingRow
            Get
                ' NewRowFromBuilder makes every row an iTempInventoryItemTrackingRow, so the cast
                ' holds. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iTempInventoryItemTrackingRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Lets For Each walk the rows; changing Rows during the loop throws
            ' InvalidOperationException.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTempInventoryItemTrackingRow(row As iTempInventoryItemTrackingRow)
            ' Add checks the required columns and the key's uniqueness, so a half-filled row or a
            ' repeated key throws here.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTempInventoryItemTrackingRow() As iTempInventoryItemTrackingRow
            Return CType(Me.NewRow(), iTempInventoryItemTrackingRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by DataTable.NewRow, so every row this table creates is typed.
            Return New iTempInventoryItemTrackingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempInventoryItemTrackingRow)
        End Function

        Friend ReadOnly Property TempInventoryItemTrackingIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnTempInventoryItemTrackingID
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
    Public Class iTempInventoryItemTrackingRow
        Inherits System.Data.DataRow

        Private tableiTempInventoryItemTracking As iTempInventoryItemTrackingDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the typed table so both properties reach their columns without a cast on every
            ' call.
            Me.tableiTempInventoryItemTracking = CType(Me.Table, iTempInventoryItemTrackingDataTable)
        End Sub

        Public Property TempInventoryItemTrackingID() As Long
            Get
                Return CType(Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                ' On a row already in the table, setting a key that another row holds throws
                ' ConstraintException.
                Me(Me.tableiTempInventoryItemTracking.TempInventoryItemTrackingIDColumn) = value
            End Set
        End Property

        Public Property InventoryItemTrackingID() As Long
            Get
                ' If InventoryItemTrackingID is still DBNull, the cast throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempInventoryItemTracking.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
