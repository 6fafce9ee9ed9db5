' Reads and deletes rows of the iTransfer table through a Deklarit DataStore on SQL Server. Each
' public Open or Delete call starts with init_reader, which disposes any earlier store and
' connection, picks up the transaction, and builds a fresh store. The Open methods return a live
' IDataReader that stays open until the caller calls Close or Dispose. Dispose then closes the
' reader, the connection and the store in that order, with nested Finally blocks so each later
' step still runs if an earlier one throws.
Imports Deklarit
Imports Deklarit.Agilization
Imports Deklarit.Data
Imports Deklarit.Data.DataStore

Public Class iTransferDataReader
    Implements IDisposable
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot. Initialize
    ''' re-reads the slot on every call in that case, but keeps a transaction that was assigned
    ''' through the Transaction property.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Dim scmdbuf As String  '  SQL statement being constructed
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmiTransferSelect6 As ReadWriteCommand
    Dim iTransferSelect6 As IDataReader

    Dim cmiTransferDelete2 As ReadWriteCommand
    

    Private Sub init_reader()
        ' Releases the previous reader, connection and store before they are replaced, so repeated
        ' Open calls on one instance do not leave them open.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' No reader exists yet, so a Dispose at this point skips closing one. The Open methods set
        ' this back to False before executing.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as set by the caller, so Initialize will not overwrite it from
            ' the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransferSelect6 = connDefault.GetCommand("SELECT TM1.[TransferID], TM1.[TransferQty], TM1.[InventoryItemTrackingID] FROM [iTransfer] TM1 WITH (NOLOCK) ORDER BY TM1.[TransferID] ", False)

        ' Without a transaction the configured reader behavior is used. Inside a transaction
        ' CommandBehavior.Default is used instead.
        iTransferSelect6 = cmiTransferSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTransferSelect6
    End Function

    Public Function OpenByTransferID(ByVal transferID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransferSelect6 = connDefault.GetCommand("SELECT TM1.[TransferID], TM1.[TransferQty], TM1.[InventoryItemTrackingID] FROM [iTransfer] TM1 WITH (NOLOCK) WHERE TM1.[TransferID] = @TransferID ORDER BY TM1.[TransferID] ", False)

        ' The parameter is added only when the command has none. A command that already holds one
        ' just gets its value replaced at index 0.
        If cmiTransferSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TransferID", DbType.Int64))
        End If
        cmiTransferSelect6.SetParameter(0, transferID)

        iTransferSelect6 = cmiTransferSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTransferSelect6
    End Function

    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransferSelect6 = connDefault.GetCommand("SELECT TM1.[TransferID], TM1.[TransferQty], TM1.[InventoryItemTrackingID] FROM [iTransfer] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[TransferID] ", False)

        If cmiTransferSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTransferSelect6.SetParameter(0, inventoryItemTrackingID)

        iTransferSelect6 = cmiTransferSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTransferSelect6
    End Function

    Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
        ' m_Closed stays True here, so Dispose will close only the connection and the store.
        init_reader()
        ' Initialize the response
        '
        Dim response As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransferDelete2 = connDefault.GetCommand("DELETE FROM [iTransfer]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)

        If cmiTransferDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiTransferDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTransferDelete2.SetParameter(0, inventoryItemTrackingID)

        ' ExecuteStmt's result is returned unchanged. The connection stays open until Close or
        ' Dispose is called.
        response = cmiTransferDelete2.ExecuteStmt()
        Return response
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Later calls do nothing until init_reader resets the flag.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not iTransferSelect6 Is Nothing Then
                    m_Closed = True
                    iTransferSelect6.Close()
                End If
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

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' The slot is read when no transaction is set or when the current one came from the slot.
        ' For example, a second Open on the same thread picks up a transaction placed in the slot
        ' after the first call.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the property assignment, because the setter clears the flag.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
