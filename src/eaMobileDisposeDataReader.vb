' Reads and deletes rows of the eaMobileDispose table through a Deklarit DataStore on SQL Server.
' Each public operation first calls init_reader, which disposes the previous store and connection,
' resolves the transaction and builds a new DataStore. The operation then gets a connection bound
' to that transaction and runs one SQL command. The Open methods return the live IDataReader,
' which stays owned by this object until Close or Dispose. The transaction comes either from the
' caller through the Transaction property or from the thread's named data slot.
Imports System.Threading
Imports Deklarit.Data

Public Class eaMobileDisposeDataReader
Implements IDisposable
#Region "Private Data Members"
    ''' <summary>
    ''' Passed to GetReadWriteConnection; when it is Nothing the reader runs with
    ''' Configuration.ReaderCommandBehavior instead of CommandBehavior.Default.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread slot rather than set by a caller,
    ''' which makes Initialize read the slot again on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    ''' <summary>
    ''' m_Closed True means there is no open reader for Dispose to close.
    ''' </summary>
    Private m_Disposed, m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmeaMobileDisposeSelect6 As ReadWriteCommand
    Private eaMobileDisposeSelect6 As IDataReader
    Private cmeaMobileDisposeDelete2 As ReadWriteCommand
#End Region

    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' A second Open or Delete call on the same instance releases the earlier reader,
        ' connection and store first, so at most one cursor is live per instance.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Dispose left m_Disposed True, so this reset lets a later Dispose run again; m_Closed
        ' stays True until an Open method sets it False, so after DeleteByReasonID Dispose closes
        ' no reader.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the value as caller-supplied so Initialize keeps it instead of replacing it
            ' with the slot's transaction.
            daTransactionFromSlot = False
        End Set
    End Property


    ' <summary>
    ' Select records from table 'eaMobileDispose' ordered by 'MobileDisposeID'
    ' </summary>
    ' <returns> IDataReader interface that refers to the opened cursor </returns>
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMobileDisposeSelect6 = connDefault.GetCommand("SELECT TM1.[MobileDisposeID], TM1.[MobileDisposeAssetNo], TM1.[ReasonID] FROM [eaMobileDispose] TM1 WITH (NOLOCK) ORDER BY TM1.[MobileDisposeID] ", False)

        ' IIf picks the configured behavior only when there is no transaction, and Default
        ' otherwise.
        eaMobileDisposeSelect6 = cmeaMobileDisposeSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return eaMobileDisposeSelect6
    End Function

    '<summary>
    ' Get all records from table 'eaMobileDispose' for a specific 'MobileDisposeID' index
    ' </summary>
    ' <returns> IDataReader interface that refers to the opened cursor </returns>
    Public Function OpenByMobileDisposeID(ByVal mobileDisposeID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMobileDisposeSelect6 = connDefault.GetCommand("SELECT TM1.[MobileDisposeID], TM1.[MobileDisposeAssetNo], TM1.[ReasonID] FROM [eaMobileDispose] TM1 WITH (NOLOCK) WHERE TM1.[MobileDisposeID] = @MobileDisposeID ORDER BY TM1.[MobileDisposeID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it gets no second one; SetParameter(0, ...) then fills that first parameter.
        If cmeaMobileDisposeSelect6.IDbCommand.Parameters.Count = 0 Then _
          cmeaMobileDisposeSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MobileDisposeID", DbType.Int64))
        CType(cmeaMobileDisposeSelect6, Command).SetParameter(0, mobileDisposeID)
        eaMobileDisposeSelect6 = cmeaMobileDisposeSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return eaMobileDisposeSelect6
    End Function

    '<summary>
    ' Get all records from table 'eaMobileDispose' for a specific 'ReasonID' index
    ' </summary>
    ' <returns> IDataReader interface that refers to the opened cursor </returns>
    Public Function OpenByReasonID(ByVal reasonID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMobileDisposeSelect6 = connDefault.GetCommand("SELECT TM1.[MobileDisposeID], TM1.[MobileDisposeAssetNo], TM1.[ReasonID] FROM [eaMobileDispose] TM1 WITH (NOLOCK) WHERE TM1.[ReasonID] = @ReasonID ORDER BY TM1.[MobileDisposeID] ", False)
        If cmeaMobileDisposeSelect6.IDbCommand.Parameters.Count = 0 Then _
          cmeaMobileDisposeSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReasonID", DbType.Int64))
        CType(cmeaMobileDisposeSelect6, Command).SetParameter(0, reasonID)
        eaMobileDisposeSelect6 = cmeaMobileDisposeSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return eaMobileDisposeSelect6
    End Function

    '<summary>
    ' Delete all records from table 'eaMobileDispose' for a specific 'ReasonID' index
    ' </summary>
    ' <returns> Number of records deleted </returns>
    Public Function DeleteByReasonID(ByVal reasonID As Long) As Integer
        init_reader()
        Dim daResult As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMobileDisposeDelete2 = connDefault.GetCommand("DELETE FROM [eaMobileDispose]  WHERE [ReasonID] = @ReasonID", False)
        If cmeaMobileDisposeDelete2.IDbCommand.Parameters.Count = 0 Then
            cmeaMobileDisposeDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReasonID", DbType.Int64))
        End If
        CType(cmeaMobileDisposeDelete2, Command).SetParameter(0, reasonID)
        ' The value from ExecuteStmt is returned unchanged as the deleted-row count.
        daResult = cmeaMobileDisposeDelete2.ExecuteStmt()
        Return daResult
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed only when an Open method left it open and it exists.
                If Not (m_Closed OrElse eaMobileDisposeSelect6 Is Nothing) Then
                    m_Closed = True
                    eaMobileDisposeSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks make the connection close and Cleanup run even if
                ' closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub
    'get rid of open resources
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction set through the property survives later calls, while a missing one or one
        ' taken earlier from the slot is read again from the current thread's slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The flag must be set after the assignment, because the property setter just cleared
            ' it.
            daTransactionFromSlot = True
        End If
    End Sub
End Class
