' Opens a forward-only reader over iAssemblyItems rows matching one assembly id and one item id,
' sorted by Order and narrowed by Filter. Open disposes whatever the previous call left open and
' runs init_reader to reset state and build a fresh DataStore. It then connects under the resolved
' transaction and returns the executing reader. Dispose, or Close, closes that reader and the
' connection and disposes the store, so the returned reader is usable only until then.
Option Strict On
Imports System
Imports System.Collections
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Threading
Imports Deklarit.Utils.ResourceManager
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwAssemblyItemsByAssemblyIDItemIDDataReader
Implements IDisposable

''' <summary>
''' Transaction for the connection; the flag records whether it came from the thread's data slot.
''' </summary>
Private daCurrentTransaction As System.Data.IDbTransaction
Private daTransactionFromSlot As Boolean
Private filterCondition As String
Private filterString As String
Private filterStringCond As String
Private orderString As String
Private reverseOrderString As String
Private orderArray As ArrayList

Public Sub New()
  Init_order_Iassemblyitems()
  orderString = GetOrderString(Order, True)
  reverseOrderString = GetOrderString(Order, False)
End Sub

Public Property Transaction() As IDbTransaction
Get
  Return daCurrentTransaction
End Get

Set(ByVal Value As IDbTransaction)
  daCurrentTransaction = Value
  daTransactionFromSlot = False
End Set
End Property

''' <summary>
''' Each Open needs a new DataStore because Dispose disposed the previous one; m_Disposed is cleared
''' so the next Dispose does its work again.
''' </summary>
Private Sub init_reader()
  Initialize()
  orderString = GetOrderString(Order, True)
  reverseOrderString = GetOrderString(Order, False)
  dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  m_Disposed = False
  m_Closed = True
End Sub

Public Function Open(ByVal longAssemblyID As Long, ByVal longItemID As Long) As IDataReader
  ' Closes the reader and connection from any earlier Open; on a new object the fields are still
  ' Nothing, which the null checks in Dispose and Cleanup allow for.
  Dispose()
  ' Cleared so a later Dispose does not close the old objects again if this Open fails before
  ' replacing them.
  iAssemblyItemsSelect3 = Nothing
  connDefault = Nothing
  init_reader()
  m_Closed = False
  connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
  ' filterString sits directly before the key conditions; every matching row is returned, with no
  ' paging.
  m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[AssemblyID] = @longAssemblyID)"
  scmdbuf = "SELECT TM1.[AssemblyItemID], TM1.[AssemblyItemQuantity], TM1.[ItemID], TM1.[AssemblyID] FROM [iAssemblyItems] TM1" & m_WhereString & " " & orderString & "  "
  cmiAssemblyItemsSelect3 = connDefault.GetCommand(scmdbuf, False)
  If cmiAssemblyItemsSelect3.IDbCommand.Parameters.Count = 0 Then
    cmiAssemblyItemsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", System.Data.DbType.Int64))
    cmiAssemblyItemsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyID", System.Data.DbType.Int64))
  End If
  ' Index 0 binds @longItemID and index 1 @longAssemblyID.
  cmiAssemblyItemsSelect3.SetParameter(0, longItemID)
  cmiAssemblyItemsSelect3.SetParameter(1, longAssemblyID)
  cmiAssemblyItemsSelect3.ErrorMask = cmiAssemblyItemsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.MoreThanOneRowAffected
  ' With no transaction the configured ReaderCommandBehavior applies; inside a transaction the
  ' default behavior is used.
  iAssemblyItemsSelect3 = cmiAssemblyItemsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
  Return iAssemblyItemsSelect3
End Function

Public Sub Dispose() Implements IDisposable.Dispose
' The flag makes repeated calls harmless, and the nested Finally blocks make the connection close
' and Cleanup run even if closing the reader throws.
If Not m_Disposed Then
  m_Disposed = True
  Try
    If Not iAssemblyItemsSelect3 Is Nothing Then iAssemblyItemsSelect3.Close()
  Finally
    Try
      If Not connDefault Is Nothing Then connDefault.Close()
    Finally
        Cleanup()
    End Try
  End Try
End If
End Sub

Public Sub Close()
  Dispose()
End Sub

Public Property Order() As ArrayList
Get
  Return Me.orderArray
End Get
Set(ByVal Value As ArrayList)
  Me.orderArray = Value
End Set
End Property

''' <summary>
''' Same rules as the adapter's version: an attribute whose direction differs from AscendingOrder
''' gets DESC, and an empty list gives an empty string.
''' </summary>
Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
  Dim sReturn As String, sSep As String
  Dim OrderAttr As vwAssemblyItemsByAssemblyIDItemIDDataReader.OrderAttribute
  sReturn = "" : sSep = ""
  If ListOrder.Count > 0 Then
    sSep = " ORDER BY "
  End If
  For Each OrderAttr In ListOrder
    If OrderAttr.OrderAttributeAscending = AscendingOrder Then
      sReturn = sReturn & sSep & " " & OrderAttr.OrderAttributeString
    Else
      sReturn = sReturn & sSep & " " & OrderAttr.OrderAttributeString & " DESC"
    End If
    sSep = ", "
  Next
  Return (sReturn)
End Function

Public Enum Attribute
    ItemID
    AssemblyItemID
    AssemblyItemQuantity
End Enum

Public Class OrderAttribute
    Public OrderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataReader.Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(ByVal orderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataReader.Attribute, ByVal orderAttributeAscending As Boolean)

      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
    End Sub

  Public Sub New(ByVal orderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataReader.Attribute)

      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
  End Sub
End Class

Public Property Filter() As String
Get
  Return Me.filterCondition
End Get
Set(ByVal Value As String)
  Me.filterCondition = Value
  Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
End Set
End Property

''' <summary>
''' The default sort here is ItemID alone, and every returned row shares that item id, so the rows
''' come back in no fixed order.
''' </summary>
Private Sub Init_order_Iassemblyitems()
  Order = New ArrayList
  Order.Add(New vwAssemblyItemsByAssemblyIDItemIDDataReader.OrderAttribute(vwAssemblyItemsByAssemblyIDItemIDDataReader.Attribute.ItemID, True))
End Sub

''' <summary>
''' Indexed by Attribute ordinal, so the entries follow the enum order.
''' </summary>
Private Shared attributeNames() As String = _
 New String() { "TM1.[ItemID]", _
                "TM1.[AssemblyItemID]", _
                "TM1.[AssemblyItemQuantity]" _
}

Public Shared Function GetAttributeName(ByVal attribute As vwAssemblyItemsByAssemblyIDItemIDDataReader.Attribute) As String
  Return attributeNames(CInt(attribute))
End Function

Private m_Disposed As Boolean
Private m_Closed As Boolean
Private scmdbuf As String
Private m_WhereString As String
Private Sub Initialize()
  m_Disposed = False
  m_Closed = False
  scmdbuf = ""
  m_WhereString = ""

  ' An explicitly assigned transaction is kept; otherwise the thread's named slot supplies one.
  If Transaction Is Nothing OrElse daTransactionFromSlot Then
    Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
    daTransactionFromSlot = True
  End If
End Sub


Private dsDefault As DataStore
Protected Sub Cleanup()
  ' The null check covers Dispose running before any store exists.
  If Not dsDefault Is Nothing Then dsDefault.Dispose()
End Sub
Private connDefault As ReadWriteConnection
Private cmiAssemblyItemsSelect3 As ReadWriteCommand
Private iAssemblyItemsSelect3 As IDataReader
End Class
