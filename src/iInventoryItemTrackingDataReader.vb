' Reads rows of the iInventoryItemTracking table, either all of them or those matching one Int64
' key column, and deletes rows by lot, pallet or inventory key. Every public Open or Delete call
' starts with init_reader, which disposes the previous store, connection and any open reader,
' picks up the transaction, and builds a fresh SQL Server DataStore. An Open method returns its
' live IDataReader, but this object still owns it: Dispose or Close shuts the reader, then the
' connection, then the store. Because each call reinitializes the object, a reader from an earlier
' Open is closed by the next call.
Option Strict Off
Imports System
Imports System.Data
Imports Deklarit.EnterpriseLibrary.Security

Public Class iInventoryItemTrackingDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction was taken from the thread's named data slot, so Initialize reads
    ''' the slot again on every call. False when a caller set Transaction, so that value is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    ''' <summary>
    ''' m_Disposed lets Dispose run once per initialization. m_Closed is False only while a select
    ''' reader from an Open method still needs closing.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
    ''' All Open methods share this command and reader pair, so only the most recent reader is
    ''' tracked.
    ''' </summary>
    Private cmiInventoryItemTrackingSelect8 As Deklarit.Data.ReadWriteCommand
    Private iInventoryItemTrackingSelect8 As System.Data.IDataReader

    ''' <summary>
    ''' Each delete has its own command field, but init_reader replaces the connection before every
    ''' use.
    ''' </summary>
    Private cmiInventoryItemTrackingDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmiInventoryItemTrackingDelete3 As Deklarit.Data.ReadWriteCommand
    Private cmiInventoryItemTrackingDelete4 As Deklarit.Data.ReadWriteCommand

    Sub New()
    End Sub

''' <summary>
''' Order matters: tear down the old state, resolve the transaction, then create the store the calls
''' will use.
''' </summary>
Private Sub init_reader()
        ' After an earlier Open, this closes that reader and its connection. After an earlier
        ' Dispose it does nothing, because m_Disposed is already True.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Overrides the False set by Initialize. A Delete call or a bare Dispose therefore never
        ' tries to close a reader that was never opened. Open methods set it back to False.
        m_Closed = True

    End Sub

    ''' <summary>
    ''' Setting this marks the transaction as caller-supplied, so later calls stop replacing it with
    ''' the thread-slot value.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return (daCurrentTransaction)
        End Get
        Set(ByVal aTransaction As IDbTransaction)
            daCurrentTransaction = aTransaction
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without waiting on SQL Server locks, so rows from uncommitted work
        ' can appear. Rows come back ordered by InventoryItemTrackingID.
        cmiInventoryItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID] FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryItemTrackingID] ", False)
        ' The configured reader behavior applies only when there is no transaction. Inside a
        ' transaction, CommandBehavior.Default is used instead.
        iInventoryItemTrackingSelect8 = cmiInventoryItemTrackingSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Open = iInventoryItemTrackingSelect8
    End Function
    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID] FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[InventoryItemTrackingID] ", False)
        ' The parameter is added only when the command has none, so it is not attached twice if
        ' GetCommand returns a command that already carries it. SetParameter(0) then fills that
        ' single slot.
        If cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        cmiInventoryItemTrackingSelect8.SetParameter(0, inventoryItemTrackingID)
        iInventoryItemTrackingSelect8 = cmiInventoryItemTrackingSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByInventoryItemTrackingID = iInventoryItemTrackingSelect8
    End Function
    Public Function OpenByInventoryID(ByVal inventoryID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID] FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[InventoryItemTrackingID] ", False)
        If cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        cmiInventoryItemTrackingSelect8.SetParameter(0, inventoryID)
        iInventoryItemTrackingSelect8 = cmiInventoryItemTrackingSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByInventoryID = iInventoryItemTrackingSelect8
    End Function
    Public Function OpenByPalletID(ByVal palletID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID] FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[PalletID] = @PalletID ORDER BY TM1.[InventoryItemTrackingID] ", False)
        If cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        cmiInventoryItemTrackingSelect8.SetParameter(0, palletID)
        iInventoryItemTrackingSelect8 = cmiInventoryItemTrackingSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByPalletID = iInventoryItemTrackingSelect8
    End Function
    Public Function OpenByLotID(ByVal lotID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID] FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[LotID] = @LotID ORDER BY TM1.[InventoryItemTrackingID] ", False)
        If cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        cmiInventoryItemTrackingSelect8.SetParameter(0, lotID)
        iInventoryItemTrackingSelect8 = cmiInventoryItemTrackingSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByLotID = iInventoryItemTrackingSelect8
    End Function
    ''' <summary>
    ''' Returns the row count reported by ExecuteStmt. For example, if three rows share the lot, the
    ''' result is 3; if none match, it is 0. The connection stays open until Dispose or the next
    ''' call.
    ''' </summary>
    Public Function DeleteByLotID(ByVal lotID As Int64) As Integer
        init_reader()
        DeleteByLotID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingDelete2 = connDefault.GetCommand("DELETE FROM [iInventoryItemTracking]  WHERE [LotID] = @LotID", False)
        If cmiInventoryItemTrackingDelete2.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        cmiInventoryItemTrackingDelete2.SetParameter(0, lotID)
        DeleteByLotID = cmiInventoryItemTrackingDelete2.ExecuteStmt
    End Function
    Public Function DeleteByPalletID(ByVal palletID As Int64) As Integer
        init_reader()
        DeleteByPalletID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingDelete3 = connDefault.GetCommand("DELETE FROM [iInventoryItemTracking]  WHERE [PalletID] = @PalletID", False)
        If cmiInventoryItemTrackingDelete3.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        cmiInventoryItemTrackingDelete3.SetParameter(0, palletID)
        DeleteByPalletID = cmiInventoryItemTrackingDelete3.ExecuteStmt
    End Function
    Public Function DeleteByInventoryID(ByVal inventoryID As Int64) As Integer
        init_reader()
        DeleteByInventoryID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryItemTrackingDelete4 = connDefault.GetCommand("DELETE FROM [iInventoryItemTracking]  WHERE [InventoryID] = @InventoryID", False)
        If cmiInventoryItemTrackingDelete4.IDbCommand.Parameters.Count = 0 Then cmiInventoryItemTrackingDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        cmiInventoryItemTrackingDelete4.SetParameter(0, inventoryID)
        DeleteByInventoryID = cmiInventoryItemTrackingDelete4.ExecuteStmt
    End Function

    ''' <summary>
    ''' The nested Try/Finally blocks make the connection close and Cleanup run even when closing
    ''' the reader throws. Cleanup also runs when closing the connection throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Checks m_Closed so the reader is closed at most once. Only readers from the Open
                ' methods are closed here.
                If Not m_Closed AndAlso Not iInventoryItemTrackingSelect8 Is Nothing Then
                    m_Closed = True
                    iInventoryItemTrackingSelect8.Close()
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
    ''' Close and Dispose are interchangeable. The object can be opened again afterwards, because
    ''' init_reader rebuilds everything.
    ''' </summary>
    Public Sub Close()
        Call Dispose()
    End Sub

    ''' <summary>
    ''' dsDefault is disposed but not set to Nothing. The next init_reader therefore still calls
    ''' Dispose, which returns at once because m_Disposed is True.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the flags, clears scmdbuf, and resolves the transaction for the coming call.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' The slot is read when no transaction exists or when the current one came from the slot.
        ' An explicitly set transaction is left alone.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Option Strict Off lets the Object returned by Thread.GetData be assigned to
            ' IDbTransaction. If the slot holds nothing, Transaction becomes Nothing and commands
            ' run without a transaction.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must come after the assignment, because the Transaction setter just reset this flag
            ' to False.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
