' Opens a forward-only reader over the iPurchaseOrderItem rows that match one PurchaseOrderItemID,
' using the same Filter and Order handling as the dataset adapter. Each Open releases any earlier
' reader state, resolves the transaction, builds a new DataStore and returns the live IDataReader.
' The caller reads from it and then calls Close or Dispose, which closes the reader, closes the
' connection and disposes the store, in that order.
#If CONFIG <> "Remoting" Then
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data

Public Class vwPurchaseOrderItemByPurchaseOrderItemIDDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    '************
    ' local variables section
    '************
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Keeps Dispose from closing things twice; Initialize resets it for the next Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' A new store is created by every Open, unlike the adapter's single store.
    ''' </summary>
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderItemSelect3 As ReadWriteCommand
    Private iPurchaseOrderItemSelect3 As IDataReader

    Public Enum Attribute
       PurchaseOrderItemID
       PurchaseOrderID
       PurchaseOrderItemQty
       ItemID
       PurchaseOrderItemReceivedQty
    End Enum

    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Public Sub New()
        Init_order_Ipurchaseorderitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' A store left from an earlier Open is released first, so calling Open again closes the
        ' previous reader and connection.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Set to True here and switched back to False by Open right after init_reader returns.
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

    Public Function Open( _
       ByVal longPurchaseOrderItemID As Long) As System.Data.IDataReader

        init_reader()

        m_Closed = False

        ' The connection must come after init_reader, which resolved the transaction it binds to.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The filter text is placed directly ahead of the id condition.
        m_WhereString = " WHERE " + filterString + "  TM1.[PurchaseOrderItemID] = @longPurchaseOrderItemID"
        scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderItemQty], TM1.[ItemID], TM1.[PurchaseOrderItemReceivedQty], " + _
        "TM1.[PurchaseOrderItemID]" + _
        " FROM [iPurchaseOrderItem] TM1" + m_WhereString + " " + orderString + "  "
        cmiPurchaseOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderItemID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect3.SetParameter(0, longPurchaseOrderItemID)
        cmiPurchaseOrderItemSelect3.ErrorMask = cmiPurchaseOrderItemSelect3.ErrorMask Or ErrorMask.DBNullIntoZero
        ' Without a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        iPurchaseOrderItemSelect3 = cmiPurchaseOrderItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader stays open after return; the caller must finish reading before calling Close
        ' or Dispose.
        Return iPurchaseOrderItemSelect3
    End Function

    ''' <summary>
    ''' Nested Finally blocks make each step run even if the one before it throws: the reader is
    ''' closed first, then the connection, then the store.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not (m_Disposed)) Then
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

    Public Sub Close()
        Dispose()
    End Sub
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY builder as the adapter's; False flips every entry's direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim result As String = ""
        Dim strOrder As String = ""

        If (ListOrder.Count > 0) Then
            strOrder = " ORDER BY "
        End If

        For Each attrOrder As OrderAttribute In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                result = result & strOrder & " " & attrOrder.OrderAttributeString
            Else
                result = result & strOrder & " " & attrOrder.OrderAttributeString & " DESC"
            End If

            strOrder = ", "
        Next

        Return result
    End Function


    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Indexed by the Attribute ordinal, so both lists must keep the same order.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
       "TM1.[PurchaseOrderItemID]" _
       , "TM1.[PurchaseOrderID]" _
       , "TM1.[PurchaseOrderItemQty]" _
       , "TM1.[ItemID]" _
       , "TM1.[PurchaseOrderItemReceivedQty]" _
       }

    Private Sub Init_order_Ipurchaseorderitem()
        Me.Order = New ArrayList()
        Me.Order.Add(New OrderAttribute(Attribute.PurchaseOrderItemID, True))

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        ' The slot transaction is taken when none is set or the last one came from the slot; the
        ' flag is set after the assignment because the setter clears it.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

End Class
#End If
