Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportCustomersDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, typed overloads keyed by strCompanyName ahead of startRow and
''' maxRows, a GetRecordCount keyed by strCompanyName alone, and a read-write Filter string.
''' </summary>
Public Interface IvwReportCustomersDataAdapter

    Function FillPage(ByVal dataSet As vwReportCustomersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportCustomersDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strCompanyName As String) As Integer

    Function FillPage(ByVal dataSet As vwReportCustomersDataSet, ByVal strCompanyName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportCustomersDataSet, ByVal strCompanyName As String) As Integer

    Property Filter() As String

End Interface
