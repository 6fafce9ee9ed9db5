Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPurchaseOrderDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, and typed overloads keyed by strPurchaseOrderNo then blnIsClosed,
''' with startRow and maxRows last. GetRecordCount takes the same two keys in the same order, and
''' Filter is a read-write string.
''' </summary>
Public Interface IvwPurchaseOrderDataAdapter

    Function FillPage(ByVal dataSet As vwPurchaseOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwPurchaseOrderDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer

    Property Filter() As String

End Interface
