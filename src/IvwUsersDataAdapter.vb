' Declares a users view adapter contract with whole or paged fills into vwUsersDataSet or any
' DataSet. Its count, page and fill overloads are all narrowed by a name, a description and an
' active flag, and it has a read-write Filter string.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwUsersDataAdapter

  Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUsersDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' blnIsActive is a Boolean value type, so every filtered call must choose True or False; the
  ''' signature gives no way to leave the flag unset. All three values should match the FillPage
  ''' call they size.
  ''' </summary>
  Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
  Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer

  Property Filter() As String

End Interface
