'''<summary>
'''Typed DataSet of the vwReportItem view: one table, iItemPrice, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwReportItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The table's only instance. The constructor creates it and registers it in Tables, and the
    ''' iItemPrice property returns this same object, so rows added through the property belong to
    ''' the DataSet.
    ''' </summary>
    Private tableiItemPrice As iItemPriceDataTable

    Public ReadOnly Property iItemPrice() As iItemPriceDataTable
        Get
            Return Me.tableiItemPrice
        End Get
    End Property

    ''' <summary>
    ''' The table has to be created before it is added to Tables. If it is not added, the table is
    ''' not part of this DataSet, and Merge, serialization and the Tables collection would not see
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwReportItemDataSet"
        Me.tableiItemPrice = New iItemPriceDataTable()
        MyBase.Tables.Add(Me.tableiItemPrice)
    End Sub

    ''' <summary>
    ''' Typed table with twelve columns and no primary key, so rows with the same ItemID can
    ''' coexist. Enumerating it walks Rows directly.
    ''' </summary>
    Public Class iItemPriceDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column fields keep the references after Add. Column ordinals follow the order of the
        ''' Add calls: ItemID is 0 and ItemPriceEffective is 11.
        ''' </summary>
        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemBarcodeNo As System.Data.DataColumn

        Private columnItemAltNo As System.Data.DataColumn

        Private columnItemSupplierPartNo As System.Data.DataColumn

        Private columnItemCategoryNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnItemCost As System.Data.DataColumn

        Private columnItemSalePrice As System.Data.DataColumn

        Private columnTaxAmount As System.Data.DataColumn

        Private columnItemManufacturerCompanyName As System.Data.DataColumn

        Private columnItemPriceEffective As System.Data.DataColumn

        ''' <summary>
        ''' None of the columns sets AllowDBNull, so each one accepts DBNull. Values must convert to
        ''' the declared types: Long for the ID, Decimal for the three money columns and Boolean for
        ''' the effective flag.
        ''' </summary>
        Public Sub New()
            MyBase.New("iItemPrice")
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemBarcodeNo = New System.Data.DataColumn("ItemBarcodeNo", GetType(String))
            Me.Columns.Add(Me.columnItemBarcodeNo)
            Me.columnItemAltNo = New System.Data.DataColumn("ItemAltNo", GetType(String))
            Me.Columns.Add(Me.columnItemAltNo)
            Me.columnItemSupplierPartNo = New System.Data.DataColumn("ItemSupplierPartNo", GetType(String))
            Me.Columns.Add(Me.columnItemSupplierPartNo)
            Me.columnItemCategoryNo = New System.Data.DataColumn("ItemCategoryNo", GetType(String))
            Me.Columns.Add(Me.columnItemCategoryNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnItemCost = New System.Data.DataColumn("ItemCost", GetType(Decimal))
            Me.Columns.Add(Me.columnItemCost)
            Me.columnItemSalePrice = New System.Data.DataColumn("ItemSalePrice", GetType(Decimal))
            Me.Columns.Add(Me.columnItemSalePrice)
            Me.columnTaxAmount = New System.Data.DataColumn("TaxAmount", GetType(Decimal))
            Me.Columns.Add(Me.columnTaxAmount)
            Me.columnItemManufacturerCompanyName = New System.Data.DataColumn("ItemManufacturerCompanyName", GetType(String))
            Me.Columns.Add(Me.columnItemManufacturerCompanyName)
            Me.columnItemPriceEffective = New System.Data.DataColumn("ItemPriceEffective", GetType(Boolean))
            Me.Columns.Add(Me.columnItemPriceEffective)
        End Sub

        ''' <summary>
        ''' Same value as Rows.Count, so rows marked Deleted still count until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always succeeds because NewRowFromBuilder creates every row as an
        ''' iItemPriceRow. An index outside 0 to Count - 1 throws from the row collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iItemPriceRow
            Get
                Return CType(Me.Rows(index), iItemPriceRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row should come from NewiItemPriceRow on this table. Adding a row that already
        ''' belongs to a table throws ArgumentException.
        ''' </summary>
        Public Sub AddiItemPriceRow(row As iItemPriceRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder below, which is why the cast holds. The returned
        ''' row stays detached until AddiItemPriceRow is called.
        ''' </summary>
        Public Function NewiItemPriceRow() As iItemPriceRow
            Return CType(Me.NewRow(), iItemPriceRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemPriceRow(builder)
        End Function

        ''' <summary>
        ''' Tells the DataTable machinery which row type to create, matching NewRowFromBuilder.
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

        ''' <summary>
        ''' Friend, so only code in this assembly can create rows, in practice through
        ''' NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
