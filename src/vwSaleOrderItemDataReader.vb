' Opens a forward-only data reader over sale order items joined with their item's number and
' description, using the current Filter and Order. Open first disposes any earlier reader, resets
' state through Initialize, creates a fresh DataStore, gets a connection for the transaction and
' runs the SELECT, returning the reader to the caller. Dispose, or Close, then closes that reader,
' the connection and the data store in turn, and Open must be called again for more rows.
Option Strict On
Imports Deklarit.Data

''' <summary>
''' Each Open replaces the reader from the previous Open, so one instance holds at most one open
''' reader.
''' </summary>
Public Class vwSaleOrderItemDataReader
    Implements IDisposable
  Public Enum Attribute
        SaleOrderItemID
    SaleOrderID
    ItemID
    ItemNo
    ItemDescription
    SaleOrderItemPrice
    SaleOrderItemQty
    SaleOrderItemPickedQty
  End Enum

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

  Private filterCondition, filterString, filterStringCond As String
  Private orderString, reverseOrderString As String
  Private orderArray As ArrayList
  Private scmdbuf, m_WhereString As String
  ''' <summary>
  ''' m_Disposed stops Dispose from running twice; m_Closed is True between init_reader and Open and
  ''' False while a reader is open.
  ''' </summary>
  Private m_Disposed, m_Closed As Boolean
    Private dsDefault As DataStore
    ''' <summary>
    ''' Same column expressions as the adapter; enum values index this array.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SaleOrderItemID]", "TM1.[SaleOrderID]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemDescription]", "TM1.[SaleOrderItemPrice]", "TM1.[SaleOrderItemQty]", "TM1.[SaleOrderItemPickedQty]"}

    Private connDefault As ReadWriteConnection

    Private cmiSaleOrderItemSelect3 As ReadWriteCommand
    Private iSaleOrderItemSelect3 As System.Data.IDataReader

  ''' <summary>
  ''' Only the empty sort order is set up here; the data store is created by Open.
  ''' </summary>
  Public Sub New()
    Init_order_Isaleorderitem()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  Private Sub init_reader()
    ' An existing data store means an earlier Open, whose reader and connection are closed first.
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore for each Open, because Dispose disposes the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub

#Region "Properties"
    Public Property Transaction() As System.Data.IDbTransaction
  Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
  End Set
  Get
            Return daCurrentTransaction
  End Get
    End Property
#End Region


    ''' <summary>
    ''' Filter, Order and Transaction must be set before Open; later changes take effect on the next
    ''' Open. Dispose or Close on this object closes the reader, the connection and the data store
    ''' together.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        m_WhereString = "" & filterString & "  "
        scmdbuf = "SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & " " + orderString + "  "
        cmiSaleOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmiSaleOrderItemSelect3.ErrorMask = cmiSaleOrderItemSelect3.ErrorMask Or ErrorMask.ErrIfNoRowFound
        ' CType is needed because IIf returns Object and Option Strict forbids the implicit
        ' narrowing to CommandBehavior.
        iSaleOrderItemSelect3 = cmiSaleOrderItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default), Data.CommandBehavior))
        Return iSaleOrderItemSelect3
    End Function

    ''' <summary>
    ''' Nested Try/Finally blocks make the connection close and Cleanup run even if closing the
    ''' reader throws; later calls do nothing until the next Open resets m_Disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iSaleOrderItemSelect3 IsNot Nothing Then iSaleOrderItemSelect3.Close()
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
    ''' Same as Dispose.
    ''' </summary>
    Public Sub Close()
        Call Dispose()
        Return
    End Sub

#Region "Order By handling"
  Public Property Order() As ArrayList
    Set(ByVal orderValue As ArrayList)
      orderArray = orderValue
    End Set
    Get
      Return orderArray
    End Get
  End Property


  ''' <summary>
  ''' Builds the ORDER BY text exactly as the adapter's GetOrderString does; False flips every
  ''' direction.
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim Order As OrderAttribute
    Dim sOrderString As String = ""
    Dim sOrderSep As String = ""

    If ListOrder.Count > 0 Then
      sOrderSep = " ORDER BY "
    End If
    For Each Order In ListOrder
      If Order.OrderAttributeAscending = AscendingOrder Then
        sOrderString = sOrderString & sOrderSep & " " & Order.OrderAttributeString
      Else
        sOrderString = sOrderString & sOrderSep & " " & Order.OrderAttributeString & " DESC"
      End If
      sOrderSep = ", "
    Next
    Return sOrderString
  End Function
#End Region


#Region "Filter handling"
  ''' <summary>
  ''' Takes effect on the next Open; an open reader keeps the query it was built with.
  ''' </summary>
  Public Property Filter() As String
    Set(ByVal filter As String)
      filterCondition = filter
      filterString = QueryHelper.GetFilterString(filterCondition)
      filterStringCond = QueryHelper.AddFilterString(filterCondition)
    End Set
    Get
      Return filterCondition
    End Get
  End Property
#End Region

#Region "Order By handling"
    Private Sub Init_order_Isaleorderitem()
        Order = New ArrayList
    End Sub
    ''' <summary>
    ''' One sort key; the one-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

    ''' <summary>
    ''' dsDefault is Nothing until the first Open, hence the check.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Runs inside init_reader; clearing m_Disposed lets the reader opened next be disposed.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' The transaction stored in the thread's named slot is used only when none was set.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The setter clears daTransactionFromSlot, so the flag is set True again; a
            ' transaction set by the caller stays, while one from the slot is read again on each
            ' Open.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
End Class
