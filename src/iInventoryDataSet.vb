'''<summary>
'''Typed DataSet of the iInventory business component: one table, iInventory, keyed by InventoryID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table in this DataSet. The constructor creates it and also adds it to Tables, so
    ''' this field and Tables("iInventory") point to the same object.
    ''' </summary>
    Private tableiInventory As iInventoryDataTable

    ''' <summary>
    ''' Returns the table made in the constructor, so after construction it is never Nothing.
    ''' Callers should use it instead of looking the table up by name.
    ''' </summary>
    Public ReadOnly Property iInventory() As iInventoryDataTable
        Get
            Return Me.tableiInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryDataSet"
        Me.tableiInventory = New iInventoryDataTable()
        ' Adding the table to Tables makes it part of this DataSet. Clear, Merge and the XML
        ' methods then include it under the DataSetName set above.
        MyBase.Tables.Add(Me.tableiInventory)
    End Sub

    ''' <summary>
    ''' Typed table with nine columns. Its rows are created as iInventoryRow, and indexing and
    ''' enumeration return those typed rows.
    ''' </summary>
    Public Class iInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As System.Data.DataColumn

        Private columnInventoryInStockQty As System.Data.DataColumn

        Private columnInventoryMinStockQty As System.Data.DataColumn

        Private columnInventoryMaxStockQty As System.Data.DataColumn

        Private columnInventoryReorderStockQty As System.Data.DataColumn

        Private columnInventoryPackedQty As System.Data.DataColumn

        Private columnInventoryItemTrackingSelect As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnLocationID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventory")
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.columnInventoryID.AutoIncrement = True
            ' With seed -1 and step -1, the rows made in memory get keys -1, -2, -3 and so on.
            ' Every key generated here is negative.
            Me.columnInventoryID.AutoIncrementSeed = -1
            Me.columnInventoryID.AutoIncrementStep = -1
            Me.columnInventoryID.AllowDBNull = False
            ' Unique repeats what the primary key set at the end of the constructor already
            ' enforces. Adding a row whose InventoryID is already in the table raises a
            ' ConstraintException.
            Me.columnInventoryID.Unique = True
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(Integer))
            Me.columnInventoryInStockQty.AllowDBNull = False
            ' Each non-key column here forbids null but defaults to DBNull. So a row from
            ' NewiInventoryRow must have all of them set before AddiInventoryRow, or Rows.Add
            ' throws a NoNullAllowedException.
            Me.columnInventoryInStockQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryInStockQty)
            Me.columnInventoryMinStockQty = New System.Data.DataColumn("InventoryMinStockQty", GetType(Integer))
            Me.columnInventoryMinStockQty.AllowDBNull = False
            Me.columnInventoryMinStockQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryMinStockQty)
            Me.columnInventoryMaxStockQty = New System.Data.DataColumn("InventoryMaxStockQty", GetType(Integer))
            Me.columnInventoryMaxStockQty.AllowDBNull = False
            Me.columnInventoryMaxStockQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryMaxStockQty)
            Me.columnInventoryReorderStockQty = New System.Data.DataColumn("InventoryReorderStockQty", GetType(Integer))
            Me.columnInventoryReorderStockQty.AllowDBNull = False
            Me.columnInventoryReorderStockQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryReorderStockQty)
            Me.columnInventoryPackedQty = New System.Data.DataColumn("InventoryPackedQty", GetType(Integer))
            Me.columnInventoryPackedQty.AllowDBNull = False
            Me.columnInventoryPackedQty.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryPackedQty)
            Me.columnInventoryItemTrackingSelect = New System.Data.DataColumn("InventoryItemTrackingSelect", GetType(Boolean))
            Me.columnInventoryItemTrackingSelect.AllowDBNull = False
            Me.columnInventoryItemTrackingSelect.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingSelect)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.columnLocationID = New System.Data.DataColumn("LocationID", GetType(Long))
            Me.columnLocationID.AllowDBNull = False
            Me.columnLocationID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnLocationID)
            ' The key is set after all columns are added, because PrimaryKey accepts only columns
            ' that already belong to this table.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryID}
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows. That includes rows marked deleted whose deletion has not yet
        ''' been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Takes a zero-based position in Rows; an index outside 0 to Count-1 throws from the row
        ''' collection. The cast holds because NewRowFromBuilder makes every row an iInventoryRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryRow
            Get
                Return CType(Me.Rows(index), iInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Lets For Each walk the table directly. Each item is an iInventoryRow, typed as
            ' Object.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryRow(row As iInventoryRow)
            ' The null and uniqueness constraints are checked at this point, not when the row is
            ' created.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryRow() As iInventoryRow
            ' Returns a detached row holding defaults and a fresh negative InventoryID. It is not
            ' in Rows until it is passed to AddiInventoryRow.
            Return CType(Me.NewRow(), iInventoryRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable.NewRow calls this factory. That is why every row of this table is an
            ' iInventoryRow and the casts in Item and NewiInventoryRow succeed.
            Return New iInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryRow)
        End Function

        ''' <summary>
        ''' Friend so that only code in this assembly, such as the row class, reaches columns by
        ''' object rather than by name.
        ''' </summary>
        Friend ReadOnly Property InventoryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Friend ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Friend ReadOnly Property LocationIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Caches the owning typed table so that each property gets its column object directly.
        ''' </summary>
        Private tableiInventory As iInventoryDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Rows are built only through the table's NewRowFromBuilder, so Table is always an
            ' iInventoryDataTable and this cast succeeds.
            Me.tableiInventory = CType(Me.Table, iInventoryDataTable)
        End Sub

        Public Property InventoryID() As Long
            Get
                Return CType(Me(Me.tableiInventory.InventoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventory.InventoryIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                ' Throws InvalidCastException while the field still holds DBNull, as on a new row
                ' whose ItemID was never set.
                Return CType(Me(Me.tableiInventory.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventory.ItemIDColumn) = value
            End Set
        End Property

        Public Property LocationID() As Long
            Get
                Return CType(Me(Me.tableiInventory.LocationIDColumn), Long)
            End Get
            Set(value As Long)
                ' Of the non-key columns, only ItemID and LocationID have typed properties. The
                ' quantity columns and the Boolean tracking flag are read through the DataRow
                ' indexer by name.
                Me(Me.tableiInventory.LocationIDColumn) = value
            End Set
        End Property

    End Class

End Class
