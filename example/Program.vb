Imports Deklarit.Data

''' <summary>
''' Creates a SQLite database from NordaRex.sql, saves a tax, a category, an item, a site, a location and
''' the item's stock there through the factory's adapters, and prints them back through a view and
''' a reader.
''' </summary>
Module Program

    Sub Main()
        Dim factory As New SimpleDataAdapterFactory()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "NordaRex-example.db")
        ' Removes the database file left by an earlier run, so the schema script below always
        ' starts on an empty database. File.Delete does nothing when the file does not exist.
        IO.File.Delete(path)
        ' The factory's adapters read this connection string, so it is set before any adapter is
        ' requested below.
        factory.IDeklaritConfiguration.ConnectionString = "Data Source=" & path
        ' This store exists only to run the schema script. It is disposed right after, and each
        ' adapter call below opens its own store.
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The whole script text is sent as one command with no parameters, so it must run as a
        ' single batch.
        store.GetReadWriteConnection(Nothing).GetCommand(IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "NordaRex.sql")), False).ExecuteStmt()
        store.Dispose()

        ' Rows are saved parent first: tax and category before the item that refers to them, the
        ' site before its location, and the item and location before the stock row that names
        ' both.
        Dim taxes As New iTaxDataSet()
        Dim tax = taxes.iTax.NewiTaxRow()
        tax("TaxAmount") = 10D
        taxes.iTax.AddiTaxRow(tax)
        factory.GetiTaxDataAdapter().Update(taxes)

        Dim categories As New iCategoryDataSet()
        Dim category = categories.iCategory.NewiCategoryRow()
        category("CategoryDescription") = "Fasteners"
        categories.iCategory.AddiCategoryRow(category)
        factory.GetiCategoryDataAdapter().Update(categories)

        Dim items As New iItemDataSet()
        Dim item = items.iItem.NewiItemRow()
        item("ItemNo") = "BOLT-10"
        item("ItemDescription") = "Hex bolt M10"
        item("ItemCheckoutLength") = 0
        ' Each listed flag gets an explicit False instead of being left at its column default.
        For Each flag As String In {"ItemTrackedBySerialNumber", "ItemTrackedByPallet", "ItemTrackedByLot", "ItemTrackedByDateCode", "ItemUserRequirementByPO", "ItemUserRequirementBySupplier", "ItemUserRequirementByCustomer", "ItemIsInactive"}
            item(flag) = False
        Next
        For Each size As String In {"ItemLength", "ItemWidth", "ItemHeight", "ItemWeight"}
            item(size) = 0D
        Next
        ' TaxID and CategoryID are read from rows that were already passed to Update, so they
        ' carry whatever key those rows hold after saving.
        item("TaxID") = tax.TaxID
        item("CategoryID") = category.CategoryID
        ' no manufacturer or supplier company
        item("iManufacturerCompanyID") = 0L
        item("iSupplierCompanyID") = 0L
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
        ' The stock row ties the saved item to the saved location; both keys are read after their
        ' own Update calls.
        level("ItemID") = item.ItemID
        level("LocationID") = location.LocationID
        level("InventoryInStockQty") = 40
        level("InventoryMinStockQty") = 10
        level("InventoryMaxStockQty") = 100
        level("InventoryReorderStockQty") = 20
        level("InventoryPackedQty") = 0
        level("InventoryItemTrackingSelect") = False
        stock.iInventory.AddiInventoryRow(level)
        factory.GetiInventoryDataAdapter().Update(stock)

        Dim view As New vwInventoryByItemIDSiteIDLocationIDDataSet()
        ' Fills the view with the rows that match all three keys at once.
        factory.GetvwInventoryByItemIDSiteIDLocationIDDataAdapter().Fill(view, item.ItemID, site.SiteID, location.LocationID)
        For Each row As DataRow In view.iInventory.Rows
            ' The site and location names come from the local rows; the view supplies only the
            ' inventory ID and the quantity.
            Console.WriteLine("View:   inventory {0}: {1} in stock at {2} / {3}", row("InventoryID"), row("InventoryInStockQty"), site.SiteName, location("LocationName"))
        Next

        ' Using disposes the reader when the loop ends, even if a read throws.
        Using reader As IDataReader = New iItemDataReader().OpenByItemID(item.ItemID)
            While reader.Read()
                ' The category description comes from the local row, because the reader supplies
                ' only the category ID.
                Console.WriteLine("Reader: item {0} {1} '{2}' in category {3} ({4})", reader("ItemID"), reader("ItemNo"), reader("ItemDescription"), reader("CategoryID"), category("CategoryDescription"))
            End While
        End Using
    End Sub

End Module
