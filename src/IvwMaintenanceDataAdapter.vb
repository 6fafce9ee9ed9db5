' Declares the adapter contract for vwMaintenanceDataSet: Fill and FillPage into the typed dataset
' or any DataSet, keyed overloads that take intMaintenanceID ahead of startRow and maxRows, a
' GetRecordCount taking that same key, and a read-write Filter string.
Option Strict On
Option Explicit On 


Public Interface IvwMaintenanceDataAdapter

    Function FillPage(ByVal dataSet As vwMaintenanceDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMaintenanceDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal intMaintenanceID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwMaintenanceDataSet, ByVal intMaintenanceID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwMaintenanceDataSet, ByVal intMaintenanceID As Integer) As Integer

    Property Filter() As String

End Interface
