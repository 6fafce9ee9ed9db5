' Declares a company types adapter contract: an Update over any DataSet, a count, paged and full
' fills, and two lookups by a Long company type ID that differ by returning Boolean or Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxCompanyTypesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByCompanyTypeID(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Boolean
  Function Fill(ByVal dataSet As xCompanyTypesDataSet) As Integer
  Function Fill(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Integer

End Interface
