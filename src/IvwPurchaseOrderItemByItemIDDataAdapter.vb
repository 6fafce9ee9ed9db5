Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwPurchaseOrderItemByItemIDDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, typed overloads keyed by a Long longItemID ahead of the
''' paging arguments, a GetRecordCount keyed by longItemID, and a read-write Filter string.
''' </summary>
Public Interface IvwPurchaseOrderItemByItemIDDataAdapter

    Function FillPage(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longItemID As Long) As Integer

    Function FillPage(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal longItemID As Long) As Integer

    Property Filter() As String

End Interface
