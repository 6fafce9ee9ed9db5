''' <summary>Tax rates: iTax, vwTax, vwTaxGetDatasetByTaxValue.</summary>
Public Class TaxTests
    Inherits TestDatabase

    ''' <summary>
    ''' Puts every amount into one set and saves it with one Update, then returns that set so a test
    ''' can change or delete its rows and update again.
    ''' </summary>
    Private Function SaveTaxes(ParamArray amounts() As Decimal) As iTaxDataSet
        Dim ds As New iTaxDataSet
        For Each amount In amounts
            Dim row = ds.iTax.NewiTaxRow()
            row("TaxAmount") = amount
            ds.iTax.AddiTaxRow(row)
        Next
        Factory.GetiTaxDataAdapter().Update(ds)
        Return ds
    End Function

    <Fact>
    Public Sub TaxRatesAreSavedReadChangedAndDeleted()
        Dim saved = SaveTaxes(10D, 12.5D, 15D)
        ' The database is new for each test, so the three taxes get keys 1, 2 and 3 in the order
        ' given.
        Assert.Equal({1L, 2L, 3L}, saved.iTax.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("TaxID"))))
        Dim taxes = Factory.GetiTaxDataAdapter()
        Assert.Equal(3, taxes.GetRecordCount())
        Dim all As New iTaxDataSet
        taxes.Fill(all)
        Assert.Equal({10D, 12.5D, 15D}, all.iTax.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("TaxAmount"))))
        Dim one As New iTaxDataSet
        Assert.True(taxes.FillByTaxID(one, 2))
        Assert.Equal(12.5D, CDec(one.iTax(0)("TaxAmount")))
        Dim page As New iTaxDataSet
        ' Start 1 and size 1: skipping tax 1 leaves tax 2 as the single row.
        taxes.FillPage(page, 1, 1)
        Assert.Equal(1, page.iTax.Count)
        Assert.Equal(2L, page.iTax(0).TaxID)

        Assert.Equal(3, ReadAll(New iTaxDataReader().Open()).Count)
        Assert.Equal(15D, CDec(ReadAll(New iTaxDataReader().OpenByTaxID(3)).Single()(1)))

        Dim view = Factory.GetvwTaxDataAdapter()
        Assert.Equal(3, view.GetRecordCount())
        Dim viewAll As New vwTaxDataSet
        view.Fill(viewAll)
        Assert.Equal(3, viewAll.iTax.Count)
        Dim viewPage As New vwTaxDataSet
        view.FillPage(viewPage, 1, 1)
        Assert.Equal(2L, CLng(viewPage.iTax.Rows.Cast(Of DataRow).Single()("TaxID")))
        ' Filter is a condition on the view's alias TM1; above 11 keeps 12.5 and 15, so 2 rows
        ' load.
        view.Filter = "TM1.[TaxAmount] > 11"
        Dim filtered As New vwTaxDataSet
        view.Fill(filtered)
        Assert.Equal(2, filtered.iTax.Count)
        Dim viewReader As New vwTaxDataReader()
        ' Below 11, only the 10 of tax 1 remains.
        viewReader.Filter = "TM1.[TaxAmount] < 11"
        Assert.Equal(1L, CLng(ReadAll(viewReader.Open()).Single()(0)))

        ' A fourth tax, key 4, with the same 12.5 as tax 2, so the by-value view finds keys 2 and
        ' 4, and its page at start 1 returns 4.
        SaveTaxes(12.5D)
        Dim byValue = Factory.GetvwTaxGetDatasetByTaxValueDataAdapter()
        Assert.Equal(2, byValue.GetRecordCount(12.5D))
        Dim same As New vwTaxGetDatasetByTaxValueDataSet
        byValue.Fill(same, 12.5D)
        Assert.Equal({2L, 4L}, same.iTax.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("TaxID"))))
        Dim samePage As New vwTaxGetDatasetByTaxValueDataSet
        byValue.FillPage(samePage, 12.5D, 1, 1)
        Assert.Equal(4L, CLng(samePage.iTax.Rows.Cast(Of DataRow).Single()("TaxID")))

        ' all still holds the rows read earlier, keys 1 to 3. Tax 1 goes to 11 and tax 3 is
        ' deleted, while tax 4, absent from all, is untouched, leaving 1, 2 and 4.
        all.iTax(0)("TaxAmount") = 11D
        all.iTax(2).Delete()
        taxes.Update(all)
        Assert.Equal({1L, 2L, 4L}, ReadAll(New iTaxDataReader().Open()).Select(Function(r) CLng(r(0))))
        Assert.Equal(11D, CDec(ReadAll(New iTaxDataReader().OpenByTaxID(1)).Single()(1)))
    End Sub

    <Fact>
    Public Sub AMissingTaxIsNotFound()
        SaveTaxes(10D)
        ' Only key 1 exists, so 2 is missing, and the error message names the table.
        Dim e = Assert.Throws(Of iTaxDataAdapter.iTaxNotFoundException)(Sub() Factory.GetiTaxDataAdapter().Fill(New iTaxDataSet, 2L))
        Assert.Contains("iTax", e.Message)
    End Sub

    <Fact>
    Public Sub ATaxChangedByAnotherIsNotOverwritten()
        SaveTaxes(10D)
        Dim mine As New iTaxDataSet, theirs As New iTaxDataSet
        Factory.GetiTaxDataAdapter().Fill(mine)
        Factory.GetiTaxDataAdapter().Fill(theirs)
        theirs.iTax(0)("TaxAmount") = 20D
        Factory.GetiTaxDataAdapter().Update(theirs)
        mine.iTax(0)("TaxAmount") = 30D
        Assert.Throws(Of iTaxDataAdapter.iTaxDataChangedException)(Sub() Factory.GetiTaxDataAdapter().Update(mine))
        ' The refused update leaves theirs in place: tax 1 still reads 20.
        Assert.Equal(20D, CDec(ReadAll(New iTaxDataReader().OpenByTaxID(1)).Single()(1)))
    End Sub

    <Fact>
    Public Sub ATaxAnItemUsesIsNotDeleted()
        Dim taxes = SaveTaxes(10D)
        ' The item takes tax 1 directly, so SaveItem saves no second tax, and the one row checked
        ' after the refused delete is tax 1.
        SaveItem("A1", "TaxID", 1L)
        taxes.iTax(0).Delete()
        Assert.Throws(Of iTaxDataAdapter.iItemInvalidDeleteException)(Sub() Factory.GetiTaxDataAdapter().Update(taxes))
        Assert.Single(ReadAll(New iTaxDataReader().Open()))
    End Sub

    <Fact>
    Public Sub SavingNoDatasetIsRefused()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTaxDataAdapter().Update(Nothing))
    End Sub

    <Fact>
    Public Sub AFillWithTheKeyParameterUnsetLoadsEveryTax()
        SaveTaxes(10D, 15D)
        Dim taxes = Factory.GetiTaxDataAdapter()
        ' The fill parameters are read before a plain Fill, and both saved taxes still load
        ' afterwards, so that read leaves no key restriction in place.
        DirectCast(taxes, IDataAdapter).GetFillParameters()
        Dim all As New iTaxDataSet
        taxes.Fill(all)
        Assert.Equal(2, all.iTax.Count)
    End Sub

End Class
