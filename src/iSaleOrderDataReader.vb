' Reads rows of the iSaleOrder table through a Deklarit DataStore and can delete rows by customer
' company ID. Reads return either all rows or rows filtered by sale order ID or customer company
' ID. Every public operation first calls init_reader, which releases any earlier reader,
' connection and store, takes the current thread's transaction when none was set explicitly, and
' builds a fresh DataStore. The Open methods return a live IDataReader that uses this object's
' connection, so the caller must call Close or Dispose when done. Any later call on the same
' instance releases the earlier reader.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Public Class iSaleOrderDataReader
	Implements IDisposable

	'local transaction
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter; Initialize then reloads it from the slot on every call.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiSaleOrderSelect6 As ReadWriteCommand
	Private iSaleOrderSelect6 As IDataReader
	Private cmiSaleOrderDelete2 As ReadWriteCommand

	Public Sub New()
	End Sub

	Private Sub init_reader()
		 ' When the instance is reused, this releases the previous reader, connection and store
		 ' before a new store replaces dsDefault.
		 If Not dsDefault Is Nothing Then Dispose()
		 Initialize()

		 dsDefault = New DataStore(New SqlServer2005Handler, _
		 "System.Data.SqlClient", _
		  Configuration.ConnectionString, _
		  DeklaritTransaction.TransactionSlotName)

		  m_Disposed = false
		  ' Starts as True so that Dispose after DeleteByiCustomerCompanyID does not close a
		  ' reader left over from an earlier call; the Open methods set it to False.
		  m_Closed = true
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' An explicitly set transaction is kept by Initialize instead of being replaced from
			' the thread slot.
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As System.Data.IDataReader

		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiSaleOrderSelect6 = connDefault.GetCommand("SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive], TM1.[iCustomerCompanyID] AS iCustomerCompanyID FROM [iSaleOrder] TM1 WITH (NOLOCK) ORDER BY TM1.[SaleOrderID] ", False)
		' With no transaction the configured reader behavior is used; inside a transaction
		' CommandBehavior.Default is used.
		iSaleOrderSelect6 = cmiSaleOrderSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iSaleOrderSelect6

	End Function

	Public Function OpenBySaleOrderID(ByVal saleOrderID As Long) As System.Data.IDataReader

		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiSaleOrderSelect6 = connDefault.GetCommand("SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive], TM1.[iCustomerCompanyID] AS iCustomerCompanyID FROM [iSaleOrder] TM1 WITH (NOLOCK) WHERE TM1.[SaleOrderID] = @SaleOrderID ORDER BY TM1.[SaleOrderID] ", False)
		' The parameter is added only when the command has none, so SetParameter always writes the
		' value at index 0.
		If cmiSaleOrderSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
		End If
		cmiSaleOrderSelect6.SetParameter(0, saleOrderID)
		iSaleOrderSelect6 = cmiSaleOrderSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iSaleOrderSelect6

	End Function

	Public Function OpenByiCustomerCompanyID(ByVal iCustomerCompanyID As Long) As System.Data.IDataReader

		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiSaleOrderSelect6 = connDefault.GetCommand("SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive], TM1.[iCustomerCompanyID] AS iCustomerCompanyID FROM [iSaleOrder] TM1 WITH (NOLOCK) WHERE TM1.[iCustomerCompanyID] = @iCustomerCompanyID ORDER BY TM1.[SaleOrderID] ", False)
		If cmiSaleOrderSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))
		End If
		cmiSaleOrderSelect6.SetParameter(0, iCustomerCompanyID)
		iSaleOrderSelect6 = cmiSaleOrderSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iSaleOrderSelect6

	End Function

	Public Function DeleteByiCustomerCompanyID(ByVal iCustomerCompanyID As Long) As Integer

		' No reader is opened here, so m_Closed stays True and Dispose only closes the connection
		' and store.
		init_reader()
		DeleteByiCustomerCompanyID = 0
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiSaleOrderDelete2 = connDefault.GetCommand("DELETE FROM [iSaleOrder]  WHERE [iCustomerCompanyID] = @iCustomerCompanyID", False)
		If cmiSaleOrderDelete2.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))
		End If
		cmiSaleOrderDelete2.SetParameter(0, iCustomerCompanyID)
		' Returns the count reported by ExecuteStmt; the connection stays open until Close or
		' Dispose.
		DeleteByiCustomerCompanyID = cmiSaleOrderDelete2.ExecuteStmt()
		Return DeleteByiCustomerCompanyID

	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			' Set before any cleanup so that repeated calls, including Close, do nothing.
			m_Disposed = True
			' The nested Finally blocks close the connection even if closing the reader throws,
			' and dispose the store even if closing the connection throws.
			Try
				If Not m_Closed AndAlso Not iSaleOrderSelect6 Is Nothing Then
					m_Closed = True
					iSaleOrderSelect6.Close()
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
		If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Must come after the assignment, because the Transaction setter clears this flag.
			daTransactionFromSlot = True
		End If
	End Sub

End Class
