' Runs a parameterized SELECT that joins iSaleOrderItem rows to iItem on ItemID and returns an
' open IDataReader over the rows that match one sale order ID and one item ID. An optional Filter
' fragment and an ORDER BY built from the Order list shape the query. Each Open picks up a
' transaction from the thread's named data slot unless the caller set one, builds a fresh
' DataStore and executes. Dispose closes the reader, then the connection, then disposes the
' DataStore, and each step runs even if the one before throws. Set Filter and Order before Open,
' and call Close or Dispose when reading is done.
Option Explicit On 

Imports DeKlarit.Data
Imports System.Data
Imports System.Collections
Imports System.Threading


'''<summary>
'''The vwSaleOrderItemBySaleOrderIDAndItemIDDataReader action class.
'''</summary>
Public Class vwSaleOrderItemBySaleOrderIDAndItemIDDataReader
	Implements IDisposable

#Region "--- Members ---"


	Private daCurrentTransaction As System.Data.IDbTransaction 
	''' <summary>
	''' True when the transaction came from the thread slot, so every Initialize refreshes it.
	''' Setting Transaction directly clears this flag, and the caller's transaction is then kept.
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
	
	' Guard variable for multiple dispose
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiSaleOrderItemSelect3 As ReadWriteCommand
	Private iSaleOrderItemSelect3 As IDataReader
	
	''' <summary>
	''' Indexed by the integer value of Attribute, so the order here must match the enum's order.
	''' For example, Attribute.ItemID is 2 and maps to "TM1.[ItemID]".
	''' </summary>
	Private Shared attributeNames() As String = { _ 
		"TM1.[SaleOrderItemID]", _ 
		"TM1.[SaleOrderID]", _ 
		"TM1.[ItemID]", _ 
		"T2.[ItemNo]", _ 
		"T2.[ItemDescription]", _ 
		"TM1.[SaleOrderItemQty]", _ 
		"TM1.[SaleOrderItemPickedQty]" _ 
		}
#End Region
#Region "--- Constructors & destructors ---"


	Public Sub New()
		
		Me.Init_order_Isaleorderitem()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	
	End Sub

	Private Sub init_reader()
		' A DataStore left over from an earlier Open means a reader and connection may still be
		' open, so they are released before new ones are built.
		If dsDefault IsNot Nothing Then Dispose()
		Me.Initialize()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		' A new DataStore is created on every Open, because Dispose disposed the previous one.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
	
#End Region
		
#Region "--- Transaction ---"

		
		Public Property Transaction() As System.Data.IDbTransaction
       		Get
				Return daCurrentTransaction
			End Get
        	Set(ByVal vNewValue As System.Data.IDbTransaction)
	           	daCurrentTransaction = vNewValue
	           	daTransactionFromSlot = False
		    End Set
		End Property
		
#End Region
	
#Region "--- Open ---"
	
	Public Function Open(Byval longSaleOrderID As Long, Byval longItemID As Long) As System.Data.IDataReader
		
		init_reader()
		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		
		' The filter text is spliced into the SQL, while the two IDs are bound as parameters. If
		' Filter was never set, filterString is Nothing, and VB concatenates that as an empty
		' string.
		m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[SaleOrderID] = @longSaleOrderID)"
		
		scmdbuf = "" + _
			"SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] FROM " & _
			"([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & _
			 m_WhereString &  " " & orderString & "  "
		
		
			cmiSaleOrderItemSelect3 = connDefault.GetCommand (scmdbuf, False)
		
	
		' SetParameter works by position, so index 0 is @longItemID and index 1 is
		' @longSaleOrderID. That follows the order the parameters are added here, not the order of
		' Open's arguments.
		If cmiSaleOrderItemSelect3.IDbCommand.Parameters.Count = 0 then
			cmiSaleOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
			cmiSaleOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
		End If
		
		
		
		cmiSaleOrderItemSelect3.SetParameter(0, longItemID)
		cmiSaleOrderItemSelect3.SetParameter(1, longSaleOrderID)
	
		
		' Adds RowNotFound to the command's error mask and keeps any bits already set.
		cmiSaleOrderItemSelect3.ErrorMask = cmiSaleOrderItemSelect3.ErrorMask OR ErrorMask.RowNotFound

		' Configuration.ReaderCommandBehavior applies only when there is no transaction. Inside a
		' transaction the reader uses CommandBehavior.Default.
		iSaleOrderItemSelect3 = cmiSaleOrderItemSelect3.ExecuteReader( IIF(daCurrentTransaction is Nothing, _
			Configuration.ReaderCommandBehavior, CommandBehavior.Default) )
		
		' The reader is also kept in a field so that Dispose can close it. It must not be used
		' after Close.
		Return iSaleOrderItemSelect3
	
	End Function

#End Region
	
#Region "--- Dispose ---"

	Public Sub Dispose() Implements System.IDisposable.Dispose
		
		' Makes repeated Dispose calls do nothing. init_reader clears the flag again on the next
		' Open.
		If m_Disposed = False Then
			
			m_Disposed = True
			
			Try
				' Close the 'data reader'. 
				
				If iSaleOrderItemSelect3 IsNot Nothing Then iSaleOrderItemSelect3.Close()
				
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
	
#Region "--- OrderString ---"

	Public Property Order() As ArrayList
       	Get
			Return orderArray
		End Get
        Set(ByVal vNewValue As ArrayList)
            orderArray = vNewValue
        End Set
    End Property

	''' <summary>
	''' Uses OrderAttributeString for each entry. With the default list (ItemID ascending), True
	''' yields " ORDER BY  TM1.[ItemID]" and False yields " ORDER BY  TM1.[ItemID] DESC". An empty
	''' list yields "", and ListOrder must not be Nothing.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		
		Dim strOrder As String = ""
		Dim OrderSepar As String = ""
			
			
		If ListOrder.Count > 0 Then
			OrderSepar = " ORDER BY "
		End If
		
		Dim MyOrder As OrderAttribute
		
		For Each MyOrder In ListOrder			
	
			If MyOrder.OrderAttributeAscending = AscendingOrder Then
				strOrder = strOrder & OrderSepar & " " & MyOrder.OrderAttributeString 
			Else
				strOrder = strOrder & OrderSepar & " " & MyOrder.OrderAttributeString & " DESC"
			End If
			OrderSepar = ", "
		Next

		Return strOrder

	End Function

#End Region
	
#Region "--- Filter ---"

	Public Property Filter() As String
			Get
				Return filterCondition
			End Get
			Set(ByVal vNewValue As String)
				' Both the raw text and the SQL fragment are stored. The new filter only takes
				' effect at the next Open.
				filterCondition = vNewValue
				filterString = QueryHelper.AddFilterString(filterCondition)
			End Set
	End Property


#End Region
	
#Region "--- Init_order ---"

	Private Sub Init_order_Isaleorderitem()
	
		Order = New ArrayList()
		' The default sort is ItemID ascending. The constructor turns it into orderString and
		' reverseOrderString.
		Order.Add(New OrderAttribute(Attribute.ItemID, True))

	End Sub

#End Region

#Region "--- GetName ---"

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

#End Region


#Region "--- Cleanup ---"
	
	Protected Sub Cleanup()
		

		
		' Only the DataStore is disposed here. The reader and connection are closed by Dispose
		' before this runs.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
		
		
	End Sub

#End Region
	
#Region "--- Initialize ---"

	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		
		
		If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
			' The Transaction setter sets daTransactionFromSlot to False, so the flag is set back
			' to True right after.
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeKlaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
		
	End Sub

#End Region

#Region "--- OrderAttribute ---"

	''' <summary>
	''' Resolves the SQL column text once, at construction. Changing OrderAttributeName afterwards
	''' does not update OrderAttributeString.
	''' </summary>
	Public Class OrderAttribute
		
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)	
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = vwSaleOrderItemBySaleOrderIDAndItemIDDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	
		Public Sub New(ByVal orderAttributeName As Attribute)	
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = vwSaleOrderItemBySaleOrderIDAndItemIDDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub

	End Class

#End Region

	''' <summary>
	''' Values 0 through 6 index attributeNames, so members must stay in step with that array.
	''' </summary>
	Public Enum Attribute
		SaleOrderItemID
		SaleOrderID
		ItemID
		ItemNo
		ItemDescription
		SaleOrderItemQty
		SaleOrderItemPickedQty
	End Enum

End Class
