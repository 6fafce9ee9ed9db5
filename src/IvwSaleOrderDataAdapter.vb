Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSaleOrderDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, typed overloads keyed by blnInactive and strSaleOrderNo, a
''' GetRecordCount with the same keys, and a read-write Filter string.
''' </summary>
Public Interface IvwSaleOrderDataAdapter

    Function FillPage(ByVal dataSet As vwSaleOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' The Boolean comes first here and in the keyed Fill and FillPage, the reverse of the purchase
    ''' order adapters' string-then-Boolean order.
    ''' </summary>
    Function GetRecordCount(ByVal blnInactive As Boolean, ByVal strSaleOrderNo As String) As Integer

    Function FillPage(ByVal dataSet As vwSaleOrderDataSet, ByVal blnInactive As Boolean, ByVal strSaleOrderNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaleOrderDataSet, ByVal blnInactive As Boolean, ByVal strSaleOrderNo As String) As Integer

    Property Filter() As String

End Interface
