' Reads rows of the iItemPrice table as forward-only data readers, either all rows, rows for one
' price ID or rows for one item ID, each ordered by ItemPriceID, and deletes the rows for an item.
' Every public call starts with init_reader, which disposes whatever reader, connection and store
' an earlier call left open and then builds a fresh SQL Server DataStore. The returned reader
' belongs to this object and stays usable until Close or Dispose. The transaction comes from the
' Transaction property when one is set explicitly, otherwise from the thread's named data slot.
Option Strict Off
Option Explicit On

Imports Deklarit
Imports Deklarit.Data

Public Class iItemPriceDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was fetched from the thread slot rather than assigned, so
	''' Initialize knows it may replace it on the next call.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' True means there is no open reader for Dispose to close.
	''' </summary>
	Private m_Closed As Boolean

	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection
	Dim cmiItemPriceSelect6 As ReadWriteCommand
	Dim iItemPriceSelect6 As System.Data.IDataReader
	Dim cmiItemPriceDelete2 As ReadWriteCommand

	Private Sub init_reader()
		' Disposing first closes the reader and connection from a previous Open, so one instance
		' holds at most one open reader at a time.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' The Open methods set this back to False, while DeleteByItemID leaves it True because it
		' opens no reader.
		m_Closed = True
	End Sub
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag makes Initialize keep this explicitly assigned transaction instead
			' of overwriting it from the thread slot.
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemPriceSelect6 = connDefault.GetCommand("SELECT TM1.[ItemPriceID], TM1.[ItemPriceEffectiveDate], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5], TM1.[ItemPriceEffective], TM1.[ItemID] FROM [iItemPrice] TM1 WITH (NOLOCK) ORDER BY TM1.[ItemPriceID] ", False)
		' Without a transaction the configured reader behavior is used, and inside a transaction
		' the default behavior is used.
		iItemPriceSelect6 = cmiItemPriceSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Open = iItemPriceSelect6
	End Function

	Public Function OpenByItemPriceID(ByVal itemPriceID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemPriceSelect6 = connDefault.GetCommand("SELECT TM1.[ItemPriceID], TM1.[ItemPriceEffectiveDate], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5], TM1.[ItemPriceEffective], TM1.[ItemID] FROM [iItemPrice] TM1 WITH (NOLOCK) WHERE TM1.[ItemPriceID] = @ItemPriceID ORDER BY TM1.[ItemPriceID] ", False)
		' The parameter is added only when the command has none, so the command never carries a
		' duplicate @ItemPriceID.
		If cmiItemPriceSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiItemPriceSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", System.Data.DbType.Int64))
		End If
		' Position 0 is the single @ItemPriceID parameter added above.
		cmiItemPriceSelect6.SetParameter(0, itemPriceID)
		iItemPriceSelect6 = cmiItemPriceSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		OpenByItemPriceID = iItemPriceSelect6
	End Function

	Public Function OpenByItemID(ByVal itemID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemPriceSelect6 = connDefault.GetCommand("SELECT TM1.[ItemPriceID], TM1.[ItemPriceEffectiveDate], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5], TM1.[ItemPriceEffective], TM1.[ItemID] FROM [iItemPrice] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[ItemPriceID] ", False)
		If cmiItemPriceSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiItemPriceSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		End If
		cmiItemPriceSelect6.SetParameter(0, itemID)
		iItemPriceSelect6 = cmiItemPriceSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		OpenByItemID = iItemPriceSelect6
	End Function

	Public Function DeleteByItemID(ByVal itemID As Int64) As Integer
		init_reader()
		DeleteByItemID = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemPriceDelete2 = connDefault.GetCommand("DELETE FROM [iItemPrice]  WHERE [ItemID] = @ItemID", False)
		If cmiItemPriceDelete2.IDbCommand.Parameters.Count = 0 Then
			cmiItemPriceDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		End If
		cmiItemPriceDelete2.SetParameter(0, itemID)
		' The ExecuteStmt result is returned as is, and the connection stays open until Close or
		' Dispose.
		DeleteByItemID = cmiItemPriceDelete2.ExecuteStmt()
	End Function

	Public Sub Dispose() Implements System.IDisposable.Dispose
		' The flag turns repeated calls into no-ops until init_reader resets it.
		If (Not m_Disposed) Then
			m_Disposed = True
			' Nested Try/Finally blocks make the connection close and the store cleanup run even
			' when closing the reader throws.
			Try
				If Not m_Closed AndAlso iItemPriceSelect6 IsNot Nothing Then
					m_Closed = True
					iItemPriceSelect6.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then
						connDefault.Close()
					End If
				Finally
					If dsDefault IsNot Nothing Then
						Cleanup()
					End If
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Close is an alias for Dispose.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' The transaction is refreshed when none is set, or when the previous one came from the
		' slot, so each call sees the thread's current transaction.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The property setter has just cleared this flag, so it must be set again after the
            ' assignment.
            daTransactionFromSlot = True
		End If
	End Sub

End Class
