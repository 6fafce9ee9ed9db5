' Runs a SQL Server query that returns the inventory item tracking rows for one InventoryID, with
' lot and pallet descriptions taken from left joins, and hands back the open IDataReader. The
' constructor sets a default ordering. Filter and Order can be changed before Open. Each Open
' rebuilds the data store, picks up a transaction, assembles the SELECT with its WHERE and ORDER
' BY clauses, and executes it. Dispose or Close then closes the reader, then the connection, then
' disposes the data store, so the returned reader is only usable until then.
Imports Deklarit.Data

Public Class vwInventoryItemTrackingByInventoryIDDataReader
	Implements IDisposable

#Region "Member variables"
	' Execution state management
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread's named data slot rather than through
	''' the Transaction setter. Initialize re-reads the slot only when this is True or no
	''' transaction is set, so an explicitly assigned transaction is kept across Opens.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' Built from Filter and pasted directly before the InventoryID condition in the WHERE clause.
	''' It stays Nothing until Filter is set, and Nothing concatenates as an empty string.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_WhereString As String

	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiInventoryItemTrackingSelect3 As ReadWriteCommand
	Private iInventoryItemTrackingSelect3 As IDataReader
#End Region

	' Class enumeration to reference a Column from its name
#Region "Attribute enum"
	Public Enum Attribute As Integer
		InventoryItemTrackingID = 0
		InventoryID = 1
		Quantity = 2
		SerialNumber = 3
		PalletID = 4
		PalletDescription = 5
		LotID = 6
		LotDescription = 7
		DateCode = 8
		CheckOutQuantity = 9
	End Enum
#End Region

	' Class constants for Columns
#Region "Constants for attributes names"
	''' <summary>
	''' Indexed by the Attribute enum value, so the order must match the enum. For example,
	''' Attribute.LotDescription (7) gives "T2.[LotDescription]", a column of the joined lot table.
	''' </summary>
	Private Shared attributeNames() As String = { _
	  "TM1.[InventoryItemTrackingID]", _
	  "TM1.[InventoryID]", _
	  "TM1.[Quantity]", _
	  "TM1.[SerialNumber]", _
	  "TM1.[PalletID]", _
	  "T3.[PalletDescription]", _
	  "TM1.[LotID]", _
	  "T2.[LotDescription]", _
	  "TM1.[DateCode]", _
	  "TM1.[CheckOutQuantity]"}
#End Region

#Region "Order Classes"
	Public Class OrderAttribute
		' Columns
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		' Constructors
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
#End Region

#Region "Constructor"
	Public Sub New()
		Init_order_Iinventoryitemtracking()
		' init_reader recomputes these strings, so changes to Order made after construction take
		' effect at the next Open.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region

#Region "Methods proper to the class"
	Private Sub init_reader()
		' Releases the reader, connection and store left by an earlier Open. m_Disposed is reset
		' afterwards so the new resources can be disposed too.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Clears the slot flag so Initialize keeps this value. Assigning Nothing still lets
			' Initialize read the thread slot.
			daTransactionFromSlot = False
		End Set
	End Property

#End Region

#Region "Method Open"
	Public Function Open(ByVal longInventoryID As Int64) As IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' With no filter this yields " WHERE   TM1.[InventoryID] = @longInventoryID".
		m_WhereString = " WHERE " & filterString & "  TM1.[InventoryID] = @longInventoryID"

		scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[CheckOutQuantity] FROM (([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID])" _
		 & m_WhereString & " " & orderString & "  "
		cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)
		' Adds the parameter only when the command has none, so a command returned with
		' @longInventoryID already attached is not given a duplicate.
		If cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
		End If
		cmiInventoryItemTrackingSelect3.SetParameter(0, longInventoryID)
		cmiInventoryItemTrackingSelect3.ErrorMask = cmiInventoryItemTrackingSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
		' Outside a transaction the configured reader behavior applies; inside one, Default is
		' used. IIf returns Object, hence the CInt and CType.
		iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
		Return iInventoryItemTrackingSelect3
	End Function
#End Region

#Region "Methods Dispose and Close"
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' Makes repeated Dispose or Close calls do nothing until init_reader resets the flag.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks close the connection even if closing the reader throws,
			' and run Cleanup even if closing the connection throws.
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
		Dispose()
	End Sub
#End Region

#Region "Method GetOrderString and Order Property"
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Puts " ORDER BY " before the first entry and ", " between entries. An entry whose direction
	''' equals AscendingOrder gets no suffix, and the rest get DESC. For the default list, True
	''' gives " ORDER BY  TM1.[InventoryID]" and False appends " DESC". An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderAttr As OrderAttribute
		Dim resultString As String = ""
		Dim comma As String = ""

		If ListOrder.Count > 0 Then comma = " ORDER BY "
		For Each orderAttr In ListOrder
			If orderAttr.OrderAttributeAscending = AscendingOrder Then
				resultString += comma + " " + orderAttr.OrderAttributeString
			Else
				resultString += comma + " " + orderAttr.OrderAttributeString + " DESC"
			End If
			comma = ", "
		Next

		Return resultString
	End Function
#End Region

#Region "Property Filter"
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Recomputed on every assignment, so the clause always matches the latest condition.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
#End Region

#Region "Method Init_order_Iinventoryitemtracking"
	Private Sub Init_order_Iinventoryitemtracking()
		Order = New ArrayList()

		' The default ordering is a single ascending sort on InventoryID.
		Order.Add(New OrderAttribute(Attribute.InventoryID, True))

	End Sub
#End Region

#Region "GetAttributeName Public Function"
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
#End Region

#Region "Private methods"
	' Cleanup method: releases the allocated resources
	Protected Sub Cleanup()
		' dsDefault stays assigned after disposal, so the Dispose call in the next init_reader is
		' a no-op.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	' Initialization private method: sets member variables to
	' defaults
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' If the slot is empty, Transaction becomes Nothing and the flag stays True, so the
			' slot is checked again on the next Open.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
