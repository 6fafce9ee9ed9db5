' Reads and deletes rows of the iInventory table through a DataStore that each public call
' rebuilds. Every Open or Delete method first runs init_reader, which disposes any earlier store,
' connection and reader, then picks up a transaction and creates a fresh DataStore. Open methods
' return a live IDataReader that stays owned by this object, so the caller must call Close or
' Dispose to release the reader and its connection. Delete methods use the same connection, and
' that connection also stays open until Dispose runs.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.VisualBasic
Imports Deklarit.Data

Public Class iInventoryDataReader
    Implements IDisposable
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; either set by the caller or copied from the
    ''' thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so the next Initialize may replace
    ''' it with the slot's current value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiInventorySelect7 As ReadWriteCommand
    Private iInventorySelect7 As IDataReader
    Private cmiInventoryDelete2 As ReadWriteCommand
    Private cmiInventoryDelete3 As ReadWriteCommand


    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' A second call on the same instance closes the earlier reader and connection first, so
        ' any reader returned before is no longer usable.
        If Not dsDefault Is Nothing Then Dispose()
        ' Initialize must run before the DataStore is built because it settles which transaction
        ' the new connection will join.
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Kept True here so that Dispose does not try to close a reader when only a Delete method
        ' has run; Open methods set it False.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly set transaction is kept across later calls, because Initialize only
            ' replaces a null or slot-sourced one.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        'init reader
        init_reader()
        m_Closed = False
        'get command
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) lets the read see uncommitted rows, and rows come back ordered by
        ' InventoryID.
        cmiInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], TM1.[InventoryItemTrackingSelect], TM1.[ItemID], TM1.[LocationID] FROM [iInventory] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryID] ", False)

        'execute reader
        iInventorySelect7 = cmiInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The caller reads rows from this reader but must not expect it to survive another Open or
        ' Delete call on this instance.
        Return iInventorySelect7
    End Function

    Public Function OpenByInventoryID(ByVal inventoryID As Long) As IDataReader
        'init reader
        init_reader()
        m_Closed = False
        'get command
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], TM1.[InventoryItemTrackingSelect], TM1.[ItemID], TM1.[LocationID] FROM [iInventory] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[InventoryID] ", False)

        'parameter for InventoryID
        If cmiInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            ' The single parameter is added only when the command has none, and its value is
            ' always written at index 0.
            cmiInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
        End If
        cmiInventorySelect7.SetParameter(0, inventoryID)

        'execute reader
        iInventorySelect7 = cmiInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iInventorySelect7
    End Function

    Public Function OpenByLocationID(ByVal locationID As Long) As IDataReader
        'init reader
        init_reader()
        m_Closed = False
        'get command
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], TM1.[InventoryItemTrackingSelect], TM1.[ItemID], TM1.[LocationID] FROM [iInventory] TM1 WITH (NOLOCK) WHERE TM1.[LocationID] = @LocationID ORDER BY TM1.[InventoryID] ", False)

        'parameter for LocationID
        If cmiInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", System.Data.DbType.Int64))
        End If
        cmiInventorySelect7.SetParameter(0, locationID)

        'execute reader
        iInventorySelect7 = cmiInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iInventorySelect7
    End Function

    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        'init reader
        init_reader()
        m_Closed = False
        'get command
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], TM1.[InventoryItemTrackingSelect], TM1.[ItemID], TM1.[LocationID] FROM [iInventory] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[InventoryID] ", False)

        'parameter for ItemID
        If cmiInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiInventorySelect7.SetParameter(0, itemID)

        'execute reader
        iInventorySelect7 = cmiInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iInventorySelect7
    End Function

    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        'init reader
        init_reader()
        Dim objResult As Integer = 0

        ' This connection is left open after the statement runs; it is closed only by Dispose,
        ' Close or the next call.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'get command for delete by id
        cmiInventoryDelete2 = connDefault.GetCommand("DELETE FROM [iInventory] " & " WHERE [ItemID] = @ItemID", False)

        'parameter for delete by ItemID
        If cmiInventoryDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiInventoryDelete2.SetParameter(0, itemID)

        ' Whatever ExecuteStmt returns is passed straight back to the caller without further
        ' checks.
        objResult = cmiInventoryDelete2.ExecuteStmt()

        Return objResult
    End Function

    Public Function DeleteByLocationID(ByVal locationID As Long) As Integer
        'init reader
        init_reader()
        Dim objResult As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'get command for delete by id
        cmiInventoryDelete3 = connDefault.GetCommand("DELETE FROM [iInventory] " & " WHERE [LocationID] = @LocationID", False)

        'parameter for delete by LocationID
        If cmiInventoryDelete3.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", System.Data.DbType.Int64))
        End If
        cmiInventoryDelete3.SetParameter(0, locationID)

        objResult = cmiInventoryDelete3.ExecuteStmt()

        Return objResult
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' m_Disposed is set before any closing so that repeat calls, including the one from
        ' init_reader after Cleanup, do nothing.
        If Not m_Disposed Then

            ' close the IDataReader object 
            m_Disposed = True

            Try
                ' The reader is closed before its connection. The nested Finally blocks still
                ' close the connection and dispose the store if closing the reader throws.
                If Not m_Closed AndAlso Not iInventorySelect7 Is Nothing Then
                    m_Closed = True
                    iInventorySelect7.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are the same operation, so the object can be reused only through another
    ''' Open or Delete call, which rebuilds everything.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    ' Performs necessary cleanup
    Protected Sub Cleanup()
        'clean up
        If Not dsDefault Is Nothing Then
            ' dsDefault is not set to Nothing here, so the next init_reader sees it and calls
            ' Dispose again. That call does nothing because m_Disposed is already True.
            dsDefault.Dispose()
        End If
    End Sub

    ' Initialisation 
    Private Sub Initialize()
        ' This resets the flags that Dispose left set, so a reused instance can be disposed again
        ' later.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property clears m_TransactionFromSlot, so the flag must be set
            ' back to True on the next line. If the slot holds nothing, the transaction is Nothing
            ' and the reader runs with Configuration.ReaderCommandBehavior.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
