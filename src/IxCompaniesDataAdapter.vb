Option Strict On

Imports System.Data.SqlClient

''' <summary>
''' Declares a companies adapter contract: an Update taking any DataSet, unfiltered count, page and
''' fill members, a count, page and fill triple keyed by a Long company type ID, and Boolean and
''' Integer lookups by company ID.
''' </summary>
Public Interface IxCompaniesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Pass the same companyTypeID here and to FillPageByCompanyTypeID so the count sizes exactly
  ''' those pages.
  ''' </summary>
  Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer
  Function FillPageByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long) As Integer
  ''' <summary>
  ''' Shares its parameters with the Fill overload two lines below and differs only in giving a
  ''' Boolean result.
  ''' </summary>
  Function FillByCompanyID(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Boolean
  Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer
  Function Fill(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Integer

End Interface
