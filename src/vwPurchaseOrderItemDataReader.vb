' Runs a parameterised SQL Server query over purchase order items joined to their item and
' purchase order rows, and returns the open data reader to the caller. Each Open call first
' disposes any earlier data store and reader, then resets state and takes a transaction from the
' thread's named data slot unless one was set explicitly. It then rebuilds the ORDER BY text from
' the current Order list and executes the query. The Filter and Order properties must be set
' before Open to take effect. Dispose or Close releases the reader, the connection and the data
' store.
Option Strict Off
Imports System
Imports Deklarit.Data


Public Class vwPurchaseOrderItemDataReader 
    Implements IDisposable
''' <summary>
''' Used for the connection in Open; may come from the caller or from the thread data slot.
''' </summary>
Private daCurrentTransaction As System.Data.IDbTransaction
''' <summary>
''' True when the transaction came from the data slot, so Initialize may replace it on the next
''' Open.
''' </summary>
Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Public Enum Attribute As Integer
        PurchaseOrderItemID
        PurchaseOrderID
        PurchaseOrderNo
        ItemID
        ItemNo
        ItemDescription
        PurchaseOrderItemQty
        PurchaseOrderItemReceivedQty
    End Enum
    ''' <summary>
    ''' Indexed by Attribute values, so entries must stay in the same order as the enum members.
    ''' </summary>
    Private Shared attributeNames() As String = New String () { _
        "TM1.[PurchaseOrderItemID]", _
        "TM1.[PurchaseOrderID]", _
        "T3.[PurchaseOrderNo]", _
        "TM1.[ItemID]", _
        "T2.[ItemNo]", _
        "T2.[ItemDescription]", _
        "TM1.[PurchaseOrderItemQty]", _
        "TM1.[PurchaseOrderItemReceivedQty]" _
    }
    
    Public Sub New()
        Init_order_Ipurchaseorderitem()
        ' The default order gives " ORDER BY  TM1.[PurchaseOrderID],  T2.[ItemNo]" here;
        ' init_reader recomputes both strings so later Order changes also apply.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private Sub init_reader()
        ' Reopening closes the previous reader and connection before a new data store is created.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set (ByVal Value As System.Data.IDbTransaction)
            ' An explicitly set transaction clears the slot flag, so Initialize keeps it rather
            ' than reading the thread slot.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    Private lV8strPurc As String
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiPurchaseOrderItemSelect3 As Deklarit.Data.ReadWriteCommand
    Private iPurchaseOrderItemSelect3 As System.Data.IDataReader
    Public Function Open(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Until Filter is set, filterString is Nothing, which concatenates as an empty string.
        m_WhereString = " WHERE " & filterString & "  (T3.[PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND (TM1.[PurchaseOrderItemQty] > 0) AND (T3.[PurchaseOrderIsClosed] = @blnIsClosed)"
 
        scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty], T3.[PurchaseOrderIsClosed] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" & m_WhereString & " " & orderString & "  "

        cmiPurchaseOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so they are not added twice.
        If cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", System.Data.DbType.String, 50))
            cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", System.Data.DbType.Boolean))
        End If
        ' Trailing spaces are trimmed, then the value is padded to 50 characters with '%'; for
        ' example "PO12" becomes "PO12" followed by 46 '%' signs, which stay wildcards inside the
        ' LIKE pattern.
        lV8strPurc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strPurchaseOrderNo), 50, "%")
        cmiPurchaseOrderItemSelect3.SetParameter(0, lV8strPurc)
        cmiPurchaseOrderItemSelect3.SetParameter(1, blnIsClosed)
        cmiPurchaseOrderItemSelect3.ErrorMask = cmiPurchaseOrderItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound
        ' Without a transaction the configured reader behaviour is used; inside a transaction the
        ' default behaviour is used.
        iPurchaseOrderItemSelect3 = cmiPurchaseOrderItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iPurchaseOrderItemSelect3
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set first, so a repeated call does nothing.
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Finally blocks make sure the connection close and Cleanup still run if an
            ' earlier close throws.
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
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ''' <summary>
        ''' The SQL column text is looked up once from attributeNames using the enum value.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderItemDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderItemDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set (ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
 
    ''' <summary>
    ''' When AscendingOrder is False, every attribute's direction is flipped, and ascending ones get
    ''' " DESC". An empty list returns "" with no ORDER BY.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttr As vwPurchaseOrderItemDataReader.OrderAttribute
        Dim orderText As String = ""
        Dim comma As String = ""
        If ListOrder.Count > 0 Then
            comma = " ORDER BY "
        End If
        For Each orderAttr In ListOrder
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                orderText = orderText & comma & " " & orderAttr.OrderAttributeString
            Else
                orderText = orderText & comma & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            comma = ", "
        Next
        Return orderText
    End Function
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set (ByVal Value As String)
            filterCondition = Value
            ' Only filterString is used when Open builds the WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Ipurchaseorderitem()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.PurchaseOrderID, True))
        Order.Add(New OrderAttribute(Attribute.ItemNo, True))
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
        lV8strPurc = ""
        ' The slot transaction is fetched again on each Open unless the caller assigned one
        ' through Transaction.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),System.Data.IDbTransaction)
            ' This line must come after the assignment, because the Transaction setter clears the
            ' flag.
            daTransactionFromSlot = True
        End If
    End Sub
End Class
