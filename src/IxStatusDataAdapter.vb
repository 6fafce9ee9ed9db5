' Declares a status adapter contract: an Update over any DataSet, a count, paged and full fills,
' and two lookups by a Long status ID returning Boolean or Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxStatusDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean
  Function Fill(ByVal dataSet As xStatusDataSet) As Integer
  Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer

End Interface
