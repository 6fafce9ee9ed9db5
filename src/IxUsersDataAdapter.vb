' Declares a users adapter contract. It has an Update over any DataSet, unfiltered count, page and
' fill members, and two count, page and fill triples keyed by Long contact and privilege IDs. It
' ends with Boolean and Integer lookups by user ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxUsersDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Use the same contactID here and in FillPageByContactID. If each page holds at most maxRows
  ''' rows, a count of 45 with maxRows 20 takes three page calls to cover every row.
  ''' </summary>
  Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
  Function FillPageByContactID(ByVal dataSet As xUsersDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByContactID(ByVal dataSet As xUsersDataSet, ByVal contactID As Long) As Integer
  ''' <summary>
  ''' The privilege ID triple, which matches the contact ID triple in shape and key type.
  ''' </summary>
  Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer
  Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long) As Integer
  ''' <summary>
  ''' Takes the same arguments as the last Fill overload and differs only by returning Boolean,
  ''' which is why it carries its own name.
  ''' </summary>
  Function FillByUserID(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Boolean
  Function Fill(ByVal dataSet As xUsersDataSet) As Integer
  Function Fill(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Integer

End Interface
