' Reads rows of the iAssemblyKitItem table on SQL Server through a Deklarit DataStore, either all
' rows or those matching one AssemblyKitItemID or ItemID, and deletes rows by ItemID. Every public
' call first runs init_reader, which tears down the previous call's resources and then builds
' fresh ones. Open calls return a live reader whose connection stays open until Close, Dispose or
' the next call on this object. A transaction set through the property is kept; otherwise each
' call picks up the current thread's transaction from a named data slot.
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Each Open, OpenBy or Delete call builds its own data store and connection, which the next
''' such call or Dispose releases.
''' </summary>
Public Class iAssemblyKitItemDataReader
  Implements System.IDisposable
  
  Private daCurrentTransaction As System.Data.IDbTransaction
  ''' <summary>
  ''' True when the transaction came from the thread slot, so Initialize re-reads the slot on every
  ''' call; False after an explicit set, which keeps that transaction.
  ''' </summary>
  Private daTransactionFromSlot As Boolean
  
  Private scmdbuf As String
  Private m_Disposed As Boolean
  ''' <summary>
  ''' False only while a reader opened by an Open call has not been closed; Dispose checks it before
  ''' closing the reader.
  ''' </summary>
  Private m_Closed As Boolean
  
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmiAssemblyKitItemSelect6 As ReadWriteCommand
  Private iAssemblyKitItemSelect6 As IDataReader
  Private cmiAssemblyKitItemDelete2 As ReadWriteCommand
  
  Public Sub New()
    
  End Sub 'New
  
  ''' <summary>
  ''' Calling Dispose here closes any reader returned by an earlier call, so callers must finish
  ''' reading before calling again.
  ''' </summary>
  Private Sub init_reader()
    
    If dsDefault IsNot Nothing Then
      Dispose()
      connDefault = Nothing
      iAssemblyKitItemSelect6 = Nothing
    End If
    
    Initialize()
    
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    ' Set after Initialize, which sets it False, so that DeleteByItemID, which opens no reader,
    ' leaves Dispose nothing to close but the connection.
    m_Closed = True
    
  End Sub 'init_reader
  
  Public Property [Transaction]() As System.Data.IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      daCurrentTransaction = Value
      ' Stops Initialize from replacing this value with the thread-slot transaction.
      daTransactionFromSlot = False
    End Set
  End Property
  
  Public Function Open() As IDataReader
    
    init_reader() 'Ensure the initialization
    
    m_Closed = False
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK lets the read see uncommitted rows and not wait on locks; rows come back ordered by
    ' AssemblyKitItemID.
    cmiAssemblyKitItemSelect6 = connDefault.GetCommand("SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID] FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) ORDER BY TM1.[AssemblyKitItemID] ", False)
    ' Without a transaction the configured reader behavior is used; inside one, Default is used.
    iAssemblyKitItemSelect6 = cmiAssemblyKitItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
    Return iAssemblyKitItemSelect6
    
  End Function 'Open
  
  Public Function OpenByAssemblyKitItemID(ByVal assemblyKitItemID As Int64) As IDataReader
    
    init_reader() 'Ensure the initialization
    
    m_Closed = False
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmiAssemblyKitItemSelect6 = connDefault.GetCommand("SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID] FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) WHERE TM1.[AssemblyKitItemID] = @AssemblyKitItemID ORDER BY TM1.[AssemblyKitItemID] ", False)
    ' The parameter is added only when the command has none, so it is never doubled;
    ' SetParameter(0) then fills that first slot.
    If cmiAssemblyKitItemSelect6.IDbCommand.Parameters.Count = 0 _
    Then cmiAssemblyKitItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
    cmiAssemblyKitItemSelect6.SetParameter(0, assemblyKitItemID)
    iAssemblyKitItemSelect6 = cmiAssemblyKitItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
    Return iAssemblyKitItemSelect6
    
  End Function 'OpenByAssemblyKitItemID
  
  Public Function OpenByItemID(ByVal itemID As Int64) As IDataReader
    
    init_reader() 'Ensure the initialization
    
    m_Closed = False
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmiAssemblyKitItemSelect6 = connDefault.GetCommand("SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID] FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[AssemblyKitItemID] ", False)
    If cmiAssemblyKitItemSelect6.IDbCommand.Parameters.Count = 0 _
    Then cmiAssemblyKitItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
    cmiAssemblyKitItemSelect6.SetParameter(0, itemID)
    iAssemblyKitItemSelect6 = cmiAssemblyKitItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
    Return iAssemblyKitItemSelect6
    
  End Function 'OpenByItemID
  
  ''' <summary>
  ''' Returns whatever ExecuteStmt yields for the DELETE; the connection stays open until Close,
  ''' Dispose or the next call.
  ''' </summary>
  Public Function DeleteByItemID(ByVal itemID As Int64) As Int32
    
    init_reader() 'Ensure the initialization
    
    Dim scalar As Integer = 0
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmiAssemblyKitItemDelete2 = connDefault.GetCommand("DELETE FROM [iAssemblyKitItem]  WHERE [ItemID] = @ItemID", False)
    If cmiAssemblyKitItemDelete2.IDbCommand.Parameters.Count = 0 _
    Then cmiAssemblyKitItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
    cmiAssemblyKitItemDelete2.SetParameter(0, itemID)
    scalar = cmiAssemblyKitItemDelete2.ExecuteStmt
    Return scalar
    
  End Function 'DeleteByItemID
  
  ''' <summary>
  ''' m_Disposed is set first, so a second call does nothing until init_reader resets it; the nested
  ''' Finally blocks close the connection and dispose the store even if closing the reader throws.
  ''' </summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
      If Not m_Closed And Not iAssemblyKitItemSelect6 Is Nothing Then
        m_Closed = True
        iAssemblyKitItemSelect6.Close()
      End If
      Finally
        Try
          If connDefault IsNot Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try
      End Try
    End If
  End Sub 'Dispose
  
  Public Sub Close()
    Dispose()
  End Sub
  
  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub
  
  ''' <summary>
  ''' Resets the flags, then takes the transaction from the thread slot when none is set or the last
  ''' one also came from the slot; an empty slot leaves Transaction as Nothing.
  ''' </summary>
  Private Sub Initialize()
    
    m_Disposed = False
    m_Closed = False
    
    scmdbuf = ""
    
    If [Transaction] Is Nothing OrElse daTransactionFromSlot Then
      [Transaction] = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      ' Must follow the property set above, because that setter clears this flag.
      daTransactionFromSlot = True
    End If
  End Sub 'Initialize
  
End Class 'iAssemblyKitItemDataReader
