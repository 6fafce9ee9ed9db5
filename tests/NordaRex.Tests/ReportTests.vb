Imports Deklarit.Data

Public Class ReportTests
    Inherits TestDatabase

    ''' <summary>
    ''' CStr turns every cell into text, so numeric columns compare as strings such as "5"; a null
    ''' cell makes CStr throw, so use this only on columns that are set in every row.
    ''' </summary>
    Private Shared Function Column(ByVal table As DataTable, ByVal name As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(name))).ToArray()
    End Function

    <Fact>
    Public Sub ReportsShowTheSavedStockReceiptsItemsAndOrders()
        Dim tax = Save(Factory.GetiTaxDataAdapter(), New iTaxDataSet, "TaxAmount", 10D)
        Dim category = Save(Factory.GetiCategoryDataAdapter(), New iCategoryDataSet, "CategoryDescription", "Hardware")
        ' Both items share category Hardware, ItemCategoryNo C7, type Part and a description
        ' starting "Hex", so the priced-items filters below match both.
        Dim bolt = Save(Factory.GetiItemDataAdapter(), New iItemDataSet, "ItemNo", "BOLT-1", "ItemAltNo", "B1", "ItemDescription", "Hex bolt", "ItemCategoryNo", "C7", "ItemType", "Part", "ItemIsInactive", False, "TaxID", tax, "CategoryID", category)
        Dim nut = Save(Factory.GetiItemDataAdapter(), New iItemDataSet, "ItemNo", "NUT-1", "ItemAltNo", "N1", "ItemDescription", "Hex nut", "ItemCategoryNo", "C7", "ItemType", "Part", "ItemIsInactive", False, "TaxID", tax, "CategoryID", category)
        ' The sale price is always twice the cost, so a cost of 1.5 shows as a sale price of 3 in
        ' the report.
        Dim savePrice = Function(item As Long, cost As Decimal, effective As Boolean) Save(Factory.GetiItemPriceDataAdapter(), New iItemPriceDataSet, "ItemPriceEffectiveDate", #1/1/2024#, "ItemCost", cost, "ItemAverageCost", cost, "ItemSalePrice", cost * 2,
            "ItemSalePriceLevel1", cost, "ItemSalePriceLevel2", cost, "ItemSalePriceLevel3", cost, "ItemSalePriceLevel4", cost, "ItemSalePriceLevel5", cost, "ItemPriceEffective", effective, "ItemID", item)
        ' This first bolt price is not effective; the report never lists it, even after the
        ' effective price is deleted.
        savePrice(bolt, 1D, False)
        Dim boltPrice = savePrice(bolt, 1.5D, True)
        savePrice(nut, 0.5D, True)
        Dim site = Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "North")
        Dim bay = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "LocationName", "Bay 1", "SiteID", site)
        ' Both stock rows share one bay, so a site-and-bay report returns both items, bolt first.
        Dim boltStock = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "InventoryInStockQty", 3, "InventoryMinStockQty", 1, "ItemID", bolt, "LocationID", bay)
        Dim nutStock = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "InventoryInStockQty", 5, "InventoryMinStockQty", 2, "ItemID", nut, "LocationID", bay)
        Dim lot = Save(Factory.GetiLotDataAdapter(), New iLotDataSet, "LotDescription", "Lot 7")
        Dim pallet = Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet, "PalletDescription", "Pallet 9")
        Dim s1 = Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "SerialNumber", "S1", "Quantity", 3, "CheckOutQuantity", 0, "InventoryID", boltStock, "PalletID", pallet, "LotID", lot)
        ' S2 has zero quantity, so the tracked-stock report counts two rows, not three.
        Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "SerialNumber", "S2", "Quantity", 0, "CheckOutQuantity", 0, "InventoryID", boltStock)
        ' The nut's tracking row has a date code but no lot or pallet.
        Dim n1 = Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "DateCode", "2024-01", "Quantity", 5, "CheckOutQuantity", 0, "InventoryID", nutStock)
        Dim contact = Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet, "ContactLastName", "Moss")
        ' The two receipts differ in date, quantity (3 against 5) and note, so the date-range
        ' filters below can tell them apart.
        Dim first = Save(Factory.GetiInventoryReceiveDataAdapter(), New iInventoryReceiveDataSet, "InventoryReceiveDate", #1/10/2024#, "InventoryReceiveUserName", "ann", "InventoryReceiveQuantity", 3, "InventoryReceivePONumber", "PO-0", "InventoryReceiveSupplier", "Acme", "InventoryReceiveCustomer", "", "InventoryReceiveNote", "first", "InventoryItemTrackingID", s1)
        Dim second = Save(Factory.GetiInventoryReceiveDataAdapter(), New iInventoryReceiveDataSet, "InventoryReceiveDate", #2/10/2024#, "InventoryReceiveUserName", "ann", "InventoryReceiveQuantity", 5, "InventoryReceivePONumber", "PO-0", "InventoryReceiveSupplier", "Acme", "InventoryReceiveCustomer", "", "InventoryReceiveNote", "second", "InventoryItemTrackingID", n1)
        ' No adapter writes iInventoryReceive's ContactID, which the receipt report reads.
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The statement has no WHERE clause, so every receipt row gets the contact, and both
        ' receipts become Moss's.
        Dim setContact = store.GetReadWriteConnection(Nothing).GetCommand("UPDATE [iInventoryReceive] SET [ContactID] = @ContactID", False)
        ' The parameter is added before SetParameter(0), so index 0 exists when the value is set.
        setContact.IDbCommand.Parameters.Add(store.GetDbParameter("@ContactID", DbType.Int64))
        setContact.SetParameter(0, contact)
        setContact.ExecuteStmt()
        store.Dispose()
        Dim supplier = Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet, "CompanyName", "Acme", "CompanyABN", "12 345")
        Dim order = Save(Factory.GetiPurchaseOrderDataAdapter(), New iPurchaseOrderDataSet, "PurchaseOrderNo", "PO-1", "PurchaseOrderDatePlaced", #3/1/2024#, "iSupplierCompanyID", supplier)
        Save(Factory.GetiPurchaseOrderItemDataAdapter(), New iPurchaseOrderItemDataSet, "PurchaseOrderItemQty", 4, "PurchaseOrderID", order, "ItemID", bolt)
        Dim nutLine = Save(Factory.GetiPurchaseOrderItemDataAdapter(), New iPurchaseOrderItemDataSet, "PurchaseOrderItemQty", 6, "PurchaseOrderID", order, "ItemID", nut)

        ' stock at a location
        Dim inventory As New vwReportInventoryDataSet
        ' The report is filtered by site and location keys.
        Factory.GetvwReportInventoryDataAdapter().Fill(inventory, site, bay)
        Assert.Equal({"BOLT-1", "NUT-1"}, Column(inventory.iInventory, "ItemNo"))
        Assert.Equal({"North", "North"}, Column(inventory.iInventory, "SiteName"))
        ' Start 1 with count 1 skips the bolt, so the page holds the nut's stock of 5.
        inventory = New vwReportInventoryDataSet : Factory.GetvwReportInventoryDataAdapter().FillPage(inventory, site, bay, 1, 1)
        Assert.Equal({"5"}, Column(inventory.iInventory, "InventoryInStockQty"))
        Assert.Equal(2, Factory.GetvwReportInventoryDataAdapter().GetRecordCount(site, bay))
        ' No location has the key bay + 1, so the count is zero.
        Assert.Equal(0, Factory.GetvwReportInventoryDataAdapter().GetRecordCount(site, bay + 1))

        ' tracked stock with a quantity
        Dim items As New vwReportInventoryItemsDataSet
        Factory.GetvwReportInventoryItemsDataAdapter().Fill(items, site, bay)
        Assert.Equal({"BOLT-1", "NUT-1"}, Column(items.iInventoryItemTracking, "ItemNo"))
        ' Row 0 is the bolt's S1, the only tracking row with a lot and a pallet.
        Assert.Equal({"Lot 7", "Pallet 9"}, {CStr(items.iInventoryItemTracking.Rows(0)("LotDescription")), CStr(items.iInventoryItemTracking.Rows(0)("PalletDescription"))})
        items = New vwReportInventoryItemsDataSet : Factory.GetvwReportInventoryItemsDataAdapter().FillPage(items, site, bay, 1, 1)
        ' The second tracked row is the nut's, identified by its date code.
        Assert.Equal({"2024-01"}, Column(items.iInventoryItemTracking, "DateCode"))
        Assert.Equal(2, Factory.GetvwReportInventoryItemsDataAdapter().GetRecordCount(site, bay))

        ' receipts by contact and date
        Dim receipts As New vwReportInventoryReceiveDataSet
        Dim receiptAdapter As New vwReportInventoryReceiveDataAdapter
        ' "Mo" matches part of the contact name Moss, and the date range holds only the first
        ' receipt.
        receiptAdapter.Fill(receipts, "Mo", #1/1/2024#, #1/31/2024#)
        Assert.Equal({"first"}, Column(receipts.iInventoryReceive, "InventoryReceiveNote"))
        Assert.Equal({"Lot 7"}, Column(receipts.iInventoryReceive, "LotDescription"))
        ' An empty contact filter and a range covering both receipts make the second row the nut's
        ' receipt.
        receipts = New vwReportInventoryReceiveDataSet : receiptAdapter.FillPage(receipts, "", #1/1/2024#, #12/31/2024#, 1, 1)
        Assert.Equal({"NUT-1"}, Column(receipts.iInventoryReceive, "ItemNo"))
        ' "oss" matches inside the name, and a range ending on the second receipt's date still
        ' counts it, so the end date is inclusive.
        Assert.Equal(2, receiptAdapter.GetRecordCount("oss", #1/1/2024#, #2/10/2024#))
        ' Only the second receipt falls in this range; the reader's column 8 holds its quantity,
        ' 5.
        Assert.Equal(5L, CLng(ReadAll(New vwReportInventoryReceiveDataReader().Open("Moss", #2/1/2024#, #2/28/2024#)).Single()(8)))

        ' priced items
        Dim priced As New vwReportItemDataSet
        ' Partial filters "Hard", "Par", "Hex" and "C7" each match both items, giving the bolt
        ' then the nut.
        Factory.GetvwReportItemDataAdapter().Fill(priced, "", "Hard", "Par", "", "Hex", "C7", False)
        ' Bolt 1.5 × 2 = 3 and nut 0.5 × 2 = 1; the bolt's ineffective price adds no row.
        Assert.Equal({"3", "1"}, priced.iItemPrice.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("ItemSalePrice")).ToString()))
        priced = New vwReportItemDataSet : Factory.GetvwReportItemDataAdapter().FillPage(priced, "", "", "", "", "", "", False, 1, 1)
        Assert.Equal({"NUT-1"}, Column(priced.iItemPrice, "ItemNo"))
        ' "BOLT" matches only the bolt's number.
        Assert.Equal(1, Factory.GetvwReportItemDataAdapter().GetRecordCount("BOLT", "", "", "", "", "", False))
        ' "1" in the fourth filter still matches both items.
        Assert.Equal(2, ReadAll(New vwReportItemDataReader().Open("", "", "", "1", "", "", False)).Count)

        ' an order's lines with the supplier
        Dim orders As New vwReportPurchaseOrderDataSet
        Dim orderAdapter As New vwReportPurchaseOrderDataAdapter
        orderAdapter.Fill(orders, order)
        Assert.Equal({"BOLT-1", "NUT-1"}, Column(orders.iPurchaseOrderItem, "ItemNo"))
        Assert.Equal({"Acme", "Acme"}, Column(orders.iPurchaseOrderItem, "CompanyName"))
        ' Start 1 with count 1 gives the second line, the nut order of 6.
        orders = New vwReportPurchaseOrderDataSet : orderAdapter.FillPage(orders, order, 1, 1)
        Assert.Equal({"6"}, Column(orders.iPurchaseOrderItem, "PurchaseOrderItemQty"))
        Assert.Equal(2, orderAdapter.GetRecordCount(order))
        ' The reader's column 2 holds the order number.
        Assert.Equal(Of Object)("PO-1", ReadAll(New vwReportPurchaseOrderDataReader().Open(order)).First()(2))

        ' a change and a delete reach the reports
        Dim line As New iPurchaseOrderItemDataSet
        Factory.GetiPurchaseOrderItemDataAdapter().Fill(line, nutLine)
        ' After the quantity is set to 0 the report counts one line, so zero-quantity lines drop
        ' out of it.
        line.iPurchaseOrderItem.Rows(0)("PurchaseOrderItemQty") = 0
        Factory.GetiPurchaseOrderItemDataAdapter().Update(line)
        Assert.Equal(1, orderAdapter.GetRecordCount(order))
        Dim price As New iItemPriceDataSet
        Factory.GetiItemPriceDataAdapter().Fill(price, boltPrice)
        ' Deleting the bolt's effective price leaves only its ineffective price, which the report
        ' ignores.
        price.iItemPrice.Rows(0).Delete()
        Factory.GetiItemPriceDataAdapter().Update(price)
        Assert.Equal({"NUT-1"}, ReadAll(New vwReportItemDataReader().Open("", "", "", "", "", "", False)).Select(Function(r) CStr(r(2))))
    End Sub

    <Fact>
    Public Sub AReportFilledWithoutItsArgumentsIsRefused()
        ' Call is needed because a VB statement cannot begin with New; Fill without the order
        ' argument is refused.
        Assert.Throws(Of ArgumentException)(Sub() Call New vwReportPurchaseOrderDataAdapter().Fill(New vwReportPurchaseOrderDataSet))
    End Sub

End Class
