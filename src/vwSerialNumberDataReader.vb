Imports System.Data.Common
Imports Deklarit.Data


''' <summary>
''' Opens a forward-only reader over iInventoryItemTracking rows with a non-empty SerialNumber,
''' using the same filter text and OrderAttribute ordering scheme as the data adapter. Each Open
''' runs init_reader, which disposes any earlier DataStore and resolves the transaction, taking it
''' from the thread data slot unless a caller set one. It then rebuilds the ORDER BY text from Order
''' and creates a fresh DataStore, after which Open builds the SELECT and returns the reader. Set
''' Filter and Order before calling Open. Dispose or Close closes the reader and the connection and
''' disposes the DataStore.
''' </summary>
Public Class vwSerialNumberDataReader
	Implements IDisposable

#Region "Variables"
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
#End Region

	Public Enum Attribute
		InventoryID = 0
		SerialNumber = 1
	End Enum
	Private Shared attributeNames() As String = {"TM1.[InventoryID]", "TM1.[SerialNumber]"}

#Region "dataAdapter in-line code"
	Dim scmdbuf As String
	Dim m_WhereString As String
#End Region

#Region "Data Helpers Data Code Starts"
	''' <summary>
	''' Makes Dispose run at most once per Open, and init_reader resets it to False.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Dim dsDefault As DataStore
#End Region

#Region "Vars to hold Commands and Readers for each table"
	Dim connDefault As ReadWriteConnection
	Dim cmiInventoryItemTrackingSelect3 As ReadWriteCommand
	Dim iInventoryItemTrackingSelect3 As IDataReader
#End Region

#Region "Constructor"
	Public Sub New()
		'Init_order
		Init_order_Iinventoryitemtracking()

		'make sure that the order default strings are set even if you initialize the class with
		'funtions like Fill and not immediately call the ADO.NET Style sub new class.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		' Reopening first releases the previous reader, connection and DataStore.
		If dsDefault IsNot Nothing Then Dispose()

		Initialize()

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
#End Region

#Region "Data Adapter related Properties"
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
#End Region

	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False ' must be after Initialize

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' The filter text sits directly before the SerialNumber test, as in the adapter.
		m_WhereString = " WHERE " + filterString + "  TM1.[SerialNumber] <> ''"

		scmdbuf = "SELECT TM1.[InventoryItemTrackingID]" + ", TM1.[InventoryID]" + ", TM1.[SerialNumber] " _
					+ "FROM [iInventoryItemTracking] TM1" + m_WhereString + " " + orderString + "  "

		cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)
		cmiInventoryItemTrackingSelect3.ErrorMask = cmiInventoryItemTrackingSelect3.ErrorMask Or ErrorMask.IgnoreNoRecCountErr
		' Without a transaction the command behavior comes from
		' Configuration.ReaderCommandBehavior, and inside a transaction CommandBehavior.Default is
		' used.
		iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, CType(Configuration.ReaderCommandBehavior, Integer), CType(CommandBehavior.Default, Integer)))

		Return iInventoryItemTrackingSelect3
	End Function

	''' <summary>
	''' The nested Try/Finally blocks make sure the connection close and Cleanup still run if
	''' closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If iInventoryItemTrackingSelect3 IsNot Nothing Then iInventoryItemTrackingSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Me.Dispose()
	End Sub

#Region "Order property"
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same ordering rules as the adapter: items whose direction differs from AscendingOrder get
	''' DESC, and an empty list gives an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim sOrderBy As String
		Dim orderAttributeItem As OrderAttribute
		Dim sComma As String
		sOrderBy = ""
		sComma = ""

		If (ListOrder.Count > 0) Then
			sComma = " ORDER BY "
		End If

		For Each orderAttributeItem In ListOrder
			If orderAttributeItem.OrderAttributeAscending = AscendingOrder Then
				sOrderBy = sOrderBy + sComma + " " + orderAttributeItem.OrderAttributeString
			Else
				sOrderBy = sOrderBy + sComma + " " + orderAttributeItem.OrderAttributeString + " DESC"
			End If
			sComma = ", "
		Next
		Return sOrderBy

	End Function
#End Region

#Region "Property to set the filter condition"
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
#End Region

#Region "Order Helper Code"
	Private Sub Init_order_Iinventoryitemtracking()
		Order = New ArrayList()
	End Sub

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = vwSerialNumberDataReader.attributeNames(OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = vwSerialNumberDataReader.attributeNames(OrderAttributeName)
		End Sub
	End Class


	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		Return attributeNames(attributeValue)
	End Function
#End Region

	Protected Sub Cleanup()
		' dsDefault is Nothing when Dispose runs before any Open.
		If dsDefault IsNot Nothing Then dsDefault.Dispose() ' this will dispose all connection objects.
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		m_WhereString = ""

		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' The Transaction setter clears daTransactionFromSlot, so the flag is set back to True
			' afterwards.
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If


	End Sub

End Class
