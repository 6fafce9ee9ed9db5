' Reads rows of iUserContact, each joined to xUsers for its ContactID, and deletes a user's rows,
' through a Deklarit DataStore on SQL Server. Every Open variant and DeleteByUserID first calls
' init_reader, which releases any earlier reader, connection and DataStore, takes the transaction
' from the thread's named data slot unless one was set explicitly, and builds a fresh DataStore.
' An Open method returns a live IDataReader bound to this object's connection, so the caller reads
' it and then calls Close or Dispose.
Imports System
Imports System.Data
Imports Deklarit.Data
Imports Deklarit

Public Class iUserContactDataReader
	Implements System.IDisposable
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot rather than the Transaction setter;
	''' Initialize re-reads the slot only in that case or when no transaction is set.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiUserContactSelect6 As ReadWriteCommand
	Private iUserContactSelect6 As IDataReader
	Private cmiUserContactDelete2 As ReadWriteCommand
	Private Sub init_reader()
		If Not dsDefault Is Nothing Then
			' Dispose releases the previous reader, connection and DataStore; m_Disposed is reset
			' below so a later Dispose runs again.
			Call Dispose()
			connDefault = Nothing
			iUserContactSelect6 = Nothing
		End If
		Call Initialize()
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Left True for DeleteByUserID, so Dispose skips closing a reader that was never opened;
		' the Open methods set it False.
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag keeps an explicitly assigned transaction from being replaced by
			' the slot value in Initialize.
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader
		Call init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmiUserContactSelect6 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[UserID], T2.[ContactID] FROM ([iUserContact] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) ORDER BY TM1.[UserContactID] ", False)
			' Inside a transaction the reader uses CommandBehavior.Default; otherwise the
			' configured behavior applies.
			iUserContactSelect6 = cmiUserContactSelect6.ExecuteReader(IIf(daCurrentTransaction IsNot Nothing, System.Data.CommandBehavior.Default, Configuration.ReaderCommandBehavior))
			Return iUserContactSelect6
	End Function

	Public Function OpenByUserContactID(ByVal userContactID As Long) As IDataReader
		Call init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmiUserContactSelect6 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[UserID], T2.[ContactID] FROM ([iUserContact] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) WHERE TM1.[UserContactID] = @UserContactID ORDER BY TM1.[UserContactID] ", False)
			' The parameter is added only when the command has none, so SetParameter(0, ...)
			' targets @UserContactID.
			If (cmiUserContactSelect6.IDbCommand.Parameters.Count = 0) Then
				cmiUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
			End If
			cmiUserContactSelect6.SetParameter(0, userContactID)
			iUserContactSelect6 = cmiUserContactSelect6.ExecuteReader(IIf(daCurrentTransaction IsNot Nothing, System.Data.CommandBehavior.Default, Configuration.ReaderCommandBehavior))
			Return iUserContactSelect6
	End Function

	Public Function OpenByUserID(ByVal userID As Long) As IDataReader
		Call init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmiUserContactSelect6 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[UserID], T2.[ContactID] FROM ([iUserContact] TM1 WITH (NOLOCK) LEFT JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) WHERE TM1.[UserID] = @UserID ORDER BY TM1.[UserContactID] ", False)
			If (cmiUserContactSelect6.IDbCommand.Parameters.Count = 0) Then
				cmiUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			End If
			cmiUserContactSelect6.SetParameter(0, userID)
			iUserContactSelect6 = cmiUserContactSelect6.ExecuteReader(IIf(daCurrentTransaction IsNot Nothing, System.Data.CommandBehavior.Default, Configuration.ReaderCommandBehavior))
			Return iUserContactSelect6
	End Function

	Public Function DeleteByUserID(ByVal userID As Long) As Integer
		Call init_reader()
		Dim rowsAffected As Integer = 0
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiUserContactDelete2 = connDefault.GetCommand("DELETE FROM [iUserContact]  WHERE [UserID] = @UserID", False)
		If (cmiUserContactDelete2.IDbCommand.Parameters.Count = 0) Then
			cmiUserContactDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmiUserContactDelete2.SetParameter(0, userID)
		' ExecuteStmt's result is returned as the row count, for example 0 when the user has no
		' rows.
		rowsAffected = cmiUserContactDelete2.ExecuteStmt()
		Return rowsAffected
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				' Only a reader from an Open call is closed, and m_Closed is set first so it is
				' not closed twice.
				If Not m_Closed AndAlso Not iUserContactSelect6 Is Nothing Then
					m_Closed = True
					iUserContactSelect6.Close()
				End If
			Finally
				' The nested Finally blocks still close the connection and dispose the DataStore
				' if closing the reader throws.
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Call Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Call Dispose()
	End Sub

	Protected Sub Cleanup()
			If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' An explicit transaction is kept; otherwise the slot is read again on every call, and the
		' setter's reset of the flag is undone below.
		If Not Transaction Is Nothing AndAlso Not daTransactionFromSlot Then Exit Sub
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
	End Sub

End Class
