'''<summary>
'''Typed DataSet of the vwInventoryByItemNoSiteIDLocationID view: one table, iInventory, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwInventoryByItemNoSiteIDLocationIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Backing field for the only table in the set; the constructor creates it once and the
    ''' read-only property below always returns that same instance.
    ''' </summary>
    Private tableiInventory As iInventoryDataTable

    Public ReadOnly Property iInventory() As iInventoryDataTable
        Get
            Return Me.tableiInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwInventoryByItemNoSiteIDLocationIDDataSet"
        ' The table must be added to Tables so that the standard DataSet operations (Merge,
        ' serialization, Clear) see it; holding it only in the field would leave the set empty.
        Me.tableiInventory = New iInventoryDataTable()
        MyBase.Tables.Add(Me.tableiInventory)
    End Sub

    ''' <summary>
    ''' Typed table that also enumerates its own rows, so a caller can For Each over the table
    ''' itself instead of over Rows.
    ''' </summary>
    Public Class iInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As System.Data.DataColumn

        Private columnInventoryInStockQty As System.Data.DataColumn

        Private columnLocationID As System.Data.DataColumn

        Private columnSiteID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventory")
            ' Six columns are defined, in this order, with no primary key or constraints, so
            ' loading the same rows twice leaves duplicates in the table.
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryInStockQty)
            Me.columnLocationID = New System.Data.DataColumn("LocationID", GetType(Long))
            Me.Columns.Add(Me.columnLocationID)
            Me.columnSiteID = New System.Data.DataColumn("SiteID", GetType(Long))
            Me.Columns.Add(Me.columnSiteID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Index lookup goes straight to Rows, so an index outside 0 to Count - 1 throws from the
        ''' underlying collection; the cast holds because NewRowFromBuilder makes every row an
        ''' iInventoryRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryRow
            Get
                Return CType(Me.Rows(index), iInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryRow(row As iInventoryRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryRow() As iInventoryRow
            ' NewRow goes through NewRowFromBuilder below, which is why this cast succeeds; the
            ' returned row is detached until AddiInventoryRow adds it.
            Return CType(Me.NewRow(), iInventoryRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend constructor: rows are created only through the table's NewRow path, never
        ''' directly by callers outside the assembly.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
