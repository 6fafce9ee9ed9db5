' Declares a countries adapter contract: an Update taking any DataSet, a count, paged and full
' fills, and two lookups by a Long country ID that return Boolean or Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxCountriesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByCountryID(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Boolean
  Function Fill(ByVal dataSet As xCountriesDataSet) As Integer
  Function Fill(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Integer

End Interface
