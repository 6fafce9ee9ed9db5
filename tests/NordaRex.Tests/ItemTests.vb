Imports Deklarit.Data

''' <summary>Items, prices, kits and assemblies.</summary>
Public Class ItemTests
    Inherits TestDatabase

    ''' <summary>A tax (1) and a category (1, "Hardware") for items to name.</summary>
    Private Sub SaveTaxAndCategory()
        ' NewItem fixes TaxID 1 and CategoryID 1 on every item, so these two rows must be the
        ' first saved in their tables. An item naming any other key is refused, as
        ' ARowNamingNoSuchRowIsNotSaved checks with key 9.
        Save(Factory.GetiTaxDataAdapter(), New iTaxDataSet, "TaxAmount", 10D)
        Save(Factory.GetiCategoryDataAdapter(), New iCategoryDataSet, "CategoryDescription", "Hardware")
    End Sub

    ''' <summary>
    ''' Adds an unsaved Part row and returns it, so a caller can override a column before Update.
    ''' The text columns come from itemNo: "BOLT" gives the description "BOLT steel" and the
    ''' category number "CBOLT", which the "steel" and "C" view filters below match. Every item gets
    ''' checkout length 7, supplier 5 and manufacturer 6.
    ''' </summary>
    Private Function NewItem(items As iItemDataSet, itemNo As String, altNo As String, inactive As Boolean) As DataRow
        Return AddRow(items.iItem, "ItemNo", itemNo, "ItemAltNo", altNo, "ItemType", "Part", "ItemDescription", itemNo & " steel", "ItemCategoryNo", "C" & itemNo,
                      "ItemCheckoutLength", 7, "ItemIsInactive", inactive, "TaxID", 1L, "CategoryID", 1L, "iSupplierCompanyID", 5L, "iManufacturerCompanyID", 6L)
    End Function

    ''' <summary>
    ''' Saves BOLT, BOLT2 and NUT in one Update, and the adapter writes their new keys 1, 2 and 3
    ''' back into the rows in the order they were added. BOLT and BOLT2 share the alternate number
    ''' "B". NUT has "N" and is the only inactive item, which the view filters below tell apart.
    ''' </summary>
    Private Function SaveItems() As iItemDataSet
        SaveTaxAndCategory()
        Dim items As New iItemDataSet
        NewItem(items, "BOLT", "B", False)
        NewItem(items, "BOLT2", "B", False)
        NewItem(items, "NUT", "N", True)
        Factory.GetiItemDataAdapter().Update(items)
        Return items
    End Function

    ''' <summary>
    ''' Reads one column of every row as Long, in table order. CLng throws on a DBNull value, so the
    ''' column must be filled in each row.
    ''' </summary>
    Private Shared Function Ids(table As DataTable, column As String) As Long()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(column))).ToArray()
    End Function

    ''' <summary>
    ''' Does the same for reader results, where each row is an object array read by position. Column
    ''' 0 is the default, and in the calls here it holds each row's key.
    ''' </summary>
    Private Shared Function Ids(rows As List(Of Object()), Optional column As Integer = 0) As Long()
        Return rows.Select(Function(r) CLng(r(column))).ToArray()
    End Function

    ''' <summary>
    ''' One long walk over a single database. Later blocks lean on the keys earlier blocks produced
    ''' (items 1 to 3, prices 1 to 3, kit rows 1 to 3), so the blocks can't be reordered or run
    ''' alone. Paged fills take a start row counted from 0 and a row count, after any key arguments.
    ''' </summary>
    <Fact>
    Public Sub ItemsPricesKitsAndAssembliesAreSavedReadChangedAndDeleted()
        Dim saved = SaveItems()
        Assert.Equal({1L, 2L, 3L}, Ids(saved.iItem, "ItemID"))

        ' Items through their adapter and reader.
        Dim items = Factory.GetiItemDataAdapter()
        ' All three items share tax 1, category 1, supplier 5 and manufacturer 6, so each keyed
        ' count equals the full count.
        Assert.Equal(3, items.GetRecordCount())
        Assert.Equal(3, items.GetRecordCountByCategoryID(1))
        Assert.Equal(3, items.GetRecordCountByTaxID(1))
        Assert.Equal(3, items.GetRecordCountByiSupplierCompanyID(5))
        Assert.Equal(3, items.GetRecordCountByiManufacturerCompanyID(6))
        Dim all As New iItemDataSet
        items.Fill(all)
        Assert.Equal({"BOLT", "BOLT2", "NUT"}, all.iItem.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemNo"))))
        Dim one As New iItemDataSet
        ' FillByItemID reports whether a row was found, whereas Fill with a key throws when none
        ' is found (see AMissingRowIsNotFound).
        Assert.True(items.FillByItemID(one, 2))
        Assert.Equal("BOLT2 steel", CStr(one.iItem(0)("ItemDescription")))
        Dim page As New iItemDataSet
        items.FillPage(page, 1, 1)
        Assert.Equal({2L}, Ids(page.iItem, "ItemID"))
        Dim keyed As New iItemDataSet
        ' Paged fills add to the rows already in the dataset. Category 1 from row 2, up to 5 rows,
        ' gives item 3. Tax 1 from row 0, one row, gives item 1. Supplier 5 from row 1, one row,
        ' gives item 2. Hence the order 3, 1, 2.
        items.FillPageByCategoryID(keyed, 1, 2, 5)
        items.FillPageByTaxID(keyed, 1, 0, 1)
        items.FillPageByiSupplierCompanyID(keyed, 5, 1, 1)
        Assert.Equal({3L, 1L, 2L}, Ids(keyed.iItem, "ItemID"))
        For Each fill As Action(Of iItemDataSet) In {Sub(d) items.FillByCategoryID(d, 1), Sub(d) items.FillByTaxID(d, 1), Sub(d) items.FillByiSupplierCompanyID(d, 5), Sub(d) items.FillByiManufacturerCompanyID(d, 6)}
            Dim byKey As New iItemDataSet
            fill(byKey)
            Assert.Equal(3, byKey.iItem.Count)
        Next
        Dim reader As New iItemDataReader()
        Assert.Equal({1L, 2L, 3L}, Ids(ReadAll(reader.Open())))
        ' Column 1 of an item reader row holds the item number.
        Assert.Equal("NUT", CStr(ReadAll(New iItemDataReader().OpenByItemID(3)).Single()(1)))
        Assert.Equal(3, ReadAll(New iItemDataReader().OpenByCategoryID(1)).Count)
        Assert.Equal(3, ReadAll(New iItemDataReader().OpenByTaxID(1)).Count)
        Assert.Equal(3, ReadAll(New iItemDataReader().OpenByiSupplierCompanyID(5)).Count)
        ' Manufacturer 5 matches nothing, because every item names manufacturer 6; 5 is their
        ' supplier.
        Assert.Empty(ReadAll(New iItemDataReader().OpenByiManufacturerCompanyID(5)))

        ' Item views.
        Dim view = Factory.GetvwItemDataAdapter()
        ' The text filters match parts of values: "BOLT" takes both BOLT and BOLT2, "Hard" takes
        ' "Hardware", and "steel" takes the end of "BOLT steel". NUT drops out on its number and
        ' on the False inactive filter, which gives 2.
        Assert.Equal(2, view.GetRecordCount("BOLT", "Hard", "Part", "B", "steel", "C", False))
        Dim bolts As New vwItemDataSet
        view.Fill(bolts, "BOLT", "Hard", "Part", "B", "steel", "C", False)
        ' The view's rows carry the description of the category each item names.
        Assert.Equal({"Hardware", "Hardware"}, bolts.iItem.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CategoryDescription"))))
        Dim boltPage As New vwItemDataSet
        view.FillPage(boltPage, "BOLT", "", "", "", "", "", False, 1, 1)
        ' Of the two BOLT matches, skipping one and taking one leaves item 2.
        Assert.Equal({2L}, Ids(boltPage.iItem, "ItemID"))
        Dim byAltNo = Factory.GetvwItemByItemAltNoDataAdapter()
        Assert.Equal(2, byAltNo.GetRecordCount("B", False))
        Dim altNo As New vwItemByItemAltNoDataSet
        byAltNo.Fill(altNo, "B", False)
        ' FillPage adds item 3, the only inactive "N" item, after items 1 and 2 from Fill.
        byAltNo.FillPage(altNo, "N", True, 0, 1)
        Assert.Equal({1L, 2L, 3L}, Ids(altNo.iItem, "ItemID"))
        Dim altPage As New vwItemByItemAltNoDataSet
        byAltNo.FillPage(altPage, "B", False, 1, 1)
        Assert.Equal({2L}, Ids(altPage.iItem, "ItemID"))
        Assert.Equal({1L, 2L}, Ids(ReadAll(New vwItemByItemAltNoDataReader().Open("B", False))))
        Dim byId = Factory.GetvwItemByItemIDDataAdapter()
        ' This view matches the key exactly, so item 3 counts once. FillPage for item 1 then
        ' appends it after item 3, and row 0 (item 3) still shows the checkout length 7 that
        ' NewItem set.
        Assert.Equal(1, byId.GetRecordCount(3))
        Dim idSet As New vwItemByItemIDDataSet
        byId.Fill(idSet, 3)
        byId.FillPage(idSet, 1, 0, 1)
        Assert.Equal({3L, 1L}, Ids(idSet.iItem, "ItemID"))
        Assert.Equal(7, CInt(idSet.iItem.Rows(0)("ItemCheckoutLength")))
        Dim byNo = Factory.GetvwItemByItemNoDataAdapter()
        Assert.Equal(1, byNo.GetRecordCount("NUT", True))
        ' NUT was saved inactive, so asking for it with False finds nothing; the inactive argument
        ' is matched exactly.
        Assert.Equal(0, byNo.GetRecordCount("NUT", False))
        Dim noSet As New vwItemByItemNoDataSet
        byNo.Fill(noSet, "BOLT2", False)
        byNo.FillPage(noSet, "NUT", True, 0, 5)
        Assert.Equal({2L, 3L}, Ids(noSet.iItem, "ItemID"))
        ' Unlike vwItem, this view matches the number whole, so "BOLT" returns item 1 only and not
        ' BOLT2.
        Assert.Equal({1L}, Ids(ReadAll(New vwItemByItemNoDataReader().Open("BOLT", False))))

        ' Prices: two for item 1, one for item 2.
        Dim prices As New iItemPriceDataSet
        ' The first value is ItemID and the second the effective date. The assertions below show
        ' that the fourth is ItemAverageCost (2.5 on price 2) and that the sale price is one of
        ' the repeated values (4, 5 and 2 read back).
        prices.iItemPrice.AddiItemPriceRow(1, #1/1/2024#, 2D, 2D, 4D, 4D, 4D, 4D, 4D, 4D, False)
        prices.iItemPrice.AddiItemPriceRow(1, #2/1/2024#, 3D, 2.5D, 5D, 5D, 5D, 5D, 5D, 5D, True)
        prices.iItemPrice.AddiItemPriceRow(2, #1/1/2024#, 1D, 1D, 2D, 2D, 2D, 2D, 2D, 2D, True)
        Dim priceAdapter = Factory.GetiItemPriceDataAdapter()
        priceAdapter.Update(prices)
        Assert.Equal({1L, 2L, 3L}, Ids(prices.iItemPrice, "ItemPriceID"))
        Assert.Equal(3, priceAdapter.GetRecordCount())
        Assert.Equal(2, priceAdapter.GetRecordCountByItemID(1))
        Dim allPrices As New iItemPriceDataSet
        priceAdapter.Fill(allPrices)
        ' Fill returns rows in key order, so the sale prices read 4, 5, 2, and row 1 is price 2,
        ' which has the later effective date.
        Assert.Equal({4D, 5D, 2D}, allPrices.iItemPrice.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("ItemSalePrice"))))
        Assert.Equal(#2/1/2024#, CDate(allPrices.iItemPrice.Rows(1)("ItemPriceEffectiveDate")))
        Dim somePrices As New iItemPriceDataSet
        Assert.True(priceAdapter.FillByItemPriceID(somePrices, 3))
        ' Item 1's prices are 1 and 2. Starting at its row 1 with one row gives price 2, and the
        ' unfiltered page from row 0 gives price 1, so the dataset holds 3, 2, 1.
        priceAdapter.FillPageByItemID(somePrices, 1, 1, 1)
        priceAdapter.FillPage(somePrices, 0, 1)
        Assert.Equal({3L, 2L, 1L}, Ids(somePrices.iItemPrice, "ItemPriceID"))
        Dim itemPrices As New iItemPriceDataSet
        priceAdapter.FillByItemID(itemPrices, 1)
        Assert.Equal({1L, 2L}, Ids(itemPrices.iItemPrice, "ItemPriceID"))
        Assert.Equal({1L, 2L, 3L}, Ids(ReadAll(New iItemPriceDataReader().Open())))
        ' Column 2 of a price reader row holds the third value passed to AddiItemPriceRow, which
        ' is 3 for price 2.
        Assert.Equal(3D, CDec(ReadAll(New iItemPriceDataReader().OpenByItemPriceID(2)).Single()(2)))
        Assert.Equal(2, ReadAll(New iItemPriceDataReader().OpenByItemID(1)).Count)
        Dim priceView = Factory.GetvwItemPriceByItemIDDataAdapter()
        Assert.Equal(2, priceView.GetRecordCount(1))
        Dim viewPrices As New vwItemPriceByItemIDDataSet
        priceView.Fill(viewPrices, 1)
        ' This view lists item 1's prices as 2 then 1, the reverse of key order; price 2 carries
        ' the later effective date. FillPage for item 2 then appends price 3.
        priceView.FillPage(viewPrices, 2, 0, 1)
        Assert.Equal({2L, 1L, 3L}, Ids(viewPrices.iItemPrice, "ItemPriceID"))
        Assert.Equal(2.5D, CDec(viewPrices.iItemPrice.Rows(0)("ItemAverageCost")))
        Dim viewPricePage As New vwItemPriceByItemIDDataSet
        ' Row 1 in that order for item 1 is price 1.
        priceView.FillPage(viewPricePage, 1, 1, 1)
        Assert.Equal({1L}, Ids(viewPricePage.iItemPrice, "ItemPriceID"))
        Assert.Equal({2L, 1L}, Ids(ReadAll(New vwItemPriceByItemIDDataReader().Open(1))))

        ' Kits: kit 7 holds items 1 and 2.
        Dim kits As New iKitItemsDataSet
        ' Item 1 appears twice, so kit rows 1 and 3 name item 1 and row 2 names item 2. Every row
        ' gets kit 7 and quantity 3.
        For Each itemID In {1L, 2L, 1L}
            Dim kit = kits.iKitItems.NewiKitItemsRow()
            kit("KitID") = 7
            kit("ItemID") = itemID
            kit("KitItemQuantity") = 3
            kits.iKitItems.AddiKitItemsRow(kit)
        Next
        Dim kitAdapter = Factory.GetiKitItemsDataAdapter()
        kitAdapter.Update(kits)
        Assert.Equal({1L, 2L, 3L}, Ids(kits.iKitItems, "KitItemID"))
        Assert.Equal(3, kitAdapter.GetRecordCount())
        Assert.Equal(2, kitAdapter.GetRecordCountByItemID(1))
        Dim someKits As New iKitItemsDataSet
        kitAdapter.Fill(someKits)
        Assert.Equal(3, someKits.iKitItems.Count)
        someKits = New iKitItemsDataSet
        Assert.True(kitAdapter.FillByKitItemID(someKits, 2))
        kitAdapter.FillPageByItemID(someKits, 1, 1, 1)
        kitAdapter.FillPage(someKits, 0, 1)
        ' This gives key 2, then item 1's second kit row (row 3), then the first row overall (row
        ' 1).
        Assert.Equal({2L, 3L, 1L}, Ids(someKits.iKitItems, "KitItemID"))
        Dim itemKits As New iKitItemsDataSet
        kitAdapter.FillByItemID(itemKits, 1)
        ' itemKits is kept for the change-and-delete block at the end, which relies on its rows
        ' still matching the database.
        Assert.Equal({1L, 3L}, Ids(itemKits.iKitItems, "KitItemID"))
        Assert.Equal(3, ReadAll(New iKitItemsDataReader().Open()).Count)
        Assert.Equal(2L, CLng(ReadAll(New iKitItemsDataReader().OpenByKitItemID(2)).Single()(0)))
        Assert.Equal({1L, 3L}, Ids(ReadAll(New iKitItemsDataReader().OpenByItemID(1))))

        ' Assembly kits: kit 8 holds items 1 and 2, kit 9 item 1.
        Dim assemblies As New iAssemblyKitItemDataSet
        ' The tuple literals give Integer kit numbers and Long item keys. Rows 1 and 2 go to kit 8
        ' and row 3 to kit 9, all with quantity 2.
        For Each pair In {(8, 1L), (8, 2L), (9, 1L)}
            Dim part = assemblies.iAssemblyKitItem.NewiAssemblyKitItemRow()
            part("AssemblyKitID") = pair.Item1
            part("ItemID") = pair.Item2
            part("AssemblyKitItemQuantity") = 2
            assemblies.iAssemblyKitItem.AddiAssemblyKitItemRow(part)
        Next
        Dim assemblyAdapter = Factory.GetiAssemblyKitItemDataAdapter()
        assemblyAdapter.Update(assemblies)
        Assert.Equal({1L, 2L, 3L}, Ids(assemblies.iAssemblyKitItem, "AssemblyKitItemID"))
        Assert.Equal(3, assemblyAdapter.GetRecordCount())
        Assert.Equal(2, assemblyAdapter.GetRecordCountByItemID(1))
        Dim someParts As New iAssemblyKitItemDataSet
        assemblyAdapter.Fill(someParts)
        Assert.Equal(3, someParts.iAssemblyKitItem.Count)
        someParts = New iAssemblyKitItemDataSet
        Assert.True(assemblyAdapter.FillByAssemblyKitItemID(someParts, 2))
        assemblyAdapter.FillPageByItemID(someParts, 1, 1, 1)
        assemblyAdapter.FillPage(someParts, 0, 1)
        ' Same pattern as the kits: key 2, then item 1's second row (3), then row 1.
        Assert.Equal({2L, 3L, 1L}, Ids(someParts.iAssemblyKitItem, "AssemblyKitItemID"))
        Dim itemParts As New iAssemblyKitItemDataSet
        assemblyAdapter.FillByItemID(itemParts, 1)
        Assert.Equal({1L, 3L}, Ids(itemParts.iAssemblyKitItem, "AssemblyKitItemID"))
        Assert.Equal(3, ReadAll(New iAssemblyKitItemDataReader().Open()).Count)
        Assert.Equal(2L, CLng(ReadAll(New iAssemblyKitItemDataReader().OpenByAssemblyKitItemID(2)).Single()(0)))
        Assert.Equal(2, ReadAll(New iAssemblyKitItemDataReader().OpenByItemID(1)).Count)
        Dim kitView = Factory.GetvwAssemblyKitItemDataAdapter()
        Assert.Equal(2, kitView.GetRecordCount(8))
        Dim kitRows As New vwAssemblyKitItemDataSet
        kitView.Fill(kitRows, 8)
        ' The view carries the item number of each part, so kit 8 reads as BOLT and BOLT2.
        Assert.Equal({"BOLT", "BOLT2"}, kitRows.iAssemblyKitItem.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemNo"))))
        Dim kitPage As New vwAssemblyKitItemDataSet
        kitView.FillPage(kitPage, 8, 1, 1)
        Assert.Equal({2L}, Ids(kitPage.iAssemblyKitItem, "AssemblyKitItemID"))
        ' Kit 9 holds only assembly kit row 3.
        Assert.Equal({3L}, Ids(ReadAll(New vwAssemblyKitItemDataReader().Open(9))))
        Dim kitItemView = Factory.GetvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter()
        Assert.Equal(1, kitItemView.GetRecordCount(9, 1))
        Dim kitItemRows As New vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
        kitItemView.Fill(kitItemRows, 8, 2)
        ' Kit 8 with item 2 is row 2. Kit 9 with item 1, from row 0, adds row 3.
        kitItemView.FillPage(kitItemRows, 9, 1, 0, 1)
        Assert.Equal({2L, 3L}, Ids(kitItemRows.iAssemblyKitItem, "AssemblyKitItemID"))
        Assert.Equal({1L}, Ids(ReadAll(New vwAssemblyKitItemByAssemblyKitIDItemIDDataReader().Open(8, 1))))

        ' Assembly items: no adapter writes iAssemblyItems, so its rows go in through the store.
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Each tuple's last value, 20, is matched by the view's first argument, and the third
        ' value by its item argument. So assembly 20 with item 1 takes rows 1 and 3, and with item
        ' 2 takes row 2.
        store.GetReadWriteConnection(Nothing).GetCommand("INSERT INTO [iAssemblyItems] VALUES (1, 4, 1, 20), (2, 5, 2, 20), (3, 6, 1, 20)", False).ExecuteStmt()
        store.Dispose()
        Dim assemblyView As New vwAssemblyItemsByAssemblyIDItemIDDataAdapter()
        Assert.Equal(2, assemblyView.GetRecordCount(20, 1))
        Dim assemblyRows As New vwAssemblyItemsByAssemblyIDItemIDDataSet
        assemblyView.Fill(assemblyRows, 20, 2)
        ' Item 1's rows under assembly 20 are 1 and 3. Starting at row 1 with one row adds row 3
        ' after row 2 from Fill.
        assemblyView.FillPage(assemblyRows, 20, 1, 1, 1)
        Assert.Equal({2L, 3L}, Ids(assemblyRows.iAssemblyItems, "AssemblyItemID"))
        Assert.Equal({1L, 3L}, Ids(ReadAll(New vwAssemblyItemsByAssemblyIDItemIDDataReader().Open(20, 1))))

        ' Changes and deletes.
        allPrices.iItemPrice(0)("ItemSalePrice") = 4.5D
        allPrices.iItemPrice(2).Delete()
        priceAdapter.Update(allPrices)
        Assert.Equal({4.5D, 5D}, ReadAll(New iItemPriceDataReader().Open()).Select(Function(r) CDec(r(4))))
        itemKits.iKitItems(0)("KitItemQuantity") = 4
        itemKits.iKitItems(1).Delete()
        kitAdapter.Update(itemKits)
        ' itemKits held rows 1 and 3. Row 1 now has quantity 4, row 3 is gone and row 2 keeps 3,
        ' so column 2 reads 4, 3.
        Assert.Equal({4, 3}, ReadAll(New iKitItemsDataReader().Open()).Select(Function(r) CInt(r(2))))
        itemParts.iAssemblyKitItem(0)("AssemblyKitItemQuantity") = 6
        itemParts.iAssemblyKitItem(1).Delete()
        assemblyAdapter.Update(itemParts)
        ' Likewise, row 1 becomes 6, row 3 is gone and row 2 keeps 2.
        Assert.Equal({6, 2}, ReadAll(New iAssemblyKitItemDataReader().Open()).Select(Function(r) CInt(r(2))))
        ' Each reader delete returns the number of rows removed. Both remaining prices name item
        ' 1, while kit row 2 and assembly kit row 2 are the only rows left that name item 2.
        Assert.Equal(2, New iItemPriceDataReader().DeleteByItemID(1))
        Assert.Equal(1, New iKitItemsDataReader().DeleteByItemID(2))
        Assert.Equal(1, New iAssemblyKitItemDataReader().DeleteByItemID(2))
        all.iItem(0)("ItemDescription") = "Hex bolt"
        ' By the time its delete is sent, item 2 has no price, kit or assembly kit row left.
        ' Reader column 5 holds the description, which gives "Hex bolt" and "NUT steel".
        all.iItem(1).Delete()
        items.Update(all)
        Assert.Equal({"Hex bolt", "NUT steel"}, ReadAll(New iItemDataReader().Open()).Select(Function(r) CStr(r(5))))
    End Sub

    ''' <summary>Items 1 to 3, and on item 1 a price, a kit row and an assembly kit row (each key 1).</summary>
    Private Sub SaveItemWithPriceAndKits()
        ' The items come first because the price, kit and assembly kit rows name item 1, and a row
        ' naming a missing item is refused (see ARowNamingNoSuchRowIsNotSaved).
        SaveItems()
        Dim prices As New iItemPriceDataSet
        prices.iItemPrice.AddiItemPriceRow(1, #1/1/2024#, 2D, 2D, 4D, 4D, 4D, 4D, 4D, 4D, True)
        Factory.GetiItemPriceDataAdapter().Update(prices)
        Dim kits As New iKitItemsDataSet
        Dim kit = kits.iKitItems.NewiKitItemsRow()
        kit("KitID") = 7 : kit("ItemID") = 1L : kit("KitItemQuantity") = 3
        kits.iKitItems.AddiKitItemsRow(kit)
        Factory.GetiKitItemsDataAdapter().Update(kits)
        Dim parts As New iAssemblyKitItemDataSet
        Dim part = parts.iAssemblyKitItem.NewiAssemblyKitItemRow()
        part("AssemblyKitID") = 8 : part("ItemID") = 1L : part("AssemblyKitItemQuantity") = 2
        parts.iAssemblyKitItem.AddiAssemblyKitItemRow(part)
        Factory.GetiAssemblyKitItemDataAdapter().Update(parts)
    End Sub

    ''' <summary>
    ''' Fill with a key throws each adapter's NotFound exception when no row has that key. Key 9 is
    ''' beyond every key the setup made.
    ''' </summary>
    <Fact>
    Public Sub AMissingRowIsNotFound()
        SaveItemWithPriceAndKits()
        Assert.Throws(Of iItemDataAdapter.iItemNotFoundException)(Sub() Factory.GetiItemDataAdapter().Fill(New iItemDataSet, 9L))
        Assert.Throws(Of iItemPriceDataAdapter.iItemPriceNotFoundException)(Sub() Factory.GetiItemPriceDataAdapter().Fill(New iItemPriceDataSet, 9L))
        Assert.Throws(Of iKitItemsDataAdapter.iKitItemsNotFoundException)(Sub() Factory.GetiKitItemsDataAdapter().Fill(New iKitItemsDataSet, 9L))
        Assert.Throws(Of iAssemblyKitItemDataAdapter.iAssemblyKitItemNotFoundException)(Sub() Factory.GetiAssemblyKitItemDataAdapter().Fill(New iAssemblyKitItemDataSet, 9L))
    End Sub

    ''' <summary>Two callers read the same row; the second to save after the first changed it is refused.</summary>
    Private Shared Sub AssertChangedByAnother(Of TSet As {DataSet, New}, TException As Exception)(adapter As Func(Of IDataAdapter), column As String, theirs As Object, mine As Object)
        ' adapter() is called afresh for each fill and save, so the two sets act as separate
        ' callers. Both sets hold every row, and row 0 of the first table is edited in each, so
        ' that table needs at least one row. The final check compares boxed objects, so theirs
        ' must have the column's own type, as 3D does for ItemCost.
        Dim mySet As New TSet, theirSet As New TSet
        adapter().Fill(mySet)
        adapter().Fill(theirSet)
        theirSet.Tables(0).Rows(0)(column) = theirs
        adapter().Update(theirSet)
        mySet.Tables(0).Rows(0)(column) = mine
        ' My row was read before their save, so its update must throw TException. The reread then
        ' shows that their value was kept.
        Assert.Throws(Of TException)(Sub() adapter().Update(mySet))
        Dim after As New TSet
        adapter().Fill(after)
        Assert.Equal(theirs, after.Tables(0).Rows(0)(column))
    End Sub

    ''' <summary>
    ''' The setup gives each of the four tables a row to edit. Each call changes the same column in
    ''' both copies, with different values.
    ''' </summary>
    <Fact>
    Public Sub ARowChangedByAnotherIsNotOverwritten()
        SaveItemWithPriceAndKits()
        AssertChangedByAnother(Of iItemDataSet, iItemDataAdapter.iItemDataChangedException)(Function() CType(Factory.GetiItemDataAdapter(), IDataAdapter), "ItemNotes", "theirs", "mine")
        AssertChangedByAnother(Of iItemPriceDataSet, iItemPriceDataAdapter.iItemPriceDataChangedException)(Function() CType(Factory.GetiItemPriceDataAdapter(), IDataAdapter), "ItemCost", 3D, 4D)
        AssertChangedByAnother(Of iKitItemsDataSet, iKitItemsDataAdapter.iKitItemsDataChangedException)(Function() CType(Factory.GetiKitItemsDataAdapter(), IDataAdapter), "KitItemQuantity", 4, 5)
        AssertChangedByAnother(Of iAssemblyKitItemDataSet, iAssemblyKitItemDataAdapter.iAssemblyKitItemDataChangedException)(Function() CType(Factory.GetiAssemblyKitItemDataAdapter(), IDataAdapter), "AssemblyKitItemQuantity", 4, 5)
    End Sub

    <Fact>
    Public Sub AnItemStillPricedIsNotDeleted()
        SaveItemWithPriceAndKits()
        ' Removing item 1's kit and assembly kit rows first leaves its price as the only row
        ' naming it, so the refusal seen is the price one. The item count stays 3 afterwards.
        Call New iKitItemsDataReader().DeleteByItemID(1)
        Call New iAssemblyKitItemDataReader().DeleteByItemID(1)
        Dim items As New iItemDataSet
        Factory.GetiItemDataAdapter().Fill(items, 1L)
        items.iItem(0).Delete()
        Assert.Throws(Of iItemDataAdapter.iItemPriceInvalidDeleteException)(Sub() Factory.GetiItemDataAdapter().Update(items))
        Assert.Equal(3, Factory.GetiItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub ARowNamingNoSuchRowIsNotSaved()
        SaveItems()
        Dim items As New iItemDataSet
        ' NewItem returns the row, so one key can be pointed at 9, a tax that doesn't exist.
        NewItem(items, "WASHER", "W", False)("TaxID") = 9L
        Assert.Throws(Of iItemDataAdapter.iTaxForeignKeyNotFoundException)(Sub() Factory.GetiItemDataAdapter().Update(items))
        ' A fresh dataset is needed, because the refused WASHER row stays in the old one and would
        ' still name tax 9 on the next save.
        items = New iItemDataSet
        NewItem(items, "WASHER", "W", False)("CategoryID") = 9L
        Assert.Throws(Of iItemDataAdapter.iCategoryForeignKeyNotFoundException)(Sub() Factory.GetiItemDataAdapter().Update(items))
        Dim prices As New iItemPriceDataSet
        prices.iItemPrice.AddiItemPriceRow(9, #1/1/2024#, 2D, 2D, 4D, 4D, 4D, 4D, 4D, 4D, True)
        Assert.Throws(Of iItemPriceDataAdapter.iItemForeignKeyNotFoundException)(Sub() Factory.GetiItemPriceDataAdapter().Update(prices))
        Dim kits As New iKitItemsDataSet
        Dim kit = kits.iKitItems.NewiKitItemsRow()
        kit("KitID") = 7 : kit("ItemID") = 9L : kit("KitItemQuantity") = 3
        kits.iKitItems.AddiKitItemsRow(kit)
        Assert.Throws(Of iKitItemsDataAdapter.iItemForeignKeyNotFoundException)(Sub() Factory.GetiKitItemsDataAdapter().Update(kits))
        Dim parts As New iAssemblyKitItemDataSet
        Dim part = parts.iAssemblyKitItem.NewiAssemblyKitItemRow()
        part("AssemblyKitID") = 8 : part("ItemID") = 9L : part("AssemblyKitItemQuantity") = 2
        parts.iAssemblyKitItem.AddiAssemblyKitItemRow(part)
        Assert.Throws(Of iAssemblyKitItemDataAdapter.iItemForeignKeyNotFoundException)(Sub() Factory.GetiAssemblyKitItemDataAdapter().Update(parts))
        ' None of the refused saves wrote anything: there are still three items and no price, kit
        ' or assembly kit rows.
        Assert.Equal(3, Factory.GetiItemDataAdapter().GetRecordCount())
        Assert.Empty(ReadAll(New iItemPriceDataReader().Open()))
        Assert.Empty(ReadAll(New iKitItemsDataReader().Open()))
        Assert.Empty(ReadAll(New iAssemblyKitItemDataReader().Open()))
    End Sub

    <Fact>
    Public Sub SavingNoDatasetIsRefused()
        ' Update throws ArgumentException when given Nothing for the dataset; no database rows are
        ' needed for this.
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiItemDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiItemPriceDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiKitItemsDataAdapter().Update(Nothing))
        Assert.Throws(Of ArgumentException)(Sub() Factory.GetiAssemblyKitItemDataAdapter().Update(Nothing))
    End Sub

End Class
