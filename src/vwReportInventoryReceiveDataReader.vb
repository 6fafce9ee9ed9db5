' Runs a report query over inventory receipts, joined to contacts, item tracking, inventory,
' items, pallets and lots, and returns an open data reader. The query keeps rows whose contact
' last name contains a given text and whose receipt date falls in a given range. Callers may set
' Order (a list of OrderAttribute built from the Attribute enum), Filter and Transaction before
' calling Open. Open rebuilds its state, takes a transaction from the thread slot unless one was
' set through the property, then builds the SQL and executes it. Close or Dispose releases the
' reader, then the connection, then the data store.
Imports System.Threading

Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class vwReportInventoryReceiveDataReader

	Implements System.IDisposable


#Region "Data members"

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction was read from the thread slot, so Initialize reads the slot again
	''' on each Open; the Transaction setter clears it, so a transaction set by the caller is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	Private filterCondition As String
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
	Private cmiInventoryReceiveSelect3 As ReadWriteCommand
	Private iInventoryReceiveSelect3 As IDataReader

	Private lV8strCont As String

#End Region		' Data members

#Region "Constructors"

	Public Sub New()
		MyBase.New()

		Init_order_Iinventoryreceive()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

	End Sub

#End Region ' Constructors


#Region "Private Methods"

	' Init_reader
	'
	Private Sub init_reader()
		' A store left by an earlier Open is released first, along with its reader and connection.
		If dsDefault IsNot Nothing Then Dispose()

		Me.Initialize()

		' The clauses are rebuilt here so that Order changes made after construction take effect.
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)

		Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False

		m_Closed = True

	End Sub

#End Region 'Private Methods

#Region "Public Methods"

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get

		Set(ByVal Value As IDbTransaction)

			daCurrentTransaction = Value

			daTransactionFromSlot = False
		End Set
	End Property
	' Open
	'
	Public Function Open(ByVal strContact As String, ByVal dFromDate As Date, ByVal dToDate As Date) As IDataReader

		init_reader()

		m_Closed = False

		' The connection is tied to the current transaction, which may be Nothing.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' filterString is placed directly before the fixed conditions, so a non-empty filter must
		' read as a valid prefix of them. Both date bounds are inclusive, and the contact name is
		' wrapped in '%' for a substring match.
		m_WhereString = " WHERE " + filterString + "  (T2.[ContactLastName] like '%' + @strContact + '%') AND (TM1.[InventoryReceiveDate] >= @dFromDate) AND (TM1.[InventoryReceiveDate] <= @dToDate)"

		' Inner joins drop receipts that lack a contact, tracking row, inventory row or item;
		' pallet and lot are left-joined, so their descriptions may be null.
		scmdbuf = "SELECT TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], T5.[ItemNo], T5.[ItemAltNo], T3.[SerialNumber], T6.[PalletDescription], T7.[LotDescription], T3.[DateCode], TM1.[InventoryReceiveQty], TM1.[InventoryReceiveNote], TM1.[ContactID], TM1.[InventoryItemTrackingID], T3.[InventoryID], T4.[ItemID], T3.[PalletID], T3.[LotID], T2.[ContactLastName] FROM (((((([iInventoryReceive] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 ON T7.[LotID] = T3.[LotID])" + m_WhereString + " " + orderString + "  "

		cmiInventoryReceiveSelect3 = connDefault.GetCommand(scmdbuf, False)

		' Parameters are added only when the command has none, so a command that already carries
		' them is not given duplicates.
		If cmiInventoryReceiveSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryReceiveSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strContact", DbType.AnsiString, 50))
			cmiInventoryReceiveSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dFromDate", DbType.Date))
			cmiInventoryReceiveSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dToDate", DbType.Date))
		End If

		' Example: "Smith " becomes "Smith" followed by 45 '%' characters, 50 in all, which fits
		' the 50-character parameter; extra wildcards still match any text.
		lV8strCont = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strContact), 50, "%")

		cmiInventoryReceiveSelect3.SetParameter(0, lV8strCont)
		cmiInventoryReceiveSelect3.SetParameterDateObject(1, dFromDate)
		cmiInventoryReceiveSelect3.SetParameterDateObject(2, dToDate)

		cmiInventoryReceiveSelect3.ErrorMask = cmiInventoryReceiveSelect3.ErrorMask Or ErrorMask.NotFound
		' Outside a transaction the configured reader behavior is used; inside one, Default is
		' used.
		iInventoryReceiveSelect3 = cmiInventoryReceiveSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

		' The caller must call Close or Dispose after reading to release the reader, connection
		' and store.
		Return iInventoryReceiveSelect3

	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes repeated calls do nothing until the next Open resets it.
		If Not (m_Disposed) Then
			m_Disposed = True

			' Dispose of unmanaged resources.
			Try

				' Assure that the Command is closed
				If iInventoryReceiveSelect3 IsNot Nothing Then iInventoryReceiveSelect3.Close()

			Finally
				' Nested Finally blocks close the connection and dispose the store even if closing
				' the reader throws.
				Try

					' Assure that the Connection used for query is closed.
					If connDefault IsNot Nothing Then connDefault.Close()

				Finally
					' Cleanup others unmanaged resources.
					' closes Datastore that destroys ByteDefaultStore connections
					Me.Cleanup()
				End Try
			End Try
		End If
	End Sub


	Public Sub Close()

		Me.Dispose()

	End Sub


	' Order property
	'
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get

		Set(ByVal Value As ArrayList)

			orderArray = Value

		End Set
	End Property

	' GetOrderString Method
	'
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim lOrderString As String
		lOrderString = ""

		Dim separator As String
		separator = ""

		' An empty list yields an empty string, so no ORDER BY is added. Example: ItemNo ascending
		' and DateCode descending with AscendingOrder True give " ORDER BY  T5.[ItemNo],
		' T3.[DateCode] DESC"; with False each direction flips.
		If ListOrder.Count > 0 Then
			separator = " ORDER BY "
		End If

		Dim CurrentAttribute As OrderAttribute
		Dim attributesEnumerator As IEnumerator = ListOrder.GetEnumerator


		While attributesEnumerator.MoveNext

			CurrentAttribute = CType(attributesEnumerator.Current, OrderAttribute)

			If CurrentAttribute.OrderAttributeAscending = AscendingOrder Then

				lOrderString = lOrderString & separator & " " & CurrentAttribute.OrderAttributeString

			Else

				lOrderString = lOrderString & separator & " " & CurrentAttribute.OrderAttributeString & " DESC"

			End If

			separator = ", "

		End While

		Return lOrderString

	End Function

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get

		' Set StringFilter and append FilaCondition and UserCriteria
		Set(ByVal Value As String)

			filterCondition = Value
			' Open reads filterString, so Filter must be set before Open to apply.
			filterString = QueryHelper.AddFilterString(filterCondition)

		End Set
	End Property


	' Init Iinventoryreceive
	'
	Private Sub Init_order_Iinventoryreceive()
		Order = New ArrayList
	End Sub

	Public Class OrderAttribute
		Public OrderAttributeName As vwReportInventoryReceiveDataReader.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As vwReportInventoryReceiveDataReader.Attribute, ByVal orderAttributeAscending As Boolean)

			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The enum value indexes attributeNames, so the two must stay in the same order.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

		End Sub

		Public Sub New(ByVal orderAttributeName As vwReportInventoryReceiveDataReader.Attribute)

			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

		End Sub

	End Class

	''' <summary>
	''' Column expressions in Attribute enum order, matching the first ten selected columns.
	''' </summary>
	Private Shared attributeNames() As String = _
	 {"TM1.[InventoryReceiveID]", "TM1.[InventoryReceiveDate]", "T5.[ItemNo]", "T5.[ItemAltNo]", "T3.[SerialNumber]", "T6.[PalletDescription]", "T7.[LotDescription]", "T3.[DateCode]", "TM1.[InventoryReceiveQty]", "TM1.[InventoryReceiveNote]"}

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

		Return attributeNames(attribute)

	End Function

	Protected Sub Cleanup()

		If dsDefault IsNot Nothing Then dsDefault.Dispose()

	End Sub


	' Initialize()
	'
	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strCont = ""

		' Calling the Transaction setter clears the flag, so the flag is set True afterwards to
		' mark the value as taken from the slot.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If

	End Sub

#End Region 'Public Methods	

#Region "Public Types"
   
''' <summary>
''' Each value is an index into attributeNames; adding a value requires a matching array entry.
''' </summary>
Public Enum Attribute

		  InventoryReceiveID
		  InventoryReceiveDate
		  ItemNo
		  ItemAltNo
		  SerialNumber
		  PalletDescription
		  LotDescription
		  DateCode
		  InventoryReceiveQty
		  InventoryReceiveNote

End Enum
   
#End Region 'Public Types	
   
 End Class
