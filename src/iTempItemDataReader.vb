' Reads and deletes rows of the iTempItem table through a Deklarit data store on SQL Server. Each
' public operation first calls init_reader, which disposes any earlier store and takes the
' transaction from the thread's named data slot unless one was set through Transaction. It then
' builds a fresh DataStore, opens a connection bound to that transaction and runs a fixed SQL
' statement. The Open methods return a live IDataReader that stays open until Close or Dispose, so
' one instance serves one reader at a time.
Imports System
Imports Deklarit
Imports Deklarit.Data
Imports System.Configuration

Public Class iTempItemDataReader
	Implements IDisposable
	' essentially, this is a local transaction object that passes temporarily stores the
	' .Net transaction object, to be used by all operations in this class
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread slot rather than the Transaction
	''' setter, so Initialize reloads it from the slot on every call while an explicitly set
	''' transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmiTempItemSelect6 As Deklarit.Data.ReadWriteCommand
	Private iTempItemSelect6 As System.Data.IDataReader
	Private cmiTempItemDelete2 As Deklarit.Data.ReadWriteCommand

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
		' Each call replaces the store, connection and reader, so the ones from an earlier call
		' are released first.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), _
				"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' True here means no reader exists yet, so a Dispose before any Open skips closing a
		' reader; the Open methods set it back to False.
		m_Closed = True
	End Sub

	' implement the transaction property, 
	' for helping implement transaction-scoped operations
	Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal incomingTransaction As System.Data.IDbTransaction)
            daCurrentTransaction = incomingTransaction
            daTransactionFromSlot = False
        End Set
	End Property		
	
	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				cmiTempItemSelect6 = connDefault.GetCommand( "SELECT TM1.[TempItemID], TM1.[QuantitySelected], TM1.[InventoryItemTrackingID] FROM [iTempItem] TM1 WITH (NOLOCK) ORDER BY TM1.[TempItemID] ", false)
			' Outside a transaction the reader uses the configured behavior; inside one it uses
			' CommandBehavior.Default.
			iTempItemSelect6 = cmiTempItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior , CommandBehavior.Default), Integer))
		Return iTempItemSelect6
	End Function
	Public Function OpenByTempItemID( tempItemID as Long) As System.Data.IDataReader
		init_reader()
		m_Closed = False
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				cmiTempItemSelect6 = connDefault.GetCommand( "SELECT TM1.[TempItemID], TM1.[QuantitySelected], TM1.[InventoryItemTrackingID] FROM [iTempItem] TM1 WITH (NOLOCK) WHERE TM1.[TempItemID] = @TempItemID ORDER BY TM1.[TempItemID] ", false)
				' The parameter is added only when the command has none yet, and index 0 is then
				' filled with the key value.
				if cmiTempItemSelect6.IDbCommand.Parameters.Count = 0 then cmiTempItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
				cmiTempItemSelect6.SetParameter(0, tempItemID)
			iTempItemSelect6 = cmiTempItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior , CommandBehavior.Default), Integer))
		Return iTempItemSelect6
	End Function
	Public Function OpenByInventoryItemTrackingID( inventoryItemTrackingID as Long) As System.Data.IDataReader
		init_reader()
		m_Closed = False
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				cmiTempItemSelect6 = connDefault.GetCommand( "SELECT TM1.[TempItemID], TM1.[QuantitySelected], TM1.[InventoryItemTrackingID] FROM [iTempItem] TM1 WITH (NOLOCK) WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[TempItemID] ", false)
				if cmiTempItemSelect6.IDbCommand.Parameters.Count = 0 then cmiTempItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
				cmiTempItemSelect6.SetParameter(0, inventoryItemTrackingID)
			iTempItemSelect6 = cmiTempItemSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior , CommandBehavior.Default), Integer))
		Return iTempItemSelect6
	End Function
	''' <summary>
	''' Leaves m_Closed True from init_reader, so a later Dispose closes only the connection and
	''' store; it returns whatever ExecuteStmt reports, or 0 if that line is not reached.
	''' </summary>
	Public Function DeleteByInventoryItemTrackingID( inventoryItemTrackingID as Long) As integer
		init_reader()
			Dim numRecords AS Integer = 0
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				cmiTempItemDelete2 = connDefault.GetCommand( "DELETE FROM [iTempItem]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", false)
				if cmiTempItemDelete2.IDbCommand.Parameters.Count = 0 then cmiTempItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
				cmiTempItemDelete2.SetParameter(0, inventoryItemTrackingID)
                numRecords = cmiTempItemDelete2.ExecuteStmt()
        Return numRecords
	End Function


	' this Dispose function releases all un-managed resources--mainly the un-managed database connections.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Repeated Dispose or Close calls do nothing until init_reader clears the flag again.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks make sure the connection close and Cleanup still run when
			' closing the reader throws, and that Cleanup runs when closing the connection throws.
			Try
				If Not m_Closed AndAlso Not iTempItemSelect6 Is Nothing Then
					m_Closed = True
					iTempItemSelect6.Close
				End If
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					If Not dsDefault Is Nothing Then Cleanup()
				End Try
			End Try
		End If	
	End Sub

	' this function is for making it easier to close the data manipulation object
	Public sub Close()
		Me.Dispose()
	End sub

	Protected sub Cleanup()	
		dsDefault.Dispose()
	End Sub

	Private sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' if we are inside a transaction, this reservedDataManipulationObject
		' will automatically be enlisted into the object
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' If the slot holds nothing, Transaction becomes Nothing and commands run without a
			' transaction.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)		
			' Needed after the assignment because the Transaction setter has just cleared this
			' flag.
			daTransactionFromSlot = True
		End If
	End Sub

#Region " Custom Code "

#End Region

End Class
