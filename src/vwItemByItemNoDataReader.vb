' Runs the same filtered and ordered [iItem] query as the data adapter, but hands the caller a
' live IDataReader instead of filling a data set. Open releases any previous store, builds a fresh
' DataStore, resolves a connection and executes the query. Dispose or Close then closes the reader
' and connection and disposes the store. Filter and Order must be set before Open, since Open
' rebuilds the query from them.
Option Strict On
Option Explicit On 

Public Class vwItemByItemNoDataReader 
    Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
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
	
#Region " Member Variables "
	
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmiItemSelect3 As Deklarit.Data.ReadWriteCommand
	Private iItemSelect3 As IDataReader
	
#End Region
	
#Region " Attribute Names "
	
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[ItemCheckoutLength]"}
	
#End Region
	
#Region " Attributes Enum "
	
	Public Enum Attribute
		ItemID
		ItemCheckoutLength
	End Enum
	
#End Region
	
#Region " OrderAttribute class "
	
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class
	
#End Region 'OrderAttribute class
	
	
#Region " Constructor "
	Sub New()
		
		Init_order_Iitem()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region
	
#Region " Init Method "
	Private Sub init_reader()
		' A second Open releases the previous reader, connection and store first; Initialize then
		' clears the disposed flag so Dispose works again for the new store.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		' Each Open gets its own DataStore, which Dispose later disposes.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		m_Disposed = False
        m_Closed = True
		
	End Sub
#End Region
	
#Region " Open Method "
	Public Function Open(ByVal strItemNo As String, ByVal blnInactive As Boolean) As IDataReader
		init_reader()
		
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Filter text comes first, then the two fixed conditions; a Nothing filter concatenates as
		' empty.
		m_WhereString = " WHERE " & filterString & "  (TM1.[ItemNo] = @strItemNo) AND (TM1.[ItemIsInactive] = @blnInactive)"
		scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemNo] " & _
		"FROM [iItem] TM1" & _
		m_WhereString & _
		" " & _
		orderString & _
		"  "
		
		cmiItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, then set by position: 0 is the item
		' number and 1 is the inactive flag.
		If cmiItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", System.Data.DbType.String, 50))
			cmiItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", System.Data.DbType.Boolean))
		End If
		cmiItemSelect3.SetParameter(0, strItemNo)
		cmiItemSelect3.SetParameter(1, blnInactive)
		
		cmiItemSelect3.ErrorMask = cmiItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoMoreRows
		' Outside a transaction the configured reader behavior applies; inside one, Default is
		' used.
		iItemSelect3 = cmiItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' The caller reads from this reader until Dispose or Close releases it.
		Return iItemSelect3
	End Function
#End Region

#Region " Dispose Method "
	Overloads Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, so repeated calls do nothing. The nested Finally blocks run every
		' step even if an earlier one throws, closing the reader before the connection and
		' disposing the store last.
		If Not m_Disposed Then
            m_Disposed = True
		      Try
                
				If iItemSelect3 IsNot Nothing Then iItemSelect3.Close()
            Finally
                Try
                 
						If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                   
						Cleanup()
            End Try

			End Try
			
		End If
	End Sub
	
#End Region

#Region " Close Method "
	Public Overloads Sub Close()
		Dispose()
	End Sub
#End Region
	
#Region " Properties "
	Public Property Order() As ArrayList
		Get
			Return orderArray

		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
#End Region
	
#Region " GetOrderString function "
	''' <summary>
	''' DESC is added where an entry's ascending flag differs from AscendingOrder; ListOrder must
	''' not be Nothing, and an empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		
		Dim sort As OrderAttribute
		Dim strResult As String = ""
		Dim sOrderby As String = ""
		
		If ListOrder.Count > 0 Then
			sOrderby = " ORDER BY "
		End If
		
		For Each sort In ListOrder
			
			If sort.OrderAttributeAscending = AscendingOrder Then
				strResult += sOrderby + " " + sort.OrderAttributeString
				
			Else
				strResult += sOrderby + " " + sort.OrderAttributeString + " DESC"
				
			End If
			sOrderby = ", "
		Next sort
		
		Return strResult
	End Function
	#End Region
	
	#Region " SetFilter Method "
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
	
	#Region " Default Values Methods "
	
	Private Sub Init_order_Iitem()
		Order = New ArrayList()
	End Sub
	
	
	#End Region
	
	#Region " GetAttributeName method "
	
	''' <summary>
	''' A value outside the enum throws from the array index.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As vwItemByItemNoDataReader.Attribute) As String
		Return attributeNames(attribute)
	End Function
	
	#End Region
	
	#Region " Initializations "
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub
	
	Private Sub Initialize()
		m_Disposed = False
        m_Closed = False
		
		scmdbuf = ""
		m_WhereString = ""
		' The slot transaction is reread on each Open unless one was set through Transaction; the
		' flag is set after the assignment because the setter clears it.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
        End If

	End Sub
	
	#End Region
	
	#Region " Transaction Property "
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal daSetCurrentTransaction As IDbTransaction)
            daCurrentTransaction = daSetCurrentTransaction
            daTransactionFromSlot = False
        End Set
    End Property
	#End Region
	
End Class 'vwItemByItemNoDataReader
