' Opens a forward-only IDataReader over the open purchase-order lines of one item, using the same
' join, open-order test, Filter and Order handling as the data adapter. Each Open calls
' init_reader, which releases any earlier reader, connection and data store, resets state,
' rebuilds ORDER BY and creates a new DataStore. Open then gets a connection, builds and runs the
' SELECT, and returns the reader. The caller reads from that reader and then calls Close or
' Dispose on this object to release the reader, the connection and the store.
Option Strict On

Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Security
Imports DeklaritTransaction = Deklarit.Data.Transaction
Public Class vwGetItemOfPendingPODataReader
  Implements System.IDisposable

  #Region "fields"
  #Region "Base fields"
  ''' <summary>
  ''' The caller's transaction, or the one taken from the thread slot in Initialize when
  ''' daTransactionFromSlot is True.
  ''' </summary>
  Private daCurrentTransaction As System.Data.IDbTransaction
  Private daTransactionFromSlot As Boolean
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As System.Collections.ArrayList
  #End Region
  #Region "Data Access fields"

  Private scmdbuf As String
  Private m_WhereString As String
  ''' <summary>
  ''' m_Disposed makes Dispose run only once per Open. init_reader clears it so that a reader opened
  ''' again can be released again.
  ''' </summary>
  Private m_Disposed As Boolean
  Private m_Closed As Boolean

  Private dsDefault As DataStore

  Private connDefault As ReadWriteConnection
  Private cmiPurchaseOrderItemSelect3 As ReadWriteCommand
  Private iPurchaseOrderItemSelect3 As System.Data.IDataReader
  #End Region
  #End Region

  'Standard contructor including standard initialization
  Public Sub New()
    'order initialization 
    Init_order_Ipurchaseorderitem()
    OrderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  ''' <summary>
  ''' Calling Dispose when a store already exists closes the previous reader and connection before
  ''' dsDefault is replaced.
  ''' </summary>
  Private Sub init_reader()
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    OrderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    'Data Access initialization
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    ' Set after Initialize has set it False; Open sets it back to False once it starts.
    m_Closed = True
  End Sub

  Public Property Transaction() As System.Data.IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property

  Public Function Open(ByVal lngItemID As Long) As System.Data.IDataReader

    'Prepare to fill the object
    init_reader()

    'Open the reader
    m_Closed = False

    'Load connections
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

    'Set parameters for the stored procedure

    m_WhereString = " WHERE " + Me.filterString + "  (TM1.[ItemID] = @lngItemID) AND (T2.[PurchaseOrderIsClosed] = 0)"

    scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[ItemID], T2.[PurchaseOrderIsClosed], TM1.[PurchaseOrderID] FROM ([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + " " + orderString + "  "
    cmiPurchaseOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)

    If (cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Count = 0) Then
      cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngItemID", System.Data.DbType.Int64))
    End If
    cmiPurchaseOrderItemSelect3.SetParameter(0, lngItemID)
    cmiPurchaseOrderItemSelect3.ErrorMask = cmiPurchaseOrderItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
    ' Without a transaction the command uses Configuration.ReaderCommandBehavior; inside a
    ' transaction it uses CommandBehavior.Default.
    iPurchaseOrderItemSelect3 = cmiPurchaseOrderItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

    ' The caller reads the returned reader, but this object still holds the connection and store,
    ' so Close or Dispose must follow.
    Return iPurchaseOrderItemSelect3

  End Function

  ''' <summary>
  ''' The nested Try/Finally blocks make sure the connection is closed and the store disposed even
  ''' if closing the reader throws.
  ''' </summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If iPurchaseOrderItemSelect3 IsNot Nothing Then iPurchaseOrderItemSelect3.Close()
      Finally
        Try
          If connDefault IsNot Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Close has the same effect as Dispose.
  ''' </summary>
  Public Sub Close()
    Dispose()
  End Sub
	
  Public Property Order() As System.Collections.ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As System.Collections.ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' Uses the same rules as the adapter's version: ascending items are emitted plainly when
  ''' AscendingOrder is True, False flips every item, and an empty list gives "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim orderItem As vwGetItemOfPendingPODataReader.OrderAttribute
    Dim tmpOrderString As String = ""
    Dim separator As String = ""

    If ListOrder.Count > 0 Then
      separator = " ORDER BY "
    End If
    For Each orderItem In ListOrder
      If orderItem.OrderAttributeAscending = AscendingOrder Then
        tmpOrderString = tmpOrderString + separator + " " + orderItem.OrderAttributeString
      Else
        tmpOrderString = tmpOrderString + separator + " " + orderItem.OrderAttributeString + " DESC"
      End If
      separator = ", "
    Next

    Return tmpOrderString
  End Function

  #Region "function"

  #Region "filters"
  ''' <summary>
  ''' The QueryHelper form of the condition is used by the next Open.
  ''' </summary>
  Public Property Filter() As String
    Get
      Return Me.filterCondition
    End Get
    Set(ByVal Value As String)
      Me.filterCondition = Value
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property
  #End Region 'filter

  #Region "order"

  Private Sub Init_order_Ipurchaseorderitem()
    Order = New System.Collections.ArrayList()
    Order.Add(New vwGetItemOfPendingPODataReader.OrderAttribute(vwGetItemOfPendingPODataReader.Attribute.ItemID, True))
  End Sub
  #End Region 'order

	#Region "Others" 
		'attributes
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "T2.[PurchaseOrderIsClosed]", "TM1.[PurchaseOrderID]"}

	Public Shared Function GetAttributeName(ByVal attribute As vwGetItemOfPendingPODataReader.Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
  ''' <summary>
  ''' The constructor does not create dsDefault, so a Dispose before any Open reaches here with
  ''' Nothing.
  ''' </summary>
  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub

  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""
    ' Assigning through the Transaction setter clears the flag, so it is set to True after that
    ' assignment to keep a slot transaction refreshable.
    If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      daTransactionFromSlot = True
    End If
  End Sub

  Public Class OrderAttribute
    Public OrderAttributeName As vwGetItemOfPendingPODataReader.Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Sub New(ByVal attributeName As vwGetItemOfPendingPODataReader.Attribute, ByVal ascending As Boolean)
      OrderAttributeName = attributeName
      OrderAttributeAscending = ascending
      ' The enum value indexes attributeNames, so the Attribute values and the array order must
      ' match.
      OrderAttributeString = vwGetItemOfPendingPODataReader.attributeNames(CType(OrderAttributeName, Integer))
    End Sub

    Sub New(ByVal attributeName As vwGetItemOfPendingPODataReader.Attribute)
      OrderAttributeName = attributeName
      OrderAttributeAscending = True
      OrderAttributeString = vwGetItemOfPendingPODataReader.attributeNames(CType(OrderAttributeName, Integer))
    End Sub
  End Class

  Public Enum Attribute
    ItemID = 0
    PurchaseOrderIsClosed = 1
    PurchaseOrderID = 2
  End Enum
#End Region
  #End Region 'function
End Class
