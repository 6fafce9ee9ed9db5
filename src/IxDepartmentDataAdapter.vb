' Declares a department adapter contract: an Update taking any DataSet, a count, paged and full
' fills, and two lookups by a Long department ID that differ only in returning Boolean or Integer.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxDepartmentDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Boolean
  Function Fill(ByVal dataSet As xDepartmentDataSet) As Integer
  Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Integer

End Interface
