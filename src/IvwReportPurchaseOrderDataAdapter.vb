Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportPurchaseOrderDataSet: unkeyed Fill and FillPage into
''' the typed dataset or any DataSet, typed overloads keyed by a Long longPurchaseOrderID ahead of
''' startRow and maxRows, a GetRecordCount keyed by that Long, and a read-write Filter string.
''' </summary>
Public Interface IvwReportPurchaseOrderDataAdapter

    Function FillPage(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportPurchaseOrderDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longPurchaseOrderID As Long) As Integer

    Function FillPage(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal longPurchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal longPurchaseOrderID As Long) As Integer

    Property Filter() As String

End Interface
