' Declares a license server adapter contract with an Update over any DataSet, a count, paged and
' full fills, and lookups keyed by a license server key String.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxLicenseServerDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xLicenseServerDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Visual Basic cannot overload on return type alone, so this Boolean lookup is named apart from
  ''' the Integer Fill that takes the same String key.
  ''' </summary>
  Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Boolean
  Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer
  Function Fill(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Integer

End Interface
