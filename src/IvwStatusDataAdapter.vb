Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwStatusDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, typed overloads keyed by strStatus ahead of the paging arguments, a
''' GetRecordCount keyed by strStatus, and a read-write Filter string.
''' </summary>
Public Interface IvwStatusDataAdapter

    Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwStatusDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strStatus As String) As Integer

    Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String) As Integer

    Property Filter() As String

End Interface
