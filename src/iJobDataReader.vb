' Reads rows of the iJob table, either all of them or only those matching a job ID or an employee
' contact ID, always ordered by JobID, and deletes rows by employee contact ID. Every public
' operation starts with init_reader, which disposes any earlier store, picks a transaction and
' builds a fresh DataStore. The Open methods return a live IDataReader that stays usable until
' Dispose or Close, so callers must finish reading before calling another method on the same
' instance.
Option Strict Off
Option Explicit On 

Public Class iJobDataReader
	Implements IDisposable
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread's named data slot, so Initialize re-reads the
	''' slot on every call; assigning Transaction explicitly clears it so the caller's transaction
	''' is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmiJobSelect6 As Deklarit.Data.ReadWriteCommand
	Private iJobSelect6 As System.Data.IDataReader
	Private cmiJobDelete2 As Deklarit.Data.ReadWriteCommand
	Public Sub New()
		
	End Sub
	
	
	Private Sub init_reader()
		' Tears down the previous reader, connection and store first, which also closes any reader
		' an earlier Open call returned.
		If Not dsDefault Is Nothing Then Dispose()
		
		Initialize()
		
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		m_Disposed = False
		' Left True so that Dispose closes no reader unless an Open method later sets m_Closed to
		' False; the delete path keeps it True.
		m_Closed = True
	End Sub
	
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
	
	Public Function Open() As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		   
		cmiJobSelect6 = connDefault.GetCommand("SELECT TM1.[JobID], TM1.[JobNo], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iJob] TM1 WITH (NOLOCK) ORDER BY TM1.[JobID] ", False)
		
		' A configured reader behavior applies only when no transaction is active; inside a
		' transaction CommandBehavior.Default is used.
		iJobSelect6 = cmiJobSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iJobSelect6
	End Function
	
	Public Function OpenByJobID(ByVal jobID As Long) As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		   
		cmiJobSelect6 = connDefault.GetCommand("SELECT TM1.[JobID], TM1.[JobNo], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iJob] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[JobID] ", False)
		' The count check keeps the parameter from being added twice to a command that already has
		' it; SetParameter(0, ...) relies on it being the first and only parameter.
		If cmiJobSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiJobSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiJobSelect6.SetParameter(0, jobID)
		
		iJobSelect6 = cmiJobSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iJobSelect6
	End Function
	
	Public Function OpenByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		   
		cmiJobSelect6 = connDefault.GetCommand("SELECT TM1.[JobID], TM1.[JobNo], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iJob] TM1 WITH (NOLOCK) WHERE TM1.[iEmployeeContactContactID] = @iEmployeeContactContactID ORDER BY TM1.[JobID] ", False)
		If cmiJobSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiJobSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		cmiJobSelect6.SetParameter(0, iEmployeeContactContactID)
		
		iJobSelect6 = cmiJobSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iJobSelect6
	End Function
	
	Public Function DeleteByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer
		init_reader()

		Dim recordsAffected As Integer = 0
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		
		cmiJobDelete2 = connDefault.GetCommand("DELETE FROM [iJob]  WHERE [iEmployeeContactContactID] = @iEmployeeContactContactID", False)
		If cmiJobDelete2.IDbCommand.Parameters.Count = 0 Then
			cmiJobDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		cmiJobDelete2.SetParameter(0, iEmployeeContactContactID)
		' ExecuteStmt's result is passed back as the number of deleted rows; the connection stays
		' open until Dispose or Close.
		recordsAffected = cmiJobDelete2.ExecuteStmt()
		Return recordsAffected
	End Function
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first so a repeated call does nothing; the nested Finally blocks still
		' close the connection if closing the reader throws, and still dispose the store if
		' closing the connection throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try 
				If Not m_Closed AndAlso Not iJobSelect6 Is Nothing Then 
					m_Closed = True
					iJobSelect6.Close()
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

		' Reloads the transaction when none is set or the current one came from the slot, so a
		' transaction assigned by the caller survives later calls.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Needed because the property setter on the previous line resets the flag to False.
			daTransactionFromSlot = True
		End If
	End Sub
	
End Class
