Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportsEmployeeDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, typed overloads keyed by strDepartmentCode ahead of startRow and
''' maxRows, a GetRecordCount keyed by it alone, and a read-write Filter string.
''' </summary>
Public Interface IvwReportsEmployeeDataAdapter

    Function FillPage(ByVal dataSet As vwReportsEmployeeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportsEmployeeDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strDepartmentCode As String) As Integer

    Function FillPage(ByVal dataSet As vwReportsEmployeeDataSet, ByVal strDepartmentCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportsEmployeeDataSet, ByVal strDepartmentCode As String) As Integer

    Property Filter() As String

End Interface
