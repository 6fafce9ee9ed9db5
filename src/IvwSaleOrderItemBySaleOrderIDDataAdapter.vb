Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSaleOrderItemBySaleOrderIDDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, and typed overloads keyed by a Long longSaleOrderID
''' placed ahead of startRow and maxRows. GetRecordCount takes that same Long, and Filter is a
''' read-write string.
''' </summary>
Public Interface IvwSaleOrderItemBySaleOrderIDDataAdapter

    Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longSaleOrderID As Long) As Integer

    Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDDataSet, ByVal longSaleOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDDataSet, ByVal longSaleOrderID As Long) As Integer

    Property Filter() As String

End Interface
