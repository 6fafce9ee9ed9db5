Imports System
Imports System.Collections
Imports System.Data

Imports DeKlarit.Data

Public Class vwReportPurchaseOrderDataReader
  Implements IDisposable
  ' The following private fields are used for deferring the opening
  ' of the associated data reader until the latest possible moment.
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
  ' The following private fields are required to store the
  ' Deklarit DataStore objects which are bound to the associated
  ' data reader.
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmiPurchaseOrderItemSelect3 As ReadWriteCommand
  Private iPurchaseOrderItemSelect3 As IDataReader

  Public Enum Attribute
    PurchaseOrderID
    PurchaseOrderNo
    PurchaseOrderDatePlaced
    PurchaseOrderDateRequired
    ItemNo
    ItemSupplierPartNo
    ItemDescription
    ItemCategoryNo
    PurchaseOrderItemQty
    ItemID
    iSupplierCompanyID
    PurchaseOrderSupplierName
    PurchaseOrderSupplierEmail
    PurchaseOrderRequisitioner
    PurchaseOrderConfirmingTo
    PurchaseOrderShipTo
    PurchaseOrderShipvia
    PurchaseOrderNote
    PurchaseOrderStatus
    CompanyName
    CompanyABN
  End Enum

  ''' <summary>
  ''' Entries must stay in the same order as the Attribute enum, because OrderAttribute and
  ''' GetAttributeName index this array by the enum value.
  ''' </summary>
  Private Shared attributeNames() As String = {
"TM1.[PurchaseOrderID]",
"T2.[PurchaseOrderNo]",
"T2.[PurchaseOrderDatePlaced]",
"T2.[PurchaseOrderDateRequired]",
"T4.[ItemNo]",
"T4.[ItemSupplierPartNo]",
"T4.[ItemDescription]",
"T4.[ItemCategoryNo]",
"TM1.[PurchaseOrderItemQty]",
"TM1.[ItemID]",
"T2.[iSupplierCompanyID]",
"T2.[PurchaseOrderSupplierName]",
"T2.[PurchaseOrderSupplierEmail]",
"T2.[PurchaseOrderRequisitioner]",
"T2.[PurchaseOrderConfirmingTo]",
"T2.[PurchaseOrderShipTo]",
"T2.[PurchaseOrderShipvia]",
"T2.[PurchaseOrderNote]",
"T2.[PurchaseOrderStatus]",
"T3.[CompanyName]",
"T3.[CompanyABN]"}

  Public Class OrderAttribute
    Public OrderAttributeName As vwReportPurchaseOrderDataReader.Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String
    Public Sub New(ByVal orderAttributeName As vwReportPurchaseOrderDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      ' Ties the sort key to its column expression from attributeNames.
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
    Public Sub New(ByVal orderAttributeName As vwReportPurchaseOrderDataReader.Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub

  End Class

  ' Constructor
  Public Sub New()
    Me.Init_order_Ipurchaseorderitem()
    Me.orderString = vwReportPurchaseOrderDataReader.GetOrderString(Me.Order, True)
    Me.reverseOrderString = vwReportPurchaseOrderDataReader.GetOrderString(Me.Order, False)
  End Sub

  ' Clean up the internal state of DataReader object before preparing
  ' to select again.
  Private Sub init_reader()
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    ' The sort text is rebuilt on every Open, so changes made to Order after construction take
    ' effect.
    Me.orderString = vwReportPurchaseOrderDataReader.GetOrderString(Me.Order, True)
    Me.reverseOrderString = vwReportPurchaseOrderDataReader.GetOrderString(Me.Order, False)

    ' Each Open creates a new DataStore, which Cleanup disposes when the reader is closed.
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    m_Closed = True
  End Sub

  Public Property Transaction() As IDbTransaction
    Set(ByVal Value As IDbTransaction)
      Me.daCurrentTransaction = Value
      Me.daTransactionFromSlot = False
    End Set
    Get
      Return Me.daCurrentTransaction
    End Get
  End Property

  ' The Open() method is used to open a DataReader object in order to
  ' retrieve data from the associated data source.
  Public Function Open(ByVal longPurchaseOrderID As Int64) As IDataReader
    Init_reader()

    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' The Filter text goes ahead of the fixed conditions, so the order ID and positive-quantity
    ' tests always apply. With no Filter set, filterString is Nothing and joins as an empty
    ' string.
    m_WhereString = " WHERE " & Me.filterString & "  (TM1.[PurchaseOrderID] = @longPurchaseOrderID) AND (TM1.[PurchaseOrderItemQty] > 0)"
    ' PurchaseOrderItemID is selected first and has no Attribute value, so each reader column
    ' ordinal is one more than its Attribute value, e.g. PurchaseOrderID is column 1.
    scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T2.[PurchaseOrderNo], T2.[PurchaseOrderDatePlaced], T2.[PurchaseOrderDateRequired], T4.[ItemNo], T4.[ItemSupplierPartNo], T4.[ItemDescription], T4.[ItemCategoryNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID], T2.[iSupplierCompanyID] AS iSupplierCompanyID, T2.[PurchaseOrderSupplierName], T2.[PurchaseOrderSupplierEmail], T2.[PurchaseOrderRequisitioner], T2.[PurchaseOrderConfirmingTo], T2.[PurchaseOrderShipTo], T2.[PurchaseOrderShipvia], T2.[PurchaseOrderNote], T2.[PurchaseOrderStatus], T3.[CompanyName], T3.[CompanyABN] FROM ((([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[iSupplierCompanyID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID])" & Me.m_WhereString & " " & Me.orderString & "  "

    cmiPurchaseOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)
    ' The parameter is added only when the command has none, so a command that already carries it
    ' does not get a second one.
    If cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))
    End If
    cmiPurchaseOrderItemSelect3.SetParameter(0, longPurchaseOrderID)
    cmiPurchaseOrderItemSelect3.ErrorMask = cmiPurchaseOrderItemSelect3.ErrorMask Or ErrorMask.RecordNotFound

    ' Inside a transaction the reader uses the default behaviour. Otherwise it uses the configured
    ' reader behaviour.
    iPurchaseOrderItemSelect3 = cmiPurchaseOrderItemSelect3.ExecuteReader _
     (IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return iPurchaseOrderItemSelect3
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The flag makes a second Close or Dispose do nothing.
    If Not m_Disposed Then
      m_Disposed = True
      ' The nested Finally blocks still close the connection and dispose the DataStore when
      ' closing the reader throws.
      Try
        If iPurchaseOrderItemSelect3 IsNot Nothing Then iPurchaseOrderItemSelect3.Close()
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

  ' Specify a sort order.  If this method is not called in advance
  ' of the Open() method, the default sort order for this DataReader
  ' is "PurchaseOrderID".
  Public Property Order() As ArrayList
    Get
      Return Me.orderArray
    End Get
    Set(ByVal Value As ArrayList)
      Me.orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' ListOrder must not be Nothing, since Count is read first.
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim oa As OrderAttribute
    Dim orderString As String = ""
    Dim commaString As String = ""

    If ListOrder.Count > 0 Then
      commaString = " ORDER BY "
    End If
    For Each oa In ListOrder
      ' A sort key gets DESC when its own direction differs from AscendingOrder. For
      ' PurchaseOrderID ascending and ItemNo descending, True gives " ORDER BY
      ' TM1.[PurchaseOrderID],  T4.[ItemNo] DESC" and False gives the reverse of both. An empty
      ' list gives "".
      If oa.OrderAttributeAscending = AscendingOrder Then
        orderString = orderString & commaString & " " & oa.OrderAttributeString
      Else
        orderString = orderString & commaString & " " & oa.OrderAttributeString & " DESC"
      End If
      commaString = ", "
    Next
    Return orderString
  End Function

  ' Specify a filter which will be used when selecting from the
  ' associated data source.  Only those records in the data
  ' source which satisfy the filter condition will be returned
  ' as part of the selection.
  Public Property Filter() As String
    Get
      Return Me.filterCondition
    End Get
    Set(ByVal Value As String)
      Me.filterCondition = Value
      Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
    End Set
  End Property

  Private Sub Init_order_Ipurchaseorderitem()
    ' The default sort is PurchaseOrderID ascending.
    Order = New ArrayList()
    Order.Add(New OrderAttribute(Attribute.PurchaseOrderID, True))
  End Sub

  ' Accessor to convert attribute enumeration value into attribute
  ' name string.
  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    GetAttributeName = attributeNames(attribute)
  End Function

  ' Dereference any Deklarit DataStore objects which are referenced
  ' by this DataReader.
  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub

  ' Initialize the state of a Creator/Reader freshly instantiated
  ' from the Framework.
  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""

    ' A transaction set through the Transaction property takes precedence. The one stored in the
    ' thread's named data slot is used only when none was set.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      daTransactionFromSlot = True
    End If

  End Sub


End Class
