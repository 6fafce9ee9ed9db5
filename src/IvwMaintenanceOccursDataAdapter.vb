' Declares the adapter contract for vwMaintenanceOccursDataSet: unkeyed Fill and FillPage into the
' typed dataset or any DataSet, overloads keyed by strDescription with the paging arguments after
' the key, a GetRecordCount keyed by strDescription alone, and a read-write Filter string.
Option Strict On
Option Explicit On 


Public Interface IvwMaintenanceOccursDataAdapter

    Function FillPage(ByVal dataSet As vwMaintenanceOccursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMaintenanceOccursDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal strDescription As String) As Integer

    Function FillPage(ByVal dataSet As vwMaintenanceOccursDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMaintenanceOccursDataSet, ByVal strDescription As String) As Integer

    Property Filter() As String

End Interface
