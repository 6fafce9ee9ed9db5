'''<summary>
'''Typed DataSet of the iStockTakeLevel business component: one table, iStockTakeLevel, keyed by StockTakeLevelID.
'''</summary>
<System.Serializable()> _
Public Class iStockTakeLevelDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so the iStockTakeLevel property always
    ''' returns the same table.
    ''' </summary>
    Private tableiStockTakeLevel As iStockTakeLevelDataTable

    Public ReadOnly Property iStockTakeLevel() As iStockTakeLevelDataTable
        Get
            Return Me.tableiStockTakeLevel
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName becomes the root element name when the set is written to or read from XML.
        Me.DataSetName = "iStockTakeLevelDataSet"
        Me.tableiStockTakeLevel = New iStockTakeLevelDataTable()
        ' Adding the table to Tables puts it under the set's Clear, AcceptChanges, Merge and XML
        ' reading and writing.
        MyBase.Tables.Add(Me.tableiStockTakeLevel)
    End Sub

    Public Class iStockTakeLevelDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnStockTakeLevelID As System.Data.DataColumn

        Private columnStockTakeLevelPrevious As System.Data.DataColumn

        Private columnStockTakeLevelCurrent As System.Data.DataColumn

        Private columnStockTakeLevelDateStamp As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iStockTakeLevel")
            ' The negative seed and step give rows made here the StockTakeLevelID values -1, -2,
            ' -3 and so on, which keeps them apart from zero or positive keys. Unique makes a
            ' repeated value throw.
            Me.columnStockTakeLevelID = New System.Data.DataColumn("StockTakeLevelID", GetType(Long))
            Me.columnStockTakeLevelID.AutoIncrement = True
            Me.columnStockTakeLevelID.AutoIncrementSeed = -1
            Me.columnStockTakeLevelID.AutoIncrementStep = -1
            Me.columnStockTakeLevelID.AllowDBNull = False
            Me.columnStockTakeLevelID.Unique = True
            Me.Columns.Add(Me.columnStockTakeLevelID)
            Me.columnStockTakeLevelPrevious = New System.Data.DataColumn("StockTakeLevelPrevious", GetType(Integer))
            ' AllowDBNull False with a DBNull default leaves each new row empty here.
            ' AddiStockTakeLevelRow therefore throws NoNullAllowedException until
            ' StockTakeLevelPrevious, StockTakeLevelCurrent, StockTakeLevelDateStamp and
            ' InventoryID are all set. Only InventoryID has a typed property, so the others are
            ' set by name, as row("StockTakeLevelCurrent") = 12.
            Me.columnStockTakeLevelPrevious.AllowDBNull = False
            Me.columnStockTakeLevelPrevious.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnStockTakeLevelPrevious)
            Me.columnStockTakeLevelCurrent = New System.Data.DataColumn("StockTakeLevelCurrent", GetType(Integer))
            Me.columnStockTakeLevelCurrent.AllowDBNull = False
            Me.columnStockTakeLevelCurrent.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnStockTakeLevelCurrent)
            Me.columnStockTakeLevelDateStamp = New System.Data.DataColumn("StockTakeLevelDateStamp", GetType(Date))
            Me.columnStockTakeLevelDateStamp.AllowDBNull = False
            Me.columnStockTakeLevelDateStamp.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnStockTakeLevelDateStamp)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.columnInventoryID.AllowDBNull = False
            Me.columnInventoryID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryID)
            ' Setting the primary key after the columns are added lets Rows.Find look up a row by
            ' StockTakeLevelID, as Rows.Find(-1L).
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnStockTakeLevelID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Same as Rows.Count, so rows marked Deleted but not yet accepted are still
                ' counted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iStockTakeLevelRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' iStockTakeLevelRow. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iStockTakeLevelRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Lets For Each walk the table's rows; adding or removing rows during the loop throws
            ' InvalidOperationException.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiStockTakeLevelRow(row As iStockTakeLevelRow)
            ' The row must come from this table's NewiStockTakeLevelRow with every required column
            ' set, or Add throws.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiStockTakeLevelRow() As iStockTakeLevelRow
            ' The row comes back detached: it is not in Rows, and its required columns hold DBNull
            ' until the caller fills them.
            Return CType(Me.NewRow(), iStockTakeLevelRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable.NewRow calls this, so every row the table makes is typed.
            Return New iStockTakeLevelRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iStockTakeLevelRow)
        End Function

        Friend ReadOnly Property StockTakeLevelIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnStockTakeLevelID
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
    Public Class iStockTakeLevelRow
        Inherits System.Data.DataRow

        Private tableiStockTakeLevel As iStockTakeLevelDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the table typed so each property reaches its column without a cast on every
            ' call.
            Me.tableiStockTakeLevel = CType(Me.Table, iStockTakeLevelDataTable)
        End Sub

        Public Property StockTakeLevelID() As Long
            Get
                Return CType(Me(Me.tableiStockTakeLevel.StockTakeLevelIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, setting an ID that another row already holds
                ' throws ConstraintException.
                Me(Me.tableiStockTakeLevel.StockTakeLevelIDColumn) = value
            End Set
        End Property

        Public Property InventoryID() As Long
            Get
                ' On a row whose InventoryID is still DBNull, the cast throws
                ' InvalidCastException.
                Return CType(Me(Me.tableiStockTakeLevel.InventoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiStockTakeLevel.InventoryIDColumn) = value
            End Set
        End Property

    End Class

End Class
