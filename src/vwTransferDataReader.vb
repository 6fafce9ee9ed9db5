Imports Deklarit.Data

Public Class vwTransferDataReader
	Implements IDisposable

	''' <summary>
	''' Transaction used to get the connection and to choose the reader's command behavior. When it
	''' was never set, or came from the thread slot, Initialize reloads it from the named thread
	''' data slot on every Open.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter,
	''' so a later Open may replace it.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf, m_WhereString As String
	Private m_Disposed, m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiTransferSelect3 As ReadWriteCommand
	Private iTransferSelect3 As IDataReader
	Public Enum Attribute
		TransferID
		InventoryItemTrackingSelect
		InventoryID
		ItemID
		ItemNo
		InventoryItemTrackingID
		SerialNumber
		PalletID
		PalletDescription
		LotID
		LotDescription
		DateCode
		TransferQty
	End Enum
	''' <summary>
	''' Column expressions indexed by the integer value of Attribute, so their order must match the
	''' enum. For example, Attribute.ItemNo (4) maps to "T6.[ItemNo]".
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[TransferID]", "T5.[InventoryItemTrackingSelect]", "T2.[InventoryID]", "T5.[ItemID]", "T6.[ItemNo]", "TM1.[InventoryItemTrackingID]", "T2.[SerialNumber]", "T2.[PalletID]", "T4.[PalletDescription]", "T2.[LotID]", "T3.[LotDescription]", "T2.[DateCode]", "TM1.[TransferQty]"}

	Public Sub New()
		Me.Init_order_Itransfer()

		' Order is still an empty list here, so both strings are empty; Open recomputes them from
		' whatever Order holds at that time.
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	Private Sub init_reader()
		' A repeated Open first closes the previous reader and connection and disposes the old
		' data store. Only then does it build new ones.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()

		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)

		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Each call re-initializes state and rebuilds the SQL from the current Filter and Order. It
	''' returns a live reader that stays usable only until Close or Dispose releases the reader and
	''' connection.
	''' </summary>
	Public Function Open() As System.Data.IDataReader
		init_reader()

		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' The converted filter is appended verbatim. When Filter was never set, filterString is
		' Nothing and the result is just spaces.
		m_WhereString = "" & filterString & "  "

		' Inner joins drop transfers that lack a matching tracking, inventory or item row. Lot and
		' pallet are left joins, so their columns may be null.
		scmdbuf = "SELECT TM1.[TransferID], T5.[InventoryItemTrackingSelect], T2.[InventoryID], T5.[ItemID], T6.[ItemNo], TM1.[InventoryItemTrackingID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], TM1.[TransferQty] FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & m_WhereString & " " & (orderString) & "  "
		cmiTransferSelect3 = connDefault.GetCommand(scmdbuf, False)

		cmiTransferSelect3.ErrorMask = cmiTransferSelect3.ErrorMask Or ErrorMask.NotFound
		' Without a transaction the configured reader behavior applies; inside a transaction the
		' default behavior is used.
		iTransferSelect3 = cmiTransferSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iTransferSelect3
	End Function

	''' <summary>
	''' The nested Try/Finally blocks ensure the connection close and the store cleanup still run if
	''' closing the reader throws. The flag makes repeated calls do nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If iTransferSelect3 IsNot Nothing Then iTransferSelect3.Close()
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

	''' <summary>
	''' With [(ItemNo, ascending), (LotID, descending)] and AscendingOrder True, this gives " ORDER
	''' BY  T6.[ItemNo],  T2.[LotID] DESC". With False, DESC moves to ItemNo instead. An empty list
	''' gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderattr As OrderAttribute
		Dim strResult, strSeparator As String
		strResult = ""
		strSeparator = ""
		If ListOrder.Count > 0 Then
			strSeparator = " ORDER BY "
		End If
		For Each orderattr In ListOrder
			If orderattr.OrderAttributeAscending = AscendingOrder Then
				strResult = strResult & strSeparator & " " & orderattr.OrderAttributeString
			Else
				strResult = strResult & strSeparator & " " & orderattr.OrderAttributeString & " DESC"
			End If
			strSeparator = ", "
		Next
		Return strResult
	End Function

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.GetFilterString(filterCondition)
			filterStringCond = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Itransfer()
        Me.Order = New ArrayList()
	End Sub

	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		Return attributeNames(attributeValue)
	End Function

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		m_WhereString = ""

		' A transaction set explicitly through the property is kept. Otherwise the thread slot's
		' value is taken, which may be Nothing.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' A single sort key. Its column string is resolved once at construction, so changing
	''' OrderAttributeName later does not change the SQL. The one-argument constructor sorts
	''' ascending.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Read at each Open; callers add OrderAttribute items to this list to control row order.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
End Class
