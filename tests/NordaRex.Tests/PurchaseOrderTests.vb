''' <summary>
''' Tests the purchase-order, order-line, goods-received and new-PO inventory tables through their
''' adapters, views and readers. The main test nests MovementTests.Walk calls so that lines and
''' receipts are saved while their order, item, supplier and employee exist. Each callback checks
''' the views while the two keys it receives are saved. The other tests provoke the adapters'
''' not-found, data-changed, referenced-delete, missing-parent and Nothing-argument exceptions. The
''' View helper calls Fill, FillPage, GetRecordCount and the reader's Open by late binding, so each
''' view must accept the same argument list in all four calls.
''' </summary>
Public Class PurchaseOrderTests
    Inherits TestDatabase

    <Fact>
    Public Sub PurchaseOrdersAndGoodsReceivedAreSavedReadChangedAndDeleted()
        ' The item is saved first because order lines and receipts both name it through ItemID.
        Dim item = SaveItem("W-1")
        Dim supplier = Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet(), "CompanyName", "Acme")
        Dim employee = Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet(), "ContactLastName", "Smith")
        ' Walk gets the adapter, reader, dataset maker, key column, a column written with each
        ' listed value, and column/value pairs set on every row; here each order is tied to the
        ' supplier saved above.
        MovementTests.Walk(Factory.GetiPurchaseOrderDataAdapter(), New iPurchaseOrderDataReader(), Function() New iPurchaseOrderDataSet(), "PurchaseOrderID", "PurchaseOrderNo", {"PO-1", "PO-2", "PO-3"}, {"iSupplierCompanyID", supplier},
            Sub(po1, po2)
                ' The filter "PO" with False is expected to match both orders saved so far.
                View(Factory.GetvwPurchaseOrderDataAdapter(), New vwPurchaseOrderDataReader(), Function() New vwPurchaseOrderDataSet(), 2, "PO", False)
                ' A key lookup must yield exactly one row, here the second order.
                View(Factory.GetvwPurchaseOrderByPurchaseOrderIDDataAdapter(), New vwPurchaseOrderByPurchaseOrderIDDataReader(), Function() New vwPurchaseOrderByPurchaseOrderIDDataSet(), 1, po2)
                View(Factory.GetvwPurchaseOrderByPurchaseOrderNoDataAdapter(), New vwPurchaseOrderByPurchaseOrderNoDataReader(), Function() New vwPurchaseOrderByPurchaseOrderNoDataSet(), 1, "PO-2", False)
                ' Lines are nested inside the order callback so that po1 exists as their
                ' PurchaseOrderID when they are saved.
                MovementTests.Walk(Factory.GetiPurchaseOrderItemDataAdapter(), New iPurchaseOrderItemDataReader(), Function() New iPurchaseOrderItemDataSet(), "PurchaseOrderItemID", "PurchaseOrderItemQty", {5, 6, 7}, {"PurchaseOrderID", po1, "ItemID", item},
                    Sub(line1, line2)
                        View(Factory.GetvwPurchaseOrderItemDataAdapter(), New vwPurchaseOrderItemDataReader(), Function() New vwPurchaseOrderItemDataSet(), 2, "PO-1", False)
                        View(Factory.GetvwPurchaseOrderItemByItemIDDataAdapter(), New vwPurchaseOrderItemByItemIDDataReader(), Function() New vwPurchaseOrderItemByItemIDDataSet(), 2, item)
                        ' No reader is passed, so View skips the Open comparison for this view.
                        View(Factory.GetvwPurchaseOrderItemByPurchaseOrderIDDataAdapter(), Nothing, Function() New vwPurchaseOrderItemByPurchaseOrderIDDataSet(), 2, po1)
                        View(Factory.GetvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter(), Nothing, Function() New vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet(), 2, po1, item)
                        View(Factory.GetvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter(), New vwPurchaseOrderItemByPurchaseOrderItemIDDataReader(), Function() New vwPurchaseOrderItemByPurchaseOrderItemIDDataSet(), 1, line2)
                        ' Both saved lines name the item, so the pending-PO view for it returns
                        ' two rows.
                        View(Factory.GetvwGetItemOfPendingPODataAdapter(), New vwGetItemOfPendingPODataReader(), Function() New vwGetItemOfPendingPODataSet(), 2, item)
                    End Sub)
                ' Receipts need three parents at once: the first order, the item and the employee
                ' contact.
                MovementTests.Walk(Factory.GetiGoodsReceivedDataAdapter(), New iGoodsReceivedDataReader(), Function() New iGoodsReceivedDataSet(), "GoodsReceivedID", "GoodsReceivedNote", {"G1", "G2", "G3"}, {"PurchaseOrderID", po1, "ItemID", item, "iEmployeeContactContactID", employee})
            End Sub)
        ' The empty pair list means new-PO rows are saved with no parent columns set.
        MovementTests.Walk(Factory.GetiInventoryNewPODataAdapter(), New iInventoryNewPODataReader(), Function() New iInventoryNewPODataSet(), "InventoryNewPOID", "InventoryNewPONo", {"NP-1", "NP-2", "NP-3"}, {},
            Sub(a, b) View(Factory.GetvwInventoryNewPODataAdapter(), New vwInventoryNewPODataReader(), Function() New vwInventoryNewPODataSet(), 2))
        ' Walk leaves NewPONo at its blank value, the column's name.
        MovementTests.Walk(Factory.GetiInventoryNewPOItemDataAdapter(), New iInventoryNewPOItemDataReader(), Function() New iInventoryNewPOItemDataSet(), "InventoryNewPOItemID", "NewPOItemNo", {"W-1", "W-2", "W-3"}, {},
            Sub(a, b) View(Factory.GetvwInventoryNewPOItemByPONoDataAdapter(), Nothing, Function() New vwInventoryNewPOItemByPONoDataSet(), 2, "NewPONo"))
    End Sub

    <Fact>
    Public Sub FillOfAMissingKeyThrowsNotFound()
        ' No order with key 99 was saved in this test, so Fill throws instead of returning an
        ' empty dataset.
        Assert.Throws(Of iPurchaseOrderDataAdapter.iPurchaseOrderNotFoundException)(Sub() Factory.GetiPurchaseOrderDataAdapter().Fill(New iPurchaseOrderDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfARowChangedByAnotherThrowsDataChanged()
        Dim adapter = Factory.GetiInventoryNewPOItemDataAdapter()
        Dim id = CInt(Save(adapter, New iInventoryNewPOItemDataSet(), "NewPONo", "NP-1"))
        Dim mine As New iInventoryNewPOItemDataSet(), theirs As New iInventoryNewPOItemDataSet()
        ' Two separate datasets read the same row, standing for two users holding it at once.
        adapter.Fill(mine, id)
        adapter.Fill(theirs, id)
        theirs.iInventoryNewPOItem(0)("NewPONo") = "NP-2"
        ' The second copy is saved first, so the stored row no longer matches what the first copy
        ' read.
        adapter.Update(theirs)
        mine.iInventoryNewPOItem(0)("NewPONo") = "NP-3"
        ' The first copy was read before that save, so its update is refused with the data-changed
        ' exception.
        Assert.Throws(Of iInventoryNewPOItemDataAdapter.iInventoryNewPOItemDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub DeleteOfAnOrderStillReferencedThrowsInvalidDelete()
        Dim item = SaveItem("W-1")
        Dim orders = Factory.GetiPurchaseOrderDataAdapter()
        Dim po = Save(orders, New iPurchaseOrderDataSet(), "PurchaseOrderNo", "PO-1", "iSupplierCompanyID", Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet(), "CompanyName", "Acme"))
        Save(Factory.GetiPurchaseOrderItemDataAdapter(), New iPurchaseOrderItemDataSet(), "PurchaseOrderID", po, "ItemID", item)
        Dim received = New iGoodsReceivedDataSet()
        Save(Factory.GetiGoodsReceivedDataAdapter(), received, "PurchaseOrderID", po, "ItemID", item, "iEmployeeContactContactID", Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet(), "ContactLastName", "Smith"))
        Dim ds As New iPurchaseOrderDataSet()
        orders.Fill(ds, po)
        ds.iPurchaseOrder(0).Delete()
        ' The order is referenced by both a receipt and a line; the goods-received check is the
        ' one reported here.
        Assert.Throws(Of iPurchaseOrderDataAdapter.iGoodsReceivedInvalidDeleteException)(Sub() orders.Update(ds))
        ' Removing the receipt lets the next attempt get past that check and reach the order-line
        ' reference.
        received.iGoodsReceived(0).Delete()
        Factory.GetiGoodsReceivedDataAdapter().Update(received)
        ' The same dataset is retried, and the order line still blocks the delete.
        Assert.Throws(Of iPurchaseOrderDataAdapter.iPurchaseOrderItemInvalidDeleteException)(Sub() orders.Update(ds))
    End Sub

    <Fact>
    Public Sub InsertNamingAMissingRowThrowsForeignKeyNotFound()
        Dim item = SaveItem("W-1")
        Dim po = Save(Factory.GetiPurchaseOrderDataAdapter(), New iPurchaseOrderDataSet(), "PurchaseOrderNo", "PO-1", "iSupplierCompanyID", Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet(), "CompanyName", "Acme"))
        ' 99 names no company, so the supplier check fails.
        Assert.Throws(Of iPurchaseOrderDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() Save(Factory.GetiPurchaseOrderDataAdapter(), New iPurchaseOrderDataSet(), "iSupplierCompanyID", 99L))
        ' The order exists but item 99 does not, so the item check is the one that fails.
        Assert.Throws(Of iPurchaseOrderItemDataAdapter.iItemForeignKeyNotFoundException)(Sub() Save(Factory.GetiPurchaseOrderItemDataAdapter(), New iPurchaseOrderItemDataSet(), "PurchaseOrderID", po, "ItemID", 99L))
        ' The order and the item exist, so the check reaches the last parent, the employee.
        Assert.Throws(Of iGoodsReceivedDataAdapter.xContactsForeignKeyNotFoundException)(Sub() Save(Factory.GetiGoodsReceivedDataAdapter(), New iGoodsReceivedDataSet(), "PurchaseOrderID", po, "ItemID", item, "iEmployeeContactContactID", 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        ' Passing Nothing instead of a dataset is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiInventoryNewPODataAdapter().Update(Nothing))
    End Sub

    ''' <summary>
    ''' Reads a view with the given arguments through its adapter (Fill, the page from row 1, count) and its
    ''' reader (Open, when there is one), expecting n rows.
    ''' </summary>
    Private Shared Sub View(adapter As Object, reader As Object, make As Func(Of DataSet), n As Integer, ParamArray args() As Object)
        ' Separate datasets keep the full read and the paged read from mixing rows.
        Dim all = make(), page = make()
        ' The dataset always comes first and the view's own arguments follow it.
        CallByName(adapter, "Fill", CallType.Method, New Object() {all}.Concat(args).ToArray())
        Assert.Equal(n, all.Tables(0).Rows.Count)
        ' The last two arguments are the page start and row count, here start 1 and count 1.
        CallByName(adapter, "FillPage", CallType.Method, New Object() {page}.Concat(args).Concat({1, 1}).ToArray())
        ' The page must equal the full result minus its first row, so callers may only pass n of 1
        ' or 2: with rows A and B the page holds B, and with one row both sides are empty.
        Assert.Equal(all.Tables(0).Rows.Cast(Of DataRow).Skip(1).Select(Function(r) r.ItemArray), page.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
        ' GetRecordCount takes the view's arguments alone, without a dataset.
        Assert.Equal(n, CallByName(adapter, "GetRecordCount", CallType.Method, args))
        ' The reader must return the same rows as the adapter's Fill.
        If reader IsNot Nothing Then MovementTests.SameRows(all.Tables(0), CallByName(reader, "Open", CallType.Method, args))
    End Sub

End Class
