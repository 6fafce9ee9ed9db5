Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportInventoryReceiveDataSet: unkeyed Fill and FillPage
''' into the typed dataset or any DataSet, and typed overloads keyed by strContact, dFromDate and
''' dToDate, with startRow and maxRows last. GetRecordCount takes those same three keys, and Filter
''' is a read-write string.
''' </summary>
Public Interface IvwReportInventoryReceiveDataAdapter

    Function FillPage(ByVal dataSet As vwReportInventoryReceiveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryReceiveDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' dFromDate and dToDate share the Date type, so swapping them compiles without warning.
    ''' </summary>
    Function GetRecordCount(ByVal strContact As String, ByVal dFromDate As Date, ByVal dToDate As Date) As Integer

    Function FillPage(ByVal dataSet As vwReportInventoryReceiveDataSet, ByVal strContact As String, ByVal dFromDate As Date, ByVal dToDate As Date, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportInventoryReceiveDataSet, ByVal strContact As String, ByVal dFromDate As Date, ByVal dToDate As Date) As Integer

    Property Filter() As String

End Interface
