Option Strict On
Option Explicit On 


''' <summary>
''' Declares the adapter contract for vwNonEmployeeContactsDataSet: unkeyed Fill and FillPage into
''' the typed dataset or any DataSet, typed overloads keyed by intCompanyID ahead of startRow and
''' maxRows, a GetRecordCount keyed by intCompanyID alone, and a read-write Filter string.
''' </summary>
Public Interface IvwNonEmployeeContactsDataAdapter

    Function FillPage(ByVal dataSet As vwNonEmployeeContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwNonEmployeeContactsDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Function GetRecordCount(ByVal intCompanyID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwNonEmployeeContactsDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwNonEmployeeContactsDataSet, ByVal intCompanyID As Integer) As Integer

    Property Filter() As String

End Interface
