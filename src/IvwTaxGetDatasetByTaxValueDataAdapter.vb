' Declares an adapter contract over tax data selected by a Decimal value. It offers unfiltered
' whole or paged fills into vwTaxGetDatasetByTaxValueDataSet or any DataSet, plus count, page and
' fill overloads that all take that value, and a read-write Filter.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTaxGetDatasetByTaxValueDataAdapter

  Function FillPage(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Decimal holds the value in base ten, so a figure such as 0.1 arrives exactly rather than as a
  ''' binary floating-point approximation. The same dblValue belongs in the matching FillPage call.
  ''' </summary>
  Function GetRecordCount(ByVal dblValue As Decimal) As Integer
  Function FillPage(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal dblValue As Decimal, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal dblValue As Decimal) As Integer

  Property Filter() As String

End Interface
