' Reads rows of the iTempInventoryItemTracking table, either all of them or filtered by either ID
' column, and deletes rows by InventoryItemTrackingID. Every public call first runs init_reader,
' which releases the previous store, connection and reader, picks the transaction, and builds a
' fresh DataStore. Only then does it get a connection and run its command. Open methods leave
' their reader stored and marked open, so Dispose or Close must follow once the caller has
' finished reading.
Option Strict On
Option Explicit On 


''' <summary>
''' Each Open method returns a reader on this object's connection, and the caller ends it by
''' calling Close or Dispose here. A new call first releases the stored reader and connection.
''' </summary>
Public Class iTempInventoryItemTrackingDataReader
       Implements IDisposable

       ''' <summary>
       ''' The transaction passed to the connection. It is Nothing when neither the property nor the
       ''' thread slot supplies one.
       ''' </summary>
       Private daCurrentTransaction As System.Data.IDbTransaction
       ''' <summary>
       ''' True when daCurrentTransaction came from the thread slot. In that case Initialize reads
       ''' the slot again on the next call instead of keeping the old value.
       ''' </summary>
       Private daTransactionFromSlot As Boolean

	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
       Private cmiTempInventoryItemTrackingSelect6 As Deklarit.Data.ReadWriteCommand
	Private iTempInventoryItemTrackingSelect6 As System.Data.IDataReader
       Private cmiTempInventoryItemTrackingDelete2 As Deklarit.Data.ReadWriteCommand


       Public Sub New()
		MyBase.New()
       End Sub

	' Initialization commands for the dataset (shared by all open methods)
	Private Sub init_reader()
		' Dispose does nothing after the first time, because m_Disposed stays True until the line
		' below resets it.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
           dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
           ' Marks the reader as closed so a later Dispose skips the reader field. Open methods
           ' set it back to False; DeleteByInventoryItemTrackingID leaves it True because it opens
           ' no reader.
           m_Closed = True

	End Sub

       Public Property Transaction() As System.Data.IDbTransaction
           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal Value As System.Data.IDbTransaction)
               daCurrentTransaction = Value
               ' Clearing the flag makes Initialize keep this value. Setting Nothing still makes
               ' Initialize fall back to the thread slot.
               daTransactionFromSlot = False
           End Set
       End Property

	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False

           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           '----- SELECT statement for Retrieve iTempInventoryItemTracking object ------
           cmiTempInventoryItemTrackingSelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryItemTrackingID], TM1.[TempInventoryItemTrackingSelected]" & _
               ", TM1.[InventoryItemTrackingID] FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) ORDER BY" & _
               " TM1.[TempInventoryItemTrackingID] ", False)
           ' With no transaction, the command behavior comes from
           ' Configuration.ReaderCommandBehavior; inside a transaction it is
           ' CommandBehavior.Default.
           iTempInventoryItemTrackingSelect6 = cmiTempInventoryItemTrackingSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iTempInventoryItemTrackingSelect6
	End Function

	Public Function OpenByTempInventoryItemTrackingID(ByVal tempInventoryItemTrackingID As Long) As IDataReader
		init_reader()
		m_Closed = False

           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           '----- SELECT statement for Retrieve iTempInventoryItemTracking object ------
           cmiTempInventoryItemTrackingSelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryItemTrackingID], TM1.[TempInventoryItemTrackingSelected]" & _
               ", TM1.[InventoryItemTrackingID] FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) WH" & _
               "ERE TM1.[TempInventoryItemTrackingID] = @TempInventoryItemTrackingID ORDER BY TM1.[" & _
               "TempInventoryItemTrackingID] ", False)
           ' The parameter is added only when the command has none yet, so a command that already
           ' carries one does not get a second.
           If cmiTempInventoryItemTrackingSelect6.IDbCommand.Parameters.Count = 0 Then
               cmiTempInventoryItemTrackingSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))
           End If
           ' Index 0 is the single parameter, which holds the ID to match.
           cmiTempInventoryItemTrackingSelect6.SetParameter(0, tempInventoryItemTrackingID)

           ' The reader stays open on connDefault until Dispose closes the reader and then the
           ' connection.
           iTempInventoryItemTrackingSelect6 = cmiTempInventoryItemTrackingSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iTempInventoryItemTrackingSelect6

	End Function

	Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As IDataReader
		init_reader()
		m_Closed = False

           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           '----- SELECT statement for Retrieve iTempInventoryItemTracking object ------
           cmiTempInventoryItemTrackingSelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryItemTrackingID], TM1.[TempInventoryItemTrackingSelected]" & _
               ", TM1.[InventoryItemTrackingID] FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) WH" & _
               "ERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID ORDER BY TM1.[TempInve" & _
               "ntoryItemTrackingID] ", False)
           If cmiTempInventoryItemTrackingSelect6.IDbCommand.Parameters.Count = 0 Then
               cmiTempInventoryItemTrackingSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
           End If
           cmiTempInventoryItemTrackingSelect6.SetParameter(0, inventoryItemTrackingID)

           iTempInventoryItemTrackingSelect6 = cmiTempInventoryItemTrackingSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iTempInventoryItemTrackingSelect6

	End Function

	Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
		init_reader()
		' rowcount holds the value that ExecuteStmt returns for the DELETE.
		Dim rowcount As Integer = 0

           ' This connection stays open after the delete until Close or Dispose runs, or the next
           ' call's init_reader releases it.
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           '----- SQL statement for Deleting All Items in the iTempInventoryItemTracking by Mutiple criteria
           cmiTempInventoryItemTrackingDelete2 = connDefault.GetCommand("DELETE FROM [iTempInventoryItemTracking] " & _
               " WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
           If cmiTempInventoryItemTrackingDelete2.IDbCommand.Parameters.Count = 0 Then
               cmiTempInventoryItemTrackingDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
           End If
           cmiTempInventoryItemTrackingDelete2.SetParameter(0, inventoryItemTrackingID)
           rowcount = cmiTempInventoryItemTrackingDelete2.ExecuteStmt()
           Return rowcount

	End Function


	' IDisposable
	'Multi-purpose dispose method
	Public Sub Dispose() Implements IDisposable.Dispose
		' Setting m_Disposed first makes repeated Dispose or Close calls do nothing.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks make sure the connection close and Cleanup still run if
			' closing the reader throws.
			Try
				If Not m_Closed AndAlso Not iTempInventoryItemTrackingSelect6 Is Nothing Then
					' m_Closed is set before Close, so a Close that throws is not tried again.
					m_Closed = True
                       iTempInventoryItemTrackingSelect6.Close()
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
           ' dsDefault is disposed but keeps its reference, so the next init_reader sees it and
           ' calls Dispose, which does nothing because m_Disposed is already True.
           If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
           m_Closed = False
		scmdbuf = ""

           ' A transaction set through the property is kept. Otherwise the thread's named slot is
           ' read again on each call.
           If Transaction Is Nothing OrElse daTransactionFromSlot Then
               ' Thread.GetData reads the named slot for the current thread, which is Nothing when
               ' no transaction was stored there.
               Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
               Me.daTransactionFromSlot = True
           End If
	End Sub

End Class
