' Declares a defaults adapter contract: an Update over any DataSet, a count, paged and full fills
' into xDefaultsDataSet, and Boolean and Integer lookups by a Long default ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxDefaultsDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByDefaultID(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Boolean
  Function Fill(ByVal dataSet As xDefaultsDataSet) As Integer
  Function Fill(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Integer

End Interface
