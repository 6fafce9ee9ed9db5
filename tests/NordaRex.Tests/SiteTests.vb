''' <summary>Sites and locations.</summary>
Public Class SiteTests
    Inherits TestDatabase

    ''' <summary>Saves sites named as given and returns their keys.</summary>
    Private Function SaveSites(ParamArray names As String()) As Long()
        Dim ds As New iSiteDataSet
        For Each name As String In names
            ds.iSite.AddiSiteRow(name)
        Next
        ' One Update inserts every Added row. The keys read on the next line are the ones the
        ' adapter writes back into the rows, so they come out in the same order as the names.
        Factory.GetiSiteDataAdapter().Update(ds)
        Return ds.iSite.Rows.Cast(Of iSiteDataSet.iSiteRow)().Select(Function(r) r.SiteID).ToArray()
    End Function

    ''' <summary>Saves one location of a site and returns its key.</summary>
    Private Function SaveLocation(name As String, siteID As Long) As Long
        Dim ds As New iLocationDataSet
        ' The name is set through the column indexer and the site through the typed property. An
        ' unknown site key makes Update throw the foreign-key exception that
        ' LocationOfMissingSiteIsRejected checks.
        Dim row = ds.iLocation.NewiLocationRow()
        row("LocationName") = name
        row.SiteID = siteID
        ds.iLocation.AddiLocationRow(row)
        Factory.GetiLocationDataAdapter().Update(ds)
        ' LocationID is read after Update, so it is the key the adapter wrote back into the row.
        Return row.LocationID
    End Function

    <Fact>
    Public Sub SitesAndLocationsAreSavedReadChangedAndDeleted()
        ' Two sites and three locations, two at North and one at South, are the data that every
        ' count below is checked against.
        Dim sites = SaveSites("North", "South")
        Dim north = sites(0), south = sites(1)
        Dim bayA = SaveLocation("Bay A", north), bayB = SaveLocation("Bay B", north), dock = SaveLocation("Dock", south)
        ' Keys are expected to grow in save order, and the ordering and paging checks further down
        ' rely on that.
        Assert.True(bayA > 0 AndAlso bayB > bayA AndAlso dock > bayB)

        ' iSite: adapter and reader
        Dim siteAdapter = Factory.GetiSiteDataAdapter()
        Dim siteSet As New iSiteDataSet
        siteAdapter.Fill(siteSet)
        ' Fill with no key returns every site in key order, so North comes before South.
        Assert.Equal({"North", "South"}, siteSet.iSite.Rows.Cast(Of DataRow)().Select(Function(r) r("SiteName")))
        siteSet = New iSiteDataSet
        ' FillBySiteID returns True when the key exists.
        Assert.True(siteAdapter.FillBySiteID(siteSet, south))
        Assert.Equal("South", siteSet.iSite(0).SiteName)
        siteSet = New iSiteDataSet
        ' The two numbers act as a starting row offset and a row count: offset 1 with count 1
        ' skips North and returns only South.
        siteAdapter.FillPage(siteSet, 1, 1)
        Assert.Equal(south, siteSet.iSite(0).SiteID)
        Assert.Equal(2, siteAdapter.GetRecordCount())
        Assert.Equal(2, ReadAll(New iSiteDataReader().Open()).Count)
        ' The reader row holds the site name in its second column.
        Assert.Equal("North", CStr(ReadAll(New iSiteDataReader().OpenBySiteID(north))(0)(1)))

        ' vwSite and vwSiteBySiteID
        Dim vwSite = Factory.GetvwSiteDataAdapter()
        Dim vwSiteSet As New vwSiteDataSet
        ' The string is matched as part of the site name: "out" occurs in South but not in North,
        ' so one row comes back.
        vwSite.Fill(vwSiteSet, "out")
        Assert.Equal(south, CLng(vwSiteSet.iSite(0)("SiteID")))
        Assert.Equal(1, vwSiteSet.iSite.Count)
        vwSiteSet = New vwSiteDataSet
        vwSite.FillPage(vwSiteSet, "", 1, 1)
        Assert.Equal(south, CLng(vwSiteSet.iSite(0)("SiteID")))
        Assert.Equal(1, vwSiteSet.iSite.Count)
        ' An empty string matches every name, so both sites are counted.
        Assert.Equal(2, vwSite.GetRecordCount(""))
        Assert.Equal("South", CStr(ReadAll(New vwSiteDataReader().Open("uth")).Single()(1)))
        Dim bySite = Factory.GetvwSiteBySiteIDDataAdapter()
        Dim bySiteSet As New vwSiteBySiteIDDataSet
        bySite.Fill(bySiteSet, north)
        Assert.Equal("North", CStr(bySiteSet.iSite(0)("SiteName")))
        bySiteSet = New vwSiteBySiteIDDataSet
        ' Offset 0 with count 1 returns the one row for the given key.
        bySite.FillPage(bySiteSet, south, 0, 1)
        Assert.Equal("South", CStr(bySiteSet.iSite(0)("SiteName")))
        Assert.Equal(1, bySite.GetRecordCount(south))
        ' Unlike the iSite reader, this view's reader holds the name in its first column.
        Assert.Equal("North", CStr(ReadAll(New vwSiteBySiteIDDataReader().Open(north)).Single()(0)))

        ' iLocation: adapter and reader
        Dim locAdapter = Factory.GetiLocationDataAdapter()
        Dim locSet As New iLocationDataSet
        locAdapter.Fill(locSet)
        Assert.Equal(3, locSet.iLocation.Count)
        locSet = New iLocationDataSet
        Assert.True(locAdapter.FillByLocationID(locSet, bayB))
        Assert.Equal("Bay B", CStr(locSet.iLocation(0)("LocationName")))
        locSet = New iLocationDataSet
        locAdapter.FillBySiteID(locSet, north)
        ' Only North's two locations come back, in key order.
        Assert.Equal({bayA, bayB}, locSet.iLocation.Rows.Cast(Of iLocationDataSet.iLocationRow)().Select(Function(r) r.LocationID))
        locSet = New iLocationDataSet
        locAdapter.FillPageBySiteID(locSet, north, 1, 1)
        Assert.Equal(bayB, locSet.iLocation(0).LocationID)
        locSet = New iLocationDataSet
        ' Worked example: with three locations, offset 2 and count 5 leave only the third row,
        ' Dock, so one row is returned rather than five.
        locAdapter.FillPage(locSet, 2, 5)
        Assert.Equal(dock, locSet.iLocation(0).LocationID)
        Assert.Equal(1, locSet.iLocation.Count)
        Assert.Equal(3, locAdapter.GetRecordCount())
        Assert.Equal(2, locAdapter.GetRecordCountBySiteID(north))
        Assert.Equal(3, ReadAll(New iLocationDataReader().Open()).Count)
        Assert.Equal("Dock", CStr(ReadAll(New iLocationDataReader().OpenByLocationID(dock)).Single()(1)))
        Assert.Equal(2, ReadAll(New iLocationDataReader().OpenBySiteID(north)).Count)

        ' vwLocation, vwLocationByLocationID, vwLocationBySiteID
        Dim vwLoc = Factory.GetvwLocationDataAdapter()
        Dim vwLocSet As New vwLocationDataSet
        ' "Bay" is part of Bay A and Bay B but not of Dock.
        vwLoc.Fill(vwLocSet, "Bay")
        Assert.Equal(2, vwLocSet.iLocation.Count)
        vwLocSet = New vwLocationDataSet
        ' An empty filter with offset 1 skips Bay A and returns Bay B.
        vwLoc.FillPage(vwLocSet, "", 1, 1)
        Assert.Equal(bayB, CLng(vwLocSet.iLocation(0)("LocationID")))
        Assert.Equal(1, vwLocSet.iLocation.Count)
        Assert.Equal(2, vwLoc.GetRecordCount("Bay"))
        ' "oc" occurs only in Dock, and Single fails if any other name also matched.
        Assert.Equal("Dock", CStr(ReadAll(New vwLocationDataReader().Open("oc")).Single()(1)))
        Dim byLoc = Factory.GetvwLocationByLocationIDDataAdapter()
        Dim byLocSet As New vwLocationByLocationIDDataSet
        byLoc.Fill(byLocSet, bayA)
        Assert.Equal("Bay A", CStr(byLocSet.iLocation(0)("LocationName")))
        byLocSet = New vwLocationByLocationIDDataSet
        byLoc.FillPage(byLocSet, dock, 0, 1)
        Assert.Equal("Dock", CStr(byLocSet.iLocation(0)("LocationName")))
        Assert.Equal(1, byLoc.GetRecordCount(bayB))
        Assert.Equal("Bay B", CStr(ReadAll(New vwLocationByLocationIDDataReader().Open(bayB)).Single()(0)))
        Dim locBySite = Factory.GetvwLocationBySiteIDDataAdapter()
        Dim locBySiteSet As New vwLocationBySiteIDDataSet
        locBySite.Fill(locBySiteSet, north)
        Assert.Equal(2, locBySiteSet.iLocation.Count)
        locBySiteSet = New vwLocationBySiteIDDataSet
        locBySite.FillPage(locBySiteSet, north, 1, 1)
        Assert.Equal(bayB, CLng(locBySiteSet.iLocation(0)("LocationID")))
        Assert.Equal(1, locBySiteSet.iLocation.Count)
        ' South has only one location, Dock.
        Assert.Equal(1, locBySite.GetRecordCount(south))
        Assert.Equal(2, ReadAll(New vwLocationBySiteIDDataReader().Open(north)).Count)

        ' vwiLocation reads the active locations, as the iLocation adapter saved them, by part of their name
        Dim vwi As New vwiLocationDataAdapter
        Dim vwiSet As New vwiLocationDataSet
        vwi.Fill(vwiSet, "Bay")
        ' This view names the location's name column iLocationDescription and its key iLocationID.
        Assert.Equal({"Bay A", "Bay B"}, vwiSet.iLocation.Rows.Cast(Of DataRow)().Select(Function(r) r("iLocationDescription")))
        vwiSet = New vwiLocationDataSet
        vwi.FillPage(vwiSet, "Bay", 1, 1)
        Assert.Equal(bayB, CLng(vwiSet.iLocation(0)("iLocationID")))
        Assert.Equal(1, vwiSet.iLocation.Count)
        Assert.Equal(2, vwi.GetRecordCount("Bay"))
        Assert.Equal(2, ReadAll(New vwiLocationDataReader().Open("Bay")).Count)

        ' change a site, delete a location, then the locations of a site through the reader
        siteSet = New iSiteDataSet
        ' Fill with a key loads just that row, so the Update changes only North.
        siteAdapter.Fill(siteSet, north)
        siteSet.iSite(0).SiteName = "North Yard"
        siteAdapter.Update(siteSet)
        Assert.Equal("North Yard", CStr(ReadAll(New iSiteDataReader().OpenBySiteID(north))(0)(1)))
        locSet = New iLocationDataSet
        locAdapter.Fill(locSet, bayA)
        ' Delete only marks the row; Update then removes it from the database, leaving Bay B and
        ' Dock.
        locSet.iLocation(0).Delete()
        locAdapter.Update(locSet)
        Assert.Equal(2, locAdapter.GetRecordCount())
        ' DeleteBySiteID returns the number of rows it removed: South's one location, which leaves
        ' only Bay B.
        Assert.Equal(1, New iLocationDataReader().DeleteBySiteID(south))
        Assert.Equal(1, locAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingSiteOrLocationIsNotFound()
        ' Key 99 is not saved in this test, so filling by it throws each adapter's not-found
        ' exception.
        Assert.Throws(Of iSiteDataAdapter.iSiteNotFoundException)(Sub() Factory.GetiSiteDataAdapter().Fill(New iSiteDataSet, 99))
        Assert.Throws(Of iLocationDataAdapter.iLocationNotFoundException)(Sub() Factory.GetiLocationDataAdapter().Fill(New iLocationDataSet, 99))
    End Sub

    <Fact>
    Public Sub SiteChangedByAnotherIsRejected()
        Dim id = SaveSites("North")(0)
        Dim adapter = Factory.GetiSiteDataAdapter()
        Dim mine As New iSiteDataSet, theirs As New iSiteDataSet
        ' Both data sets hold the same row as it was read. Theirs is saved first, so mine no
        ' longer matches the stored row, and its Update is rejected instead of overwriting
        ' "Theirs".
        adapter.Fill(mine, id)
        adapter.Fill(theirs, id)
        theirs.iSite(0).SiteName = "Theirs"
        adapter.Update(theirs)
        mine.iSite(0).SiteName = "Mine"
        Assert.Throws(Of iSiteDataAdapter.iSiteDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub SiteWithLocationsCannotBeDeleted()
        Dim id = SaveSites("North")(0)
        SaveLocation("Bay A", id)
        Dim adapter = Factory.GetiSiteDataAdapter()
        Dim ds As New iSiteDataSet
        adapter.Fill(ds, id)
        ' The delete is refused while a location still points at the site, and the site count
        ' stays at one.
        ds.iSite(0).Delete()
        Assert.Throws(Of iSiteDataAdapter.iLocationInvalidDeleteException)(Sub() adapter.Update(ds))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub LocationOfMissingSiteIsRejected()
        ' Site 99 does not exist, so saving a location under it throws the foreign-key exception.
        Assert.Throws(Of iLocationDataAdapter.iSiteForeignKeyNotFoundException)(Sub() SaveLocation("Bay A", 99))
    End Sub

    <Fact>
    Public Sub NothingDataSetIsRejected()
        ' Update needs a data set; passing Nothing throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiSiteDataAdapter().Update(Nothing))
    End Sub

End Class
