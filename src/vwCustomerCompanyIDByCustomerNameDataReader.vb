' Opens a forward-only reader over xCompanies rows whose CompanyName equals a given name, with an
' optional Filter and Order. Each Open disposes any earlier reader, builds a new data store and
' connection, and runs the query. The caller reads the returned IDataReader and then calls Close
' or Dispose, which closes the reader, the connection and the store in that order.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Exception
Imports System.Resources

Public Class vwCustomerCompanyIDByCustomerNameDataReader
	Implements System.IDisposable
	
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition, filterString, filterStringCond As String
	Private orderString, reverseOrderString As String
	Private orderArray As ArrayList
	Private Shared attributeNames() As String = New [String]() {"TM1.[CompanyID]"}
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Guards Dispose so the close steps run once per Open.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxCompaniesSelect3 As Deklarit.Data.ReadWriteCommand
	Private xCompaniesSelect3 As System.Data.IDataReader
	
	Public Sub New()
		
		MyBase.New
		' No data store is created here; Open builds one through init_reader.
		Init_order_Xcompanies
		orderString = GetOrderString(Order)
		reverseOrderString = GetOrderString(Order, false)
	End Sub
	
	Private Sub init_reader()
		' Releases the previous Open's reader, connection and store before a new store replaces
		' them.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize
		orderString = GetOrderString(Order)
		reverseOrderString = GetOrderString(Order, false)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Reset after Dispose so the new resources can be released later.
		m_Disposed = False
		m_Closed = True
	End Sub
	
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
	
	''' <summary>
	''' Returns the live reader, which stays open until Close or Dispose is called on this object.
	''' Filter text goes right after WHERE, before the name test, and orderString reflects Order as
	''' it was when Open ran.
	''' </summary>
	Public Function Open(ByVal strCustomerName As String) As System.Data.IDataReader
		init_reader
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & filterString & "  TM1.[CompanyName] = @strCustomerName"
		scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & " " & orderString & "  "
		cmxCompaniesSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmxCompaniesSelect3.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerName",  System.Data.DbType.String, 250))
		End If
		cmxCompaniesSelect3.SetParameter(0, strCustomerName)
		cmxCompaniesSelect3.ErrorMask = cmxCompaniesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.zeroRowsAffected
		' Without a transaction the behavior comes from Configuration.ReaderCommandBehavior; with
		' one, the Default behavior is used.
		xCompaniesSelect3 = cmxCompaniesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.[Default]))
		Return xCompaniesSelect3
		
	End Function
	
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			' Nested Try/Finally blocks let the connection close and the store cleanup run even if
			' an earlier close throws.
			Try
				If Not xCompaniesSelect3 Is Nothing Then xCompaniesSelect3.Close
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close
				Finally
					If Not dsDefault Is Nothing Then Cleanup
				End Try
			End Try
		End If
	End Sub
	
	''' <summary>
	''' Same as Dispose.
	''' </summary>
	Public Sub Close()
		Dispose
	End Sub
	
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Works like the adapter's version: an empty Order gives an empty string, and False flips each
	''' item's direction.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, Optional ByVal AscendingOrder As Boolean = True) As String
		Dim itemOrder As OrderAttribute
		Dim listOrderString As String = ""
		Dim separator As String = ""
		If ListOrder.Count > 0 Then
			separator = " ORDER BY "
		End If
		For Each itemOrder In ListOrder
			If itemOrder.OrderAttributeAscending = AscendingOrder Then
				listOrderString = listOrderString & separator & " " & itemOrder.OrderAttributeString
			Else
				listOrderString = listOrderString & separator & " " & itemOrder.OrderAttributeString & " DESC"
			End If
			separator = ", "
		Next itemOrder
		Return listOrderString
	End Function
	
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set
			
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	
	Private Sub Init_order_Xcompanies()
		Order = New ArrayList
		
	End Sub
	
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
	
	
	Protected Sub Cleanup()
		
		dsDefault.Dispose
	End Sub
	
	
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		' Picks up the thread slot's transaction unless one was set through Transaction.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
				System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If
		
	End Sub
	
	''' <summary>
	''' Ordering entry whose column text comes from this class's attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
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
	
	Enum Attribute
		CompanyID
	End Enum
End Class
