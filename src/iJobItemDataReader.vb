' Reads and deletes rows of the iJobItem table through a Deklarit DataStore on SQL Server, using
' the connection string from Configuration. Every public Open or Delete method first calls
' init_reader, which tears down any earlier store and connection, picks up the transaction and
' builds a fresh DataStore. The method then takes a connection, builds a command with one Int64
' parameter and runs it. Open methods hand back the live reader, so the caller reads it and then
' calls Close or Dispose, which closes the reader, then the connection, then the store.
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Microsoft.VisualBasic

'Class for selecting data items from iJobItem Table
Public Class iJobItemDataReader
    Implements IDisposable

    'Hold the current transaction 
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot rather than
    ''' set by a caller; Initialize re-reads the slot only in that case or when no transaction is
    ''' held.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag here keeps a caller's transaction from being replaced by the slot
            ' value on the next init_reader.
            daTransactionFromSlot = False
        End Set
    End Property

    'The previous command that was executed by this object 
    Private scmdbuf As String

    'Variables for resource management 
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Stays True after a Delete call, so Dispose only closes the reader once an Open method has
    ''' produced one.
    ''' </summary>
    Private m_Closed As Boolean


    'DataStore instance 
    Dim dsDefault As DataStore
    'Connection instance 
    Dim connDefault As ReadWriteConnection
    'Command instance 
    Dim cmiJobItemSelect7 As ReadWriteCommand
    'IDataReader Instance 
    Dim iJobItemSelect7 As IDataReader
    'Command instance 
    Dim cmiJobItemDelete2 As ReadWriteCommand
    'Command instance 
    Dim cmiJobItemDelete3 As ReadWriteCommand

    'Private Sub to initialize all necessary Deklarit classes for Read 
    Private Sub init_reader()
        ' Tears down the reader, connection and store from any earlier call, so one instance holds
        ' at most one live reader.
        If Not dsDefault Is Nothing Then
            Dispose()
        End If
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Set after Initialize, which had cleared it, so a Delete that never opens a reader leaves
        ' Dispose skipping the reader close.
        m_Closed = True
    End Sub

    ' Function to Open the Selector 
    Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiJobItemSelect7 = connDefault.GetCommand("SELECT TM1.[JobItemID], TM1.[JobItemQty], TM1.[JobID], TM1.[ItemID] FROM [iJobItem] TM1 WITH (NOLOCK) ORDER BY TM1.[JobItemID] ", False)
        ' Outside a transaction the reader behaviour comes from Configuration. Inside one,
        ' CommandBehavior.Default is used, which does not close the transaction's connection when
        ' the reader closes.
        iJobItemSelect7 = cmiJobItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader stays bound to connDefault until Close or Dispose runs.
        Return iJobItemSelect7
    End Function

    ' Function to Select Data by the Primary Key 
    Public Function OpenByJobItemID(ByVal jobItemID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiJobItemSelect7 = connDefault.GetCommand("SELECT TM1.[JobItemID], TM1.[JobItemQty], TM1.[JobID], TM1.[ItemID] FROM [iJobItem] TM1 WITH (NOLOCK) WHERE TM1.[JobItemID] = @JobItemID ORDER BY TM1.[JobItemID] ", False)
        ' The parameter is added only when the command has none, so SetParameter(0, ...) always
        ' fills a single @JobItemID slot.
        If cmiJobItemSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID", DbType.Int64))
        End If
        cmiJobItemSelect7.SetParameter(0, jobItemID)
        iJobItemSelect7 = cmiJobItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iJobItemSelect7
    End Function

    ' Function to Select Data by Foreign Key 
    Public Function OpenByJobID(ByVal jobID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Returns every row of the given job ordered by JobItemID, or an empty reader when none
        ' match.
        cmiJobItemSelect7 = connDefault.GetCommand("SELECT TM1.[JobItemID], TM1.[JobItemQty], TM1.[JobID], TM1.[ItemID] FROM [iJobItem] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[JobItemID] ", False)
        If cmiJobItemSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmiJobItemSelect7.SetParameter(0, jobID)
        iJobItemSelect7 = cmiJobItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iJobItemSelect7
    End Function

    ' Function to Select Data by Foreign Key 
    Public Function OpenByItemID(ByVal itemID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same pattern as OpenByJobID, filtering on ItemID instead.
        cmiJobItemSelect7 = connDefault.GetCommand("SELECT TM1.[JobItemID], TM1.[JobItemQty], TM1.[JobID], TM1.[ItemID] FROM [iJobItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[JobItemID] ", False)
        If cmiJobItemSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiJobItemSelect7.SetParameter(0, itemID)
        iJobItemSelect7 = cmiJobItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iJobItemSelect7
    End Function

    ' Function to Delete Data by specific Foreign Key 
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        ' The connection opened here stays open until Dispose or the next Open or Delete call.
        init_reader()
        Dim nRet As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiJobItemDelete2 = connDefault.GetCommand("DELETE FROM [iJobItem]  WHERE [ItemID] = @ItemID", False)
        If cmiJobItemDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiJobItemDelete2.SetParameter(0, itemID)
        ' The value ExecuteStmt reports is returned unchanged. No reader is created, so m_Closed
        ' remains True.
        nRet = cmiJobItemDelete2.ExecuteStmt
        Return nRet
    End Function

    ' Function to Delete Data by specific Foreign Key 
    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()
        Dim nRet As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Removes every row of the job. The parameter is guarded the same way as in the Open
        ' methods.
        cmiJobItemDelete3 = connDefault.GetCommand("DELETE FROM [iJobItem]  WHERE [JobID] = @JobID", False)
        If cmiJobItemDelete3.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmiJobItemDelete3.SetParameter(0, jobID)
        nRet = cmiJobItemDelete3.ExecuteStmt
        Return nRet
    End Function

    ' Method to release the reader, the connection and the data store 
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting the flag first makes repeated Dispose or Close calls do nothing.
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks still close the connection and dispose the store when
            ' closing the reader throws.
            Try
                If Not m_Closed AndAlso Not iJobItemSelect7 Is Nothing Then
                    m_Closed = True
                    iJobItemSelect7.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ' Function to close the object 
    Public Sub Close()
        ' Close is the same as Dispose; the instance can be reused, because the next Open or
        ' Delete rebuilds the store.
        Dispose()
    End Sub

    ' Function to Clean up Deklarit classes 
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    ' Private sub to initialise class properties. 
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction that came from the slot is re-read on each call, so a later change in the
        ' slot is seen, while one set through the property is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must follow the setter call above, which clears the flag, so the value is marked as
            ' coming from the slot.
            daTransactionFromSlot = True
        End If
    End Sub
End Class
