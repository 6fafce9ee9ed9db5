' Declares a tax view adapter contract with an unfiltered record count, whole or paged fills into
' vwTaxDataSet or any DataSet, and a read-write Filter string. No member writes rows back.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTaxDataAdapter

  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As vwTaxDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTaxDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer

  Property Filter() As String

End Interface
