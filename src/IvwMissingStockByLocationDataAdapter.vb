Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwMissingStockByLocationDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, plus typed-dataset overloads keyed by intLocationID.
''' GetRecordCount takes that same key, and Filter is a read-write string. Only the typed overloads
''' accept the key.
''' </summary>
Public Interface IvwMissingStockByLocationDataAdapter

    Function FillPage(ByVal dataSet As vwMissingStockByLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMissingStockByLocationDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal intLocationID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwMissingStockByLocationDataSet, ByVal intLocationID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMissingStockByLocationDataSet, ByVal intLocationID As Integer) As Integer

    Property Filter() As String

End Interface
