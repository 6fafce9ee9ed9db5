' Declares a postcodes adapter contract: an Update over any DataSet, a count, paged and full fills
' into xPostcodesDataSet, and two lookups by a Long postcode ID, one returning Boolean and one
' Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxPostcodesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean
  Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer
  Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer

End Interface
