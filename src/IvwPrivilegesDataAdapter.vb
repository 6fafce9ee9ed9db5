Option Strict On
Option Explicit On 


''' <summary>
''' Declares a vwPrivilegesDataSet adapter contract: a GetRecordCount with no arguments, whole and
''' paged fills into the typed dataset or any DataSet, and a read-write Filter string.
''' </summary>
Public Interface IvwPrivilegesDataAdapter

    Function GetRecordCount() As Integer

    Function FillPage(ByVal dataSet As vwPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwPrivilegesDataSet) As Integer

    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As DataSet) As Integer

    Property Filter() As String

End Interface
