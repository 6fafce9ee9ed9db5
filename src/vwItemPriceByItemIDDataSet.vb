'''<summary>
'''Typed DataSet of the vwItemPriceByItemID view: one table, iItemPrice, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwItemPriceByItemIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so the iItemPrice property and
    ''' Tables("iItemPrice") refer to one object.
    ''' </summary>
    Private tableiItemPrice As iItemPriceDataTable

    Public ReadOnly Property iItemPrice() As iItemPriceDataTable
        Get
            Return Me.tableiItemPrice
        End Get
    End Property

    ''' <summary>
    ''' The table is fully built before it is registered, so a new set holds one empty table and no
    ''' relations.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemPriceByItemIDDataSet"
        Me.tableiItemPrice = New iItemPriceDataTable()
        MyBase.Tables.Add(Me.tableiItemPrice)
    End Sub

    Public Class iItemPriceDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnItemPriceID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemCost As System.Data.DataColumn

        Private columnItemAverageCost As System.Data.DataColumn

        Private columnItemSalePrice As System.Data.DataColumn

        Private columnItemSalePriceLevel1 As System.Data.DataColumn

        Private columnItemSalePriceLevel2 As System.Data.DataColumn

        Private columnItemSalePriceLevel3 As System.Data.DataColumn

        Private columnItemSalePriceLevel4 As System.Data.DataColumn

        Private columnItemSalePriceLevel5 As System.Data.DataColumn

        ''' <summary>
        ''' The base constructor names the table "iItemPrice". Ordinals follow the add order:
        ''' ItemPriceID 0, ItemID 1, ItemCost 2, ItemAverageCost 3, ItemSalePrice 4, and the five
        ''' level prices at 5 to 9. No key is defined, so one ItemID may appear in several rows.
        ''' </summary>
        Public Sub New()
            MyBase.New("iItemPrice")
            Me.columnItemPriceID = New System.Data.DataColumn("ItemPriceID", GetType(Long))
            Me.Columns.Add(Me.columnItemPriceID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            ' All cost and price columns are Decimal, so amounts keep exact base-10 digits; 19.99
            ' is stored as written, with no binary rounding.
            Me.columnItemCost = New System.Data.DataColumn("ItemCost", GetType(Decimal))
            Me.Columns.Add(Me.columnItemCost)
            Me.columnItemAverageCost = New System.Data.DataColumn("ItemAverageCost", GetType(Decimal))
            Me.Columns.Add(Me.columnItemAverageCost)
            Me.columnItemSalePrice = New System.Data.DataColumn("ItemSalePrice", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePrice)
            Me.columnItemSalePriceLevel1 = New System.Data.DataColumn("ItemSalePriceLevel1", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePriceLevel1)
            Me.columnItemSalePriceLevel2 = New System.Data.DataColumn("ItemSalePriceLevel2", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePriceLevel2)
            Me.columnItemSalePriceLevel3 = New System.Data.DataColumn("ItemSalePriceLevel3", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePriceLevel3)
            Me.columnItemSalePriceLevel4 = New System.Data.DataColumn("ItemSalePriceLevel4", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePriceLevel4)
            Me.columnItemSalePriceLevel5 = New System.Data.DataColumn("ItemSalePriceLevel5", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePriceLevel5)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows are made only through NewRowFromBuilder, so the cast holds. An index outside 0 to
        ''' Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iItemPriceRow
            Get
                Return CType(Me.Rows(index), iItemPriceRow)
            End Get
        End Property

        ''' <summary>
        ''' The enumerator yields the rows as Object, so a For Each casts them to iItemPriceRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add refuses a row from another table or one already added, so pass a row from
        ''' NewiItemPriceRow.
        ''' </summary>
        Public Sub AddiItemPriceRow(row As iItemPriceRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached and holds DBNull in every column until it is added.
        ''' </summary>
        Public Function NewiItemPriceRow() As iItemPriceRow
            Return CType(Me.NewRow(), iItemPriceRow)
        End Function

        ''' <summary>
        ''' The base class calls this hook whenever it creates a row, which gives every row in the
        ''' table the iItemPriceRow type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemPriceRow(builder)
        End Function

        ''' <summary>
        ''' Used by the base class as the element type of the row arrays it builds, such as Select
        ''' results.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemPriceRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iItemPriceRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
