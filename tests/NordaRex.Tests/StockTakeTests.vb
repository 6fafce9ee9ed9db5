''' <summary>
''' Checks the stock-take and stock-take-level adapters against the new database each test gets.
''' Both tables go through a save, read, change and delete walk. The other tests check the errors
''' raised for a missing key on Fill, a row changed by someone else since it was read, an insert
''' naming a missing stock row, and Update given Nothing.
''' </summary>
Public Class StockTakeTests
    Inherits TestDatabase

    <Fact>
    Public Sub StockTakesAreSavedReadChangedAndDeleted()
        Dim stock = MovementTests.NewStock(Factory)
        MovementTests.Walk(Factory.GetiInventoryStockTakeDataAdapter(), New iInventoryStockTakeDataReader(), Function() New iInventoryStockTakeDataSet(), "InventoryStockTakeID", "InventoryStockTakeUserName", {"U1", "U2", "U3"}, {})
        ' Level rows get the new stock row's key as an extra InventoryID pair, because an insert
        ' naming a missing stock row is refused, as the foreign-key test shows.
        MovementTests.Walk(Factory.GetiStockTakeLevelDataAdapter(), New iStockTakeLevelDataReader(), Function() New iStockTakeLevelDataSet(), "StockTakeLevelID", "StockTakeLevelCurrent", {4, 6, 7}, {"InventoryID", stock.Inventory})
    End Sub

    <Fact>
    Public Sub FillOfAMissingKeyThrowsNotFound()
        Assert.Throws(Of iInventoryStockTakeDataAdapter.iInventoryStockTakeNotFoundException)(Sub() Factory.GetiInventoryStockTakeDataAdapter().Fill(New iInventoryStockTakeDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfARowChangedByAnotherThrowsDataChanged()
        Dim adapter = Factory.GetiStockTakeLevelDataAdapter()
        Dim id = MovementTests.Save(adapter, New iStockTakeLevelDataSet(), "InventoryID", MovementTests.NewStock(Factory).Inventory, "StockTakeLevelCurrent", 4)
        Dim mine As New iStockTakeLevelDataSet(), theirs As New iStockTakeLevelDataSet()
        adapter.Fill(mine, id)
        adapter.Fill(theirs, id)
        theirs.iStockTakeLevel(0)("StockTakeLevelCurrent") = 5
        adapter.Update(theirs)
        mine.iStockTakeLevel(0)("StockTakeLevelCurrent") = 6
        ' Mine still carries 4 as the value it read, while the stored row now holds 5 from theirs,
        ' so saving 6 from mine is refused rather than overwriting 5.
        Assert.Throws(Of iStockTakeLevelDataAdapter.iStockTakeLevelDataChangedException)(Sub() adapter.Update(mine))
    End Sub

    <Fact>
    Public Sub InsertNamingAMissingStockLevelThrowsForeignKeyNotFound()
        ' Save passes no StockTakeLevelCurrent, and AddRow defaults the required value columns, so
        ' the InventoryID of 99 is the only bad value in the row.
        Assert.Throws(Of iStockTakeLevelDataAdapter.iInventoryForeignKeyNotFoundException)(Sub() MovementTests.Save(Factory.GetiStockTakeLevelDataAdapter(), New iStockTakeLevelDataSet(), "InventoryID", 99L))
    End Sub

    <Fact>
    Public Sub UpdateOfNothingThrowsArgumentException()
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiInventoryStockTakeDataAdapter().Update(Nothing))
    End Sub

End Class
