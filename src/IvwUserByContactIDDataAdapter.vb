' Declares a contract for reading user view rows by contact ID. It provides unfiltered whole or
' paged fills into vwUserByContactIDDataSet or any DataSet, Long-keyed count, page and fill
' overloads, and a read-write Filter.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwUserByContactIDDataAdapter

  Function FillPage(ByVal dataSet As vwUserByContactIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUserByContactIDDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' The key is a 64-bit Long while the count comes back as Integer. Passing the same longContactID
  ''' to the filtered FillPage keeps pages and count consistent.
  ''' </summary>
  Function GetRecordCount(ByVal longContactID As Long) As Integer
  Function FillPage(ByVal dataSet As vwUserByContactIDDataSet, ByVal longContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUserByContactIDDataSet, ByVal longContactID As Long) As Integer

  Property Filter() As String

End Interface
