Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwPurchaseOrderItemByPurchaseOrderIDDataSet"/>
''' </summary>
Public Class vwPurchaseOrderItemByPurchaseOrderIDDataAdapter
    Implements IDataAdapter, IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter
    ''' <summary>
    ''' Typed set that executePrivate adds rows to; every fill path assigns it before the query
    ''' runs, since the read loop writes to its iPurchaseOrderItem table.
    ''' </summary>
    Private vwPurchaseOrderItemByPurchaseOrderIDSet As vwPurchaseOrderItemByPurchaseOrderIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Initialize took daCurrentTransaction from the thread data slot rather than from
    ''' the Transaction setter; a transaction taken from the slot is read from the slot again on
    ''' each fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Text as given to Filter; filterString is the form that QueryHelper builds from it, and that
    ''' form is what goes into each WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text built again from Order at each fill and count; it is empty while Order has no
    ''' entries.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily and holds a single Int64 parameter for the purchase order ID; the overloads
    ''' that take no ID read their ID back from it.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiPurchaseOrderItem As vwPurchaseOrderItemByPurchaseOrderIDDataSet.iPurchaseOrderItemRow

    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the requested page can still hold; it is only tested for zero, to skip a page
    ''' that starts past the last row.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Buffers for the current reader row, filled by the Db.Get* calls; each has a matching IsNull
    ''' flag below.
    ''' </summary>
    Private m_PurchaseOrderItemID As Long
    Private m_PurchaseOrderID As Long
    Private m_PurchaseOrderNo As String
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m_ItemDescription As String
    Private m_PurchaseOrderItemQty As Integer
    Private m_PurchaseOrderItemReceivedQty As Integer
    ''' <summary>
    ''' Each flag is set by the matching Db.Get* call and makes the row column DBNull instead of the
    ''' buffer value.
    ''' </summary>
    Private m__PurchaseOrderItemIDIsNull As Boolean
    Private m__PurchaseOrderIDIsNull As Boolean
    Private m__PurchaseOrderNoIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemDescriptionIsNull As Boolean
    Private m__PurchaseOrderItemQtyIsNull As Boolean
    Private m__PurchaseOrderItemReceivedQtyIsNull As Boolean
    Private AV8longPur As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' SQL Server data store over System.Data.SqlClient, using the configured connection string and
    ''' the named thread slot that holds the shared transaction.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 runs the COUNT query and Select2 runs the row query; each has its own reader.
    ''' </summary>
    Private cmiPurchaseOrderItemSelect1 As ReadWriteCommand
    Private iPurchaseOrderItemSelect1 As IDataReader
    Private cmiPurchaseOrderItemSelect2 As ReadWriteCommand
    Private iPurchaseOrderItemSelect2 As IDataReader

    Public Sub New()
        ' Order starts as an empty list, so both order strings start as "".
        Init_order_Ipurchaseorderitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A transaction set here is kept across fills; Initialize replaces it from the thread
            ' slot only when it is Nothing or was itself taken from the slot.
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' StrComma holds the ORDER BY keyword before the first entry and a comma after it; an
        ' empty list returns "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' AscendingOrder chooses which direction is written without DESC. ItemNo ascending
            ' then ItemID descending gives " ORDER BY  T2.[ItemNo],  TM1.[ItemID] DESC" for True,
            ' and " ORDER BY  T2.[ItemNo] DESC,  TM1.[ItemID]" for False.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so this always reports Passthrough.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' The setter discards its value, so this always reports Ignore.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it have no
            ' effect on later calls.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the set and changes no schema; a set with no tables gives
        ' an empty array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once and then cached, so the same parameter's Value carries the ID from
        ' SetFillParameters to the overloads that take no ID.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongPurchaseOrderID As DbParameter = factory.CreateParameter
            paramlongPurchaseOrderID.ParameterName = "longPurchaseOrderID"
            paramlongPurchaseOrderID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramlongPurchaseOrderID}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal longPurchaseOrderID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' The ID is stored here only for those overloads to read back; the queries bind AV8longPur
        ' instead.
        fillDataParameters(0).Value = longPurchaseOrderID
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Long) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.Fill
        ' Initialize resets the buffers and may take the transaction from the thread slot, so it
        ' must run before the connection is fetched with that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderItemByPurchaseOrderIDSet = dataSet
        SetFillParameters(longPurchaseOrderID)
        ' executePrivate and its paging count bind this copy of the ID.
        AV8longPur = longPurchaseOrderID
        ' Order is read again here, so sort changes made after construction apply to this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting first makes the result only the new rows: 3 rows before and 8 after returns 5.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select the unpaged query and let the read loop run until
            ' the reader has no more rows.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderItemByPurchaseOrderIDSet = dataSet
        SetFillParameters(longPurchaseOrderID)
        AV8longPur = longPurchaseOrderID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 whatever the page loaded; callers use GetRecordCount for totals.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longPurchaseOrderID As Long) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.GetRecordCount
        ' Does not call Initialize, so it uses the transaction and filterString left by earlier
        ' calls.
        Dim intTempValue As Integer
        Try
            SetFillParameters(longPurchaseOrderID)
            intTempValue = GetInternalRecordCount(longPurchaseOrderID)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal longPurchaseOrderID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same joins, filter and ID condition as the row queries, so the count matches what the
        ' pages return; the inner joins leave out items whose item or purchase order row is
        ' absent.
        scmdbuf = "SELECT COUNT(*) FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID]) WHERE " + filterString + "  TM1.[PurchaseOrderID] = @longPurchaseOrderID  "
        cmiPurchaseOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The returned command may already carry its parameter, so the parameter is added only
        ' when the list is empty.
        If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect1.SetParameter(0, longPurchaseOrderID)
        cmiPurchaseOrderItemSelect1.ErrorMask = cmiPurchaseOrderItemSelect1.ErrorMask Or ErrorMask.DataActionNoData
        iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()
        ' A NULL count is read as 0.
        If iPurchaseOrderItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iPurchaseOrderItemSelect1.GetInt32(0)
        End If
        iPurchaseOrderItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.Fill
        ' A typed set goes straight to the typed Fill. Any other set gets a temporary typed set
        ' filled and merged into it, and the return is the temporary set's row count, not the
        ' number of rows the merge added.
        vwPurchaseOrderItemByPurchaseOrderIDSet = TryCast(dataSet, vwPurchaseOrderItemByPurchaseOrderIDDataSet)
        If Not vwPurchaseOrderItemByPurchaseOrderIDSet Is Nothing Then
            Return Fill(vwPurchaseOrderItemByPurchaseOrderIDSet)
        Else
            vwPurchaseOrderItemByPurchaseOrderIDSet = New vwPurchaseOrderItemByPurchaseOrderIDDataSet
            Fill(vwPurchaseOrderItemByPurchaseOrderIDSet)
            dataSet.Merge(vwPurchaseOrderItemByPurchaseOrderIDSet)
        End If
        Return vwPurchaseOrderItemByPurchaseOrderIDSet.iPurchaseOrderItem.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.FillPage
        vwPurchaseOrderItemByPurchaseOrderIDSet = TryCast(dataSet, vwPurchaseOrderItemByPurchaseOrderIDDataSet)
        If Not vwPurchaseOrderItemByPurchaseOrderIDSet Is Nothing Then
            Return FillPage(vwPurchaseOrderItemByPurchaseOrderIDSet, startRow, maxRows)
        Else
            vwPurchaseOrderItemByPurchaseOrderIDSet = New vwPurchaseOrderItemByPurchaseOrderIDDataSet
            FillPage(vwPurchaseOrderItemByPurchaseOrderIDSet, startRow, maxRows)
            dataSet.Merge(vwPurchaseOrderItemByPurchaseOrderIDSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDDataSet) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' The ID is read back from the stored parameter through its text form;
            ' ArgumentException is thrown when no parameter has been created yet by
            ' GetFillParameters or an earlier fill with an ID.
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' The ID comes from the stored parameter, as in the typed Fill without an ID.
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' filterString goes right before the ID condition; when no Filter is set it is Nothing,
        ' which concatenates as empty and leaves only the ID test.
        m_WhereString = " WHERE " + filterString + "  TM1.[PurchaseOrderID] = @longPurchaseOrderID"
        ' maxRows -1, as passed by Fill, selects the unpaged branch; 0 or more builds a page.
        If maxRows >= 0 Then
            ' Pages need a fixed row order for TOP to cut them consistently, so item ID is the
            ' sort when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[PurchaseOrderItemID]"
            ' The first page needs no skipping, so a plain TOP maxRows is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always holds the ID condition at this point, so the separator is
                ' AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Sizes the page from the total count. With 25 rows, startRow 20 and maxRows 10
                ' this gives 5; with startRow 30 it gives 0, and the method returns before any row
                ' query.
                Dim recordCount As Integer = GetInternalRecordCount(AV8longPur)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' NOT IN leaves out the first startRow IDs in sort order, TOP takes the next
                ' maxRows IDs, and the outer query fetches the full rows for those IDs, sorted
                ' again; this depends on PurchaseOrderItemID identifying a single row.
                scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID]) WHERE TM1.[PurchaseOrderItemID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[PurchaseOrderItemID]  FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + sWhereSep + "TM1.[PurchaseOrderItemID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[PurchaseOrderItemID]  FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + " "
        End If
        cmiPurchaseOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
            ' As for the count command, the parameter is added only when the command has none.
            cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect2.SetParameter(0, AV8longPur)
        cmiPurchaseOrderItemSelect2.ErrorMask = cmiPurchaseOrderItemSelect2.ErrorMask Or ErrorMask.DataActionNoData
        iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData()
        Dim intCount As Integer = 0
        ' intCount never equals -1, so unpaged fills read to the end, while a page stops after
        ' maxRows rows.
        Do While cmiPurchaseOrderItemSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Columns are read by ordinal in SELECT list order, so changing the column list means
            ' changing these indexes.
            m_PurchaseOrderItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 0, m__PurchaseOrderItemIDIsNull)
            m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 1, m__PurchaseOrderIDIsNull)
            m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderNoIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 3, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 4, m__ItemNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 5, m__ItemDescriptionIsNull)
            m_PurchaseOrderItemQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 6, m__PurchaseOrderItemQtyIsNull)
            m_PurchaseOrderItemReceivedQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 7, m__PurchaseOrderItemReceivedQtyIsNull)

            rowiPurchaseOrderItem = vwPurchaseOrderItemByPurchaseOrderIDSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow()
            ' Each IIf picks DBNull when the column's null flag is set; IIf evaluates both
            ' branches, which is harmless here because both are plain values.
            rowiPurchaseOrderItem("PurchaseOrderItemID") = IIf(m__PurchaseOrderItemIDIsNull, Convert.DBNull, m_PurchaseOrderItemID)
            rowiPurchaseOrderItem("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
            rowiPurchaseOrderItem("PurchaseOrderNo") = IIf(m__PurchaseOrderNoIsNull, Convert.DBNull, m_PurchaseOrderNo)
            rowiPurchaseOrderItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiPurchaseOrderItem("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiPurchaseOrderItem("ItemDescription") = IIf(m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription)
            rowiPurchaseOrderItem("PurchaseOrderItemQty") = IIf(m__PurchaseOrderItemQtyIsNull, Convert.DBNull, m_PurchaseOrderItemQty)
            rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty") = IIf(m__PurchaseOrderItemReceivedQtyIsNull, Convert.DBNull, m_PurchaseOrderItemReceivedQty)
            AddRowIpurchaseorderitem()
            intCount = intCount + 1
            ' Moves the reader on; False ends the loop.
            cmiPurchaseOrderItemSelect2.HasMoreRows = iPurchaseOrderItemSelect2.Read()
        Loop
        iPurchaseOrderItemSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Runs after every fill and count, from executePrivate and from the callers' Finally
        ' blocks.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIpurchaseorderitem()
        vwPurchaseOrderItemByPurchaseOrderIDSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
        ' AcceptChanges marks the loaded row Unchanged, so it does not show up as a pending
        ' addition in GetChanges.
        rowiPurchaseOrderItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwPurchaseOrderItemByPurchaseOrderIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is built when the filter is set, and every fill and count after that
            ' uses it.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ipurchaseorderitem()
        ' The setter replaces the list, so orderString follows it only after GetOrderString runs
        ' again.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value, so the order of this array must match the enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[PurchaseOrderItemID]", "TM1.[PurchaseOrderID]", "T3.[PurchaseOrderNo]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemDescription]", "TM1.[PurchaseOrderItemQty]", "TM1.[PurchaseOrderItemReceivedQty]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL column text is looked up by enum value; a value outside the enum throws
            ' IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        PurchaseOrderItemID
        PurchaseOrderID
        PurchaseOrderNo
        ItemID
        ItemNo
        ItemDescription
        PurchaseOrderItemQty
        PurchaseOrderItemReceivedQty
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwPurchaseOrderItemByPurchaseOrderIDDataAdapter.Attribute) As String
        ' Returns the SQL column text with table alias, as used in ORDER BY.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Resource managers are created again on each fill.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8longPur = 0
        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__PurchaseOrderItemIDIsNull = False
        m_PurchaseOrderItemID = 0
        m__PurchaseOrderIDIsNull = False
        m_PurchaseOrderID = 0
        m__PurchaseOrderNoIsNull = False
        m_PurchaseOrderNo = ""
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__ItemDescriptionIsNull = False
        m_ItemDescription = ""
        m__PurchaseOrderItemQtyIsNull = False
        m_PurchaseOrderItemQty = 0
        m__PurchaseOrderItemReceivedQtyIsNull = False
        m_PurchaseOrderItemReceivedQty = 0
        ' An explicit transaction survives; only a missing one or one from the slot is read from
        ' the thread slot again.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment, because the Transaction setter clears this flag.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
