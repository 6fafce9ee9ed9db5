' Opens a forward-only reader over the active iLocation rows whose description contains a search
' text, for callers that stream rows instead of filling a dataset. Open builds the WHERE and ORDER
' BY text from the optional Filter and the Order list on a fresh DataStore and connection, and
' returns the live IDataReader. The reader, the connection and the DataStore stay open until
' Dispose or Close. A second Open first disposes those of the previous one.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports System.Collections
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Exceptions

Public Class vwiLocationDataReader
	Implements IDisposable

#Region "Class Member Declarations"
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' m_Disposed makes Dispose run its closing steps once per Open, and init_reader resets it
	''' after creating a new DataStore.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private lV8striLoc As String
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiLocationSelect3 As ReadWriteCommand
	Private iLocationSelect3 As IDataReader
#End Region

	Public Sub New()
		MyBase.New()
		Init_order_Ilocation()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' Any previous reader, connection and DataStore are released before new ones are made, so an
	''' instance can be reopened. The DataStore is created per Open, not in the constructor.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
#Region "Transaction"
	''' <summary>
	''' Assigning a transaction marks it as explicit, so Initialize no longer replaces it from the
	''' thread slot.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

#End Region
#Region "Open SELECTs"
	''' <summary>
	''' The returned reader depends on this object's connection, so the caller must keep this object
	''' and call Dispose or Close when done reading.
	''' </summary>
	Public Function Open(ByVal striLocationDescription As System.String) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & Me.filterString & "  (TM1.[iLocationDescription] like '%' + @striLocationDescription + '%') AND (TM1.[iLocationIsInactive] = 0)"
		scmdbuf = "SELECT TM1.[iLocationID], TM1.[iLocationDescription], TM1.[iLocationIsInactive] FROM [iLocation] TM1" & m_WhereString & " " & orderString & "  "
		cmiLocationSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmiLocationSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@striLocationDescription", System.Data.DbType.AnsiString, 250))
		End If
		' The trimmed description is padded with "%" to the parameter's declared width of 250
		' before binding.
		lV8striLoc = StringUtil.PadRight(StringUtil.RTrim(striLocationDescription), 250, "%")
		cmiLocationSelect3.SetParameter(0, lV8striLoc)
		cmiLocationSelect3.ErrorMask = cmiLocationSelect3.ErrorMask Or ErrorMask.NoDataException
		' Outside a transaction, the configured ReaderCommandBehavior is used; inside one, the
		' behavior is Default.
		iLocationSelect3 = cmiLocationSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return iLocationSelect3

	End Function
#End Region
#Region "Close"
	''' <summary>
	''' The steps are nested in Finally blocks so the connection is closed and the DataStore
	''' disposed even if closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If iLocationSelect3 IsNot Nothing Then iLocationSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' This is an alias for Dispose, so closing also disposes the reader, the connection and the
	''' DataStore.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub
#End Region

#Region "Sort Order"

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' ListOrder must not be Nothing. Items whose direction equals AscendingOrder are written plain
	''' and the rest get DESC, so passing False reverses every item.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim itemOrder As OrderAttribute
		Dim resultString As String = ""
		Dim orderSep As String = ""
		If ListOrder.Count > 0 Then
			orderSep = " ORDER BY "
		End If
		For Each itemOrder In ListOrder
			If itemOrder.OrderAttributeAscending = AscendingOrder Then
				resultString = resultString & orderSep & " " & itemOrder.OrderAttributeString
			Else
				resultString = resultString & orderSep & " " & itemOrder.OrderAttributeString & " DESC"
			End If
			orderSep = ", "
		Next
		Return resultString
	End Function

#End Region
#Region "Filter"

	''' <summary>
	''' The text returned by QueryHelper.AddFilterString is placed verbatim between " WHERE " and
	''' the fixed conditions in Open; while Filter is unset, it concatenates as an empty string.
	''' </summary>
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

#End Region
#Region "Attributes"

	''' <summary>
	''' This is indexed by the Attribute enum value, so each new enum member needs its column text
	''' at the same position.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[iLocationID]" _
												, "TM1.[iLocationDescription]"}

	Public Enum Attribute
		iLocationID = 0
		iLocationDescription = 1
	End Enum

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	Private Sub Init_order_Ilocation()
		Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As vwiLocationDataReader.Attribute) As String
		Return attributeNames(attribute)
	End Function
#End Region
	''' <summary>
	''' Before the first Open, dsDefault is Nothing, so the check lets Dispose run on an unopened
	''' reader.
	''' </summary>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8striLoc = ""
		' The slot value is read when no transaction is set or the last one also came from the
		' slot. The flag is set after the assignment, because the setter clears it.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub
#Region "ConcurrencyViolationHandler"
#End Region

#Region "CheckNullForeignKeys"

#End Region 'CheckNullForeignKeys

End Class
