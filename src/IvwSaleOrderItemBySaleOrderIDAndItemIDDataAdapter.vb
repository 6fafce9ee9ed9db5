Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSaleOrderItemBySaleOrderIDAndItemIDDataSet: unkeyed Fill and
''' FillPage into the typed dataset or any DataSet, and typed overloads keyed by longSaleOrderID
''' then longItemID. GetRecordCount takes the same pair, and Filter is a read-write string.
''' </summary>
Public Interface IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter

    Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' Both keys are Long, so swapping them still compiles; keep sale order first.
    ''' </summary>
    Function GetRecordCount(ByVal longSaleOrderID As Long, ByVal longItemID As Long) As Integer

    Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal longSaleOrderID As Long, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal longSaleOrderID As Long, ByVal longItemID As Long) As Integer

    Property Filter() As String

End Interface
