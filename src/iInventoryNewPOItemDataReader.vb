''' <summary>
''' Opens forward-only readers over the iInventoryNewPOItem table, for either every row or one row
''' by ID, ordered by ID and read WITH (NOLOCK). Each Open first rebuilds the DataStore through
''' init_reader, and Initialize takes a transaction from the thread's named data slot unless one was
''' set through Transaction. The returned reader depends on this object's connection. Callers should
''' Close or Dispose this object afterwards, which closes the reader, then the connection, then the
''' store.
''' </summary>
Public Class iInventoryNewPOItemDataReader
	Implements System.IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True means the transaction came from the thread slot and is re-read on every open; the
	''' Transaction setter clears it, so an explicitly set transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection

	Private cmiInventoryNewPOItemSelect5 As Deklarit.Data.ReadWriteCommand
	Private iInventoryNewPOItemSelect5 As IDataReader

	Public Sub New()
	End Sub

	Private Sub init_reader()
		' Disposing first releases the reader, connection and store from any earlier Open before
		' they are replaced.
		If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiInventoryNewPOItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewPOItemID], TM1.[InventoryNewPOItemDate], TM1.[InventoryNewPOItemUserName], TM1.[NewPONo], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty] FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryNewPOItemID] ", False)

		' Outside a transaction the configured ReaderCommandBehavior is used; inside one,
		' CommandBehavior.Default.
		iInventoryNewPOItemSelect5 = cmiInventoryNewPOItemSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Global.NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return iInventoryNewPOItemSelect5
	End Function

	Public Function OpenByInventoryNewPOItemID(ByVal inventoryNewPOItemID As Int32) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiInventoryNewPOItemSelect5 = connDefault.GetCommand("SELECT TM1.[InventoryNewPOItemID], TM1.[InventoryNewPOItemDate], TM1.[InventoryNewPOItemUserName], TM1.[NewPONo], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty] FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK) WHERE TM1.[InventoryNewPOItemID] = @InventoryNewPOItemID ORDER BY TM1.[InventoryNewPOItemID] ", False)
		' The parameter is added only when the command has none, so it is never duplicated;
		' SetParameter(0, ...) then fills that first slot.
		If cmiInventoryNewPOItemSelect5.IDbCommand.Parameters.Count = 0 Then cmiInventoryNewPOItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))

		cmiInventoryNewPOItemSelect5.SetParameter(0, inventoryNewPOItemID)

		iInventoryNewPOItemSelect5 = cmiInventoryNewPOItemSelect5.ExecuteReader(IIf((daCurrentTransaction Is Nothing), Global.NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return iInventoryNewPOItemSelect5
	End Function

#Region " IDisposable Support "
	' Do not change or add Overridable to these methods.
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' This guard makes a second call, such as Close followed by Dispose, do nothing.
		If Not m_Disposed Then
			m_Disposed = True

			Try
				If Not m_Closed AndAlso Not iInventoryNewPOItemSelect5 Is Nothing Then
					m_Closed = True
					iInventoryNewPOItemSelect5.Close()
				End If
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

#Region " IDataReader Support "
	Public Sub Close()
		Me.Dispose()
	End Sub
#End Region

	' IDisposable
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' With no transaction set, every open reads the slot afresh; after Transaction = tx, tx is
		' reused instead.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub

End Class
