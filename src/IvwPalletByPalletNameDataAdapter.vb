Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPalletByPalletNameDataSet: unkeyed Fill and FillPage into
''' the typed dataset or any DataSet, typed overloads keyed by strPalletName ahead of startRow and
''' maxRows, a GetRecordCount keyed by strPalletName alone, and a read-write Filter string.
''' </summary>
Public Interface IvwPalletByPalletNameDataAdapter

    Function FillPage(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPalletByPalletNameDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strPalletName As String) As Integer

    Function FillPage(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal strPalletName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal strPalletName As String) As Integer

    Property Filter() As String

End Interface
