'''<summary>
'''Typed DataSet of the vwTempInventory view: one table, iTempInventory, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwTempInventoryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to the base Tables collection, so this field and
    ''' Tables("iTempInventory") are the same instance.
    ''' </summary>
    Private tableiTempInventory As iTempInventoryDataTable

    Public ReadOnly Property iTempInventory() As iTempInventoryDataTable
        Get
            Return Me.tableiTempInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTempInventoryDataSet"
        Me.tableiTempInventory = New iTempInventoryDataTable()
        MyBase.Tables.Add(Me.tableiTempInventory)
    End Sub

    ''' <summary>
    ''' The column types match the getters that vwTempInventoryDataAdapter uses: Boolean, then three
    ''' Int64 columns, then String, then Int32. The adapter writes the columns by name, so renaming
    ''' one here makes its fill throw. No key is defined, so duplicate rows are accepted, and every
    ''' column allows DBNull.
    ''' </summary>
    Public Class iTempInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempInventorySelected As System.Data.DataColumn

        Private columnTempInventoryID As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnInventoryInStockQty As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempInventory")
            Me.columnTempInventorySelected = New System.Data.DataColumn("TempInventorySelected", GetType(Boolean))
            Me.Columns.Add(Me.columnTempInventorySelected)
            Me.columnTempInventoryID = New System.Data.DataColumn("TempInventoryID", GetType(Long))
            Me.Columns.Add(Me.columnTempInventoryID)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryInStockQty)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The row is cast from the base Rows collection; an index outside 0 to Count - 1 throws
        ''' there.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTempInventoryRow
            Get
                Return CType(Me.Rows(index), iTempInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add throws for a row that already belongs to this table or to another one.
        ''' </summary>
        Public Sub AddiTempInventoryRow(row As iTempInventoryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached until it is passed to AddiTempInventoryRow, and it takes
        ''' its columns from this table.
        ''' </summary>
        Public Function NewiTempInventoryRow() As iTempInventoryRow
            Return CType(Me.NewRow(), iTempInventoryRow)
        End Function

        ''' <summary>
        ''' NewRow builds rows through this override, so every row is an iTempInventoryRow and the
        ''' casts in Item and NewiTempInventoryRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTempInventoryRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row type to use when it creates row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempInventoryRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTempInventoryRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
