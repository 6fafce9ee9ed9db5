Option Explicit On
Option Strict On
Imports System
Imports System.Collections
Imports System.Runtime.CompilerServices
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Imports Deklarit.Data

'The [vwInventoryItemTrackingByInventoryItemTrackingIDDataReader] object encapsulates the iInventoryItemTracking object, used to read
'data from the iInventoryItemTracking table without loading the results into memory first.
'It is used as follows:
'Call Open with the desired parameter to execute a SELECT statement and retrieve
'a datareader for that SELECT statement for reading specified data.
'No Save method is provided, as the datareader cannot be used to save data.
'Any errors will throw an exception with the relevant error information
Public Class vwInventoryItemTrackingByInventoryItemTrackingIDDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiInventoryItemTrackingSelect3 As ReadWriteCommand
	Private iInventoryItemTrackingSelect3 As IDataReader
	Private m_WhereString As String
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Public Sub New()
		Init_order_Iinventoryitemtracking()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	'Initialize the new instance as doing complete dispose
	'Set database connection according to transaction
	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	'Get/Set current transaction
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal transaction As IDbTransaction)
			daCurrentTransaction = transaction
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open( ByVal longInventoryItemTrackingID As Long ) As IDataReader
		' Every Open builds a new DataStore and recomputes the ORDER BY strings, so changes made
		' to Order after construction take effect here.
		If dsDefault IsNot Nothing Then Dispose()
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' filterString sits directly before the ID condition with no connector of its own, so it
		' must be empty or end with one.
		m_WhereString = " WHERE " & filterString & "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"
		scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode] FROM [iInventoryItemTracking] TM1" & m_WhereString & " " & orderString & "  "
		cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only when the command has none, so a command that already carries
		' it does not get a second one; SetParameter(0) relies on it being first.
		If cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID",DbType.Int64))
		End If
		cmiInventoryItemTrackingSelect3.SetParameter( 0, longInventoryItemTrackingID )
		' ThrowException is added so that command errors surface as exceptions.
		cmiInventoryItemTrackingSelect3.ErrorMask = cmiInventoryItemTrackingSelect3.ErrorMask Or ErrorMask.ThrowException
		' Outside a transaction the configured reader behavior applies; inside one
		' CommandBehavior.Default is forced, so the configured behavior is never applied to the
		' transaction's connection.
		iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iInventoryItemTrackingSelect3
	End Function

	'Implement IDisposable. Do not make this method virtual!
	'A derived class should not be able to override this method.
	Sub Dispose() Implements IDisposable.Dispose
		' Only the first call does any work. The nested Finally blocks still close the connection
		' and dispose the store when closing the reader throws.
		If Not m_Disposed Then
			'Dispose of resources held by this instance
			m_Disposed = True

			Try
				If iInventoryItemTrackingSelect3 IsNot Nothing Then iInventoryItemTrackingSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					cleanup()
				End Try
			End Try
		End If
	End Sub

	'Close this data reader
	Public Sub Close()
		Dispose()
	End Sub

	'Get/Set order array
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal arrayOrder As ArrayList)
			orderArray = arrayOrder
		End Set
	End Property

	'Get the ORDER BY part of a SQL statement
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim s As String = ""
		Dim sSeparator As String = ""
		If ListOrder.Count > 0 Then
			sSeparator = " ORDER BY "
		End If

		Dim orderAttribute As OrderAttribute
		For Each orderAttribute In ListOrder
			' With AscendingOrder False every attribute is inverted. For example, the default
			' order gives " ORDER BY  TM1.[InventoryItemTrackingID]" for True and the same with "
			' DESC" for False. An empty list gives "".
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				s &= sSeparator & " " & orderAttribute.OrderAttributeString
			Else
				s &= sSeparator & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			sSeparator = ", "
		Next
		Return s
	End Function

	'Get/Set current filter
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal strFilter As String)
			filterCondition = strFilter
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	'Initialize order array for Iinventoryitemtracking
	Private Sub Init_order_Iinventoryitemtracking()
		Order = New ArrayList()
		Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, True))
	End Sub


	'Return name of attribute
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' The enum value indexes attributeNames, so the enum members and the array entries must
		' stay in the same order.
		Return attributeNames(CInt(attribute))
	End Function

	'Clean up this data reader
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	'Initialize the new instance as a doing complete dispose
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' An explicitly set transaction wins; otherwise the one stored in the thread's named
			' slot is used.
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub

	'Holds one order attribute, represented as an enum value and an ascending order boolean
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal OrderAttributeName As Attribute, ByVal OrderAttributeAscending As Boolean)
			Me.OrderAttributeName = OrderAttributeName
			Me.OrderAttributeAscending = OrderAttributeAscending
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub

		Public Sub New(ByVal OrderAttributeName As Attribute )
			Me.OrderAttributeName = OrderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
	End Class

	'Enumerations that list the tables and all attributes of the iinventoryitemtracking table
	Public Enum Attribute
		InventoryItemTrackingID
		InventoryID
		Quantity
		CheckOutQuantity
		SerialNumber
		PalletID
		LotID
		DateCode
	End Enum 
	Private Shared ReadOnly attributeNames As String() = { "TM1.[InventoryItemTrackingID]", "TM1.[InventoryID]", "TM1.[Quantity]", "TM1.[CheckOutQuantity]", "TM1.[SerialNumber]", "TM1.[PalletID]", "TM1.[LotID]", "TM1.[DateCode]" }
End Class 
