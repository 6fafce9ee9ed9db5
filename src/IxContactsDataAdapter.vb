' Declares a contacts adapter contract. It has an Update over any DataSet and unfiltered count,
' page and fill members. It adds three count, page and fill triples keyed by Long salutation,
' company and department IDs, plus Boolean and Integer lookups by contact ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxContactsDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Each ByX count pairs with the FillPageByX and FillByX directly after it. Use the same key in
  ''' all three so counts and pages cover one set of rows.
  ''' </summary>
  Function GetRecordCountBySalutationID(ByVal salutationID As Long) As Integer
  Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long) As Integer
  ''' <summary>
  ''' The company ID triple; its key is a Long, while the count is capped by the Integer return.
  ''' </summary>
  Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
  Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long) As Integer
  ''' <summary>
  ''' The department ID triple, which follows the same pattern as the two above.
  ''' </summary>
  Function GetRecordCountByDepartmentID(ByVal departmentID As Long) As Integer
  Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long) As Integer
  ''' <summary>
  ''' Has the same parameters as the last Fill overload and differs only by returning Boolean.
  ''' </summary>
  Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Boolean
  Function Fill(ByVal dataSet As xContactsDataSet) As Integer
  Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Integer

End Interface
