Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReasonDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, typed overloads keyed by strReasonDescription ahead of startRow and
''' maxRows, a GetRecordCount keyed by it alone, and a read-write Filter string.
''' </summary>
Public Interface IvwReasonDataAdapter

    Function FillPage(ByVal dataSet As vwReasonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReasonDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strReasonDescription As String) As Integer

    Function FillPage(ByVal dataSet As vwReasonDataSet, ByVal strReasonDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReasonDataSet, ByVal strReasonDescription As String) As Integer

    Property Filter() As String

End Interface
