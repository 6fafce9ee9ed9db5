Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPostcodesDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, typed overloads keyed by strPostcodeNumber, a GetRecordCount keyed by
''' that same string, and a read-write Filter string.
''' </summary>
Public Interface IvwPostcodesDataAdapter

    Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer

    Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer

    Property Filter() As String

End Interface
