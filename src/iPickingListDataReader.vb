''' <summary>
''' Reads and deletes rows of the iPickingList table on SQL Server. Reads return every row, or only
''' the rows matching a picking-list, item or picking-slip ID, and are always ordered by
''' PickingListID. Each public operation first calls init_reader, which releases any earlier reader,
''' connection and store, reloads the transaction and builds a fresh DataStore. Open methods return
''' the live IDataReader, which is bound to this object's connection, so the caller must finish
''' reading and then call Close or Dispose. A transaction set through the Transaction property is
''' used by all commands; otherwise the one in the thread's named data slot is picked up.
''' </summary>
Public Class iPickingListDataReader
	Implements IDisposable

    ''' <summary>
    ''' Passed to GetReadWriteConnection; Nothing means commands run outside a transaction.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot, so Initialize refreshes it on
    ''' each call; an explicitly set transaction clears this flag and is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True when no reader is open; Dispose closes iPickingListSelect7 only while this is False.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiPickingListSelect7 As Deklarit.Data.ReadWriteCommand
    Private iPickingListSelect7 As IDataReader
    Private cmiPickingListDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmiPickingListDelete3 As Deklarit.Data.ReadWriteCommand


    Public Sub New()

    End Sub

    Private Sub init_reader()
        ' When the object is reused, this releases the previous reader, connection and store
        ' before new ones are built; on first use dsDefault is Nothing and the call is skipped.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
"System.Data.SqlClient", _
[Configuration].ConnectionString, _
[DeklaritTransaction].TransactionSlotName)

        ' Marks the new store as live so the next Dispose releases it. m_Closed is True because no
        ' reader is open yet, and the Open methods set it to False.
        m_Disposed = False
        m_Closed = True
    End Sub


    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from replacing an explicitly set transaction with
            ' the thread-slot one.
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader

        init_reader()
        ' Set before the reader exists so that a later Dispose closes the reader.
        m_Closed = False
        

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without taking shared locks, so rows not yet committed by other sessions
        ' can appear.
        cmiPickingListSelect7 = connDefault.GetCommand("SELECT TM1.[PickingListID], TM1.[PickingListQty], TM1.[PickingListNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingList] TM1 WITH (NOLOCK) ORDER BY TM1.[PickingListID] ", False)

        ' Without a transaction the configured ReaderCommandBehavior applies; inside one,
        ' CommandBehavior.Default is used instead.
        iPickingListSelect7 = cmiPickingListSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, [Configuration].ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return iPickingListSelect7

    End Function


    Public Function OpenByPickingListID( _
ByVal pickingListID As Long _
) As  IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingListSelect7 = connDefault.GetCommand("SELECT TM1.[PickingListID], TM1.[PickingListQty], TM1.[PickingListNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingList] TM1 WITH (NOLOCK) WHERE TM1.[PickingListID] = @PickingListID ORDER BY TM1.[PickingListID] ", False)

        ' Adds the parameter only when the command has none, so a command that already carries it
        ' does not get a second one; the value always goes to position 0.
        If cmiPickingListSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiPickingListSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", System.Data.DbType.Int64))
        End If
        cmiPickingListSelect7.SetParameter(0, pickingListID)

        iPickingListSelect7 = cmiPickingListSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, [Configuration].ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return iPickingListSelect7

    End Function

    Public Function OpenByItemID( _
ByVal itemID As Long _
) As  IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingListSelect7 = connDefault.GetCommand("SELECT TM1.[PickingListID], TM1.[PickingListQty], TM1.[PickingListNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingList] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[PickingListID] ", False)

        If cmiPickingListSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiPickingListSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiPickingListSelect7.SetParameter(0, itemID)

        iPickingListSelect7 = cmiPickingListSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, [Configuration].ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return iPickingListSelect7

    End Function

    Public Function OpenByPickingSlipID( _
ByVal pickingSlipID As Long _
) As  IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingListSelect7 = connDefault.GetCommand("SELECT TM1.[PickingListID], TM1.[PickingListQty], TM1.[PickingListNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingList] TM1 WITH (NOLOCK) WHERE TM1.[PickingSlipID] = @PickingSlipID ORDER BY TM1.[PickingListID] ", False)

        If cmiPickingListSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiPickingListSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", System.Data.DbType.Int64))
        End If
        cmiPickingListSelect7.SetParameter(0, pickingSlipID)

        iPickingListSelect7 = cmiPickingListSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, [Configuration].ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return iPickingListSelect7

    End Function


    ''' <summary>
    ''' Leaves m_Closed True, so Dispose closes only the connection. Runs under the same transaction
    ''' as the reads and returns whatever ExecuteStmt reports.
    ''' </summary>
    Public Function DeleteByPickingSlipID( _
ByVal pickingSlipID As Long _
) As Integer

        init_reader()
        Dim returnValue As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingListDelete2 = connDefault.GetCommand("DELETE FROM [iPickingList]  WHERE [PickingSlipID] = @PickingSlipID", False)
        If cmiPickingListDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiPickingListDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", System.Data.DbType.Int64))
        End If
        cmiPickingListDelete2.SetParameter(0, pickingSlipID)
        returnValue = cmiPickingListDelete2.ExecuteStmt()

        Return returnValue

    End Function

    ''' <summary>
    ''' Follows the same steps as DeleteByPickingSlipID but filters on ItemID and uses its own
    ''' command field.
    ''' </summary>
    Public Function DeleteByItemID( _
ByVal itemID As Long _
) As Integer

        init_reader()
        Dim returnValue As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingListDelete3 = connDefault.GetCommand("DELETE FROM [iPickingList]  WHERE [ItemID] = @ItemID", False)
        If cmiPickingListDelete3.IDbCommand.Parameters.Count = 0 Then
            cmiPickingListDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiPickingListDelete3.SetParameter(0, itemID)
        returnValue = cmiPickingListDelete3.ExecuteStmt()

        Return returnValue

    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' Set first so that repeated calls, including Close after Dispose, do nothing.
            m_Disposed = True
            ' The nested Finally blocks make sure the connection is closed and the store disposed
            ' even if closing the reader throws.
            Try
                If Not m_Closed AndAlso Not iPickingListSelect7 Is Nothing Then
	            m_Closed = True
	            iPickingListSelect7.Close()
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


	''' <summary>
	''' Behaves the same as Dispose, and a second call does nothing.
	''' </summary>
	Public Sub Close()
    	Dispose()
	End Sub

    Protected Sub Cleanup()
        ' The object can still be reused after this, because init_reader builds a new store.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' Takes the transaction from the thread slot when none is set, or when the current one
        ' came from the slot, so each call sees the slot's current value.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot([DeklaritTransaction].TransactionSlotName)), System.Data.IDbTransaction)
            ' Must come after the assignment, because the Transaction setter resets this flag to
            ' False.
            daTransactionFromSlot = True
        End If

    End Sub

End Class
