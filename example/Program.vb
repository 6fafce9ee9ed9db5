Imports Deklarit.Data

''' <summary>
''' Creates a SQLite database from NordaRex.sql, saves a category, an item, a site, a location and
''' the item's stock there through the factory's adapters, and prints them back through a view and
''' a reader.
''' </summary>
Module Program

    Sub Main()
        Dim factory As New SimpleDataAdapterFactory()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "NordaRex-example.db")
        IO.File.Delete(path)
        factory.IDeklaritConfiguration.ConnectionString = "Data Source=" & path
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        store.GetReadWriteConnection(Nothing).GetCommand(IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "NordaRex.sql")), False).ExecuteStmt()
        store.Dispose()

        Dim categories As New iCategoryDataSet()
        Dim category = categories.iCategory.NewiCategoryRow()
        category("CategoryDescription") = "Fasteners"
        categories.iCategory.AddiCategoryRow(category)
        factory.GetiCategoryDataAdapter().Update(categories)

        Dim items As New iItemDataSet()
        Dim item = items.iItem.NewiItemRow()
        item("ItemNo") = "BOLT-10"
        item("ItemDescription") = "Hex bolt M10"
        item("CategoryID") = category.CategoryID
        items.iItem.AddiItemRow(item)
        factory.GetiItemDataAdapter().Update(items)

        Dim sites As New iSiteDataSet()
        Dim site = sites.iSite.NewiSiteRow()
        site.SiteName = "Main warehouse"
        sites.iSite.AddiSiteRow(site)
        factory.GetiSiteDataAdapter().Update(sites)

        Dim locations As New iLocationDataSet()
        Dim location = locations.iLocation.NewiLocationRow()
        location("LocationName") = "Aisle 3"
        location("SiteID") = site.SiteID
        locations.iLocation.AddiLocationRow(location)
        factory.GetiLocationDataAdapter().Update(locations)

        Dim stock As New iInventoryDataSet()
        Dim level = stock.iInventory.NewiInventoryRow()
        level("ItemID") = item.ItemID
        level("LocationID") = location.LocationID
        level("InventoryInStockQty") = 40
        level("InventoryMinStockQty") = 10
        stock.iInventory.AddiInventoryRow(level)
        factory.GetiInventoryDataAdapter().Update(stock)

        Dim view As New vwInventoryByItemIDSiteIDLocationIDDataSet()
        factory.GetvwInventoryByItemIDSiteIDLocationIDDataAdapter().Fill(view, item.ItemID, site.SiteID, location.LocationID)
        For Each row As DataRow In view.iInventory.Rows
            Console.WriteLine("View:   inventory {0}: {1} in stock at {2} / {3}", row("InventoryID"), row("InventoryInStockQty"), site.SiteName, location("LocationName"))
        Next

        Using reader As IDataReader = New iItemDataReader().OpenByItemID(item.ItemID)
            While reader.Read()
                Console.WriteLine("Reader: item {0} {1} '{2}' in category {3} ({4})", reader("ItemID"), reader("ItemNo"), reader("ItemDescription"), reader("CategoryID"), category("CategoryDescription"))
            End While
        End Using
    End Sub

End Module
