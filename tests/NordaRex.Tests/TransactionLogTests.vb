''' <summary>
''' Exercises stored transaction types and the transaction log through their data adapters and
''' readers. It covers saving, counting, keyed, filtered and paged reads, changes and deletes. It
''' also checks the exceptions for a missing key, a stale row, a type still in use, a missing parent
''' and a Nothing dataset. SaveType stores a type, SaveContactAndTracking stores a contact and a
''' tracked stock row, and Log stores one transaction naming all three keys; each helper calls
''' Update before returning, so callers read generated keys off the rows. The asserted counts start
''' from zero, so each test relies on beginning with empty tables.
''' </summary>
Public Class TransactionLogTests
    Inherits TestDatabase

    ''' <summary>
    ''' Stores one type whose description is built from its number, so "IN" gets "Type IN". The
    ''' returned dataset keeps the saved row, so callers can read the key Update filled in and later
    ''' change or delete that row through the same dataset.
    ''' </summary>
    Private Function SaveType(ByVal no As String) As iTransactionTypeDataSet
        Dim ds As New iTransactionTypeDataSet
        Dim r = ds.iTransactionType.NewiTransactionTypeRow()
        r.iTransactionTypeNo = no
        r.iTransactionTypeDescription = "Type " & no
        ds.iTransactionType.AddiTransactionTypeRow(r)
        Factory.GetiTransactionTypeDataAdapter().Update(ds)
        Return ds
    End Function

    ''' <summary>Saves a contact and a tracked stock row (of an item in a location of a site of its own); returns their keys.</summary>
    Private Function SaveContactAndTracking(ByVal name As String) As Long()
        ' Parents are stored before children, each Save returning the key the next row names: a
        ' site, then a location in that site, then stock of the item saved as "W-" plus the name
        ' at that location, and finally the tracking row for that stock.
        Dim location = Save(Factory.GetiLocationDataAdapter(), New iLocationDataSet, "LocationName", "Bay " & name, "SiteID", Save(Factory.GetiSiteDataAdapter(), New iSiteDataSet, "SiteName", "Site " & name))
        Dim inventoryID = Save(Factory.GetiInventoryDataAdapter(), New iInventoryDataSet, "ItemID", SaveItem("W-" & name), "LocationID", location)
        ' Element 0 is the contact key and element 1 the tracking key; every caller indexes the
        ' array that way.
        Return {Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet, "ContactFirstName", name),
                Save(Factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet, "InventoryID", inventoryID, "SerialNumber", "SN-" & name)}
    End Function

    Private Function Log(ByVal typeID As Long, ByVal contactID As Long, ByVal trackingID As Long, ByVal qty As Integer) As iTransactionDataSet
        Dim ds As New iTransactionDataSet
        Dim r = ds.iTransaction.NewiTransactionRow()
        ' The day of the month comes from qty, so qty must lie from 1 to 31 or the Date
        ' constructor throws; quantity 2 writes the second day and the note "moved 2".
        r("iTransactionDate") = New Date(2024, 3, qty, 14, 30, 0)
        r("iTransactionNote") = "moved " & qty
        r("iTransactionQuantity") = qty
        r.iTransactionTypeID = typeID
        r.ContactID = contactID
        r.InventoryItemTrackingID = trackingID
        ds.iTransaction.AddiTransactionRow(r)
        ' The three foreign keys are checked when this Update runs, which is where the
        ' missing-parent test expects its exceptions.
        Factory.GetiTransactionDataAdapter().Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Asserts exactly one row before returning it, so a filtered or paged read that brings back
    ''' extra rows fails here rather than passing on row 0.
    ''' </summary>
    Private Shared Function Only(ByVal ds As iTransactionDataSet) As iTransactionDataSet.iTransactionRow
        Assert.Equal(1, ds.iTransaction.Count)
        Return ds.iTransaction(0)
    End Function

    <Fact>
    Public Sub TransactionsAndTypesAreSavedReadBackChangedAndDeleted()
        Dim inType = SaveType("IN"), outType = SaveType("OUT")
        Dim inID = inType.iTransactionType(0).iTransactionTypeID, outID = outType.iTransactionType(0).iTransactionTypeID
        Dim ta = Factory.GetiTransactionTypeDataAdapter()
        Assert.Equal(2, ta.GetRecordCount())
        Dim types As New iTransactionTypeDataSet
        ta.Fill(types)
        Assert.Equal(2, types.iTransactionType.Count)
        ' FillPage takes a zero-based row offset and a row count: offset 1, count 1 skips IN and
        ' returns OUT, the second type saved.
        types = New iTransactionTypeDataSet : ta.FillPage(types, 1, 1)
        Assert.Equal("OUT", types.iTransactionType(0).iTransactionTypeNo)
        ' FillByiTransactionTypeID reports a found row with True, whereas Fill with a key throws
        ' when the row is absent.
        types = New iTransactionTypeDataSet : Assert.True(ta.FillByiTransactionTypeID(types, inID))
        Assert.Equal("Type IN", types.iTransactionType(0).iTransactionTypeDescription)
        Assert.Equal(2, ReadAll(New iTransactionTypeDataReader().Open()).Count)
        ' Reader rows are indexed by column ordinal; column 1 of the type reader is the type
        ' number.
        Assert.Equal("OUT", CStr(ReadAll(New iTransactionTypeDataReader().OpenByiTransactionTypeID(outID)).Single()(1)))

        Dim ann = SaveContactAndTracking("Ann"), bob = SaveContactAndTracking("Bob")
        ' t1 is IN for Ann on Ann's tracking, t2 is OUT for Ann on Bob's tracking, and t3 is OUT
        ' for Bob on Bob's tracking. Each filter counted below therefore finds two rows.
        Dim t1 = Log(inID, ann(0), ann(1), 1), t2 = Log(outID, ann(0), bob(1), 2), t3 = Log(outID, bob(0), bob(1), 3)
        Dim id2 = t2.iTransaction(0).iTransactionID
        Dim a = Factory.GetiTransactionDataAdapter()
        Assert.Equal(3, a.GetRecordCount())
        Assert.Equal(2, a.GetRecordCountByiTransactionTypeID(outID))
        Assert.Equal(2, a.GetRecordCountByContactID(ann(0)))
        Assert.Equal(2, a.GetRecordCountByInventoryItemTrackingID(bob(1)))
        Dim rows As New iTransactionDataSet
        a.Fill(rows)
        Assert.Equal(3, rows.iTransaction.Count)
        rows = New iTransactionDataSet : a.FillPage(rows, 1, 1)
        Assert.Equal(id2, Only(rows).iTransactionID)
        rows = New iTransactionDataSet : a.Fill(rows, id2)
        ' Log wrote 14:30 on that day, yet the read value is expected to equal the bare date, so
        ' only the day survives the round trip.
        Assert.Equal(New Date(2024, 3, 2), CDate(rows.iTransaction(0)("iTransactionDate")))
        Assert.Equal("moved 2", CStr(rows.iTransaction(0)("iTransactionNote")))
        Assert.Equal(bob(1), rows.iTransaction(0).InventoryItemTrackingID)
        rows = New iTransactionDataSet : a.FillByiTransactionTypeID(rows, inID)
        Assert.Equal(ann(1), Only(rows).InventoryItemTrackingID)
        ' OUT rows are t2 and t3; offset 1 with room for 5 leaves only t3, logged for Bob.
        rows = New iTransactionDataSet : a.FillPageByiTransactionTypeID(rows, outID, 1, 5)
        Assert.Equal(bob(0), Only(rows).ContactID)
        rows = New iTransactionDataSet : a.FillByContactID(rows, bob(0))
        Assert.Equal(3, CInt(Only(rows)("iTransactionQuantity")))
        ' Ann's rows are t1 and t2; offset 0, count 1 gives t1, the IN transaction.
        rows = New iTransactionDataSet : a.FillPageByContactID(rows, ann(0), 0, 1)
        Assert.Equal(inID, Only(rows).iTransactionTypeID)
        rows = New iTransactionDataSet : a.FillByInventoryItemTrackingID(rows, ann(1))
        Assert.Equal(1, rows.iTransaction.Count)
        ' Bob's tracking has t2 and t3; offset 1 gives t3, whose contact is Bob.
        rows = New iTransactionDataSet : a.FillPageByInventoryItemTrackingID(rows, bob(1), 1, 1)
        Assert.Equal(bob(0), Only(rows).ContactID)
        Assert.Equal(3, ReadAll(New iTransactionDataReader().Open()).Count)
        ' In the transaction reader, column 2 is the note and column 3 the quantity.
        Assert.Equal("moved 2", CStr(ReadAll(New iTransactionDataReader().OpenByiTransactionID(id2)).Single()(2)))
        Assert.Equal(2, ReadAll(New iTransactionDataReader().OpenByiTransactionTypeID(outID)).Count)
        Assert.Equal(2, ReadAll(New iTransactionDataReader().OpenByContactID(ann(0))).Count)
        Assert.Equal(1, ReadAll(New iTransactionDataReader().OpenByInventoryItemTrackingID(ann(1))).Count)

        ' change and delete
        t2.iTransaction(0)("iTransactionQuantity") = 20
        ' Moving t2 to IN makes t1 and t2 the IN rows, which the count below checks.
        t2.iTransaction(0).iTransactionTypeID = inID
        a.Update(t2)
        Assert.Equal(20, Convert.ToInt32(ReadAll(New iTransactionDataReader().OpenByiTransactionID(id2)).Single()(3)))
        Assert.Equal(2, a.GetRecordCountByiTransactionTypeID(inID))
        t3.iTransaction(0).Delete() : a.Update(t3)
        Assert.Equal(2, a.GetRecordCount())
        ' t4 is added after t3's delete so that each reader delete finds exactly one row. By Bob's
        ' contact it removes t4, by Bob's tracking then only t2, and by IN then only t1, leaving
        ' none. Reordering these calls changes the expected counts.
        Log(outID, bob(0), bob(1), 4)
        Assert.Equal(1, New iTransactionDataReader().DeleteByContactID(bob(0)))
        Assert.Equal(1, New iTransactionDataReader().DeleteByInventoryItemTrackingID(bob(1)))
        Assert.Equal(1, New iTransactionDataReader().DeleteByiTransactionTypeID(inID))
        Assert.Equal(0, a.GetRecordCount())
        outType.iTransactionType(0).iTransactionTypeDescription = "Stock out"
        ta.Update(outType)
        Assert.Equal("Stock out", CStr(ReadAll(New iTransactionTypeDataReader().OpenByiTransactionTypeID(outID)).Single()(2)))
        ' IN can be deleted now because no transaction uses it any more, unlike in the
        ' invalid-delete test.
        inType.iTransactionType(0).Delete() : ta.Update(inType)
        Assert.Equal(1, ta.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FillByAMissingKeyThrowsNotFound()
        ' Key 99 names no row in these empty tables, so Fill by key throws the adapter's not-found
        ' exception.
        Assert.Throws(Of iTransactionTypeDataAdapter.iTransactionTypeNotFoundException)(Sub() Factory.GetiTransactionTypeDataAdapter().Fill(New iTransactionTypeDataSet, 99))
        Assert.Throws(Of iTransactionDataAdapter.iTransactionNotFoundException)(Sub() Factory.GetiTransactionDataAdapter().Fill(New iTransactionDataSet, 99))
    End Sub

    <Fact>
    Public Sub ARowChangedByAnotherSinceItWasReadIsNotOverwritten()
        ' mine holds the type as first saved; theirs reads it again and saves a new description,
        ' so mine's later update is refused as data changed.
        Dim mine = SaveType("IN"), theirs As New iTransactionTypeDataSet
        Dim typeID = mine.iTransactionType(0).iTransactionTypeID
        Factory.GetiTransactionTypeDataAdapter().Fill(theirs, typeID)
        theirs.iTransactionType(0).iTransactionTypeDescription = "Theirs"
        Factory.GetiTransactionTypeDataAdapter().Update(theirs)
        mine.iTransactionType(0).iTransactionTypeDescription = "Mine"
        Assert.Throws(Of iTransactionTypeDataAdapter.iTransactionTypeDataChangedException)(Sub() Factory.GetiTransactionTypeDataAdapter().Update(mine))

        Dim k = SaveContactAndTracking("Ann")
        Dim myLog = Log(typeID, k(0), k(1), 1), theirLog As New iTransactionDataSet
        Factory.GetiTransactionDataAdapter().Fill(theirLog, myLog.iTransaction(0).iTransactionID)
        theirLog.iTransaction(0)("iTransactionNote") = "theirs"
        Factory.GetiTransactionDataAdapter().Update(theirLog)
        ' Deleting a row that another has changed since it was read is refused too, and the count
        ' of 1 shows the row stayed.
        myLog.iTransaction(0).Delete()
        Assert.Throws(Of iTransactionDataAdapter.iTransactionDataChangedException)(Sub() Factory.GetiTransactionDataAdapter().Update(myLog))
        Assert.Equal(1, Factory.GetiTransactionDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub DeletingATypeThatTransactionsStillUseThrowsInvalidDelete()
        Dim used = SaveType("IN")
        Dim k = SaveContactAndTracking("Ann")
        Log(used.iTransactionType(0).iTransactionTypeID, k(0), k(1), 1)
        used.iTransactionType(0).Delete()
        ' The exception belongs to the type adapter but is named for the transaction table whose
        ' row still uses the type; the count shows the type was kept.
        Assert.Throws(Of iTransactionTypeDataAdapter.iTransactionInvalidDeleteException)(Sub() Factory.GetiTransactionTypeDataAdapter().Update(used))
        Assert.Equal(1, Factory.GetiTransactionTypeDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub LoggingAgainstAMissingParentThrowsForeignKeyNotFound()
        Dim typeID = SaveType("IN").iTransactionType(0).iTransactionTypeID
        Dim k = SaveContactAndTracking("Ann")
        ' Each call passes one key 99 that names no stored row, so the exception type tells which
        ' parent was missing; the zero count shows no insert was kept.
        Assert.Throws(Of iTransactionDataAdapter.iTransactionTypeForeignKeyNotFoundException)(Sub() Log(99, k(0), k(1), 1))
        Assert.Throws(Of iTransactionDataAdapter.xContactsForeignKeyNotFoundException)(Sub() Log(typeID, 99, k(1), 1))
        Assert.Throws(Of iTransactionDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException)(Sub() Log(typeID, k(0), 99, 1))
        Assert.Equal(0, Factory.GetiTransactionDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        ' Both adapters refuse a Nothing dataset with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTransactionTypeDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiTransactionDataAdapter().Update(Nothing))
    End Sub

End Class
