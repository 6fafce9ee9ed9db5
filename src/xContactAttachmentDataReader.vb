' Reads rows of the xAttachment table, filtered by nothing, attachment ID, contact ID or
' attachment type ID, and deletes rows by contact or attachment type, through a Deklarit DataStore
' on SQL Server. Every Open and Delete method first calls init_reader, which disposes the previous
' store and connection, re-reads the thread-slot transaction unless one was set explicitly, and
' builds a fresh DataStore. Open methods return a live IDataReader on the shared connection, so
' the caller must call Close or Dispose when done; the next Open or Delete on the same instance
' also closes that reader. Delete methods return what ExecuteStmt reports.
Option Explicit On

Imports System
Imports Deklarit.Data

Public Class xContactAttachmentDataReader
	implements IDisposable
	
	Dim daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while daCurrentTransaction came from the thread slot, so Initialize refreshes it on
	''' each call; the Transaction setter clears it so an explicit transaction is kept.
	''' </summary>
	Dim daTransactionFromSlot As Boolean
	Dim scmdbuf As String
	Dim m_Disposed As Boolean
	Dim m_Closed as Boolean
	
	Dim dsDefault As Deklarit.Data.DataStore
	Dim connDefault As Deklarit.Data.ReadWriteConnection
	
	Dim cmxAttachmentSelect7 As Deklarit.Data.ReadWriteCommand
	Dim xAttachmentSelect7 As IDataReader
	
	Dim cmxAttachmentDelete2 As Deklarit.Data.ReadWriteCommand
	
	Dim cmxAttachmentDelete3 As Deklarit.Data.ReadWriteCommand
	
	
	'----------------------------------------------------------------------
	' Strongly-typed generated front end procedures
	'----------------------------------------------------------------------
	
    
    Public Sub New()
        MyBase.New()
    End Sub
	
	Private Sub init_reader()
		' Closes the reader and connection left by a previous call before the store is replaced.
		If dsDefault IsNot Nothing Then Dispose()
		Me.Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = FALSE
		' TRUE so that Dispose after a Delete call does not try to close a reader; Open methods
		' set it FALSE once a reader is about to exist.
		m_Closed = TRUE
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
		Call init_reader()
		m_Closed = FALSE
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID], TM1.[ContactID] FROM [xAttachment] TM1 WITH (NOLOCK) ORDER BY TM1.[AttachmentID] ", false)
		' The configured reader behavior is used only when no transaction is active; inside a
		' transaction CommandBehavior.Default is used instead.
		xAttachmentSelect7 = cmxAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return xAttachmentSelect7
	End Function
	
	Public Function OpenByAttachmentID(ByVal attachmentID As Long) As IDataReader
		Call init_reader()
		m_Closed = FALSE
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID], TM1.[ContactID] FROM [xAttachment] TM1 WITH (NOLOCK) WHERE TM1.[AttachmentID] = @AttachmentID ORDER BY TM1.[AttachmentID] ", false)
		' The parameter is added only when the command has none, so reuse of the same command
		' object never duplicates it; SetParameter(0) then fills that single slot.
		If cmxAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		CType( cmxAttachmentSelect7, Command).SetParameter(0, attachmentID)
		xAttachmentSelect7 = cmxAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return xAttachmentSelect7
	End Function
	
	Public Function OpenByContactID(ByVal contactID As Long) As IDataReader
		Call init_reader()
		m_Closed = FALSE
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID], TM1.[ContactID] FROM [xAttachment] TM1 WITH (NOLOCK) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[AttachmentID] ", false)
		If cmxAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		CType( cmxAttachmentSelect7, Command).SetParameter(0, contactID)
		xAttachmentSelect7 = cmxAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return xAttachmentSelect7
	End Function
	
	Public Function OpenByAttachmentTypeID(ByVal attachmentTypeID As Long) As IDataReader
		Call init_reader()
		m_Closed = FALSE
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentSelect7 = connDefault.GetCommand("SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID], TM1.[ContactID] FROM [xAttachment] TM1 WITH (NOLOCK) WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID ORDER BY TM1.[AttachmentID] ", false)
		If cmxAttachmentSelect7.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		CType( cmxAttachmentSelect7, Command).SetParameter(0, attachmentTypeID)
		xAttachmentSelect7 = cmxAttachmentSelect7.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return xAttachmentSelect7
	End Function
	
	''' <summary>
	''' Leaves m_Closed TRUE and the connection open until Close, Dispose or the next call on this
	''' instance.
	''' </summary>
	Public Function DeleteByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer
		Call init_reader()
		
		Dim rc As Integer = 0
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentDelete2 = connDefault.GetCommand("DELETE FROM [xAttachment]  WHERE [AttachmentTypeID] = @AttachmentTypeID", false)
		If cmxAttachmentDelete2.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		CType( cmxAttachmentDelete2, Command).SetParameter(0, attachmentTypeID)
		rc = cmxAttachmentDelete2.ExecuteStmt()
		
		Return rc
	End Function
	
	Public Function DeleteByContactID(ByVal contactID As Long) As Integer
		Call init_reader()
		
		Dim rc As Integer = 0
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAttachmentDelete3 = connDefault.GetCommand("DELETE FROM [xAttachment]  WHERE [ContactID] = @ContactID", false)
		If cmxAttachmentDelete3.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		CType( cmxAttachmentDelete3, Command).SetParameter(0, contactID)
		rc = cmxAttachmentDelete3.ExecuteStmt()
		
		Return rc
	End Function
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' m_Disposed is set before any cleanup, so a second Dispose or Close does nothing even if
		' the first one threw.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not xAttachmentSelect7 is Nothing Then
					m_Closed = TRUE
					xAttachmentSelect7.Close()
				End If
			Finally
				' The nested Finally blocks close the connection and dispose the store even when
				' closing the reader throws.
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup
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
	
	
	''' <summary>
	''' Resets state for a new call; only reached through init_reader.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = FALSE
		m_Closed = FALSE
		scmdbuf = ""
		' An explicitly set transaction survives across calls, while a slot-derived or missing one
		' is re-read each time; an empty slot leaves Transaction as Nothing.
		If Me.Transaction is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType( System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the assignment because the Transaction setter has just cleared this flag.
			Me.daTransactionFromSlot = True
		End If
	End Sub
	
End Class
