''' <summary>Categories: iCategory, vwCategory, vwCategoryByName.</summary>
Public Class CategoryTests
    Inherits TestDatabase

    ''' <summary>
    ''' Every name becomes a new row holding only its description, and all rows are saved in one
    ''' Update. Duplicate names are kept as separate rows. The dataset is returned so that a caller
    ''' can later delete or change those same rows.
    ''' </summary>
    Private Function SaveCategories(ParamArray names() As String) As iCategoryDataSet
        Dim ds As New iCategoryDataSet
        For Each name In names
            Dim row = ds.iCategory.NewiCategoryRow()
            row("CategoryDescription") = name
            ds.iCategory.AddiCategoryRow(row)
        Next
        Factory.GetiCategoryDataAdapter().Update(ds)
        Return ds
    End Function

    Private Shared Function Names(table As DataTable) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CategoryDescription"))).ToArray()
    End Function

    <Fact>
    Public Sub CategoriesAreSavedReadChangedAndDeleted()
        Dim saved = SaveCategories("Tools", "Parts", "Tools")
        ' Keys are expected to be handed out 1, 2, 3 in add order, so this assert needs an empty
        ' table at the start of the test.
        Assert.Equal(3L, saved.iCategory(2).CategoryID)
        Dim categories = Factory.GetiCategoryDataAdapter()
        Assert.Equal(3, categories.GetRecordCount())
        Dim all As New iCategoryDataSet
        categories.Fill(all)
        Assert.Equal({"Tools", "Parts", "Tools"}, Names(all.iCategory))
        Dim one As New iCategoryDataSet
        ' FillByCategoryID returns True when the key is found.
        Assert.True(categories.FillByCategoryID(one, 2))
        Assert.Equal({"Parts"}, Names(one.iCategory))
        Dim page As New iCategoryDataSet
        ' Start 1 with count 2 skips the first row and returns the second and third.
        categories.FillPage(page, 1, 2)
        Assert.Equal({"Parts", "Tools"}, Names(page.iCategory))

        Assert.Equal(3, ReadAll(New iCategoryDataReader().Open()).Count)
        Assert.Equal("Parts", CStr(ReadAll(New iCategoryDataReader().OpenByCategoryID(2)).Single()(1)))

        Dim view = Factory.GetvwCategoryDataAdapter()
        Assert.Equal(3, view.GetRecordCount())
        ' The sort order is stored on the adapter instance, so it also applies to the FillPage and
        ' the filtered Fill that follow.
        CType(view, vwCategoryDataAdapter).Order.Add(New vwCategoryDataAdapter.OrderAttribute(vwCategoryDataAdapter.Attribute.CategoryDescription))
        Dim viewAll As New vwCategoryDataSet
        view.Fill(viewAll)
        Assert.Equal({"Parts", "Tools", "Tools"}, Names(viewAll.iCategory))
        Dim viewPage As New vwCategoryDataSet
        ' Sorted, the rows are Parts, Tools, Tools. Start 2 leaves only the last row, although
        ' count 5 would allow more.
        view.FillPage(viewPage, 2, 5)
        Assert.Equal(1, viewPage.iCategory.Count)
        ' Filter is a raw SQL condition written against the view's TM1 alias.
        view.Filter = "TM1.[CategoryDescription] <> 'Tools'"
        Dim filtered As New vwCategoryDataSet
        view.Fill(filtered)
        Assert.Equal({"Parts"}, Names(filtered.iCategory))
        Dim viewReader As New vwCategoryDataReader()
        viewReader.Filter = "TM1.[CategoryID] > 1"
        Assert.Equal(2, ReadAll(viewReader.Open()).Count)

        Dim byName = Factory.GetvwCategoryByNameDataAdapter()
        Assert.Equal(2, byName.GetRecordCount("Tools"))
        Dim tools As New vwCategoryByNameDataSet
        byName.Fill(tools, "Tools")
        ' The two Tools rows were added first and third, so their keys are 1 and 3.
        Assert.Equal({1L, 3L}, tools.iCategory.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("CategoryID"))))
        Dim toolsPage As New vwCategoryByNameDataSet
        byName.FillPage(toolsPage, "Tools", 1, 1)
        Assert.Equal(3L, CLng(toolsPage.iCategory.Rows(0)("CategoryID")))
        Assert.Equal(1, toolsPage.iCategory.Count)
        Assert.Equal(2L, CLng(ReadAll(New vwCategoryByNameDataReader().Open("Parts")).Single()(0)))

        ' The change to row 0 and the delete of row 1 are saved by a single Update on the dataset
        ' filled earlier.
        all.iCategory(0)("CategoryDescription") = "Hand tools"
        all.iCategory(1).Delete()
        categories.Update(all)
        Assert.Equal({"Hand tools", "Tools"}, ReadAll(New iCategoryDataReader().Open()).Select(Function(r) CStr(r(1))))
    End Sub

    <Fact>
    Public Sub AMissingCategoryIsNotFound()
        Assert.Throws(Of iCategoryDataAdapter.iCategoryNotFoundException)(Sub() Factory.GetiCategoryDataAdapter().Fill(New iCategoryDataSet, 1L))
    End Sub

    <Fact>
    Public Sub ACategoryChangedByAnotherIsNotOverwritten()
        SaveCategories("Tools")
        Dim mine As New iCategoryDataSet, theirs As New iCategoryDataSet
        Factory.GetiCategoryDataAdapter().Fill(mine, 1L)
        Factory.GetiCategoryDataAdapter().Fill(theirs, 1L)
        theirs.iCategory(0)("CategoryDescription") = "Parts"
        Factory.GetiCategoryDataAdapter().Update(theirs)
        mine.iCategory(0).Delete()
        Assert.Throws(Of iCategoryDataAdapter.iCategoryDataChangedException)(Sub() Factory.GetiCategoryDataAdapter().Update(mine))
        Assert.Single(ReadAll(New iCategoryDataReader().Open()))
    End Sub

    <Fact>
    Public Sub ACategoryAnItemUsesIsNotDeleted()
        ' The item refers to category 1, so deleting that category is refused and the row
        ' survives.
        Dim categories = SaveCategories("Tools")
        SaveItem("A1", "CategoryID", 1L)
        categories.iCategory(0).Delete()
        Assert.Throws(Of iCategoryDataAdapter.iItemInvalidDeleteException)(Sub() Factory.GetiCategoryDataAdapter().Update(categories))
        Assert.Single(ReadAll(New iCategoryDataReader().Open()))
    End Sub

    <Fact>
    Public Sub SavingNoDatasetIsRefused()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiCategoryDataAdapter().Update(Nothing))
    End Sub

    <Fact>
    Public Sub AReaderNeverOpenedDisposesAndOneOpenedAgainClosesItsFirstReader()
        ' Disposing a reader that never opened a result must not throw.
        Call New iCategoryDataReader().Dispose()
        SaveCategories("Tools", "Parts")
        Dim reader As New iCategoryDataReader()
        ' Opening the same reader a second time closes the result it returned first.
        Dim first = reader.Open()
        Assert.Equal("Parts", CStr(ReadAll(reader.OpenByCategoryID(2)).Single()(1)))
        Assert.True(first.IsClosed)
        reader.Dispose()
    End Sub

    <Fact>
    Public Sub AViewFillsAPlainDataSetAndRefillsTheLastNameGiven()
        SaveCategories("Tools", "Parts", "Tools")
        Dim plain As New DataSet
        ' Filling a plain DataSet creates a table named iCategory, and Fill returns the number of
        ' rows added.
        Assert.Equal(3, Factory.GetvwCategoryDataAdapter().Fill(plain))
        Assert.Equal({"Tools", "Parts", "Tools"}, Names(plain.Tables("iCategory")))
        Dim byName = Factory.GetvwCategoryByNameDataAdapter()
        byName.Fill(New vwCategoryByNameDataSet, "Tools")
        byName.Fill(New vwCategoryByNameDataSet, "Parts")
        Dim again As New vwCategoryByNameDataSet
        ' Fill without a name reuses the last name given, "Parts", so it returns key 2.
        byName.Fill(again)
        Assert.Equal({2L}, again.iCategory.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("CategoryID"))))
    End Sub

    <Fact>
    Public Sub AFilteredViewWithNoConditionsOfItsOwnCountsOnlyTheRowsItFills()
        SaveCategories("Tools", "Parts", "Tools")
        Dim view = Factory.GetvwCategoryDataAdapter()
        view.Filter = "TM1.[CategoryDescription] <> 'Tools'"
        ' The count honours Filter: of Tools, Parts and Tools, only Parts passes.
        Assert.Equal(1, view.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ATableFillReturnsTheRowsItAdds()
        SaveCategories("Tools", "Parts")
        Dim categories = Factory.GetiCategoryDataAdapter()
        ' Fill returns the rows it added: 2 for the whole table, and 1 for a single key.
        Assert.Equal(2, categories.Fill(New iCategoryDataSet))
        Assert.Equal(1, categories.Fill(New iCategoryDataSet, 2L))
    End Sub

End Class
