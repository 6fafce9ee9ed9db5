Imports Deklarit.Data

Public Class iPurchaseOrderDataReader
  Implements System.IDisposable

#Region "Initialization"
  Private daCurrentTransaction As System.Data.IDbTransaction
  Private daTransactionFromSlot As Boolean
  Private scmdbuf As String
  Private m_Disposed As Boolean
  Private m_Closed As Boolean
  Private dsDefault As Deklarit.Data.DataStore
  Private connDefault As Deklarit.Data.ReadWriteConnection
  Private cmiPurchaseOrderSelect6 As Deklarit.Data.ReadWriteCommand
  Private iPurchaseOrderSelect6 As System.Data.IDataReader
  Private cmiPurchaseOrderDelete2 As Deklarit.Data.ReadWriteCommand

  Public Sub New()
    MyBase.New()
  End Sub

  Private Sub init_reader()
    If Not dsDefault Is Nothing Then Dispose()
    Initialize()
    '/* Initialize dsDefault */
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub

  Public Property Transaction() As System.Data.IDbTransaction
    Get
      Return (daCurrentTransaction)
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property
#End Region

#Region "CRUD Stored Procedures/Statements"

  Public Function Open() As System.Data.IDataReader

    init_reader()
    m_Closed = False

    '/* Verbindung holen */
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    '/* Commandos prepare */
    cmiPurchaseOrderSelect6 = connDefault.GetCommand("SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed], TM1.[iSupplierCompanyID] AS iSupplierCompanyID FROM [iPurchaseOrder] TM1 WITH (NOLOCK) ORDER BY TM1.[PurchaseOrderID] ", False)

    '/* Commandos ausführen */
    iPurchaseOrderSelect6 = cmiPurchaseOrderSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return (iPurchaseOrderSelect6)

  End Function

  Public Function OpenByPurchaseOrderID(ByVal purchaseOrderID As Long) As System.Data.IDataReader

    init_reader()
    m_Closed = False

    '/* Verbindung holen */
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    '/* Commandos prepare */
    cmiPurchaseOrderSelect6 = connDefault.GetCommand("SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed], TM1.[iSupplierCompanyID] AS iSupplierCompanyID FROM [iPurchaseOrder] TM1 WITH (NOLOCK) WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID ORDER BY TM1.[PurchaseOrderID] ", False)
    If cmiPurchaseOrderSelect6.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
    End If

    cmiPurchaseOrderSelect6.SetParameter(0, purchaseOrderID)
    '/* Commandos ausführen */
    iPurchaseOrderSelect6 = cmiPurchaseOrderSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return (iPurchaseOrderSelect6)

  End Function

  Public Function OpenByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As System.Data.IDataReader

    init_reader()
    m_Closed = False

    '/* Verbindung holen */
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    '/* Commandos prepare */
    cmiPurchaseOrderSelect6 = connDefault.GetCommand("SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed], TM1.[iSupplierCompanyID] AS iSupplierCompanyID FROM [iPurchaseOrder] TM1 WITH (NOLOCK) WHERE TM1.[iSupplierCompanyID] = @iSupplierCompanyID ORDER BY TM1.[PurchaseOrderID] ", False)
    If cmiPurchaseOrderSelect6.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
    End If

    cmiPurchaseOrderSelect6.SetParameter(0, iSupplierCompanyID)
    '/* Commandos ausführen */
    iPurchaseOrderSelect6 = cmiPurchaseOrderSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return (iPurchaseOrderSelect6)

  End Function

  Public Function DeleteByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer

    init_reader()
    Dim iAffectedRows As Integer = 0

    '/* Verbindung holen */
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    '/* Commandos prepare */
    cmiPurchaseOrderDelete2 = connDefault.GetCommand("DELETE FROM [iPurchaseOrder] " & _
           " WHERE [iSupplierCompanyID] = @iSupplierCompanyID", False)

    If cmiPurchaseOrderDelete2.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
    End If

    cmiPurchaseOrderDelete2.SetParameter(0, iSupplierCompanyID)
    '/* Commandos ausführen */
    iAffectedRows = cmiPurchaseOrderDelete2.ExecuteStmt()
    Return (iAffectedRows)

  End Function

#End Region

#Region "IDisposable"

  Public Sub Dispose() Implements System.IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If Not m_Closed AndAlso Not iPurchaseOrderSelect6 Is Nothing Then
          m_Closed = True
          iPurchaseOrderSelect6.Close()
        End If
      Finally
        Try
          If Not connDefault Is Nothing Then connDefault.Close()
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

#Region "Cleanup"
  Protected Sub Cleanup()
    If Not dsDefault Is Nothing Then dsDefault.Dispose()
  End Sub
#End Region

  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      daTransactionFromSlot = True
    End If
  End Sub
End Class
