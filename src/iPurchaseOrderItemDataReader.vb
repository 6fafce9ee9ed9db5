' Wraps reads and deletes of rows in the iPurchaseOrderItem table, either all rows or those
' matching one Int64 key column. Every public operation first calls init_reader, which releases
' anything the previous call left open, picks up the transaction and builds a new DataStore. It
' then opens a connection bound to that transaction and runs a single SQL command. The Open
' methods return the live IDataReader, which stays owned by this object until Close or Dispose.
' Only one reader or command is active per instance at a time.
Imports Deklarit.Data

Public Class iPurchaseOrderItemDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; it is either set by the caller or taken from
    ''' the thread's named data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    ''' <summary>
    ''' Set by Dispose so repeated Close or Dispose calls do nothing; init_reader sets it back to
    ''' False so the instance can be reused.
    ''' </summary>
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True when there is no open reader to close; only the Open methods set it to False.
    ''' </summary>
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on the
    ''' next call instead of keeping it.
    ''' </summary>
    Private m_AmbientTransaction As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmiPurchaseOrderItemSelect7 As ReadWriteCommand
    Private iPurchaseOrderItemSelect7 As IDataReader

    Private cmiPurchaseOrderItemDelete2 As ReadWriteCommand
    Private cmiPurchaseOrderItemDelete3 As ReadWriteCommand

    Sub New()
    End Sub

    ''' <summary>
    ''' Prepares a fresh DataStore for each operation. Calling Open() and then OpenByItemID(42)
    ''' disposes the first reader, its connection and the old store before the new query runs.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        connDefault = Nothing
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Initialize cleared m_Closed, but the reader does not exist yet; the Open methods set it
        ' to False only after this returns.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            m_AmbientTransaction = False
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns every row ordered by PurchaseOrderItemID. The NOLOCK hint lets SQL Server return
    ''' rows from uncommitted transactions.
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemSelect7 = connDefault.GetCommand( _
"SELECT" & _
" TM1.[PurchaseOrderItemID]" & _
", TM1.[PurchaseOrderItemQty]" & _
", TM1.[PurchaseOrderItemReceivedQty]" & _
", TM1.[PurchaseOrderID]" & _
", TM1.[ItemID]" & _
" FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & _
" ORDER BY TM1.[PurchaseOrderItemID] " _
, False)

        ' Without a transaction the configured reader behaviour is used; inside a transaction
        ' CommandBehavior.Default is passed instead.
        Me.iPurchaseOrderItemSelect7 = cmiPurchaseOrderItemSelect7.ExecuteReader( _
            IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default _
        ))

        Return iPurchaseOrderItemSelect7
    End Function

    ''' <summary>
    ''' Filters on PurchaseOrderItemID but keeps the same column list and ordering as Open, so
    ''' callers can read any of these readers the same way.
    ''' </summary>
    Public Function OpenByPurchaseOrderItemID(ByVal purchaseOrderItemID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemSelect7 = connDefault.GetCommand( _
"SELECT" & _
" TM1.[PurchaseOrderItemID]" & _
", TM1.[PurchaseOrderItemQty]" & _
", TM1.[PurchaseOrderItemReceivedQty]" & _
", TM1.[PurchaseOrderID]" & _
", TM1.[ItemID]" & _
" FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & _
" WHERE TM1.[PurchaseOrderItemID] = @PurchaseOrderItemID" & _
" ORDER BY TM1.[PurchaseOrderItemID] " _
, False)

        ' Adds the Int64 parameter only when the command has none, then fills slot 0, so the value
        ' always goes into the first parameter.
        If cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
        cmiPurchaseOrderItemSelect7.SetParameter(0, purchaseOrderItemID)

        Me.iPurchaseOrderItemSelect7 = cmiPurchaseOrderItemSelect7.ExecuteReader( _
            IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default _
        ))

        Return iPurchaseOrderItemSelect7
    End Function

    ''' <summary>
    ''' Returns all rows for one ItemID, ordered by PurchaseOrderItemID.
    ''' </summary>
    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemSelect7 = connDefault.GetCommand( _
"SELECT" & _
" TM1.[PurchaseOrderItemID]" & _
", TM1.[PurchaseOrderItemQty]" & _
", TM1.[PurchaseOrderItemReceivedQty]" & _
", TM1.[PurchaseOrderID]" & _
", TM1.[ItemID]" & _
" FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & _
" WHERE TM1.[ItemID] = @ItemID" & _
" ORDER BY TM1.[PurchaseOrderItemID] " _
, False)

        If cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPurchaseOrderItemSelect7.SetParameter(0, itemID)

        Me.iPurchaseOrderItemSelect7 = cmiPurchaseOrderItemSelect7.ExecuteReader( _
            IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default _
        ))

        Return iPurchaseOrderItemSelect7
    End Function

    ''' <summary>
    ''' Returns all rows for one PurchaseOrderID, ordered by PurchaseOrderItemID.
    ''' </summary>
    Public Function OpenByPurchaseOrderID(ByVal purchaseOrderID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemSelect7 = connDefault.GetCommand( _
"SELECT" & _
" TM1.[PurchaseOrderItemID]" & _
", TM1.[PurchaseOrderItemQty]" & _
", TM1.[PurchaseOrderItemReceivedQty]" & _
", TM1.[PurchaseOrderID]" & _
", TM1.[ItemID]" & _
" FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & _
" WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID" & _
" ORDER BY TM1.[PurchaseOrderItemID] " _
, False)

        If cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPurchaseOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        cmiPurchaseOrderItemSelect7.SetParameter(0, purchaseOrderID)

        Me.iPurchaseOrderItemSelect7 = cmiPurchaseOrderItemSelect7.ExecuteReader( _
            IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default _
        ))

        Return iPurchaseOrderItemSelect7
    End Function

    ''' <summary>
    ''' Deletes every row for the purchase order and returns what ExecuteStmt reports. The
    ''' connection stays open until Close or Dispose.
    ''' </summary>
    Public Function DeleteByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer
        init_reader()
        Dim res As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemDelete2 = connDefault.GetCommand( _
"DELETE FROM [iPurchaseOrderItem] " & _
" WHERE [PurchaseOrderID] = @PurchaseOrderID", False)
        If cmiPurchaseOrderItemDelete2.IDbCommand.Parameters.Count = 0 Then cmiPurchaseOrderItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        cmiPurchaseOrderItemDelete2.SetParameter(0, purchaseOrderID)

        res = cmiPurchaseOrderItemDelete2.ExecuteStmt()

        Return res
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByPurchaseOrderID, keyed on ItemID and using its own command field.
    ''' </summary>
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        init_reader()
        Dim res As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiPurchaseOrderItemDelete3 = connDefault.GetCommand( _
"DELETE FROM [iPurchaseOrderItem] " & _
" WHERE [ItemID] = @ItemID", False)
        If cmiPurchaseOrderItemDelete3.IDbCommand.Parameters.Count = 0 Then cmiPurchaseOrderItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPurchaseOrderItemDelete3.SetParameter(0, itemID)

        res = cmiPurchaseOrderItemDelete3.ExecuteStmt()

        Return res
    End Function

    ''' <summary>
    ''' The nested Try/Finally blocks make sure the connection is closed and the DataStore disposed
    ''' even if closing the reader throws. m_Disposed is set first, so an exception cannot lead to a
    ''' second teardown.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso iPurchaseOrderItemSelect7 IsNot Nothing Then
                    m_Closed = True
                    iPurchaseOrderItemSelect7.Close()
                End If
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
    ''' Close and Dispose do the same thing.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction the caller set explicitly is kept; otherwise the thread slot is read again
        ' on every operation. The flag is set after the property assignment because the setter
        ' clears it.
        If Transaction Is Nothing OrElse m_AmbientTransaction Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_AmbientTransaction = True
        End If
    End Sub

End Class
