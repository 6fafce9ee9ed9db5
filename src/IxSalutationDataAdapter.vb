' Declares a salutation adapter contract: an Update over any DataSet, a count, paged and full
' fills, and two lookups by a Long salutation ID that differ only in returning Boolean or Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxSalutationDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean
  Function Fill(ByVal dataSet As xSalutationDataSet) As Integer
  Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer

End Interface
