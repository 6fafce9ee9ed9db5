' Declares an adapter contract over an all-transaction-types view. It has whole or paged fills of
' vwTransactionAllTypesDataSet or any DataSet, count, page and fill overloads filtered by an asset
' ID, and a read-write Filter string.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTransactionAllTypesDataAdapter

  Function FillPage(ByVal dataSet As vwTransactionAllTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTransactionAllTypesDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' The asset ID is a 32-bit Integer, so the largest key that can be passed is 2,147,483,647. Give
  ''' the same value to the filtered FillPage to keep pages within this count.
  ''' </summary>
  Function GetRecordCount(ByVal intAssetID As Integer) As Integer
  Function FillPage(ByVal dataSet As vwTransactionAllTypesDataSet, ByVal intAssetID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTransactionAllTypesDataSet, ByVal intAssetID As Integer) As Integer

  Property Filter() As String

End Interface
