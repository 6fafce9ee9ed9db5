' Runs the same filtered, ordered iTempItem-to-iInventoryItemTracking join as the adapter, but
' hands the caller a live IDataReader instead of filling a dataset. Order and Filter are set
' first; Open then resets state, builds a fresh DataStore, resolves the transaction and executes
' one unpaged SELECT. The returned reader stays tied to this object's connection and store, which
' Dispose or Close releases together.
Imports System.Data.Common
Imports Deklarit.Utils
Imports System.Resources
Imports System.Threading

Imports System.Collections
Imports Deklarit.Data
Imports System

Public Class vwTempItemDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	Dim scmdbuf As String
	Private m_WhereString As String

	''' <summary>
	''' Guards Dispose so repeated Close or Dispose calls release resources once; init_reader clears
	''' it for each Open.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Dim dsDefault As DataStore

	Dim connDefault As Deklarit.Data.ReadWriteConnection

	Dim cmiTempItemSelect3 As Deklarit.Data.ReadWriteCommand
	Dim iTempItemSelect3 As IDataReader

	Public Sub New()

		Init_order_Itempitem()
		orderString = vwTempItemDataReader.GetOrderString(Me.Order, True)
		reverseOrderString = vwTempItemDataReader.GetOrderString(Me.Order, False)

	End Sub

	Private Sub init_reader()
		' A second Open releases the previous reader, connection and store first, unless they were
		' already disposed.
		If dsDefault IsNot Nothing Then Dispose()

		Initialize()

		orderString = vwTempItemDataReader.GetOrderString(Me.Order, True)
		reverseOrderString = vwTempItemDataReader.GetOrderString(Me.Order, False)

		' Each Open gets a new store, unlike the adapter, which keeps one from construction.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True

	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		m_WhereString = "" & filterString & "  "

		scmdbuf = "SELECT TM1.[TempItemID], T2.[InventoryID], TM1.[InventoryItemTrackingID], TM1.[QuantitySelected] FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & m_WhereString & " " & orderString & "  "
		cmiTempItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		cmiTempItemSelect3.ErrorMask = (cmiTempItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
		' Evaluated after Initialize, so a transaction picked up from the thread slot decides
		' which command behavior is used.
		iTempItemSelect3 = cmiTempItemSelect3.ExecuteReader(CType(CInt(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
		' Closing the returned reader does not reach connDefault or dsDefault; those are released
		' only by Dispose or Close on this object.
		Return iTempItemSelect3

	End Function

	Public Sub Dispose() Implements System.IDisposable.Dispose

		If Not m_Disposed Then
			m_Disposed = True
			' Nested Finally blocks make the connection close and Cleanup run even if closing the
			' reader throws.
			Try
				If iTempItemSelect3 IsNot Nothing Then iTempItemSelect3.Close()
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

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same construction as the adapter's GetOrderString, but it reads this class's OrderAttribute
	''' items.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim CurrentAttribute As vwTempItemDataReader.OrderAttribute
		Dim sTemp As String = ""
		Dim sOrderBySep As String = ""

		If ListOrder.Count > 0 Then sOrderBySep = " ORDER BY "
		For Each CurrentAttribute In ListOrder
			If CurrentAttribute.OrderAttributeAscending = AscendingOrder Then
				sTemp = sTemp & sOrderBySep & " " & CurrentAttribute.OrderAttributeString
			Else
				sTemp = sTemp & sOrderBySep & " " & CurrentAttribute.OrderAttributeString & " DESC"
			End If
			sOrderBySep = ", "
		Next
		Return (sTemp)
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

	Private Sub Init_order_Itempitem()

		Order = New ArrayList()

	End Sub

	Dim Shared attributeNames() As String = New String() {"TM1.[TempItemID]", "T2.[InventoryID]", "TM1.[InventoryItemTrackingID]", "TM1.[QuantitySelected]"}

	Public Enum Attribute
		TempItemID = 0
		InventoryID = 1
		InventoryItemTrackingID = 2
		QuantitySelected = 3
	End Enum

	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			OrderAttributeString = vwTempItemDataReader.attributeNames(OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			OrderAttributeString = vwTempItemDataReader.attributeNames(OrderAttributeName)
		End Sub

	End Class

	Public Shared Function GetAttributeName(ByVal attr As vwTempItemDataReader.Attribute) As String
		Return attributeNames(attr)
	End Function

	Protected Sub Cleanup()
		' The null check covers Dispose being called before any Open.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		' Same slot rule as the adapter: an explicitly set Transaction is kept; otherwise the
		' thread's named slot is re-read on each Open.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If

	End Sub

End Class
