' Declares the members an adapter over suburb-by-name view data must provide. It loads every row
' or one page of rows into either the typed vwSuburbByNameDataSet or any DataSet, optionally
' narrowed by a name string, and exposes a read-write Filter string.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwSuburbByNameDataAdapter

  Function FillPage(ByVal dataSet As vwSuburbByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwSuburbByNameDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Takes the same strName as the filtered FillPage and Fill overloads, so passing one value to
  ''' each keeps the count and the pages describing the same rows.
  ''' </summary>
  Function GetRecordCount(ByVal strName As String) As Integer
  Function FillPage(ByVal dataSet As vwSuburbByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwSuburbByNameDataSet, ByVal strName As String) As Integer

  Property Filter() As String

End Interface
