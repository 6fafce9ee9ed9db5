' Declares an adapter contract over temp pick view data keyed by an inventory item tracking ID. It
' includes unfiltered full or paged fills of vwiTempPickByInventoryItemTrackingIDDataSet or any
' DataSet, Long-keyed count, page and fill overloads, and a read-write Filter.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwiTempPickByInventoryItemTrackingIDDataAdapter

  Function FillPage(ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' The tracking ID is a 64-bit Long here, so large keys pass without narrowing. The same value
  ''' belongs in the filtered FillPage when sizing pages from this count.
  ''' </summary>
  Function GetRecordCount(ByVal longInventoryItemTrackingID As Long) As Integer
  Function FillPage(ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Long) As Integer

  Property Filter() As String

End Interface
