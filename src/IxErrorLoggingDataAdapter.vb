' Declares an error logging adapter contract. It has an Update over any DataSet, unfiltered count,
' page and fill members, a count, page and fill triple keyed by a Long user ID, and Boolean and
' Integer lookups by log ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxErrorLoggingDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Pass the same userID to FillPageByUserID so the pages stay within this count.
  ''' </summary>
  Function GetRecordCountByUserID(ByVal userID As Long) As Integer
  Function FillPageByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long) As Integer
  ''' <summary>
  ''' Same arguments as the Fill overload two lines below, but the result is Boolean rather than
  ''' Integer.
  ''' </summary>
  Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean
  Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer
  Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer

End Interface
