''' <summary>Lots, pallets and date codes.</summary>
Public Class LotTests
    Inherits TestDatabase

    ''' <summary>
    ''' Saves one lot per name in a single Update and returns the new LotIDs in the order the names
    ''' were given. The keys are read from the rows after Update, so this depends on the adapter
    ''' writing each generated key back into its row. Only LotDescription is set, so every other
    ''' column keeps whatever the typed row starts with.
    ''' </summary>
    Private Function SaveLots(ParamArray names As String()) As Long()
        Dim ds As New iLotDataSet
        For Each name As String In names
            Dim row = ds.iLot.NewiLotRow()
            row("LotDescription") = name
            ds.iLot.Rows.Add(row)
        Next
        Factory.GetiLotDataAdapter().Update(ds)
        Return ds.iLot.Rows.Cast(Of iLotDataSet.iLotRow)().Select(Function(r) r.LotID).ToArray()
    End Function

    ''' <summary>
    ''' Same pattern as SaveLots, for pallets: one row per name, one Update, and the PalletIDs read
    ''' back from the rows in name order.
    ''' </summary>
    Private Function SavePallets(ParamArray names As String()) As Long()
        Dim ds As New iPalletDataSet
        For Each name As String In names
            Dim row = ds.iPallet.NewiPalletRow()
            row("PalletDescription") = name
            ds.iPallet.Rows.Add(row)
        Next
        Factory.GetiPalletDataAdapter().Update(ds)
        Return ds.iPallet.Rows.Cast(Of iPalletDataSet.iPalletRow)().Select(Function(r) r.PalletID).ToArray()
    End Function

    <Fact>
    Public Sub LotsPalletsAndDateCodesAreSavedReadChangedAndDeleted()
        ' The three names differ, so each by-name lookup below matches one lot. lots(0), lots(1)
        ' and lots(2) follow insertion order, which the page assertions rely on.
        Dim lots = SaveLots("L-100", "L-200", "X-300")
        Dim pallets = SavePallets("P-1", "P-2")
        Dim codes As New iDateCodeDataSet
        ' The second argument is the active flag, read back later as DateCodeIsActive. The January
        ' code is active; the February one, whose key is kept in feb, is not.
        codes.iDateCode.AddiDateCodeRow("2024-01", True)
        codes.iDateCode.AddiDateCodeRow("2024-02", False)
        Dim codeAdapter = Factory.GetiDateCodeDataAdapter()
        codeAdapter.Update(codes)
        Dim feb = codes.iDateCode(1).DateCodeID

        ' iLot, vwLot, vwLotByLotName
        Dim lotAdapter = Factory.GetiLotDataAdapter()
        Dim lotSet As New iLotDataSet
        lotAdapter.Fill(lotSet)
        Assert.Equal(3, lotSet.iLot.Count)
        lotSet = New iLotDataSet
        ' FillByLotID returns True when the key is found, unlike Fill with a key, which throws
        ' when it is missing (see MissingLotIsNotFound).
        Assert.True(lotAdapter.FillByLotID(lotSet, lots(1)))
        Assert.Equal("L-200", CStr(lotSet.iLot(0)("LotDescription")))
        lotSet = New iLotDataSet
        ' These assertions expect the two numbers to be a zero-based start row and a row limit.
        ' Start 2 with limit 2 over three lots leaves only the third lot, lots(2), so the count is
        ' 1.
        lotAdapter.FillPage(lotSet, 2, 2)
        Assert.Equal(lots(2), lotSet.iLot(0).LotID)
        Assert.Equal(1, lotSet.iLot.Count)
        ' GetRecordCount counts every row, whatever page was filled before.
        Assert.Equal(3, lotAdapter.GetRecordCount())
        Dim vwLot = Factory.GetvwLotDataAdapter()
        Dim vwLotSet As New vwLotDataSet
        vwLot.Fill(vwLotSet)
        Assert.Equal(3, vwLotSet.iLot.Count)
        vwLotSet = New vwLotDataSet
        ' Start 1 with limit 1 gives only the second lot, lots(1).
        vwLot.FillPage(vwLotSet, 1, 1)
        Assert.Equal(lots(1), CLng(vwLotSet.iLot(0)("LotID")))
        Assert.Equal(1, vwLotSet.iLot.Count)
        Assert.Equal(3, vwLot.GetRecordCount())
        Dim lotByName = Factory.GetvwLotByLotNameDataAdapter()
        Dim lotByNameSet As New vwLotByLotNameDataSet
        ' Filtering by "L-200" yields one row, lots(1), so neither "L-100" nor "X-300" is matched.
        lotByName.Fill(lotByNameSet, "L-200")
        Assert.Equal(lots(1), CLng(lotByNameSet.iLot(0)("LotID")))
        Assert.Equal(1, lotByNameSet.iLot.Count)
        lotByNameSet = New vwLotByLotNameDataSet
        ' Start 0 with limit 1 within the "X-300" filter gives its only row.
        lotByName.FillPage(lotByNameSet, "X-300", 0, 1)
        Assert.Equal(lots(2), CLng(lotByNameSet.iLot(0)("LotID")))
        Assert.Equal(1, lotByName.GetRecordCount("L-100"))
        ' Single fails unless the reader returns exactly one row. Column 0 of that row is the
        ' LotID.
        Assert.Equal(lots(0), CLng(ReadAll(New vwLotByLotNameDataReader().Open("L-100")).Single()(0)))

        ' iPallet, vwPallet, vwPalletByPalletName
        Dim palletAdapter = Factory.GetiPalletDataAdapter()
        Dim palletSet As New iPalletDataSet
        palletAdapter.Fill(palletSet)
        Assert.Equal(2, palletSet.iPallet.Count)
        palletSet = New iPalletDataSet
        Assert.True(palletAdapter.FillByPalletID(palletSet, pallets(1)))
        Assert.Equal("P-2", CStr(palletSet.iPallet(0)("PalletDescription")))
        palletSet = New iPalletDataSet
        ' Start 1 with limit 1 over the two pallets gives the second one.
        palletAdapter.FillPage(palletSet, 1, 1)
        Assert.Equal(pallets(1), palletSet.iPallet(0).PalletID)
        Assert.Equal(2, palletAdapter.GetRecordCount())
        Assert.Equal(2, ReadAll(New iPalletDataReader().Open()).Count)
        ' Column 1 of an iPallet reader row holds the description; column 0 holds the key.
        Assert.Equal("P-1", CStr(ReadAll(New iPalletDataReader().OpenByPalletID(pallets(0))).Single()(1)))
        Dim vwPallet = Factory.GetvwPalletDataAdapter()
        Dim vwPalletSet As New vwPalletDataSet
        vwPallet.Fill(vwPalletSet)
        Assert.Equal(2, vwPalletSet.iPallet.Count)
        vwPalletSet = New vwPalletDataSet
        vwPallet.FillPage(vwPalletSet, 1, 1)
        Assert.Equal(pallets(1), CLng(vwPalletSet.iPallet(0)("PalletID")))
        Assert.Equal(2, vwPallet.GetRecordCount())
        Dim palletByName = Factory.GetvwPalletByPalletNameDataAdapter()
        Dim palletByNameSet As New vwPalletByPalletNameDataSet
        palletByName.Fill(palletByNameSet, "P-2")
        Assert.Equal(pallets(1), palletByNameSet.iPallet(0).PalletID)
        palletByNameSet = New vwPalletByPalletNameDataSet
        palletByName.FillPage(palletByNameSet, "P-1", 0, 1)
        Assert.Equal(pallets(0), palletByNameSet.iPallet(0).PalletID)
        Assert.Equal(1, palletByName.GetRecordCount("P-1"))

        ' iDateCode
        Dim codeSet As New iDateCodeDataSet
        codeAdapter.Fill(codeSet)
        Assert.Equal(2, codeSet.iDateCode.Count)
        codeSet = New iDateCodeDataSet
        ' feb was saved inactive, so the filled row must show DateCodeIsActive False.
        Assert.True(codeAdapter.FillByDateCodeID(codeSet, feb))
        Assert.False(codeSet.iDateCode(0).DateCodeIsActive)
        codeSet = New iDateCodeDataSet
        codeAdapter.FillPage(codeSet, 1, 1)
        Assert.Equal("2024-02", codeSet.iDateCode(0).DateCodeDescription)
        Assert.Equal(2, codeAdapter.GetRecordCount())
        Assert.Equal(2, ReadAll(New iDateCodeDataReader().Open()).Count)
        ' Column 1 of a date-code reader row is the description; column 2, checked further down,
        ' is the active flag.
        Assert.Equal("2024-02", CStr(ReadAll(New iDateCodeDataReader().OpenByDateCodeID(feb)).Single()(1)))

        ' change one of each, delete one of each
        lotSet = New iLotDataSet
        ' Fill with a key loads just that lot into a fresh set, so the Update below touches only
        ' this row.
        lotAdapter.Fill(lotSet, lots(0))
        lotSet.iLot(0)("LotDescription") = "L-101"
        lotAdapter.Update(lotSet)
        ' The rename is checked through the by-name view: "L-101" now matches one row.
        Assert.Equal(1, lotByName.GetRecordCount("L-101"))
        ' The same row is then deleted and sent in a second Update, taking the count from 3 to 2.
        ' This relies on the first Update leaving the row's read values equal to the stored ones.
        lotSet.iLot(0).Delete()
        lotAdapter.Update(lotSet)
        Assert.Equal(2, lotAdapter.GetRecordCount())
        palletSet = New iPalletDataSet
        ' Same rename-then-delete sequence on the first pallet, taking the pallets from 2 to 1.
        palletAdapter.Fill(palletSet, pallets(0))
        palletSet.iPallet(0)("PalletDescription") = "P-9"
        palletAdapter.Update(palletSet)
        Assert.Equal(1, palletByName.GetRecordCount("P-9"))
        palletSet.iPallet(0).Delete()
        palletAdapter.Update(palletSet)
        Assert.Equal(1, palletAdapter.GetRecordCount())
        codeSet = New iDateCodeDataSet
        codeAdapter.Fill(codeSet, feb)
        ' Flips feb to active and confirms it through a reader before deleting it, which leaves
        ' only the January code.
        codeSet.iDateCode(0).DateCodeIsActive = True
        codeAdapter.Update(codeSet)
        Assert.True(CBool(ReadAll(New iDateCodeDataReader().OpenByDateCodeID(feb)).Single()(2)))
        codeSet.iDateCode(0).Delete()
        codeAdapter.Update(codeSet)
        Assert.Equal(1, codeAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingLotIsNotFound()
        ' Key 99 is taken to be unused. Fill with a key throws the adapter's not-found exception
        ' rather than leaving the set empty.
        Assert.Throws(Of iLotDataAdapter.iLotNotFoundException)(Sub() Factory.GetiLotDataAdapter().Fill(New iLotDataSet, 99))
    End Sub

    <Fact>
    Public Sub PalletChangedByAnotherIsRejected()
        Dim id = SavePallets("P-1")(0)
        Dim adapter = Factory.GetiPalletDataAdapter()
        ' Two independent copies of the same pallet row, both read before any change.
        Dim mine As New iPalletDataSet, theirs As New iPalletDataSet
        adapter.Fill(mine, id)
        adapter.Fill(theirs, id)
        theirs.iPallet(0)("PalletDescription") = "Theirs"
        ' Saving theirs first changes the stored row, so mine now holds stale values.
        adapter.Update(theirs)
        ' A delete is checked against the values read, just as an edit is, so deleting the stale
        ' copy raises the data-changed exception.
        mine.iPallet(0).Delete()
        Assert.Throws(Of iPalletDataAdapter.iPalletDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub LotStillTrackedCannotBeDeleted()
        Dim id = SaveLots("L-100")(0)
        ' Builds a site, a location in it, a stock row for a new item at that location and a
        ' tracking row that points at the lot. Each Save returns the new key, which becomes the
        ' parent key of the next row.
        Dim siteID = Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "North")
        Dim locationID = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "SiteID", siteID)
        Dim inventoryID = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "ItemID", SaveItem("A1"), "LocationID", locationID)
        Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "InventoryID", inventoryID, "LotID", id)
        Dim adapter = Factory.GetiLotDataAdapter()
        Dim ds As New iLotDataSet
        adapter.Fill(ds, id)
        ds.iLot(0).Delete()
        ' The lot is still referenced by the tracking row, so the delete is refused with an
        ' exception named after the referencing table.
        Assert.Throws(Of iLotDataAdapter.iInventoryItemTrackingInvalidDeleteException)(Sub() adapter.Update(ds))
    End Sub

    <Fact>
    Public Sub NothingDataSetIsRejected()
        ' Passing Nothing instead of a data set raises ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiLotDataAdapter().Update(Nothing))
    End Sub

End Class
