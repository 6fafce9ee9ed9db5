' Reads rows of the iStockTakeLevel table and deletes them by inventory, through a Deklarit
' DataStore. Each Open method and DeleteByInventoryID first calls init_reader, which disposes any
' earlier store, picks the transaction and builds a fresh DataStore. It then gets a connection
' bound to that transaction and runs one SQL statement, returning the live reader or the
' ExecuteStmt result. Callers must Close or Dispose afterwards to release the reader, connection
' and store.
Imports System.Data.SqlTypes
Imports Deklarit.Data
Imports System.Threading


Public Class iStockTakeLevelDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction was taken from the thread data slot, so Initialize refreshes it on
	''' every call. A transaction assigned through the property clears it and is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	Private scmdbuf As String

	Private Sub init_reader()
		' Releases the previous call's connection and store before a new query on the same object.
		' This does nothing if they were already disposed.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		Me.dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Me.m_Disposed = False
		' Closed means there is no reader to close yet. The Open methods set it to False after
		' this, but DeleteByInventoryID leaves it True, so Dispose skips the reader for deletes.
		Me.m_Closed = True
	End Sub

	Public Sub New()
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

	Public Function Open() As System.Data.IDataReader
		Me.init_reader()

		Me.m_Closed = False

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.cmiStockTakeLevelSelect6 = Me.connDefault.GetCommand("SELECT TM1.[StockTakeLevelID], TM1.[StockTakeLevelPrevious], TM1.[StockTakeLevelCurrent], TM1.[StockTakeLevelDateStamp], TM1.[InventoryID] FROM [iStockTakeLevel] TM1 WITH (NOLOCK) ORDER BY TM1.[StockTakeLevelID] ", False)
		' The configured reader behavior is used only when no transaction is attached. Inside a
		' transaction it falls back to CommandBehavior.Default.
		Me.iStockTakeLevelSelect6 = Me.cmiStockTakeLevelSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return Me.iStockTakeLevelSelect6
	End Function
	Public Function OpenByStockTakeLevelID(ByVal stockTakeLevelID As Int64) As System.Data.IDataReader
		Me.init_reader()

		Me.m_Closed = False

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.cmiStockTakeLevelSelect6 = Me.connDefault.GetCommand("SELECT TM1.[StockTakeLevelID], TM1.[StockTakeLevelPrevious], TM1.[StockTakeLevelCurrent], TM1.[StockTakeLevelDateStamp], TM1.[InventoryID] FROM [iStockTakeLevel] TM1 WITH (NOLOCK) WHERE TM1.[StockTakeLevelID] = @StockTakeLevelID ORDER BY TM1.[StockTakeLevelID] ", False)
			' The parameter is added only if the command has none, so a command that already
			' carries it gets no duplicate. Its value is then set at index 0.
			If (Me.cmiStockTakeLevelSelect6.IDbCommand.Parameters.Count = 0) Then
				Me.cmiStockTakeLevelSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StockTakeLevelID", System.Data.DbType.Int64))
			End If
			Me.cmiStockTakeLevelSelect6.SetParameter(0, stockTakeLevelID)
		Me.iStockTakeLevelSelect6 = Me.cmiStockTakeLevelSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return Me.iStockTakeLevelSelect6
	End Function
	Public Function OpenByInventoryID(ByVal inventoryID As Int64) As System.Data.IDataReader
		Me.init_reader()

		Me.m_Closed = False

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.cmiStockTakeLevelSelect6 = Me.connDefault.GetCommand("SELECT TM1.[StockTakeLevelID], TM1.[StockTakeLevelPrevious], TM1.[StockTakeLevelCurrent], TM1.[StockTakeLevelDateStamp], TM1.[InventoryID] FROM [iStockTakeLevel] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[StockTakeLevelID] ", False)
			If (Me.cmiStockTakeLevelSelect6.IDbCommand.Parameters.Count = 0) Then
				Me.cmiStockTakeLevelSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
			End If
			Me.cmiStockTakeLevelSelect6.SetParameter(0, inventoryID)
		Me.iStockTakeLevelSelect6 = Me.cmiStockTakeLevelSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return Me.iStockTakeLevelSelect6
	End Function

	Public Function DeleteByInventoryID(ByVal inventoryID As Int64) As Integer
		Me.init_reader()
		Dim intResult As Integer = 0

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Removes every stock-take row of the inventory in one statement, with no transaction of
		' its own beyond daCurrentTransaction.
		Me.cmiStockTakeLevelDelete2 = Me.connDefault.GetCommand("DELETE FROM [iStockTakeLevel]  WHERE [InventoryID] = @InventoryID", False)
			If (Me.cmiStockTakeLevelDelete2.IDbCommand.Parameters.Count = 0) Then
				Me.cmiStockTakeLevelDelete2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
			End If
			Me.cmiStockTakeLevelDelete2.SetParameter(0, inventoryID)
		intResult = Me.cmiStockTakeLevelDelete2.ExecuteStmt()

		Return intResult
	End Function

	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection

	Dim cmiStockTakeLevelSelect6 As ReadWriteCommand
	Dim iStockTakeLevelSelect6 As IDataReader

	Dim cmiStockTakeLevelDelete2 As ReadWriteCommand

	''' <summary>
	''' m_Disposed is set first, so repeated calls do nothing. The nested Finally blocks still close
	''' the connection and dispose the store if closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If (Not Me.m_Disposed) Then
			Me.m_Disposed = True
			Try
				If ((Not Me.m_Closed) AndAlso (Not Me.iStockTakeLevelSelect6 Is Nothing)) Then
					Me.m_Closed = True
					Me.iStockTakeLevelSelect6.Close()
				End If

			Finally
				Try
					If (Not Me.connDefault Is Nothing) Then
						Me.connDefault.Close()
					End If

				Finally
					Me.Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Close and Dispose are the same. After either, the next Open call builds a new store.
	''' </summary>
	Public Sub Close()
		Me.Dispose()
	End Sub

	Private m_Closed As Boolean
	Private m_Disposed As Boolean

	Protected Sub Cleanup()
		If (Not Me.dsDefault Is Nothing) Then
			Me.dsDefault.Dispose()
		End If
	End Sub

	Private Sub Initialize()
		Me.m_Disposed = False
		Me.m_Closed = False
		scmdbuf = ""
		' Reloads from the named thread slot when no transaction was set or the current one came
		' from the slot. Assigning the property resets daTransactionFromSlot to False, so the flag
		' must be set True only after the assignment.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

End Class
