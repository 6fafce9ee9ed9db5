' Opens a forward-only reader over the same iInventory and iLocation join, restricted to one item,
' site and location, with Filter in the WHERE clause and Order supplying the ORDER BY. Open calls
' init_reader, which disposes anything left from a previous Open and resets fields. init_reader
' also picks the transaction from the thread slot unless one was set explicitly, and creates a
' fresh data store before the command runs. The returned IDataReader stays tied to this object's
' connection, so Close or Dispose must follow the read; that closes the reader, then the
' connection, then the store.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Collections
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports Deklarit

Public Class vwInventoryByItemIDSiteIDLocationIDDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList

    ' *******************
    '   Member  Declarations 
    ' *******************

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' Guards Dispose so that repeated calls do nothing, until init_reader clears it for the next
    ''' Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmiInventorySelect3 As ReadWriteCommand
    Private iInventorySelect3 As IDataReader

#Region "Attribute_Enum"
    Public Enum Attribute
        ItemID
        InventoryID
        InventoryInStockQty
    End Enum

    Public Class OrderAttribute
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
#End Region


    Private Shared attributeNames() As String = { _
        "TM1.[ItemID]", _
        "TM1.[InventoryID]", _
        "TM1.[InventoryInStockQty]" _
    }


    ''' <summary>
    ''' Only the order is prepared here; the data store is created on each Open in init_reader.
    ''' </summary>
    Public Sub New()
        Init_order_Iinventory()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' A second Open first closes the previous reader and connection and disposes the previous
        ' store.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


        ' Dispose left m_Disposed True, so it is cleared here to let the new store be disposed
        ' later.
        m_Disposed = False
        m_Closed = True
    End Sub


#Region "Constructor_Properties"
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
ByVal longItemID As Long, _
 ByVal longSiteID As Long, _
 ByVal longLocationID As Long  _
 ) _
 As System.Data.IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The key conditions are always appended, so the WHERE clause is never empty whatever
        ' Filter holds.
        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID) AND (T2.[SiteID] = @longSiteID) AND (TM1.[LocationID] = @longLocationID)"

        scmdbuf = "SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID] " + _
            "FROM ([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" + _
            m_WhereString + _
            " " + _
            orderString + _
            "  "

        cmiInventorySelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only while the command has none; the values are then set by
        ' position 0 to 2.
        If cmiInventorySelect3.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        cmiInventorySelect3.SetParameter(0, longItemID)
        cmiInventorySelect3.SetParameter(1, longSiteID)
        cmiInventorySelect3.SetParameter(2, longLocationID)
        cmiInventorySelect3.ErrorMask = cmiInventorySelect3.ErrorMask Or ErrorMask.DataNotFound


        ' Without a transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is used.
        iInventorySelect3 = cmiInventorySelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), CommandBehavior))

        ' This object keeps its own reference to the reader so that Dispose can close it.
        Return iInventorySelect3

    End Function
#End Region

#Region "Dispose / Close"
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The nested Finally blocks make the connection close and the store disposal run
                ' even if an earlier step throws.
                If iInventorySelect3 IsNot Nothing Then iInventorySelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub

#End Region

#Region "Order_Property"
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property
#End Region


#Region "Order_Methods"
    ''' <summary>
    ''' With the default order and True this gives " ORDER BY  TM1.[ItemID]"; with False it gives "
    ''' ORDER BY  TM1.[ItemID] DESC". An empty list gives no ORDER BY.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                 ByVal AscendingOrder As Boolean) As String
        Dim s As String = ""
        Dim sComma As String = ""
        Dim oObject As Object
        Dim att As OrderAttribute
        If ListOrder.Count > 0 Then
            sComma = " ORDER BY "
        End If
        For Each oObject In ListOrder
            att = CType(oObject, OrderAttribute)
            If att.OrderAttributeAscending = AscendingOrder Then
                s = s & sComma & " " & att.OrderAttributeString
            Else
                ' Reverse sorting for this attribute.
                s = s & sComma & " " & att.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next
        Return s
    End Function
#End Region

#Region "Filter_Property"
    ' WHERE condition
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get

        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is recomputed at once and is read by the next Open.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region

#Region "Order_Initialization"
    Private Sub Init_order_Iinventory()
        ' Every row returned by Open shares ItemID, so this single key sets no order between rows.
        Order = New System.Collections.ArrayList()
        Order.Add( _
            New OrderAttribute(Attribute.ItemID, True) _
            )
    End Sub

#End Region

#Region "Attribute_Helpers"
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Returns the TM1-qualified column text for an attribute.
        Return vwInventoryByItemIDSiteIDLocationIDDataReader.attributeNames(attribute)
    End Function
#End Region



#Region "Cleanup"

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region "Initialize"
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' Reads the slot when no transaction is held or the held one came from the slot. The
        ' property setter clears daTransactionFromSlot, so it is set back to True afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub
#End Region

End Class
