' Reads and deletes rows of the eaAssetAttachment table on SQL Server through the Deklarit data
' layer. Every public call starts with init_reader, which disposes whatever an earlier call left
' open, picks up the current transaction and builds a fresh DataStore. It then opens a connection
' bound to that transaction and runs one SQL statement. The Open methods return a live IDataReader
' tied to this object's connection, so it must be fully read before the next call, Close or
' Dispose. Those close the reader, then the connection, then the store.
Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit

Public Class eaAssetAttachmentDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's data slot rather than the Transaction
    ''' setter, so Initialize knows it may replace it on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Tells Dispose whether eaAssetAttachmentSelect7 still needs closing; only the Open methods
    ''' set it False, so after a delete Dispose skips the reader.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmeaAssetAttachmentSelect7 As ReadWriteCommand
    Private eaAssetAttachmentSelect7 As IDataReader
    Private cmeaAssetAttachmentDelete2 As ReadWriteCommand
    Private cmeaAssetAttachmentDelete3 As ReadWriteCommand

    Private Sub init_reader()
        ' A second call on the same object closes the reader and connection from the first, so a
        ' reader returned earlier stops working once another method is called.
        If connDefault IsNot Nothing Then Dispose()
        Initialize()
        ' A new store per call, using the SQL Server 2005 handler, the SqlClient provider and the
        ' configured connection string, since Dispose disposed the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Re-arms Dispose and marks no reader as open until an Open method sets m_Closed to False.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set
            daCurrentTransaction = Value
            ' Marking the value as explicit stops Initialize from overwriting it with the slot's
            ' transaction.
            daTransactionFromSlot = False
        End Set
    End Property


    Public Function Open() As IDataReader
        Call init_reader()
        m_Closed = False
        ' The connection enlists in daCurrentTransaction when one is set, so reads and deletes see
        ' that transaction's work.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the read see uncommitted rows and avoid waiting on locks; rows come back in
        ' AssetAttachmentID order.
        cmeaAssetAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AssetAttachmentID], TM1.[AssetAttachmentFileName], TM1.[AssetID], TM1.[AttachmentTypeID] FROM [eaAssetAttachment] TM1 WITH (NOLOCK) ORDER BY TM1.[AssetAttachmentID] ", False)
        ' The configured reader behavior is used only outside a transaction; inside one
        ' CommandBehavior.Default is passed instead.
        eaAssetAttachmentSelect7 = cmeaAssetAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return eaAssetAttachmentSelect7
    End Function

    Public Function OpenByAssetAttachmentID(assetAttachmentID As Long) As IDataReader
        Call init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AssetAttachmentID], TM1.[AssetAttachmentFileName], TM1.[AssetID], TM1.[AttachmentTypeID] FROM [eaAssetAttachment] TM1 WITH (NOLOCK) WHERE TM1.[AssetAttachmentID] = @AssetAttachmentID ORDER BY TM1.[AssetAttachmentID] ", False)
        ' The parameter is added only when the command has none, so a reused command never gets a
        ' duplicate and index 0 in SetParameter stays the single @AssetAttachmentID slot.
        If cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetAttachmentID", DbType.Int64))
        cmeaAssetAttachmentSelect7.SetParameter(0, assetAttachmentID)
        eaAssetAttachmentSelect7 = cmeaAssetAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return eaAssetAttachmentSelect7
    End Function

    ''' <summary>
    ''' Returns every attachment of one asset, for example all rows with AssetID 42, ordered by
    ''' AssetAttachmentID; no rows gives an empty reader.
    ''' </summary>
    Public Function OpenByAssetID(assetID As Long) As IDataReader
        Call init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AssetAttachmentID], TM1.[AssetAttachmentFileName], TM1.[AssetID], TM1.[AttachmentTypeID] FROM [eaAssetAttachment] TM1 WITH (NOLOCK) WHERE TM1.[AssetID] = @AssetID ORDER BY TM1.[AssetAttachmentID] ", False)
        If cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetID", DbType.Int64))
        cmeaAssetAttachmentSelect7.SetParameter(0, assetID)
        eaAssetAttachmentSelect7 = cmeaAssetAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return eaAssetAttachmentSelect7
    End Function

    Public Function OpenByAttachmentTypeID(attachmentTypeID As Long) As IDataReader
        Call init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AssetAttachmentID], TM1.[AssetAttachmentFileName], TM1.[AssetID], TM1.[AttachmentTypeID] FROM [eaAssetAttachment] TM1 WITH (NOLOCK) WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID ORDER BY TM1.[AssetAttachmentID] ", False)
        If cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        cmeaAssetAttachmentSelect7.SetParameter(0, attachmentTypeID)
        eaAssetAttachmentSelect7 = cmeaAssetAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return eaAssetAttachmentSelect7
    End Function

    ''' <summary>
    ''' Returns the number of rows ExecuteStmt reports as deleted, 0 when no row matches; the
    ''' connection stays open until Dispose or the next call.
    ''' </summary>
    Public Function DeleteByAttachmentTypeID(attachmentTypeID As Long) As Integer
        Call init_reader()
        Dim ret As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetAttachmentDelete2 = connDefault.GetCommand("DELETE FROM [eaAssetAttachment]  WHERE [AttachmentTypeID] = @AttachmentTypeID", False)
        If cmeaAssetAttachmentDelete2.IDbCommand.Parameters.Count = 0 Then cmeaAssetAttachmentDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        cmeaAssetAttachmentDelete2.SetParameter(0, attachmentTypeID)
        ret = cmeaAssetAttachmentDelete2.ExecuteStmt
        Return ret
    End Function

    Public Function DeleteByAssetID(assetID As Long) As Integer
        Call init_reader()
        Dim ret As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetAttachmentDelete3 = connDefault.GetCommand("DELETE FROM [eaAssetAttachment]  WHERE [AssetID] = @AssetID", False)
        If cmeaAssetAttachmentDelete3.IDbCommand.Parameters.Count = 0 Then cmeaAssetAttachmentDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetID", DbType.Int64))
        cmeaAssetAttachmentDelete3.SetParameter(0, assetID)
        ret = cmeaAssetAttachmentDelete3.ExecuteStmt
        Return ret
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Close or Dispose calls do nothing until init_reader resets it.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed And Not eaAssetAttachmentSelect7 Is Nothing Then
                    m_Closed = True
                    eaAssetAttachmentSelect7.Close
                End If
            Finally
                ' Nested Finally blocks make the connection close and the store cleanup still run
                ' if closing the reader throws, and the cleanup still run if closing the
                ' connection throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close
                Finally
                    Cleanup
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose; the object can still be reused because every method starts with
    ''' init_reader.
    ''' </summary>
    Public Sub Close()
        Dispose
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' An explicitly set Transaction takes precedence. Only when it is empty is the
        ' transaction stored in the thread's named data slot joined, read again on each call.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' GetData gives Nothing for an empty slot, leaving the call without a transaction.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
End Class
