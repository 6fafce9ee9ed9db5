'''<summary>
'''Typed DataSet of the iTempInventory business component: one table, iTempInventory, keyed by TempInventoryID.
'''</summary>
<System.Serializable()> _
Public Class iTempInventoryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and returned unchanged by the iTempInventory property.
    ''' </summary>
    Private tableiTempInventory As iTempInventoryDataTable

    Public ReadOnly Property iTempInventory() As iTempInventoryDataTable
        Get
            Return Me.tableiTempInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName is the root element name used when the set is written as XML.
        Me.DataSetName = "iTempInventoryDataSet"
        Me.tableiTempInventory = New iTempInventoryDataTable()
        MyBase.Tables.Add(Me.tableiTempInventory)
    End Sub

    Public Class iTempInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempInventoryID As System.Data.DataColumn

        Private columnTempInventorySelected As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempInventory")
            Me.columnTempInventoryID = New System.Data.DataColumn("TempInventoryID", GetType(Long))
            ' The negative seed and step number in-memory rows -1, -2, -3 in order, clear of zero
            ' or positive keys. Unique makes a repeated value throw.
            Me.columnTempInventoryID.AutoIncrement = True
            Me.columnTempInventoryID.AutoIncrementSeed = -1
            Me.columnTempInventoryID.AutoIncrementStep = -1
            Me.columnTempInventoryID.AllowDBNull = False
            Me.columnTempInventoryID.Unique = True
            Me.Columns.Add(Me.columnTempInventoryID)
            Me.columnTempInventorySelected = New System.Data.DataColumn("TempInventorySelected", GetType(Boolean))
            ' TempInventorySelected starts as DBNull on each new row. It must be set True or False
            ' before AddiTempInventoryRow, or the add throws NoNullAllowedException. It has no
            ' typed property, so it is set by name, as row("TempInventorySelected") = True.
            Me.columnTempInventorySelected.AllowDBNull = False
            Me.columnTempInventorySelected.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTempInventorySelected)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            ' InventoryID must likewise be set before the row is added; the typed InventoryID
            ' property does this.
            Me.columnInventoryID.AllowDBNull = False
            Me.columnInventoryID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryID)
            ' The key makes Rows.Find(TempInventoryID) return the matching row.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTempInventoryID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTempInventoryRow
            Get
                ' Each row is an iTempInventoryRow because NewRowFromBuilder builds it, so the
                ' cast holds. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iTempInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Lets For Each walk the rows; adding or removing rows during the loop throws
            ' InvalidOperationException.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTempInventoryRow(row As iTempInventoryRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTempInventoryRow() As iTempInventoryRow
            ' The new row is detached with its key already drawn. Its required columns hold DBNull
            ' until they are filled.
            Return CType(Me.NewRow(), iTempInventoryRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable.NewRow calls this, which is why the cast in NewiTempInventoryRow always
            ' holds.
            Return New iTempInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempInventoryRow)
        End Function

        Friend ReadOnly Property TempInventoryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnTempInventoryID
            End Get
        End Property

        Friend ReadOnly Property InventoryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTempInventoryRow
        Inherits System.Data.DataRow

        Private tableiTempInventory As iTempInventoryDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the typed table so the properties reach their columns without a cast on every
            ' call.
            Me.tableiTempInventory = CType(Me.Table, iTempInventoryDataTable)
        End Sub

        Public Property TempInventoryID() As Long
            Get
                Return CType(Me(Me.tableiTempInventory.TempInventoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempInventory.TempInventoryIDColumn) = value
            End Set
        End Property

        Public Property InventoryID() As Long
            Get
                ' Reading before InventoryID is set finds DBNull, and the cast throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiTempInventory.InventoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTempInventory.InventoryIDColumn) = value
            End Set
        End Property

    End Class

End Class
