Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet: unkeyed
''' Fill and FillPage into the typed dataset or any DataSet, and typed overloads keyed by two Longs,
''' always longPurchaseOrderID then longItemID, before startRow and maxRows. GetRecordCount takes
''' the same pair, and Filter is a read-write string.
''' </summary>
Public Interface IvwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataAdapter

    Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' Both keys are Long, so swapping longPurchaseOrderID and longItemID still compiles; callers
    ''' must keep this order.
    ''' </summary>
    Function GetRecordCount(ByVal longPurchaseOrderID As Long, ByVal longItemID As Long) As Integer

    Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet, ByVal longPurchaseOrderID As Long, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDAndItemIDDataSet, ByVal longPurchaseOrderID As Long, ByVal longItemID As Long) As Integer

    Property Filter() As String

End Interface
