''' <summary>
''' Exercises the address adapters against the test database that TestDatabase provides. It saves
''' address types, countries, states, suburbs, postcodes and addresses through Save and SaveAddress,
''' then reads them back through each adapter's counts, fills, pages and key lookups, and through
''' the by-name and filtered views. The two Col helpers flatten one column of a filled dataset or
''' reader into comma-joined text, so each expectation is one string comparison that also fixes the
''' row order. ChangeAfterAnother drives the check against overwriting another reader's save, and
''' the last facts cover missing keys and null datasets.
''' </summary>
Public Class AddressTests
    Inherits TestDatabase

    ''' <summary>Adds one row (column name, value pairs) to the dataset's table, saves it through the adapter and returns its key.</summary>
    ''' <summary>One column of every row, joined by commas.</summary>
    Private Shared Function Col(ByVal ds As DataSet, ByVal name As String) As String
        ' Rows are joined in the table's order, so the expected text checks the order the fill
        ' returned as well as the values; an empty table gives an empty string.
        Return String.Join(",", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()))
    End Function

    ''' <summary>
    ''' Reads every row through ReadAll and keeps column i of each, so callers pass 0 for the first
    ''' column the reader returns.
    ''' </summary>
    Private Shared Function Col(ByVal reader As IDataReader, ByVal i As Integer) As String
        Return String.Join(",", ReadAll(reader).Select(Function(r) r(i).ToString()))
    End Function

    ''' <summary>
    ''' Every address gets the same second line, "Level 1", which the fill by key later reads back.
    ''' </summary>
    Private Function SaveAddress(ByVal ds As xAddressesDataSet, ByVal line1 As String, ByVal typeID As Long, ByVal suburbID As Long, ByVal postcodeID As Long, ByVal stateID As Long, ByVal countryID As Long, ByVal companyID As Long) As Long
        Return Save(Factory.GetxAddressesDataAdapter(), ds, "AddressLine1", line1, "AddressLine2", "Level 1", "AddressTypeID", typeID, "SuburbID", suburbID, "PostcodeID", postcodeID, "StateID", stateID, "CountryID", countryID, "CompanyID", companyID)
    End Function

    ''' <summary>
    ''' Two rows go into each lookup table and three addresses are spread over them, so every count,
    ''' filter and page below has a row to leave out. The datasets kept in variables (nzSet,
    ''' p3053Set, a1Set, a3Set) are the ones changed or deleted at the end, because Save leaves the
    ''' saved row in the dataset it was given.
    ''' </summary>
    <Fact>
    Public Sub AddressesAndPlacesAreSavedReadThroughEveryViewChangedAndDeleted()
        Dim postal = Save(Factory.GetxAddressTypesDataAdapter(), New xAddressTypesDataSet, "AddressTypeName", "Postal")
        Dim street = Save(Factory.GetxAddressTypesDataAdapter(), New xAddressTypesDataSet, "AddressTypeName", "Street")
        Dim au = Save(Factory.GetxCountriesDataAdapter(), New xCountriesDataSet, "CountryName", "Australia", "CountryCode", "AU")
        Dim nzSet As New xCountriesDataSet
        Dim nz = Save(Factory.GetxCountriesDataAdapter(), nzSet, "CountryName", "New Zealand", "CountryCode", "NZ")
        Dim nsw = Save(Factory.GetxStatesDataAdapter(), New xStatesDataSet, "StateName", "NSW")
        Dim vic = Save(Factory.GetxStatesDataAdapter(), New xStatesDataSet, "StateName", "VIC")
        Dim bondi = Save(Factory.GetxSuburbsDataAdapter(), New xSuburbsDataSet, "SuburbName", "Bondi")
        Dim carlton = Save(Factory.GetxSuburbsDataAdapter(), New xSuburbsDataSet, "SuburbName", "Carlton")
        Dim p2026 = Save(Factory.GetxPostcodesDataAdapter(), New xPostcodesDataSet, "PostcodeNumber", "2026")
        Dim p3053Set As New xPostcodesDataSet
        Dim p3053 = Save(Factory.GetxPostcodesDataAdapter(), p3053Set, "PostcodeNumber", "3053")
        Dim acme = Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet, "CompanyName", "Acme")
        Dim best = Save(Factory.GetxCompaniesDataAdapter(), New xCompaniesDataSet, "CompanyName", "Best")
        Dim a1Set As New xAddressesDataSet, a3Set As New xAddressesDataSet
        Dim a1 = SaveAddress(a1Set, "1 Beach Rd", street, bondi, p2026, nsw, au, acme)
        Dim a2 = SaveAddress(New xAddressesDataSet, "PO Box 9", postal, carlton, p3053, vic, au, acme)
        Dim a3 = SaveAddress(a3Set, "2 Lygon St", street, carlton, p3053, vic, nz, best)

        ' addresses
        Dim aa = Factory.GetxAddressesDataAdapter()
        ' Counts traced from the three addresses: acme holds a1 and a2, carlton a2 and a3, street
        ' a1 and a3, p3053 a2 and a3, while nz and nsw hold one each.
        Assert.Equal(3, aa.GetRecordCount())
        Assert.Equal(2, aa.GetRecordCountByCompanyID(acme))
        Assert.Equal(1, aa.GetRecordCountByCountryID(nz))
        Assert.Equal(2, aa.GetRecordCountBySuburbID(carlton))
        Assert.Equal(1, aa.GetRecordCountByStateID(nsw))
        Assert.Equal(2, aa.GetRecordCountByAddressTypeID(street))
        Assert.Equal(2, aa.GetRecordCountByPostcodeID(p3053))
        ' With no filter all three come back in the order they were saved.
        Dim ad As New xAddressesDataSet : aa.Fill(ad) : Assert.Equal("1 Beach Rd,PO Box 9,2 Lygon St", Col(ad, "AddressLine1"))
        ' FillPage takes a zero-based start row and then a row count: start 1, count 1 gives the
        ' second saved address.
        ad = New xAddressesDataSet : aa.FillPage(ad, 1, 1) : Assert.Equal("PO Box 9", Col(ad, "AddressLine1"))
        ad = New xAddressesDataSet : aa.FillByCompanyID(ad, best) : Assert.Equal("2 Lygon St", Col(ad, "AddressLine1"))
        ad = New xAddressesDataSet : aa.FillPageByCompanyID(ad, acme, 1, 1) : Assert.Equal("PO Box 9", Col(ad, "AddressLine1"))
        ad = New xAddressesDataSet : aa.FillByCountryID(ad, au) : Assert.Equal(a1 & "," & a2, Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillPageByCountryID(ad, nz, 0, 1) : Assert.Equal(a3.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillBySuburbID(ad, bondi) : Assert.Equal(a1.ToString(), Col(ad, "AddressID"))
        ' Carlton holds a2 and a3; start 1 with count 5 skips a2 and returns only a3, so a count
        ' past the end stops at the last row, and the argument is a row offset, not a page number,
        ' which at size 5 would have skipped five rows.
        ad = New xAddressesDataSet : aa.FillPageBySuburbID(ad, carlton, 1, 5) : Assert.Equal(a3.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillByStateID(ad, vic) : Assert.Equal(a2 & "," & a3, Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillPageByStateID(ad, nsw, 0, 1) : Assert.Equal(a1.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillByAddressTypeID(ad, postal) : Assert.Equal(a2.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillPageByAddressTypeID(ad, street, 1, 1) : Assert.Equal(a3.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillByPostcodeID(ad, p2026) : Assert.Equal(a1.ToString(), Col(ad, "AddressID"))
        ad = New xAddressesDataSet : aa.FillPageByPostcodeID(ad, p3053, 0, 1) : Assert.Equal(a2.ToString(), Col(ad, "AddressID"))
        ' FillByAddressID reports a found key as True, whereas the plain Fill with a key on the
        ' next line throws when the key is missing.
        ad = New xAddressesDataSet : Assert.True(aa.FillByAddressID(ad, a3)) : Assert.Equal(best.ToString(), Col(ad, "CompanyID"))
        ad = New xAddressesDataSet : aa.Fill(ad, a2) : Assert.Equal("Level 1", Col(ad, "AddressLine2"))
        Dim va = Factory.GetvwAddressDataAdapter()
        ' The address view takes the company key as Integer, so the Long key is narrowed with
        ' CInt; its rows carry the joined type, suburb, postcode, state and country names, here
        ' for a1 then a2.
        Assert.Equal(2, va.GetRecordCount(CInt(acme)))
        Dim vad As New vwAddressDataSet : va.Fill(vad, CInt(acme))
        Assert.Equal("Street,Postal", Col(vad, "AddressTypeName"))
        Assert.Equal("Bondi,Carlton", Col(vad, "SuburbName"))
        Assert.Equal("2026,3053", Col(vad, "PostcodeNumber"))
        Assert.Equal("NSW,VIC", Col(vad, "StateName"))
        vad = New vwAddressDataSet : va.FillPage(vad, CInt(best), 0, 1) : Assert.Equal("New Zealand", Col(vad, "CountryName"))
        vad = New vwAddressDataSet : va.FillPage(vad, CInt(acme), 1, 1) : Assert.Equal("PO Box 9", Col(vad, "AddressLine1"))

        ' address types
        Dim ta = Factory.GetxAddressTypesDataAdapter()
        Assert.Equal(2, ta.GetRecordCount())
        Dim td As New xAddressTypesDataSet : ta.Fill(td) : Assert.Equal("Postal,Street", Col(td, "AddressTypeName"))
        td = New xAddressTypesDataSet : ta.FillPage(td, 1, 1) : Assert.Equal("Street", Col(td, "AddressTypeName"))
        td = New xAddressTypesDataSet : Assert.True(ta.FillByAddressTypeID(td, postal)) : Assert.Equal("Postal", Col(td, "AddressTypeName"))
        Dim vtn = Factory.GetvwAddressTypeByNameDataAdapter()
        Assert.Equal(1, vtn.GetRecordCount("Street"))
        Dim vtnd As New vwAddressTypeByNameDataSet : vtn.Fill(vtnd, "Street") : Assert.Equal(street.ToString(), Col(vtnd, "AddressTypeID"))
        vtnd = New vwAddressTypeByNameDataSet : vtn.FillPage(vtnd, "Postal", 0, 1) : Assert.Equal(postal.ToString(), Col(vtnd, "AddressTypeID"))
        ' The view's reader is created directly rather than through Factory; column 0 of its rows
        ' holds the type key.
        Assert.Equal(postal.ToString(), Col(New vwAddressTypeByNameDataReader().Open("Postal"), 0))
        Dim vt = Factory.GetvwAddressTypesDataAdapter()
        ' An empty filter restricts nothing, so both types count; "ree" then finds Street, so the
        ' filter matches text anywhere in the name, not only at its start.
        Assert.Equal(2, vt.GetRecordCount(""))
        Dim vtd As New vwAddressTypesDataSet : vt.Fill(vtd, "ree") : Assert.Equal("Street", Col(vtd, "AddressTypeName"))
        vtd = New vwAddressTypesDataSet : vt.FillPage(vtd, "", 1, 1) : Assert.Equal(street.ToString(), Col(vtd, "AddressTypeID"))

        ' countries
        Dim ca = Factory.GetxCountriesDataAdapter()
        Assert.Equal(2, ca.GetRecordCount())
        Dim cd As New xCountriesDataSet : ca.Fill(cd) : Assert.Equal("AU,NZ", Col(cd, "CountryCode"))
        cd = New xCountriesDataSet : ca.FillPage(cd, 1, 1) : Assert.Equal("New Zealand", Col(cd, "CountryName"))
        cd = New xCountriesDataSet : Assert.True(ca.FillByCountryID(cd, au)) : Assert.Equal("Australia", Col(cd, "CountryName"))
        Dim vc = Factory.GetvwCountriesDataAdapter()
        ' The second filter is on the name, where "Zea" matches only New Zealand; an empty string
        ' leaves its column unfiltered, and the first filter "A" keeps only Australia.
        Assert.Equal(1, vc.GetRecordCount("", "Zea"))
        Dim vcd As New vwCountriesDataSet : vc.Fill(vcd, "A", "") : Assert.Equal("Australia", Col(vcd, "CountryName"))
        vcd = New vwCountriesDataSet : vc.FillPage(vcd, "", "", 1, 1) : Assert.Equal("NZ", Col(vcd, "CountryCode"))
        Dim vcn = Factory.GetvwCountryByNameDataAdapter()
        Assert.Equal(1, vcn.GetRecordCount("Australia"))
        Dim vcnd As New vwCountryByNameDataSet : vcn.Fill(vcnd, "New Zealand") : Assert.Equal(nz.ToString(), Col(vcnd, "CountryID"))
        vcnd = New vwCountryByNameDataSet : vcn.FillPage(vcnd, "Australia", 0, 1) : Assert.Equal(au.ToString(), Col(vcnd, "CountryID"))
        Assert.Equal(nz.ToString(), Col(New vwCountryByNameDataReader().Open("New Zealand"), 0))

        ' states
        Dim sa = Factory.GetxStatesDataAdapter()
        Assert.Equal(2, sa.GetRecordCount())
        Dim sd As New xStatesDataSet : sa.Fill(sd) : Assert.Equal("NSW,VIC", Col(sd, "StateName"))
        sd = New xStatesDataSet : sa.FillPage(sd, 1, 1) : Assert.Equal("VIC", Col(sd, "StateName"))
        sd = New xStatesDataSet : Assert.True(sa.FillByStateID(sd, nsw)) : Assert.Equal("NSW", Col(sd, "StateName"))
        Dim vs = Factory.GetvwStatesDataAdapter()
        Assert.Equal(2, vs.GetRecordCount(""))
        Dim vsd As New vwStatesDataSet : vs.Fill(vsd, "V") : Assert.Equal("VIC", Col(vsd, "StateName"))
        vsd = New vwStatesDataSet : vs.FillPage(vsd, "", 1, 1) : Assert.Equal(vic.ToString(), Col(vsd, "StateID"))
        Dim vsn = Factory.GetvwStateByNameDataAdapter()
        Assert.Equal(1, vsn.GetRecordCount("VIC"))
        Dim vsnd As New vwStateByNameDataSet : vsn.Fill(vsnd, "VIC") : Assert.Equal(vic.ToString(), Col(vsnd, "StateID"))
        vsnd = New vwStateByNameDataSet : vsn.FillPage(vsnd, "NSW", 0, 1) : Assert.Equal(nsw.ToString(), Col(vsnd, "StateID"))
        Assert.Equal(nsw.ToString(), Col(New vwStateByNameDataReader().Open("NSW"), 0))

        ' suburbs and postcodes
        Dim ua = Factory.GetxSuburbsDataAdapter()
        Assert.Equal(2, ua.GetRecordCount())
        Dim ud As New xSuburbsDataSet : ua.Fill(ud) : Assert.Equal("Bondi,Carlton", Col(ud, "SuburbName"))
        ud = New xSuburbsDataSet : ua.FillPage(ud, 1, 1) : Assert.Equal("Carlton", Col(ud, "SuburbName"))
        ud = New xSuburbsDataSet : Assert.True(ua.FillBySuburbID(ud, bondi)) : Assert.Equal("Bondi", Col(ud, "SuburbName"))
        Dim vu = Factory.GetvwSuburbsDataAdapter()
        ' "arl" matches inside Carlton but nowhere in Bondi.
        Assert.Equal(1, vu.GetRecordCount("arl"))
        Dim vud As New vwSuburbsDataSet : vu.Fill(vud, "Bon") : Assert.Equal(bondi.ToString(), Col(vud, "SuburbID"))
        vud = New vwSuburbsDataSet : vu.FillPage(vud, "", 1, 1) : Assert.Equal("Carlton", Col(vud, "SuburbName"))
        Dim vun = Factory.GetvwSuburbByNameDataAdapter()
        Assert.Equal(1, vun.GetRecordCount("Carlton"))
        Dim vund As New vwSuburbByNameDataSet : vun.Fill(vund, "Carlton") : Assert.Equal(carlton.ToString(), Col(vund, "SuburbID"))
        vund = New vwSuburbByNameDataSet : vun.FillPage(vund, "Bondi", 0, 1) : Assert.Equal(bondi.ToString(), Col(vund, "SuburbID"))
        Dim pa = Factory.GetxPostcodesDataAdapter()
        Assert.Equal(2, pa.GetRecordCount())
        Dim pd As New xPostcodesDataSet : pa.Fill(pd) : Assert.Equal("2026,3053", Col(pd, "PostcodeNumber"))
        pd = New xPostcodesDataSet : pa.FillPage(pd, 1, 1) : Assert.Equal("3053", Col(pd, "PostcodeNumber"))
        pd = New xPostcodesDataSet : Assert.True(pa.FillByPostcodeID(pd, p2026)) : Assert.Equal("2026", Col(pd, "PostcodeNumber"))
        Dim vp = Factory.GetvwPostcodesDataAdapter()
        ' "30" matches 3053 but not 2026, and "202" only 2026.
        Assert.Equal(1, vp.GetRecordCount("30"))
        Dim vpd As New vwPostcodesDataSet : vp.Fill(vpd, "202") : Assert.Equal(p2026.ToString(), Col(vpd, "PostcodeID"))
        vpd = New vwPostcodesDataSet : vp.FillPage(vpd, "", 1, 1) : Assert.Equal("3053", Col(vpd, "PostcodeNumber"))
        Dim vpn = Factory.GetvwPostcodeByNumberDataAdapter()
        Assert.Equal(1, vpn.GetRecordCount("3053"))
        Dim vpnd As New vwPostcodeByNumberDataSet : vpn.Fill(vpnd, "3053") : Assert.Equal(p3053.ToString(), Col(vpnd, "PostcodeID"))
        vpnd = New vwPostcodeByNumberDataSet : vpn.FillPage(vpnd, "2026", 0, 1) : Assert.Equal(p2026.ToString(), Col(vpnd, "PostcodeID"))

        ' change and delete
        a1Set.xAddresses(0)("AddressLine1") = "3 Beach Rd"
        ' Together with the line above, this changes a1's first line and moves it to Carlton
        ' inside the dataset Save filled, so the update writes over the stored row.
        a1Set.xAddresses(0)("SuburbID") = carlton
        aa.Update(a1Set)
        ' Start 0, count 1 of acme's addresses is a1, and the view shows both its new line and the
        ' new suburb name through the join.
        vad = New vwAddressDataSet : va.FillPage(vad, CInt(acme), 0, 1)
        Assert.Equal("3 Beach Rd", Col(vad, "AddressLine1"))
        Assert.Equal("Carlton", Col(vad, "SuburbName"))
        a3Set.xAddresses(0).Delete() : aa.Update(a3Set)
        ' Three addresses less a3 leaves 2, which also shows that updating a1 changed its row
        ' rather than inserting another.
        Assert.Equal(2, aa.GetRecordCount())
        ' a3, deleted just before, was the only address that referred to New Zealand, so no stored
        ' address points at the country when it is deleted.
        nzSet.xCountries(0).Delete() : ca.Update(nzSet)
        Assert.Equal(0, vc.GetRecordCount("NZ", ""))
        ' a2 uses this postcode, so after the rename the view's second acme address shows 3054:
        ' the view reads the number through the join at fill time.
        p3053Set.xPostcodes(0)("PostcodeNumber") = "3054"
        pa.Update(p3053Set)
        Assert.Equal(1, vpn.GetRecordCount("3054"))
        vad = New vwAddressDataSet : va.FillPage(vad, CInt(acme), 1, 1) : Assert.Equal("3054", Col(vad, "PostcodeNumber"))
    End Sub

    ''' <summary>Someone else reads the row, changes the column and saves; then the first copy, changed too, is saved.</summary>
    Private Shared Sub ChangeAfterAnother(ByVal adapter As Object, ByVal mine As DataSet, ByVal column As String, ByVal value As Object)
        ' Makes an empty dataset of the same typed class as mine; because adapter is typed As
        ' Object, Fill and Update here are late-bound, which lets one helper serve every adapter.
        Dim theirs = CType(Activator.CreateInstance(mine.GetType()), DataSet)
        ' The key is read from the first column of mine's first row, so this expects the key
        ' column to come first in each table.
        adapter.Fill(theirs, CLng(mine.Tables(0).Rows(0)(0)))
        theirs.Tables(0).Rows(0)(column) = value
        adapter.Update(theirs)
        ' mine still holds the values read before theirs was saved; the tests expect this second
        ' Update to throw the adapter's DataChanged exception even though it writes the same value
        ' theirs did, because the stored row no longer matches what mine read.
        mine.Tables(0).Rows(0)(column) = value
        adapter.Update(mine)
    End Sub

    ''' <summary>
    ''' Key 99 is expected to match no row. Assert.Throws requires the exact type, so each adapter
    ''' must throw its own nested NotFound exception, not a base or derived class.
    ''' </summary>
    <Fact>
    Public Sub FillByAMissingKeyThrowsNotFound()
        Assert.Throws(Of xAddressesDataAdapter.xAddressesNotFoundException)(Sub() Factory.GetxAddressesDataAdapter().Fill(New xAddressesDataSet, 99))
        Assert.Throws(Of xAddressTypesDataAdapter.xAddressTypesNotFoundException)(Sub() Factory.GetxAddressTypesDataAdapter().Fill(New xAddressTypesDataSet, 99))
        Assert.Throws(Of xCountriesDataAdapter.xCountriesNotFoundException)(Sub() Factory.GetxCountriesDataAdapter().Fill(New xCountriesDataSet, 99))
        Assert.Throws(Of xStatesDataAdapter.xStatesNotFoundException)(Sub() Factory.GetxStatesDataAdapter().Fill(New xStatesDataSet, 99))
        Assert.Throws(Of xSuburbsDataAdapter.xSuburbsNotFoundException)(Sub() Factory.GetxSuburbsDataAdapter().Fill(New xSuburbsDataSet, 99))
        Assert.Throws(Of xPostcodesDataAdapter.xPostcodesNotFoundException)(Sub() Factory.GetxPostcodesDataAdapter().Fill(New xPostcodesDataSet, 99))
    End Sub

    ''' <summary>
    ''' Every table is saved once and then changed by another reader first. The address uses company
    ''' key 1, which the closing view fill looks up.
    ''' </summary>
    <Fact>
    Public Sub ARowChangedByAnotherSinceItWasReadIsNotOverwritten()
        Dim types As New xAddressTypesDataSet, countries As New xCountriesDataSet, states As New xStatesDataSet, suburbs As New xSuburbsDataSet, postcodes As New xPostcodesDataSet, addresses As New xAddressesDataSet
        Dim typeID = Save(Factory.GetxAddressTypesDataAdapter(), types, "AddressTypeName", "Postal")
        Dim countryID = Save(Factory.GetxCountriesDataAdapter(), countries, "CountryName", "Australia", "CountryCode", "AU")
        Dim stateID = Save(Factory.GetxStatesDataAdapter(), states, "StateName", "NSW")
        Dim suburbID = Save(Factory.GetxSuburbsDataAdapter(), suburbs, "SuburbName", "Bondi")
        Dim postcodeID = Save(Factory.GetxPostcodesDataAdapter(), postcodes, "PostcodeNumber", "2026")
        SaveAddress(addresses, "1 Beach Rd", typeID, suburbID, postcodeID, stateID, countryID, 1)
        Assert.Throws(Of xAddressTypesDataAdapter.xAddressTypesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxAddressTypesDataAdapter(), types, "AddressTypeName", "Street"))
        Assert.Throws(Of xCountriesDataAdapter.xCountriesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxCountriesDataAdapter(), countries, "CountryCode", "AUS"))
        Assert.Throws(Of xStatesDataAdapter.xStatesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxStatesDataAdapter(), states, "StateName", "VIC"))
        Assert.Throws(Of xSuburbsDataAdapter.xSuburbsDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxSuburbsDataAdapter(), suburbs, "SuburbName", "Coogee"))
        Assert.Throws(Of xPostcodesDataAdapter.xPostcodesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxPostcodesDataAdapter(), postcodes, "PostcodeNumber", "2034"))
        Assert.Throws(Of xAddressesDataAdapter.xAddressesDataChangedException)(Sub() ChangeAfterAnother(Factory.GetxAddressesDataAdapter(), addresses, "AddressLine1", "2 Beach Rd"))
        ' The stored row shows what the other readers saved, their address line and their suburb
        ' rename, since each later save was refused.
        Dim stored As New vwAddressDataSet
        Factory.GetvwAddressDataAdapter().Fill(stored, 1)
        Assert.Equal("2 Beach Rd", Col(stored, "AddressLine1"))
        Assert.Equal("Coogee", Col(stored, "SuburbName"))
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        ' Assert.Throws requires exactly ArgumentException, so a null dataset must not surface as
        ' a NullReferenceException or as a derived type such as ArgumentNullException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxAddressesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxAddressTypesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxCountriesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxStatesDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxSuburbsDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetxPostcodesDataAdapter().Update(Nothing))
    End Sub

End Class
