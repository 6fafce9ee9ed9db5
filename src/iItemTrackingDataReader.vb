' Reads and deletes rows of the iItemTracking table on SQL Server through the Deklarit data layer.
' Every public open or delete call first runs init_reader. It closes whatever an earlier call left
' open, takes a transaction from the thread's named data slot unless one was set through
' Transaction, and builds a new DataStore. Open methods return a live IDataReader that shares
' connDefault, so the caller must finish reading before Close or Dispose. Those close the reader,
' then the connection, then dispose the store.
Imports System.Configuration
Imports Deklarit.Data

Public Class iItemTrackingDataReader
        Implements IDisposable


    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private scmdbuf As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiItemTrackingSelect8 As ReadWriteCommand
    Private iItemTrackingSelect8 As System.Data.IDataReader
    Private cmiItemTrackingDelete2 As ReadWriteCommand
    Private cmiItemTrackingDelete3 As ReadWriteCommand
    Private cmiItemTrackingDelete4 As ReadWriteCommand
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot rather than the Transaction
    ''' setter. Initialize then re-reads the slot on each call, while an explicitly set transaction
    ''' is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' m_Closed ends True, so a Dispose before any reader opens skips closing one. The open methods
    ''' set it back to False themselves.
    ''' </summary>
    Private Sub init_reader()
        If Me.dsDefault IsNot Nothing Then
            ' Closes the previous call's reader and connection before the fields are replaced.
            ' This does nothing after a Close, because m_Disposed stays True until Initialize
            ' resets it on the next line.
            Me.Dispose()
            Me.connDefault = Nothing
        End If
        Me.Initialize()
        ' A new store is built on every call from the configured connection string and the
        ' transaction slot name.
        Me.dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Me.m_Disposed = False
        Me.m_Closed = True
    End Sub

    ''' <summary>
    ''' Assigning a value marks the transaction as explicit, so Initialize will not overwrite it
    ''' from the thread slot. Assigning Nothing makes Initialize read the slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader
        init_reader()
        Me.m_Closed = False
        ' The transaction may be Nothing, in which case the connection is requested without one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], TM1.[InventoryID] FROM [iItemTracking] TM1 WITH (NOLOCK) ORDER BY TM1.[ItemTrackingID] ", False)
        ' Without a transaction the configured ReaderCommandBehavior applies. Inside one,
        ' CommandBehavior.Default is used. IIf evaluates both branches and returns Object, hence
        ' the CType.
        iItemTrackingSelect8 = cmiItemTrackingSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iItemTrackingSelect8
    End Function
    ''' <summary>
    ''' Same query and reader handling as Open, narrowed by a WHERE on ItemTrackingID and still
    ''' ordered by it.
    ''' </summary>
    Public Function OpenByItemTrackingID(ByVal itemTrackingID As Int64) As System.Data.IDataReader
        init_reader()
        Me.m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], TM1.[InventoryID] FROM [iItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[ItemTrackingID] = @ItemTrackingID ORDER BY TM1.[ItemTrackingID] ", False)
        ' The parameter is added only when the command has none, so SetParameter at index 0 always
        ' fills this single parameter.
        If cmiItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
        cmiItemTrackingSelect8.SetParameter(0, itemTrackingID)
        iItemTrackingSelect8 = cmiItemTrackingSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iItemTrackingSelect8
    End Function
    ''' <summary>
    ''' Like OpenByItemTrackingID, but filters on InventoryID, so several rows may come back in
    ''' ItemTrackingID order.
    ''' </summary>
    Public Function OpenByInventoryID(ByVal inventoryID As Int64) As System.Data.IDataReader
        init_reader()
        Me.m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], TM1.[InventoryID] FROM [iItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[ItemTrackingID] ", False)
        If cmiItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        cmiItemTrackingSelect8.SetParameter(0, inventoryID)
        iItemTrackingSelect8 = cmiItemTrackingSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iItemTrackingSelect8
    End Function
    Public Function OpenByPalletID(ByVal palletID As Int64) As System.Data.IDataReader
        init_reader()
        Me.m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], TM1.[InventoryID] FROM [iItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[PalletID] = @PalletID ORDER BY TM1.[ItemTrackingID] ", False)
        If cmiItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        cmiItemTrackingSelect8.SetParameter(0, palletID)
        iItemTrackingSelect8 = cmiItemTrackingSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iItemTrackingSelect8
    End Function
    Public Function OpenByLotID(ByVal lotID As Int64) As System.Data.IDataReader
        init_reader()
        Me.m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect8 = connDefault.GetCommand("SELECT TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], TM1.[InventoryID] FROM [iItemTracking] TM1 WITH (NOLOCK) WHERE TM1.[LotID] = @LotID ORDER BY TM1.[ItemTrackingID] ", False)
        If cmiItemTrackingSelect8.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        cmiItemTrackingSelect8.SetParameter(0, lotID)
        iItemTrackingSelect8 = cmiItemTrackingSelect8.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iItemTrackingSelect8
    End Function
    ''' <summary>
    ''' No reader is opened here, so m_Closed stays True from init_reader, and a later Dispose only
    ''' closes the connection and store. The result is whatever ExecuteStmt returns; cnt starts at 0
    ''' only as a default.
    ''' </summary>
    Public Function DeleteByLotID(ByVal lotID As Int64) As Int32
        init_reader()
        Dim cnt As Int32 = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingDelete2 = connDefault.GetCommand("DELETE FROM [iItemTracking]  WHERE [LotID] = @LotID", False)
        If cmiItemTrackingDelete2.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        cmiItemTrackingDelete2.SetParameter(0, lotID)
        cnt = cmiItemTrackingDelete2.ExecuteStmt
        Return cnt
    End Function
    ''' <summary>
    ''' Same delete pattern as DeleteByLotID, keyed on PalletID, with its own command field.
    ''' </summary>
    Public Function DeleteByPalletID(ByVal palletID As Int64) As Int32
        init_reader()
        Dim cnt As Int32 = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingDelete3 = connDefault.GetCommand("DELETE FROM [iItemTracking]  WHERE [PalletID] = @PalletID", False)
        If cmiItemTrackingDelete3.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        cmiItemTrackingDelete3.SetParameter(0, palletID)
        cnt = cmiItemTrackingDelete3.ExecuteStmt
        Return cnt
    End Function
    ''' <summary>
    ''' Same delete pattern again, keyed on InventoryID.
    ''' </summary>
    Public Function DeleteByInventoryID(ByVal inventoryID As Int64) As Int32
        init_reader()
        Dim cnt As Int32 = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingDelete4 = connDefault.GetCommand("DELETE FROM [iItemTracking]  WHERE [InventoryID] = @InventoryID", False)
        If cmiItemTrackingDelete4.IDbCommand.Parameters.Count = 0 Then cmiItemTrackingDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        cmiItemTrackingDelete4.SetParameter(0, inventoryID)
        cnt = cmiItemTrackingDelete4.ExecuteStmt
        Return cnt
    End Function

    ''' <summary>
    ''' m_Disposed is set first, so a repeated call does nothing. The nested Finally blocks make
    ''' sure the connection is closed and Cleanup runs even if closing the reader, or then the
    ''' connection, throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not Me.m_Disposed Then
            Me.m_Disposed = True
            Try
                If Not Me.m_Closed AndAlso Not iItemTrackingSelect8 Is Nothing Then
                    Me.m_Closed = True
                    iItemTrackingSelect8.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are the same operation, and either can be followed by another open or
    ''' delete call.
    ''' </summary>
    Public Sub Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Only the store is disposed and its field is left set. That is why init_reader's check on
    ''' dsDefault is enough to trigger a Dispose before the next call.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Example: after Transaction was set to T, daTransactionFromSlot is False and T is kept. If
    ''' Transaction is Nothing, the slot is read, and the flag becomes True so the next call reads
    ''' the slot again.
    ''' </summary>
    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        Me.scmdbuf = ""
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Assigning through the property briefly sets daTransactionFromSlot to False, and the
            ' next line restores it. If the slot holds nothing, Transaction stays Nothing and
            ' commands run outside a transaction.
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

End Class
