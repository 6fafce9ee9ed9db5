' Reads rows of the iPickingSlipItem table, either all of them or those matching one Int64 key,
' and deletes rows by ItemID or PickingSlipID on SQL Server through a Deklarit DataStore. Every
' public call starts with init_reader, which disposes the previous state, runs Initialize to
' choose a transaction, and builds a fresh DataStore. A transaction set through the Transaction
' property is kept across calls. When none is set, the transaction is re-read from the thread's
' named data slot on each call. Returned readers depend on this instance's connection, so callers
' must finish reading before the next call or Dispose.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlTypes

Imports Deklarit.Data
Imports Deklarit.Chrono

''' <summary>
''' Reads and deletes picking slip lines. Each Open or Delete call first releases the stored reader
''' and connection, so one instance tracks only its latest call, which Dispose closes.
''' </summary>
Public Class iPickingSlipItemDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on
    ''' every call; the Transaction setter clears it, which pins a caller-supplied transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Private scmdbuf As String

    'local storage fields
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Tells Dispose whether a reader is outstanding: init_reader sets it True, the Open methods
    ''' set it False, and the Delete methods leave it True, so Dispose skips closing a reader they
    ''' never opened.
    ''' </summary>
    Private m_Closed As Boolean
    'Table Data Store
    Private dsDefault As Deklarit.Data.DataStore
    'Table Connection
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ' iPickingSlipItem
    Private cmiPickingSlipItemSelect7 As Deklarit.Data.ReadWriteCommand
    Private iPickingSlipItemSelect7 As System.Data.IDataReader
    Private cmiPickingSlipItemDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmiPickingSlipItemDelete3 As Deklarit.Data.ReadWriteCommand
    Public Sub New()
    End Sub
    Private Sub init_reader()
        ' Dispose closes the earlier reader, connection and DataStore and sets m_Disposed, which
        ' Initialize and the next lines reset so the instance is usable again.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        ' A new DataStore is built on every call from Configuration.ConnectionString and is given
        ' the same slot name that Initialize reads.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    ''' <summary>
    ''' Setting this, even to Nothing, stops Initialize from treating the value as slot-sourced;
    ''' setting Nothing still lets Initialize fall back to the slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property
    Public Function Open() As System.Data.IDataReader
        Me.init_reader()
        m_Closed = False
        ' daCurrentTransaction may be Nothing here, in which case the connection is obtained
        ' without a transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemSelect7 = connDefault.GetCommand("SELECT TM1.[PickingSlipItemID], TM1.[PickingSlipItemQty], TM1.[PickingSlipItemNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingSlipItem] TM1 WITH (NOLOCK) ORDER BY TM1.[PickingSlipItemID] ", False)
        ' IIf evaluates both branches and returns Object, so the result is converted through CInt
        ' to CommandBehavior; Configuration.ReaderCommandBehavior applies only when no transaction
        ' is present, otherwise CommandBehavior.Default.
        iPickingSlipItemSelect7 = cmiPickingSlipItemSelect7.ExecuteReader(CType(CInt(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
        Return iPickingSlipItemSelect7
    End Function

    ''' <summary>
    ''' Rows are filtered on PickingSlipItemID and ordered by it, like the other Open variants; e.g.
    ''' OpenByPickingSlipID(42) yields slip 42's lines in PickingSlipItemID order.
    ''' </summary>
    Public Function OpenByPickingSlipItemID(ByVal pickingSlipItemID As Long) As System.Data.IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemSelect7 = connDefault.GetCommand("SELECT TM1.[PickingSlipItemID], TM1.[PickingSlipItemQty], TM1.[PickingSlipItemNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingSlipItem] TM1 WITH (NOLOCK) WHERE TM1.[PickingSlipItemID] = @PickingSlipItemID ORDER BY TM1.[PickingSlipItemID] ", False)
        ' The parameter is added only when the command carries none, so a command that already has
        ' it is not given a duplicate; SetParameter(0, ...) fills that first slot.
        If cmiPickingSlipItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPickingSlipItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64))
        cmiPickingSlipItemSelect7.SetParameter(0, pickingSlipItemID)
        iPickingSlipItemSelect7 = cmiPickingSlipItemSelect7.ExecuteReader(CType(CInt(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
        Return iPickingSlipItemSelect7
    End Function
    Public Function OpenByPickingSlipID(ByVal pickingSlipID As Long) As System.Data.IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemSelect7 = connDefault.GetCommand("SELECT TM1.[PickingSlipItemID], TM1.[PickingSlipItemQty], TM1.[PickingSlipItemNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingSlipItem] TM1 WITH (NOLOCK) WHERE TM1.[PickingSlipID] = @PickingSlipID ORDER BY TM1.[PickingSlipItemID] ", False)
        If cmiPickingSlipItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPickingSlipItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        cmiPickingSlipItemSelect7.SetParameter(0, pickingSlipID)
        iPickingSlipItemSelect7 = cmiPickingSlipItemSelect7.ExecuteReader(CType(CInt(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
        Return iPickingSlipItemSelect7
    End Function
    Public Function OpenByItemID(ByVal itemID As Long) As System.Data.IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemSelect7 = connDefault.GetCommand("SELECT TM1.[PickingSlipItemID], TM1.[PickingSlipItemQty], TM1.[PickingSlipItemNote], TM1.[PickingSlipID], TM1.[ItemID] FROM [iPickingSlipItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[PickingSlipItemID] ", False)
        If cmiPickingSlipItemSelect7.IDbCommand.Parameters.Count = 0 Then cmiPickingSlipItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPickingSlipItemSelect7.SetParameter(0, itemID)
        iPickingSlipItemSelect7 = cmiPickingSlipItemSelect7.ExecuteReader(CType(CInt(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
        Return iPickingSlipItemSelect7
    End Function

    ' iPickingSlipItem
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        ' Calling a delete also closes any reader returned by an earlier Open, because init_reader
        ' disposes it first.
        Me.init_reader()
        Dim RowCount As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemDelete2 = connDefault.GetCommand("DELETE FROM [iPickingSlipItem]  WHERE [ItemID] = @ItemID", False)
        If cmiPickingSlipItemDelete2.IDbCommand.Parameters.Count = 0 Then cmiPickingSlipItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPickingSlipItemDelete2.SetParameter(0, itemID)
        ' The count from ExecuteStmt is returned as is; the connection stays open until the next
        ' call or Dispose.
        RowCount = cmiPickingSlipItemDelete2.ExecuteStmt
        Return RowCount
    End Function
    Public Function DeleteByPickingSlipID(ByVal pickingSlipID As Long) As Integer
        Me.init_reader()
        Dim RowCount As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPickingSlipItemDelete3 = connDefault.GetCommand("DELETE FROM [iPickingSlipItem]  WHERE [PickingSlipID] = @PickingSlipID", False)
        If cmiPickingSlipItemDelete3.IDbCommand.Parameters.Count = 0 Then cmiPickingSlipItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        cmiPickingSlipItemDelete3.SetParameter(0, pickingSlipID)
        RowCount = cmiPickingSlipItemDelete3.ExecuteStmt
        Return RowCount
    End Function

    ''' <summary>
    ''' m_Disposed makes repeat calls no-ops; the nested Finally blocks still close the connection
    ''' and dispose the DataStore when closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If Not m_Closed AndAlso iPickingSlipItemSelect7 IsNot Nothing Then
                    'define closing and releasing resources
                    m_Closed = True
                    iPickingSlipItemSelect7.Close()
                End If

            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Identical to Dispose; a later Open or Delete call rebuilds all state.
    ''' </summary>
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

        ' The transaction is taken from the slot when none is held or the held one came from the
        ' slot. Assigning through the property clears daTransactionFromSlot, so the flag must be
        ' set True afterwards.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Transaction = _
            CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
End Class
