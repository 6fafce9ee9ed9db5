' Declares an adapter contract for temp inventory item tracking view data: an unfiltered count,
' full or paged fills of vwTempInventoryItemTrackingDataSet or any DataSet, and a Filter string
' that is both readable and settable.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTempInventoryItemTrackingDataAdapter

  Function GetRecordCount() As Integer
  Function FillPage(ByVal dataSet As vwTempInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTempInventoryItemTrackingDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer

  Property Filter() As String

End Interface
