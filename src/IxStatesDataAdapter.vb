' Declares a states adapter contract: an Update taking any DataSet, a count, paged and full fills
' into xStatesDataSet, and Boolean and Integer lookups by a Long state ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxStatesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean
  Function Fill(ByVal dataSet As xStatesDataSet) As Integer
  Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer

End Interface
