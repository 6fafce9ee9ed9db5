' Declares a vwPreBuiltTransferDataSet adapter contract: a GetRecordCount with no arguments, whole
' and paged fills into the typed dataset or any DataSet, and a read-write Filter string.
Option Strict On
Option Explicit On 


Public Interface IvwPreBuiltTransferDataAdapter

    Function GetRecordCount() As Integer

    Function FillPage(ByVal dataSet As vwPreBuiltTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPreBuiltTransferDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Property Filter() As String

End Interface
