' Declares a location view adapter contract with unfiltered whole or paged fills into
' vwiLocationDataSet or any DataSet. It adds count, page and fill overloads narrowed by a location
' description string, and a read-write Filter.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwiLocationDataAdapter

  Function FillPage(ByVal dataSet As vwiLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwiLocationDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Pass the same striLocationDescription here and to the filtered FillPage so the count matches
  ''' the rows being paged.
  ''' </summary>
  Function GetRecordCount(ByVal striLocationDescription As String) As Integer
  Function FillPage(ByVal dataSet As vwiLocationDataSet, ByVal striLocationDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwiLocationDataSet, ByVal striLocationDescription As String) As Integer

  Property Filter() As String

End Interface
