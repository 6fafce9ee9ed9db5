''' <summary>
''' Tests the job, job line, new-job and new-job-item adapters, their views and their readers
''' against the test database. The helpers add rows with AddRow, save them through adapters from
''' Factory, and read each new key back from the row after Update; SaveContact and SaveJob each save
''' a fresh contact. The first test builds two jobs sharing one contact, three job lines, two new
''' jobs and three new-job items. It checks every count, fill, paged fill and reader, then edits one
''' row per table and deletes lines before jobs. The remaining tests each check one refusal: an
''' unknown key, a row changed since it was read, a delete of a job still referenced, a line naming
''' a missing job, and a missing dataset.
''' </summary>
Public Class JobTests
    Inherits TestDatabase

    ''' <summary>Adds a row to the table with the given column/value pairs.</summary>
    Private Function SaveContact() As Long
        ' Saves one active contact and returns the ContactID the adapter wrote back into the row.
        ' Each call adds another contact.
        Dim ds As New xContactsDataSet
        Dim row = AddRow(ds.xContacts, "ContactFirstName", "Ann", "ContactLastName", "Lee", "ContactIsActive", True)
        Factory.GetxContactsDataAdapter().Update(ds)
        Return CLng(row("ContactID"))
    End Function

    Private Shared Function AddJob(ByVal ds As iJobDataSet, ByVal no As String, ByVal contactID As Object) As DataRow
        ' Every job gets the same dates, site, location and 10 percent complete, and is neither
        ' complete nor inactive; only the number and contact differ. contactID is an Object, so
        ' the Long from SaveContact can be passed straight through.
        Return AddRow(ds.iJob, "JobNo", no, "JobStartDate", New Date(2024, 5, 1), "JobFinishDate", New Date(2024, 6, 1), "JobDescription", "fit out",
                      "JobSite", "North", "JobLocation", "Bay 1", "JobCustomerName", "Acme", "JobContact", "Bob", "JobPercentageComplete", 10,
                      "JobIsComplete", False, "JobIsInactive", False, "iEmployeeContactContactID", contactID)
    End Function

    Private Function SaveJob(ByVal no As String) As Long
        Dim ds As New iJobDataSet
        ' Each call saves a new contact, so two jobs made here name different contacts.
        Dim row = AddJob(ds, no, SaveContact())
        Factory.GetiJobDataAdapter().Update(ds)
        Return CLng(row("JobID"))
    End Function

    Private Shared Function AddJobItem(ByVal ds As iJobItemDataSet, ByVal jobID As Object, ByVal itemID As Object, ByVal qty As Integer) As DataRow
        ' A line ties a job to an item with a quantity. Both keys must exist, as
        ' JobItemForMissingJobThrowsForeignKeyNotFound checks for the job.
        Return AddRow(ds.iJobItem, "JobItemQty", qty, "JobID", jobID, "ItemID", itemID)
    End Function

    ''' <summary>
    ''' Later steps use keys and values from earlier ones, and the deletes at the end rely on the
    ''' edits and deletes before them, so the steps can't be reordered. Paged fills take a start row
    ''' counted from 0, then a row count.
    ''' </summary>
    <Fact>
    Public Sub JobsAndTheirItemsComeBackThroughEveryViewAndReader()
        Dim contact = SaveContact()
        ' A1 and B2 are the item numbers that the new-job item rows below name by text.
        Dim item1 = SaveItem("A1"), item2 = SaveItem("B2")

        Dim jobs As New iJobDataSet
        Dim j1 = AddJob(jobs, "J-1", contact), j2 = AddJob(jobs, "J-2", contact)
        Dim jobAdapter = Factory.GetiJobDataAdapter()
        jobAdapter.Update(jobs)
        Dim id1 = CLng(j1("JobID")), id2 = CLng(j2("JobID"))
        ' Keys are handed out in the order the rows were added, so J-1 gets the lower one.
        Assert.True(id1 > 0 AndAlso id2 > id1)

        Dim lines As New iJobItemDataSet
        ' The three lines are J-1 with A1 (quantity 3), J-1 with B2 (4) and J-2 with A1 (5). The
        ' quantities show which line a fill returned.
        Dim l1 = AddJobItem(lines, id1, item1, 3)
        AddJobItem(lines, id1, item2, 4)
        AddJobItem(lines, id2, item1, 5)
        Dim lineAdapter = Factory.GetiJobItemDataAdapter()
        lineAdapter.Update(lines)
        Dim line1 = CLng(l1("JobItemID"))

        Dim newJobs As New iInventoryNewJobDataSet
        For Each no In {"NJ-1", "NJ-2"}
            AddRow(newJobs.iInventoryNewJob, "InventoryNewJobDate", New Date(2024, 5, 2), "InventoryNewJobUserName", "ann", "InventoryNewJobNo", no,
                   "InventoryNewJobSite", "North", "InventoryNewJobLocation", "Bay 1", "InventoryNewJobStartDate", New Date(2024, 5, 3), "InventoryNewJobFinishDate", New Date(2024, 5, 4))
        Next
        Dim newJobAdapter = Factory.GetiInventoryNewJobDataAdapter()
        newJobAdapter.Update(newJobs)
        Dim newJob1 = CLng(newJobs.iInventoryNewJob(0)("InventoryNewJobID"))

        Dim newItems As New iInventoryNewJobItemDataSet
        ' New-job items name their job and item by number text, not by key. The second row, J-1
        ' with B2, is newItem2.
        For Each pair In {({"J-1", "A1"}), ({"J-1", "B2"}), ({"J-2", "A1"})}
            AddRow(newItems.iInventoryNewJobItem, "InventoryNewJobItemDate", New Date(2024, 5, 2), "InventoryNewJobItemUserName", "ann",
                   "NewJobNo", pair(0), "NewJobItemNo", pair(1), "NewJobItemQty", 2)
        Next
        Dim newItemAdapter = Factory.GetiInventoryNewJobItemDataAdapter()
        newItemAdapter.Update(newItems)
        Dim newItem2 = CLng(newItems.iInventoryNewJobItem(1)("InventoryNewJobItemID"))

        ' iJob adapter
        Assert.Equal(2, jobAdapter.GetRecordCount())
        Dim ds As New iJobDataSet
        jobAdapter.Fill(ds)
        Assert.Equal(2, ds.iJob.Count)
        ds = New iJobDataSet
        ' Starting at row 1 with one row skips J-1 and returns J-2.
        jobAdapter.FillPage(ds, 1, 1)
        Assert.Equal("J-2", CStr(ds.iJob(0)("JobNo")))
        ds = New iJobDataSet
        Assert.True(jobAdapter.FillByJobID(ds, id1))
        Assert.Equal("fit out", CStr(ds.iJob(0)("JobDescription")))
        ds = New iJobDataSet
        ' Fill with a key throws when the row is missing (see MissingNewJobThrowsNotFound),
        ' whereas FillByJobID returns whether it found one.
        jobAdapter.Fill(ds, id2)
        Assert.Equal("J-2", CStr(ds.iJob(0)("JobNo")))
        ' Both jobs name the same contact, so filtering by it still finds both.
        Assert.Equal(2, jobAdapter.GetRecordCountByiEmployeeContactContactID(contact))
        ds = New iJobDataSet
        jobAdapter.FillByiEmployeeContactContactID(ds, contact)
        Assert.Equal(2, ds.iJob.Count)
        ds = New iJobDataSet
        jobAdapter.FillPageByiEmployeeContactContactID(ds, contact, 1, 1)
        Assert.Equal("J-2", CStr(ds.iJob(0)("JobNo")))

        ' iJobItem adapter
        Assert.Equal(3, lineAdapter.GetRecordCount())
        Dim lds As New iJobItemDataSet
        lineAdapter.Fill(lds)
        Assert.Equal(3, lds.iJobItem.Count)
        lds = New iJobItemDataSet
        ' Starting at row 2 leaves only the third line, J-2's, with quantity 5, even though 5 rows
        ' were asked for.
        lineAdapter.FillPage(lds, 2, 5)
        Assert.Equal(5, CInt(lds.iJobItem(0)("JobItemQty")))
        lds = New iJobItemDataSet
        Assert.True(lineAdapter.FillByJobItemID(lds, line1))
        Assert.Equal(3, CInt(lds.iJobItem(0)("JobItemQty")))
        lds = New iJobItemDataSet
        lineAdapter.Fill(lds, line1)
        Assert.Equal(item1, CLng(lds.iJobItem(0)("ItemID")))
        Assert.Equal(2, lineAdapter.GetRecordCountByJobID(id1))
        lds = New iJobItemDataSet
        lineAdapter.FillByJobID(lds, id1)
        Assert.Equal(2, lds.iJobItem.Count)
        lds = New iJobItemDataSet
        ' J-1's second line is the B2 line, quantity 4.
        lineAdapter.FillPageByJobID(lds, id1, 1, 1)
        Assert.Equal(4, CInt(lds.iJobItem(0)("JobItemQty")))
        Assert.Equal(2, lineAdapter.GetRecordCountByItemID(item1))
        lds = New iJobItemDataSet
        lineAdapter.FillByItemID(lds, item1)
        Assert.Equal(2, lds.iJobItem.Count)
        lds = New iJobItemDataSet
        ' A1's second line is J-2's, quantity 5.
        lineAdapter.FillPageByItemID(lds, item1, 1, 1)
        Assert.Equal(5, CInt(lds.iJobItem(0)("JobItemQty")))

        ' iInventoryNewJob and iInventoryNewJobItem adapters
        Assert.Equal(2, newJobAdapter.GetRecordCount())
        Dim nds As New iInventoryNewJobDataSet
        newJobAdapter.Fill(nds)
        Assert.Equal(2, nds.iInventoryNewJob.Count)
        nds = New iInventoryNewJobDataSet
        newJobAdapter.FillPage(nds, 1, 1)
        Assert.Equal("NJ-2", CStr(nds.iInventoryNewJob(0)("InventoryNewJobNo")))
        nds = New iInventoryNewJobDataSet
        Assert.True(newJobAdapter.FillByInventoryNewJobID(nds, newJob1))
        Assert.Equal("NJ-1", CStr(nds.iInventoryNewJob(0)("InventoryNewJobNo")))
        nds = New iInventoryNewJobDataSet
        newJobAdapter.Fill(nds, newJob1)
        Assert.Equal("Bay 1", CStr(nds.iInventoryNewJob(0)("InventoryNewJobLocation")))

        Assert.Equal(3, newItemAdapter.GetRecordCount())
        Dim nids As New iInventoryNewJobItemDataSet
        newItemAdapter.Fill(nids)
        Assert.Equal(3, nids.iInventoryNewJobItem.Count)
        nids = New iInventoryNewJobItemDataSet
        ' The second new-job item row is J-1's B2.
        newItemAdapter.FillPage(nids, 1, 1)
        Assert.Equal("B2", CStr(nids.iInventoryNewJobItem(0)("NewJobItemNo")))
        nids = New iInventoryNewJobItemDataSet
        Assert.True(newItemAdapter.FillByInventoryNewJobItemID(nids, newItem2))
        Assert.Equal("B2", CStr(nids.iInventoryNewJobItem(0)("NewJobItemNo")))
        nids = New iInventoryNewJobItemDataSet
        newItemAdapter.Fill(nids, newItem2)
        Assert.Equal("J-1", CStr(nids.iInventoryNewJobItem(0)("NewJobNo")))

        ' Views
        Dim vw = Factory.GetvwJobDataAdapter()
        ' The job number filter matches part of the number, so "J-" takes both jobs, while "J-2"
        ' below narrows it to one.
        Assert.Equal(2, vw.GetRecordCount("J-", False, False))
        Dim vds As New vwJobDataSet
        vw.Fill(vds, "J-2", False, False)
        Assert.Equal(id2, CLng(vds.iJob(0)("JobID")))
        Assert.Equal(1, vds.iJob.Count)
        vds = New vwJobDataSet
        vw.FillPage(vds, "J", False, False, 1, 1)
        Assert.Equal("J-2", CStr(vds.iJob(0)("JobNo")))
        Assert.Equal(1, vds.iJob.Count)

        Dim byId = Factory.GetvwJobByJobIDDataAdapter()
        Assert.Equal(1, byId.GetRecordCount(id2))
        Dim bids As New vwJobByJobIDDataSet
        byId.Fill(bids, id2)
        Assert.Equal("J-2", CStr(bids.iJob(0)("JobNo")))
        bids = New vwJobByJobIDDataSet
        byId.FillPage(bids, id1, 0, 1)
        Assert.Equal("J-1", CStr(bids.iJob(0)("JobNo")))

        Dim byNo = Factory.GetvwJobByJobNumberDataAdapter()
        Assert.Equal(1, byNo.GetRecordCount("J-1"))
        Dim bnds As New vwJobByJobNumberDataSet
        byNo.Fill(bnds, "J-1")
        Assert.Equal(id1, CLng(bnds.iJob(0)("JobID")))
        bnds = New vwJobByJobNumberDataSet
        byNo.FillPage(bnds, "J-2", 0, 1)
        Assert.Equal(id2, CLng(bnds.iJob(0)("JobID")))

        Dim vwItems = Factory.GetvwJobItemDataAdapter()
        ' All three lines belong to jobs matching "J-", and "J-1" takes its two.
        Assert.Equal(3, vwItems.GetRecordCount("J-", False, False))
        Dim vids As New vwJobItemDataSet
        vwItems.Fill(vids, "J-1", False, False)
        Assert.Equal(2, vids.iJobItem.Count)
        vids = New vwJobItemDataSet
        ' Skipping one line leaves two, starting with J-1's B2 line. The view's rows carry both
        ' the item number and the job number.
        vwItems.FillPage(vids, "J-", False, False, 1, 2)
        Assert.Equal(2, vids.iJobItem.Count)
        Assert.Equal("B2", CStr(vids.iJobItem(0)("ItemNo")))
        Assert.Equal("J-1", CStr(vids.iJobItem(0)("JobNo")))

        Dim vwByJob = Factory.GetvwJobItemByJobIDDataAdapter()
        Assert.Equal(2, vwByJob.GetRecordCount(id1))
        Dim vbj As New vwJobItemByJobIDDataSet
        vwByJob.Fill(vbj, id1)
        Assert.Equal(2, vbj.iJobItem.Count)
        vbj = New vwJobItemByJobIDDataSet
        vwByJob.FillPage(vbj, id1, 1, 1)
        Assert.Equal("B2", CStr(vbj.iJobItem(0)("ItemNo")))

        Dim vwByJobItem = Factory.GetvwJobItemByJobIDAndItemIDDataAdapter()
        ' J-2 has a single A1 line with quantity 5; J-1's B2 line has 4.
        Assert.Equal(1, vwByJobItem.GetRecordCount(id2, item1))
        Dim vbji As New vwJobItemByJobIDAndItemIDDataSet
        vwByJobItem.Fill(vbji, id2, item1)
        Assert.Equal(5, CInt(vbji.iJobItem(0)("JobItemQty")))
        vbji = New vwJobItemByJobIDAndItemIDDataSet
        vwByJobItem.FillPage(vbji, id1, item2, 0, 1)
        Assert.Equal(4, CInt(vbji.iJobItem(0)("JobItemQty")))

        Dim vwByLine = Factory.GetvwJobItemByJobItemIDDataAdapter()
        Assert.Equal(1, vwByLine.GetRecordCount(line1))
        Dim vbl As New vwJobItemByJobItemIDDataSet
        vwByLine.Fill(vbl, line1)
        Assert.Equal(3, CInt(vbl.iJobItem(0)("JobItemQty")))
        vbl = New vwJobItemByJobItemIDDataSet
        vwByLine.FillPage(vbl, line1, 0, 1)
        Assert.Equal(1, vbl.iJobItem.Count)

        Dim vwNew = Factory.GetvwInventoryNewJobItemByJobNoDataAdapter()
        ' This view matches the job number text stored on new-job items, so the two J-1 rows
        ' count; the second of them is B2.
        Assert.Equal(2, vwNew.GetRecordCount("J-1"))
        Dim vnds As New vwInventoryNewJobItemByJobNoDataSet
        vwNew.Fill(vnds, "J-1")
        Assert.Equal(2, vnds.iInventoryNewJobItem.Count)
        vnds = New vwInventoryNewJobItemByJobNoDataSet
        vwNew.FillPage(vnds, "J-1", 1, 1)
        Assert.Equal("B2", CStr(vnds.iInventoryNewJobItem(0)("NewJobItemNo")))

        ' Readers
        Assert.Equal(2, ReadAll(New iJobDataReader().Open()).Count)
        Assert.Equal("J-2", CStr(ReadAll(New iJobDataReader().OpenByJobID(id2))(0)(1)))
        Assert.Equal(2, ReadAll(New iJobDataReader().OpenByiEmployeeContactContactID(contact)).Count)
        Assert.Equal(3, ReadAll(New iJobItemDataReader().Open()).Count)
        Assert.Equal(3, CInt(ReadAll(New iJobItemDataReader().OpenByJobItemID(line1))(0)(1)))
        Assert.Equal(2, ReadAll(New iJobItemDataReader().OpenByJobID(id1)).Count)
        Assert.Equal(2, ReadAll(New iJobItemDataReader().OpenByItemID(item1)).Count)
        Assert.Equal(2, ReadAll(New iInventoryNewJobDataReader().Open()).Count)
        Assert.Equal("NJ-1", CStr(ReadAll(New iInventoryNewJobDataReader().OpenByInventoryNewJobID(newJob1))(0)(3)))
        Assert.Equal(3, ReadAll(New iInventoryNewJobItemDataReader().Open()).Count)
        Assert.Single(ReadAll(New iInventoryNewJobItemDataReader().OpenByInventoryNewJobItemID(newItem2)))
        Assert.Equal(2, ReadAll(New vwJobItemByJobIDDataReader().Open(id1)).Count)
        Assert.Equal(4, CInt(ReadAll(New vwJobItemByJobIDAndItemIDDataReader().Open(id1, item2))(0)(2)))
        Assert.Equal(3, CInt(ReadAll(New vwJobItemByJobItemIDDataReader().Open(line1))(0)(0)))
        Assert.Equal(2, ReadAll(New vwInventoryNewJobItemByJobNoDataReader().Open("J-1")).Count)

        ' Change one, delete one
        ds = New iJobDataSet
        ' Each edit refills one row by key, changes it and saves it. The readers then show
        ' JobPercentageComplete at column 9, the new job's site at column 4 and the new item's
        ' quantity at column 5.
        jobAdapter.Fill(ds, id1)
        ds.iJob(0)("JobPercentageComplete") = 50
        jobAdapter.Update(ds)
        Assert.Equal(50, CInt(ReadAll(New iJobDataReader().OpenByJobID(id1))(0)(9)))
        lds = New iJobItemDataSet
        lineAdapter.Fill(lds, line1)
        lds.iJobItem(0)("JobItemQty") = 7
        lineAdapter.Update(lds)
        Assert.Equal(7, CInt(ReadAll(New iJobItemDataReader().OpenByJobItemID(line1))(0)(1)))
        nds = New iInventoryNewJobDataSet
        newJobAdapter.Fill(nds, newJob1)
        nds.iInventoryNewJob(0)("InventoryNewJobSite") = "South"
        newJobAdapter.Update(nds)
        Assert.Equal("South", CStr(ReadAll(New iInventoryNewJobDataReader().OpenByInventoryNewJobID(newJob1))(0)(4)))
        nids = New iInventoryNewJobItemDataSet
        newItemAdapter.Fill(nids, newItem2)
        nids.iInventoryNewJobItem(0)("NewJobItemQty") = 9
        newItemAdapter.Update(nids)
        Assert.Equal(9, CInt(ReadAll(New iInventoryNewJobItemDataReader().OpenByInventoryNewJobItemID(newItem2))(0)(5)))

        ' J-2's only line goes first, because a job that still has lines is refused on delete (see
        ' JobStillReferencedCannotBeDeleted).
        lds = New iJobItemDataSet
        lineAdapter.FillByJobID(lds, id2)
        lds.iJobItem(0).Delete()
        lineAdapter.Update(lds)
        ds = New iJobDataSet
        jobAdapter.Fill(ds, id2)
        ds.iJob(0).Delete()
        jobAdapter.Update(ds)
        Assert.Equal(1, jobAdapter.GetRecordCount())
        nds = New iInventoryNewJobDataSet
        newJobAdapter.Fill(nds, newJob1)
        ' Deleting NJ-1 leaves one new job, and deleting J-1's B2 new item leaves two.
        nds.iInventoryNewJob(0).Delete()
        newJobAdapter.Update(nds)
        Assert.Equal(1, newJobAdapter.GetRecordCount())
        nids = New iInventoryNewJobItemDataSet
        newItemAdapter.Fill(nids, newItem2)
        nids.iInventoryNewJobItem(0).Delete()
        newItemAdapter.Update(nids)
        Assert.Equal(2, newItemAdapter.GetRecordCount())

        ' The readers' deletes
        Assert.Equal(1, New iJobItemDataReader().DeleteByItemID(item2))
        Assert.Equal(1, New iJobItemDataReader().DeleteByJobID(id1))
        Assert.Equal(1, New iJobDataReader().DeleteByiEmployeeContactContactID(contact))
        Assert.Equal(0, jobAdapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingNewJobThrowsNotFound()
        ' No new job has key 99, so Fill with that key throws.
        Assert.Throws(Of iInventoryNewJobDataAdapter.iInventoryNewJobNotFoundException)(Sub() Factory.GetiInventoryNewJobDataAdapter().Fill(New iInventoryNewJobDataSet, 99L))
    End Sub

    ''' <summary>
    ''' Their save changes JobPercentageComplete while mine changes JobDescription, yet mine is
    ''' still refused. The check covers the row as it was read, not only the column that changed.
    ''' </summary>
    <Fact>
    Public Sub JobChangedByAnotherSinceReadThrowsDataChanged()
        Dim id = SaveJob("J-1")
        Dim mine As New iJobDataSet, theirs As New iJobDataSet
        Factory.GetiJobDataAdapter().Fill(mine, id)
        Factory.GetiJobDataAdapter().Fill(theirs, id)
        theirs.iJob(0)("JobPercentageComplete") = 90
        Factory.GetiJobDataAdapter().Update(theirs)
        mine.iJob(0)("JobDescription") = "mine"
        Assert.Throws(Of iJobDataAdapter.iJobDataChangedException)(Sub() Factory.GetiJobDataAdapter().Update(mine))
    End Sub

    <Fact>
    Public Sub JobStillReferencedCannotBeDeleted()
        ' J-1 gets a line and J-2 a check-out, so each delete attempt runs into a different
        ' reference.
        Dim withItem = SaveJob("J-1"), withCheckOut = SaveJob("J-2")
        Dim item = SaveItem("A1")
        Dim lines As New iJobItemDataSet
        AddJobItem(lines, withItem, item, 1)
        Factory.GetiJobItemDataAdapter().Update(lines)
        Dim checkOuts As New iItemCheckOutDataSet
        ' The check-out also needs its own contact, a location with a site, a pallet and a lot;
        ' each Save call supplies the new key used here.
        AddRow(checkOuts.iItemCheckOut, "ItemCheckOutDateTime", New Date(2024, 5, 1), "ItemCheckOutIsReturned", False, "JobID", withCheckOut, "ItemID", item, "ContactID", SaveContact(),
               "LocationID", Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "LocationName", "Bay 1", "SiteID", Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "North")),
               "PalletID", Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet, "PalletDescription", "P"), "LotID", Save(Factory.GetiLotDataAdapter(), New iLotDataSet, "LotDescription", "L"))
        Factory.GetiItemCheckOutDataAdapter().Update(checkOuts)

        Dim jobs As New iJobDataSet
        ' Fill returns rows in key order, so row 0 is J-1 and row 1 is J-2.
        Factory.GetiJobDataAdapter().Fill(jobs)
        jobs.iJob(0).Delete()
        Assert.Throws(Of iJobDataAdapter.iJobItemInvalidDeleteException)(Sub() Factory.GetiJobDataAdapter().Update(jobs))
        ' RejectChanges undoes the refused delete of J-1, so the next Update sends only J-2's
        ' delete and the refusal comes from its check-out.
        jobs.RejectChanges()
        jobs.iJob(1).Delete()
        Assert.Throws(Of iJobDataAdapter.iItemCheckOutInvalidDeleteException)(Sub() Factory.GetiJobDataAdapter().Update(jobs))
        ' Neither refused delete removed a job.
        Assert.Equal(2, Factory.GetiJobDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub JobItemForMissingJobThrowsForeignKeyNotFound()
        Dim lines As New iJobItemDataSet
        ' The item is saved but job 99 doesn't exist, so the line is refused and no line is
        ' written.
        AddJobItem(lines, 99L, SaveItem("A1"), 1)
        Assert.Throws(Of iJobItemDataAdapter.iJobForeignKeyNotFoundException)(Sub() Factory.GetiJobItemDataAdapter().Update(lines))
        Assert.Equal(0, Factory.GetiJobItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateWithoutDataSetThrows()
        ' Update throws ArgumentException when given Nothing for the dataset.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiJobDataAdapter().Update(Nothing))
    End Sub

End Class
