Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSaleOrderBySaleOrderNoDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, and typed overloads keyed by strSaleOrderNo placed ahead
''' of startRow and maxRows. GetRecordCount takes that same string, and Filter is a read-write
''' string.
''' </summary>
Public Interface IvwSaleOrderBySaleOrderNoDataAdapter

    Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strSaleOrderNo As String) As Integer

    Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal strSaleOrderNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal strSaleOrderNo As String) As Integer

    Property Filter() As String

End Interface
