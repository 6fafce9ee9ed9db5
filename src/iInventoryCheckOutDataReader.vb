' Reads and deletes rows of the iInventoryCheckOut table through a SQL Server DataStore, one
' operation per instance at a time. Each public Open or Delete method first runs init_reader,
' which disposes whatever the previous call left open, rebinds the transaction and builds a fresh
' DataStore. It then gets a connection for that transaction and runs one parameterized command.
' The Open methods hand back the live IDataReader, so the caller must read it and then call Close
' or Dispose, which close the reader, the connection and the store in that order. The transaction
' is either set by the caller or read from the thread's named data slot.
Imports System.Data
Imports Deklarit.Data

Public Class iInventoryCheckOutDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than set through
    ''' Transaction; Initialize then reads the slot again on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Dim m_Disposed As Boolean
    ''' <summary>
    ''' False only while a reader from an Open method may be live; Dispose closes the reader only
    ''' then.
    ''' </summary>
    Dim m_Closed As Boolean
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmiInventoryCheckOutSelect6 As ReadWriteCommand
    Dim iInventoryCheckOutSelect6 As IDataReader
    Dim cmiInventoryCheckOutDelete2 As ReadWriteCommand

    Private Sub init_reader()
        ' If an Open method is called twice without Close, the second call lands here and Dispose
        ' closes the first reader, its connection and its store before new ones are made. After a
        ' Close, m_Disposed is True, so this call does nothing.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Initialize cleared both flags. m_Closed is set back to True so a delete, which opens no
        ' reader, leaves Dispose no reader to close; the Open methods set it False after this
        ' returns.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' A caller-set transaction is kept across calls instead of being replaced by the slot
            ' value.
            Me.daTransactionFromSlot = False
        End Set
    End Property


    Public Function Open() As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so rows from uncommitted work can appear. Rows come
        ' ordered by InventoryCheckOutID.
        cmiInventoryCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckOutID], TM1.[InventoryCheckOutDate], TM1.[InventoryCheckOutUserName], TM1.[InventoryCheckOutQuantity], TM1.[InventoryCheckOutFirstName], TM1.[InventoryCheckOutLastName], TM1.[InventoryCheckOutSiteName], TM1.[InventoryCheckOutLocationName], TM1.[InventoryCheckOutJobNo], TM1.[InventoryCheckOutDueDate], TM1.[InventoryCheckOutNote], TM1.[InventoryItemTrackingID] FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryCheckOutID] ", False)

        ' The configured behavior is used only when no transaction is bound; with one,
        ' CommandBehavior.Default is used. IIf returns Object, hence the CType.
        iInventoryCheckOutSelect6 = cmiInventoryCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader stays open on connDefault; closing it is left to Close or Dispose.
        Return iInventoryCheckOutSelect6
    End Function

    Public Function OpenByInventoryCheckOutID(ByVal inventoryCheckOutID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckOutID], TM1.[InventoryCheckOutDate], TM1.[InventoryCheckOutUserName], TM1.[InventoryCheckOutQuantity], TM1.[InventoryCheckOutFirstName], TM1.[InventoryCheckOutLastName], TM1.[InventoryCheckOutSiteName], TM1.[InventoryCheckOutLocationName], TM1.[InventoryCheckOutJobNo], TM1.[InventoryCheckOutDueDate], TM1.[InventoryCheckOutNote], TM1.[InventoryItemTrackingID] FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[InventoryCheckOutID] = @InventoryCheckOutID ORDER BY TM1.[InventoryCheckOutID] ", False)
        ' The parameter is added only when the command has none, so a command already carrying it
        ' gets no duplicate. SetParameter(0, ...) below depends on it being the first parameter.
        If cmiInventoryCheckOutSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", System.Data.DbType.Int64))
        End If
        cmiInventoryCheckOutSelect6.SetParameter(0, inventoryCheckOutID)
        iInventoryCheckOutSelect6 = cmiInventoryCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryCheckOutSelect6
    End Function

    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryCheckOutID], TM1.[InventoryCheckOutDate], TM1.[InventoryCheckOutUserName], TM1.[InventoryCheckOutQuantity], TM1.[InventoryCheckOutFirstName], TM1.[InventoryCheckOutLastName], TM1.[InventoryCheckOutSiteName], TM1.[InventoryCheckOutLocationName], TM1.[InventoryCheckOutJobNo], TM1.[InventoryCheckOutDueDate], TM1.[InventoryCheckOutNote], TM1.[InventoryItemTrackingID] FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[InventoryCheckOutID] ", False)
        If cmiInventoryCheckOutSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", System.Data.DbType.Int64))
        End If
        cmiInventoryCheckOutSelect6.SetParameter(0, inventoryItemTrackingID)
        iInventoryCheckOutSelect6 = cmiInventoryCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryCheckOutSelect6
    End Function

    Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As Integer

        init_reader()
        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryCheckOutDelete2 = connDefault.GetCommand("DELETE FROM [iInventoryCheckOut]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
        If cmiInventoryCheckOutDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryCheckOutDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", System.Data.DbType.Int64))
        End If
        cmiInventoryCheckOutDelete2.SetParameter(0, inventoryItemTrackingID)
        ' m_Closed stays True from init_reader, so a later Dispose only closes the connection and
        ' the store. The value returned is whatever ExecuteStmt reports.
        rowsAffected = cmiInventoryCheckOutDelete2.ExecuteStmt()

        Return rowsAffected
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_Disposed is set before any closing, so a repeated or reentrant call does nothing, even
        ' if a close below throws.
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If (Not m_Closed) AndAlso (Not iInventoryCheckOutSelect6 Is Nothing) Then
                    m_Closed = True
                    iInventoryCheckOutSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks keep the order reader, connection, store. They still
                ' run the later steps when an earlier Close throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

#Region " Code generation for Initialize method "
    Protected Sub Cleanup()
        ' dsDefault is not set to Nothing here, so the next init_reader still calls Dispose, which
        ' returns at once because m_Disposed is True.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A Transaction set by the caller wins. Only when none is set is the thread's slot read,
        ' again on each call.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            'Pick up any current transaction from the ThreadData slot.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter clears this flag.
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

End Class
