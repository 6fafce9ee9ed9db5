' Declares a transfer view adapter contract: an unfiltered count, whole or paged fills into
' vwTransferDataSet or any DataSet, and a read-write Filter string, with no member that writes
' back.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTransferDataAdapter

  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As vwTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTransferDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer

  Property Filter() As String

End Interface
