' Declares a transfer view adapter contract keyed by an inventory item tracking ID. It offers
' unfiltered full or paged fills into vwTransferByInventoryItemTrackingIDDataSet or any DataSet,
' the ID-filtered count, page and fill overloads, and a read-write Filter string.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Interface IvwTransferByInventoryItemTrackingIDDataAdapter

  Function FillPage(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet) As Integer
  Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As DataSet) As Integer
  ''' <summary>
  ''' longInventoryItemTrackingID is declared Integer throughout this interface, so a strict-mode
  ''' caller holding a Long must narrow it explicitly. Any value above 2,147,483,647 then fails that
  ''' conversion.
  ''' </summary>
  Function GetRecordCount(ByVal longInventoryItemTrackingID As Integer) As Integer
  Function FillPage(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
  Function Fill(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Integer) As Integer

  Property Filter() As String

End Interface
