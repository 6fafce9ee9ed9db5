' Declares a licenses adapter contract: an Update taking any DataSet, a count, paged and full
' fills, and Boolean and Integer lookups keyed by a license key String.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxLicensesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean
  Function Fill(ByVal dataSet As xLicensesDataSet) As Integer
  Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer

End Interface
