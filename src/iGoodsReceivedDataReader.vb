' Runs read and delete statements against the iGoodsReceived table and hands back either an open
' data reader or a delete count. Every public entry point first calls init_reader, which tears
' down the previous DataStore and connection and builds fresh ones. It also picks up a transaction
' from the thread's named data slot unless one was assigned through Transaction. The Open methods
' leave the reader, connection and DataStore alive for the caller, so Close or Dispose must be
' called when reading ends. Only then are the reader, the connection and the DataStore released,
' in that order.
Imports System.Data.SqlClient
Imports Deklarit.Data

Public Class iGoodsReceivedDataReader
    Implements IDisposable

    ''' <summary>
    ''' The transaction passed to GetReadWriteConnection. When it is Nothing, commands run without a
    ''' transaction and readers use Configuration.ReaderCommandBehavior.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the setter. Initialize
    ''' then refreshes it from the slot on each call, while an explicitly set transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String

#Region " DataStores declarations "
    Private dsDefault As DataStore
#End Region

#Region " Connections declarations "
    Private connDefault As ReadWriteConnection
#End Region

#Region " Commands declarations "
    Private cmiGoodsReceivedSelect8 As ReadWriteCommand
    ''' <summary>
    ''' The reader last returned by an Open method; Dispose closes it only while m_Closed is False.
    ''' </summary>
    Private iGoodsReceivedSelect8 As IDataReader
    Private cmiGoodsReceivedDelete2 As ReadWriteCommand
    Private cmiGoodsReceivedDelete3 As ReadWriteCommand
    Private cmiGoodsReceivedDelete4 As ReadWriteCommand
#End Region

    ''' <summary>
    ''' m_Disposed makes a second Dispose a no-op until Initialize resets it. m_Closed tells Dispose
    ''' whether a live reader still needs closing.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' The calls to Initialize and then to the DataStore constructor must stay in this order,
    ''' because the constructor reads the transaction slot name after Initialize has set up the
    ''' transaction.
    ''' </summary>
    Private Sub init_reader()
        ' Releases the previous call's DataStore and connection before replacing them. If the
        ' caller already disposed, m_Disposed is True and this does nothing.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Delete methods leave m_Closed True, so a later Dispose will not close a stale reader
        ' from an earlier Open; Open methods set it False right after.
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' Assigning here marks the transaction as explicit, so Initialize will no longer
            ' overwrite it from the thread slot.
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        ' All four Open methods follow the same sequence: connect through the current transaction,
        ' build the SELECT, execute and return the reader without closing it.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) lets SQL Server read without taking shared locks, so rows from uncommitted
        ' transactions may appear. Rows come back in ascending GoodsReceivedID order.
        cmiGoodsReceivedSelect8 = connDefault.GetCommand("SELECT TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] TM1 WITH (NOLOCK) ORDER BY TM1.[GoodsReceivedID] ", False)


        ' IIf evaluates both branches. With a transaction, the reader uses
        ' CommandBehavior.Default, otherwise the configured behavior.
        iGoodsReceivedSelect8 = cmiGoodsReceivedSelect8.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iGoodsReceivedSelect8
    End Function
    Public Function OpenByGoodsReceivedID(ByVal goodsReceivedID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedSelect8 = connDefault.GetCommand("SELECT TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] TM1 WITH (NOLOCK) WHERE TM1.[GoodsReceivedID] = @GoodsReceivedID ORDER BY TM1.[GoodsReceivedID] ", False)


        ' The parameter is added only when the command has none, so a command that already carries
        ' it is reused. SetParameter(0, …) then overwrites its value, for example 42 for
        ' GoodsReceivedID 42.
        If cmiGoodsReceivedSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect8.SetParameter(0, goodsReceivedID)

        iGoodsReceivedSelect8 = cmiGoodsReceivedSelect8.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iGoodsReceivedSelect8
    End Function
    Public Function OpenByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedSelect8 = connDefault.GetCommand("SELECT TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] TM1 WITH (NOLOCK) WHERE TM1.[iEmployeeContactContactID] = @iEmployeeContactContactID ORDER BY TM1.[GoodsReceivedID] ", False)


        If cmiGoodsReceivedSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect8.SetParameter(0, iEmployeeContactContactID)

        iGoodsReceivedSelect8 = cmiGoodsReceivedSelect8.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iGoodsReceivedSelect8
    End Function
    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedSelect8 = connDefault.GetCommand("SELECT TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[GoodsReceivedID] ", False)


        If cmiGoodsReceivedSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect8.SetParameter(0, itemID)

        iGoodsReceivedSelect8 = cmiGoodsReceivedSelect8.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iGoodsReceivedSelect8
    End Function
    Public Function OpenByPurchaseOrderID(ByVal purchaseOrderID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedSelect8 = connDefault.GetCommand("SELECT TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] TM1 WITH (NOLOCK) WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID ORDER BY TM1.[GoodsReceivedID] ", False)


        If cmiGoodsReceivedSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect8.SetParameter(0, purchaseOrderID)

        iGoodsReceivedSelect8 = cmiGoodsReceivedSelect8.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iGoodsReceivedSelect8
    End Function
    ''' <summary>
    ''' Delete methods share the same setup as the Open methods but return the integer from
    ''' ExecuteStmt instead of a reader. The DataStore and connection still stay open until Close or
    ''' Dispose.
    ''' </summary>
    Public Function DeleteByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer
        init_reader()

        Dim DeleteByPurchaseOrderIDRet As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedDelete2 = connDefault.GetCommand("DELETE FROM [iGoodsReceived]  WHERE [PurchaseOrderID] = @PurchaseOrderID", False)
        If cmiGoodsReceivedDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiGoodsReceivedDelete2.SetParameter(0, purchaseOrderID)
        ' No row matching the purchase order is not treated as an error here; the value from
        ' ExecuteStmt is returned as is.
        DeleteByPurchaseOrderIDRet = cmiGoodsReceivedDelete2.ExecuteStmt()

        Return DeleteByPurchaseOrderIDRet
    End Function
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        init_reader()

        Dim DeleteByItemIDRet As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedDelete3 = connDefault.GetCommand("DELETE FROM [iGoodsReceived]  WHERE [ItemID] = @ItemID", False)
        If cmiGoodsReceivedDelete3.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiGoodsReceivedDelete3.SetParameter(0, itemID)
        DeleteByItemIDRet = cmiGoodsReceivedDelete3.ExecuteStmt()

        Return DeleteByItemIDRet
    End Function
    Public Function DeleteByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer
        init_reader()

        Dim DeleteByiEmployeeContactContactIDRet As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiGoodsReceivedDelete4 = connDefault.GetCommand("DELETE FROM [iGoodsReceived]  WHERE [iEmployeeContactContactID] = @iEmployeeContactContactID", False)
        If cmiGoodsReceivedDelete4.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        cmiGoodsReceivedDelete4.SetParameter(0, iEmployeeContactContactID)
        DeleteByiEmployeeContactContactIDRet = cmiGoodsReceivedDelete4.ExecuteStmt()

        Return DeleteByiEmployeeContactContactIDRet
    End Function
#Region "IDisposable Implementation"

    Public Sub Dispose() _
    Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            ' Set before any cleanup so that an exception below, or a re-entrant call, does not
            ' run the teardown twice.
            m_Disposed = True

            Try
                ' m_Closed is set before calling Close, so a Close that throws is not retried by a
                ' later Dispose.
                If Not m_Closed AndAlso (Not Me.iGoodsReceivedSelect8 Is Nothing) Then
                    m_Closed = True
                    iGoodsReceivedSelect8.Close()
                End If


            Finally
                ' The nested Finally blocks close the connection even if closing the reader
                ' throws, and dispose the DataStore even if closing the connection throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose; this object can still be reused afterwards because every public method
    ''' rebuilds its state through init_reader.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Releases only the DataStore; the reader and connection are handled in Dispose before this
    ''' runs.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Resets the flags for a new call; init_reader then sets m_Closed back to True.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' The slot is read through the property setter, which clears daTransactionFromSlot. The
        ' flag is set again right after so the next call still refreshes from the slot. If the
        ' slot holds Nothing, commands run without a transaction.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
End Class
