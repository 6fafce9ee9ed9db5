' Declares a suburbs adapter contract: an Update taking any DataSet, a count, paged and full fills
' into xSuburbsDataSet, and Boolean and Integer lookups by a Long suburb ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxSuburbsDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean
  Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer
  Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer

End Interface
