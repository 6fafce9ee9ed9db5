''' <summary>Stock levels.</summary>
Public Class StockTests
    Inherits TestDatabase

    ''' <summary>
    ''' Keys written by SaveDependencies; tests that use them call it first, since each test runs on
    ''' a new instance over a new database.
    ''' </summary>
    Private siteID, bayA, bayB, bolt, nut As Long

    ''' <summary>A category, two items, a site with two locations.</summary>
    Private Sub SaveDependencies()
        ' One category shared by both items; because CategoryID is passed, SaveItem makes no
        ' category of its own for them, though it still saves a separate tax for each.
        Dim categoryID = Save(Factory.GetiCategoryDataAdapter(), New iCategoryDataSet, "CategoryDescription", "Hardware")
        bolt = SaveItem("BOLT-1", "ItemDescription", "BOLT-1 steel", "ItemType", "Part", "CategoryID", categoryID)
        nut = SaveItem("NUT-2", "ItemDescription", "NUT-2 steel", "ItemType", "Part", "CategoryID", categoryID)
        Dim sites As New iSiteDataSet
        sites.iSite.AddiSiteRow("North")
        Factory.GetiSiteDataAdapter().Update(sites)
        ' The key is read from the row after Update, so it depends on the adapter writing the
        ' generated SiteID back into the row it saved.
        siteID = sites.iSite(0).SiteID
        Dim locations As New iLocationDataSet
        ' Both locations go in one set and one Update, so bayA and bayB are then taken by
        ' position, with Bay A first.
        For Each name As String In {"Bay A", "Bay B"}
            Dim location = locations.iLocation.NewiLocationRow()
            location("LocationName") = name
            location.SiteID = siteID
            locations.iLocation.Rows.Add(location)
        Next
        Factory.GetiLocationDataAdapter().Update(locations)
        bayA = locations.iLocation(0).LocationID : bayB = locations.iLocation(1).LocationID
    End Sub

    ''' <summary>
    ''' Builds an unsaved stock row with a minimum of 5, a maximum of 20 and a reorder point of 10,
    ''' so an in-stock quantity of 2 is low and 50 is above the maximum; the caller must Update the
    ''' set and only then read InventoryID.
    ''' </summary>
    Private Function NewStock(ds As iInventoryDataSet, itemID As Long, locationID As Long, inStock As Integer) As iInventoryDataSet.iInventoryRow
        Dim row = ds.iInventory.NewiInventoryRow()
        row.ItemID = itemID
        row.LocationID = locationID
        row("InventoryInStockQty") = inStock
        row("InventoryMinStockQty") = 5
        row("InventoryMaxStockQty") = 20
        row("InventoryReorderStockQty") = 10
        row("InventoryPackedQty") = 0
        row("InventoryItemTrackingSelect") = False
        ds.iInventory.Rows.Add(row)
        Return row
    End Function

    <Fact>
    Public Sub StockLevelsAreSavedReadChangedAndDeleted()
        SaveDependencies()
        Dim stock As New iInventoryDataSet
        ' Saved in this order so keys ascend low, full, other: bolt at Bay A with 2, nut at Bay A
        ' with 50, and bolt at Bay B with 10. The paging and ordering checks below rely on that
        ' order.
        Dim inv1 = NewStock(stock, bolt, bayA, 2), inv2 = NewStock(stock, nut, bayA, 50), inv3 = NewStock(stock, bolt, bayB, 10)
        Dim adapter = Factory.GetiInventoryDataAdapter()
        adapter.Update(stock)
        Dim low = inv1.InventoryID, full = inv2.InventoryID, other = inv3.InventoryID

        ' iInventory: adapter and reader
        Dim ds As New iInventoryDataSet
        adapter.Fill(ds)
        Assert.Equal(3, ds.iInventory.Count)
        ds = New iInventoryDataSet
        Assert.True(adapter.FillByInventoryID(ds, full))
        Assert.Equal(50, CInt(ds.iInventory(0)("InventoryInStockQty")))
        ds = New iInventoryDataSet
        adapter.FillByItemID(ds, bolt)
        Assert.Equal(2, ds.iInventory.Count)
        ds = New iInventoryDataSet
        ' Bolt rows in key order are low then other, so a start of 1 and a size of 1 skip low and
        ' return other; the Bay A page below, with a start of 0, returns the first row.
        adapter.FillPageByItemID(ds, bolt, 1, 1)
        Assert.Equal(other, ds.iInventory(0).InventoryID)
        Assert.Equal(2, adapter.GetRecordCountByItemID(bolt))
        ds = New iInventoryDataSet
        adapter.FillByLocationID(ds, bayA)
        Assert.Equal(2, ds.iInventory.Count)
        ds = New iInventoryDataSet
        adapter.FillPageByLocationID(ds, bayA, 0, 1)
        Assert.Equal(low, ds.iInventory(0).InventoryID)
        Assert.Equal(1, ds.iInventory.Count)
        Assert.Equal(2, adapter.GetRecordCountByLocationID(bayA))
        ds = New iInventoryDataSet
        ' Over all three rows, skipping one and taking up to five leaves only full and other, so a
        ' page can come back shorter than its size.
        adapter.FillPage(ds, 1, 5)
        Assert.Equal({full, other}, ds.iInventory.Rows.Cast(Of iInventoryDataSet.iInventoryRow)().Select(Function(r) r.InventoryID))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(3, ReadAll(New iInventoryDataReader().Open()).Count)
        ' Column 1 of the reader holds the in-stock quantity, which is 50 for the nut row.
        Assert.Equal(50, CInt(ReadAll(New iInventoryDataReader().OpenByInventoryID(full)).Single()(1)))
        Assert.Equal(2, ReadAll(New iInventoryDataReader().OpenByLocationID(bayA)).Count)
        Assert.Equal(2, ReadAll(New iInventoryDataReader().OpenByItemID(bolt)).Count)

        ' vwInventory: item number like, site and location
        Dim vw = Factory.GetvwInventoryDataAdapter()
        Dim vwSet As New vwInventoryDataSet
        ' Item number BOLT matches BOLT-1, and at Bay A only the low row is bolt, so exactly one
        ' row comes back, joined with its location name.
        vw.Fill(vwSet, "BOLT", siteID, bayA)
        Assert.Equal(low, CLng(vwSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        Assert.Equal("Bay A", CStr(vwSet.iInventory.Rows(0)("LocationName")))
        vwSet = New vwInventoryDataSet
        ' A blank item number matches every item; Bay A holds low and full, so start 1 gives full
        ' and the count is 2.
        vw.FillPage(vwSet, "", siteID, bayA, 1, 1)
        Assert.Equal(full, CLng(vwSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        Assert.Equal(2, vw.GetRecordCount("", siteID, bayA))

        ' vwInventoryByInventoryID
        Dim byID = Factory.GetvwInventoryByInventoryIDDataAdapter()
        Dim byIDSet As New vwInventoryByInventoryIDDataSet
        byID.Fill(byIDSet, full)
        Dim joined = byIDSet.iInventory.Rows(0)
        Assert.Equal({"NUT-2", "North", "Bay A"}, {CStr(joined("ItemNo")), CStr(joined("SiteName")), CStr(joined("LocationName"))})
        byIDSet = New vwInventoryByInventoryIDDataSet
        ' Only other sits at Bay B, so the one-row page carries bayB as its location.
        byID.FillPage(byIDSet, other, 0, 1)
        Assert.Equal(bayB, CLng(byIDSet.iInventory.Rows(0)("LocationID")))
        Assert.Equal(1, byID.GetRecordCount(low))
        ' Column 2 of the by-ID reader is the item number.
        Assert.Equal("BOLT-1", CStr(ReadAll(New vwInventoryByInventoryIDDataReader().Open(low)).Single()(2)))

        ' vwInventoryByItemIDSiteIDLocationID and vwInventoryByItemNoSiteIDLocationID
        Dim byItemID = Factory.GetvwInventoryByItemIDSiteIDLocationIDDataAdapter()
        Dim byItemIDSet As New vwInventoryByItemIDSiteIDLocationIDDataSet
        byItemID.Fill(byItemIDSet, bolt, siteID, bayB)
        Assert.Equal(other, CLng(byItemIDSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        byItemIDSet = New vwInventoryByItemIDSiteIDLocationIDDataSet
        byItemID.FillPage(byItemIDSet, nut, siteID, bayA, 0, 1)
        Assert.Equal(50, CInt(byItemIDSet.iInventory.Rows(0)("InventoryInStockQty")))
        ' Bolt has one row at Bay A and one at Bay B, so narrowing by site and location leaves 1.
        Assert.Equal(1, byItemID.GetRecordCount(bolt, siteID, bayA))
        Assert.Equal(low, CLng(ReadAll(New vwInventoryByItemIDSiteIDLocationIDDataReader().Open(bolt, siteID, bayA)).Single()(0)))
        Dim byItemNo = Factory.GetvwInventoryByItemNoSiteIDLocationIDDataAdapter()
        Dim byItemNoSet As New vwInventoryByItemNoSiteIDLocationIDDataSet
        byItemNo.Fill(byItemNoSet, "BOLT-1", siteID, bayB)
        Assert.Equal(other, CLng(byItemNoSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        byItemNoSet = New vwInventoryByItemNoSiteIDLocationIDDataSet
        byItemNo.FillPage(byItemNoSet, "NUT-2", siteID, bayA, 0, 1)
        Assert.Equal(full, CLng(byItemNoSet.iInventory.Rows(0)("InventoryID")))
        ' Nut is stocked only at Bay A, so asking for it at Bay B counts 0.
        Assert.Equal(0, byItemNo.GetRecordCount("NUT-2", siteID, bayB))

        ' vwGetInventoryByItemNo: item, location and site names like
        Dim byName = Factory.GetvwGetInventoryByItemNoDataAdapter()
        Dim byNameSet As New vwGetInventoryByItemNoDataSet
        ' Item, location and site names are matched in part: BOLT, Bay and North take in both bolt
        ' rows, returned in key order.
        byName.Fill(byNameSet, "BOLT", "Bay", "North")
        Assert.Equal({low, other}, byNameSet.iInventory.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("InventoryID"))))
        byNameSet = New vwGetInventoryByItemNoDataSet
        byName.FillPage(byNameSet, "BOLT", "Bay", "North", 1, 1)
        Assert.Equal(other, CLng(byNameSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        ' A blank item and the partial site name Nor match all three rows.
        Assert.Equal(3, byName.GetRecordCount("", "Bay", "Nor"))
        Assert.Equal(full, CLng(ReadAll(New vwGetInventoryByItemNoDataReader().Open("NUT", "A", "North")).Single()(0)))

        ' vwItemLowStock: at or below the minimum
        Dim lowStock = Factory.GetvwItemLowStockDataAdapter()
        Dim lowSet As New vwItemLowStockDataSet
        ' Here steel, Hard and Part match both items' description, category and type, so the
        ' minimum alone decides: only low qualifies, with 2 against a minimum of 5, while other
        ' has 10 and full has 50.
        lowStock.Fill(lowSet, "", "steel", "Hard", "Part")
        Assert.Equal(low, CLng(lowSet.iInventory.Rows.Cast(Of DataRow)().Single()("InventoryID")))
        Assert.Equal("Hardware", CStr(lowSet.iInventory.Rows(0)("CategoryDescription")))
        lowSet = New vwItemLowStockDataSet
        lowStock.FillPage(lowSet, "BOLT", "", "", "", 0, 1)
        Assert.Equal(1, lowSet.iInventory.Count)
        Assert.Equal(1, lowStock.GetRecordCount("", "", "", ""))
        Assert.Equal(low, CLng(ReadAll(New vwItemLowStockDataReader().Open("BOLT", "", "", "")).Single()(0)))

        ' change one, delete one
        ds = New iInventoryDataSet
        adapter.Fill(ds, low)
        ' Raising low from 2 to 6 lifts it above the minimum of 5, so the low-stock count drops
        ' from 1 to 0.
        ds.iInventory(0)("InventoryInStockQty") = 6
        adapter.Update(ds)
        Assert.Equal(0, lowStock.GetRecordCount("", "", "", ""))
        ds = New iInventoryDataSet
        adapter.Fill(ds, full)
        ' Deleting full leaves low and other, so the count goes from 3 to 2.
        ds.iInventory(0).Delete()
        adapter.Update(ds)
        Assert.Equal(2, adapter.GetRecordCount())
        ' Each delete-by call returns the number of rows it removed: Bay B holds only other, and
        ' after that bolt has only low left.
        Assert.Equal(1, New iInventoryDataReader().DeleteByLocationID(bayB))
        Assert.Equal(1, New iInventoryDataReader().DeleteByItemID(bolt))
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingStockIsNotFound()
        ' Nothing was saved in this test, so key 99 matches no stock row.
        Assert.Throws(Of iInventoryDataAdapter.iInventoryNotFoundException)(Sub() Factory.GetiInventoryDataAdapter().Fill(New iInventoryDataSet, 99))
    End Sub

    <Fact>
    Public Sub StockChangedByAnotherIsRejected()
        SaveDependencies()
        Dim stock As New iInventoryDataSet
        Dim id = NewStock(stock, bolt, bayA, 2)
        Dim adapter = Factory.GetiInventoryDataAdapter()
        adapter.Update(stock)
        Dim mine As New iInventoryDataSet, theirs As New iInventoryDataSet
        adapter.Fill(mine, id.InventoryID)
        adapter.Fill(theirs, id.InventoryID)
        theirs.iInventory(0)("InventoryInStockQty") = 7
        adapter.Update(theirs)
        mine.iInventory(0)("InventoryInStockQty") = 3
        ' Mine still holds 2 as the value it read while the stored row has 7 from theirs, so
        ' saving 3 over it is refused.
        Assert.Throws(Of iInventoryDataAdapter.iInventoryDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub StockOrLocationStillReferencedCannotBeDeleted()
        SaveDependencies()
        Dim stock As New iInventoryDataSet
        Dim row = NewStock(stock, bolt, bayA, 2)
        Dim adapter = Factory.GetiInventoryDataAdapter()
        adapter.Update(stock)
        Dim id = row.InventoryID
        ' A tracking row that names only this stock row; AddRow gives its other required value
        ' columns 0, False or the first date.
        Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "InventoryID", id)
        stock = New iInventoryDataSet
        adapter.Fill(stock, id)
        stock.iInventory(0).Delete()
        ' The stock row is still referenced by the tracking row, so its delete is refused and the
        ' stock row stays in the database.
        Assert.Throws(Of iInventoryDataAdapter.iInventoryItemTrackingInvalidDeleteException)(Sub() adapter.Update(stock))
        Dim locations As New iLocationDataSet
        Dim locationAdapter = Factory.GetiLocationDataAdapter()
        locationAdapter.Fill(locations, bayA)
        locations.iLocation(0).Delete()
        ' Because the stock delete failed, Bay A is still referenced by that stock row, so
        ' deleting the location is refused too.
        Assert.Throws(Of iLocationDataAdapter.iInventoryInvalidDeleteException)(Sub() locationAdapter.Update(locations))
    End Sub

    <Fact>
    Public Sub StockOfMissingItemOrLocationIsRejected()
        SaveDependencies()
        Dim adapter = Factory.GetiInventoryDataAdapter()
        Dim stock As New iInventoryDataSet
        ' No item has key 99 among the few rows saved here; the location is real, so only the item
        ' reference fails.
        NewStock(stock, 99, bayA, 1)
        Assert.Throws(Of iInventoryDataAdapter.iItemForeignKeyNotFoundException)(Sub() adapter.Update(stock))
        ' A new set, so the second attempt carries only the row with a missing location.
        stock = New iInventoryDataSet
        NewStock(stock, bolt, 99, 1)
        Assert.Throws(Of iInventoryDataAdapter.iLocationForeignKeyNotFoundException)(Sub() adapter.Update(stock))
    End Sub

    <Fact>
    Public Sub NothingDataSetIsRejected()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiInventoryDataAdapter().Update(Nothing))
    End Sub

End Class
