Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPostcodeByNumberDataSet: unkeyed Fill and FillPage into the
''' typed dataset or any DataSet, typed overloads keyed by strNumber with the paging arguments after
''' it, a GetRecordCount keyed by strNumber, and a read-write Filter string.
''' </summary>
Public Interface IvwPostcodeByNumberDataAdapter

    Function FillPage(ByVal dataSet As vwPostcodeByNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPostcodeByNumberDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strNumber As String) As Integer

    Function FillPage(ByVal dataSet As vwPostcodeByNumberDataSet, ByVal strNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPostcodeByNumberDataSet, ByVal strNumber As String) As Integer

    Property Filter() As String

End Interface
