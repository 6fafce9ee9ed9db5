' Opens a reader over the iPurchaseOrder table for one PurchaseOrderID, with an optional extra
' filter and a configurable sort. The constructor sets the default sort (PurchaseOrderID
' ascending) and caches the ascending and reversed ORDER BY text. Open rebuilds the DataStore,
' takes the explicit transaction or the one in the thread's data slot, builds the SELECT, binds
' the ID and runs it. Set Order and Filter before Open, which reads both. The caller reads the
' returned reader and then calls Close or Dispose, which closes the reader and the connection and
' disposes the store.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data

Public Class vwPurchaseOrderByPurchaseOrderIDDataReader
    Implements IDisposable

    ''' <summary>
    ''' The order strings computed here are computed again by init_reader on every Open, so a change
    ''' to Order made before Open still takes effect.
    ''' </summary>
    Public Sub New()
        Init_order_Ipurchaseorder()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter,
    ''' so Initialize refreshes it on each Open but keeps a transaction the caller set.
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
    ''' <summary>
    ''' Indexed by the Attribute enum value, so the positions here must match the enum's member
    ''' order; New String(13) holds indices 0 to 13, one per member.
    ''' </summary>
    Private Shared attributeNames As String() = New String(13) {"TM1.[PurchaseOrderID]", "TM1.[PurchaseOrderNo]", "TM1.[PurchaseOrderDatePlaced]", _
                                                                 "TM1.[PurchaseOrderDateRequired]", "TM1.[PurchaseOrderStatus]", "TM1.[iSupplierCompanyID]", _
                                                                 "TM1.[PurchaseOrderSupplierName]", "TM1.[PurchaseOrderSupplierEmail]", "TM1.[PurchaseOrderRequisitioner]", "TM1.[PurchaseOrderConfirmingTo]", _
                                                                 "TM1.[PurchaseOrderShipTo]", "TM1.[PurchaseOrderShipvia]", "TM1.[PurchaseOrderNote]", "TM1.[PurchaseOrderIsClosed]"}

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderSelect3 As ReadWriteCommand
    Private iPurchaseOrderSelect3 As IDataReader

    Private Sub init_reader()
        ' Reusing the object for a second Open first closes the previous reader and connection and
        ' disposes the old store.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as caller-supplied; setting Nothing still lets Initialize fall
            ' back to the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    'PUBLIC SUB OPEN(longPurchaseOrderID)
    Public Function Open( _
            ByVal longPurchaseOrderID As Long) _
            As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Create Where and Command String
        m_WhereString = " WHERE " & filterString & "  TM1.[PurchaseOrderID] = @longPurchaseOrderID"
        ' When Filter was never set, filterString is Nothing and joins as empty text. With the
        ' default Order, orderString is " ORDER BY  TM1.[PurchaseOrderID]", so the query ends with
        ' that clause after the ID condition.
        scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[iSupplierCompanyID], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed] FROM [iPurchaseOrder] TM1" & m_WhereString & " " & orderString & "  "
        cmiPurchaseOrderSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none yet, so a command that already
        ' carries it gets no duplicate; SetParameter(0) below relies on it being the first
        ' parameter.
        If cmiPurchaseOrderSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", System.Data.DbType.Int64))
        End If

        cmiPurchaseOrderSelect3.SetParameter(0, longPurchaseOrderID)

        cmiPurchaseOrderSelect3.ErrorMask = cmiPurchaseOrderSelect3.ErrorMask Or ErrorMask.NotFound

        ' The configured reader behavior applies only outside a transaction; inside one,
        ' CommandBehavior.Default is used.
        iPurchaseOrderSelect3 = cmiPurchaseOrderSelect3.ExecuteReader( _
                IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default) _
            )

        ' This object still owns the reader; Dispose or Close closes it, so the caller must not
        ' use it after that.
        Return iPurchaseOrderSelect3

    End Function

    ''' <summary>
    ''' Repeated calls do nothing after the first. The nested Finally blocks make the connection
    ''' close and Cleanup run even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = True Then
            Exit Sub
        End If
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
    End Sub

    Public Overloads Sub Close()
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
    ''' The ascending pass writes each column as stored; the reverse pass (AscendingOrder False)
    ''' flips each one. For [PurchaseOrderNo ascending, PurchaseOrderID descending] it gives " ORDER
    ''' BY  TM1.[PurchaseOrderNo],  TM1.[PurchaseOrderID] DESC" and, reversed, DESC on
    ''' PurchaseOrderNo only. An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim oAttribute As OrderAttribute
        Dim tmpOrderString As String = ""
        Dim tmpOrderKeyWord As String = ""

        If ListOrder.Count > 0 Then
            tmpOrderKeyWord = " ORDER BY "
        End If

        For Each oAttribute In ListOrder
            If oAttribute.OrderAttributeAscending = AscendingOrder Then
                tmpOrderString &= tmpOrderKeyWord & " " & oAttribute.OrderAttributeString
            Else
                tmpOrderString &= tmpOrderKeyWord & " " & oAttribute.OrderAttributeString & " DESC"
            End If
            tmpOrderKeyWord = ", "
        Next

        GetOrderString = tmpOrderString
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted filter text is stored at once and is put before the ID condition by
            ' the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ipurchaseorder()
        Order = New ArrayList
        Order.Add(New vwPurchaseOrderByPurchaseOrderIDDataReader.OrderAttribute(vwPurchaseOrderByPurchaseOrderIDDataReader.Attribute.PurchaseOrderID, True))
    End Sub


    ''' <summary>
    ''' The enum value is used directly as the array index.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#Region " Private Support Procedures "

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-query state before each Open.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' If no transaction was set, one is taken from the thread's named data slot, or
            ' Nothing if the slot is empty.
            Dim current As Object = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The Transaction setter clears daTransactionFromSlot, so the next line sets it again
            ' to mark this transaction as taken from the slot.
            Transaction = CType(current, IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

	''' <summary>
	''' The column text is looked up once in the constructor; changing OrderAttributeName afterwards
	''' does not update OrderAttributeString, which is what GetOrderString uses.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As vwPurchaseOrderByPurchaseOrderIDDataReader.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As vwPurchaseOrderByPurchaseOrderIDDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		''' <summary>
		''' With no direction given, the column sorts ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As vwPurchaseOrderByPurchaseOrderIDDataReader.Attribute)
			Me.OrderAttributeName = orderAttributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Each member's numeric value is its index in attributeNames.
	''' </summary>
	Public Enum Attribute
		[PurchaseOrderID]
		[PurchaseOrderNo]
		[PurchaseOrderDatePlaced]
		[PurchaseOrderDateRequired]
		[PurchaseOrderStatus]
		[iSupplierCompanyID]
		[PurchaseOrderSupplierName]
		[PurchaseOrderSupplierEmail]
		[PurchaseOrderRequisitioner]
		[PurchaseOrderConfirmingTo]
		[PurchaseOrderShipTo]
		[PurchaseOrderShipvia]
		[PurchaseOrderNote]
		[PurchaseOrderIsClosed]
	End Enum

End Class
