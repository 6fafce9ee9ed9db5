''' <summary>
''' Checks transfers of tracked stock and prebuilt transfers of items through their adapters, the
''' views over them and their data readers. It then covers changes, deletes, and the exceptions for
''' a missing key, a stale row, a missing tracking parent and a Nothing dataset. SaveTracking builds
''' the chain a transfer needs: a site, a location, stock of the item and a tracked serial, each
''' saved before its key is read for the next row. The main test saves three transfers and three
''' prebuilt transfers once. Each later assertion counts on the rows left by the steps above it.
''' </summary>
Public Class TransferTests
    Inherits TestDatabase

    ''' <summary>Adds a row to the table with the given column/value pairs.</summary>
    ''' <summary>Saves stock of the item at a new location and a tracked serial of it.</summary>
    Private Function SaveTracking(ByVal itemID As Long, ByVal serial As String) As Long
        ' Every call stores a new site and location even with the same names, so two calls give
        ' two separate stock rows.
        Dim sites As New iSiteDataSet
        Dim site = AddRow(sites.iSite, "SiteName", "North")
        Factory.GetiSiteDataAdapter().Update(sites)
        Dim locations As New iLocationDataSet
        ' site("SiteID") is read only after the site's Update, and likewise for each parent below,
        ' so each child row names the key the Update gave its parent.
        Dim location = AddRow(locations.iLocation, "LocationName", "Bay 1", "SiteID", site("SiteID"))
        Factory.GetiLocationDataAdapter().Update(locations)
        Dim stock As New iInventoryDataSet
        Dim inventory = AddRow(stock.iInventory, "InventoryInStockQty", 10, "InventoryMinStockQty", 1, "InventoryMaxStockQty", 20, "InventoryReorderStockQty", 5,
                               "InventoryPackedQty", 0, "InventoryItemTrackingSelect", True, "ItemID", itemID, "LocationID", location("LocationID"))
        Factory.GetiInventoryDataAdapter().Update(stock)
        Dim tracking As New iInventoryItemTrackingDataSet
        Dim row = AddRow(tracking.iInventoryItemTracking, "SerialNumber", serial, "DateCode", "2405", "Quantity", 1, "CheckOutQuantity", 0, "InventoryID", inventory("InventoryID"))
        Factory.GetiInventoryItemTrackingDataAdapter().Update(tracking)
        ' The tracking key is read from the row once its Update has filled it.
        Return CLng(row("InventoryItemTrackingID"))
    End Function

    <Fact>
    Public Sub TransfersComeBackThroughEveryViewAndReader()
        ' item1 (A1) is tracked as S1 and item2 (B2) as S2.
        Dim item1 = SaveItem("A1"), item2 = SaveItem("B2")
        Dim track1 = SaveTracking(item1, "S1"), track2 = SaveTracking(item2, "S2")

        Dim transfers As New iTransferDataSet
        ' Quantities 1 and 2 go to track1 and quantity 3 to track2, all saved by one Update; t1's
        ' key is read only afterwards.
        Dim t1 = AddRow(transfers.iTransfer, "TransferQty", 1, "InventoryItemTrackingID", track1)
        AddRow(transfers.iTransfer, "TransferQty", 2, "InventoryItemTrackingID", track1)
        AddRow(transfers.iTransfer, "TransferQty", 3, "InventoryItemTrackingID", track2)
        Dim transferAdapter = Factory.GetiTransferDataAdapter()
        transferAdapter.Update(transfers)
        Dim transfer1 = CLng(t1("TransferID"))
        Assert.True(transfer1 > 0)

        Dim prebuilt As New iPreBuiltTransferDataSet
        ' Prebuilt quantities 4 and 6 are for item1, and 5 is for item2.
        Dim p1 = AddRow(prebuilt.iPreBuiltTransfer, "PreBuiltQuantity", 4, "ItemID", item1)
        AddRow(prebuilt.iPreBuiltTransfer, "PreBuiltQuantity", 5, "ItemID", item2)
        AddRow(prebuilt.iPreBuiltTransfer, "PreBuiltQuantity", 6, "ItemID", item1)
        Dim prebuiltAdapter = Factory.GetiPreBuiltTransferDataAdapter()
        prebuiltAdapter.Update(prebuilt)
        Dim prebuilt1 = CLng(p1("PreBuiltTransferID"))

        ' iTransfer adapter
        Assert.Equal(3, transferAdapter.GetRecordCount())
        Dim tds As New iTransferDataSet
        transferAdapter.Fill(tds)
        Assert.Equal(3, tds.iTransfer.Count)
        tds = New iTransferDataSet
        ' The first number is a zero-based row offset and the second a row count: offset 2 with
        ' room for 5 leaves only the third transfer, quantity 3.
        transferAdapter.FillPage(tds, 2, 5)
        Assert.Equal(3, CInt(tds.iTransfer(0)("TransferQty")))
        tds = New iTransferDataSet
        ' FillByTransferID returns True when found, while Fill with a key, used next, throws when
        ' the row is absent.
        Assert.True(transferAdapter.FillByTransferID(tds, transfer1))
        Assert.Equal(track1, CLng(tds.iTransfer(0)("InventoryItemTrackingID")))
        tds = New iTransferDataSet
        transferAdapter.Fill(tds, transfer1)
        Assert.Equal(1, CInt(tds.iTransfer(0)("TransferQty")))
        Assert.Equal(2, transferAdapter.GetRecordCountByInventoryItemTrackingID(track1))
        tds = New iTransferDataSet
        transferAdapter.FillByInventoryItemTrackingID(tds, track1)
        Assert.Equal(2, tds.iTransfer.Count)
        tds = New iTransferDataSet
        ' track1 has quantities 1 and 2; offset 1, count 1 gives 2.
        transferAdapter.FillPageByInventoryItemTrackingID(tds, track1, 1, 1)
        Assert.Equal(2, CInt(tds.iTransfer(0)("TransferQty")))

        ' iPreBuiltTransfer adapter
        Assert.Equal(3, prebuiltAdapter.GetRecordCount())
        Dim pds As New iPreBuiltTransferDataSet
        prebuiltAdapter.Fill(pds)
        Assert.Equal(3, pds.iPreBuiltTransfer.Count)
        pds = New iPreBuiltTransferDataSet
        ' Offset 1 is the second prebuilt row, quantity 5.
        prebuiltAdapter.FillPage(pds, 1, 1)
        Assert.Equal(5, CInt(pds.iPreBuiltTransfer(0)("PreBuiltQuantity")))
        pds = New iPreBuiltTransferDataSet
        Assert.True(prebuiltAdapter.FillByPreBuiltTransferID(pds, prebuilt1))
        Assert.Equal(item1, CLng(pds.iPreBuiltTransfer(0)("ItemID")))
        pds = New iPreBuiltTransferDataSet
        prebuiltAdapter.Fill(pds, prebuilt1)
        Assert.Equal(4, CInt(pds.iPreBuiltTransfer(0)("PreBuiltQuantity")))
        Assert.Equal(2, prebuiltAdapter.GetRecordCountByItemID(item1))
        pds = New iPreBuiltTransferDataSet
        prebuiltAdapter.FillByItemID(pds, item1)
        Assert.Equal(2, pds.iPreBuiltTransfer.Count)
        pds = New iPreBuiltTransferDataSet
        ' item1's rows are quantities 4 and 6; offset 1 gives 6.
        prebuiltAdapter.FillPageByItemID(pds, item1, 1, 1)
        Assert.Equal(6, CInt(pds.iPreBuiltTransfer(0)("PreBuiltQuantity")))

        ' Views
        Dim vw = Factory.GetvwTransferDataAdapter()
        Assert.Equal(3, vw.GetRecordCount())
        Dim vds As New vwTransferDataSet
        vw.Fill(vds)
        Assert.Equal(3, vds.iTransfer.Count)
        ' The view row also carries the tracking serial and the item number, so the third row, the
        ' quantity-3 transfer on track2, reads S2 and B2.
        Assert.Equal("S2", CStr(vds.iTransfer(2)("SerialNumber")))
        Assert.Equal("B2", CStr(vds.iTransfer(2)("ItemNo")))
        vds = New vwTransferDataSet
        vw.FillPage(vds, 1, 1)
        Assert.Equal(1, vds.iTransfer.Count)
        Assert.Equal(2, CInt(vds.iTransfer(0)("TransferQty")))

        Dim vwByTracking = Factory.GetvwTransferByInventoryItemTrackingIDDataAdapter()
        ' This view's adapter takes the tracking key as Integer, so CInt narrows the Long; a key
        ' above Integer.MaxValue would throw OverflowException here.
        Assert.Equal(2, vwByTracking.GetRecordCount(CInt(track1)))
        Dim vbt As New vwTransferByInventoryItemTrackingIDDataSet
        vwByTracking.Fill(vbt, CInt(track1))
        Assert.Equal(2, vbt.iTransfer.Count)
        vbt = New vwTransferByInventoryItemTrackingIDDataSet
        vwByTracking.FillPage(vbt, CInt(track1), 1, 1)
        ' Offset 1 of track1's transfers is the quantity-2 row. It is expected to carry transfer1
        ' + 1, which relies on the single Update assigning consecutive keys in the order the rows
        ' were added.
        Assert.Equal(transfer1 + 1, CLng(vbt.iTransfer(0)("TransferID")))

        Dim vwPre = Factory.GetvwPreBuiltTransferDataAdapter()
        Assert.Equal(3, vwPre.GetRecordCount())
        Dim vpds As New vwPreBuiltTransferDataSet
        vwPre.Fill(vpds)
        Assert.Equal(3, vpds.iPreBuiltTransfer.Count)
        ' Row 1 is the quantity-5 prebuilt transfer for item2, hence B2.
        Assert.Equal("B2", CStr(vpds.iPreBuiltTransfer(1)("ItemNo")))
        vpds = New vwPreBuiltTransferDataSet
        vwPre.FillPage(vpds, 2, 1)
        Assert.Equal(6, CInt(vpds.iPreBuiltTransfer(0)("PreBuiltQuantity")))

        ' Readers
        Assert.Equal(3, ReadAll(New iTransferDataReader().Open()).Count)
        ' Column 1 is the quantity in both the transfer and prebuilt readers. Column 6 of the
        ' transfer view reader is the serial, and column 2 of the prebuilt view reader is the item
        ' number.
        Assert.Equal(1, CInt(ReadAll(New iTransferDataReader().OpenByTransferID(transfer1))(0)(1)))
        Assert.Equal(2, ReadAll(New iTransferDataReader().OpenByInventoryItemTrackingID(track1)).Count)
        Assert.Equal(3, ReadAll(New iPreBuiltTransferDataReader().Open()).Count)
        Assert.Equal(4, CInt(ReadAll(New iPreBuiltTransferDataReader().OpenByPreBuiltTransferID(prebuilt1))(0)(1)))
        Assert.Equal(2, ReadAll(New iPreBuiltTransferDataReader().OpenByItemID(item1)).Count)
        Assert.Equal("S2", CStr(ReadAll(New vwTransferDataReader().Open())(2)(6)))
        Assert.Equal(2, ReadAll(New vwTransferByInventoryItemTrackingIDDataReader().Open(CInt(track1))).Count)
        Assert.Equal("B2", CStr(ReadAll(New vwPreBuiltTransferDataReader().Open())(1)(2)))

        ' Change one, delete one
        tds = New iTransferDataSet
        ' Each change reads the row into a new dataset, sets quantity 9 and saves it; the reader
        ' then confirms the stored value.
        transferAdapter.Fill(tds, transfer1)
        tds.iTransfer(0)("TransferQty") = 9
        transferAdapter.Update(tds)
        Assert.Equal(9, CInt(ReadAll(New iTransferDataReader().OpenByTransferID(transfer1))(0)(1)))
        pds = New iPreBuiltTransferDataSet
        prebuiltAdapter.Fill(pds, prebuilt1)
        pds.iPreBuiltTransfer(0)("PreBuiltQuantity") = 9
        prebuiltAdapter.Update(pds)
        Assert.Equal(9, CInt(ReadAll(New iPreBuiltTransferDataReader().OpenByPreBuiltTransferID(prebuilt1))(0)(1)))

        ' Deleting transfer1 leaves quantities 2 and 3; deleting prebuilt1 below leaves 5 and 6.
        tds = New iTransferDataSet
        transferAdapter.Fill(tds, transfer1)
        tds.iTransfer(0).Delete()
        transferAdapter.Update(tds)
        Assert.Equal(2, transferAdapter.GetRecordCount())
        pds = New iPreBuiltTransferDataSet
        prebuiltAdapter.Fill(pds, prebuilt1)
        pds.iPreBuiltTransfer(0).Delete()
        prebuiltAdapter.Update(pds)
        Assert.Equal(2, prebuiltAdapter.GetRecordCount())

        ' The readers' deletes
        Assert.Equal(1, New iTransferDataReader().DeleteByInventoryItemTrackingID(track1))
        Assert.Equal(1, New iPreBuiltTransferDataReader().DeleteByItemID(item1))
        Assert.Equal(1, transferAdapter.GetRecordCount())
        Assert.Equal(1, prebuiltAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingTransferThrowsNotFound()
        ' 99L names no stored transfer, so Fill by key throws not-found.
        Assert.Throws(Of iTransferDataAdapter.iTransferNotFoundException)(Sub() Factory.GetiTransferDataAdapter().Fill(New iTransferDataSet, 99L))
    End Sub

    <Fact>
    Public Sub TransferChangedByAnotherSinceReadThrowsDataChanged()
        Dim transfers As New iTransferDataSet
        ' The tracking chain is built inline for this one transfer; both datasets below then read
        ' the same stored version.
        Dim row = AddRow(transfers.iTransfer, "TransferQty", 1, "InventoryItemTrackingID", SaveTracking(SaveItem("A1"), "S1"))
        Factory.GetiTransferDataAdapter().Update(transfers)
        Dim id = CLng(row("TransferID"))
        Dim mine As New iTransferDataSet, theirs As New iTransferDataSet
        Factory.GetiTransferDataAdapter().Fill(mine, id)
        Factory.GetiTransferDataAdapter().Fill(theirs, id)
        theirs.iTransfer(0)("TransferQty") = 2
        Factory.GetiTransferDataAdapter().Update(theirs)
        mine.iTransfer(0)("TransferQty") = 3
        ' theirs was saved first, so mine's copy is stale and its update is refused.
        Assert.Throws(Of iTransferDataAdapter.iTransferDataChangedException)(Sub() Factory.GetiTransferDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub TransferForMissingTrackingThrowsForeignKeyNotFound()
        Dim transfers As New iTransferDataSet
        AddRow(transfers.iTransfer, "TransferQty", 1, "InventoryItemTrackingID", 99L)
        ' Tracking key 99L names no row, so the insert is refused and the count stays 0.
        Assert.Throws(Of iTransferDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException)(Sub() Factory.GetiTransferDataAdapter().Update(transfers))
        Assert.Equal(0, Factory.GetiTransferDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateWithoutDataSetThrows()
        ' A Nothing dataset is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTransferDataAdapter().Update(Nothing))
    End Sub

End Class
