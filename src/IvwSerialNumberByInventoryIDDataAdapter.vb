Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwSerialNumberByInventoryIDDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, and typed overloads keyed by a Long longInventoryID and
''' then strSerialNumber, with startRow and maxRows last. GetRecordCount takes the same two keys in
''' that order, and Filter is a read-write string.
''' </summary>
Public Interface IvwSerialNumberByInventoryIDDataAdapter

    Function FillPage(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSerialNumberByInventoryIDDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal longInventoryID As Long, ByVal strSerialNumber As String) As Integer

    Function FillPage(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String) As Integer

    Property Filter() As String

End Interface
