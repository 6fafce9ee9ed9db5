' Opens forward-only readers over the iTransactionType table, returning either all rows or the
' single row matching an ID, ordered by ID. Each Open call goes through init_reader, which
' releases anything left from an earlier open and builds a fresh DataStore. It then gets a
' connection bound to the current transaction and returns the live reader. That transaction is
' either the one set on the Transaction property or, if none was set, the one held in a
' thread-local data slot. Call Close or Dispose after reading so the reader and connection are
' closed and the store is disposed.
Option Strict On

Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports Deklarit.Data

Public Class iTransactionTypeDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction was taken from the thread slot, so every open re-reads the slot;
    ''' setting Transaction directly clears it and keeps that value.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiTransactionTypeSelect5 As ReadWriteCommand
    Private iTransactionTypeSelect5 As IDataReader

    Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' Reusing the object for a second open first releases the previous reader, connection and
        ' store.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransactionTypeSelect5 = connDefault.GetCommand("SELECT TM1.[iTransactionTypeID], TM1.[iTransactionTypeNo], TM1.[iTransactionTypeDescription] FROM [iTransactionType] TM1 WITH (NOLOCK) ORDER BY TM1.[iTransactionTypeID] ", False)
        ' The configured reader behavior applies only outside a transaction; inside one, Default
        ' is used.
        iTransactionTypeSelect5 = cmiTransactionTypeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iTransactionTypeSelect5
    End Function

    Public Function OpenByiTransactionTypeID(ByVal iTransactionTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransactionTypeSelect5 = connDefault.GetCommand("SELECT TM1.[iTransactionTypeID], TM1.[iTransactionTypeNo], TM1.[iTransactionTypeDescription] FROM [iTransactionType] TM1 WITH (NOLOCK) WHERE TM1.[iTransactionTypeID] = @iTransactionTypeID ORDER BY TM1.[iTransactionTypeID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second one; position 0 then receives the ID.
        If cmiTransactionTypeSelect5.IDbCommand.Parameters.Count = 0 Then cmiTransactionTypeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
        cmiTransactionTypeSelect5.SetParameter(0, iTransactionTypeID)
        iTransactionTypeSelect5 = cmiTransactionTypeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iTransactionTypeSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Closes the reader only if Open ran and it is still open; the connection is
                ' closed and the store disposed whenever they were set.
                If Not (m_Closed OrElse iTransactionTypeSelect5 Is Nothing) Then
                    m_Closed = True
                    iTransactionTypeSelect5.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    ' The store is disposed even if closing the reader or connection throws.
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Same as Dispose; another Open call is needed before reading again.
        Dispose()
    End Sub

    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the next line sets
            ' it back to True.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
