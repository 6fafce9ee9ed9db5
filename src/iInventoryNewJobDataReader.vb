' Opens a forward-only reader over the iInventoryNewJob table, returning every row or only the row
' with a given InventoryNewJobID, always ordered by ID and read WITH (NOLOCK). Each Open call
' first runs init_reader, which releases any earlier reader, connection and DataStore, picks the
' transaction, and builds a fresh DataStore. The transaction is the one assigned through
' Transaction, or otherwise the one stored in the thread's named transaction slot. The caller
' reads the returned IDataReader and must then call Close or Dispose, which closes the reader,
' then the connection, then disposes the DataStore.
#If FRAMEWORK_30 OrElse FRAMEWORK_40 OrElse FRAMEWORK_45 Then
#End If
Imports System.Configuration
Imports DeklaritLibrary
Imports System.Security.Principal

#If CONFIG = "Unmanaged" Then
Imports System.EnterpriseServices
#End If

Imports Deklarit.Data

Imports Deklarit.EnterpriseLibrary.Security


Public Class iInventoryNewJobDataReader
Implements IDisposable

    Private daCurrentTransaction As IDbTransaction    'Current Transaction		
    ''' <summary>
    ''' True when the current transaction came from the thread slot rather than from the Transaction
    ''' property, so Initialize refreshes it on each open.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String                 'SQL Statement Buffer

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmiInventoryNewJobSelect5 As ReadWriteCommand


    ' datareader definitions for the table iInventoryNewJob
    Private iInventoryNewJobSelect5 As IDataReader


    Public Sub New()
        MyBase.New()
    End Sub

    ' post construction initializations 
    Private Sub init_reader()
        ' A second Open on the same instance first releases the previous reader, connection and
        ' store; Initialize then resets the disposed flag so Dispose can run again later.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Stays closed until an Open runs a query, so Dispose skips closing a reader that was
        ' never produced.
        m_Closed = True
    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly assigned transaction is kept across opens; Initialize replaces it only
            ' while it is Nothing.
            daTransactionFromSlot = False
        End Set
    End Property


    ' Open Reader for select
    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiInventoryNewJobSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewJobID], TM1.[InventoryNewJobDate], TM1.[InventoryNewJobUserName], TM1.[InventoryNewJobNo], TM1.[InventoryNewJobSite], TM1.[InventoryNewJobLocation], TM1.[InventoryNewJobStartDate], TM1.[InventoryNewJobFinishDate] FROM [iInventoryNewJob] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryNewJobID] ", False)

        ' Without a transaction the configured reader behavior applies; inside a transaction
        ' CommandBehavior.Default is used.
        iInventoryNewJobSelect5 = cmiInventoryNewJobSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iInventoryNewJobSelect5
    End Function


    ' Open Reader for SelectByInventoryNewJobID
    Public Function OpenByInventoryNewJobID(ByVal inventoryNewJobID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiInventoryNewJobSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewJobID], TM1.[InventoryNewJobDate], TM1.[InventoryNewJobUserName], TM1.[InventoryNewJobNo], TM1.[InventoryNewJobSite], TM1.[InventoryNewJobLocation], TM1.[InventoryNewJobStartDate], TM1.[InventoryNewJobFinishDate] FROM [iInventoryNewJob] TM1 WITH (NOLOCK) WHERE TM1.[InventoryNewJobID] = @InventoryNewJobID ORDER BY TM1.[InventoryNewJobID] ", False)

' The parameter is added only when the command has none, so it is never added twice;
' SetParameter(0) then fills that single slot.
If cmiInventoryNewJobSelect5.IDbCommand.Parameters.Count = 0 Then cmiInventoryNewJobSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", DbType.Int64))
        cmiInventoryNewJobSelect5.SetParameter(0, inventoryNewJobID)
        iInventoryNewJobSelect5 = cmiInventoryNewJobSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iInventoryNewJobSelect5
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not iInventoryNewJobSelect5 Is Nothing Then
                    m_Closed = True
                    iInventoryNewJobSelect5.Close()
                End If
            Finally
                ' Nested Finally blocks make the connection close and the DataStore disposal run
                ' even if closing the reader throws.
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

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag must be set
            ' True afterwards to mark the value as slot-sourced.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If


    End Sub

End Class
