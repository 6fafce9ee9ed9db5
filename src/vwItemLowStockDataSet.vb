'''<summary>
'''Typed DataSet of the vwItemLowStock view: one table, iInventory, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwItemLowStockDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Built once by the constructor and also held in Tables under its table name, so both routes
    ''' return one object.
    ''' </summary>
    Private tableiInventory As iInventoryDataTable

    Public ReadOnly Property iInventory() As iInventoryDataTable
        Get
            Return Me.tableiInventory
        End Get
    End Property

    ''' <summary>
    ''' The table must exist before Tables.Add, so it is created first. The set starts with one
    ''' empty table and no relations.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemLowStockDataSet"
        Me.tableiInventory = New iInventoryDataTable()
        MyBase.Tables.Add(Me.tableiInventory)
    End Sub

    ''' <summary>
    ''' Typed table whose rows are iInventoryRow objects. It keeps no key, so a filler may add the
    ''' same inventory line more than once.
    ''' </summary>
    Public Class iInventoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemSupplierCompanyName As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnItemSupplierPartNo As System.Data.DataColumn

        Private columniSupplierCompanyID As System.Data.DataColumn

        Private columnInventoryInStockQty As System.Data.DataColumn

        Private columnInventoryMinStockQty As System.Data.DataColumn

        Private columnInventoryMaxStockQty As System.Data.DataColumn

        Private columnInventoryPackedQty As System.Data.DataColumn

        Private columnInventoryReorderStockQty As System.Data.DataColumn

        Private columnItemType As System.Data.DataColumn

        Private columnItemIsInactive As System.Data.DataColumn

        Private columnCategoryID As System.Data.DataColumn

        Private columnCategoryDescription As System.Data.DataColumn

        ''' <summary>
        ''' The base constructor names the table "iInventory". Columns are added in a fixed order,
        ''' so ordinals run from InventoryID at 0 to CategoryDescription at 15, with ItemID at 1 and
        ''' the five stock quantities at 7 to 11.
        ''' </summary>
        Public Sub New()
            MyBase.New("iInventory")
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemSupplierCompanyName = New System.Data.DataColumn("ItemSupplierCompanyName", GetType(String))
            Me.Columns.Add(Me.columnItemSupplierCompanyName)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnItemSupplierPartNo = New System.Data.DataColumn("ItemSupplierPartNo", GetType(String))
            Me.Columns.Add(Me.columnItemSupplierPartNo)
            Me.columniSupplierCompanyID = New System.Data.DataColumn("iSupplierCompanyID", GetType(Long))
            Me.Columns.Add(Me.columniSupplierCompanyID)
            ' The quantity columns are Integer, so stored values must fit in 32 bits, while the ID
            ' columns are Long. A value the column type cannot take is rejected when it is
            ' assigned to a row.
            Me.columnInventoryInStockQty = New System.Data.DataColumn("InventoryInStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryInStockQty)
            Me.columnInventoryMinStockQty = New System.Data.DataColumn("InventoryMinStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryMinStockQty)
            Me.columnInventoryMaxStockQty = New System.Data.DataColumn("InventoryMaxStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryMaxStockQty)
            Me.columnInventoryPackedQty = New System.Data.DataColumn("InventoryPackedQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryPackedQty)
            Me.columnInventoryReorderStockQty = New System.Data.DataColumn("InventoryReorderStockQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryReorderStockQty)
            Me.columnItemType = New System.Data.DataColumn("ItemType", GetType(String))
            Me.Columns.Add(Me.columnItemType)
            Me.columnItemIsInactive = New System.Data.DataColumn("ItemIsInactive", GetType(Boolean))
            Me.Columns.Add(Me.columnItemIsInactive)
            Me.columnCategoryID = New System.Data.DataColumn("CategoryID", GetType(Long))
            Me.Columns.Add(Me.columnCategoryID)
            Me.columnCategoryDescription = New System.Data.DataColumn("CategoryDescription", GetType(String))
            Me.Columns.Add(Me.columnCategoryDescription)
        End Sub

        ''' <summary>
        ''' Reads Rows.Count each time. A row that was accepted and then deleted stays counted until
        ''' changes are accepted again.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Every row in Rows is created through NewRowFromBuilder, so the cast holds. An index
        ''' outside 0 to Count - 1 throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryRow
            Get
                Return CType(Me.Rows(index), iInventoryRow)
            End Get
        End Property

        ''' <summary>
        ''' Items come back typed as Object, so a For Each over the table casts them to
        ''' iInventoryRow or DataRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add rejects a row that belongs to another table or is already present, so the row
        ''' should come from NewiInventoryRow on this table.
        ''' </summary>
        Public Sub AddiInventoryRow(row As iInventoryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row is detached and holds DBNull in every column until it is filled and added.
        ''' </summary>
        Public Function NewiInventoryRow() As iInventoryRow
            Return CType(Me.NewRow(), iInventoryRow)
        End Function

        ''' <summary>
        ''' The base class calls this factory whenever it needs a row, so NewRow and Rows.Add with a
        ''' value array both produce iInventoryRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryRow(builder)
        End Function

        ''' <summary>
        ''' Gives the base class the element type for the row arrays it creates, such as the results
        ''' of Select.
        ''' </summary>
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
        ''' Friend keeps row construction inside the assembly. Other callers obtain rows from
        ''' NewiInventoryRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
