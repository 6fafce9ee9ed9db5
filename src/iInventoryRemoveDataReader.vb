' Reads and deletes rows of the iInventoryRemove table through a DataStore built on the SQL Server
' handler. Each Open method and the delete call init_reader first, which disposes any earlier
' store and refreshes the transaction. They then get a connection bound to that transaction and
' run one command. Open methods return a live IDataReader, and the delete returns the value of
' ExecuteStmt. The caller must finish reading before Close or Dispose, which close the reader,
' then the connection, then dispose the store, so one instance holds one open reader at a time.
Imports Deklarit.Data

Public Class iInventoryRemoveDataReader
	Implements IDisposable
	
	Private daCurrentTransaction as IDbTransaction
	''' <summary>
	''' True when the current transaction was read from the thread's named data slot rather than
	''' assigned by a caller; such a transaction is re-read on every open, while a caller-assigned
	''' one is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf as string
	
	Private m_Disposed as Boolean
	Private m_Closed as Boolean
	Private dsDefault as DataStore
	Private connDefault as ReadWriteConnection
	Private cmiInventoryRemoveSelect6 as ReadWriteCommand
	Private iInventoryRemoveSelect6 as IDataReader
	Private cmiInventoryRemoveDelete2 as ReadWriteCommand
	
	Public Sub New()
	End Sub
	
	Private Sub init_reader()
		' Reusing the instance closes the previous reader and connection and disposes the old
		' store before a new one is built.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		
		dsDefault = New DataStore(new Deklarit.Data.SqlServer2005Handler(),"System.Data.SqlClient",Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
		
		m_Disposed = False
		' Marked closed so a Dispose with no reader opened skips closing one; the Open methods set
		' it back to False after this runs.
		m_Closed = True
		
	End Sub
	
	Public Property Transaction() as IDbTransaction
		Get
			return daCurrentTransaction
		End Get
		Set(ByVal value as IDbTransaction)
			daCurrentTransaction = value
			' Marks the transaction as caller-owned, so Initialize will no longer replace it with
			' the slot value.
			daTransactionFromSlot = False
		End Set
	End Property		
	
	Public Function Open() as IDataReader
		init_reader()
		
		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryRemoveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryRemoveID], TM1.[InventoryRemoveDate], TM1.[InventoryRemoveUserName], TM1.[InventoryRemoveQuantity], TM1.[InventoryRemoveFirstName], TM1.[InventoryRemoveLastName], TM1.[InventoryRemoveSiteName], TM1.[InventoryRemoveLocationName], TM1.[InventoryRemoveJobNo], TM1.[InventoryRemoveNote], TM1.[InventoryItemTrackingID] " & _
			"FROM [iInventoryRemove] TM1 WITH (NOLOCK) " & _
			"ORDER BY TM1.[InventoryRemoveID] " _
			, FALSE)
		' With no transaction the configured reader behavior is used; inside a transaction
		' CommandBehavior.Default is used instead.
		iInventoryRemoveSelect6 = cmiInventoryRemoveSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		return iInventoryRemoveSelect6
	End Function
	
	Public Function OpenByInventoryRemoveID(ByVal inventoryRemoveID as Int64) as IDataReader
		init_reader()
		
		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			
		cmiInventoryRemoveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryRemoveID], TM1.[InventoryRemoveDate], TM1.[InventoryRemoveUserName], TM1.[InventoryRemoveQuantity], TM1.[InventoryRemoveFirstName], TM1.[InventoryRemoveLastName], TM1.[InventoryRemoveSiteName], TM1.[InventoryRemoveLocationName], TM1.[InventoryRemoveJobNo], TM1.[InventoryRemoveNote], TM1.[InventoryItemTrackingID] " & _
			"FROM [iInventoryRemove] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[InventoryRemoveID] = @InventoryRemoveID " & _
			"ORDER BY TM1.[InventoryRemoveID] " _
			, FALSE)
		' The parameter is added only when the command has none yet; SetParameter then fills
		' position 0.
		IF cmiInventoryRemoveSelect6.IDbCommand.Parameters.Count = 0 THEN
			cmiInventoryRemoveSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))
		END IF
		cmiInventoryRemoveSelect6.SetParameter(0, inventoryRemoveID)
		
		iInventoryRemoveSelect6 = cmiInventoryRemoveSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		return iInventoryRemoveSelect6
	End Function
	
	Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID as Int64) as IDataReader
		init_reader()
		
		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			
		cmiInventoryRemoveSelect6 = connDefault.GetCommand("SELECT TM1.[InventoryRemoveID], TM1.[InventoryRemoveDate], TM1.[InventoryRemoveUserName], TM1.[InventoryRemoveQuantity], TM1.[InventoryRemoveFirstName], TM1.[InventoryRemoveLastName], TM1.[InventoryRemoveSiteName], TM1.[InventoryRemoveLocationName], TM1.[InventoryRemoveJobNo], TM1.[InventoryRemoveNote], TM1.[InventoryItemTrackingID] " & _
			"FROM [iInventoryRemove] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID " & _
			"ORDER BY TM1.[InventoryRemoveID] " _
			, FALSE)
		IF cmiInventoryRemoveSelect6.IDbCommand.Parameters.Count = 0 THEN
			cmiInventoryRemoveSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		END IF
		cmiInventoryRemoveSelect6.SetParameter(0, inventoryItemTrackingID)
		
		iInventoryRemoveSelect6 = cmiInventoryRemoveSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		return iInventoryRemoveSelect6
	End Function
	
	''' <summary>
	''' Leaves m_Closed as init_reader set it, so a later Dispose closes only the connection and
	''' store.
	''' </summary>
	Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID as Int64) as Integer
		init_reader()
		
		Dim ReturnValue as Integer = 0
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryRemoveDelete2 = connDefault.GetCommand("DELETE FROM [iInventoryRemove] " & _
			" WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID" _
			,FALSE)
		If cmiInventoryRemoveDelete2.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryRemoveDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiInventoryRemoveDelete2.SetParameter(0, inventoryItemTrackingID)
		
		' The value returned is whatever ExecuteStmt reports for this DELETE.
		ReturnValue = cmiInventoryRemoveDelete2.ExecuteStmt()
		return ReturnValue
	End Function
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' The m_Disposed flag makes repeated calls do nothing, and the nested finally blocks still
		' close the connection and dispose the store if closing the reader throws.
		if not m_Disposed then
			
			m_Disposed = True
			
			try
				if not m_Closed AndAlso iInventoryRemoveSelect6 IsNot Nothing then
					m_Closed = True
					iInventoryRemoveSelect6.Close()
				end if
			finally
				try
					If connDefault IsNot Nothing Then connDefault.Close()
				finally
					Cleanup()
				end try
			end try
			
		End If
	End Sub
	
	Public Sub Close()
		' Same effect as Dispose.
		Dispose()
	End Sub
	
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub
	
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		
		scmdbuf = ""
		
		' The slot is read when no transaction is set or the current one came from the slot.
		' Assigning through the property clears the flag, so the next line sets it again.
		If Transaction is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub
End Class
