' Declares the shared working state of the iJob adapter: the connection, the commands and readers
' used by the count and scan queries, the statement mode, a snapshot of each column's original
' value for the concurrency check, and the column list that every scan SELECT reuses.
Option Explicit On
Option Strict Off

Imports System
Imports System.Resources 

Imports Deklarit.Data

Partial Public Class iJobDataAdapter

	Dim iJobSelect1 As IDataReader
	Dim iJobSelect2 As IDataReader

	Private connDefault As ReadWriteConnection
  Private cmiJobSelect1 As ReadWriteCommand
  Private cmiJobSelect2 As ReadWriteCommand
  Private cmiJobSelect5 As ReadWriteCommand
  Private iJobSelect5 As IDataReader
  Private Gx_mode As System.Data.StatementType
  Private sMode90 As System.Data.StatementType
  Private _Gxremove As Boolean
  Private _Condition As Boolean 
	Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager

  ''' <summary>
  ''' Filled by ReadRowIjob before each write and compared with the locked database row in
  ''' CheckOptimisticConcurrencyIjob.
  ''' </summary>
  Private m__JobNoOriginal As Object
  Private m__JobStartDateOriginal As Object
  Private m__JobFinishDateOriginal As Object
  Private m__JobDescriptionOriginal As Object
  Private m__JobSiteOriginal As Object
  Private m__JobLocationOriginal As Object
  Private m__JobCustomerNameOriginal As Object
  Private m__JobContactOriginal As Object
  Private m__JobPercentageCompleteOriginal As Object
  Private m__JobIsCompleteOriginal As Object
  Private m__JobIsInactiveOriginal As Object
  Private m__iEmployeeContactContactIDOriginal As Object
  ''' <summary>
  ''' 1 when the latest read found a row, 0 otherwise.
  ''' </summary>
  Private RcdFound90 As Short
  Private IsModified As Short
  Private scmdbuf As String
  Private recordCount As Integer
  Private m_WhereString As String
  ''' <summary>
  ''' Columns are listed in the order ScanLoadIjob reads them by index, 0 to 12, so the two must
  ''' change together.
  ''' </summary>
  Private ReadOnly m_SelectString90 as String = "TM1.[JobID], TM1.[JobNo], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID"

End Class
