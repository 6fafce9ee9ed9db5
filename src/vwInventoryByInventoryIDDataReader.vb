' Opens a data reader over one inventory row, looked up by inventory ID and joined to its
' location, site and item. Open calls init_reader, which disposes any earlier store, resets state
' through Initialize, rebuilds the order strings from Order and creates a new DataStore. Open then
' builds the SELECT from the join, the filter and the order string, binds the ID and runs it.
' Dispose closes the reader, then the connection, then the store. Order and Filter must be set
' before Open to affect the query.
Imports Deklarit.Data

Public Class vwInventoryByInventoryIDDataReader
	Implements IDisposable
	
	' -- Transaction --------------------------------------------------------------------------------
	
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag makes Initialize keep an explicitly set transaction instead of
			' reloading it from the thread data slot.
			daTransactionFromSlot = False
		End Set
	End Property
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread data slot, so each Open refreshes it
	''' from the slot.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	
	' ======================================================================================== Open
	
	Public Function Open( _
			ByVal longInventoryID As Int64 _
			) As IDataReader
		
		' Resets state and releases any earlier store, so Open can be called again on the same
		' instance.
		init_reader
		
		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		' If Filter was never set, filterString is Nothing, which concatenates as an empty string.
		m_WhereString = " WHERE " & filterString & _
		"  TM1.[InventoryID] = @longInventoryID"
		
		scmdbuf = "SELECT TM1.[InventoryID], TM1.[ItemID], T4.[ItemNo], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], T2.[SiteID], T3.[SiteName], TM1.[LocationID], T2.[LocationName]" & _
	" FROM ((([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID])" & _
		m_WhereString & _
		" " & orderString & _
		"  "
		
		cmiInventorySelect3 = connDefault.GetCommand(scmdbuf, False)
		
		' The parameter is added only when the command has none, so index 0 in SetParameter below
		' refers to it.
		If cmiInventorySelect3.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect3.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@longInventoryID", System.Data.DbType.Int64))
		End If
		
		cmiInventorySelect3.SetParameter(0, longInventoryID)
		' Or-ing keeps the existing error mask bits and adds ReturnNullOnError.
		cmiInventorySelect3.ErrorMask = (cmiInventorySelect3.ErrorMask Or ErrorMask.ReturnNullOnError)
		' Without a transaction the configured reader behaviour is used; inside one,
		' CommandBehavior.Default is used.
		iInventorySelect3 = cmiInventorySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		
		' The returned reader stays owned by this object and is closed by Dispose or Close.
		Return iInventorySelect3
		
	End Function
	
	' ======================================================================================== Dispose
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' The guard makes repeated Dispose or Close calls do nothing; Initialize clears it again
		' on the next Open.
		If m_Disposed Then Exit Sub
		m_Disposed = True
		' Nested Finally blocks make the connection close and Cleanup run even if closing the
		' reader throws.
		Try
			If Not iInventorySelect3 Is Nothing Then iInventorySelect3.Close()
		Finally
			Try
				If Not connDefault Is Nothing Then connDefault.Close()
			Finally
				Cleanup()
			End Try
		End Try
	End Sub
	
	' ========================================================================================== Close
	
	Public Sub Close()
		Dispose()
	End Sub
	
	' ========================================================================================== Order
	
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Example: one InventoryID entry marked ascending gives " ORDER BY  TM1.[InventoryID]" for
	''' True and the same plus " DESC" for False. An empty list gives "", and later entries are
	''' joined with ", ".
	''' </summary>
	Public Shared Function GetOrderString( _
			ByVal ListOrder As ArrayList, _
			ByVal AscendingOrder As Boolean _
			) As String
		Dim OrderArgument As OrderAttribute
		Dim stOrder As String = ""
		Dim stDelim As String = ""
		
		If ListOrder.Count > 0 Then
			stDelim = " ORDER BY "
		End If
		For Each OrderArgument In ListOrder
			' An entry whose flag matches the requested direction is left as is; otherwise DESC is
			' added, so passing False flips every column.
			If OrderArgument.OrderAttributeAscending = AscendingOrder Then
				stOrder = stOrder & stDelim & " " & OrderArgument.OrderAttributeString
			Else
				stOrder = stOrder & stDelim & " " & OrderArgument.OrderAttributeString & " DESC"
			End If
			stDelim = ", "
		Next
		Return stOrder
	End Function
	
	' ========================================================================================== Filter
	
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Open reads filterString directly, so it is recomputed on every assignment.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private filterCondition As String
	Private filterString As String
	
	Private filterStringCond As String
	
	' Init order [Iinventory]
	Private Sub Init_order_Iinventory()
		' The default order is InventoryID ascending, used unless the caller replaces Order.
		Order = New ArrayList()
		Order.Add(New OrderAttribute(Attribute.InventoryID, True))
	End Sub
	
	' ==================================================================================== attributes
	
	Public Enum Attribute
		InventoryID
		ItemID
		ItemNo
		InventoryInStockQty
		InventoryMinStockQty
		InventoryMaxStockQty
		InventoryReorderStockQty
		InventoryPackedQty
		SiteID
		SiteName
		LocationID
		LocationName
	End Enum
	''' <summary>
	''' Entries must follow the Attribute enum order, because GetAttributeName and OrderAttribute
	''' index this array by enum value.
	''' </summary>
	Private Shared attributeNames() As String = New String(11) {"TM1.[InventoryID]", "TM1.[ItemID]", "T4.[ItemNo]", "TM1.[InventoryInStockQty]", "TM1.[InventoryMinStockQty]", "TM1.[InventoryMaxStockQty]", "TM1.[InventoryReorderStockQty]", "TM1.[InventoryPackedQty]", "T2.[SiteID]", "T3.[SiteName]", "TM1.[LocationID]", "T2.[LocationName]"}
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return (attributeNames(attribute))
	End Function
	
	' ------------------------------------------------------------------------------------- Cleanup
	
	Protected Sub Cleanup()
		
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
		
	End Sub
	
	' ---------------------------------------------------------------------------------- Initialize
	
	Private Sub Initialize()
		
		m_Disposed = False
		m_Closed = False
		
		scmdbuf = ""
		m_WhereString = ""
		
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' Assigning through the property clears daTransactionFromSlot, so the flag is set back
			' to True on the next line.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
		
	End Sub
	
	' ---------------------------------------------------------------------------------- Constructor
	
	Public Sub New()
		MyBase.New()
		
		Init_order_Iinventory()
		' init_reader recomputes both strings, so changes to Order after construction still take
		' effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		
	End Sub
	
	Private Sub init_reader()
		' dsDefault exists only after an earlier Open; Dispose closes that reader and connection
		' before new ones are made.
		If Not dsDefault Is Nothing Then Dispose()
		
		Initialize()

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' m_Closed stays True until Open sets it to False after this returns.
		m_Closed = True
	End Sub
	
	Private reverseOrderString As String
	Private orderString As String
	
	Private scmdbuf As String
	Private m_WhereString As String
	Private orderArray As ArrayList
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiInventorySelect3 As ReadWriteCommand
	Private iInventorySelect3 As IDataReader

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The column text is resolved once at construction from attributeNames.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			' Without a direction, the attribute defaults to ascending.
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class
	
End Class
