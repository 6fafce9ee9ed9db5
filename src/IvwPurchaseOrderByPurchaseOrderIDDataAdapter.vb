Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPurchaseOrderByPurchaseOrderIDDataSet: unkeyed Fill and
''' FillPage into the typed dataset or any DataSet, and typed overloads keyed by a Long
''' longPurchaseOrderID placed ahead of startRow and maxRows. GetRecordCount takes the same Long
''' key, and Filter is a read-write string.
''' </summary>
Public Interface IvwPurchaseOrderByPurchaseOrderIDDataAdapter

    Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longPurchaseOrderID As Long) As Integer

    Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Long) As Integer

    Property Filter() As String

End Interface
