''' <summary>Serial-number tracking.</summary>
Public Class TrackingTests
    Inherits TestDatabase

    ''' <summary>
    ''' Keys written by SaveDependencies and read by NewTracking and the tests; SaveDependencies
    ''' must run before either.
    ''' </summary>
    Private siteID, locationID, inventoryID, lot1, lot2, pallet1, pallet2 As Long

    ''' <summary>An item stocked at a site's location, two lots and two pallets.</summary>
    Private Sub SaveDependencies()
        ' SaveItem gives the item its own tax and category; its item number PUMP-7 is what the
        ' view searches for PUMP match.
        Dim itemID = SaveItem("PUMP-7")
        siteID = Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "North")
        ' The location is saved with only its SiteID; AddRow gives its other required value
        ' columns 0, False or the first date.
        locationID = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "SiteID", siteID)
        ' Stock marked for item tracking, with its quantities left at the AddRow defaults; every
        ' tracking row below points at it through inventoryID.
        inventoryID = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "ItemID", itemID, "LocationID", locationID, "InventoryItemTrackingSelect", True)
        ' Lots and pallets are saved one by one, so each Save returns the new key; their
        ' descriptions, LOT-1, LOT-2, PAL-1 and PAL-2, are what the partial pallet and lot
        ' searches match.
        lot1 = Save(Factory.GetiLotDataAdapter(), New iLotDataSet, "LotDescription", "LOT-1")
        lot2 = Save(Factory.GetiLotDataAdapter(), New iLotDataSet, "LotDescription", "LOT-2")
        pallet1 = Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet, "PalletDescription", "PAL-1")
        pallet2 = Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet, "PalletDescription", "PAL-2")
    End Sub

    Private Function NewTracking(ds As iInventoryItemTrackingDataSet, serial As String, dateCode As String, quantity As Integer, palletID As Long, lotID As Long) As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow
        ' Adds an unsaved tracking row for the shared stock row through AddRow, which first
        ' defaults the other required value columns, and casts it back to the typed row; callers
        ' save the set and only then read its key.
        Return CType(AddRow(ds.iInventoryItemTracking, "SerialNumber", serial, "DateCode", dateCode, "Quantity", quantity, "InventoryID", inventoryID, "PalletID", palletID, "LotID", lotID), iInventoryItemTrackingDataSet.iInventoryItemTrackingRow)
    End Function

    ''' <summary>
    ''' Keys in row order, so Assert.Equal on the array also checks the order the adapter returned.
    ''' </summary>
    Private Shared Function IDs(table As DataTable) As Long()
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("InventoryItemTrackingID"))).ToArray()
    End Function

    <Fact>
    Public Sub SerialNumbersAreTrackedReadChangedAndDeleted()
        SaveDependencies()
        Dim tracking As New iInventoryItemTrackingDataSet
        ' Three rows saved in this order, so t1 < t2 < t3. t1 is SN-001 on pallet1 and lot1, and
        ' t2 is SN-002 on pallet1 and lot2. t3 has a blank serial, quantity 0, pallet2 and lot2.
        Dim r1 = NewTracking(tracking, "SN-001", "2024-01", 1, pallet1, lot1)
        Dim r2 = NewTracking(tracking, "SN-002", "2024-02", 1, pallet1, lot2)
        Dim r3 = NewTracking(tracking, "", "2024-02", 0, pallet2, lot2)
        Dim adapter = Factory.GetiInventoryItemTrackingDataAdapter()
        adapter.Update(tracking)
        Dim t1 = r1.InventoryItemTrackingID, t2 = r2.InventoryItemTrackingID, t3 = r3.InventoryItemTrackingID

        ' iInventoryItemTracking: adapter and reader
        Dim ds As New iInventoryItemTrackingDataSet
        adapter.Fill(ds)
        Assert.Equal({t1, t2, t3}, IDs(ds.iInventoryItemTracking))
        ds = New iInventoryItemTrackingDataSet
        Assert.True(adapter.FillByInventoryItemTrackingID(ds, t2))
        Assert.Equal("SN-002", CStr(ds.iInventoryItemTracking(0)("SerialNumber")))
        ds = New iInventoryItemTrackingDataSet
        adapter.FillByLotID(ds, lot2)
        Assert.Equal({t2, t3}, IDs(ds.iInventoryItemTracking))
        ds = New iInventoryItemTrackingDataSet
        ' Lot2 holds t2 and t3; start 1 and size 1 skip t2.
        adapter.FillPageByLotID(ds, lot2, 1, 1)
        Assert.Equal({t3}, IDs(ds.iInventoryItemTracking))
        Assert.Equal(1, adapter.GetRecordCountByLotID(lot1))
        ds = New iInventoryItemTrackingDataSet
        adapter.FillByPalletID(ds, pallet1)
        Assert.Equal({t1, t2}, IDs(ds.iInventoryItemTracking))
        ds = New iInventoryItemTrackingDataSet
        ' Pallet1 holds t1 and t2; start 0 and size 1 keep t1.
        adapter.FillPageByPalletID(ds, pallet1, 0, 1)
        Assert.Equal({t1}, IDs(ds.iInventoryItemTracking))
        Assert.Equal(1, adapter.GetRecordCountByPalletID(pallet2))
        ds = New iInventoryItemTrackingDataSet
        adapter.FillByInventoryID(ds, inventoryID)
        Assert.Equal(3, ds.iInventoryItemTracking.Count)
        ds = New iInventoryItemTrackingDataSet
        ' Start 2 and size 2 over three rows leave only t3, so a page can be shorter than its
        ' size.
        adapter.FillPageByInventoryID(ds, inventoryID, 2, 2)
        Assert.Equal({t3}, IDs(ds.iInventoryItemTracking))
        Assert.Equal(3, adapter.GetRecordCountByInventoryID(inventoryID))
        ds = New iInventoryItemTrackingDataSet
        ' Over all three rows, start 1 and size 1 pick t2.
        adapter.FillPage(ds, 1, 1)
        Assert.Equal({t2}, IDs(ds.iInventoryItemTracking))
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(3, ReadAll(New iInventoryItemTrackingDataReader().Open()).Count)
        ' Column 1 of the tracking reader holds the serial number.
        Assert.Equal("SN-001", CStr(ReadAll(New iInventoryItemTrackingDataReader().OpenByInventoryItemTrackingID(t1)).Single()(1)))
        Assert.Equal(3, ReadAll(New iInventoryItemTrackingDataReader().OpenByInventoryID(inventoryID)).Count)
        Assert.Equal(2, ReadAll(New iInventoryItemTrackingDataReader().OpenByPalletID(pallet1)).Count)
        Assert.Equal(2, ReadAll(New iInventoryItemTrackingDataReader().OpenByLotID(lot2)).Count)

        ' vwInventoryItemTracking: in stock or checked out, by item, serial, pallet, lot, date code, site, location
        Dim vw = Factory.GetvwInventoryItemTrackingDataAdapter()
        Dim vwSet As New vwInventoryItemTrackingDataSet
        ' Item, serial, pallet, lot and date code are matched in part, here PUMP, blank, PAL, LOT
        ' and 2024. t1 and t2 come back, but t3 does not; it has a blank serial and nothing in
        ' stock or checked out.
        vw.Fill(vwSet, "PUMP", "", "PAL", "LOT", "2024", siteID, locationID)
        Assert.Equal({t1, t2}, IDs(vwSet.iInventoryItemTracking))
        ' Rows(1) is t2, whose lot is LOT-2.
        Assert.Equal("LOT-2", CStr(vwSet.iInventoryItemTracking.Rows(1)("LotDescription")))
        vwSet = New vwInventoryItemTrackingDataSet
        ' Serial SN matches t1 and t2; start 1 leaves t2.
        vw.FillPage(vwSet, "", "SN", "", "", "", siteID, locationID, 1, 1)
        Assert.Equal({t2}, IDs(vwSet.iInventoryItemTracking))
        ' Full pallet and lot descriptions narrow the count to t1, the only row on PAL-1 and
        ' LOT-1.
        Assert.Equal(1, vw.GetRecordCount("", "", "PAL-1", "LOT-1", "", siteID, locationID))
        Assert.Equal(2, ReadAll(New vwInventoryItemTrackingDataReader().Open("PUMP", "", "", "", "", siteID, locationID)).Count)

        ' keyed views
        Dim byInv = Factory.GetvwInventoryItemTrackingByInventoryIDDataAdapter()
        Dim byInvSet As New vwInventoryItemTrackingByInventoryIDDataSet
        ' Unlike the search view, this keyed view returns t3 as well, so all three rows of the
        ' stock come back; Rows(2) is t3 on pallet2.
        byInv.Fill(byInvSet, inventoryID)
        Assert.Equal({t1, t2, t3}, IDs(byInvSet.iInventoryItemTracking))
        Assert.Equal("PAL-2", CStr(byInvSet.iInventoryItemTracking.Rows(2)("PalletDescription")))
        byInvSet = New vwInventoryItemTrackingByInventoryIDDataSet
        byInv.FillPage(byInvSet, inventoryID, 1, 1)
        Assert.Equal({t2}, IDs(byInvSet.iInventoryItemTracking))
        Assert.Equal(3, byInv.GetRecordCount(inventoryID))
        Assert.Equal(3, ReadAll(New vwInventoryItemTrackingByInventoryIDDataReader().Open(inventoryID)).Count)
        Dim bySerial = Factory.GetvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter()
        Dim bySerialSet As New vwInventoryItemTrackingByInventoryIDSerialNoDataSet
        bySerial.Fill(bySerialSet, inventoryID, "SN-002")
        Assert.Equal({t2}, IDs(bySerialSet.iInventoryItemTracking))
        bySerialSet = New vwInventoryItemTrackingByInventoryIDSerialNoDataSet
        bySerial.FillPage(bySerialSet, inventoryID, "SN-001", 0, 1)
        Assert.Equal({t1}, IDs(bySerialSet.iInventoryItemTracking))
        Assert.Equal(1, bySerial.GetRecordCount(inventoryID, "SN-001"))
        Assert.Equal(t2, CLng(ReadAll(New vwInventoryItemTrackingByInventoryIDSerialNoDataReader().Open(inventoryID, "SN-002")).Single()(0)))
        Dim byPallet = Factory.GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataAdapter()
        Dim byPalletSet As New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet
        byPallet.Fill(byPalletSet, inventoryID, "SN-002", pallet1)
        Assert.Equal({t2}, IDs(byPalletSet.iInventoryItemTracking))
        byPalletSet = New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDDataSet
        ' A blank serial with pallet2 finds t3, the row saved with an empty serial.
        byPallet.FillPage(byPalletSet, inventoryID, "", pallet2, 0, 1)
        Assert.Equal({t3}, IDs(byPalletSet.iInventoryItemTracking))
        ' SN-001 lies on pallet1, not pallet2, so the count is 0.
        Assert.Equal(0, byPallet.GetRecordCount(inventoryID, "SN-001", pallet2))
        Dim byAll = Factory.GetvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter()
        Dim byAllSet As New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet
        byAll.Fill(byAllSet, inventoryID, "SN-001", pallet1, lot1, "2024-01")
        Assert.Equal({t1}, IDs(byAllSet.iInventoryItemTracking))
        byAllSet = New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet
        byAll.FillPage(byAllSet, inventoryID, "SN-002", pallet1, lot2, "2024-02", 0, 1)
        Assert.Equal({t2}, IDs(byAllSet.iInventoryItemTracking))
        ' t2's date code is 2024-02, so asking with 2024-01 counts 0 even though stock, serial,
        ' pallet and lot all match.
        Assert.Equal(0, byAll.GetRecordCount(inventoryID, "SN-002", pallet1, lot2, "2024-01"))
        Dim byID = Factory.GetvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter()
        Dim byIDSet As New vwInventoryItemTrackingByInventoryItemTrackingIDDataSet
        ' Filling by t3's own key returns it despite its blank serial, and its date code 2024-02
        ' is read back.
        byID.Fill(byIDSet, t3)
        Assert.Equal("2024-02", CStr(byIDSet.iInventoryItemTracking.Rows(0)("DateCode")))
        byIDSet = New vwInventoryItemTrackingByInventoryItemTrackingIDDataSet
        byID.FillPage(byIDSet, t1, 0, 1)
        Assert.Equal({t1}, IDs(byIDSet.iInventoryItemTracking))
        Assert.Equal(1, byID.GetRecordCount(t2))
        Assert.Equal(t2, CLng(ReadAll(New vwInventoryItemTrackingByInventoryItemTrackingIDDataReader().Open(t2)).Single()(0)))

        ' serial numbers: those not blank, and by inventory and serial like
        Dim serials = Factory.GetvwSerialNumberDataAdapter()
        Dim serialSet As New vwSerialNumberDataSet
        ' Only rows with a serial come back, SN-001 and SN-002, with t3 left out, which also makes
        ' the count 2.
        serials.Fill(serialSet)
        Assert.Equal({"SN-001", "SN-002"}, serialSet.iInventoryItemTracking.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("SerialNumber"))))
        serialSet = New vwSerialNumberDataSet
        serials.FillPage(serialSet, 1, 1)
        Assert.Equal("SN-002", CStr(serialSet.iInventoryItemTracking.Rows.Cast(Of DataRow)().Single()("SerialNumber")))
        Assert.Equal(2, serials.GetRecordCount())
        Assert.Equal(2, ReadAll(New vwSerialNumberDataReader().Open()).Count)
        Dim serialByInv = Factory.GetvwSerialNumberByInventoryIDDataAdapter()
        Dim serialByInvSet As New vwSerialNumberByInventoryIDDataSet
        ' The serial is matched in part, so 002 finds SN-002.
        serialByInv.Fill(serialByInvSet, inventoryID, "002")
        Assert.Equal("SN-002", CStr(serialByInvSet.iInventoryItemTracking.Rows.Cast(Of DataRow)().Single()("SerialNumber")))
        serialByInvSet = New vwSerialNumberByInventoryIDDataSet
        ' SN matches both serials; start 1 leaves SN-002.
        serialByInv.FillPage(serialByInvSet, inventoryID, "SN", 1, 1)
        Assert.Equal("SN-002", CStr(serialByInvSet.iInventoryItemTracking.Rows.Cast(Of DataRow)().Single()("SerialNumber")))
        Assert.Equal(2, serialByInv.GetRecordCount(inventoryID, "SN"))
        ' Column 1 of this reader is the serial number; 001 matches only SN-001.
        Assert.Equal("SN-001", CStr(ReadAll(New vwSerialNumberByInventoryIDDataReader().Open(inventoryID, "001")).Single()(1)))

        ' iItemTracking: adapter and reader
        Dim items As New iItemTrackingDataSet
        ' The arguments are serial, in-inventory flag, stock, pallet and lot, as the later reads
        ' of IT-2 show: it is not in inventory and sits on pallet2. Both rows share lot1.
        items.iItemTracking.AddiItemTrackingRow("IT-1", True, inventoryID, pallet1, lot1)
        items.iItemTracking.AddiItemTrackingRow("IT-2", False, inventoryID, pallet2, lot1)
        Dim itemAdapter = Factory.GetiItemTrackingDataAdapter()
        itemAdapter.Update(items)
        ' Keys are read after Update, with i1 before i2 in save order.
        Dim i1 = items.iItemTracking(0).ItemTrackingID, i2 = items.iItemTracking(1).ItemTrackingID
        Dim its As New iItemTrackingDataSet
        itemAdapter.Fill(its)
        Assert.Equal(2, its.iItemTracking.Count)
        its = New iItemTrackingDataSet
        Assert.True(itemAdapter.FillByItemTrackingID(its, i2))
        Assert.False(its.iItemTracking(0).IsInInventory)
        its = New iItemTrackingDataSet
        itemAdapter.FillByLotID(its, lot1)
        Assert.Equal(2, its.iItemTracking.Count)
        its = New iItemTrackingDataSet
        ' Both rows are on lot1; start 1 and size 1 give i2.
        itemAdapter.FillPageByLotID(its, lot1, 1, 1)
        Assert.Equal(i2, its.iItemTracking(0).ItemTrackingID)
        Assert.Equal(0, itemAdapter.GetRecordCountByLotID(lot2))
        its = New iItemTrackingDataSet
        itemAdapter.FillByPalletID(its, pallet2)
        Assert.Equal("IT-2", its.iItemTracking(0).ItemTrackingSerialNumber)
        its = New iItemTrackingDataSet
        ' Pallet1 holds only i1, so a size of 5 still returns one row.
        itemAdapter.FillPageByPalletID(its, pallet1, 0, 5)
        Assert.Equal(i1, its.iItemTracking(0).ItemTrackingID)
        Assert.Equal(1, its.iItemTracking.Count)
        Assert.Equal(1, itemAdapter.GetRecordCountByPalletID(pallet1))
        its = New iItemTrackingDataSet
        itemAdapter.FillByInventoryID(its, inventoryID)
        Assert.Equal(2, its.iItemTracking.Count)
        its = New iItemTrackingDataSet
        ' Start 1 over the two rows of the stock leaves i2 alone, despite the size of 5.
        itemAdapter.FillPageByInventoryID(its, inventoryID, 1, 5)
        Assert.Equal(i2, its.iItemTracking(0).ItemTrackingID)
        Assert.Equal(2, itemAdapter.GetRecordCountByInventoryID(inventoryID))
        its = New iItemTrackingDataSet
        itemAdapter.FillPage(its, 0, 1)
        Assert.Equal(i1, its.iItemTracking(0).ItemTrackingID)
        Assert.Equal(2, itemAdapter.GetRecordCount())
        Assert.Equal(2, ReadAll(New iItemTrackingDataReader().Open()).Count)
        Assert.Equal("IT-2", CStr(ReadAll(New iItemTrackingDataReader().OpenByItemTrackingID(i2)).Single()(1)))
        Assert.Equal(2, ReadAll(New iItemTrackingDataReader().OpenByInventoryID(inventoryID)).Count)
        Assert.Equal(1, ReadAll(New iItemTrackingDataReader().OpenByPalletID(pallet2)).Count)
        Assert.Equal(2, ReadAll(New iItemTrackingDataReader().OpenByLotID(lot1)).Count)

        ' change and delete
        ds = New iInventoryItemTrackingDataSet
        ' t1 is checked out: its quantity goes from 1 to 0 and CheckOutQuantity to 1, and column 4
        ' of the reader returns that 1.
        adapter.Fill(ds, t1)
        ds.iInventoryItemTracking(0)("Quantity") = 0
        ds.iInventoryItemTracking(0)("CheckOutQuantity") = 1
        adapter.Update(ds)
        Assert.Equal(1, CInt(ReadAll(New iInventoryItemTrackingDataReader().OpenByInventoryItemTrackingID(t1)).Single()(4)))
        ' The search view count stays 2 after the change: t1 is still listed now that it is
        ' checked out instead of in stock, and t3 stays out.
        Assert.Equal(2, vw.GetRecordCount("", "", "", "", "", siteID, locationID))
        ' The same set is updated again after the change was saved, so the delete matches the
        ' stored row and is not refused as stale; three rows become two.
        ds.iInventoryItemTracking(0).Delete()
        adapter.Update(ds)
        Assert.Equal(2, adapter.GetRecordCount())
        ' Only t3 is left on pallet2 and only t2 on lot2, so each delete-by call reports 1 removed
        ' row.
        Assert.Equal(1, New iInventoryItemTrackingDataReader().DeleteByPalletID(pallet2))
        Assert.Equal(1, New iInventoryItemTrackingDataReader().DeleteByLotID(lot2))
        ' no pallet, no lot (0): saved, checked out and saved again
        Dim loose As New iInventoryItemTrackingDataSet
        ' Pallet and lot 0 name no saved row, yet the insert and the update below both go through,
        ' unlike key 99 in the foreign-key test, and the row reads back with 0 for both.
        Dim r4 = NewTracking(loose, "SN-004", "2024-03", 1, 0, 0)
        adapter.Update(loose)
        r4("Quantity") = 0
        r4("CheckOutQuantity") = 1
        adapter.Update(loose)
        Dim read = ReadAll(New iInventoryItemTrackingDataReader().OpenByInventoryItemTrackingID(r4.InventoryItemTrackingID)).Single()
        ' Columns 4, 6 and 7 read back 1, 0 and 0: the check-out quantity and the zeros given for
        ' pallet and lot.
        Assert.Equal({1L, 0L, 0L}, {CLng(read(4)), CLng(read(6)), CLng(read(7))})
        ' Only r4 remains on the stock, so deleting by inventory removes 1.
        Assert.Equal(1, New iInventoryItemTrackingDataReader().DeleteByInventoryID(inventoryID))
        its = New iItemTrackingDataSet
        itemAdapter.Fill(its, i1)
        ' The in-inventory flag of i1 is cleared and saved; column 2 of the reader then reads
        ' False.
        its.iItemTracking(0).IsInInventory = False
        itemAdapter.Update(its)
        Assert.False(CBool(ReadAll(New iItemTrackingDataReader().OpenByItemTrackingID(i1)).Single()(2)))
        ' The delete goes through the same set after its update, and then i2 goes by lot1, leaving
        ' no item-tracking rows.
        its.iItemTracking(0).Delete()
        itemAdapter.Update(its)
        Assert.Equal(1, New iItemTrackingDataReader().DeleteByLotID(lot1))
        Assert.Equal(0, itemAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingTrackingIsNotFound()
        ' Nothing is saved in this test, so key 99 matches no row in either table.
        Assert.Throws(Of iInventoryItemTrackingDataAdapter.iInventoryItemTrackingNotFoundException)(Sub() Factory.GetiInventoryItemTrackingDataAdapter().Fill(New iInventoryItemTrackingDataSet, 99))
        Assert.Throws(Of iItemTrackingDataAdapter.iItemTrackingNotFoundException)(Sub() Factory.GetiItemTrackingDataAdapter().Fill(New iItemTrackingDataSet, 99))
    End Sub

    <Fact>
    Public Sub TrackingChangedByAnotherIsRejected()
        SaveDependencies()
        Dim saved As New iInventoryItemTrackingDataSet
        Dim row = NewTracking(saved, "SN-001", "2024-01", 1, pallet1, lot1)
        Dim adapter = Factory.GetiInventoryItemTrackingDataAdapter()
        adapter.Update(saved)
        Dim mine As New iInventoryItemTrackingDataSet, theirs As New iInventoryItemTrackingDataSet
        adapter.Fill(mine, row.InventoryItemTrackingID)
        adapter.Fill(theirs, row.InventoryItemTrackingID)
        theirs.iInventoryItemTracking(0).PalletID = pallet2
        adapter.Update(theirs)
        mine.iInventoryItemTracking(0)("Quantity") = 0
        ' Theirs changed the pallet and mine only the quantity, yet mine is refused, so the check
        ' covers the row as read and not just the columns mine changed.
        Assert.Throws(Of iInventoryItemTrackingDataAdapter.iInventoryItemTrackingDataChangedException)(Sub() adapter.Update(mine))
        Dim items As New iItemTrackingDataSet
        Dim item = items.iItemTracking.AddiItemTrackingRow("IT-1", True, inventoryID, pallet1, lot1)
        Dim itemAdapter = Factory.GetiItemTrackingDataAdapter()
        itemAdapter.Update(items)
        Dim other As New iItemTrackingDataSet
        itemAdapter.Fill(other, item.ItemTrackingID)
        other.iItemTracking(0).IsInInventory = False
        itemAdapter.Update(other)
        ' items still holds the row as first saved, with IsInInventory True, while the stored row
        ' now has False, so deleting it is refused as well.
        item.Delete()
        Assert.Throws(Of iItemTrackingDataAdapter.iItemTrackingDataChangedException)(Sub() itemAdapter.Update(items))
    End Sub

    <Fact>
    Public Sub ReceivedTrackingCannotBeDeleted()
        SaveDependencies()
        Dim tracking As New iInventoryItemTrackingDataSet
        Dim row = NewTracking(tracking, "SN-001", "2024-01", 1, pallet1, lot1)
        Dim adapter = Factory.GetiInventoryItemTrackingDataAdapter()
        adapter.Update(tracking)
        Dim receipts As New iInventoryReceiveDataSet
        ' A receipt row pointing at the tracking row's key; once it is saved, the tracking row
        ' cannot be deleted.
        receipts.iInventoryReceive.AddiInventoryReceiveRow(Date.Today, "ann", row.InventoryItemTrackingID, 1, "PO-1", "Acme", "", "")
        Factory.GetiInventoryReceiveDataAdapter().Update(receipts)
        row.Delete()
        Assert.Throws(Of iInventoryItemTrackingDataAdapter.iInventoryReceiveInvalidDeleteException)(Sub() adapter.Update(tracking))
    End Sub

    <Fact>
    Public Sub TrackingOfMissingPalletLotOrStockIsRejected()
        SaveDependencies()
        Dim tracking As New iInventoryItemTrackingDataSet
        ' Pallet 99 and lot 99 are each tried in a set of their own, so each Update carries one
        ' bad reference and raises its own error.
        NewTracking(tracking, "SN-001", "2024-01", 1, 99, lot1)
        Assert.Throws(Of iInventoryItemTrackingDataAdapter.iPalletForeignKeyNotFoundException)(Sub() Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking))
        tracking = New iInventoryItemTrackingDataSet
        NewTracking(tracking, "SN-001", "2024-01", 1, pallet1, 99)
        Assert.Throws(Of iInventoryItemTrackingDataAdapter.iLotForeignKeyNotFoundException)(Sub() Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking))
        Dim items As New iItemTrackingDataSet
        ' An item-tracking row naming stock 99 is refused with the inventory foreign-key error.
        items.iItemTracking.AddiItemTrackingRow("IT-1", True, 99, pallet1, lot1)
        Assert.Throws(Of iItemTrackingDataAdapter.iInventoryForeignKeyNotFoundException)(Sub() Factory.GetiItemTrackingDataAdapter().Update(items))
    End Sub

    <Fact>
    Public Sub NothingDataSetIsRejected()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiInventoryItemTrackingDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiItemTrackingDataAdapter().Update(Nothing))
    End Sub

    <Fact>
    Public Sub ABlankPalletAndLotSearchFindsStockWithNeither()
        SaveDependencies()
        Dim tracking As New iInventoryItemTrackingDataSet
        ' One tracking row with no pallet or lot, 0 for both; it is the only tracking row on the
        ' stock in this test.
        Dim r = NewTracking(tracking, "SN-009", "2024-03", 1, 0, 0)
        Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking)
        Dim vw = Factory.GetvwInventoryItemTrackingDataAdapter()
        Dim vwSet As New vwInventoryItemTrackingDataSet
        ' Blank pallet and lot patterns still return the row that has neither.
        vw.Fill(vwSet, "PUMP", "", "", "", "", siteID, locationID)
        Assert.Equal({r.InventoryItemTrackingID}, IDs(vwSet.iInventoryItemTracking))
        Assert.Equal(1, vw.GetRecordCount("", "", "", "", "", siteID, locationID))
        ' A pallet pattern of PAL leaves that row out, so the count is 0.
        Assert.Equal(0, vw.GetRecordCount("", "", "PAL", "", "", siteID, locationID))
        ' Serial SN matches SN-009 while pallet and lot are blank.
        Assert.Single(ReadAll(New vwInventoryItemTrackingDataReader().Open("", "SN", "", "", "", siteID, locationID)))
    End Sub

    <Fact>
    Public Sub AFilteredViewCountsOnlyTheRowsItFills()
        SaveDependencies()
        Dim tracking As New iInventoryItemTrackingDataSet
        NewTracking(tracking, "SN-001", "2024-01", 1, pallet1, lot1)
        NewTracking(tracking, "SN-002", "2024-02", 1, pallet2, lot2)
        Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking)
        Dim byInv = Factory.GetvwInventoryItemTrackingByInventoryIDDataAdapter()
        ' The Filter condition on alias TM1 applies to GetRecordCount too: of the two rows on the
        ' stock only SN-002 passes, so the count is 1.
        byInv.Filter = "TM1.[SerialNumber] = 'SN-002'"
        Assert.Equal(1, byInv.GetRecordCount(inventoryID))
    End Sub

End Class
