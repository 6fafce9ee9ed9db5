'''<summary>
'''Typed DataSet of the vwInventoryByInventoryID view: one table, iInventory, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwInventoryByInventoryIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Only table of the set, created in the constructor and never replaced.
    ''' </summary>
    Private tableiInventory As iInventoryDataTable

    Public ReadOnly Property iInventory() As iInventoryDataTable
        Get
            Return Me.tableiInventory
        End Get
    End Property

    ''' <summary>
    ''' Adding the table to Tables exposes it under the name iInventory to plain DataSet code and
    ''' Merge.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwInventoryByInventoryIDDataSet"
        Me.tableiInventory = New iInventoryDataTable()
        MyBase.Tables.Add(Me.tableiInventory)
    End Sub

    Public Class iInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnInventoryInStockQty As System.Data.DataColumn

        Private columnInventoryMinStockQty As System.Data.DataColumn

        Private columnInventoryMaxStockQty As System.Data.DataColumn

        Private columnInventoryReorderStockQty As System.Data.DataColumn

        Private columnInventoryPackedQty As System.Data.DataColumn

        Private columnSiteID As System.Data.DataColumn

        Private columnSiteName As System.Data.DataColumn

        Private columnLocationID As System.Data.DataColumn

        Private columnLocationName As System.Data.DataColumn

        ''' <summary>
        ''' Twelve columns are added in a fixed order, so ordinal access follows it: InventoryID is
        ''' 0 and LocationName is 11.
        ''' </summary>
        Public Sub New()
            MyBase.New("iInventory")
            ' The ID columns InventoryID, ItemID, SiteID and LocationID are Long, so values
            ' assigned to them must convert to Int64.
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            ' ItemNo, SiteName and LocationName are strings. Every column accepts DBNull.
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            ' The five quantity columns are Integer.
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryInStockQty)
            Me.columnInventoryMinStockQty = New System.Data.DataColumn("InventoryMinStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryMinStockQty)
            Me.columnInventoryMaxStockQty = New System.Data.DataColumn("InventoryMaxStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryMaxStockQty)
            Me.columnInventoryReorderStockQty = New System.Data.DataColumn("InventoryReorderStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryReorderStockQty)
            Me.columnInventoryPackedQty = New System.Data.DataColumn("InventoryPackedQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryPackedQty)
            Me.columnSiteID = New System.Data.DataColumn("SiteID", GetType(Long))
            Me.Columns.Add(Me.columnSiteID)
            Me.columnSiteName = New System.Data.DataColumn("SiteName", GetType(String))
            Me.Columns.Add(Me.columnSiteName)
            Me.columnLocationID = New System.Data.DataColumn("LocationID", GetType(Long))
            Me.Columns.Add(Me.columnLocationID)
            Me.columnLocationName = New System.Data.DataColumn("LocationName", GetType(String))
            Me.Columns.Add(Me.columnLocationName)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the index; an index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryRow
            Get
                Return CType(Me.Rows(index), iInventoryRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates DataRow objects; callers cast each one to iInventoryRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Adds a row made by NewiInventoryRow; a row that already belongs to a table throws.
        ''' </summary>
        Public Sub AddiInventoryRow(row As iInventoryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder below builds iInventoryRow objects. The new row
        ''' is detached until added.
        ''' </summary>
        Public Function NewiInventoryRow() As iInventoryRow
            Return CType(Me.NewRow(), iInventoryRow)
        End Function

        ''' <summary>
        ''' Makes every row created by this table an iInventoryRow.
        ''' </summary>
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
        ''' Friend, so outside this assembly rows come only from the table's NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
