' Reads rows of the eaMobileCheckOut table (ID, asset number, due date, contact) as forward-only
' data readers, either all rows or filtered by check-out ID or contact ID, and deletes rows by
' contact ID. Every public operation first calls init_reader, which disposes any previous store,
' connection and reader, picks up the thread's ambient transaction and builds a fresh DataStore.
' The returned reader stays tied to this object's connection, so the caller must call Close or
' Dispose when finished; starting another operation on the same instance closes the earlier
' reader.
Imports DeKlaritLibrary.Attributes
Imports System.Threading

Imports DeKlaritLibrary
Imports Deklarit.Data

Public Class eaMobileCheckOutDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread data slot rather than assigned
    ''' through Transaction, so Initialize may replace it on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String

 Private m_Disposed As Boolean 
 Private m_Closed As Boolean 

 Dim dsDefault As Deklarit.Data.DataStore
 Dim connDefault As Deklarit.Data.ReadWriteConnection
 Dim cmeaMobileCheckOutSelect6 As Deklarit.Data.ReadWriteCommand
 Dim eaMobileCheckOutSelect6 As System.Data.IDataReader

 Dim cmeaMobileCheckOutDelete2 As Deklarit.Data.ReadWriteCommand

 ''' <summary>
 ''' Disposing first releases the prior reader and connection; m_Closed is True afterwards so a
 ''' failed open leaves no reader for Dispose to close.
 ''' </summary>
 Private Sub init_reader()
  If Not dsDefault Is Nothing Then Dispose()

  Call Initialize()

  dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  Me.m_Disposed = False
  Me.m_Closed = True
 End Sub

 Public Property Transaction() As System.Data.IDbTransaction
  Get
   Return daCurrentTransaction
  End Get
  Set(ByVal Value As System.Data.IDbTransaction)
   daCurrentTransaction = Value
   ' An explicitly assigned transaction, including Nothing, stops Initialize from overwriting it
   ' with the slot value.
   daTransactionFromSlot = False
  End Set
 End Property

 Public Function Open() As System.Data.IDataReader
      init_reader()

  ' Marking the reader open lets Dispose close it; Dispose closes a reader only while this flag is
  ' False.
  m_Closed = False

  connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

  cmeaMobileCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[MobileCheckOutID], TM1.[MobileCheckOutAssetNo], TM1.[MobileCheckOutDueDate], TM1.[ContactID] FROM [eaMobileCheckOut] TM1 WITH (NOLOCK) ORDER BY TM1.[MobileCheckOutID] ", False)

  ' Without a transaction the configured reader behavior is used; inside a transaction
  ' CommandBehavior.Default is forced.
  eaMobileCheckOutSelect6 = cmeaMobileCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default),CommandBehavior))

  Return eaMobileCheckOutSelect6

 End Function

 Public Function OpenByMobileCheckOutID(ByVal mobileCheckOutID As Int64) As System.Data.IDataReader
      init_reader()

  m_Closed = False

  connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

  cmeaMobileCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[MobileCheckOutID], TM1.[MobileCheckOutAssetNo], TM1.[MobileCheckOutDueDate], TM1.[ContactID] FROM [eaMobileCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[MobileCheckOutID] = @MobileCheckOutID ORDER BY TM1.[MobileCheckOutID] ", False)

  ' The parameter is added only when the command has none, so a command that already carries it is
  ' not given a duplicate; the value always goes to index 0.
  If cmeaMobileCheckOutSelect6.IDbCommand.Parameters.Count = 0 Then
      cmeaMobileCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MobileCheckOutID", System.Data.DbType.Int64))
  End If
  CType(cmeaMobileCheckOutSelect6,Command).SetParameter(0,mobileCheckOutID)

  eaMobileCheckOutSelect6 = cmeaMobileCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default),CommandBehavior))

  Return eaMobileCheckOutSelect6
 End Function

 Public Function OpenByContactID(ByVal contactID As Int64) As System.Data.IDataReader
      init_reader()

  m_Closed = False

  connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

  cmeaMobileCheckOutSelect6 = connDefault.GetCommand("SELECT TM1.[MobileCheckOutID], TM1.[MobileCheckOutAssetNo], TM1.[MobileCheckOutDueDate], TM1.[ContactID] FROM [eaMobileCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[MobileCheckOutID] ", False)

  If cmeaMobileCheckOutSelect6.IDbCommand.Parameters.Count = 0 Then
      cmeaMobileCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
  End If
  CType(cmeaMobileCheckOutSelect6,Command).SetParameter(0,contactID)

  eaMobileCheckOutSelect6 = cmeaMobileCheckOutSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default),CommandBehavior))

  Return eaMobileCheckOutSelect6

 End Function

 ''' <summary>
 ''' Leaves m_Closed unchanged, so Dispose only closes the connection here; returns the value from
 ''' ExecuteStmt.
 ''' </summary>
 Public Function DeleteByContactID(ByVal contactID As Int64) As Integer
      init_reader()

  Dim returnValue As Integer = 0

  connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

  cmeaMobileCheckOutDelete2 = connDefault.GetCommand("DELETE FROM [eaMobileCheckOut]  WHERE [ContactID] = @ContactID", False)

  If cmeaMobileCheckOutDelete2.IDbCommand.Parameters.Count = 0 Then
      cmeaMobileCheckOutDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
  End If
  CType(cmeaMobileCheckOutDelete2,Command).SetParameter(0,contactID)


  returnValue = cmeaMobileCheckOutDelete2.ExecuteStmt()
  Return returnValue      
 End Function

 Public Sub Dispose() Implements IDisposable.Dispose
  ' The m_Disposed guard turns repeat calls into no-ops until init_reader resets it.
  If Not Me.m_Disposed Then
   Me.m_Disposed = True
   Try
    If Not Me.m_Closed AndAlso Not Me.eaMobileCheckOutSelect6 Is Nothing Then
     Me.m_Closed = True
     Me.eaMobileCheckOutSelect6.Close()
    End If
   Finally
    ' Nested Finally blocks make the connection close and Cleanup run even if closing the reader
    ' throws.
    Try
     If Not connDefault Is Nothing Then CType(connDefault,Connection).Close()
    Finally
     Call Cleanup()
    End Try
   End Try
  End If
 End Sub
 Public Sub Close()
  Call Me.Dispose()
 End Sub
 Protected Sub Cleanup()
  If Not dsDefault Is Nothing Then dsDefault.Dispose()
 End Sub
 Private Sub Initialize()
  m_Disposed = False
  m_Closed = False

  scmdbuf=""
  ' The slot is reread when no transaction is set or the last one came from the slot, e.g. a new
  ' ambient transaction on this thread is picked up on the next Open.
  If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
   Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
   Me.daTransactionFromSlot = True
  End If
 End Sub
End Class
