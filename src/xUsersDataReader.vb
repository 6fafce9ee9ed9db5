' Reads rows of the xUsers table through a forward-only data reader, either all rows or only those
' matching one UserID, ContactID or PrivilegeID, always ordered by UserID. It also deletes rows by
' PrivilegeID or ContactID. Every public operation starts with init_reader, which releases the
' previous call's resources, resolves the transaction and builds a fresh DataStore. A returned
' reader stays bound to this object's connection, so it must be consumed before another method,
' Dispose or Close runs, since those close it.
Imports Deklarit.Data
Imports System.Threading

Public Class xUsersDataReader
	Implements IDisposable


	' Instance variables and routine member variables
	Private daCurrentTransaction As IDbTransaction 'Singular transaction object
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot, so Initialize reloads
	''' it on each call; the setter clears it so an explicitly set transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' True while no reader from an Open method is live; Dispose closes xUsersSelect7 only when
	''' this is False.
	''' </summary>
	Private m_Closed As Boolean

	' Start of member fields definitions
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmxUsersSelect7 As ReadWriteCommand
	Private xUsersSelect7 As IDataReader
	Private cmxUsersDelete2 As ReadWriteCommand
	Private cmxUsersDelete3 As ReadWriteCommand
	' End of member fields definitions

	Public Sub New()

	End Sub

	Private Sub init_reader()
		' Frees the previous call's reader, connection and store; because Dispose checks
		' m_Disposed, a store already released through Close is not disposed again.
		If Not dsDefault Is Nothing Then Dispose()
		' Resolves the transaction before any connection is requested from the new store.
		Initialize()
		dsDefault = New DataStore( _
			New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Leaves the object marked as having no open reader, which is the state the Delete methods
		' keep; each Open method sets it False right after.
		m_Closed = True
	End Sub

	' Start of reader methods definitions
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal TransactionObject As IDbTransaction)
			daCurrentTransaction = TransactionObject
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader
		init_reader()
		' Init the reader resources
		m_Closed = False

		' A Nothing transaction is passed through unchanged when neither the caller nor the thread
		' slot supplied one.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxUsersSelect7 = connDefault.GetCommand( _
			"SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[ContactID] " & _
			"FROM [xUsers] TM1 WITH (NOLOCK) " & _
			"ORDER BY TM1.[UserID] ", False)

		' With no transaction the configured reader behavior is used, and inside a transaction
		' CommandBehavior.Default is used instead.
		xUsersSelect7 = cmxUsersSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' Open a one way datareader

		Return xUsersSelect7

	End Function

	Public Function OpenByUserID(ByVal userID As Long) As IDataReader
		init_reader()
		' Init the reader resources
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxUsersSelect7 = connDefault.GetCommand( _
			"SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[ContactID] " & _
			"FROM [xUsers] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[UserID] = @UserID " & _
			"ORDER BY TM1.[UserID] ", False)

		' The parameter is added only when the command has none, so a command returned with its
		' parameter already attached does not get a second one; SetParameter(0, ...) then fills
		' that single slot.
		If cmxUsersSelect7.IDbCommand.Parameters.Count = 0 Then cmxUsersSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		cmxUsersSelect7.SetParameter(0, userID)
		xUsersSelect7 = cmxUsersSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' Open a one way datareader

		Return xUsersSelect7

	End Function

	Public Function OpenByContactID(ByVal contactID As Long) As IDataReader
		init_reader()
		' Init the reader resources
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxUsersSelect7 = connDefault.GetCommand( _
			"SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[ContactID] " & _
			"FROM [xUsers] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[ContactID] = @ContactID " & _
			"ORDER BY TM1.[UserID] ", False)

		If cmxUsersSelect7.IDbCommand.Parameters.Count = 0 Then cmxUsersSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		cmxUsersSelect7.SetParameter(0, contactID)
		xUsersSelect7 = cmxUsersSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' Open a one way datareader

		Return xUsersSelect7

	End Function

	Public Function OpenByPrivilegeID(ByVal privilegeID As Long) As IDataReader
		init_reader()
		' Init the reader resources
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxUsersSelect7 = connDefault.GetCommand( _
			"SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[ContactID] " & _
			"FROM [xUsers] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[PrivilegeID] = @PrivilegeID " & _
			"ORDER BY TM1.[UserID] ", False)

		If cmxUsersSelect7.IDbCommand.Parameters.Count = 0 Then cmxUsersSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		cmxUsersSelect7.SetParameter(0, privilegeID)
		xUsersSelect7 = cmxUsersSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' Open a one way datareader

		Return xUsersSelect7

	End Function

	Public Function DeleteByPrivilegeID(ByVal privilegeID As Long) As Integer
		init_reader()
		' Stays 0 unless ExecuteStmt returns a count.
		Dim deleteRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		cmxUsersDelete2 = connDefault.GetCommand("DELETE FROM [xUsers] " & _
			" WHERE [PrivilegeID] = @PrivilegeID", False)

		If cmxUsersDelete2.IDbCommand.Parameters.Count = 0 Then cmxUsersDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		cmxUsersDelete2.SetParameter(0, privilegeID)
		' The value ExecuteStmt returns is what the caller receives, so a PrivilegeID matching no
		' rows yields that call's result rather than an error.
		deleteRows = cmxUsersDelete2.ExecuteStmt()


		Return deleteRows
	End Function
	Public Function DeleteByContactID(ByVal contactID As Long) As Integer
		init_reader()
		Dim deleteRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		cmxUsersDelete3 = connDefault.GetCommand("DELETE FROM [xUsers] " & _
			" WHERE [ContactID] = @ContactID", False)

		If cmxUsersDelete3.IDbCommand.Parameters.Count = 0 Then cmxUsersDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		cmxUsersDelete3.SetParameter(0, contactID)
		deleteRows = cmxUsersDelete3.ExecuteStmt()


		Return deleteRows
	End Function

	' End of reader methods definitions

	' Start of dispose implementation
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				' Only a reader opened by an Open method is closed; the nested Finally blocks
				' still close the connection and dispose the store if closing the reader throws.
				If Not m_Closed AndAlso Not xUsersSelect7 Is Nothing Then
					m_Closed = True
					xUsersSelect7.Close()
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
		Me.Dispose()
	End Sub

	''' <summary>
	''' Disposes the DataStore last, after its reader and connection are closed.
	''' </summary>
	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub
	' End of dispose implementation

	' Start of initialize implementation
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' Reloads the transaction when none is set or when the current one came from the slot, so
		' a newer slot value is picked up. For example, after Transaction = tx the flag is False
		' and tx is kept.
		If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
			' Assigning through the property clears daTransactionFromSlot, so the next line must
			' follow it to mark the value as slot-sourced.
			Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
		' End of initialize implementation
	End Sub
End Class
