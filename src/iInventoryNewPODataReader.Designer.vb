Option Strict Off
Option Explicit On
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Deklarit.Data
Public Class iInventoryNewPODataReader
	Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Dim scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmiInventoryNewPOSelect5 As ReadWriteCommand
	Private iInventoryNewPOSelect5 As IDataReader
	Private Sub init_reader()
		If Not (dsDefault Is Nothing) Then Dispose()
		Call Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = false
		m_Closed = true
	End Sub
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
	Public Function Open() As IDataReader
		Call init_reader()
		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryNewPOSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewPOID], TM1.[InventoryNewPODate], TM1.[InventoryNewPOUserName], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryNewPOID] ", false)
		iInventoryNewPOSelect5 = cmiInventoryNewPOSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iInventoryNewPOSelect5
	End Function
	Public Function OpenByInventoryNewPOID(ByVal inventoryNewPOID As Long) As IDataReader
		Call init_reader()
		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryNewPOSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewPOID], TM1.[InventoryNewPODate], TM1.[InventoryNewPOUserName], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1 WITH (NOLOCK) WHERE TM1.[InventoryNewPOID] = @InventoryNewPOID ORDER BY TM1.[InventoryNewPOID] ", false)
		If cmiInventoryNewPOSelect5.IDbCommand.Parameters.Count = 0 Then cmiInventoryNewPOSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID", DbType.Int64))
		cmiInventoryNewPOSelect5.SetParameter(0, inventoryNewPOID)
		iInventoryNewPOSelect5 = cmiInventoryNewPOSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iInventoryNewPOSelect5
	End Function
#Region "Dispose Logic"
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If (Not m_Closed) AndAlso Not (iInventoryNewPOSelect5 Is Nothing) Then
					m_Closed = True
					iInventoryNewPOSelect5.Close()
				End If
			Finally
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Call Cleanup()
				End Try
			End Try
		End If
	End Sub
	Public Sub Close()
		Call Dispose()
	End Sub
#End Region
	Protected Sub Cleanup()
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub
	Private Sub Initialize()
		m_Disposed = false
		m_Closed = false
		scmdbuf = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End Sub
End Class
