' Declares a contract for reading user view rows by user ID. It covers unfiltered whole or paged
' fills into vwUserByUserIDDataSet or any DataSet, Long-keyed count, page and fill overloads, and
' a read-write Filter string.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwUserByUserIDDataAdapter

  Function FillPage(ByVal dataSet As vwUserByUserIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUserByUserIDDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Takes the same Long longUserID as the filtered FillPage and Fill, so one value drives both the
  ''' count and the pages.
  ''' </summary>
  Function GetRecordCount(ByVal longUserID As Long) As Integer
  Function FillPage(ByVal dataSet As vwUserByUserIDDataSet, ByVal longUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUserByUserIDDataSet, ByVal longUserID As Long) As Integer

  Property Filter() As String

End Interface
