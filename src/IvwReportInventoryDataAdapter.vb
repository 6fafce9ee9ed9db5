Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportInventoryDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, and typed overloads keyed by longSiteID then longLocationID,
''' before the paging arguments. GetRecordCount takes the same two Longs in that order, and Filter
''' is a read-write string.
''' </summary>
Public Interface IvwReportInventoryDataAdapter

    Function FillPage(ByVal dataSet As vwReportInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer

    Function FillPage(ByVal dataSet As vwReportInventoryDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer

    Property Filter() As String

End Interface
