' Declares an address types adapter contract: an Update taking any DataSet, a record count, paged
' and full fills, and two lookups by a Long address type ID.
Option Strict On

Imports System.Data.SqlClient

Public Interface IxAddressTypesDataAdapter

  Function Update(ByVal dataSet As DataSet) As Integer
  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' Has the same parameters as the Fill overload two lines down but returns Boolean. Visual Basic
  ''' overloads cannot differ only by return type, so the yes/no form needs its own name.
  ''' </summary>
  Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean
  Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer
  Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer

End Interface
