Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwReportItemDataSet: unkeyed Fill and FillPage into the typed
''' dataset or any DataSet, and typed overloads taking seven criteria, with startRow and maxRows
''' after them. GetRecordCount takes the same seven criteria, and Filter is a read-write string.
''' </summary>
Public Interface IvwReportItemDataAdapter

    Function FillPage(ByVal dataSet As vwReportItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportItemDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    ''' <summary>
    ''' The six strings come in the order strItemNo, strCategory, strType, strAltNo, strDescription
    ''' and strCategoryNo, with blnInactive last. Any two strings can be swapped without a compile
    ''' error, so callers must keep this order in all three keyed members.
    ''' </summary>
    Function GetRecordCount(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwReportItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwReportItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer

    Property Filter() As String

End Interface
