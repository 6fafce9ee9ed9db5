Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSaluteByNameDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, typed overloads keyed by strName ahead of startRow and maxRows, a
''' GetRecordCount keyed by strName, and a read-write Filter string.
''' </summary>
Public Interface IvwSaluteByNameDataAdapter

    Function FillPage(ByVal dataSet As vwSaluteByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaluteByNameDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strName As String) As Integer

    Function FillPage(ByVal dataSet As vwSaluteByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSaluteByNameDataSet, ByVal strName As String) As Integer

    Property Filter() As String

End Interface
