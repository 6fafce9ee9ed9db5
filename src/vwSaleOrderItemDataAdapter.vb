' Reads sale order item rows, joined with their item's number and description, from SQL Server
' into the iSaleOrderItem table of a vwSaleOrderItemDataSet, as a read-only IDataAdapter. Fill and
' FillPage each run Initialize, take a connection for the current transaction, rebuild the sort
' strings from Order and hand off to executePrivate. executePrivate builds the SELECT from
' filterString and orderString, reads each record into the m_ fields and their null flags, and
' adds it as an unchanged row. Paging first runs a COUNT through GetInternalRecordCount to size
' the page. Filter and Order must be set before a fill call, since each call reads them when it
' builds its query.
Option Strict On
Imports Deklarit.Data
Imports System.Resources

''' <summary>
''' Only reading is supported: Update throws, the mapping settings are fixed, and Fill, FillPage and
''' GetRecordCount end by disposing the data store through Cleanup.
''' </summary>
Public Class vwSaleOrderItemDataAdapter
    Implements System.Data.IDataAdapter, IvwSaleOrderItemDataAdapter
  ''' <summary>
  ''' Enum values index attributeNames, so their order must match that array entry for entry;
  ''' OrderAttribute and GetAttributeName rely on this.
  ''' </summary>
  Public Enum Attribute
        SaleOrderItemID
    SaleOrderID
    ItemID
    ItemNo
    ItemDescription
    SaleOrderItemPrice
    SaleOrderItemQty
    SaleOrderItemPickedQty
  End Enum

    ''' <summary>
    ''' The typed set that rows are added to; every Fill and FillPage overload sets it before
    ''' executePrivate runs.
    ''' </summary>
    Private vwSaleOrderItemSet As vwSaleOrderItemDataSet
    ''' <summary>
    ''' Transaction used for the connection; daTransactionFromSlot is True when Initialize took it
    ''' from the thread slot rather than from the caller.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

#Region " Filter handling "
  ''' <summary>
  ''' filterCondition holds the raw text given to Filter; filterString is the derived text appended
  ''' right after the FROM clause of every query.
  ''' </summary>
  Private filterCondition, filterString, filterStringCond As String
#End Region

#Region " Sort order handling "
  ''' <summary>
  ''' orderString keeps each direction as given and reverseOrderString flips each direction; both
  ''' are empty when Order has no entries.
  ''' </summary>
  Private orderString, reverseOrderString As String
  Private orderArray As ArrayList
#End Region


    Private fillDataParameters() As Data.Common.DbParameter
    Private rowiSaleOrderItem As vwSaleOrderItemDataSet.iSaleOrderItemRow

    ''' <summary>
    ''' Row count from the last COUNT query, used to size a page.
    ''' </summary>
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Rows left for the requested page, computed during paging; zero ends executePrivate without
    ''' reading rows.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Values of the current record; each is paired with an IsNull flag of matching name, and both
    ''' are filled by the same Db getter call.
    ''' </summary>
    Private m_SaleOrderItemQty As Integer
    Private m_SaleOrderItemPickedQty As Integer
    Private m_SaleOrderItemTotalPrice As Decimal
    Private m_SaleOrderItemID As Int64
    Private m_SaleOrderID As Int64
    Private m_ItemID As Int64
    Private m_SaleOrderItemPrice As Decimal
  ''' <summary>
  ''' scmdbuf holds the SQL text of the last built query, m_WhereString the filter with trailing
  ''' spaces, and sWhereSep the word that joins the NOT IN test when paging.
  ''' </summary>
  Private scmdbuf, m_WhereString, sWhereSep As String
  Private m__SaleOrderItemIDIsNull As Boolean
  Private m__SaleOrderIDIsNull As Boolean
  Private m__ItemIDIsNull As Boolean
  Private m__ItemNoIsNull As Boolean
  Private m__ItemDescriptionIsNull As Boolean
  Private m__SaleOrderItemPriceIsNull As Boolean
  Private m__SaleOrderItemQtyIsNull As Boolean
  Private m__SaleOrderItemPickedQtyIsNull As Boolean
  Private m_ItemNo As String
  Private m_ItemDescription As String

    ''' <summary>
    ''' Created once in the constructor and reused by every fill; Cleanup disposes it after each
    ''' call.
    ''' </summary>
    Private dsDefault As DataStore
    ''' <summary>
    ''' Column expressions indexed by Attribute; TM1 is the sale order item table and T2 the joined
    ''' item table, matching the aliases used in every query.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SaleOrderItemID]", "TM1.[SaleOrderID]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemDescription]", "TM1.[SaleOrderItemPrice]", "TM1.[SaleOrderItemQty]", "TM1.[SaleOrderItemPickedQty]"}
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Select1 runs the COUNT query and Select2 the row query; each reader is closed by the method
    ''' that opens it.
    ''' </summary>
    Private cmiSaleOrderItemSelect1 As ReadWriteCommand
    Private iSaleOrderItemSelect1 As System.Data.IDataReader
    Private cmiSaleOrderItemSelect2 As ReadWriteCommand
    Private iSaleOrderItemSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Order starts empty, so both sort strings start as empty strings.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Isaleorderitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
#Region "Properties"
    ''' <summary>
    ''' Setting a transaction marks it as caller-supplied, so Initialize keeps it instead of reading
    ''' the thread slot.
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
#End Region

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal orderValue As ArrayList)
      orderArray = orderValue
    End Set
  End Property

    ''' <summary>
    ''' Builds the ORDER BY clause; with AscendingOrder False every direction is flipped, giving the
    ''' reverse order. For [ItemNo ascending, SaleOrderItemPrice descending], True gives " ORDER BY
    ''' T2.[ItemNo],  TM1.[SaleOrderItemPrice] DESC" and False gives " ORDER BY  T2.[ItemNo] DESC,
    ''' TM1.[SaleOrderItemPrice]". An empty list gives an empty string, a list that is Nothing
    ''' throws, and every element must be an OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Order As OrderAttribute
        Dim sOrderString As String = ""
        Dim sOrderSep As String = ""

        If ListOrder.Count > 0 Then
            sOrderSep = " ORDER BY "
        End If
        For Each Order In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                sOrderString = sOrderString & sOrderSep & " " & Order.OrderAttributeString
            Else
                sOrderString = sOrderString & sOrderSep & " " & Order.OrderAttributeString & " DESC"
            End If
            sOrderSep = ", "
        Next
        Return sOrderString
    End Function

    ''' <summary>
    ''' The setter discards its value, so the getter always returns Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New Data.Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' The schema is not changed: schemaType is ignored and the existing tables are returned as an
    ''' array, which is empty for a dataset with no tables.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Throws on every call, because this adapter only reads.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' The first call sets fillDataParameters to an empty array, which is returned from then on; no
    ''' fill query takes parameters.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim providerFactory As Data.Common.DbProviderFactory
            providerFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            ReDim fillDataParameters(-1)
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset gets a fresh typed set that is filled
    ''' and then merged in.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSaleOrderItemDataAdapter.Fill
        ' TryCast gives Nothing for any other dataset type instead of throwing.
        vwSaleOrderItemSet = TryCast(dataSet, vwSaleOrderItemDataSet)

        If Not vwSaleOrderItemSet Is Nothing Then
            Return Fill(vwSaleOrderItemSet)
        Else
            vwSaleOrderItemSet = New vwSaleOrderItemDataSet

            Fill(vwSaleOrderItemSet)

            dataSet.Merge(vwSaleOrderItemSet)
            ' The count comes from the fresh set, so rows already in the caller's dataset are not
            ' counted.
            Return vwSaleOrderItemSet.iSaleOrderItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Works like Fill(DataSet), but the untyped path returns Nothing, which is 0 as an Integer.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderItemDataAdapter.FillPage
        vwSaleOrderItemSet = TryCast(dataSet, vwSaleOrderItemDataSet)

        If Not vwSaleOrderItemSet Is Nothing Then
            Return FillPage(vwSaleOrderItemSet, startRow, maxRows)
        Else
            vwSaleOrderItemSet = New vwSaleOrderItemDataSet

            FillPage(vwSaleOrderItemSet, startRow, maxRows)

            dataSet.Merge(vwSaleOrderItemSet)
            Return Nothing
        End If
    End Function
  ''' <summary>
  ''' Rows are appended, not replaced, so the return value is the change in row count: 5 rows before
  ''' and 12 after gives 7. maxRows -1 asks executePrivate for every row.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As vwSaleOrderItemDataSet) As Integer Implements IvwSaleOrderItemDataAdapter.Fill
    Initialize()
        ' Initialize must run first, because it may load the transaction from the thread slot that
        ' this connection is obtained for.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

       vwSaleOrderItemSet = dataSet
        rowiSaleOrderItem = vwSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow
        ' Rebuilt here because Order may have changed since construction or since the last fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    Dim rowsBefore As Integer = dataSet.iSaleOrderItem.Rows.Count
    Try
      executePrivate(0, -1)
    Finally
      ' Cleanup runs in Finally, so the data store is disposed even when the query throws.
      Cleanup()
    End Try
    Return dataSet.iSaleOrderItem.Rows.Count - rowsBefore
  End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwSaleOrderItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderItemDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        vwSaleOrderItemSet = dataSet

        rowiSaleOrderItem = vwSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        ' Returns Nothing, which is 0 for an Integer, however many rows were added.
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts rows matching the current Filter; Order is not used. Unlike Fill, this does not run
    ''' Initialize, so the transaction is whatever was last set or loaded.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwSaleOrderItemDataAdapter.GetRecordCount
        Try
      GetRecordCount = GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Dim FromString As String
    FromString = ""
    ' filterString follows the FROM clause directly, so a non-empty filter must carry its own
    ' WHERE; FromString is empty and adds nothing.
    scmdbuf = "SELECT COUNT(*) " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & filterString & FromString & "  "
    cmiSaleOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)
    cmiSaleOrderItemSelect1.ErrorMask = cmiSaleOrderItemSelect1.ErrorMask Or ErrorMask.ErrIfNoRowFound
    iSaleOrderItemSelect1 = cmiSaleOrderItemSelect1.FetchData
    ' A null count is read as 0.
    If iSaleOrderItemSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = iSaleOrderItemSelect1.GetInt32(0)
    End If
    iSaleOrderItemSelect1.Close()
    Return (m_RecordCount)
  End Function

  ''' <summary>
  ''' A maxRows below 0 reads all matching rows. Otherwise startRow 0 uses a single TOP query, and a
  ''' later start uses nested TOP queries keyed on SaleOrderItemID.
  ''' </summary>
  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim iLoop, rowsAllRecords As Integer
    m_WhereString = "" & filterString & "  "
    If Not (maxRows < 0) Then
      ' The default is written into orderString itself; Fill and FillPage rebuild orderString
      ' before each call, so it does not outlive one page.
      If orderString = "" Then orderString = " ORDER BY TM1.[SaleOrderItemID]"
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString + "" & orderString + ""
      Else
        ' With no filter, the NOT IN test starts the WHERE clause; with a filter it is joined by
        ' AND, since the filter text already holds WHERE.
        If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If
        ' The count gets a connection from dsDefault again and runs before the page query is
        ' built.
        rowsAllRecords = GetInternalRecordCount()
        ' Rows left from startRow, capped at maxRows: with startRow 20 and maxRows 10, 25 matching
        ' rows give 5, 15 rows give 0 and 40 rows give 10.
        m_TopRowCount = CType(IIf(rowsAllRecords >= (startRow + maxRows), maxRows, IIf(rowsAllRecords >= startRow, rowsAllRecords - startRow, 0)), Integer)
        ' Comparing with Nothing tests for 0, so a page past the end returns without reading; the
        ' caller's Finally still runs Cleanup.
        If m_TopRowCount = Nothing Then
          Exit Sub
        End If
        ' Worked case, startRow 20 and maxRows 10: the innermost query takes the first 20 IDs in
        ' order, the middle one the next 10 IDs outside those, and the outer query returns those
        ' rows sorted. This needs SaleOrderItemID to identify one row. With an empty Order the
        ' pages follow SaleOrderItemID, since TOP without ORDER BY picks rows in no defined order.
        scmdbuf = "SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & _
" WHERE " & _
"TM1.[SaleOrderItemID] IN ( " & _
               "SELECT TOP " + maxRows.ToString + " " & _
"TM1.[SaleOrderItemID]  " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + sWhereSep + "" + _
"TM1.[SaleOrderItemID] NOT IN ( " & _
               "SELECT TOP " + startRow.ToString + " " & _
"TM1.[SaleOrderItemID]  " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + ")" + _
  orderString + ")" + orderString + ""
      End If
    Else
      ' All matching rows, sorted by orderString when Order has entries.
      scmdbuf = "SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] " & _
"FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString + "" + orderString + " "
    End If
    cmiSaleOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)
    cmiSaleOrderItemSelect2.ErrorMask = cmiSaleOrderItemSelect2.ErrorMask Or ErrorMask.ErrIfNoRowFound
    iSaleOrderItemSelect2 = cmiSaleOrderItemSelect2.FetchData
    iLoop = 0

    ' With maxRows -1 the counter never equals it, so every row is read; otherwise reading stops
    ' after maxRows rows even when the query returns more.
    Do While (cmiSaleOrderItemSelect2.HasMoreRows And (iLoop <> maxRows))
      ' Each getter also sets the matching IsNull flag, which decides below whether the column
      ' gets DBNull.
      m_SaleOrderItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 0, m__SaleOrderItemIDIsNull)
      m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 1, m__SaleOrderIDIsNull)
      m_ItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 2, m__ItemIDIsNull)
      m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemDescriptionIsNull)
      m_SaleOrderItemPrice = dsDefault.Db.GetDecimal(iSaleOrderItemSelect2, 5, m__SaleOrderItemPriceIsNull)
      m_SaleOrderItemQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 6, m__SaleOrderItemQtyIsNull)
      m_SaleOrderItemPickedQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 7, m__SaleOrderItemPickedQtyIsNull)
      m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemDescriptionIsNull)

      ' The total stays Decimal, so qty 3 at 2.50 gives 7.50.
      m_SaleOrderItemTotalPrice = CType(m_SaleOrderItemQty, Decimal) * m_SaleOrderItemPrice
      ' A new row for each record; the row made before the loop is replaced here.
      rowiSaleOrderItem = vwSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow
      ' assign values
      rowiSaleOrderItem.Item("SaleOrderItemID") = IIf(m__SaleOrderItemIDIsNull, DBNull.Value, m_SaleOrderItemID)
      rowiSaleOrderItem.Item("SaleOrderID") = IIf(m__SaleOrderIDIsNull, DBNull.Value, m_SaleOrderID)
      rowiSaleOrderItem.Item("ItemID") = IIf(m__ItemIDIsNull, DBNull.Value, m_ItemID)
      rowiSaleOrderItem.Item("ItemNo") = IIf(m__ItemNoIsNull, DBNull.Value, m_ItemNo)
      rowiSaleOrderItem.Item("ItemDescription") = IIf(m__ItemDescriptionIsNull, DBNull.Value, m_ItemDescription)
      rowiSaleOrderItem.Item("SaleOrderItemPrice") = IIf(m__SaleOrderItemPriceIsNull, DBNull.Value, m_SaleOrderItemPrice)
      rowiSaleOrderItem.Item("SaleOrderItemQty") = IIf(m__SaleOrderItemQtyIsNull, DBNull.Value, m_SaleOrderItemQty)
      ' The total has no null flag and is set from the computed value for every row.
      rowiSaleOrderItem.SaleOrderItemTotalPrice = m_SaleOrderItemTotalPrice
      rowiSaleOrderItem.Item("SaleOrderItemPickedQty") = IIf(m__SaleOrderItemPickedQtyIsNull, DBNull.Value, m_SaleOrderItemPickedQty)
      ' add retrieved record to table collection
      AddRowIsaleorderitem()
      iLoop = iLoop + 1
      ' Read both advances the reader and reports whether a row is there; storing the result in
      ' HasMoreRows makes the loop test stop at the end.
      cmiSaleOrderItemSelect2.HasMoreRows = iSaleOrderItemSelect2.Read
    Loop
    iSaleOrderItemSelect2.Close()
    Cleanup()
  End Sub

  Protected Sub Cleanup()
        dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' AcceptChanges marks each added row Unchanged, so the dataset does not show loaded rows as
  ''' pending inserts.
  ''' </summary>
  Private Sub AddRowIsaleorderitem()
    vwSaleOrderItemSet.iSaleOrderItem.AddiSaleOrderItemRow(rowiSaleOrderItem)
    rowiSaleOrderItem.AcceptChanges()
  End Sub

#Region "Filter handling"
  ''' <summary>
  ''' Setting Filter recomputes the filter strings at once; queries read filterString, while the
  ''' getter returns the raw condition.
  ''' </summary>
  Public Property Filter() As String Implements IvwSaleOrderItemDataAdapter.Filter
    Set(ByVal filter As String)
      filterCondition = filter
      filterString = QueryHelper.GetFilterString(filterCondition)
      filterStringCond = QueryHelper.AddFilterString(filterCondition)
    End Set
    Get
      Return filterCondition
    End Get
  End Property
#End Region

#Region "Order By handling"
    Private Sub Init_order_Isaleorderitem()
        Order = New ArrayList
    End Sub
    ''' <summary>
    ''' One sort key: the attribute, its direction and its column expression from attributeNames;
    ''' the one-argument constructor sorts ascending.
    ''' </summary>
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

    ''' <summary>
    ''' Returns the column expression that the queries use for an attribute, looked up by the enum's
    ''' value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

  ''' <summary>
  ''' Resets the row fields and SQL buffers before each fill, so values from an earlier call do not
  ''' carry into the next.
  ''' </summary>
  Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0
    sWhereSep = ""
    m_TopRowCount = 0
    m__SaleOrderItemIDIsNull = False
    m_SaleOrderItemID = 0
    m__SaleOrderIDIsNull = False
    m_SaleOrderID = 0
    m__ItemIDIsNull = False
    m_ItemID = 0
    m__ItemNoIsNull = False
    m_ItemNo = ""
    m__ItemDescriptionIsNull = False
    m_ItemDescription = ""
    m__SaleOrderItemPriceIsNull = False
    m_SaleOrderItemPrice = Nothing
    m__SaleOrderItemQtyIsNull = False
    m_SaleOrderItemQty = 0
    m__SaleOrderItemPickedQtyIsNull = False
    m_SaleOrderItemPickedQty = 0
    m_SaleOrderItemTotalPrice = 0
    ' The transaction stored in the thread's named slot is picked up only when none is set.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      ' The setter clears daTransactionFromSlot, so the flag is set True again afterward; with it
      ' set, each later fill reads the slot again instead of keeping an old transaction, while one
      ' set by the caller stays.
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      daTransactionFromSlot = True
    End If
  End Sub

End Class
