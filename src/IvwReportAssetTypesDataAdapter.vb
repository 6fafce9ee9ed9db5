Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportAssetTypesDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, typed overloads keyed by strSupplierName ahead of startRow and
''' maxRows, a GetRecordCount keyed by strSupplierName alone, and a read-write Filter string.
''' </summary>
Public Interface IvwReportAssetTypesDataAdapter

    Function FillPage(ByVal dataSet As vwReportAssetTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportAssetTypesDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strSupplierName As String) As Integer

    Function FillPage(ByVal dataSet As vwReportAssetTypesDataSet, ByVal strSupplierName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportAssetTypesDataSet, ByVal strSupplierName As String) As Integer

    Property Filter() As String

End Interface
