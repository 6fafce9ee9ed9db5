Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Deklarit.Data

''' <summary>
''' Reads and deletes rows of the iInventoryReceive table, one statement per call.
''' </summary>
Public Class iInventoryReceiveDataReader
Implements IDisposable


  Private daCurrentTransaction As IDbTransaction
  Private daTransactionFromSlot As Boolean


  ' temporary buffer to hold SQL statements
  Private scmdbuf As String
  ' status indicator
  Private m_Disposed, m_Closed As Boolean

  ' data store and connection
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection

  ' commands and readers for each SQL statement
  '[iInventoryReceive] TM1 WITH (NOLOCK)
  Private cmiInventoryReceiveSelect6 As ReadWriteCommand
  Private iInventoryReceiveSelect6 As IDataReader
  '[iInventoryReceive]  
  Private cmiInventoryReceiveDelete2 As ReadWriteCommand

  ' setup the object 
  Private Sub init_reader()

    ' Release what an earlier call on this object left open before replacing it.
    If Not dsDefault Is Nothing AndAlso Not connDefault Is Nothing Then
      Dispose()
    End If

    ' Initialize clears m_Closed, and the next lines set it again, so the order here matters.
    Initialize()

    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    ' Closed until one of the Open methods clears it, so Dispose closes a reader only after an
    ' Open call. Delete leaves it set, as it opens no reader.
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
  End Property 'Transaction

  ''' <summary>
  ''' Lists all receipts ordered by InventoryReceiveID. WITH (NOLOCK) means rows from uncommitted
  ''' transactions may be returned.
  ''' </summary>
  Public Function Open() As IDataReader

    ' setup the object
    init_reader()
    ' then open the reader
    m_Closed = False
    ' Passing the transaction lets the command run on that transaction's connection. The select
    ' then uses CommandBehavior.Default instead of the configured reader behaviour.
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' [iInventoryReceive] TM1 WITH (NOLOCK): 9 columns
    '   TM1.[InventoryReceiveID]
    '   TM1.[InventoryReceiveDate]
    '   TM1.[InventoryReceiveUserName]
    '   TM1.[InventoryReceiveQuantity]
    '   TM1.[InventoryReceivePONumber]
    '   TM1.[InventoryReceiveSupplier]
    '   TM1.[InventoryReceiveCustomer]
    '   TM1.[InventoryReceiveNote]
    '   TM1.[InventoryItemTrackingID]
    cmiInventoryReceiveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], TM1.[InventoryReceiveUserName], TM1.[InventoryReceiveQuantity], TM1.[InventoryReceivePONumber], TM1.[InventoryReceiveSupplier], TM1.[InventoryReceiveCustomer], TM1.[InventoryReceiveNote], TM1.[InventoryItemTrackingID] FROM [iInventoryReceive] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryReceiveID] ", False)

    ' return as results
    iInventoryReceiveSelect6 = cmiInventoryReceiveSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    ' The reader stays bound to this object's connection, so read it fully before calling Dispose
    ' or Close, which close it.
    Return iInventoryReceiveSelect6
  End Function 'Open

  'Open by one or more indices
  Public Function OpenByInventoryReceiveID(ByVal inventoryReceiveID As Long) As IDataReader
    ' setup the object
    init_reader()
    ' then open the reader
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' [iInventoryReceive] TM1 WITH (NOLOCK): 9 columns
    '   TM1.[InventoryReceiveID]
    '   TM1.[InventoryReceiveDate]
    '   TM1.[InventoryReceiveUserName]
    '   TM1.[InventoryReceiveQuantity]
    '   TM1.[InventoryReceivePONumber]
    '   TM1.[InventoryReceiveSupplier]
    '   TM1.[InventoryReceiveCustomer]
    '   TM1.[InventoryReceiveNote]
    '   TM1.[InventoryItemTrackingID]
    cmiInventoryReceiveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], TM1.[InventoryReceiveUserName], TM1.[InventoryReceiveQuantity], TM1.[InventoryReceivePONumber], TM1.[InventoryReceiveSupplier], TM1.[InventoryReceiveCustomer], TM1.[InventoryReceiveNote], TM1.[InventoryItemTrackingID] FROM [iInventoryReceive] TM1 WITH (NOLOCK) WHERE TM1.[InventoryReceiveID] = @InventoryReceiveID ORDER BY TM1.[InventoryReceiveID] ", False)
    ' The parameter is added only when the command has none, so a command that already carries it
    ' is not given a second. SetParameter(0) relies on it sitting at index 0.
    If cmiInventoryReceiveSelect6.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryReceiveSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
    End If
    cmiInventoryReceiveSelect6.SetParameter(0, inventoryReceiveID)

    ' return as results
    iInventoryReceiveSelect6 = cmiInventoryReceiveSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return iInventoryReceiveSelect6
  End Function 'OpenByInventoryReceiveID


  'Open by one or more indices
  Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As IDataReader
    ' setup the object
    init_reader()
    ' then open the reader
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' [iInventoryReceive] TM1 WITH (NOLOCK): 9 columns
    '   TM1.[InventoryReceiveID]
    '   TM1.[InventoryReceiveDate]
    '   TM1.[InventoryReceiveUserName]
    '   TM1.[InventoryReceiveQuantity]
    '   TM1.[InventoryReceivePONumber]
    '   TM1.[InventoryReceiveSupplier]
    '   TM1.[InventoryReceiveCustomer]
    '   TM1.[InventoryReceiveNote]
    '   TM1.[InventoryItemTrackingID]
    cmiInventoryReceiveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], TM1.[InventoryReceiveUserName], TM1.[InventoryReceiveQuantity], TM1.[InventoryReceivePONumber], TM1.[InventoryReceiveSupplier], TM1.[InventoryReceiveCustomer], TM1.[InventoryReceiveNote], TM1.[InventoryItemTrackingID] FROM [iInventoryReceive] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[InventoryReceiveID] ", False)
    If cmiInventoryReceiveSelect6.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryReceiveSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
    End If
    cmiInventoryReceiveSelect6.SetParameter(0, inventoryItemTrackingID)

    ' return as results
    iInventoryReceiveSelect6 = cmiInventoryReceiveSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return iInventoryReceiveSelect6
  End Function 'OpenByInventoryItemTrackingID


  ''' <summary>
  ''' Deletes every receipt of the tracked item and returns what ExecuteStmt reports. It runs inside
  ''' the current transaction when one is set.
  ''' </summary>
  Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
    ' setup the object
    init_reader()
    Dim iCount As Integer = 0
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' [iInventoryReceive]: no column
    cmiInventoryReceiveDelete2 = connDefault.GetCommand("DELETE FROM [iInventoryReceive]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
    If cmiInventoryReceiveDelete2.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryReceiveDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
    End If
    cmiInventoryReceiveDelete2.SetParameter(0, inventoryItemTrackingID)
    iCount = cmiInventoryReceiveDelete2.ExecuteStmt()
    Return iCount

  End Function


  ' dispose us, close the reader if needed as well
  Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      ' Set before any cleanup, so a second Dispose or Close does nothing.
      m_Disposed = True
      ' Each cleanup step sits in its own Finally, so the connection is closed and the data store
      ' disposed even if closing the reader throws.
      Try
        ' dispose resources here
        If Not m_Closed AndAlso Not (iInventoryReceiveSelect6 Is Nothing) Then
          m_Closed = True
          iInventoryReceiveSelect6.Close()
        End If
      Finally
        Try
          If Not connDefault Is Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try
      End Try
    End If

  End Sub

  ' flag the reader for cleanup & release resources
  Public Sub Close()
    ' Same as Dispose.
    Dispose()
  End Sub

  ' cleanup our mess
  Protected Sub Cleanup()

    If Not dsDefault Is Nothing Then dsDefault.Dispose()

  End Sub

  ' setup the resources for the object
  Private Sub Initialize()
    ' initialize state
    m_Disposed = False
    m_Closed = False

    ' initialize buffered commands
    scmdbuf = ""

    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      ' The transaction stored in the thread's named slot is picked up only when none was set, so
      ' an explicitly set Transaction wins.
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      daTransactionFromSlot = True
    End If

  End Sub

End Class 'iInventoryReceiveDataReader
