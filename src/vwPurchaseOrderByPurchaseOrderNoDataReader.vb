' Opens a forward-only reader over the [iPurchaseOrder] rows that match a purchase order number
' and a closed flag, and hands the raw IDataReader to the caller instead of filling a data set.
' Open calls init_reader to rebuild the data store and ORDER BY text and resolve the transaction,
' then builds the SELECT and executes it. The reader, the connection and the data store stay open
' after Open returns and are released by Close or Dispose. A second Open first disposes whatever
' the previous one left open.
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports Deklarit.Utils
Imports System.Resources

Public Class vwPurchaseOrderByPurchaseOrderNoDataReader
    Implements IDisposable

#Region "Fields"
    ''' <summary>
    ''' Indexed by the integer value of Attribute, so both must stay in the same order.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[PurchaseOrderID]", "TM1.[PurchaseOrderIsClosed]"}
    Public Enum Attribute
        PurchaseOrderID
        PurchaseOrderIsClosed
    End Enum
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' m_Disposed makes Dispose run at most once per Open; init_reader clears it again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderSelect3 As ReadWriteCommand
    Private iPurchaseOrderSelect3 As IDataReader
#End Region

#Region "Sub-classes"

    Public Class OrderAttribute
        Public OrderAttributeName As vwPurchaseOrderByPurchaseOrderNoDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderNoDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderNoDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class
#End Region

#Region "Constructors"
    ''' <summary>
    ''' No data store is created here; each Open makes its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Ipurchaseorder()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private Sub init_reader()
        ' Releases any reader, connection and data store left by a previous Open before building
        ' new ones.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        ' Rebuilt here so changes made to Order after construction take effect on the next Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, _
                "System.Data.SqlClient", _
                Configuration.ConnectionString, _
                DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
#End Region

    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' The returned reader stays usable only until Close or Dispose is called on this object, which
    ''' closes it together with its connection.
    ''' </summary>
    Public Function Open(ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString goes inside the WHERE clause ahead of the two fixed conditions.
        m_WhereString = " WHERE " + filterString + "  (TM1.[PurchaseOrderNo] = @strPurchaseOrderNo) AND (TM1.[PurchaseOrderIsClosed] = @blnIsClosed)"
        scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderIsClosed], TM1.[PurchaseOrderNo] FROM [iPurchaseOrder] TM1" + _
                    m_WhereString + _
                    " " + _
                    orderString + _
                    "  "
        cmiPurchaseOrderSelect3 = connDefault.GetCommand(scmdbuf, False)
        If (cmiPurchaseOrderSelect3.IDbCommand.Parameters.Count = 0) Then
            cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", DbType.String, 50))
            cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", DbType.Boolean))
        End If
        cmiPurchaseOrderSelect3.SetParameter(0, strPurchaseOrderNo)
        cmiPurchaseOrderSelect3.SetParameter(1, blnIsClosed)
        cmiPurchaseOrderSelect3.ErrorMask = cmiPurchaseOrderSelect3.ErrorMask Or ErrorMask.IgnoreRowsAffected
        ' Without a transaction the configured Configuration.ReaderCommandBehavior is used; inside
        ' a transaction CommandBehavior.Default is used.
        iPurchaseOrderSelect3 = cmiPurchaseOrderSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iPurchaseOrderSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks still close the connection and dispose the data store when closing
    ''' the reader throws; the reader is always closed before its connection.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If iPurchaseOrderSelect3 IsNot Nothing Then iPurchaseOrderSelect3.Close()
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
    ''' Works like the adapter's GetOrderString: False flips every direction, and an empty list
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strOrderSuffix As String = ""
        If ListOrder.Count > 0 Then
            strOrderSuffix = " ORDER BY "
        End If
        For Each orderAttr As OrderAttribute In ListOrder
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                strOrder = strOrder & strOrderSuffix & " " & orderAttr.OrderAttributeString
            Else
                strOrder = strOrder & strOrderSuffix & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            strOrderSuffix = ", "
        Next
        Return strOrder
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
    Private Sub Init_order_Ipurchaseorder()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwPurchaseOrderByPurchaseOrderNoDataReader.Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Protected Sub Cleanup()
        ' The Nothing check matters because Dispose can run before any Open has created a data
        ' store.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' Same rule as the adapter: the thread slot is read only when no transaction is set or the
        ' current one came from the slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
