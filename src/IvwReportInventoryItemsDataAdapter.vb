Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportInventoryItemsDataSet: unkeyed Fill and FillPage into
''' the typed dataset or any DataSet, and typed overloads keyed by longSiteID then longLocationID.
''' GetRecordCount takes the same pair, and Filter is a read-write string.
''' </summary>
Public Interface IvwReportInventoryItemsDataAdapter

    Function FillPage(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryItemsDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' Both keys are Long, so passing them in the wrong order still compiles.
    ''' </summary>
    Function GetRecordCount(ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer

    Function FillPage(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer

    Property Filter() As String

End Interface
