''' <summary>
''' Exercises the movement tables (new item, move, receive, remove, check-in, check-out and item
''' check-out) by saving, reading, changing and deleting rows through their adapters and readers,
''' and checks the not-found, data-changed, foreign-key and null-argument errors. Most of the work
''' goes through Walk, which takes the adapter and reader as Object. It reaches their Fill, Open and
''' Delete methods by late binding, using method names built from the key and foreign-key column
''' names, so a table's methods must follow that naming for Walk to find them. NewStock builds the
''' chain of parent rows that the tracked movements need. Save and AddRow create single rows and
''' fill any column not named with a placeholder value. SameRows and Cells read a reader to its end
''' and dispose it.
''' </summary>
Public Class MovementTests
    Inherits TestDatabase

    <Fact>
    Public Sub MovementsAreSavedReadChangedAndDeleted()
        ' NewStock's tracking key is the one parent that the receive, remove, check-in and
        ' check-out rows need.
        Dim stock = NewStock(Factory)
        ' New-item and move rows get no foreign keys, so Walk skips its by-foreign-key checks and
        ' its closing DeleteBy. That leaves one row in each of these tables.
        Walk(Factory.GetiInventoryNewItemDataAdapter(), New iInventoryNewItemDataReader(), Function() New iInventoryNewItemDataSet(), "InventoryNewItemID", "InventoryNewItemItemNo", {"N1", "N2", "N3"}, {})
        Walk(Factory.GetiInventoryMoveDataAdapter(), New iInventoryMoveDataReader(), Function() New iInventoryMoveDataSet(), "InventoryMoveID", "InventoryMoveUserName", {"M1", "M2", "M3"}, {})
        ' With the tracking key as the only foreign key, Walk also checks the
        ' ByInventoryItemTrackingID methods. It ends by deleting the remaining row through
        ' DeleteByInventoryItemTrackingID.
        Walk(Factory.GetiInventoryReceiveDataAdapter(), New iInventoryReceiveDataReader(), Function() New iInventoryReceiveDataSet(), "InventoryReceiveID", "InventoryReceivePONumber", {"P1", "P2", "P3"}, {"InventoryItemTrackingID", stock.Tracking})
        Walk(Factory.GetiInventoryRemoveDataAdapter(), New iInventoryRemoveDataReader(), Function() New iInventoryRemoveDataSet(), "InventoryRemoveID", "InventoryRemoveJobNo", {"J1", "J2", "J3"}, {"InventoryItemTrackingID", stock.Tracking})
        Walk(Factory.GetiInventoryCheckInDataAdapter(), New iInventoryCheckInDataReader(), Function() New iInventoryCheckInDataSet(), "InventoryCheckInID", "InventoryCheckInNote", {"I1", "I2", "I3"}, {"InventoryItemTrackingID", stock.Tracking})
        Walk(Factory.GetiInventoryCheckOutDataAdapter(), New iInventoryCheckOutDataReader(), Function() New iInventoryCheckOutDataSet(), "InventoryCheckOutID", "InventoryCheckOutJobNo", {"O1", "O2", "O3"}, {"InventoryItemTrackingID", stock.Tracking})
        ' The contact is reused both as the check-out's ContactID and as the job's employee
        ' contact.
        Dim contact = Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet(), "ContactLastName", "Smith")
        ' Six parent keys are passed. Every nested Save runs before Walk starts, and because
        ' ItemID comes first, Walk's final delete goes through DeleteByItemID.
        Walk(Factory.GetiItemCheckOutDataAdapter(), New iItemCheckOutDataReader(), Function() New iItemCheckOutDataSet(), "ItemCheckOutID", "ItemCheckOutSerialNumber", {"S1", "S2", "S3"},
             {"ItemID", stock.Item, "LocationID", stock.Location, "ContactID", contact, "JobID", Save(Factory.GetiJobDataAdapter(), New iJobDataSet(), "JobNo", "JB-1", "iEmployeeContactContactID", contact),
             "PalletID", Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet(), "PalletDescription", "P"), "LotID", Save(Factory.GetiLotDataAdapter(), New iLotDataSet(), "LotDescription", "L")})
    End Sub

    <Fact>
    Public Sub FillOfAMissingKeyThrowsNotFound()
        ' The Long literal 99L matches the key type of the Fill overload.
        Assert.Throws(Of iInventoryNewItemDataAdapter.iInventoryNewItemNotFoundException)(Sub() Factory.GetiInventoryNewItemDataAdapter().Fill(New iInventoryNewItemDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfARowChangedByAnotherThrowsDataChanged()
        Dim adapter = Factory.GetiInventoryMoveDataAdapter()
        Dim id = Save(adapter, New iInventoryMoveDataSet(), "InventoryMoveUserName", "ann")
        Dim mine As New iInventoryMoveDataSet(), theirs As New iInventoryMoveDataSet()
        adapter.Fill(mine, id)
        adapter.Fill(theirs, id)
        ' theirs is saved first, so the stored name becomes "bob" while mine still holds "ann" as
        ' its read value. Updating mine to "cat" is then rejected.
        theirs.iInventoryMove(0).InventoryMoveUserName = "bob"
        adapter.Update(theirs)
        mine.iInventoryMove(0).InventoryMoveUserName = "cat"
        Assert.Throws(Of iInventoryMoveDataAdapter.iInventoryMoveDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub InsertNamingAMissingRowThrowsForeignKeyNotFound()
        Dim stock = NewStock(Factory)
        Dim contact = Save(Factory.GetxContactsDataAdapter(), New xContactsDataSet(), "ContactLastName", "Smith")
        ' No tracking row has key 99, so inserting the receive fails with the exception named
        ' after the tracking table. AddRow fills all the other columns.
        Assert.Throws(Of iInventoryReceiveDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException)(Sub() Save(Factory.GetiInventoryReceiveDataAdapter(), New iInventoryReceiveDataSet(), "InventoryItemTrackingID", 99L))
        ' Every other parent exists, so the check reaches the last one, the location.
        Assert.Throws(Of iItemCheckOutDataAdapter.iLocationForeignKeyNotFoundException)(Sub() Save(Factory.GetiItemCheckOutDataAdapter(), New iItemCheckOutDataSet(), "ItemID", stock.Item, "LocationID", 99L,
            "ContactID", contact, "JobID", Save(Factory.GetiJobDataAdapter(), New iJobDataSet(), "JobNo", "JB-1", "iEmployeeContactContactID", contact),
            "PalletID", Save(Factory.GetiPalletDataAdapter(), New iPalletDataSet(), "PalletDescription", "P"), "LotID", Save(Factory.GetiLotDataAdapter(), New iLotDataSet(), "LotDescription", "L")))
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiInventoryCheckOutDataAdapter().Update(Nothing))
    End Sub

    ''' <summary>A site, location, item (with its tax and category), stock level and tracking row, each saved through its own adapter.</summary>
    Friend Shared Function NewStock(factory As SimpleDataAdapterFactory) As (Item As Long, Location As Long, Inventory As Long, Tracking As Long)
        ' Each row is saved as soon as it is built, because its key is needed as the next row's
        ' parent key: site, then location, item, inventory and tracking.
        Dim site = Save(factory.GetiSiteDataAdapter(), New iSiteDataSet(), "SiteName", "Main")
        Dim location = Save(factory.GetiLocationDataAdapter(), New iLocationDataSet(), "LocationName", "A1", "SiteID", site)
        ' The tax and category Saves run first as arguments, so their keys are ready for the
        ' item's TaxID and CategoryID.
        Dim item = Save(factory.GetiItemDataAdapter(), New iItemDataSet(), "ItemNo", "W-1", "TaxID", Save(factory.GetiTaxDataAdapter(), New iTaxDataSet(), "TaxAmount", 10D),
                        "CategoryID", Save(factory.GetiCategoryDataAdapter(), New iCategoryDataSet(), "CategoryDescription", "C"))
        ' Stock of 5 for the item at the location; the tracking row below records the same
        ' quantity against it.
        Dim inventory = Save(factory.GetiInventoryDataAdapter(), New iInventoryDataSet(), "ItemID", item, "LocationID", location, "InventoryInStockQty", 5)
        ' The tuple is item, location, inventory, tracking. The tracking row is saved last because
        ' it points at the inventory row.
        Return (item, location, inventory, Save(factory.GetiInventoryItemTrackingDataAdapter(), New iInventoryItemTrackingDataSet(), "InventoryID", inventory, "Quantity", 5))
    End Function

    ''' <summary>One row saved through its adapter; returns its new key.</summary>
    Friend Shared Shadows Function Save(adapter As Object, ds As DataSet, ParamArray pairs() As Object) As Long
        ' Builds the row in the data set's first table, inserts it through the late-bound adapter
        ' and returns column 0. This assumes the key is the first column and that Update wrote the
        ' generated key back. For example, Save(adapter, New iSiteDataSet(), "SiteName", "Main")
        ' returns the new site's key. Shadows hides a base-class member of the same name, so calls
        ' in this class reach this version.
        Dim row = AddRow(ds.Tables(0), pairs)
        adapter.Update(ds)
        Return CLng(row(0))
    End Function

    ''' <summary>Adds a row with the given values (name, value, ...); other columns but keys get a blank value.</summary>
    Friend Shared Shadows Function AddRow(table As DataTable, ParamArray pairs() As Object) As DataRow
        Dim row = table.NewRow()
        ' Pairs are read two at a time, name then value, so six items give i = 0, 2, 4. A trailing
        ' name without a value is ignored, and an empty array skips the loop.
        For i = 0 To pairs.Length - 2 Step 2
            row(CStr(pairs(i))) = pairs(i + 1)
        Next
        ' Every column still null afterwards is filled, unless it auto-increments (the key,
        ' assigned on insert) or is a nullable column whose name ends in "ID". Those stay null, so
        ' an optional parent key is never set to 0, which would name a parent row that may not
        ' exist.
        For Each c As DataColumn In table.Columns
            ' String columns get their own column name and Date columns a fixed time with
            ' milliseconds. Any other type gets its default from Activator.CreateInstance, such as
            ' 0 for numbers and False for Boolean.
            If row.IsNull(c) AndAlso Not c.AutoIncrement AndAlso (Not c.AllowDBNull OrElse Not c.ColumnName.EndsWith("ID")) Then row(c) = If(c.DataType Is GetType(String), c.ColumnName, If(c.DataType Is GetType(Date), New Date(2024, 5, 6, 7, 8, 9, 123), Activator.CreateInstance(c.DataType)))
        Next
        ' Added rows are inserted by the adapter's next Update. The row is returned so callers can
        ' read its key after that Update.
        table.Rows.Add(row)
        Return row
    End Function

    ''' <summary>The values of one column of a reader's rows, as text.</summary>
    Friend Shared Function Cells(reader As IDataReader, name As String) As List(Of String)
        ' Reads the reader to its end and disposes it through Using. CStr on a DBNull cell throws,
        ' so the column must hold a value in every row.
        Dim found As New List(Of String)
        Using reader
            While reader.Read()
                found.Add(CStr(reader(name)))
            End While
        End Using
        Return found
    End Function

    ''' <summary>Asserts that the reader gives the table's rows in order, equal in every column both have (nulls read are skipped).</summary>
    Friend Shared Sub SameRows(table As DataTable, reader As IDataReader)
        ' The reader must give one row per table row, in the same order.
        Using reader
            For Each row As DataRow In table.Rows
                Assert.True(reader.Read())
                For i = 0 To reader.FieldCount - 1
                    ' DataColumnCollection's name indexer returns Nothing for an unknown name, so
                    ' reader columns the table lacks are skipped, as are null cells.
                    Dim c = table.Columns(reader.GetName(i))
                    ' The reader value is converted to the column's type with invariant culture
                    ' before comparing, so a number read as a different numeric type still
                    ' compares equal.
                    If c IsNot Nothing AndAlso Not reader.IsDBNull(i) Then Assert.Equal(row(c), Convert.ChangeType(reader(i), c.DataType, Globalization.CultureInfo.InvariantCulture))
                Next
            Next
            ' No extra row may follow, so the row counts must match as well as the values.
            Assert.False(reader.Read())
        End Using
    End Sub

    ''' <summary>
    ''' Saves two rows with values(0) and values(1) in column and the foreign keys in fks (name, value, ...),
    ''' reads them back through the adapter (all, by key, page, count, by each foreign key) and the reader,
    ''' runs between (given both keys), changes the first to values(2), deletes the second, and deletes the first
    ''' through the reader's DeleteBy the first foreign key.
    ''' </summary>
    Friend Shared Sub Walk(adapter As Object, reader As Object, make As Func(Of DataSet), key As String, column As String, values As Object(), fks As Object(), Optional between As Action(Of Long, Long) = Nothing)
        Dim ds = make()
        ' Each row's pairs are the foreign keys followed by the tested column. Both rows share the
        ' same parent keys, so every by-foreign-key query below must return both.
        AddRow(ds.Tables(0), fks.Concat({column, values(0)}).ToArray())
        AddRow(ds.Tables(0), fks.Concat({column, values(1)}).ToArray())
        ' One Update inserts both rows. Their generated keys are then read back from the rows:
        ' first for values(0) and second for values(1).
        adapter.Update(ds)
        Dim first = CLng(ds.Tables(0).Rows(0)(key)), second = CLng(ds.Tables(0).Rows(1)(key))

        ' The table must hold only these two rows, in insertion order. The reader's Open is then
        ' compared against the same rows column by column.
        ds = make() : adapter.Fill(ds)
        Assert.Equal({values(0), values(1)}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(column)))
        SameRows(ds.Tables(0), reader.Open())
        ' Start 0 with limit 1 gives just the first row.
        ds = make() : adapter.FillPage(ds, 0, 1)
        Assert.Equal(first, CLng(Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow))(key)))
        ' A count of 2 means the table must be empty before Walk runs.
        Assert.Equal(2, adapter.GetRecordCount())
        ds = make()
        ' Method names are built from the key column. For key "InventoryMoveID" this calls
        ' FillByInventoryMoveID, which returns True when the row exists.
        Assert.True(CallByName(adapter, "FillBy" & key, CallType.Method, ds, second))
        Assert.Equal(values(1), Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow))(column))
        ' Cells gives text, so the expected value is converted with CStr.
        Assert.Equal({CStr(values(1))}, Cells(CallByName(reader, "OpenBy" & key, CallType.Method, second), column))
        ' Steps through the name/value pairs of fks, querying by one parent key per pass. With six
        ' parent keys that makes six passes, each on a key that both rows share.
        For i = 0 To fks.Length - 2 Step 2
            ds = make() : CallByName(adapter, "FillBy" & fks(i), CallType.Method, ds, fks(i + 1))
            Assert.Equal(2, ds.Tables(0).Rows.Count)
            ' Start 1 with limit 1 within the two rows sharing this key gives the second one.
            ds = make() : CallByName(adapter, "FillPageBy" & fks(i), CallType.Method, ds, fks(i + 1), 1, 1)
            Assert.Equal(second, CLng(Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow))(key)))
            Assert.Equal(2, CallByName(adapter, "GetRecordCountBy" & fks(i), CallType.Method, fks(i + 1)))
            ' The reader's by-foreign-key open must also find both rows.
            Assert.Equal(2, Cells(CallByName(reader, "OpenBy" & fks(i), CallType.Method, fks(i + 1)), key).Count)
        Next

        ' between sees both keys while both rows are still stored.
        If between IsNot Nothing Then between(first, second)

        ' The change and the delete each start from a fresh keyed Fill, so each Update carries
        ' only one row.
        ds = make() : adapter.Fill(ds, first)
        ds.Tables(0).Rows(0)(column) = values(2)
        adapter.Update(ds)
        ds = make() : adapter.Fill(ds, second)
        ds.Tables(0).Rows(0).Delete()
        adapter.Update(ds)
        ' Only the first row is left, now holding values(2).
        Assert.Equal({CStr(values(2))}, Cells(reader.Open(), column))
        Assert.Equal(1, adapter.GetRecordCount())
        ' With no foreign keys, the first row stays in the table. Otherwise, DeleteBy the first
        ' foreign key must report one deleted row, since only the first row still carries that
        ' parent key, and the table is then empty.
        If fks.Length > 0 Then
            Assert.Equal(1, CallByName(reader, "DeleteBy" & fks(0), CallType.Method, fks(1)))
            Assert.Equal(0, adapter.GetRecordCount())
        End If
    End Sub

End Class
