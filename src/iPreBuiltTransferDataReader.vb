' Reads rows of the iPreBuiltTransfer table, either all of them or filtered by PreBuiltTransferID
' or ItemID and always ordered by PreBuiltTransferID, and deletes rows by ItemID. Every public
' operation first calls init_reader. That call disposes any earlier store, takes the thread-slot
' transaction through Initialize unless the caller set one explicitly, and builds a new DataStore.
' A returned reader depends on the connection held in connDefault, so callers must call Close or
' Dispose once they finish reading. Dispose closes the reader, then the connection, then the
' store.
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Text
Imports Microsoft.VisualBasic
Imports Deklarit.Data

Public Class iPreBuiltTransferDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot instead of the Transaction
    ''' setter. Initialize uses it to reload a slot transaction on each call while keeping one the
    ''' caller assigned.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiPreBuiltTransferSelect6 As ReadWriteCommand
    Private iPreBuiltTransferSelect6 As IDataReader
    Private cmiPreBuiltTransferDelete2 As ReadWriteCommand

    Private Sub init_reader()
        ' Reusing this object therefore closes any reader and connection left open by an earlier
        ' call before new ones are made.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Leaving m_Closed True means a DeleteByItemID call, which opens no reader, makes Dispose
        ' skip the reader close. The Open methods set it back to False.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPreBuiltTransferSelect6 = connDefault.GetCommand("SELECT TM1.[PreBuiltTransferID], TM1.[PreBuiltQuantity], TM1.[ItemID] FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) ORDER BY TM1.[PreBuiltTransferID] ", False)
        ' With no transaction the configured reader behaviour is used. Inside a transaction,
        ' CommandBehavior.Default is used.
        iPreBuiltTransferSelect6 = cmiPreBuiltTransferSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iPreBuiltTransferSelect6
    End Function

    Public Function OpenByPreBuiltTransferID(ByVal preBuiltTransferID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPreBuiltTransferSelect6 = connDefault.GetCommand("SELECT TM1.[PreBuiltTransferID], TM1.[PreBuiltQuantity], TM1.[ItemID] FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) WHERE TM1.[PreBuiltTransferID] = @PreBuiltTransferID ORDER BY TM1.[PreBuiltTransferID] ", False)
        ' The parameter is added only when the command has none, so index 0 in SetParameter always
        ' refers to @PreBuiltTransferID.
        If cmiPreBuiltTransferSelect6.IDbCommand.Parameters.Count = 0 Then cmiPreBuiltTransferSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", DbType.Int64))
        cmiPreBuiltTransferSelect6.SetParameter(0, preBuiltTransferID)
        iPreBuiltTransferSelect6 = cmiPreBuiltTransferSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iPreBuiltTransferSelect6
    End Function

    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPreBuiltTransferSelect6 = connDefault.GetCommand("SELECT TM1.[PreBuiltTransferID], TM1.[PreBuiltQuantity], TM1.[ItemID] FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[PreBuiltTransferID] ", False)
        ' This follows the same single-parameter pattern as OpenByPreBuiltTransferID, with index 0
        ' bound to @ItemID.
        If cmiPreBuiltTransferSelect6.IDbCommand.Parameters.Count = 0 Then cmiPreBuiltTransferSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPreBuiltTransferSelect6.SetParameter(0, itemID)
        iPreBuiltTransferSelect6 = cmiPreBuiltTransferSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iPreBuiltTransferSelect6
    End Function

    Public Function DeleteByItemID(ByVal itemID As Long) As Integer

        init_reader()
        Dim rc As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPreBuiltTransferDelete2 = connDefault.GetCommand("DELETE FROM [iPreBuiltTransfer]  WHERE [ItemID] = @ItemID", False)
        If cmiPreBuiltTransferDelete2.IDbCommand.Parameters.Count = 0 Then cmiPreBuiltTransferDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmiPreBuiltTransferDelete2.SetParameter(0, itemID)
        ' ExecuteStmt's result is returned unchanged. The connection stays open until Close or
        ' Dispose is called.
        rc = cmiPreBuiltTransferDelete2.ExecuteStmt()

        Return rc
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed before its connection. m_Closed is set first, so a second
                ' attempt does not close it again.
                If Not m_Closed AndAlso Not iPreBuiltTransferSelect6 Is Nothing Then
                    m_Closed = True
                    iPreBuiltTransferSelect6.Close()
                End If
            Finally
                ' The nested Try/Finally still closes the connection and disposes the store if
                ' closing the reader throws.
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

        ' The slot is re-read when no transaction is set or when the current one came from the
        ' slot. A transaction given through the setter is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the next line must
            ' set it back to True.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
