' Opens a forward-only reader over the iLocation rows whose SiteID equals a given value, applying
' the Filter text and the Order list. Each Open disposes any earlier store, reader and connection,
' creates a new DataStore and resolves the transaction from the property or the thread data slot.
' It then builds and runs the query and hands the live reader to the caller. Dispose, or Close,
' releases the reader, then the connection, then the store, and the caller must call it once
' reading is done.
Option Explicit On 

Imports System
Imports System.Data
Imports DeKlaritLibrary
Imports System.Threading
Imports System.Data.SqlTypes
Imports System.Collections.Generic
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Enterprise

	
Public Class vwLocationBySiteIDDataReader 
	Implements IDisposable
	
	
	Public Class OrderAttribute
	
	Public OrderAttributeName as vwLocationBySiteIDDataReader.Attribute
	Public OrderAttributeAscending as Boolean
	Public OrderAttributeString as String
	
	Public Sub New(orderAttributeName as vwLocationBySiteIDDataReader.Attribute, orderAttributeAscending as Boolean)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = orderAttributeAscending
		Me.OrderAttributeString = vwLocationBySiteIDDataReader.attributeNames(CType(OrderAttributeName, Integer))
	End Sub
	
	Public Sub New(orderAttributeName as vwLocationBySiteIDDataReader.Attribute)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = True
		Me.OrderAttributeString = vwLocationBySiteIDDataReader.attributeNames(CType(OrderAttributeName, Integer))
	End Sub
	
	End Class
	
	Dim daCurrentTransaction As IDbTransaction
	Dim daTransactionFromSlot As Boolean
	Dim filterCondition as String
	Dim filterString as String
	Dim filterStringCond as String
	Dim orderString as String
	Dim reverseOrderString as String
	
	Private orderArray as ArrayList
	
	Public Sub New()
	
		Init_order_Ilocation()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	Private Sub init_reader()
		' A second Open on the same instance first disposes the previous reader, connection and
		' store, so a reader returned earlier is closed.
		If dsDefault IsNot Nothing Then Dispose()
	
		Initialize()

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' Each Open creates a new store because Dispose disposes the old one.
		dsDefault = new DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		' Resetting m_Disposed lets Dispose release the resources of this Open.
		m_Disposed = false
		m_Closed = true
	End Sub
	
	Public Property Transaction() as IDbTransaction
	  Get
	    Return daCurrentTransaction
	  End Get
	    Set(Value as IDbTransaction)
	    daCurrentTransaction = Value
	    daTransactionFromSlot = False
	    End Set
	End Property	
	
	''' <summary>
	''' Assigns the reader and connection that Dispose closes.
	''' </summary>
	Public Function Open(longSiteID as Long) as IDataReader 
		init_reader()
		
		m_Closed = false

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		' When Filter was never set, filterString is Nothing and concatenates as an empty string
		' before the site condition.
		m_WhereString = " WHERE " & filterString & "  TM1.[SiteID] = @longSiteID"
		scmdbuf = "SELECT" & " TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & " FROM [iLocation] TM1" & m_WhereString & " " & orderString & "  "
		cmiLocationSelect3 = connDefault.GetCommand(scmdbuf, false)

		If cmiLocationSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
		End If

		cmiLocationSelect3.SetParameter(0,longSiteID)
		
		cmiLocationSelect3.ErrorMask = cmiLocationSelect3.ErrorMask Or ErrorMask.SetNullIfError

		' The command behavior depends on the transaction: with none,
		' Configuration.ReaderCommandBehavior is used; with one, CommandBehavior.Default.
		iLocationSelect3 = cmiLocationSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

	
		Return iLocationSelect3
	End Function
	
	Private  m_Disposed as Boolean 
	Private  m_Closed  as Boolean
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' m_Disposed makes repeat calls do nothing until the next Open resets it. The nested
		' Finally blocks make sure the connection is closed and the store disposed even if closing
		' the reader throws.
		if not m_Disposed then
			m_Disposed = true
			try
				If iLocationSelect3 IsNot Nothing Then iLocationSelect3.Close()
			finally
				try
					If connDefault IsNot Nothing Then connDefault.Close()
				finally
					Cleanup()
				End try
			End try
			
		End If
	End Sub
	
	Public Sub Close()
		Dispose()
	End Sub
	
	Public Property Order() as ArrayList
	  Get
	  Return orderArray
	  End Get
		Set(Value as ArrayList)
		orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Produces the same text as the adapter's method. This reader's default list gives " ORDER BY
	''' TM1.[SiteID]", or the same with " DESC" when AscendingOrder is False.
	''' </summary>
	Public Shared Function GetOrderString(byval ListOrder as ArrayList, byval AscendingOrder as Boolean) as string
		Dim resultString as String = ""
		Dim CurrentOrder as String = ""
		Dim iterator as System.Collections.IEnumerator
		dim orderItem as OrderAttribute
		If ListOrder.Count > 0 Then CurrentOrder = " ORDER BY "
		Try 
			iterator = ListOrder.GetEnumerator
		
			While iterator.MoveNext()
				orderItem = iterator.Current
				If orderItem.OrderAttributeAscending = AscendingOrder Then
					resultString = resultString & CurrentOrder & " " & orderItem.OrderAttributeString
				Else
					resultString = resultString & CurrentOrder & " " & orderItem.OrderAttributeString & " DESC"
				End If
				CurrentOrder = ", "
			End While
		Finally
			If TypeOf iterator Is IDisposable Then
				 CType(iterator, IDisposable).Dispose()
			End If
		End Try
		return resultString
	End Function
	
	
	' Filter property
	Public Property Filter as String 
		Get
			Return filterCondition
		End Get
		Set
			filterCondition = value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	
	'
	' Initialize the order criteria for the iLocation table
	'
	Private Sub Init_order_Ilocation()
		Order = new ArrayList ()
		' The list holds only SiteID, which every returned row shares, so it does not fix the row
		' order unless more attributes are added.
		Order.Add (New OrderAttribute (Attribute.SiteID, True))
	End Sub

	Private Shared attributeNames() As String = {
		"TM1.[LocationID]",
		"TM1.[LocationName]",
		"TM1.[SiteID]"
	}

	Public Enum Attribute
		LocationID  = 0
		LocationName  = 1
		SiteID  = 2
	End Enum

	Public Shared Function GetAttributeName(ByVal attribute As vwLocationBySiteIDDataReader.Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
	
	Protected Sub Cleanup()
	
		' The check covers a Dispose called before any Open has created a store.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	
	End Sub
	
	Private Sub Initialize()
	
			m_Disposed = false
			m_Closed = false
			scmdbuf = ""
			

			m_WhereString = ""
			

			' The transaction is re-read from the thread data slot when none is set or when the
			' current one came from the slot. The setter clears the flag, so it is set back to
			' True afterward.
			If Transaction Is Nothing OrElse daTransactionFromSlot Then
		  		Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		  		daTransactionFromSlot = True
			End If
		End Sub
	
	Private scmdbuf As String 
	Private m_WhereString As String 
	Private dsDefault as DataStore
	Private connDefault As ReadWriteConnection
	
	Private cmiLocationSelect3 As ReadWriteCommand
	
	Private iLocationSelect3 As IDataReader
	
	
End Class
	
