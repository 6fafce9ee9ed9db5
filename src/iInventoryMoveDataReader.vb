' Opens a forward-only reader over the iInventoryMove table, returning either every row or the row
' matching one ID, ordered by ID. Each open first tears down any earlier store, then builds a new
' DataStore and picks up a transaction. That transaction is either one the caller set or one read
' from a thread named data slot. It then gets a connection bound to that transaction and runs the
' query. The caller reads the returned reader and then calls Close or Dispose, which closes the
' reader, then the connection, then disposes the store.
Imports Deklarit.Data

Public Class iInventoryMoveDataReader
  Implements IDisposable

  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the current transaction was read from the thread slot rather than passed to the
  ''' Transaction setter.
  ''' </summary>
  Private daTransactionFromSlot As Boolean

  Private scmdbuf As String

  Private m_Disposed As Boolean
  Private m_Closed As Boolean

  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmiInventoryMoveSelect5 As ReadWriteCommand
  Private iInventoryMoveSelect5 As IDataReader

  ' Initialize reader 
  Private Sub init_reader()
    ' Reusing one instance for a second open releases the previous reader, connection and store
    ' first.
    If Not dsDefault Is Nothing Then Dispose()
    Initialize()
    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub

  ' Set transaction 
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      ' A caller-supplied transaction is kept across later opens, because Initialize only rereads
      ' the slot while this flag is true or no transaction is set.
      daTransactionFromSlot = False
    End Set
  End Property

  Public Function Open() As IDataReader
    ' Init reader 
    init_reader()
    ' Marks the reader as open, so Dispose knows it has a reader to close.
    m_Closed = False

    ' Get connection 
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Get select command for iInventoryMoveSelect5 
    cmiInventoryMoveSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryMoveID], TM1.[InventoryMoveDate], TM1.[InventoryMoveUserName], " & _
      "TM1.[InventoryMoveInventoryID], TM1.[InventoryMoveQty], TM1.[inventoryMoveSiteName], " & _
      "TM1.[InventoryMoveLocationName] FROM [iInventoryMove] TM1 WITH (NOLOCK) " & _
      "ORDER BY TM1.[InventoryMoveID] ", False)

    ' Execute reader for iInventoryMoveSelect5 
    iInventoryMoveSelect5 = cmiInventoryMoveSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    ' Without a transaction the configured reader behavior is used. Inside a transaction the
    ' default behavior is used.
    Return iInventoryMoveSelect5
  End Function

  Public Function OpenByInventoryMoveID(ByVal inventoryMoveID As Long) As IDataReader
    ' Init reader 
    init_reader()
    m_Closed = False

    ' Get connection 
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Get select command for iInventoryMoveSelect5 
    cmiInventoryMoveSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryMoveID], TM1.[InventoryMoveDate], TM1.[InventoryMoveUserName], " & _
      "TM1.[InventoryMoveInventoryID], TM1.[InventoryMoveQty], TM1.[inventoryMoveSiteName], " & _
      "TM1.[InventoryMoveLocationName] FROM [iInventoryMove] TM1 WITH (NOLOCK) " & _
      "WHERE TM1.[InventoryMoveID] = @InventoryMoveID " & _
      "ORDER BY TM1.[InventoryMoveID] ", False)

    ' Bind parameters for iInventoryMoveSelect5 
    If cmiInventoryMoveSelect5.IDbCommand.Parameters.Count = 0 Then
        ' The parameter is added only if the command has none, so a command that already has it is
        ' bound by index below.
        cmiInventoryMoveSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
    End If
    cmiInventoryMoveSelect5.SetParameter(0, inventoryMoveID)

    ' Execute reader for iInventoryMoveSelect5 
    iInventoryMoveSelect5 = cmiInventoryMoveSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    Return iInventoryMoveSelect5
  End Function

' IDisposable 
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Once set, later Dispose or Close calls do nothing until the next open resets the flag.
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If Not m_Closed AndAlso Not iInventoryMoveSelect5 Is Nothing Then
          m_Closed = True
          iInventoryMoveSelect5.Close()

        End If
      Finally
        ' Nested Finally blocks ensure the connection is closed and the store disposed even if
        ' closing the reader throws.
        Try
          If Not connDefault Is Nothing Then connDefault.Close()

        Finally
          ' Clean up objects 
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
      Transaction = DirectCast(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' Set after the assignment, because the property setter clears this flag.
      daTransactionFromSlot = True
    End If
  End Sub
End Class
