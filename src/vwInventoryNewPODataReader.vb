' Opens a forward-only reader over the iInventoryNewPO table, filtered by Filter and sorted by
' Order, and returns the live IDataReader to the caller. Each Open builds a new DataStore and
' connection, first disposing those left by an earlier Open. Dispose or Close then closes the
' reader and connection and disposes the store. Filter and Order must be set before Open, because
' the SELECT text and sort are built there. The transaction comes from the Transaction property
' or, when none was set, from the thread's named data slot.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Business

Public Class vwInventoryNewPODataReader
    Implements IDisposable
    
    ''' <summary>
    ''' Values are used as indexes into attributeNames, so the two must stay in the same order.
    ''' </summary>
    Public Enum Attribute
        InventoryNewPONo
        InventoryNewPODatePlaced
        InventoryNewPODateRequired
        InventoryNewPOShipTo
    End Enum
    
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
        
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
    End Class
    
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString, reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    
    ''' <summary>
    ''' Stops Dispose from running twice and tells Open whether an earlier store is still held.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private Shared attributeNames() As String = New String()   { _
        "TM1.[InventoryNewPONo]", _
        "TM1.[InventoryNewPODatePlaced]", _
        "TM1.[InventoryNewPODateRequired]", _
        "TM1.[InventoryNewPOShipTo]"}
    
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiInventoryNewPOSelect3 As ReadWriteCommand
    Private iInventoryNewPOSelect3 As IDataReader
    
    Public Sub New()
        
        MyBase.New()
        
        Init_order_Iinventorynewpo()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    
    ''' <summary>
    ''' Prepares each Open: it resets state, rebuilds both ORDER BY strings from the current Order
    ''' and creates a new DataStore for this Open.
    ''' </summary>
    Private Sub init_reader()
        
        Initialize()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    
    ''' <summary>
    ''' Dispose closes the reader and connection that Open sets, if any. A second Open first
    ''' releases those left by the previous one.
    ''' </summary>
    Public Function Open() As IDataReader
        
        If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
            Dispose()
        End If
        iInventoryNewPOSelect3 = Nothing
        connDefault = Nothing
        
        init_reader()
        
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        ' The filter text follows the table alias directly, and the order string follows the
        ' filter; it is empty when Order is empty.
        m_WhereString = "" & filterString & "  "
        
        scmdbuf = "SELECT TM1.[InventoryNewPOID], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1" & m_WhereString & " " & orderString & "  "
        
        cmiInventoryNewPOSelect3 = connDefault.GetCommand( _
        scmdbuf, False)
        cmiInventoryNewPOSelect3.ErrorMask = cmiInventoryNewPOSelect3.ErrorMask Or Deklarit.Data.ErrorMask.ExecuteReader
        ' Configuration.ReaderCommandBehavior applies only when there is no transaction; inside a
        ' transaction the default behavior is used.
        iInventoryNewPOSelect3 = cmiInventoryNewPOSelect3.ExecuteReader( _
        CType(IIf( _
        daCurrentTransaction Is Nothing, _
        Configuration.ReaderCommandBehavior, _
        CommandBehavior.Default), CommandBehavior))
        
        ' The reader stays open for the caller to read until Close or Dispose is called.
        Return iInventoryNewPOSelect3
    End Function
    
    ''' <summary>
    ''' The nested Finally blocks close the connection and dispose the DataStore even if closing the
    ''' reader throws. Later calls do nothing until the next Open resets m_Disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iInventoryNewPOSelect3 IsNot Nothing Then iInventoryNewPOSelect3.Close()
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
        Set
            orderArray = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as the adapter: keys whose direction equals AscendingOrder are written plain and
    ''' the others get DESC; an empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString, sep As String
        Dim orderItem As OrderAttribute
        orderString = ""
        sep = ""
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & sep & " " & orderItem.OrderAttributeString
            Else
                orderString = orderString & sep & " " & orderItem.OrderAttributeString & " DESC"
            End If
            sep = ", "
        Next
        
        Return orderString
    End Function
    
    Public Property Filter As String
        Get
            Return filterCondition
        End Get
        Set
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    
    Private Sub Init_order_Iinventorynewpo()
        Order = New ArrayList
    End Sub
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Int32))
    End Function
    
    ''' <summary>
    ''' dsDefault is only created by Open, so a reader that was never opened has no store to
    ''' dispose.
    ''' </summary>
    Protected Sub Cleanup()
        
        ' ..Cleanup
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
            
    Private Sub Initialize()
        
        m_Disposed = False
        m_Closed = False
        
        scmdbuf = ""
        m_WhereString = ""
        
        ' Unless Transaction was set explicitly, the thread slot is read again on every Open.
        ' Assigning through the property clears the flag, so the flag is set back to True
        ' afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
    
End Class
