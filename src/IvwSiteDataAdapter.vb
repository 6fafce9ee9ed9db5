Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSiteDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, typed overloads keyed by strSiteName ahead of the paging arguments, a
''' GetRecordCount keyed by strSiteName, and a read-write Filter string.
''' </summary>
Public Interface IvwSiteDataAdapter

    Function FillPage(ByVal dataSet As vwSiteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSiteDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strSiteName As String) As Integer

    Function FillPage(ByVal dataSet As vwSiteDataSet, ByVal strSiteName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSiteDataSet, ByVal strSiteName As String) As Integer

    Property Filter() As String

End Interface
