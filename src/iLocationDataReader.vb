' Reads and deletes rows of the iLocation table through a Deklarit DataStore on SQL Server. Each
' public query or delete call first runs init_reader, which releases the previous store, picks the
' transaction and builds a new DataStore. It then opens a connection tied to that transaction and
' runs one SQL command. The Open methods return a live IDataReader that the caller must end with
' Close or Dispose, which closes the reader, then the connection, then the store.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports System.Configuration


Public class iLocationDataReader
  	Implements IDisposable


  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the current transaction was read from the thread's named slot rather than set by a
  ''' caller. Such a transaction is read again from the slot on every call.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  Private scmdbuf As String
  Private m_Disposed As Boolean
  Private m_Closed As Boolean
  

  Private Sub init_reader()
    ' Frees the previous call's reader, connection and store before a new store is built. Dispose
    ' does nothing once m_Disposed is set, so a store the caller already closed is not disposed
    ' twice.
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    dsDefault = New DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString,  DeklaritTransaction.TransactionSlotName)
    
    m_Disposed = false
    ' Stays True for DeleteBySiteID, so a later Dispose does not close a reader left from an
    ' earlier Open. The Open methods set it to False.
    m_Closed = True
  End Sub

  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
	

#Region " Table Select Methods "

	Private cmiLocationSelect6 As ReadWriteCommand
	Private iLocationSelect6 As System.Data.IDataReader
	
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(Value As IDbTransaction)
      daCurrentTransaction = Value
      ' A transaction set here is kept, because Initialize replaces only a missing transaction or
      ' one that came from the slot.
      m_TransactionFromSlot = False
    End Set
  End Property
	
  Public Function Open() As IDataReader
    init_reader()
    m_Closed = false
    
  	connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		



    cmiLocationSelect6 = connDefault.GetCommand("SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & _
        " FROM [iLocation] TM1 WITH (NOLOCK) ORDER BY TM1.[LocationID] ", False)

  		' With no transaction, the configured reader behavior is used; inside a transaction,
  		' CommandBehavior.Default is used.
  		iLocationSelect6 = cmiLocationSelect6.ExecuteReader(iif(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		
		Return iLocationSelect6

  End Function
	
  '# Add a new method to implement the feature FR9728
  Public Function OpenByLocationID(ByVal locationID As Long) As IDataReader

    init_reader()
   	m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
 
    cmiLocationSelect6 = connDefault.GetCommand("SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & _
      " FROM [iLocation] TM1 WITH (NOLOCK) WHERE TM1.[LocationID] = @LocationID ORDER BY TM1.[LocationID] ", False)

    ' A parameter is added only if the command from GetCommand has none, so it is never
    ' duplicated. SetParameter(0) then fills the first parameter.
    If cmiLocationSelect6.IDbCommand.Parameters.Count = 0 Then
	    cmiLocationSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
    End If

	  cmiLocationSelect6.SetParameter(0, locationID)
		
	  iLocationSelect6 = cmiLocationSelect6.ExecuteReader(iif(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		
    Return iLocationSelect6

  End Function

  '# Add a new method to implement the feature FR9728
  Public Function OpenBySiteID(ByVal siteID As Long) As IDataReader

    init_reader()
   	m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
 
    cmiLocationSelect6 = connDefault.GetCommand("SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & _
      " FROM [iLocation] TM1 WITH (NOLOCK) WHERE TM1.[SiteID] = @SiteID ORDER BY TM1.[LocationID] ", False)

    If cmiLocationSelect6.IDbCommand.Parameters.Count = 0 Then
	    cmiLocationSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
    End If

	  cmiLocationSelect6.SetParameter(0, siteID)
		
	  iLocationSelect6 = cmiLocationSelect6.ExecuteReader(iif(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		
  	 Return iLocationSelect6	

  End Function

#End Region

#Region " Table Delete Methods "

	Private cmiLocationDelete2 As ReadWriteCommand
	
  Public Function DeleteBySiteID(ByVal siteID As Long) As Integer
    init_reader()

    Dim ret As Integer = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiLocationDelete2 = connDefault.GetCommand("DELETE FROM [iLocation]  WHERE [SiteID] = @SiteID", False)

    If cmiLocationDelete2.IDbCommand.Parameters.Count = 0 Then
      cmiLocationDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
    End If

    cmiLocationDelete2.SetParameter(0, siteID)

	  ' Returns the row count reported by ExecuteStmt. The connection stays open until Dispose or
	  ' Close is called.
	  ret = cmiLocationDelete2.ExecuteStmt()
    
    Return ret

  End Function

#End Region

  Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      ' The nested Finally blocks make sure the connection is closed and the store is disposed,
      ' even when closing the reader throws.
      Try
        If Not m_Closed AndAlso Not iLocationSelect6 Is Nothing Then
          m_Closed = True
          iLocationSelect6.Close()
        End If
      Finally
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

    
  	m_Disposed = false
  	m_Closed = false


    scmdbuf = ""
    ' When the slot is read, the new value may be Nothing, and then the commands run without a
    ' transaction. The setter clears m_TransactionFromSlot, so it must be set again after the
    ' assignment.
    If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Me.Transaction = DirectCast(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If

  End Sub

End Class
