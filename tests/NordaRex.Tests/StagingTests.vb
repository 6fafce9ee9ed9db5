''' <summary>
''' Tests the three staging tables, iTempInventory, iTempInventoryItemTracking and iTempItem,
''' through their adapters, readers and views. SaveStock builds the stock that staged rows point at:
''' it saves a site, a location, an item, an inventory row and a tracking row in dependency order,
''' and returns the inventory and tracking keys. Each Stage helper inserts one staged row and
''' returns its data set, so a test can read the key that Update wrote back and later change or
''' delete that same row. The main test reads two staged rows of each table through every Fill,
''' page, count, reader and view filter, then changes and deletes them until all three tables are
''' empty. The smaller tests check missing keys, rows changed by another copy, missing foreign keys
''' and a Nothing data set.
''' </summary>
Public Class StagingTests
    Inherits TestDatabase

    ''' <summary>Saves an item, a site and location, its stock row there and one tracked lot of it; returns the stock and tracking keys.</summary>
    Private Function SaveStock(ByVal itemNo As String, ByVal qty As Integer) As Long()
        ' The site is saved inside this call, so its key is ready to use as the location's SiteID.
        ' Each item number gets its own site and location name.
        Dim location = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "LocationName", "Bay " & itemNo, "SiteID", Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "Site " & itemNo))
        ' The inventory row ties the item to the location and records qty as the stock in hand.
        Dim inventoryID = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "ItemID", SaveItem(itemNo), "LocationID", location, "InventoryInStockQty", qty)
        ' Index 0 holds the inventory key and index 1 the tracking key. The tracking row carries
        ' the same quantity and a check-out quantity of 1.
        Return {inventoryID, Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "InventoryID", inventoryID, "SerialNumber", "SN-" & itemNo, "Quantity", qty, "CheckOutQuantity", 1)}
    End Function

    ''' <summary>
    ''' Inserts one staged inventory row and returns its data set, whose row holds the key that
    ''' Update wrote back.
    ''' </summary>
    Private Function StageInventory(ByVal inventoryID As Long, ByVal selected As Boolean) As iTempInventoryDataSet
        Dim ds As New iTempInventoryDataSet
        Dim r = ds.iTempInventory.NewiTempInventoryRow()
        r.InventoryID = inventoryID
        r("TempInventorySelected") = selected
        ds.iTempInventory.AddiTempInventoryRow(r)
        Factory.GetiTempInventoryDataAdapter().Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Stages one tracking row, which is always marked as selected.
    ''' </summary>
    Private Function StageTracking(ByVal trackingID As Long) As iTempInventoryItemTrackingDataSet
        Dim ds As New iTempInventoryItemTrackingDataSet
        Dim r = ds.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow()
        r.InventoryItemTrackingID = trackingID
        r("TempInventoryItemTrackingSelected") = True
        ds.iTempInventoryItemTracking.AddiTempInventoryItemTrackingRow(r)
        Factory.GetiTempInventoryItemTrackingDataAdapter().Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Stages one item row with qty as the selected quantity.
    ''' </summary>
    Private Function StageItem(ByVal trackingID As Long, ByVal qty As Integer) As iTempItemDataSet
        Dim ds As New iTempItemDataSet
        Dim r = ds.iTempItem.NewiTempItemRow()
        r.InventoryItemTrackingID = trackingID
        r("QuantitySelected") = qty
        ds.iTempItem.AddiTempItemRow(r)
        Factory.GetiTempItemDataAdapter().Update(ds)
        Return ds
    End Function

    <Fact>
    Public Sub StagedStockIsSavedReadThroughViewsAndReadersChangedAndDeleted()
        ' Two sets of stock: A1 with 5 in stock and B2 with 7. In each, index 0 is the inventory
        ' key and index 1 the tracking key.
        Dim a = SaveStock("A1", 5), b = SaveStock("B2", 7)

        ' iTempInventory and vwTempInventory
        Dim tiA = StageInventory(a(0), True), tiB = StageInventory(b(0), False)
        ' B's staged key is kept for the page, key and reader lookups below.
        Dim tiIDB = tiB.iTempInventory(0).TempInventoryID
        Dim tiAd = Factory.GetiTempInventoryDataAdapter()
        Assert.Equal(2, tiAd.GetRecordCount())
        Assert.Equal(1, tiAd.GetRecordCountByInventoryID(b(0)))
        Dim ti As New iTempInventoryDataSet
        tiAd.Fill(ti)
        Assert.Equal(2, ti.iTempInventory.Count)
        ' Offset 1 with count 1 skips A's staged row and returns B's.
        ti = New iTempInventoryDataSet : tiAd.FillPage(ti, 1, 1)
        Assert.Equal(tiIDB, ti.iTempInventory(0).TempInventoryID)
        ti = New iTempInventoryDataSet : tiAd.FillByInventoryID(ti, b(0))
        Assert.Equal(tiIDB, ti.iTempInventory(0).TempInventoryID)
        ' A's row was staged as selected, so the flag reads back as True.
        ti = New iTempInventoryDataSet : tiAd.FillPageByInventoryID(ti, a(0), 0, 5)
        Assert.True(CBool(ti.iTempInventory(0)("TempInventorySelected")))
        ti = New iTempInventoryDataSet : Assert.True(tiAd.FillByTempInventoryID(ti, tiIDB))
        Assert.Equal(b(0), ti.iTempInventory(0).InventoryID)
        Assert.Equal(2, ReadAll(New iTempInventoryDataReader().Open()).Count)
        ' Reader rows hold the staged key in column 0, the selected flag in column 1 and the
        ' inventory key in column 2.
        Assert.Equal(b(0), CLng(ReadAll(New iTempInventoryDataReader().OpenByTempInventoryID(tiIDB))(0)(2)))
        Assert.Equal(tiIDB, CLng(ReadAll(New iTempInventoryDataReader().OpenByInventoryID(b(0)))(0)(0)))
        Dim vti = Factory.GetvwTempInventoryDataAdapter()
        Assert.Equal(2, vti.GetRecordCount())
        Dim vt As New vwTempInventoryDataSet
        vti.FillPage(vt, 1, 1)
        ' The view joins each staged row to its stock, so the item number of the second row, B2,
        ' can be read here.
        Assert.Equal("B2", CStr(vt.iTempInventory(0)("ItemNo")))
        ' Filter takes a condition written against the view query's table aliases, here T3 for the
        ' item's ItemNo. It stays set on this adapter for the Fill that follows.
        vti.Filter = "T3.[ItemNo] = 'A1'"
        vt = New vwTempInventoryDataSet : vti.Fill(vt)
        ' Single fails unless the filter left exactly one row; 5 is A1's stock.
        Assert.Equal(5, CInt(vt.Tables(0).Rows.Cast(Of DataRow).Single()("InventoryInStockQty")))

        ' iTempInventoryItemTracking and vwTempInventoryItemTracking
        Dim ttA = StageTracking(a(1)), ttB = StageTracking(b(1))
        Dim ttIDB = ttB.iTempInventoryItemTracking(0).TempInventoryItemTrackingID
        Dim ttAd = Factory.GetiTempInventoryItemTrackingDataAdapter()
        Assert.Equal(2, ttAd.GetRecordCount())
        ' Each tracking key is staged once, so the count for A's tracking key is 1.
        Assert.Equal(1, ttAd.GetRecordCountByInventoryItemTrackingID(a(1)))
        Dim tt As New iTempInventoryItemTrackingDataSet
        ttAd.Fill(tt)
        Assert.Equal(2, tt.iTempInventoryItemTracking.Count)
        tt = New iTempInventoryItemTrackingDataSet : ttAd.FillPage(tt, 1, 1)
        Assert.Equal(ttIDB, tt.iTempInventoryItemTracking(0).TempInventoryItemTrackingID)
        tt = New iTempInventoryItemTrackingDataSet : ttAd.FillByInventoryItemTrackingID(tt, b(1))
        Assert.Equal(ttIDB, tt.iTempInventoryItemTracking(0).TempInventoryItemTrackingID)
        tt = New iTempInventoryItemTrackingDataSet : ttAd.FillPageByInventoryItemTrackingID(tt, b(1), 0, 1)
        Assert.Equal(ttIDB, tt.iTempInventoryItemTracking(0).TempInventoryItemTrackingID)
        tt = New iTempInventoryItemTrackingDataSet : Assert.True(ttAd.FillByTempInventoryItemTrackingID(tt, ttIDB))
        Assert.Equal(b(1), tt.iTempInventoryItemTracking(0).InventoryItemTrackingID)
        Assert.Equal(2, ReadAll(New iTempInventoryItemTrackingDataReader().Open()).Count)
        ' As with the inventory reader, column 2 holds the key of the referenced row, here the
        ' tracking key.
        Assert.Equal(b(1), CLng(ReadAll(New iTempInventoryItemTrackingDataReader().OpenByTempInventoryItemTrackingID(ttIDB))(0)(2)))
        Assert.Equal(ttIDB, CLng(ReadAll(New iTempInventoryItemTrackingDataReader().OpenByInventoryItemTrackingID(b(1)))(0)(0)))
        Dim vtta = Factory.GetvwTempInventoryItemTrackingDataAdapter()
        Assert.Equal(2, vtta.GetRecordCount())
        Dim vtt As New vwTempInventoryItemTrackingDataSet
        vtta.FillPage(vtt, 1, 1)
        Assert.Equal("SN-B2", CStr(vtt.Tables(0).Rows.Cast(Of DataRow).Single()("SerialNumber")))
        ' In this view, T2 is the alias that carries SerialNumber.
        vtta.Filter = "T2.[SerialNumber] = 'SN-A1'"
        vtt = New vwTempInventoryItemTrackingDataSet : vtta.Fill(vtt)
        ' The view also reaches the inventory row through the tracking row, so SN-A1 leads to A's
        ' inventory key.
        Assert.Equal(a(0), CLng(vtt.Tables(0).Rows.Cast(Of DataRow).Single()("InventoryID")))
        ' The reader takes the same kind of filter; in its rows, column 2 holds the staged
        ' tracking key.
        Dim vttr As New vwTempInventoryItemTrackingDataReader With {.Filter = "T2.[SerialNumber] = 'SN-B2'"}
        Assert.Equal(ttIDB, CLng(ReadAll(vttr.Open()).Single()(2)))

        ' iTempItem and vwTempItem
        Dim tmA = StageItem(a(1), 2), tmB = StageItem(b(1), 3)
        ' A's tracking row was staged with 2 selected and B's with 3, and the filters below use
        ' these quantities to tell the rows apart.
        Dim tmIDB = tmB.iTempItem(0).TempItemID
        Dim tmAd = Factory.GetiTempItemDataAdapter()
        Assert.Equal(2, tmAd.GetRecordCount())
        Assert.Equal(1, tmAd.GetRecordCountByInventoryItemTrackingID(b(1)))
        Dim tm As New iTempItemDataSet
        tmAd.Fill(tm)
        Assert.Equal(2, tm.iTempItem.Count)
        tm = New iTempItemDataSet : tmAd.FillPage(tm, 1, 1)
        Assert.Equal(tmIDB, tm.iTempItem(0).TempItemID)
        tm = New iTempItemDataSet : tmAd.FillByInventoryItemTrackingID(tm, b(1))
        Assert.Equal(3, CInt(tm.iTempItem(0)("QuantitySelected")))
        tm = New iTempItemDataSet : tmAd.FillPageByInventoryItemTrackingID(tm, a(1), 0, 1)
        Assert.Equal(2, CInt(tm.iTempItem(0)("QuantitySelected")))
        ' Fill with a key is this table's lookup overload, and it throws when the key is absent.
        tm = New iTempItemDataSet : tmAd.Fill(tm, tmIDB)
        Assert.Equal(b(1), tm.iTempItem(0).InventoryItemTrackingID)
        Assert.Equal(2, ReadAll(New iTempItemDataReader().Open()).Count)
        ' Column 1 of a reader row holds the selected quantity.
        Assert.Equal(3, Convert.ToInt32(ReadAll(New iTempItemDataReader().OpenByTempItemID(tmIDB))(0)(1)))
        Assert.Equal(tmIDB, CLng(ReadAll(New iTempItemDataReader().OpenByInventoryItemTrackingID(b(1)))(0)(0)))
        Dim vtma = Factory.GetvwTempItemDataAdapter()
        Assert.Equal(2, vtma.GetRecordCount())
        Dim vtm As New vwTempItemDataSet
        vtma.FillPage(vtm, 1, 1)
        Assert.Equal(tmIDB, CLng(vtm.Tables(0).Rows.Cast(Of DataRow).Single()("TempItemID")))
        ' TM1 is this view's alias for the staged item row.
        vtma.Filter = "TM1.[QuantitySelected] = 2"
        vtm = New vwTempItemDataSet : vtma.Fill(vtm)
        Assert.Equal(a(0), CLng(vtm.Tables(0).Rows.Cast(Of DataRow).Single()("InventoryID")))
        Dim vtmr As New vwTempItemDataReader With {.Filter = "TM1.[QuantitySelected] = 3"}
        ' Column 1 of the view reader holds the inventory key, reached through the tracking row,
        ' so quantity 3 leads to B's.
        Assert.Equal(b(0), CLng(ReadAll(vtmr.Open()).Single()(1)))

        ' change and delete
        tiB.iTempInventory(0)("TempInventorySelected") = True
        ' The same data set that staged B's row is updated again.
        tiAd.Update(tiB)
        Assert.True(CBool(ReadAll(New iTempInventoryDataReader().OpenByTempInventoryID(tiIDB))(0)(1)))
        ' A's row is deleted through its own data set, which leaves only B's.
        tiA.iTempInventory(0).Delete() : tiAd.Update(tiA)
        Assert.Equal(1, tiAd.GetRecordCount())
        ' DeleteByInventoryID returns the number of rows it removed, here B's one row.
        Assert.Equal(1, New iTempInventoryDataReader().DeleteByInventoryID(b(0)))
        ttB.iTempInventoryItemTracking(0)("TempInventoryItemTrackingSelected") = False
        ttAd.Update(ttB)
        Assert.False(CBool(ReadAll(New iTempInventoryItemTrackingDataReader().OpenByTempInventoryItemTrackingID(ttIDB))(0)(1)))
        ttA.iTempInventoryItemTracking(0).Delete() : ttAd.Update(ttA)
        Assert.Equal(1, ttAd.GetRecordCount())
        Assert.Equal(1, New iTempInventoryItemTrackingDataReader().DeleteByInventoryItemTrackingID(b(1)))
        tmB.iTempItem(0)("QuantitySelected") = 4
        tmAd.Update(tmB)
        Assert.Equal(4, Convert.ToInt32(ReadAll(New iTempItemDataReader().OpenByTempItemID(tmIDB))(0)(1)))
        tmA.iTempItem(0).Delete() : tmAd.Update(tmA)
        Assert.Equal(1, tmAd.GetRecordCount())
        Assert.Equal(1, New iTempItemDataReader().DeleteByInventoryItemTrackingID(b(1)))
        ' Each table has lost one row through its adapter and one through its reader, so all three
        ' are now empty.
        Assert.Equal(0, tmAd.GetRecordCount() + ttAd.GetRecordCount() + tiAd.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByAMissingKeyThrowsNotFound()
        ' Key 99 is not saved in this test, so each adapter's keyed Fill throws its not-found
        ' exception.
        Assert.Throws(Of iTempInventoryDataAdapter.iTempInventoryNotFoundException)(Sub() Factory.GetiTempInventoryDataAdapter().Fill(New iTempInventoryDataSet, 99))
        Assert.Throws(Of iTempInventoryItemTrackingDataAdapter.iTempInventoryItemTrackingNotFoundException)(Sub() Factory.GetiTempInventoryItemTrackingDataAdapter().Fill(New iTempInventoryItemTrackingDataSet, 99))
        Assert.Throws(Of iTempItemDataAdapter.iTempItemNotFoundException)(Sub() Factory.GetiTempItemDataAdapter().Fill(New iTempItemDataSet, 99))
    End Sub

    <Fact>
    Public Sub ARowChangedByAnotherSinceItWasReadIsNotOverwritten()
        Dim s = SaveStock("A1", 5)
        Dim ti = StageInventory(s(0), False), tiOther As New iTempInventoryDataSet
        ' A second copy of the same staged row is read and saved first.
        Factory.GetiTempInventoryDataAdapter().Fill(tiOther, ti.iTempInventory(0).TempInventoryID)
        tiOther.iTempInventory(0)("TempInventorySelected") = True
        Factory.GetiTempInventoryDataAdapter().Update(tiOther)
        ' A delete from the stale copy is rejected in the same way as a stale change.
        ti.iTempInventory(0).Delete()
        Assert.Throws(Of iTempInventoryDataAdapter.iTempInventoryDataChangedException)(Sub() Factory.GetiTempInventoryDataAdapter().Update(ti))

        Dim tt = StageTracking(s(1)), ttOther As New iTempInventoryItemTrackingDataSet
        Factory.GetiTempInventoryItemTrackingDataAdapter().Fill(ttOther, tt.iTempInventoryItemTracking(0).TempInventoryItemTrackingID)
        ttOther.iTempInventoryItemTracking(0)("TempInventoryItemTrackingSelected") = False
        Factory.GetiTempInventoryItemTrackingDataAdapter().Update(ttOther)
        tt.iTempInventoryItemTracking(0)("TempInventoryItemTrackingSelected") = True
        Assert.Throws(Of iTempInventoryItemTrackingDataAdapter.iTempInventoryItemTrackingDataChangedException)(Sub() Factory.GetiTempInventoryItemTrackingDataAdapter().Update(tt))

        Dim tm = StageItem(s(1), 2), tmOther As New iTempItemDataSet
        Factory.GetiTempItemDataAdapter().Fill(tmOther, tm.iTempItem(0).TempItemID)
        tmOther.iTempItem(0)("QuantitySelected") = 3
        Factory.GetiTempItemDataAdapter().Update(tmOther)
        tm.iTempItem(0)("QuantitySelected") = 4
        Assert.Throws(Of iTempItemDataAdapter.iTempItemDataChangedException)(Sub() Factory.GetiTempItemDataAdapter().Update(tm))
        ' The other copy's quantity of 3 stays stored; the rejected 4 never reached the table.
        Assert.Equal(3, Convert.ToInt32(ReadAll(New iTempItemDataReader().Open()).Single()(1)))
    End Sub

    <Fact>
    Public Sub StagingARowForMissingStockThrowsForeignKeyNotFound()
        ' Key 99 names no saved inventory or tracking row, so each insert fails its foreign-key
        ' check.
        Assert.Throws(Of iTempInventoryDataAdapter.iInventoryForeignKeyNotFoundException)(Sub() StageInventory(99, True))
        Assert.Throws(Of iTempInventoryItemTrackingDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException)(Sub() StageTracking(99))
        Assert.Throws(Of iTempItemDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException)(Sub() StageItem(99, 1))
        ' The rejected insert left no staged item row behind.
        Assert.Equal(0, Factory.GetiTempItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        ' Each adapter refuses Nothing with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTempInventoryDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTempInventoryItemTrackingDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTempItemDataAdapter().Update(Nothing))
    End Sub

End Class
