' Declares a privileges adapter contract: an Update taking any DataSet, a count, paged and full
' fills, and Boolean and Integer lookups by a Long privilege ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxPrivilegesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean
  Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer
  Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer

End Interface
