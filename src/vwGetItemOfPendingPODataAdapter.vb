' Reads the open purchase-order lines for one item from SQL Server into the iPurchaseOrderItem
' table of a vwGetItemOfPendingPODataSet. It joins iPurchaseOrderItem to iPurchaseOrder and keeps
' only rows whose order has PurchaseOrderIsClosed = 0. Each fill first runs Initialize and gets a
' connection for the current transaction. It then stores the item id in the fill parameters and in
' AV8lngItem, and rebuilds the ORDER BY text from Order. Last, executePrivate builds the SQL,
' reads the rows and adds them to the set. Filter and Order persist between calls and shape every
' later query, and the Fill overloads without an id reuse the id left by an earlier call.
Option Strict On

Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Security
Imports DeklaritTransaction = Deklarit.Data.Transaction
Public Class vwGetItemOfPendingPODataAdapter
  Implements System.Data.IDataAdapter, IvwGetItemOfPendingPODataAdapter

  #Region "fields"
  #Region "base fields"
  ''' <summary>
  ''' Set either by the caller through Transaction or from the thread's named data slot in
  ''' Initialize. daTransactionFromSlot records which one, so a slot value is re-read on every fill
  ''' while a caller's value is kept.
  ''' </summary>
  Private daCurrentTransaction As System.Data.IDbTransaction
  Private daTransactionFromSlot As Boolean
  ''' <summary>
  ''' filterCondition keeps Filter exactly as given. filterString is what
  ''' QueryHelper.AddFilterString made of it, and it is placed right after " WHERE " in the count
  ''' and fill queries.
  ''' </summary>
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  ''' <summary>
  ''' Built from Order by GetOrderString in the constructor and again on every fill, so a change to
  ''' Order applies from the next fill on.
  ''' </summary>
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As System.Collections.ArrayList
  ''' <summary>
  ''' Created on first use by GetFillParameters. Its single entry holds the last item id passed in,
  ''' which the Fill and FillPage overloads without an id read back.
  ''' </summary>
  Private fillDataParameters() As System.Data.Common.DbParameter
  #End Region
  'these fields are used to speed up the write method
  #Region "write commands fields"
  #End Region

  ''' <summary>
  ''' The typed set the current fill writes to; executePrivate adds its rows to this set's
  ''' iPurchaseOrderItem table.
  ''' </summary>
  Private vwGetItemOfPendingPOSet As vwGetItemOfPendingPODataSet

  Private rowiPurchaseOrderItem As vwGetItemOfPendingPODataSet.iPurchaseOrderItemRow

  Private m_RecordCount As System.Int32

  'Stored procedures fields

  Private  AV8lngItem As Long

  ''' <summary>
  ''' Column values of the row being read and their null flags; executePrivate reuses them for every
  ''' row and Initialize resets them.
  ''' </summary>
  Private m_ItemID As System.Int64

  Private m_PurchaseOrderID As System.Int64

  Private scmdbuf As String
  Private m_WhereString As String
  Private sWhereSep As String

  Private  m__ItemIDIsNull As Boolean
  Private  m__PurchaseOrderIsClosedIsNull As Boolean

  Private  m_PurchaseOrderIsClosed As System.Boolean
  Private  m__PurchaseOrderIDIsNull As Boolean

  'Data Access fields
  Private dsDefault As DataStore


  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager


  ''' <summary>
  ''' Each query has its own command and reader: the Select1 pair serves the record count and the
  ''' Select2 pair serves the fills.
  ''' </summary>
  Private connDefault As ReadWriteConnection
  Private cmiPurchaseOrderItemSelect1 As ReadWriteCommand
  Private iPurchaseOrderItemSelect1 As System.Data.IDataReader
  Private cmiPurchaseOrderItemSelect2 As ReadWriteCommand
  Private iPurchaseOrderItemSelect2 As System.Data.IDataReader
  #End Region

  #Region "defaultconstructor"
  'Standard contructor including standard initialization
  Public Sub New()
    'Data Access initialization
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    'order initialization
    Init_order_Ipurchaseorderitem()
    ' Gives the order fields a value right after construction; Fill and FillPage compute them
    ' again before each query.
    OrderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub
  #End Region

  ''' <summary>
  ''' Assigning a value clears daTransactionFromSlot, so Initialize keeps this transaction instead
  ''' of replacing it with the thread slot's one.
  ''' </summary>
  Public Property Transaction() As System.Data.IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property
  Public Property Order() As System.Collections.ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As System.Collections.ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' With AscendingOrder True, ascending items are emitted plainly and the others get " DESC";
  ''' False flips every item. For the default Order, True gives " ORDER BY  TM1.[ItemID]" and False
  ''' gives " ORDER BY  TM1.[ItemID] DESC". An empty list gives "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim orderItem As vwGetItemOfPendingPODataAdapter.OrderAttribute
    Dim tmpOrderString As String = ""
    Dim separator As String = ""

    If ListOrder.Count > 0 Then
      separator = " ORDER BY "
    End If
    For Each orderItem In ListOrder
      If orderItem.OrderAttributeAscending = AscendingOrder Then
        tmpOrderString = tmpOrderString + separator + " " + orderItem.OrderAttributeString
      Else
        tmpOrderString = tmpOrderString + separator + " " + orderItem.OrderAttributeString + " DESC"
      End If
      ' The first item follows " ORDER BY " and each later item follows ", ".
      separator = ", "
    Next

    Return tmpOrderString
  End Function

  #Region "TableMappings implementation"

  ''' <summary>
  ''' The getter always answers Passthrough and the setter discards its value; MissingSchemaAction
  ''' below behaves the same way with Ignore.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(   ByVal Value As System.Data.MissingMappingAction)
      'Not implemented for user-defined data adapters
    End Set
  End Property

  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
      'Not implemented for user-defined data adapters
    End Set
  End Property

  ''' <summary>
  ''' Returns a new empty collection on every read, so mappings added through it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim mappings As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection
      Return mappings
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables already in dataSet without adding or changing any schema; a set with no
  ''' tables gives an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
    'Not implemented for user-defined data adapters
    Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function

  ''' <summary>
  ''' The adapter only reads, so any call to Update throws InvalidOperationException.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Throw New System.InvalidOperationException()
  End Function
  #End Region

  #Region "fill"
  'Fill function overloads
  Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    'Implementation-specific method for DataAdapter.Fill(DataTable)
    If fillDataParameters Is Nothing Then

      'Get information needed to create a parameter for each parameter
      Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
      'Get information n.1 
      Dim infoparam1 As System.Data.Common.DbParameter = factory.CreateParameter()
				' These parameter objects only carry the item id between calls. The queries build
				' their own @lngItemID command parameters in GetInternalRecordCount and
				' executePrivate.
				infoparam1.ParameterName = "lngItemID"
				infoparam1.DbType = System.Data.DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {infoparam1}
		End If

		Return fillDataParameters
	End Function

	''' <summary>set the @lngItemID parameter</summary>
	Private Sub SetFillParameters(ByVal lngItemID As Long)
		' The parameter array is created only on the first call. Every call stores the given item id.
		If fillDataParameters Is Nothing Then
			'Get information needed to create a parameter for each parameter
			GetFillParameters()
		End If
		fillDataParameters(0).Value = lngItemID
	End Sub

	''' <summary>
	''' Initialize must run first because it resets AV8lngItem to 0 and resolves
	''' daCurrentTransaction, which GetReadWriteConnection then uses. Only after that are the item
	''' id and order set.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwGetItemOfPendingPODataSet, ByVal lngItemID As Long) As Integer Implements IvwGetItemOfPendingPODataAdapter.Fill
		'Prepare to fill the record set
		Me.Initialize()

		'Get the connection object
		connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'Extract the tables within the data set
		vwGetItemOfPendingPOSet = dataSet
		'Set the parameter for this stored procedure/query

		SetFillParameters(lngItemID)
		' slot
		AV8lngItem = lngItemID
		'order
		OrderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		'Fetch data from all tables
		Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
		Try
			' A maxRows of -1 selects the unbounded SELECT in executePrivate, and the loop test
			' there, indexRowsReturned <> -1, never stops the read early.
			Me.executePrivate(0, -1)
		Finally
			'Cleanup
			Me.Cleanup()
		End Try
		' Counts only rows this call added. If the table held 3 rows and the query produced 5
		' more, the result is 5, not 8.
		Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
	End Function

  ''' <summary>
  ''' Follows the same steps as Fill but passes startRow and maxRows through to executePrivate. It
  ''' returns 0 however many rows were added.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As vwGetItemOfPendingPODataSet, ByVal lngItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetItemOfPendingPODataAdapter.FillPage
    'Prepare to fill the record set
    Me.Initialize()

    'Get the connection object
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

    'Extract the tables within the data set
    vwGetItemOfPendingPOSet = dataSet
    'Set the parameter for this stored procedure/query

    SetFillParameters(lngItemID)
	' slot
      AV8lngItem = lngItemID
	'order
		  OrderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)

    'Fetch data from all tables
    Try
      Me.executePrivate(startRow, maxRows)
    Finally
      'Cleanup
      Me.Cleanup()
    End Try
    Return 0 'as default
  End Function
  'this function is used to get the record count. It also populates the FillParameters


  Public Overridable Function GetRecordCount(ByVal lngItemID As Long) As Integer Implements IvwGetItemOfPendingPODataAdapter.GetRecordCount
    ' SetFillParameters also stores the id, so a later Fill or FillPage without an id queries this
    ' item. The Finally disposes the data store even when the count fails.
    Try
      'Set the parameter for this stored procedure/query
      SetFillParameters(lngItemID)
      Return GetInternalRecordCount(lngItemID)
    Finally
      'Cleanup
      Me.Cleanup()
    End Try
  End Function

  'This function is used in the Getrecordcount function

  Private Function GetInternalRecordCount(ByVal lngItemID As Long) As Integer
    'Get the connection object
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
    'CursorSelect1
	Dim sWhereString As String = " WHERE " + Me.filterString + "  (TM1.[ItemID] = @lngItemID) AND (T2.[PurchaseOrderIsClosed] = 0)"
    ' The count uses Filter, the item id and the open-order test. Order does not affect it.
    scmdbuf = "SELECT COUNT(*) FROM ([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + sWhereString + "  "
    cmiPurchaseOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)
    ' @lngItemID is added only when the command from GetCommand has no parameters yet, so a
    ' command that is reused does not get a second one.
    If (cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0) Then
      cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngItemID", System.Data.DbType.Int64))
    End If
    cmiPurchaseOrderItemSelect1.SetParameter(0, lngItemID)
    cmiPurchaseOrderItemSelect1.ErrorMask = cmiPurchaseOrderItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
    iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()
    ' A NULL count value is reported as 0.
    If (iPurchaseOrderItemSelect1.IsDBNull(0)) Then
      m_RecordCount = 0
    Else
      m_RecordCount = iPurchaseOrderItemSelect1.GetInt32(0)
    End If
    iPurchaseOrderItemSelect1.Close()
    Return m_RecordCount
  End Function

  ''' <summary>
  ''' A DataSet that is not a vwGetItemOfPendingPODataSet is filled through a new typed set merged
  ''' into it. It is filled with the item id stored from an earlier call.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ' A typed set goes straight to the overload that takes the stored item id.
    vwGetItemOfPendingPOSet = TryCast(dataSet, vwGetItemOfPendingPODataSet)
    If Not vwGetItemOfPendingPOSet Is Nothing Then
      Return Fill(vwGetItemOfPendingPOSet)
    Else
      ' Rows are loaded into a fresh typed set and then merged into the caller's set. The return
      ' value counts every row of the fresh set, which is every row this fill read.
      vwGetItemOfPendingPOSet = New vwGetItemOfPendingPODataSet()
      Fill(vwGetItemOfPendingPOSet)
      dataSet.Merge(vwGetItemOfPendingPOSet)
      Return vwGetItemOfPendingPOSet.iPurchaseOrderItem.Rows.Count
    End If
  End Function

  ''' <summary>
  ''' Fill1 and Fill2 are private explicit implementations, so calls through either interface reach
  ''' the public Fill(DataSet).
  ''' </summary>
  Private Function Fill1(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
    Return Fill(dataSet)
  End Function
	
  Private Function Fill2(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwGetItemOfPendingPODataAdapter.Fill
    Return Fill(dataSet)
  End Function

  ''' <summary>
  ''' Works like Fill(DataSet) for typed and untyped sets, but the untyped path always returns 0.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetItemOfPendingPODataAdapter.FillPage
    vwGetItemOfPendingPOSet = TryCast(dataSet, vwGetItemOfPendingPODataSet)
    If Not vwGetItemOfPendingPOSet Is Nothing Then
      Return FillPage(vwGetItemOfPendingPOSet, startRow, maxRows)
    Else
      vwGetItemOfPendingPOSet = New vwGetItemOfPendingPODataSet()
      FillPage(vwGetItemOfPendingPOSet, startRow, maxRows)
      dataSet.Merge(vwGetItemOfPendingPOSet)
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Throws ArgumentException while fillDataParameters has not been created. Otherwise it turns the
  ''' stored Value back into a Long through ToString and Long.Parse.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As vwGetItemOfPendingPODataSet) As Integer Implements IvwGetItemOfPendingPODataAdapter.Fill
    If Not fillDataParameters Is Nothing Then
    Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else
    Throw New System.ArgumentException()
    End If
    Return 0 'as default
  End Function

  Public Overridable Function FillPage(ByVal dataSet As vwGetItemOfPendingPODataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetItemOfPendingPODataAdapter.FillPage
    If Not fillDataParameters Is Nothing Then
      FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
    Else
			Throw New System.ArgumentException()
		End If
    Return 0 'as default
  End Function

	''' <summary>
	''' Chooses one of three SELECT forms. maxRows below 0 reads all rows. A startRow of 0 uses TOP
	''' maxRows. A larger startRow numbers the rows with ROW_NUMBER over orderString and keeps one
	''' window of them.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		'iPurchaseOrderItem corresponds to table iPurchaseOrderItem
    'CursorSelect2
    m_WhereString = " WHERE " + Me.filterString + "  (TM1.[ItemID] = @lngItemID) AND (T2.[PurchaseOrderIsClosed] = 0)"
    If (Not (maxRows < 0)) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PurchaseOrderItemID], TM1.[ItemID], T2.[PurchaseOrderIsClosed], TM1.[PurchaseOrderID]  FROM ([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + ""
      Else
        If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If
        ' For example, startRow 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30, which is rows
        ' 21 to 30 in orderString's order. The page contents therefore depend on Order.
        scmdbuf = " SELECT * FROM ( SELECT  TM1.[PurchaseOrderItemID], TM1.[ItemID], T2.[PurchaseOrderIsClosed], TM1.[PurchaseOrderID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   FROM ([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[ItemID], T2.[PurchaseOrderIsClosed], TM1.[PurchaseOrderID] FROM ([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + " "
    End If
    cmiPurchaseOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)
    If (cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0) Then
      cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngItemID", System.Data.DbType.Int64))
    End If
    ' Binds AV8lngItem, which Fill or FillPage set after Initialize cleared it.
    cmiPurchaseOrderItemSelect2.SetParameter(0, AV8lngItem)
    cmiPurchaseOrderItemSelect2.ErrorMask = cmiPurchaseOrderItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
    iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData()
    Dim indexRowsReturned As Integer = 0
    ' Stops when the command reports no more rows or when maxRows rows have been added. A maxRows
    ' of 0 adds nothing.
    Do While cmiPurchaseOrderItemSelect2.HasMoreRows And indexRowsReturned <> maxRows
      m_ItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 1, m__ItemIDIsNull)
      m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderIsClosedIsNull)
      m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 3, m__PurchaseOrderIDIsNull)
      m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderIsClosedIsNull)
      rowiPurchaseOrderItem = vwGetItemOfPendingPOSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow()
      ' The null flags set by the Db getters decide between DBNull and the value read.
      rowiPurchaseOrderItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
      rowiPurchaseOrderItem("PurchaseOrderIsClosed") = IIf(m__PurchaseOrderIsClosedIsNull, Convert.DBNull, m_PurchaseOrderIsClosed)
      rowiPurchaseOrderItem("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
      Me.AddRowIpurchaseorderitem()
      indexRowsReturned = indexRowsReturned + 1
      cmiPurchaseOrderItemSelect2.HasMoreRows = iPurchaseOrderItemSelect2.Read()
    Loop
    iPurchaseOrderItemSelect2.Close()

    Me.Cleanup()
    

  End Sub

  ''' <summary>
  ''' Disposes dsDefault. It runs at the end of executePrivate and again in the Finally blocks of
  ''' the callers.
  ''' </summary>
  Protected Sub Cleanup()
    Me.dsDefault.Dispose()
  End Sub

  #Region "AddRows"

  Private Sub AddRowIpurchaseorderitem()
    vwGetItemOfPendingPOSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
    ' AcceptChanges marks each loaded row as Unchanged, so the set does not treat loaded rows as
    ' pending inserts.
    rowiPurchaseOrderItem.AcceptChanges()
  End Sub
  #End Region

  #End Region 'fill

  #Region "filters"
  ''' <summary>
  ''' The raw condition and its QueryHelper form are stored together. The form applies to the fill
  ''' and count queries from the next call on.
  ''' </summary>
  Public Property Filter() As String Implements IvwGetItemOfPendingPODataAdapter.Filter
    Get
      Return Me.filterCondition
    End Get
    Set(ByVal Value As String)
      Me.filterCondition = Value
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property
  #End Region 'filter

  #Region "order"

  ''' <summary>
  ''' The default order sorts by TM1.[ItemID] ascending.
  ''' </summary>
  Private Sub Init_order_Ipurchaseorderitem()
    Order = New System.Collections.ArrayList()
    Order.Add(New vwGetItemOfPendingPODataAdapter.OrderAttribute(vwGetItemOfPendingPODataAdapter.Attribute.ItemID, True))
  End Sub
  #End Region 'order

#Region "Others" 
  'attributes
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "T2.[PurchaseOrderIsClosed]", "TM1.[PurchaseOrderID]"}

	''' <summary>
	''' The enum value is used as an index into attributeNames.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As vwGetItemOfPendingPODataAdapter.Attribute) As String
	  Return attributeNames(CType(attribute, Integer))
	End Function
#End Region
  ''' <summary>
  ''' Resets every per-query field before a fill so that values from an earlier call do not leak
  ''' into it. It also fetches the resource managers.
  ''' </summary>
  Private Sub Initialize()
			resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
      AV8lngItem = 0
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0
    sWhereSep = ""
    m__ItemIDIsNull = False
    m_ItemID = 0
    m__PurchaseOrderIsClosedIsNull = False
    m_PurchaseOrderIsClosed = False
    m__PurchaseOrderIDIsNull = False
    m_PurchaseOrderID = 0
	    ' Assigning through the Transaction setter clears daTransactionFromSlot, so the flag must
	    ' be set to True after that assignment. This keeps a slot transaction marked for refresh
	    ' on the next fill.
	    If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      daTransactionFromSlot = True
    End If
	End Sub

	''' <summary>
	''' One ORDER BY entry. OrderAttributeString is the column text looked up from attributeNames
	''' when the entry is created, and the one-argument constructor sorts ascending.
	''' </summary>
	Public Class OrderAttribute
    Public OrderAttributeName As vwGetItemOfPendingPODataAdapter.Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Sub New(ByVal attributeName As vwGetItemOfPendingPODataAdapter.Attribute, ByVal ascending As Boolean)
      OrderAttributeName = attributeName
      OrderAttributeAscending = ascending
      ' The enum value indexes attributeNames, so a value outside 0 to 2 throws
      ' IndexOutOfRangeException.
      OrderAttributeString = vwGetItemOfPendingPODataAdapter.attributeNames(CType(OrderAttributeName, Integer))
    End Sub

    Sub New(ByVal attributeName As vwGetItemOfPendingPODataAdapter.Attribute)
      OrderAttributeName = attributeName
      OrderAttributeAscending = True
      OrderAttributeString = vwGetItemOfPendingPODataAdapter.attributeNames(CType(OrderAttributeName, Integer))
    End Sub
  End Class

  ''' <summary>
  ''' Each value is the position of its column in attributeNames, so the two must be kept in the
  ''' same order.
  ''' </summary>
  Public Enum Attribute
    ItemID = 0
    PurchaseOrderIsClosed = 1
    PurchaseOrderID = 2
  End Enum

End Class
