' Reads rows of the iInventoryCheckIn table (all rows, or those matching a check-in ID or a
' tracking ID) and deletes rows by tracking ID, through a Deklarit DataStore on SQL Server. Every
' public query or delete first calls init_reader, which disposes any earlier store and connection,
' lets Initialize choose the transaction, and builds a fresh DataStore. Each Open method returns a
' live IDataReader that stays usable only until Dispose or Close is called. Dispose closes the
' reader, then the connection, then the store, and each later step still runs if an earlier one
' throws. One instance holds at most one reader at a time.
Option Strict On
Option Explicit On

Imports System
Imports Deklarit.Data
Imports System.Data

Public Class iInventoryCheckInDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread's named data slot, so it is fetched
    ''' again on each call. The Transaction setter clears it, so a transaction the caller sets is
    ''' kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True means no open reader is left for Dispose to close.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiInventoryCheckInSelect6 As ReadWriteCommand
    Private iInventoryCheckInSelect6 As IDataReader
    Private cmiInventoryCheckInDelete2 As ReadWriteCommand

    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' A store exists only after an earlier call, so its reader and connection are released
        ' before being replaced. Dispose sets m_Disposed, and Initialize resets it, so the
        ' instance can be reused.
        If dsDefault IsNot Nothing Then
            Dispose()
            connDefault = Nothing
        End If
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, _
                        "System.Data.SqlClient", _
                        Configuration.ConnectionString, _
                        DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Stays True for the delete, so a later Dispose closes only the connection. The Open
        ' methods set it to False next.
        m_Closed = True  ' set to false when we execute a query
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' The next Initialize then keeps this value instead of reading the thread slot.
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckInSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckInID], TM1.[InventoryCheckInDate], TM1.[InventoryCheckInUsername], TM1.[InventoryCheckInQuantity], TM1.[InventoryCheckInNote], TM1.[InventoryItemTrackingID] " & _
        "FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & _
        "ORDER BY TM1.[InventoryCheckInID] ", False)
        ' IIf evaluates both arguments and returns Object, hence the CType. With no transaction,
        ' the configured reader behavior is used. Inside a transaction, CommandBehavior.Default is
        ' forced.
        iInventoryCheckInSelect6 = cmiInventoryCheckInSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryCheckInSelect6
    End Function

    Public Function OpenByInventoryCheckInID(ByVal inventoryCheckInID As Long) As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckInSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckInID], TM1.[InventoryCheckInDate], TM1.[InventoryCheckInUsername], TM1.[InventoryCheckInQuantity], TM1.[InventoryCheckInNote], TM1.[InventoryItemTrackingID] " & _
        "FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & _
        "WHERE TM1.[InventoryCheckInID] = @InventoryCheckInID " & _
        "ORDER BY TM1.[InventoryCheckInID] ", False)
        ' The parameter is added only when the command has none yet, so a command that already
        ' carries it does not get a second one.
        If cmiInventoryCheckInSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckInSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckInID", DbType.Int64))
        End If
        ' Index 0 is the single parameter of this statement.
        cmiInventoryCheckInSelect6.SetParameter(0, inventoryCheckInID)
        iInventoryCheckInSelect6 = cmiInventoryCheckInSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryCheckInSelect6
    End Function

    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckInSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckInID], TM1.[InventoryCheckInDate], TM1.[InventoryCheckInUsername], TM1.[InventoryCheckInQuantity], TM1.[InventoryCheckInNote], TM1.[InventoryItemTrackingID] " & _
        "FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & _
        "WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID " & _
        "ORDER BY TM1.[InventoryCheckInID] ", False)
        If cmiInventoryCheckInSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckInSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' The rows are still ordered by check-in ID, even when several rows share one tracking ID.
        cmiInventoryCheckInSelect6.SetParameter(0, inventoryItemTrackingID)
        iInventoryCheckInSelect6 = cmiInventoryCheckInSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryCheckInSelect6
    End Function

    Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
        Call init_reader()
        Dim intControl As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckInDelete2 = connDefault.GetCommand("DELETE FROM [iInventoryCheckIn] " & _
            " WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
        If cmiInventoryCheckInDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckInDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryCheckInDelete2.SetParameter(0, inventoryItemTrackingID)
        ' The result of ExecuteStmt is returned unchanged. The connection stays open until Dispose
        ' or Close.
        intControl = cmiInventoryCheckInDelete2.ExecuteStmt()
        Return intControl
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' A second call does nothing until init_reader resets the flag.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed only after an Open method has run and produced one.
                If Not (m_Closed OrElse iInventoryCheckInSelect6 Is Nothing) Then
                    m_Closed = True
                    iInventoryCheckInSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks still close the connection and dispose the store if
                ' closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    Public Sub Close()
        ' Same as Dispose, which releases everything the last call opened.
        Call Me.Dispose()
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        m_Disposed = False        ' false until Dispose has been called
        m_Closed = False        ' set to false when we execute a query
        scmdbuf = ""
        ' The thread slot is read when no transaction is set, or when the current one came from
        ' the slot. For example, after Transaction = tx, the flag is False and tx is kept. The
        ' setter call below clears the flag, so the next line sets it back to True.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),  _
                                System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

End Class
