' Declares what a vwLotByLotNameDataSet adapter must offer: whole and paged fills into that typed
' dataset or any DataSet, keyed fills that take strLotName before startRow and maxRows, a
' GetRecordCount keyed the same way, and a read-write Filter string.
Option Strict On
Option Explicit On 


Public Interface IvwLotByLotNameDataAdapter

    Function FillPage(ByVal dataSet As vwLotByLotNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwLotByLotNameDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strLotName As String) As Integer

    Function FillPage(ByVal dataSet As vwLotByLotNameDataSet, ByVal strLotName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwLotByLotNameDataSet, ByVal strLotName As String) As Integer

    Property Filter() As String

End Interface
