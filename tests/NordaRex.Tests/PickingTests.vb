''' <summary>
''' Checks the picking tables (slips, picking lists, slip items and temporary picks) and the
''' temp-pick views. Rows are saved through their adapters, read back through every fill, page,
''' count and reader method, then changed and deleted. Parent rows come from SaveItem, from
''' SaveTracking, which builds a fresh site, location, stock row and tracked serial on each call,
''' and from SaveSlip. The main test's expected values follow from the quantities and notes given to
''' each row, the key order in which rows were inserted and the rows removed by earlier steps, so
''' its steps must run in the order written. The smaller tests check the not-found, data-changed,
''' referenced-delete, missing-foreign-key and null-argument errors.
''' </summary>
Public Class PickingTests
    Inherits TestDatabase

    ''' <summary>Adds a row to the table with the given column/value pairs.</summary>
    ''' <summary>Saves stock of the item at a new location and a tracked serial of it.</summary>
    Private Function SaveTracking(ByVal itemID As Long, ByVal serial As String) As Long
        ' Each call builds a new site and location, so two calls give two stock rows at different
        ' locations. Keys are read from the saved rows, which depends on Update writing generated
        ' keys back.
        Dim sites As New iSiteDataSet
        Dim site = AddRow(sites.iSite, "SiteName", "North")
        Factory.GetiSiteDataAdapter().Update(sites)
        Dim locations As New iLocationDataSet
        Dim location = AddRow(locations.iLocation, "LocationName", "Bay 1", "SiteID", site("SiteID"))
        Factory.GetiLocationDataAdapter().Update(locations)
        Dim stock As New iInventoryDataSet
        ' Stock of 10 of the item at the new location, with its minimum, maximum and reorder
        ' levels.
        Dim inventory = AddRow(stock.iInventory, "InventoryInStockQty", 10, "InventoryMinStockQty", 1, "InventoryMaxStockQty", 20, "InventoryReorderStockQty", 5,
                               "InventoryPackedQty", 0, "InventoryItemTrackingSelect", False, "ItemID", itemID, "LocationID", location("LocationID"))
        Factory.GetiInventoryDataAdapter().Update(stock)
        Dim tracking As New iInventoryItemTrackingDataSet
        ' One tracked serial with quantity 1 against that stock row. Its key is returned as the
        ' parent for picks.
        Dim row = AddRow(tracking.iInventoryItemTracking, "SerialNumber", serial, "DateCode", "2405", "Quantity", 1, "CheckOutQuantity", 0, "InventoryID", inventory("InventoryID"))
        Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking)
        Return CLng(row("InventoryItemTrackingID"))
    End Function

    Private Function SaveSlip(ByVal no As String) As Long
        Dim ds As New iPickingSlipDataSet
        ' Sets every slip column itself and returns the new key. The slip tests below only need a
        ' saved slip to refer to.
        Dim row = AddRow(ds.iPickingSlip, "PickingSlipNo", no, "PickingSlipTitle", "Slip " & no, "PickingSlipDateTime", New Date(2024, 5, 1, 9, 30, 0), "PickingSlipNote", "urgent")
        Factory.GetiPickingSlipDataAdapter().Update(ds)
        Return CLng(row("PickingSlipID"))
    End Function

    <Fact>
    Public Sub PickingRowsComeBackThroughEveryViewAndReader()
        Dim item1 = SaveItem("A1"), item2 = SaveItem("B2")
        ' track1 belongs to item1 and track2 to item2. The views read this link to show an item
        ' number per pick.
        Dim track1 = SaveTracking(item1, "S1"), track2 = SaveTracking(item2, "S2")

        Dim slips As New iPickingSlipDataSet
        Dim s1 = AddRow(slips.iPickingSlip, "PickingSlipNo", "PS-1", "PickingSlipTitle", "First", "PickingSlipDateTime", New Date(2024, 5, 1, 9, 30, 0), "PickingSlipNote", "urgent")
        Dim s2 = AddRow(slips.iPickingSlip, "PickingSlipNo", "PS-2", "PickingSlipTitle", "Second", "PickingSlipDateTime", New Date(2024, 5, 2, 9, 30, 0), "PickingSlipNote", "later")
        Dim slipAdapter = Factory.GetiPickingSlipDataAdapter()
        slipAdapter.Update(slips)
        Dim slip1 = CLng(s1("PickingSlipID")), slip2 = CLng(s2("PickingSlipID"))
        ' Later assertions expect rows back in key order, which follows insertion order as checked
        ' here.
        Assert.True(slip1 > 0 AndAlso slip2 > slip1)

        Dim lists As New iPickingListDataSet
        ' Picking lists: slip1 has quantities 3 (item1) and 4 (item2), and slip2 has 5 (item1). So
        ' slip1 and item1 each match two rows.
        Dim pl1 = AddRow(lists.iPickingList, "PickingListQty", 3, "PickingListNote", "a", "PickingSlipID", slip1, "ItemID", item1)
        AddRow(lists.iPickingList, "PickingListQty", 4, "PickingListNote", "b", "PickingSlipID", slip1, "ItemID", item2)
        AddRow(lists.iPickingList, "PickingListQty", 5, "PickingListNote", "c", "PickingSlipID", slip2, "ItemID", item1)
        Dim listAdapter = Factory.GetiPickingListDataAdapter()
        listAdapter.Update(lists)
        Dim list1 = CLng(pl1("PickingListID"))

        Dim slipItems As New iPickingSlipItemDataSet
        ' Slip items: 6 (slip1, item1), 7 (slip2, item1) and 8 (slip2, item2). So slip2 and item1
        ' each match two rows.
        Dim psi1 = AddRow(slipItems.iPickingSlipItem, "PickingSlipItemQty", 6, "PickingSlipItemNote", "x", "PickingSlipID", slip1, "ItemID", item1)
        AddRow(slipItems.iPickingSlipItem, "PickingSlipItemQty", 7, "PickingSlipItemNote", "y", "PickingSlipID", slip2, "ItemID", item1)
        AddRow(slipItems.iPickingSlipItem, "PickingSlipItemQty", 8, "PickingSlipItemNote", "z", "PickingSlipID", slip2, "ItemID", item2)
        Dim slipItemAdapter = Factory.GetiPickingSlipItemDataAdapter()
        slipItemAdapter.Update(slipItems)
        Dim slipItem1 = CLng(psi1("PickingSlipItemID"))

        Dim picks As New iTempPickDataSet
        ' Temp picks: quantities 1 and 2 on track1, and 3 on track2.
        Dim tp1 = AddRow(picks.iTempPick, "TempPickQty", 1, "TempBackOrderQty", 0, "InventoryItemTrackingID", track1)
        AddRow(picks.iTempPick, "TempPickQty", 2, "TempBackOrderQty", 1, "InventoryItemTrackingID", track1)
        AddRow(picks.iTempPick, "TempPickQty", 3, "TempBackOrderQty", 2, "InventoryItemTrackingID", track2)
        Dim pickAdapter = Factory.GetiTempPickDataAdapter()
        pickAdapter.Update(picks)
        Dim pick1 = CLng(tp1("TempPickID"))

        ' iPickingSlip adapter
        Assert.Equal(2, slipAdapter.GetRecordCount())
        Dim sds As New iPickingSlipDataSet
        slipAdapter.Fill(sds)
        Assert.Equal(2, sds.iPickingSlip.Count)
        sds = New iPickingSlipDataSet
        ' Start 1 with limit 1 over the two slips gives PS-2.
        slipAdapter.FillPage(sds, 1, 1)
        Assert.Equal("PS-2", CStr(sds.iPickingSlip(0)("PickingSlipNo")))
        sds = New iPickingSlipDataSet
        ' FillByPickingSlipID returns True for a found key, whereas Fill with a key throws for a
        ' missing one (see MissingPickingSlipThrowsNotFound).
        Assert.True(slipAdapter.FillByPickingSlipID(sds, slip1))
        Assert.Equal(New Date(2024, 5, 1, 9, 30, 0), CDate(sds.iPickingSlip(0)("PickingSlipDateTime")))
        sds = New iPickingSlipDataSet
        slipAdapter.Fill(sds, slip2)
        Assert.Equal("Second", CStr(sds.iPickingSlip(0)("PickingSlipTitle")))

        ' iPickingList adapter
        Assert.Equal(3, listAdapter.GetRecordCount())
        Dim lds As New iPickingListDataSet
        listAdapter.Fill(lds)
        Assert.Equal(3, lds.iPickingList.Count)
        lds = New iPickingListDataSet
        ' Start 2 with limit 5 over three lists leaves only the third row, quantity 5.
        listAdapter.FillPage(lds, 2, 5)
        Assert.Equal(5, CInt(lds.iPickingList(0)("PickingListQty")))
        lds = New iPickingListDataSet
        Assert.True(listAdapter.FillByPickingListID(lds, list1))
        Assert.Equal("a", CStr(lds.iPickingList(0)("PickingListNote")))
        lds = New iPickingListDataSet
        listAdapter.Fill(lds, list1)
        Assert.Equal(3, CInt(lds.iPickingList(0)("PickingListQty")))
        Assert.Equal(2, listAdapter.GetRecordCountByPickingSlipID(slip1))
        lds = New iPickingListDataSet
        listAdapter.FillByPickingSlipID(lds, slip1)
        Assert.Equal(2, lds.iPickingList.Count)
        lds = New iPickingListDataSet
        ' Within slip1's rows (3 and 4), start 1 with limit 1 gives 4.
        listAdapter.FillPageByPickingSlipID(lds, slip1, 1, 1)
        Assert.Equal(4, CInt(lds.iPickingList(0)("PickingListQty")))
        Assert.Equal(2, listAdapter.GetRecordCountByItemID(item1))
        lds = New iPickingListDataSet
        listAdapter.FillByItemID(lds, item1)
        Assert.Equal(2, lds.iPickingList.Count)
        lds = New iPickingListDataSet
        ' item1's rows are 3 and 5, and the second of them is 5.
        listAdapter.FillPageByItemID(lds, item1, 1, 1)
        Assert.Equal(5, CInt(lds.iPickingList(0)("PickingListQty")))

        ' iPickingSlipItem adapter
        Assert.Equal(3, slipItemAdapter.GetRecordCount())
        Dim ids As New iPickingSlipItemDataSet
        slipItemAdapter.Fill(ids)
        Assert.Equal(3, ids.iPickingSlipItem.Count)
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.FillPage(ids, 1, 1)
        ' Second of the three slip items: quantity 7.
        Assert.Equal(7, CInt(ids.iPickingSlipItem(0)("PickingSlipItemQty")))
        ids = New iPickingSlipItemDataSet
        Assert.True(slipItemAdapter.FillByPickingSlipItemID(ids, slipItem1))
        Assert.Equal("x", CStr(ids.iPickingSlipItem(0)("PickingSlipItemNote")))
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.Fill(ids, slipItem1)
        Assert.Equal(6, CInt(ids.iPickingSlipItem(0)("PickingSlipItemQty")))
        Assert.Equal(2, slipItemAdapter.GetRecordCountByPickingSlipID(slip2))
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.FillByPickingSlipID(ids, slip2)
        Assert.Equal(2, ids.iPickingSlipItem.Count)
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.FillPageByPickingSlipID(ids, slip2, 1, 1)
        ' slip2's rows are 7 and 8, and the second of them is 8.
        Assert.Equal(8, CInt(ids.iPickingSlipItem(0)("PickingSlipItemQty")))
        Assert.Equal(2, slipItemAdapter.GetRecordCountByItemID(item1))
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.FillByItemID(ids, item1)
        Assert.Equal(2, ids.iPickingSlipItem.Count)
        ids = New iPickingSlipItemDataSet
        ' item1's rows are 6 and 7; start 0 with limit 1 gives only 6.
        slipItemAdapter.FillPageByItemID(ids, item1, 0, 1)
        Assert.Equal(6, CInt(ids.iPickingSlipItem(0)("PickingSlipItemQty")))
        Assert.Equal(1, ids.iPickingSlipItem.Count)

        ' iTempPick adapter
        Assert.Equal(3, pickAdapter.GetRecordCount())
        Dim pds As New iTempPickDataSet
        pickAdapter.Fill(pds)
        Assert.Equal(3, pds.iTempPick.Count)
        pds = New iTempPickDataSet
        ' Only the third pick, quantity 3, lies at start 2.
        pickAdapter.FillPage(pds, 2, 5)
        Assert.Equal(3, CInt(pds.iTempPick(0)("TempPickQty")))
        pds = New iTempPickDataSet
        Assert.True(pickAdapter.FillByTempPickID(pds, pick1))
        Assert.Equal(track1, CLng(pds.iTempPick(0)("InventoryItemTrackingID")))
        pds = New iTempPickDataSet
        pickAdapter.Fill(pds, pick1)
        Assert.Equal(1, CInt(pds.iTempPick(0)("TempPickQty")))
        Assert.Equal(2, pickAdapter.GetRecordCountByInventoryItemTrackingID(track1))
        pds = New iTempPickDataSet
        pickAdapter.FillByInventoryItemTrackingID(pds, track1)
        Assert.Equal(2, pds.iTempPick.Count)
        pds = New iTempPickDataSet
        ' track1's picks are 1 and 2, and the second of them is 2.
        pickAdapter.FillPageByInventoryItemTrackingID(pds, track1, 1, 1)
        Assert.Equal(2, CInt(pds.iTempPick(0)("TempPickQty")))

        ' Views
        Dim vw = Factory.GetvwiTempPickDataAdapter()
        Assert.Equal(3, vw.GetRecordCount())
        Dim vds As New vwiTempPickDataSet
        vw.Fill(vds)
        Assert.Equal(3, vds.iTempPick.Count)
        ' The view carries the ItemNo of the item behind each pick's tracking row. The third pick
        ' is on track2, which was saved for item2 ("B2").
        Assert.Equal("B2", CStr(vds.iTempPick(2)("ItemNo")))
        vds = New vwiTempPickDataSet
        ' Start 1 with limit 1 gives the second pick, quantity 2.
        vw.FillPage(vds, 1, 1)
        Assert.Equal(2, CInt(vds.iTempPick(0)("TempPickQty")))
        Assert.Equal(1, vds.iTempPick.Count)

        Dim vwByTracking = Factory.GetvwiTempPickByInventoryItemTrackingIDDataAdapter()
        ' Two of the three picks are on track1.
        Assert.Equal(2, vwByTracking.GetRecordCount(track1))
        Dim vbt As New vwiTempPickByInventoryItemTrackingIDDataSet
        vwByTracking.Fill(vbt, track1)
        Assert.Equal(2, vbt.iTempPick.Count)
        vbt = New vwiTempPickByInventoryItemTrackingIDDataSet
        ' Second of track1's picks: quantity 2.
        vwByTracking.FillPage(vbt, track1, 1, 1)
        Assert.Equal(2, CInt(vbt.iTempPick(0)("TempPickQty")))

        ' Readers
        Assert.Equal(2, ReadAll(New iPickingSlipDataReader().Open()).Count)
        Assert.Equal("PS-2", CStr(ReadAll(New iPickingSlipDataReader().OpenByPickingSlipID(slip2))(0)(1)))
        Assert.Equal(3, ReadAll(New iPickingListDataReader().Open()).Count)
        Assert.Equal(3, CInt(ReadAll(New iPickingListDataReader().OpenByPickingListID(list1))(0)(1)))
        Assert.Equal(2, ReadAll(New iPickingListDataReader().OpenByItemID(item1)).Count)
        Assert.Equal(2, ReadAll(New iPickingListDataReader().OpenByPickingSlipID(slip1)).Count)
        Assert.Equal(3, ReadAll(New iPickingSlipItemDataReader().Open()).Count)
        Assert.Equal(6, CInt(ReadAll(New iPickingSlipItemDataReader().OpenByPickingSlipItemID(slipItem1))(0)(1)))
        Assert.Equal(2, ReadAll(New iPickingSlipItemDataReader().OpenByPickingSlipID(slip2)).Count)
        Assert.Equal(2, ReadAll(New iPickingSlipItemDataReader().OpenByItemID(item1)).Count)
        Assert.Equal(3, ReadAll(New iTempPickDataReader().Open()).Count)
        Assert.Equal(1, CInt(ReadAll(New iTempPickDataReader().OpenByTempPickID(pick1))(0)(1)))
        Assert.Equal(2, ReadAll(New iTempPickDataReader().OpenByInventoryItemTrackingID(track1)).Count)
        Assert.Equal(3, ReadAll(New vwiTempPickDataReader().Open()).Count)
        Assert.Equal(2, ReadAll(New vwiTempPickByInventoryItemTrackingIDDataReader().Open(track1)).Count)

        ' Change one, delete one
        sds = New iPickingSlipDataSet
        ' Each change reads the row fresh by key, edits one column, saves it and confirms the new
        ' value through the matching reader.
        slipAdapter.Fill(sds, slip1)
        sds.iPickingSlip(0)("PickingSlipNote") = "changed"
        slipAdapter.Update(sds)
        ' Column 4 of a slip reader row is the note.
        Assert.Equal("changed", CStr(ReadAll(New iPickingSlipDataReader().OpenByPickingSlipID(slip1))(0)(4)))
        lds = New iPickingListDataSet
        listAdapter.Fill(lds, list1)
        lds.iPickingList(0)("PickingListQty") = 9
        listAdapter.Update(lds)
        Assert.Equal(9, CInt(ReadAll(New iPickingListDataReader().OpenByPickingListID(list1))(0)(1)))
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.Fill(ids, slipItem1)
        ids.iPickingSlipItem(0)("PickingSlipItemQty") = 9
        slipItemAdapter.Update(ids)
        Assert.Equal(9, CInt(ReadAll(New iPickingSlipItemDataReader().OpenByPickingSlipItemID(slipItem1))(0)(1)))
        pds = New iTempPickDataSet
        pickAdapter.Fill(pds, pick1)
        pds.iTempPick(0)("TempBackOrderQty") = 4
        pickAdapter.Update(pds)
        ' Column 2 of a temp-pick reader row is the back-order quantity.
        Assert.Equal(4, CInt(ReadAll(New iTempPickDataReader().OpenByTempPickID(pick1))(0)(2)))

        pds = New iTempPickDataSet
        pickAdapter.Fill(pds, pick1)
        pds.iTempPick(0).Delete()
        pickAdapter.Update(pds)
        ' Deleting pick1 leaves the picks with quantity 2 (track1) and 3 (track2).
        Assert.Equal(2, pickAdapter.GetRecordCount())
        lds = New iPickingListDataSet
        ' slip2 has one picking list, quantity 5, so deleting row 0 leaves slip1's lists with
        ' quantities 3 and 4.
        listAdapter.FillByPickingSlipID(lds, slip2)
        lds.iPickingList(0).Delete()
        listAdapter.Update(lds)
        Assert.Equal(2, listAdapter.GetRecordCount())
        ids = New iPickingSlipItemDataSet
        slipItemAdapter.FillByPickingSlipID(ids, slip2)
        ' Filled rows start Unchanged, so Delete only marks them and they stay in the collection,
        ' which leaves the For Each over Rows undisturbed. Both of slip2's items (7 and 8) go,
        ' leaving 6.
        For Each row As DataRow In ids.iPickingSlipItem.Rows
            row.Delete()
        Next
        slipItemAdapter.Update(ids)
        Assert.Equal(1, slipItemAdapter.GetRecordCount())
        sds = New iPickingSlipDataSet
        slipAdapter.Fill(sds, slip2)
        ' slip2 now has no lists or slip items referring to it, so its delete succeeds, unlike in
        ' PickingSlipStillReferencedCannotBeDeleted.
        sds.iPickingSlip(0).Delete()
        slipAdapter.Update(sds)
        Assert.Equal(1, slipAdapter.GetRecordCount())

        ' The readers' deletes
        Assert.Equal(1, New iPickingListDataReader().DeleteByItemID(item2))
        Assert.Equal(1, New iPickingListDataReader().DeleteByPickingSlipID(slip1))
        ' Only slip item 6 (slip1, item1) is left, so deleting by item1 removes it and the
        ' by-slip1 delete finds nothing.
        Assert.Equal(1, New iPickingSlipItemDataReader().DeleteByItemID(item1))
        Assert.Equal(0, New iPickingSlipItemDataReader().DeleteByPickingSlipID(slip1))
        ' Of the picks left, only quantity 2 is on track1, so the track2 pick remains as the one
        ' stored row.
        Assert.Equal(1, New iTempPickDataReader().DeleteByInventoryItemTrackingID(track1))
        Assert.Equal(1, pickAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingPickingSlipThrowsNotFound()
        ' Key 99 is taken to be unused. The keyed Fill throws instead of returning an empty set.
        Assert.Throws(Of iPickingSlipDataAdapter.iPickingSlipNotFoundException)(Sub() Factory.GetiPickingSlipDataAdapter().Fill(New iPickingSlipDataSet, 99L))
    End Sub

    <Fact>
    Public Sub PickingSlipChangedByAnotherSinceReadThrowsDataChanged()
        Dim id = SaveSlip("PS-1")
        Dim mine As New iPickingSlipDataSet, theirs As New iPickingSlipDataSet
        Factory.GetiPickingSlipDataAdapter().Fill(mine, id)
        Factory.GetiPickingSlipDataAdapter().Fill(theirs, id)
        ' theirs changes the date and time and is saved first.
        theirs.iPickingSlip(0)("PickingSlipDateTime") = New Date(2024, 5, 1, 10, 0, 0)
        Factory.GetiPickingSlipDataAdapter().Update(theirs)
        ' mine changes a different column, the note, yet its update is still refused because the
        ' stored row no longer matches what mine read.
        mine.iPickingSlip(0)("PickingSlipNote") = "mine"
        Assert.Throws(Of iPickingSlipDataAdapter.iPickingSlipDataChangedException)(Sub() Factory.GetiPickingSlipDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub PickingSlipStillReferencedCannotBeDeleted()
        Dim item = SaveItem("A1")
        ' withItem gets a slip item and withList a picking list, so each slip is referenced from a
        ' different child table.
        Dim withItem = SaveSlip("PS-1"), withList = SaveSlip("PS-2")
        Dim slipItems As New iPickingSlipItemDataSet
        AddRow(slipItems.iPickingSlipItem, "PickingSlipItemQty", 1, "PickingSlipItemNote", "x", "PickingSlipID", withItem, "ItemID", item)
        Factory.GetiPickingSlipItemDataAdapter().Update(slipItems)
        Dim lists As New iPickingListDataSet
        AddRow(lists.iPickingList, "PickingListQty", 1, "PickingListNote", "a", "PickingSlipID", withList, "ItemID", item)
        Factory.GetiPickingListDataAdapter().Update(lists)

        Dim slips As New iPickingSlipDataSet
        ' Both slips come back in key order: row 0 is withItem and row 1 is withList.
        Factory.GetiPickingSlipDataAdapter().Fill(slips)
        slips.iPickingSlip(0).Delete()
        Assert.Throws(Of iPickingSlipDataAdapter.iPickingSlipItemInvalidDeleteException)(Sub() Factory.GetiPickingSlipDataAdapter().Update(slips))
        ' RejectChanges restores row 0 from Deleted to Unchanged. The next Update then sends only
        ' row 1's delete, which fails on the picking-list reference instead.
        slips.RejectChanges()
        slips.iPickingSlip(1).Delete()
        Assert.Throws(Of iPickingSlipDataAdapter.iPickingListInvalidDeleteException)(Sub() Factory.GetiPickingSlipDataAdapter().Update(slips))
        ' Neither delete went through, so both slips are still stored.
        Assert.Equal(2, Factory.GetiPickingSlipDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub PickingListForMissingItemThrowsForeignKeyNotFound()
        Dim lists As New iPickingListDataSet
        ' The slip exists, so ItemID 99 is the only parent that cannot be found.
        AddRow(lists.iPickingList, "PickingListQty", 1, "PickingListNote", "a", "PickingSlipID", SaveSlip("PS-1"), "ItemID", 99L)
        Assert.Throws(Of iPickingListDataAdapter.iItemForeignKeyNotFoundException)(Sub() Factory.GetiPickingListDataAdapter().Update(lists))
        ' The failed insert leaves no picking list behind.
        Assert.Equal(0, Factory.GetiPickingListDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateWithoutDataSetThrows()
        ' Update rejects Nothing with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiPickingSlipDataAdapter().Update(Nothing))
    End Sub

End Class
