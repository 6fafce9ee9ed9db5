' Reads rows of the iTempPick table (pick quantity, back-order quantity and tracking ID, ordered
' by TempPickID, without taking shared locks) as a forward-only reader: all rows, or rows filtered
' by TempPickID or InventoryItemTrackingID. It can also delete rows by InventoryItemTrackingID.
' Each Open or Delete call first runs init_reader, which releases any earlier reader, connection
' and store, takes a transaction from the thread's named data slot unless one was set through
' Transaction, and then builds a fresh DataStore. Dispose or Close ends the returned reader, the
' connection and the store together.
Imports System.Threading

Public Class iTempPickDataReader
    Implements IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. In that case Initialize refreshes
    ''' it on every call, while a transaction set through the Transaction property is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiTempPickSelect6 As Deklarit.Data.ReadWriteCommand
    Dim iTempPickSelect6 As System.Data.IDataReader
    Dim cmiTempPickDelete2 As Deklarit.Data.ReadWriteCommand

    Public Sub New()

    End Sub


    Private Sub init_reader()

        ' When the instance is reused, the previous reader, connection and store are released
        ' first. On the first call dsDefault is Nothing, so this is skipped.
        If dsDefault IsNot Nothing Then
            Dispose()
        End If

        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' No reader is open yet. Each Open method sets m_Closed to False before executing so that
        ' Dispose knows a reader must be closed.
        m_Closed = True

    End Sub


    Public Property Transaction() As System.Data.IDbTransaction

        Get
            Transaction = daCurrentTransaction
        End Get

        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as set by the caller, so Initialize will not replace it with
            ' the thread-slot value.
            daTransactionFromSlot = False
        End Set

    End Property


    Public Function Open() As System.Data.IDataReader

        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTempPickSelect6 = connDefault.GetCommand("SELECT TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] FROM [iTempPick] TM1 WITH (NOLOCK) ORDER BY TM1.[TempPickID] ", False)
        ' The command behavior is chosen per call: the configured ReaderCommandBehavior when no
        ' transaction is active, CommandBehavior.Default inside one.
        iTempPickSelect6 = cmiTempPickSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTempPickSelect6

    End Function


    Public Function OpenByTempPickID(ByVal tempPickID As System.Int64) As System.Data.IDataReader

        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTempPickSelect6 = connDefault.GetCommand("SELECT TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] FROM [iTempPick] TM1 WITH (NOLOCK) WHERE TM1.[TempPickID] = @TempPickID ORDER BY TM1.[TempPickID] ", False)
        ' The parameter is added only when the command has none, which avoids a duplicate.
        ' SetParameter(0, …) then fills that single parameter, so 42 selects only the row with
        ' TempPickID 42.
        If cmiTempPickSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTempPickSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", System.Data.DbType.Int64))
        End If

        cmiTempPickSelect6.SetParameter(0, tempPickID)
        iTempPickSelect6 = cmiTempPickSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTempPickSelect6

    End Function


    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As System.Int64) As System.Data.IDataReader

        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTempPickSelect6 = connDefault.GetCommand("SELECT TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] FROM [iTempPick] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[TempPickID] ", False)
        If cmiTempPickSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTempPickSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", System.Data.DbType.Int64))
        End If

        cmiTempPickSelect6.SetParameter(0, inventoryItemTrackingID)
        iTempPickSelect6 = cmiTempPickSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iTempPickSelect6

    End Function


    ''' <summary>
    ''' Returns the affected-row count from ExecuteStmt. For example, it returns 3 when three rows
    ''' carry the tracking ID and 0 when none match. m_Closed stays True, so Dispose closes only the
    ''' connection and the store.
    ''' </summary>
    Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As System.Int64) As System.Int32
        init_reader()
        DeleteByInventoryItemTrackingID = Nothing

        Dim res_val As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTempPickDelete2 = connDefault.GetCommand("DELETE FROM [iTempPick]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
        If (cmiTempPickDelete2.IDbCommand.Parameters.Count = 0) Then
            cmiTempPickDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", System.Data.DbType.Int64))
        End If

        cmiTempPickDelete2.SetParameter(0, inventoryItemTrackingID)
        res_val = cmiTempPickDelete2.ExecuteStmt()
        DeleteByInventoryItemTrackingID = res_val
    End Function


    ''' <summary>
    ''' The nested Try/Finally blocks ensure that a failure while closing the reader still closes
    ''' the connection and disposes the store. Setting m_Disposed first makes repeated calls do
    ''' nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If (Not m_Closed) AndAlso (iTempPickSelect6 IsNot Nothing) Then
                    m_Closed = True
                    iTempPickSelect6.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    If dsDefault IsNot Nothing Then
                        Cleanup()
                    End If
                End Try
            End Try
        End If
    End Sub


    Public Sub Close()

        Dispose()

    End Sub


    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub


    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' A slot holding no value yields Nothing, so the commands then run without a transaction.
        ' Assigning through the property clears daTransactionFromSlot, so the next line must set
        ' it back to True.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

End Class
