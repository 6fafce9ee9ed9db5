Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwMobileMoveDataSet: whole and paged fills into the typed
''' dataset or any DataSet, typed overloads keyed by strAssetNo, a GetRecordCount keyed by that same
''' string, and a read-write Filter string.
''' </summary>
Public Interface IvwMobileMoveDataAdapter

    Function FillPage(ByVal dataSet As vwMobileMoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMobileMoveDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strAssetNo As String) As Integer

    Function FillPage(ByVal dataSet As vwMobileMoveDataSet, ByVal strAssetNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMobileMoveDataSet, ByVal strAssetNo As String) As Integer

    Property Filter() As String

End Interface
