''' <summary>
''' Reads and deletes iItemCheckOut rows. Every public call starts with init_reader, which releases
''' the reader, connection and data store of the call before, then builds a new data store, so an
''' instance holds at most one open reader.
''' </summary>
Public Class iItemCheckOutDataReader
	Implements IDisposable
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String

	''' <summary>
	''' Runs before every query and delete. It first tears down whatever the last call left open,
	''' then sets the transaction, and only then builds the data store. The store is created after
	''' Initialize so that it is built once the transaction for this call has been chosen.
	''' </summary>
	Private Sub init_reader()
		' Dispose does its work only while m_Disposed is False. If the caller already disposed
		' this instance, this call does nothing and the old store stays released.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		' Init Section
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' m_Closed is left True so that a Dispose after a delete, which never opens a reader, does
		' not close the reader field again. Each Open method sets it to False once it starts a
		' reader.
		m_Disposed = False
		m_Closed = True
	End Sub

	''' <summary>
	''' Passed to GetReadWriteConnection on every query and delete, so a transaction set here
	''' applies to all later calls on this instance.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag stops Initialize from replacing this value with the thread slot's.
			' Setting Nothing still makes the next call read the slot again, because Initialize
			' also checks for Nothing.
			daTransactionFromSlot = False
		End Set
	End Property
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmiItemCheckOutSelect11 As Deklarit.Data.ReadWriteCommand
	Private iItemCheckOutSelect11 As System.Data.IDataReader
	''' <summary>
	''' Returns every row of the table. The reader is also kept in iItemCheckOutSelect11, so calling
	''' any other method on this instance closes it, and the caller must finish reading first.
	''' </summary>
	Public Function Open() As System.Data.IDataReader
		init_reader()
		' Marks a reader as live so that Dispose will close it. This is set before the reader
		' exists; Dispose also checks the field for Nothing.
		m_Closed = False

		' Takes the connection from the new store together with the current transaction, so the
		' query runs inside that transaction when one is set.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK is a SQL Server hint that reads without shared locks, so rows that another
		' transaction has not committed can appear. ORDER BY returns the rows by ascending
		' ItemCheckOutID.
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) ORDER BY TM1.[ItemCheckOutID] ", False)
		' The configured reader behavior is used only when there is no transaction. With a
		' transaction, CommandBehavior.Default is passed instead.
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Same steps as Open, but only rows whose ItemCheckOutID equals the argument come back. An ID
	''' with no rows gives an empty reader.
	''' </summary>
	Public Function OpenByItemCheckOutID(ByVal itemCheckOutID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[ItemCheckOutID] = @ItemCheckOutID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			' The parameter is added only when the command comes back with none, so a command that
			' already holds it does not get a second one.
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
		End If
		' The value is always written to position 0, the single parameter of this statement.
		cmiItemCheckOutSelect11.SetParameter(0, itemCheckOutID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on LocationID, using the same connection, parameter and reader steps as
	''' OpenByItemCheckOutID.
	''' </summary>
	Public Function OpenByLocationID(ByVal locationID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[LocationID] = @LocationID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, locationID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on ItemID. The rows still come sorted by ItemCheckOutID, not by ItemID.
	''' </summary>
	Public Function OpenByItemID(ByVal itemID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, itemID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on PalletID, following the same steps as OpenByItemCheckOutID.
	''' </summary>
	Public Function OpenByPalletID(ByVal palletID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[PalletID] = @PalletID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, palletID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on LotID, following the same steps as OpenByItemCheckOutID.
	''' </summary>
	Public Function OpenByLotID(ByVal lotID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[LotID] = @LotID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, lotID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on ContactID, following the same steps as OpenByItemCheckOutID.
	''' </summary>
	Public Function OpenByContactID(ByVal contactID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, contactID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function

	''' <summary>
	''' Filters on JobID. This is the last of the filtered readers; each one replaces the reader of
	''' the call before.
	''' </summary>
	Public Function OpenByJobID(ByVal jobID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect11 = connDefault.GetCommand("SELECT TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID] FROM [iItemCheckOut] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[ItemCheckOutID] ", False)
		' Set the Parameters
		If cmiItemCheckOutSelect11.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiItemCheckOutSelect11.SetParameter(0, jobID)
		iItemCheckOutSelect11 = cmiItemCheckOutSelect11.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iItemCheckOutSelect11
	End Function


	''' <summary>
	''' Each delete method keeps its own command field. Only the reader and connection fields are
	''' shared with the queries.
	''' </summary>
	Private cmiItemCheckOutDelete2 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Deletes the rows whose JobID matches. It calls init_reader, but it never sets m_Closed to
	''' False, so a later Dispose closes only the connection and the store.
	''' </summary>
	Public Function DeleteByJobID(ByVal jobID As Int64) As Integer

		init_reader()

		' The 0 is always overwritten by ExecuteStmt. If the statement throws, the exception
		' propagates and nothing is returned.
		Dim res As Integer = 0

		' The delete joins the current transaction when one is set, so it is undone if that
		' transaction rolls back.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete2 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [JobID] = @JobID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete2.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiItemCheckOutDelete2.SetParameter(0, jobID)
		' Returns the count that ExecuteStmt reports for this DELETE.
		res = cmiItemCheckOutDelete2.ExecuteStmt()
		Return res

	End Function

	Private cmiItemCheckOutDelete3 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Same pattern as DeleteByJobID, matching on ContactID.
	''' </summary>
	Public Function DeleteByContactID(ByVal contactID As Int64) As Integer

		init_reader()

		Dim res As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete3 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [ContactID] = @ContactID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete3.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOutDelete3.SetParameter(0, contactID)
		res = cmiItemCheckOutDelete3.ExecuteStmt()
		Return res

	End Function

	Private cmiItemCheckOutDelete4 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Same pattern as DeleteByJobID, matching on LotID.
	''' </summary>
	Public Function DeleteByLotID(ByVal lotID As Int64) As Integer

		init_reader()

		Dim res As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete4 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [LotID] = @LotID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete4.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		cmiItemCheckOutDelete4.SetParameter(0, lotID)
		res = cmiItemCheckOutDelete4.ExecuteStmt()
		Return res

	End Function

	Private cmiItemCheckOutDelete5 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Same pattern as DeleteByJobID, matching on PalletID.
	''' </summary>
	Public Function DeleteByPalletID(ByVal palletID As Int64) As Integer

		init_reader()

		Dim res As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete5 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [PalletID] = @PalletID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete5.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		cmiItemCheckOutDelete5.SetParameter(0, palletID)
		res = cmiItemCheckOutDelete5.ExecuteStmt()
		Return res

	End Function

	Private cmiItemCheckOutDelete6 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Same pattern as DeleteByJobID, matching on ItemID.
	''' </summary>
	Public Function DeleteByItemID(ByVal itemID As Int64) As Integer

		init_reader()

		Dim res As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete6 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [ItemID] = @ItemID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete6.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOutDelete6.SetParameter(0, itemID)
		res = cmiItemCheckOutDelete6.ExecuteStmt()
		Return res

	End Function

	Private cmiItemCheckOutDelete7 As Deklarit.Data.ReadWriteCommand

	''' <summary>
	''' Same pattern as DeleteByJobID, matching on LocationID.
	''' </summary>
	Public Function DeleteByLocationID(ByVal locationID As Int64) As Integer

		init_reader()

		Dim res As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutDelete7 = connDefault.GetCommand("DELETE FROM [iItemCheckOut]  WHERE [LocationID] = @LocationID", False)

		' Set the Parameters
		If cmiItemCheckOutDelete7.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOutDelete7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiItemCheckOutDelete7.SetParameter(0, locationID)
		res = cmiItemCheckOutDelete7.ExecuteStmt()
		Return res

	End Function

	''' <summary>
	''' m_Disposed makes repeated Dispose calls do nothing. m_Closed records whether the current
	''' reader still needs closing.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	''' <summary>
	''' Releases the resources in order: reader, then connection, then store. The nested Finally
	''' blocks make each later step run even if an earlier Close throws.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			' The flag is set before any work is done, so a second call, or a call while this one
			' is failing, does nothing.
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not iItemCheckOutSelect11 Is Nothing Then
					' The flag is set before Close, so the reader is not closed twice if Close
					' throws and Dispose is reached again.
					m_Closed = True
					iItemCheckOutSelect11.Close()
				End If
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					' The store is disposed last, after its connection has been closed.
					If Not dsDefault Is Nothing Then Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Close is the same as Dispose. The instance can still be used afterwards, because the next
	''' public call runs init_reader, which resets both flags and builds a new store.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

	''' <summary>
	''' Called only from Dispose, and only when dsDefault is not Nothing.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets both flags so that the Dispose in init_reader can run again next time, then picks the
	''' transaction for this call.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' The thread's named data slot is read only while no transaction is set explicitly, and
			' again on each call.
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName))
			' The flag is set after the assignment because the Transaction setter clears it.
			' Setting it first would make a slot transaction look explicit, and the slot would
			' never be read again.
			Me.daTransactionFromSlot = True
		End If
	End Sub

End Class
