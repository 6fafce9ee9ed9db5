' Declares the contract for a suburbs view adapter. It covers whole or paged fills of
' vwSuburbsDataSet or any DataSet, overloads narrowed by a suburb string with a count that takes
' the same string, and a Filter property that can be both read and set.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwSuburbsDataAdapter

  Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwSuburbsDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Pass the same strSuburb here and to the filtered FillPage when working out how many pages to
  ''' request.
  ''' </summary>
  Function GetRecordCount(ByVal strSuburb As String) As Integer
  Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Integer

  Property Filter() As String

End Interface
