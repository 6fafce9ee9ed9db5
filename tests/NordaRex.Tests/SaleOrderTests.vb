''' <summary>
''' Tests sale orders and their lines from saving through reading, changing and deleting. The main
''' test saves two orders for one company and three lines over two items. It reads them back through
''' the iSaleOrder and iSaleOrderItem adapters, the vw views and the readers, checking counts,
''' zero-based paging and computed totals. It ends by changing a row, deleting rows and
''' bulk-deleting through the readers. SaveCompany, AddOrder and AddOrderItem build the rows the
''' tests start from; AddOrder sets the closed and inactive flags, which the dataset will not add a
''' row without. The remaining tests check refusals: missing flags, a missing key, a concurrent
''' change, deleting an order that has lines, a line naming a missing item, and Update(Nothing).
''' </summary>
Public Class SaleOrderTests
    Inherits TestDatabase

    ''' <summary>Adds a row to the table with the given column/value pairs.</summary>
    Private Function SaveCompany(ByVal name As String) As Long
        ' The company is saved as active, and its key is read from the row after Update, which
        ' must have filled CompanyID.
        Dim ds As New xCompaniesDataSet
        Dim row = AddRow(ds.xCompanies, "CompanyName", name, "CompanyIsActive", True)
        Factory.GetxCompaniesDataAdapter().Update(ds)
        Return CLng(row("CompanyID"))
    End Function

    Private Shared Function AddOrder(ByVal ds As iSaleOrderDataSet, ByVal no As String, ByVal companyID As Object) As DataRow
        ' Every order gets the same date and notes, so tests tell orders apart by number and key;
        ' the two flags are set because the dataset refuses a row without them.
        Return AddRow(ds.iSaleOrder, "SaleOrderNo", no, "SaleOrderDate", New Date(2024, 5, 1), "SaleOrderDeliveryNote", "dock", "SaleOrderGeneralNote", "note",
                      "SaleOrderIsClosed", False, "SaleOrderIsInactive", False, "iCustomerCompanyID", companyID)
    End Function

    Private Shared Function AddOrderItem(ByVal ds As iSaleOrderItemDataSet, ByVal orderID As Object, ByVal itemID As Object, ByVal qty As Integer) As DataRow
        ' The price is always 2.5, so a line's total is 2.5 × qty: 3 gives 7.5 and 4 gives 10.
        Return AddRow(ds.iSaleOrderItem, "SaleOrderItemPrice", 2.5D, "SaleOrderItemQty", qty, "SaleOrderItemPickedQty", 0, "SaleOrderID", orderID, "ItemID", itemID)
    End Function

    <Fact>
    Public Sub SaleOrdersAndTheirItemsComeBackThroughEveryViewAndReader()
        Dim company = SaveCompany("Acme")
        Dim item1 = SaveItem("A1"), item2 = SaveItem("B2")

        Dim orders As New iSaleOrderDataSet
        Dim o1 = AddOrder(orders, "SO-1", company), o2 = AddOrder(orders, "SO-2", company)
        Dim orderAdapter = Factory.GetiSaleOrderDataAdapter()
        orderAdapter.Update(orders)
        Dim id1 = CLng(o1("SaleOrderID")), id2 = CLng(o2("SaleOrderID"))
        ' Keys are positive and rise in insertion order, which the paging asserts below depend on
        ' when they expect SO-2 as the second row.
        Assert.True(id1 > 0 AndAlso id2 > id1)

        Dim lines As New iSaleOrderItemDataSet
        ' Three lines: order 1 with item1 ×3 and item2 ×4, and order 2 with item1 ×5.
        Dim l1 = AddOrderItem(lines, id1, item1, 3)
        AddOrderItem(lines, id1, item2, 4)
        Dim l3 = AddOrderItem(lines, id2, item1, 5)
        Dim lineAdapter = Factory.GetiSaleOrderItemDataAdapter()
        lineAdapter.Update(lines)
        Dim line1 = CLng(l1("SaleOrderItemID"))

        ' iSaleOrder adapter: all, paged, by key, by customer
        Assert.Equal(2, orderAdapter.GetRecordCount())
        Dim ds As New iSaleOrderDataSet
        orderAdapter.Fill(ds)
        Assert.Equal(2, ds.iSaleOrder.Count)
        ds = New iSaleOrderDataSet
        ' Paging is zero-based: start 1 with count 1 returns the second order, SO-2.
        orderAdapter.FillPage(ds, 1, 1)
        Assert.Equal("SO-2", CStr(ds.iSaleOrder(0)("SaleOrderNo")))
        ds = New iSaleOrderDataSet
        ' FillBySaleOrderID returns True when the key is found.
        Assert.True(orderAdapter.FillBySaleOrderID(ds, id1))
        Assert.Equal("dock", CStr(ds.iSaleOrder(0)("SaleOrderDeliveryNote")))
        ds = New iSaleOrderDataSet
        orderAdapter.Fill(ds, id2)
        Assert.Equal("SO-2", CStr(ds.iSaleOrder(0)("SaleOrderNo")))
        Assert.Equal(2, orderAdapter.GetRecordCountByiCustomerCompanyID(company))
        ds = New iSaleOrderDataSet
        orderAdapter.FillByiCustomerCompanyID(ds, company)
        Assert.Equal(2, ds.iSaleOrder.Count)
        ds = New iSaleOrderDataSet
        ' Start 0 with count 1 returns only the first of the customer's orders.
        orderAdapter.FillPageByiCustomerCompanyID(ds, company, 0, 1)
        Assert.Equal("SO-1", CStr(ds.iSaleOrder(0)("SaleOrderNo")))
        Assert.Equal(1, ds.iSaleOrder.Count)

        ' iSaleOrderItem adapter
        Assert.Equal(3, lineAdapter.GetRecordCount())
        Dim lds As New iSaleOrderItemDataSet
        lineAdapter.Fill(lds)
        Assert.Equal(3, lds.iSaleOrderItem.Count)
        lds = New iSaleOrderItemDataSet
        ' Start 2 with count 5 asks for more rows than remain and returns just the third line,
        ' quantity 5.
        lineAdapter.FillPage(lds, 2, 5)
        Assert.Equal(5, CInt(lds.iSaleOrderItem(0)("SaleOrderItemQty")))
        lds = New iSaleOrderItemDataSet
        Assert.True(lineAdapter.FillBySaleOrderItemID(lds, line1))
        Assert.Equal(2.5D, CDec(lds.iSaleOrderItem(0)("SaleOrderItemPrice")))
        lds = New iSaleOrderItemDataSet
        lineAdapter.Fill(lds, line1)
        Assert.Equal(3, CInt(lds.iSaleOrderItem(0)("SaleOrderItemQty")))
        Assert.Equal(2, lineAdapter.GetRecordCountBySaleOrderID(id1))
        lds = New iSaleOrderItemDataSet
        lineAdapter.FillBySaleOrderID(lds, id1)
        Assert.Equal(2, lds.iSaleOrderItem.Count)
        lds = New iSaleOrderItemDataSet
        ' Start 1 within order 1's lines gives its second line, quantity 4.
        lineAdapter.FillPageBySaleOrderID(lds, id1, 1, 1)
        Assert.Equal(4, CInt(lds.iSaleOrderItem(0)("SaleOrderItemQty")))
        Assert.Equal(2, lineAdapter.GetRecordCountByItemID(item1))
        lds = New iSaleOrderItemDataSet
        lineAdapter.FillByItemID(lds, item1)
        Assert.Equal(2, lds.iSaleOrderItem.Count)
        lds = New iSaleOrderItemDataSet
        ' The first line naming item1 is order 1's, quantity 3.
        lineAdapter.FillPageByItemID(lds, item1, 0, 1)
        Assert.Equal(3, CInt(lds.iSaleOrderItem(0)("SaleOrderItemQty")))
        Assert.Equal(1, lds.iSaleOrderItem.Count)

        ' Views
        Dim vw = Factory.GetvwSaleOrderDataAdapter()
        ' "SO-" matches both order numbers.
        Assert.Equal(2, vw.GetRecordCount(False, "SO-"))
        Dim vds As New vwSaleOrderDataSet
        vw.Fill(vds, False, "SO-2")
        Assert.Equal(1, vds.iSaleOrder.Count)
        ' The view joins in the customer's company name.
        Assert.Equal("Acme", CStr(vds.iSaleOrder(0)("CompanyName")))
        vds = New vwSaleOrderDataSet
        vw.FillPage(vds, False, "SO", 1, 1)
        Assert.Equal("SO-2", CStr(vds.iSaleOrder(0)("SaleOrderNo")))
        Assert.Equal(1, vds.iSaleOrder.Count)

        Dim byId = Factory.GetvwSaleOrderBySaleOrderIDDataAdapter()
        Assert.Equal(1, byId.GetRecordCount(id2))
        Dim bids As New vwSaleOrderBySaleOrderIDDataSet
        byId.Fill(bids, id2)
        Assert.Equal("SO-2", CStr(bids.iSaleOrder(0)("SaleOrderNo")))
        bids = New vwSaleOrderBySaleOrderIDDataSet
        byId.FillPage(bids, id1, 0, 1)
        Assert.Equal("SO-1", CStr(bids.iSaleOrder(0)("SaleOrderNo")))

        Dim byNo = Factory.GetvwSaleOrderBySaleOrderNoDataAdapter()
        Assert.Equal(1, byNo.GetRecordCount("SO-1"))
        Dim bnds As New vwSaleOrderBySaleOrderNoDataSet
        byNo.Fill(bnds, "SO-1")
        Assert.Equal(id1, CLng(bnds.iSaleOrder(0)("SaleOrderID")))
        bnds = New vwSaleOrderBySaleOrderNoDataSet
        byNo.FillPage(bnds, "SO-2", 0, 1)
        Assert.Equal(id2, CLng(bnds.iSaleOrder(0)("SaleOrderID")))

        Dim vwItems = Factory.GetvwSaleOrderItemDataAdapter()
        Assert.Equal(3, vwItems.GetRecordCount())
        Dim vids As New vwSaleOrderItemDataSet
        vwItems.Fill(vids)
        Assert.Equal(3, vids.iSaleOrderItem.Count)
        ' SaleOrderItemTotalPrice is computed: 2.5 × 3 = 7.5 for the first line.
        Assert.Equal(7.5D, vids.iSaleOrderItem(0).SaleOrderItemTotalPrice)
        vids = New vwSaleOrderItemDataSet
        ' Start 1 with count 2 returns the second and third lines, starting with the item2 line.
        vwItems.FillPage(vids, 1, 2)
        Assert.Equal(2, vids.iSaleOrderItem.Count)
        Assert.Equal("B2", CStr(vids.iSaleOrderItem(0)("ItemNo")))

        Dim vwByOrder = Factory.GetvwSaleOrderItemBySaleOrderIDDataAdapter()
        Assert.Equal(2, vwByOrder.GetRecordCount(id1))
        Dim vbo As New vwSaleOrderItemBySaleOrderIDDataSet
        vwByOrder.Fill(vbo, id1)
        Assert.Equal(2, vbo.iSaleOrderItem.Count)
        Assert.Equal(7.5D, vbo.iSaleOrderItem(0).SaleOrderItemTotalPrice)
        vbo = New vwSaleOrderItemBySaleOrderIDDataSet
        vwByOrder.FillPage(vbo, id1, 1, 1)
        Assert.Equal("B2", CStr(vbo.iSaleOrderItem(0)("ItemNo")))
        ' 2.5 × 4 = 10 for order 1's item2 line.
        Assert.Equal(10, CInt(vbo.iSaleOrderItem(0)("SaleOrderItemTotalPrice")))

        Dim vwByOrderItem = Factory.GetvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter()
        ' Only one line pairs order 2 with item1, quantity 5.
        Assert.Equal(1, vwByOrderItem.GetRecordCount(id2, item1))
        Dim vboi As New vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
        vwByOrderItem.Fill(vboi, id2, item1)
        Assert.Equal(5, CInt(vboi.iSaleOrderItem(0)("SaleOrderItemQty")))
        vboi = New vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
        vwByOrderItem.FillPage(vboi, id1, item2, 0, 1)
        Assert.Equal(4, CInt(vboi.iSaleOrderItem(0)("SaleOrderItemQty")))

        ' Readers
        Assert.Equal(2, ReadAll(New iSaleOrderDataReader().Open()).Count)
        ' In the readers' rows column 1 holds SaleOrderNo and column 0 the key.
        Assert.Equal("SO-2", CStr(ReadAll(New iSaleOrderDataReader().OpenBySaleOrderID(id2))(0)(1)))
        Assert.Equal(2, ReadAll(New iSaleOrderDataReader().OpenByiCustomerCompanyID(company)).Count)
        Assert.Equal(3, ReadAll(New iSaleOrderItemDataReader().Open()).Count)
        Assert.Equal(line1, CLng(ReadAll(New iSaleOrderItemDataReader().OpenBySaleOrderItemID(line1))(0)(0)))
        Assert.Equal(2, ReadAll(New iSaleOrderItemDataReader().OpenBySaleOrderID(id1)).Count)
        Assert.Equal(2, ReadAll(New iSaleOrderItemDataReader().OpenByItemID(item1)).Count)
        Assert.Equal(2, ReadAll(New vwSaleOrderDataReader().Open(False, "SO")).Count)
        Assert.Equal("SO-1", CStr(ReadAll(New vwSaleOrderBySaleOrderIDDataReader().Open(id1))(0)(1)))
        Assert.Equal(id2, CLng(ReadAll(New vwSaleOrderBySaleOrderNoDataReader().Open("SO-2"))(0)(0)))
        Assert.Equal(3, ReadAll(New vwSaleOrderItemDataReader().Open()).Count)
        Assert.Equal(2, ReadAll(New vwSaleOrderItemBySaleOrderIDDataReader().Open(id1)).Count)
        Assert.Single(ReadAll(New vwSaleOrderItemBySaleOrderIDAndItemIDDataReader().Open(id1, item2)))

        ' Change one, delete one
        ds = New iSaleOrderDataSet
        orderAdapter.Fill(ds, id1)
        ds.iSaleOrder(0)("SaleOrderGeneralNote") = "changed"
        orderAdapter.Update(ds)
        ' Column 4 of an order row is SaleOrderGeneralNote.
        Assert.Equal("changed", CStr(ReadAll(New iSaleOrderDataReader().OpenBySaleOrderID(id1))(0)(4)))
        lds = New iSaleOrderItemDataSet
        lineAdapter.Fill(lds, line1)
        lds.iSaleOrderItem(0)("SaleOrderItemPickedQty") = 3
        lineAdapter.Update(lds)
        ' Column 3 of a line row is SaleOrderItemPickedQty.
        Assert.Equal(3, CInt(ReadAll(New iSaleOrderItemDataReader().OpenBySaleOrderItemID(line1))(0)(3)))

        lds = New iSaleOrderItemDataSet
        lineAdapter.FillBySaleOrderID(lds, id2)
        ' Order 2's line is deleted before order 2, because an order that still has lines cannot
        ' be deleted.
        lds.iSaleOrderItem(0).Delete()
        lineAdapter.Update(lds)
        ds = New iSaleOrderDataSet
        orderAdapter.Fill(ds, id2)
        ds.iSaleOrder(0).Delete()
        orderAdapter.Update(ds)
        ' One order and two lines, both on order 1, remain.
        Assert.Equal(1, orderAdapter.GetRecordCount())
        Assert.Equal(2, lineAdapter.GetRecordCount())

        ' The readers' deletes
        Assert.Equal(1, New iSaleOrderItemDataReader().DeleteByItemID(item2))
        ' After the item2 line is gone, order 1 has a single line left.
        Assert.Equal(1, New iSaleOrderItemDataReader().DeleteBySaleOrderID(id1))
        ' Lines are removed first, so the last order has no lines when the customer's orders are
        ' deleted.
        Assert.Equal(1, New iSaleOrderDataReader().DeleteByiCustomerCompanyID(company))
        Assert.Equal(0, orderAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SaleOrderLackingItsFlagsIsRefusedWhenAdded()
        Dim orders As New iSaleOrderDataSet
        Dim order = orders.iSaleOrder.NewiSaleOrderRow()
        order("SaleOrderNo") = "SO-1"
        order("SaleOrderDate") = New Date(2024, 5, 1)
        order("iCustomerCompanyID") = 1L
        ' Neither flag is set, so adding the row throws NoNullAllowedException.
        Assert.Throws(Of NoNullAllowedException)(Sub() orders.iSaleOrder.AddiSaleOrderRow(order))
        ' The refused row is not left in the table.
        Assert.Equal(0, orders.iSaleOrder.Count)
    End Sub

    <Fact>
    Public Sub MissingSaleOrderThrowsNotFound()
        ' No order with key 99 was saved, so Fill throws instead of returning an empty dataset.
        Assert.Throws(Of iSaleOrderDataAdapter.iSaleOrderNotFoundException)(Sub() Factory.GetiSaleOrderDataAdapter().Fill(New iSaleOrderDataSet, 99L))
    End Sub

    <Fact>
    Public Sub SaleOrderChangedByAnotherSinceReadThrowsDataChanged()
        Dim orders As New iSaleOrderDataSet
        Dim order = AddOrder(orders, "SO-1", SaveCompany("Acme"))
        Factory.GetiSaleOrderDataAdapter().Update(orders)
        Dim id = CLng(order("SaleOrderID"))
        Dim mine As New iSaleOrderDataSet, theirs As New iSaleOrderDataSet
        Factory.GetiSaleOrderDataAdapter().Fill(mine, id)
        Factory.GetiSaleOrderDataAdapter().Fill(theirs, id)
        ' The other copy changes SaleOrderNo while this copy changes a different column.
        theirs.iSaleOrder(0)("SaleOrderNo") = "SO-9"
        Factory.GetiSaleOrderDataAdapter().Update(theirs)
        mine.iSaleOrder(0)("SaleOrderGeneralNote") = "mine"
        ' The update is still refused, so a change to any column since the read blocks it.
        Assert.Throws(Of iSaleOrderDataAdapter.iSaleOrderDataChangedException)(Sub() Factory.GetiSaleOrderDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub SaleOrderWithItemsCannotBeDeleted()
        Dim orders As New iSaleOrderDataSet
        Dim order = AddOrder(orders, "SO-1", SaveCompany("Acme"))
        Factory.GetiSaleOrderDataAdapter().Update(orders)
        Dim lines As New iSaleOrderItemDataSet
        ' The order's key is read from the row after its Update filled it.
        AddOrderItem(lines, order("SaleOrderID"), SaveItem("A1"), 1)
        Factory.GetiSaleOrderItemDataAdapter().Update(lines)
        order.Delete()
        ' The line still names the order, so the delete is refused.
        Assert.Throws(Of iSaleOrderDataAdapter.iSaleOrderItemInvalidDeleteException)(Sub() Factory.GetiSaleOrderDataAdapter().Update(orders))
        ' The order is still stored after the refused delete.
        Assert.Equal(1, Factory.GetiSaleOrderDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub SaleOrderItemForMissingItemThrowsForeignKeyNotFound()
        Dim orders As New iSaleOrderDataSet
        Dim order = AddOrder(orders, "SO-1", SaveCompany("Acme"))
        Factory.GetiSaleOrderDataAdapter().Update(orders)
        Dim lines As New iSaleOrderItemDataSet
        ' No item with key 99 was saved.
        AddOrderItem(lines, order("SaleOrderID"), 99L, 1)
        Assert.Throws(Of iSaleOrderItemDataAdapter.iItemForeignKeyNotFoundException)(Sub() Factory.GetiSaleOrderItemDataAdapter().Update(lines))
        ' The refused line is not stored.
        Assert.Equal(0, Factory.GetiSaleOrderItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateWithoutDataSetThrows()
        ' Passing Nothing instead of a dataset is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiSaleOrderDataAdapter().Update(Nothing))
    End Sub

End Class
