' Declares a vwLotDataSet adapter contract: a GetRecordCount with no arguments, whole and paged
' fills into the typed dataset or any DataSet, and a read-write Filter string.
Option Strict On
Option Explicit On 


Public Interface IvwLotDataAdapter

    Function GetRecordCount() As Integer

    Function FillPage(ByVal dataSet As vwLotDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwLotDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Property Filter() As String

End Interface
