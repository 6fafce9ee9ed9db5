' Runs a parameterized SELECT on the iInventoryItemTracking table for rows that match a given
' InventoryID and SerialNumber, and returns them as a data reader that can be narrowed by an extra
' filter and sorted by a configurable ORDER BY. Open rebuilds the data store and takes a
' transaction from the thread's named data slot unless one was set through Transaction. It then
' builds the SQL text from the filter and order strings and executes it. This object keeps the
' reader, connection and store until Dispose or Close releases them in that order, and calling
' Open again releases the previous ones first.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections

Imports Deklarit.Data

Public Class vwInventoryItemTrackingByInventoryIDSerialNoDataReader
	Implements IDisposable
#Region " Custom Reader Variables section "

	Dim daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread slot and not the Transaction setter,
	''' so Initialize refreshes it from the slot on each Open.
	''' </summary>
	Dim daTransactionFromSlot As Boolean
	Dim filterCondition, filterString, filterStringCond As String
	Dim orderString, reverseOrderString As String
	Dim orderArray As ArrayList

#End Region

	Sub New()
		Init_order_Iinventoryitemtracking()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

#Region " Generated Reader Variables section "

	Dim scmdbuf As String
	Dim m_WhereString As String
	Dim m_Disposed As Boolean
	Dim m_Closed As Boolean
	Dim dsDefault As Deklarit.Data.DataStore
	Dim connDefault As Deklarit.Data.ReadWriteConnection
	Dim cmiInventoryItemTrackingSelect3 As Deklarit.Data.ReadWriteCommand
	Dim iInventoryItemTrackingSelect3 As System.Data.IDataReader
	''' <summary>
	''' Indexed by the integer value of the Attribute enum, so these entries must stay in the same
	''' order as the enum members.
	''' </summary>
	Shared attributeNames() As String = New String() { _
		"TM1.[InventoryItemTrackingID]", _
		"TM1.[InventoryID]", _
		"TM1.[SerialNumber]", _
		"TM1.[PalletID]", _
		"TM1.[LotID]", _
		"TM1.[DateCode]", _
		"TM1.[Quantity]", _
		"TM1.[CheckOutQuantity]"}

	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), _
												"System.Data.SqlClient", _
												Configuration.ConnectionString, _
												DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Overloads Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get

		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the slot flag makes Initialize keep this transaction and not overwrite it
			' from the thread slot.
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open(longInventoryID As Int64, strSerialNumber As String) As System.Data.IDataReader
		' Dispose sets m_Disposed, and Initialize inside init_reader clears it again, so the new
		' resources can later be disposed normally.
		If dsDefault IsNot Nothing Then
			Dispose()
			iInventoryItemTrackingSelect3 = Nothing
			connDefault = Nothing
		End If
		' init_reader recomputes both order strings, so changes to Order made before Open take
		' effect.
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' The Filter text goes straight in front of the two key conditions. If no filter was set,
		' filterString is Nothing and concatenates as an empty string.
		m_WhereString = " WHERE " + filterString + "  (TM1.[InventoryID] = @longInventoryID) AND (TM1.[SerialNumber] = @strSerialNumber)"
		scmdbuf = String.concat("SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity] FROM [iInventoryItemTracking] TM1", m_WhereString, " ", orderString, "  ")
		cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so it never gets duplicates. Values
		' are then set by position: 0 is the InventoryID and 1 is the SerialNumber.
		If cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", System.Data.DbType.Int64))
			cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", System.Data.DbType.String, 50))
		End If
		cmiInventoryItemTrackingSelect3.SetParameter(0, longInventoryID)
		cmiInventoryItemTrackingSelect3.SetParameter(1, strSerialNumber)
		cmiInventoryItemTrackingSelect3.ErrorMask = cmiInventoryItemTrackingSelect3.ErrorMask Or ErrorMask.NotFound
		' Outside a transaction the configured reader behavior is used, and inside one
		' CommandBehavior.Default is used.
		iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return iInventoryItemTrackingSelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks still close the connection if closing the reader throws,
			' and still dispose the store if closing the connection throws.
			Try
				If iInventoryItemTrackingSelect3 IsNot Nothing Then iInventoryItemTrackingSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					If dsDefault IsNot Nothing Then Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

#End Region

#Region " Default Reader Order Section "

	Public Overloads Property Order As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal value As ArrayList)
			orderArray = value
		End Set
	End Property

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The column text is resolved once, at construction, from attributeNames.
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

	End Class

	''' <summary>
	''' An item whose ascending flag equals AscendingOrder is written plainly, and any other item
	''' gets DESC, so passing False reverses every direction. For example, the default list gives "
	''' ORDER BY  TM1.[InventoryID]" for True and the same text ending in " DESC" for False. An
	''' empty list yields an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim str As String
		Dim strOrderBy As String
		Dim tempOrderAttribute As OrderAttribute

		str = ""
		strOrderBy = ""

		If ListOrder.Count > 0 Then
			strOrderBy = " ORDER BY "
		End If
		For Each tempOrderAttribute In ListOrder
			If tempOrderAttribute.OrderAttributeAscending = AscendingOrder Then
				str = String.concat(str, strOrderBy, " ", tempOrderAttribute.OrderAttributeString)
			Else
				str = String.concat(str, strOrderBy, " ", tempOrderAttribute.OrderAttributeString, " DESC")
			End If
			' Only the first item is preceded by ORDER BY, and each later item is preceded by a
			' comma.
			strOrderBy = ", "
		Next
		Return str
	End Function

#End Region

#Region " Default Reader Filter Section "

	Public Property Filter() As String
		'Description: filter used to select the objects to be processed.
		Get
			Return filterCondition
		End Get
		Set(ByVal value As String)
			filterCondition = value
			' The derived filter string is stored now but is only used at the next Open.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
#End Region

#Region " Generated Default Order Sub-routines section "

	Private Sub Init_order_Iinventoryitemtracking()
		Order = New ArrayList
		Order.Add(New OrderAttribute(Attribute.InventoryID, True))
	End Sub

#End Region

#Region " Generated Default Attribute Names Getter "
	'Description: Returns the column name from its Attribute value
	Public Shared Function GetAttributeName(ByVal attribute As vwInventoryItemTrackingByInventoryIDSerialNoDataReader.Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function
#End Region

#Region " Generated Attributes enum "

	Public Enum Attribute
		InventoryItemTrackingID
		InventoryID
		SerialNumber
		PalletID
		LotID
		DateCode
		Quantity
		CheckOutQuantity
	End Enum
#End Region
#Region " Generated Private Procedures section "

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		' The slot is read when no transaction is set or when the current one came from the slot,
		' so a transaction set through the property is kept across calls to Open.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' The Transaction setter clears daTransactionFromSlot, so the next line must set it
			' back to True. An empty slot leaves Transaction as Nothing.
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
