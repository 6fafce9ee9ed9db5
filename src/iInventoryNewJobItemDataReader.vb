' Runs read-only SELECTs on the iInventoryNewJobItem table, ordered by ID, and returns a live
' IDataReader with either every row or the rows for one ID. Each Open call first closes any
' earlier reader and connection through init_reader. It then takes a transaction, either the one
' set on Transaction or the one in the thread's named data slot, opens a connection and runs the
' query. The caller must call Close or Dispose to release the reader, the connection and the
' DataStore.
Imports Deklarit.Data
Imports Deklarit.Data.ct_CursorTypes
Imports Deklarit.Data.cu_CursorConcurrency
Imports Deklarit.Utils.env_Environment
Imports System.Data.SqlClient

Public Class iInventoryNewJobItemDataReader

    Implements IDisposable


    ' private fields
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so Initialize fetches it again on each
    ''' open; the Transaction setter clears it, so an explicitly set transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String


    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiInventoryNewJobItemSelect5 As ReadWriteCommand
    Private iInventoryNewJobItemSelect5 As IDataReader


    Private Sub init_reader()
        ' A DataStore from an earlier open that is not yet disposed has its reader and connection
        ' closed here before new ones are made.
        If dsDefault IsNot Nothing AndAlso Not m_Disposed Then
            Dispose()
            iInventoryNewJobItemSelect5 = Nothing
            connDefault = Nothing
        End If
        Initialize()



        ' A new DataStore is built on each open because Dispose, through Cleanup, disposed the
        ' previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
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


        cmiInventoryNewJobItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewJobItemID], " & _
            "TM1.[InventoryNewJobItemDate], " & _
            "TM1.[InventoryNewJobItemUserName], " & _
            "TM1.[NewJobNo], " & _
            "TM1.[NewJobItemNo], " & _
            "TM1.[NewJobItemQty] " & _
            "FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK) " & _
            "ORDER BY TM1.[InventoryNewJobItemID] " & _
            "", False)

        ' With no transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is used instead.
        iInventoryNewJobItemSelect5 = cmiInventoryNewJobItemSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iInventoryNewJobItemSelect5
    End Function

    Public Function OpenByInventoryNewJobItemID( _
                        ByVal inventoryNewJobItemID As Long) As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmiInventoryNewJobItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewJobItemID], " & _
        "TM1.[InventoryNewJobItemDate], " & _
        "TM1.[InventoryNewJobItemUserName], " & _
        "TM1.[NewJobNo], " & _
        "TM1.[NewJobItemNo], " & _
        "TM1.[NewJobItemQty] " & _
        "FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK) " & _
        "WHERE TM1.[InventoryNewJobItemID] = @InventoryNewJobItemID " & _
        "ORDER BY TM1.[InventoryNewJobItemID] " & _
        "", False)

        ' Adds the parameter only when the command has none, so a command that already carries it
        ' never gets a duplicate.
        If cmiInventoryNewJobItemSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewJobItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
        End If

        ' Index 0 is the single @InventoryNewJobItemID parameter.
        cmiInventoryNewJobItemSelect5.SetParameter(0, inventoryNewJobItemID)

        iInventoryNewJobItemSelect5 = cmiInventoryNewJobItemSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iInventoryNewJobItemSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set first, so repeated calls do nothing.
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If Not m_Closed AndAlso Not iInventoryNewJobItemSelect5 Is Nothing Then
                    m_Closed = True
                    iInventoryNewJobItemSelect5.Close()
                End If

            Finally
                ' The nested Finally blocks still close the connection and dispose the DataStore
                ' if closing the reader throws.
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

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""


        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the Transaction setter clears daTransactionFromSlot, so the next
            ' line sets it back.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If


    End Sub

End Class
