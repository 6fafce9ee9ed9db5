Imports Deklarit.Data

''' <summary>
''' Each test here starts from the rows SaveAssets writes. The first test checks every eaX table
''' reader, then the asset views with their adapters and readers, then a direct update and the
''' readers' delete methods. The second test checks that a view fill without its filter arguments is
''' refused.
''' </summary>
Public Class AssetTests
    Inherits TestDatabase

    ''' <summary>No adapter writes the asset tables: a row goes in by a parameterized INSERT through the library's DataStore.</summary>
    Private Shared Sub Insert(ByVal table As String, ByVal ParamArray values() As Object)
        ' Values come as name/value pairs, so the column names sit at the even positions. For
        ' example, ("SiteID", 1L, "SiteName", "North") gives {"SiteID", "SiteName"}. Integer
        ' division drops a trailing unpaired element.
        Dim names = Enumerable.Range(0, values.Length \ 2).Select(Function(i) CStr(values(2 * i))).ToArray()
        ' A new DataStore is built for every row, on the test connection string and the library's
        ' transaction slot, and is disposed once the statement has run.
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Table and column names are pasted into the SQL inside brackets, and only the values
        ' travel as parameters. For eaSite this builds INSERT INTO [eaSite] ([SiteID],
        ' [SiteDescription], [SiteName]) VALUES (@SiteID, @SiteDescription, @SiteName).
        Dim insert = store.GetReadWriteConnection(Nothing).GetCommand("INSERT INTO [" & table & "] ([" & String.Join("], [", names) & "]) VALUES (@" & String.Join(", @", names) & ")", False)
        ' Parameter i is named after names(i) and takes values(2 * i + 1), the element right after
        ' that name. The pairs must therefore stay in name, value order.
        For i As Integer = 0 To names.Length - 1
            Dim p = insert.IDbCommand.CreateParameter()
            p.ParameterName = "@" & names(i)
            p.Value = values(2 * i + 1)
            insert.IDbCommand.Parameters.Add(p)
        Next
        insert.ExecuteStmt()
        store.Dispose()
    End Sub

    ''' <summary>
    ''' Departments go through the generated adapter rather than Insert. The DepartmentID read from
    ''' the row after Update is the value the eaAsset rows later store as their DepartmentID.
    ''' </summary>
    Private Function SaveDepartment(ByVal name As String, ByVal code As String) As Long
        Dim departments As New xDepartmentDataSet
        Dim department = departments.xDepartment.NewxDepartmentRow()
        department("DepartmentName") = name
        department("DepartmentCode") = code
        departments.xDepartment.AddxDepartmentRow(department)
        Factory.GetxDepartmentDataAdapter().Update(departments)
        Return department.DepartmentID
    End Function

    ''' <summary>
    ''' Values come back in the table's row order. CStr throws on a DBNull, so the column must be
    ''' filled in every row.
    ''' </summary>
    Private Shared Function Column(ByVal table As DataTable, ByVal name As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(name))).ToArray()
    End Function

    ''' <summary>
    ''' Every key is given explicitly, so the asserts can address rows by fixed numbers such as 100
    ''' and 101. Rows that are referred to are written before the rows that name them: site before
    ''' locations, types and maintenance before assets, and assets before attachments and
    ''' depreciation.
    ''' </summary>
    Private Sub SaveAssets()
        ' Both departments are saved first, because the two eaAsset rows below take their keys as
        ' DepartmentID.
        Dim maintenance = SaveDepartment("Maintenance", "MNT"), office = SaveDepartment("Office", "OFF")
        Insert("eaSite", "SiteID", 1L, "SiteDescription", "Main site", "SiteName", "North")
        Insert("eaLocation", "LocationID", 10L, "LocationDescription", "Store room", "SiteID", 1L, "LocationName", "Store")
        Insert("eaLocation", "LocationID", 11L, "LocationDescription", "Workshop bay", "SiteID", 1L, "LocationName", "Shop")
        Insert("eaCondition", "ConditionID", 1L, "ConditionDescription", "Good")
        Insert("eaAssetCategory", "AssetCategoryID", 1L, "AssetCategoryDescription", "Tools")
        ' The two asset types differ in CompanyID (5 and 6) but share AssetCategoryID 1. That lets
        ' OpenByCompanyID(5) and DeleteByCompanyID(6) each single out one type, while
        ' OpenByAssetCategoryID(1) finds both.
        Insert("eaAssetType", "AssetTypeID", 1L, "AssetTypeName", "Drill", "AssetTypeDescription", "Cordless drill", "AssetTypeModel", "D-100", "AssetManufacturerID", 7, "AssetTypeIsActive", True, "AssetCategoryID", 1L, "CompanyID", 5L)
        Insert("eaAssetType", "AssetTypeID", 2L, "AssetTypeName", "Saw", "AssetTypeDescription", "Circular saw", "AssetTypeModel", "S-200", "AssetManufacturerID", 8, "AssetTypeIsActive", True, "AssetCategoryID", 1L, "CompanyID", 6L)
        Insert("eaMaintenanceOccurs", "MaintenanceOccursID", 1L, "MaintenanceOccursDescription", "Monthly")
        Insert("eaMaintenance", "MaintenanceID", 1L, "MaintenanceInstructions", "Oil the chuck", "MaintenanceStartDate", #1/2/2024#, "MaintenanceIsActive", True, "MaintenanceOccursID", 1L)
        Insert("eaMaintenance", "MaintenanceID", 2L, "MaintenanceInstructions", "Sharpen", "MaintenanceStartDate", #2/3/2024#, "MaintenanceIsActive", True, "MaintenanceOccursID", 1L)
        ' A-100 sits in location 10 (Store) under the Maintenance department with type Drill.
        ' A-101 sits in location 11 (Shop) under Office with type Saw. Both start neither disposed
        ' nor checked out.
        Insert("eaAsset", "AssetID", 100L, "AssetNo", "A-100", "AssetIsDisposed", False, "AssetIsCheckedOut", False, "LocationID", 10L, "DepartmentID", maintenance, "ConditionID", 1L, "MaintenanceID", 1L, "AssetTypeID", 1L, "AssetIsMaintained", True, "AssetSerialNo", "SN1")
        Insert("eaAsset", "AssetID", 101L, "AssetNo", "A-101", "AssetIsDisposed", False, "AssetIsCheckedOut", False, "LocationID", 11L, "DepartmentID", office, "ConditionID", 1L, "MaintenanceID", 2L, "AssetTypeID", 2L, "AssetIsMaintained", True, "AssetSerialNo", "SN2")
        Insert("eaAssetAttachment", "AssetAttachmentID", 1L, "AssetAttachmentFileName", "manual.pdf", "AssetID", 100L, "AttachmentTypeID", 3L)
        Insert("eaAssetAttachment", "AssetAttachmentID", 2L, "AssetAttachmentFileName", "photo.jpg", "AssetID", 101L, "AttachmentTypeID", 4L)
        Insert("eaDepreciationClass", "DepreciationClassID", 1L, "DepreciationClassName", "Straight line", "DepreciationClassPercentage", 20D, "DepreciationClassYears", 5, "DepreciationClassMonths", 0, "DepreciationClassMethodID", 1L)
        Insert("eaDepreciationClass", "DepreciationClassID", 2L, "DepreciationClassName", "Reducing", "DepreciationClassPercentage", 30D, "DepreciationClassYears", 3, "DepreciationClassMonths", 6, "DepreciationClassMethodID", 2L)
        Insert("eaDepreciation", "DepreciationID", 1L, "DepreciationPurchaseOrder", "PO-1", "DepreciationPurchaseDate", #3/1/2024#, "DepreciationPurchaseCost", 250D, "AssetID", 100L, "DepreciationClassID", 1L)
        Insert("eaDepreciation", "DepreciationID", 2L, "DepreciationPurchaseOrder", "PO-2", "DepreciationPurchaseDate", #3/2/2024#, "DepreciationPurchaseCost", 400D, "AssetID", 101L, "DepreciationClassID", 2L)
        ' Discrepancy 1 names A-100 but at location 11. Discrepancy 2 names A-999, which matches
        ' no asset. The by-location and by-status lookups each therefore isolate one row.
        Insert("eaDiscrepancy", "DiscrepancyID", 1L, "DiscrepancyAssetNo", "A-100", "LocationID", 11L, "DiscrepancyStatusID", 1L)
        Insert("eaDiscrepancy", "DiscrepancyID", 2L, "DiscrepancyAssetNo", "A-999", "LocationID", 10L, "DiscrepancyStatusID", 2L)
        Insert("eaMobileCheckOut", "MobileCheckOutID", 1L, "MobileCheckOutAssetNo", "A-100", "MobileCheckOutDueDate", #5/1/2024#, "ContactID", 1L)
        Insert("eaMobileCheckOut", "MobileCheckOutID", 2L, "MobileCheckOutAssetNo", "A-101", "MobileCheckOutDueDate", #5/2/2024#, "ContactID", 2L)
        Insert("eaReason", "ReasonID", 1L, "ReasonDescription", "Broken", "ReasonNo", 1)
        Insert("eaReason", "ReasonID", 2L, "ReasonDescription", "Lost", "ReasonNo", 2)
        Insert("eaMobileDispose", "MobileDisposeID", 1L, "MobileDisposeAssetNo", "A-100", "ReasonID", 1L)
        Insert("eaMobileDispose", "MobileDisposeID", 2L, "MobileDisposeAssetNo", "A-101", "ReasonID", 2L)
        Insert("eaMobileNewAsset", "MobileNewAssetID", 1L, "NewAssetNo", "N-1", "NewAssetTypeCode", "Drill", "NewAssetSerialNo", "SN9")
        Insert("eaMobileNewAsset", "MobileNewAssetID", 2L, "NewAssetNo", "N-2", "NewAssetTypeCode", "Saw", "NewAssetSerialNo", "SN8")
    End Sub

    <Fact>
    Public Sub AssetsAreReadThroughEveryReaderAndViewThenChangedAndDeleted()
        SaveAssets()

        ' the table readers: all rows, by key, by reference
        Assert.Equal(2, ReadAll(New eaAssetAttachmentDataReader().Open()).Count)
        ' Single fails unless exactly one row comes back, and the index picks a column by the
        ' reader's ordinal. Assert.Equal(Of Object) compares boxed values, so a Long literal such
        ' as 1L only matches a column read back as Long.
        Assert.Equal(Of Object)("photo.jpg", ReadAll(New eaAssetAttachmentDataReader().OpenByAssetAttachmentID(2)).Single()(1))
        Assert.Equal(Of Object)(1L, ReadAll(New eaAssetAttachmentDataReader().OpenByAssetID(100)).Single()(0))
        Assert.Equal(Of Object)(101L, ReadAll(New eaAssetAttachmentDataReader().OpenByAttachmentTypeID(4)).Single()(2))
        Assert.Equal(2, ReadAll(New eaAssetTypeDataReader().Open()).Count)
        Assert.Equal(Of Object)("Saw", ReadAll(New eaAssetTypeDataReader().OpenByAssetTypeID(2)).Single()(1))
        Assert.Equal(Of Object)("Drill", ReadAll(New eaAssetTypeDataReader().OpenByCompanyID(5)).Single()(1))
        ' Both types carry AssetCategoryID 1, so the count is 2 rather than 1.
        Assert.Equal(2, ReadAll(New eaAssetTypeDataReader().OpenByAssetCategoryID(1)).Count)
        Assert.Equal(2, ReadAll(New eaDepreciationClassDataReader().Open()).Count)
        Assert.Equal(Of Object)("Reducing", ReadAll(New eaDepreciationClassDataReader().OpenByDepreciationClassID(2)).Single()(1))
        Assert.Equal(Of Object)(1L, ReadAll(New eaDepreciationClassDataReader().OpenByDepreciationClassMethodID(1)).Single()(0))
        Assert.Equal(2, ReadAll(New eaDepreciationDataReader().Open()).Count)
        Assert.Equal(Of Object)("PO-2", ReadAll(New eaDepreciationDataReader().OpenByDepreciationID(2)).Single()(1))
        Assert.Equal(Of Object)("PO-1", ReadAll(New eaDepreciationDataReader().OpenByAssetID(100)).Single()(1))
        Assert.Equal(Of Object)(2L, ReadAll(New eaDepreciationDataReader().OpenByDepreciationClassID(2)).Single()(0))
        Assert.Equal(2, ReadAll(New eaDiscrepancyDataReader().Open()).Count)
        Assert.Equal(Of Object)("A-999", ReadAll(New eaDiscrepancyDataReader().OpenByDiscrepancyID(2)).Single()(1))
        ' Location 11 holds only discrepancy 1, and its fourth column is its DiscrepancyStatusID,
        ' 1.
        Assert.Equal(Of Object)(1L, ReadAll(New eaDiscrepancyDataReader().OpenByLocationID(11)).Single()(3))
        Assert.Equal(Of Object)(2L, ReadAll(New eaDiscrepancyDataReader().OpenByDiscrepancyStatusID(2)).Single()(0))
        Assert.Equal(2, ReadAll(New eaMaintenanceDataReader().Open()).Count)
        Assert.Equal(Of Object)("Sharpen", ReadAll(New eaMaintenanceDataReader().OpenByMaintenanceID(2)).Single()(1))
        ' Both maintenance rows use MaintenanceOccursID 1.
        Assert.Equal(2, ReadAll(New eaMaintenanceDataReader().OpenByMaintenanceOccursID(1)).Count)
        Assert.Equal(2, ReadAll(New eaMobileCheckOutDataReader().Open()).Count)
        Assert.Equal(Of Object)("A-101", ReadAll(New eaMobileCheckOutDataReader().OpenByMobileCheckOutID(2)).Single()(1))
        Assert.Equal(Of Object)(1L, ReadAll(New eaMobileCheckOutDataReader().OpenByContactID(1)).Single()(0))
        Assert.Equal(2, ReadAll(New eaMobileDisposeDataReader().Open()).Count)
        Assert.Equal(Of Object)("A-101", ReadAll(New eaMobileDisposeDataReader().OpenByMobileDisposeID(2)).Single()(1))
        Assert.Equal(Of Object)(1L, ReadAll(New eaMobileDisposeDataReader().OpenByReasonID(1)).Single()(0))
        Assert.Equal(2, ReadAll(New eaReasonDataReader().Open()).Count)
        Assert.Equal(Of Object)("Lost", ReadAll(New eaReasonDataReader().OpenByReasonID(2)).Single()(1))

        ' the asset views, filtered and paged, and their readers
        Dim typeString As New sAssetTypeStringReturnDataSet
        Dim typeAdapter As New sAssetTypeStringReturnDataAdapter
        ' With the seeded rows, the key argument 2 gives the Saw type and 1 gives the Drill type.
        ' Both types belong to the Tools category.
        typeAdapter.Fill(typeString, 2)
        Assert.Equal({"Tools"}, Column(typeString.eaAssetType, "AssetCategoryDescription"))
        ' FillPage's last two arguments act as a zero-based start row and a row count. Start 0
        ' with count 1 keeps only the first row, D-100.
        typeString = New sAssetTypeStringReturnDataSet : typeAdapter.FillPage(typeString, 1, 0, 1)
        Assert.Equal({"D-100"}, Column(typeString.eaAssetType, "AssetTypeModel"))
        Assert.Equal(1, typeAdapter.GetRecordCount(1))
        Assert.Equal(Of Object)("Circular saw", ReadAll(New sAssetTypeStringReturnDataReader().Open(2)).Single()(1))

        Dim assetView As New sAssetViewDataSet
        Dim viewAdapter As New sAssetViewDataAdapter
        ' Seven empty strings match both assets. The trailing False matches a flag that is False
        ' on both seeded assets.
        viewAdapter.Fill(assetView, "", "", "", "", "", "", "", False)
        Assert.Equal({"A-100", "A-101"}, Column(assetView.eaAsset, "AssetNo"))
        ' Each fragment is part of one of A-101's values: Shop, North, Good, SN2, Office, Tools
        ' and A-101. Only A-101 satisfies all seven together, so the view returns the Workshop bay
        ' location.
        assetView = New sAssetViewDataSet : viewAdapter.Fill(assetView, "Sho", "Nor", "Goo", "SN", "Off", "Too", "A-", False)
        Assert.Equal({"Workshop bay"}, Column(assetView.eaAsset, "LocationDescription"))
        ' Start 1 with count 1 skips A-100 and returns the second of the two rows.
        assetView = New sAssetViewDataSet : viewAdapter.FillPage(assetView, "", "", "", "", "", "", "", False, 1, 1)
        Assert.Equal({"A-101"}, Column(assetView.eaAsset, "AssetNo"))
        ' Both locations belong to site 1, North, so both assets count.
        Assert.Equal(2, viewAdapter.GetRecordCount("", "North", "", "", "", "", "", False))

        Dim dispose As New sDisposeDataSet
        Dim disposeAdapter As New sDisposeDataAdapter
        ' Only A-100's location is named Store, so the one row is the Cordless drill type.
        disposeAdapter.Fill(dispose, "Store", "", "", "", "", "", "", False)
        Assert.Equal({"Cordless drill"}, Column(dispose.eaAsset, "AssetTypeDescription"))
        dispose = New sDisposeDataSet : disposeAdapter.FillPage(dispose, "", "", "", "", "", "", "", False, 1, 1)
        Assert.Equal({"A-101"}, Column(dispose.eaAsset, "AssetNo"))
        Assert.Equal(2, disposeAdapter.GetRecordCount("", "", "", "", "", "", "", False))

        Dim maintenance As New sMaintenanceEntryDataSet
        Dim maintenanceAdapter As New sMaintenanceEntryDataAdapter
        ' Of the two types, only Drill contains "Dri", so the result is A-100's Monthly schedule.
        maintenanceAdapter.Fill(maintenance, "", "", "", "Main", "", "", "Dri", False)
        Assert.Equal({"Monthly"}, Column(maintenance.eaAsset, "MaintenanceOccursDescription"))
        maintenance = New sMaintenanceEntryDataSet : maintenanceAdapter.FillPage(maintenance, "", "", "", "", "", "", "", False, 1, 1)
        Assert.Equal({"A-101"}, Column(maintenance.eaAsset, "AssetNo"))
        Assert.Equal(2, maintenanceAdapter.GetRecordCount("", "", "", "", "", "", "", False))

        Dim move As New sMoveDataSet
        Dim moveAdapter As New sMoveDataAdapter
        ' SN2 is A-101's serial number, so the one row carries A-101's Office department.
        moveAdapter.Fill(move, "", "", "SN2", "", "", "", "")
        Assert.Equal({"Office"}, Column(move.eaAsset, "DepartmentName"))
        ' Start 1 with count 5 on two matching rows leaves only the second, A-101.
        move = New sMoveDataSet : moveAdapter.FillPage(move, "", "", "", "", "", "", "", 1, 5)
        Assert.Equal({"A-101"}, Column(move.eaAsset, "AssetNo"))
        Assert.Equal(1, moveAdapter.GetRecordCount("", "", "", "", "", "", "Saw"))
        ' Both assets are on the North site, in the Tools category and numbered A-, so the reader
        ' returns 2 rows.
        Assert.Equal(2, ReadAll(New sMoveDataReader().Open("", "North", "", "", "Tools", "A-", "")).Count)

        Dim comms As New vwCommsAssetDataSet
        Dim commsAdapter As New vwCommsAssetDataAdapter
        ' MNT is the Maintenance department's code, and only A-100 belongs to it.
        commsAdapter.Fill(comms, "Nor", "", "MNT", "")
        Assert.Equal({"A-100"}, Column(comms.eaAsset, "AssetNo"))
        comms = New vwCommsAssetDataSet : commsAdapter.FillPage(comms, "", "", "", "", 1, 1)
        Assert.Equal({"Saw"}, Column(comms.eaAsset, "AssetTypeName"))
        Assert.Equal(2, commsAdapter.GetRecordCount("", "", "", ""))

        Dim mobile As New vwMobileAssetDataSet
        Dim mobileAdapter As New vwMobileAssetDataAdapter
        mobileAdapter.Fill(mobile, "N-2")
        Assert.Equal({"SN8"}, Column(mobile.eaMobileNewAsset, "NewAssetSerialNo"))
        ' Both mobile rows start with "N-", so start 1 with count 1 returns the second one, N-2.
        mobile = New vwMobileAssetDataSet : mobileAdapter.FillPage(mobile, "N-", 1, 1)
        Assert.Equal({"N-2"}, Column(mobile.eaMobileNewAsset, "NewAssetNo"))
        Assert.Equal(2, mobileAdapter.GetRecordCount(""))

        Dim reasons As New vwReasonDataSet
        Dim reasonAdapter As New vwReasonDataAdapter
        ' "rok" sits inside "Broken", so the reason filter matches mid-string, not only at the
        ' start.
        reasonAdapter.Fill(reasons, "rok")
        Assert.Equal({"Broken"}, Column(reasons.eaReason, "ReasonDescription"))
        reasons = New vwReasonDataSet : reasonAdapter.FillPage(reasons, "", 1, 1)
        Assert.Equal({"Lost"}, Column(reasons.eaReason, "ReasonDescription"))
        Assert.Equal(2, reasonAdapter.GetRecordCount(""))
        Assert.Equal(Of Object)(2L, ReadAll(New vwReasonDataReader().Open("Lo")).Single()(0))

        ' a change reaches the views; the readers' own deletes remove rows
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' This direct statement sets both flags on A-101 without going through any adapter. It
        ' shows that the views read the stored rows rather than any cached copy.
        store.GetReadWriteConnection(Nothing).GetCommand("UPDATE [eaAsset] SET [AssetIsDisposed] = 1, [AssetIsCheckedOut] = 1 WHERE [AssetID] = 101", False).ExecuteStmt()
        store.Dispose()
        ' With the flag argument True, the dispose view now returns only A-101, the asset just
        ' updated.
        dispose = New sDisposeDataSet : disposeAdapter.Fill(dispose, "", "", "", "", "", "", "", True)
        Assert.Equal({"A-101"}, Column(dispose.eaAsset, "AssetNo"))
        ' The maintenance entry view counts 0 with True, even though A-101 now has both flags set.
        Assert.Equal(0, New sMaintenanceEntryDataAdapter().GetRecordCount("", "", "", "", "", "", "", True))
        ' Each delete returns its affected-row count. Attachment 1 belongs to asset 100 and
        ' attachment 2 has type 4, so two calls of 1 each leave the table empty.
        Assert.Equal(1, New eaAssetAttachmentDataReader().DeleteByAssetID(100))
        Assert.Equal(1, New eaAssetAttachmentDataReader().DeleteByAttachmentTypeID(4))
        Assert.Empty(ReadAll(New eaAssetAttachmentDataReader().Open()))
        Assert.Equal(1, New eaDepreciationDataReader().DeleteByAssetID(100))
        ' The depreciation rows are removed first, so class 2 is no longer named by any
        ' depreciation row when its method-2 delete runs two lines below.
        Assert.Equal(1, New eaDepreciationDataReader().DeleteByDepreciationClassID(2))
        Assert.Empty(ReadAll(New eaDepreciationDataReader().Open()))
        Assert.Equal(1, New eaDepreciationClassDataReader().DeleteByDepreciationClassMethodID(2))
        Assert.Single(ReadAll(New eaDepreciationClassDataReader().Open()))
        ' Location 10 holds discrepancy 2 and status 1 belongs to discrepancy 1, so each call
        ' removes one row.
        Assert.Equal(1, New eaDiscrepancyDataReader().DeleteByLocationID(10))
        Assert.Equal(1, New eaDiscrepancyDataReader().DeleteByDiscrepancyStatusID(1))
        Assert.Empty(ReadAll(New eaDiscrepancyDataReader().Open()))
        Assert.Equal(1, New eaMobileCheckOutDataReader().DeleteByContactID(2))
        Assert.Single(ReadAll(New eaMobileCheckOutDataReader().Open()))
        Assert.Equal(1, New eaMobileDisposeDataReader().DeleteByReasonID(2))
        Assert.Single(ReadAll(New eaMobileDisposeDataReader().Open()))
        ' Both maintenance rows share MaintenanceOccursID 1, so one call removes 2 rows.
        Assert.Equal(2, New eaMaintenanceDataReader().DeleteByMaintenanceOccursID(1))
        Assert.Empty(ReadAll(New eaMaintenanceDataReader().Open()))
        Assert.Equal(1, New eaAssetTypeDataReader().DeleteByCompanyID(6))
        Assert.Equal(1, New eaAssetTypeDataReader().DeleteByAssetCategoryID(1))
        Assert.Empty(ReadAll(New eaAssetTypeDataReader().Open()))
        ' The move view counts 0 once the asset types are gone, although no eaAsset row was
        ' deleted.
        Assert.Equal(0, New sMoveDataAdapter().GetRecordCount("", "", "", "", "", "", ""))
    End Sub

    <Fact>
    Public Sub AViewFilledWithoutItsArgumentsIsRefused()
        ' Fill with only the dataset throws ArgumentException, unlike the overloads above that
        ' take the filter values.
        Assert.Throws(Of ArgumentException)(Sub() Call New sMoveDataAdapter().Fill(New sMoveDataSet))
    End Sub

End Class
