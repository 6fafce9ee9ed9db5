' Declares a configurations adapter contract with an Update over any DataSet, a count, paged and
' full fills, and lookups keyed by a configuration key String rather than a numeric ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxConfigurationsDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' The key is a String reference type, so the signature itself does not rule out Nothing. The
  ''' Integer Fill overload below takes the same arguments.
  ''' </summary>
  Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean
  Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer
  Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer

End Interface
