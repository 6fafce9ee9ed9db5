' Opens forward-only readers over the iInventoryNewItem table, returning either every row or the
' single row with a given ID, ordered by ID. Each open first releases any earlier reader,
' connection and data store, then builds a new DataStore and takes a connection bound to the
' current transaction before running the query. Dispose and Close release the reader, then the
' connection, then the data store, and each later step still runs if an earlier one throws.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports Deklarit.Data

Public Class iInventoryNewItemDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction was taken from the thread data slot rather than assigned
    ''' through the Transaction property. It lets Initialize refresh the slot value on each open
    ''' while keeping an assigned transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    
    Private cmiInventoryNewItemSelect5 As ReadWriteCommand
    Private iInventoryNewItemSelect5 As IDataReader
    
    Sub New()

    End Sub
    Private Sub init_reader()
        ' Lets one instance be opened repeatedly, because the previous reader and connection are
        ' closed before new ones replace them.
        If Not (dsDefault Is Nothing) Then Dispose()
        connDefault = Nothing
        iInventoryNewItemSelect5 = Nothing
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Open methods set this back to False after init_reader, so Dispose only closes a reader
        ' created since the last reset.
        m_Closed = True

    End Sub
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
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

        cmiInventoryNewItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewItemID], TM1.[InventoryNewItemDate], TM1.[InventoryNewItemUserName], TM1.[InventoryNewItemItemNo], TM1.[InventoryNewItemAltItemNo], TM1.[InventoryNewItemDescription], TM1.[InventoryNewItemCostPrice], TM1.[InventoryNewItemSalePrice] FROM [iInventoryNewItem] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryNewItemID] ", False)

        iInventoryNewItemSelect5 = cmiInventoryNewItemSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

        Open = iInventoryNewItemSelect5
    End Function
    Public Function OpenByInventoryNewItemID(ByVal inventoryNewItemID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiInventoryNewItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewItemID], TM1.[InventoryNewItemDate], TM1.[InventoryNewItemUserName], TM1.[InventoryNewItemItemNo], TM1.[InventoryNewItemAltItemNo], TM1.[InventoryNewItemDescription], TM1.[InventoryNewItemCostPrice], TM1.[InventoryNewItemSalePrice] " & _
            "FROM [iInventoryNewItem] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[InventoryNewItemID] = @InventoryNewItemID " & _
            "ORDER BY TM1.[InventoryNewItemID] ", False)

        ' The parameter is added only when the command has none, so it is never added twice, and
        ' index 0 below always means @InventoryNewItemID.
        If (cmiInventoryNewItemSelect5.IDbCommand.Parameters.Count = 0) Then
            cmiInventoryNewItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
        End If
        cmiInventoryNewItemSelect5.SetParameter(0, inventoryNewItemID)

        iInventoryNewItemSelect5 = cmiInventoryNewItemSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

        OpenByInventoryNewItemID = iInventoryNewItemSelect5
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not (iInventoryNewItemSelect5 Is Nothing) Then
                    m_Closed = True
                    ' m_Closed is set before Close, so a later Dispose or init_reader never closes
                    ' the same reader again.
                    iInventoryNewItemSelect5.Close()
                End If
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    ' Disposing the data store is the last step and runs even when closing the
                    ' reader or the connection throws.
                    Cleanup()
                End Try
            End Try
        End If
    End Sub
    Public Sub Close()
        Me.Dispose()
    End Sub
    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' With an assigned transaction the flag is False, so it is kept. Otherwise the slot is
        ' read again, even when it holds Nothing. The Transaction setter clears the flag, which
        ' the next line then sets back.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
End Class
