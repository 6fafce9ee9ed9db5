' Streams the iJobItem rows matching a job id and an item id to the caller as a live IDataReader
' instead of copying them into a dataset. Open first calls init_reader, which releases anything
' left from an earlier Open, settles the transaction through Initialize, recomputes the ORDER BY
' text from Order and creates a fresh DataStore; then it runs the query. The caller reads the
' returned reader and then calls Close or Dispose on this object. That closes the reader, then its
' connection, then the DataStore.
Option Strict Off
Option Explicit On

Imports Deklarit.Data

Public Class vwJobItemByJobIDAndItemIDDataReader
	Implements IDisposable


	' member variables
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot rather than the setter; Initialize then
	''' refreshes it on each Open.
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

	' for Disposable patterns
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	' data base objects
	Dim dsDefault As DataStore


	Dim connDefault As ReadWriteConnection
	Dim cmiJobItemSelect3 As ReadWriteCommand
	Dim iJobItemSelect3 As IDataReader

	' constructors

	Private Sub init_reader()
		' The same object can be opened again: an earlier reader, connection and store are
		' released first, and a new DataStore then replaces the old one.
		If dsDefault IsNot Nothing Then Dispose()
		Me.Initialize()
		' Recomputed on each Open, so changes made to Order after construction apply to this
		' query.
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub


	Public Sub New()
		MyBase.New()
		Me.Init_order_Ijobitem()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	' properties
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open(ByVal longJobID As Int64, ByVal longItemID As Int64) As IDataReader
		Me.init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' The filter text comes before the id conditions; an unset Filter adds nothing.
		m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[JobID] = @longJobID)"
		scmdbuf = "SELECT TM1.[JobItemID], TM1.[JobID], TM1.[JobItemQty], TM1.[ItemID] FROM [iJobItem] TM1" & m_WhereString & " " & orderString & "  "

		cmiJobItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		' select parameters
		If cmiJobItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
			cmiJobItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
		End If
		cmiJobItemSelect3.SetParameter(0, longItemID)
		cmiJobItemSelect3.SetParameter(1, longJobID)
		cmiJobItemSelect3.ErrorMask = cmiJobItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.LockMessage

		' Configuration.ReaderCommandBehavior is used only when there is no transaction; inside a
		' transaction the default behavior applies. The returned reader is the same one that
		' Dispose closes.
		iJobItemSelect3 = cmiJobItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iJobItemSelect3
	End Function

	' functions
	Public Sub Dispose() Implements IDisposable.Dispose
		' Each release step sits in its own Finally, so the connection is still closed and the
		' store disposed when closing the reader throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If iJobItemSelect3 IsNot Nothing Then iJobItemSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Me.Cleanup()
				End Try
			End Try
		End If

	End Sub

	Public Sub Close()
		Dispose()
		Return
	End Sub

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Result As String = ""
		Dim orderString As String = ""
		Dim attributeOrder As vwJobItemByJobIDAndItemIDDataReader.OrderAttribute

		If (ListOrder.Count > 0) Then
			orderString = " ORDER BY "
		End If
		For Each attributeOrder In ListOrder
			If (attributeOrder.OrderAttributeAscending = AscendingOrder) Then
				Result = Result & orderString & " " & attributeOrder.OrderAttributeString
			Else
				Result = Result & orderString & " " & attributeOrder.OrderAttributeString & " DESC"
			End If
			orderString = ", "
		Next

		GetOrderString = Result
	End Function

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	' cleanup
	Protected Sub Cleanup()
		' dsDefault exists only after the first Open, so disposing before any Open skips this
		' step.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	' Support for Initialize
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		' The slot is also read again whenever the current transaction came from it, so a changed
		' slot value takes effect on the next Open.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
			System.Data.IDbTransaction)
			Me.daTransactionFromSlot = True
		End If

	End Sub
	'order initialization Ijobitem
	Private Sub Init_order_Ijobitem()
		' ItemID is the only sort key. Because Open's WHERE fixes ItemID to a single value, the
		' server decides the row order unless Order is replaced.
		Me.Order = New ArrayList
		Me.Order.Add(New OrderAttribute(Attribute.ItemID, True))
	End Sub

	' Support for GetAttributeName
	Public Shared Function GetAttributeName(ByVal attributeValue As vwJobItemByJobIDAndItemIDDataReader.Attribute) As String
		GetAttributeName = attributeNames(attributeValue)
	End Function
	''' <summary>
	''' The array order must match the Attribute enum values, which index it.
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[JobItemID]", "TM1.[JobID]", "TM1.[JobItemQty]"}

	Public Enum Attribute
		ItemID
		JobItemID
		JobID
		JobItemQty
	End Enum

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
End Class
