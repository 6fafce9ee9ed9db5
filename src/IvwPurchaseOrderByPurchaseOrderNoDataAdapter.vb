Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPurchaseOrderByPurchaseOrderNoDataSet: unkeyed Fill and
''' FillPage into the typed dataset or any DataSet, typed overloads keyed by strPurchaseOrderNo and
''' blnIsClosed, a GetRecordCount with the same two keys, and a read-write Filter string.
''' </summary>
Public Interface IvwPurchaseOrderByPurchaseOrderNoDataAdapter

    Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' The string comes before the Boolean here and in the keyed Fill and FillPage, the reverse of
    ''' IvwSaleOrderDataAdapter's order.
    ''' </summary>
    Function GetRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer

    Property Filter() As String

End Interface
