' Reads inventory receipt rows for a report from SQL Server into a typed dataset, filtered by a
' contact last-name substring and a receive-date range. Callers set Order and Filter, then call
' Fill, FillPage or GetRecordCount; each of these builds SQL text from the shared filter and order
' strings, binds three positional parameters (contact, from date, to date) and runs it through the
' DataStore connection. executePrivate picks one of three query shapes: all rows, TOP n for the
' first page, or nested TOP/NOT IN subqueries for later pages. It copies each reader row into an
' iInventoryReceive row. Per-call state (parameters, column buffers, null flags) lives in instance
' fields that Initialize resets, so calls on one instance must not overlap.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Serves both the generic IDataAdapter contract and the typed report interface; the generic
''' members only read, and Update throws.
''' </summary>
Public Class vwReportInventoryReceiveDataAdapter
    Implements IDataAdapter
    Implements IvwReportInventoryReceiveDataAdapter

    ''' <summary>
    ''' Builds the DataStore for SQL Server from Configuration.ConnectionString and the thread
    ''' transaction slot name, and starts with an empty sort list, so both order strings are empty
    ''' until Order is filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventoryreceive()
        ' These are computed again at the start of every fill, so changes made to Order after
        ' construction still take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Typed dataset that executePrivate writes rows into; each Fill/FillPage overload assigns it
    ''' before the query runs.
    ''' </summary>
    Private vwReportInventoryReceiveSet As vwReportInventoryReceiveDataSet

#Region " Generic DA code "

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot, so that Initialize
    ''' refreshes it on every call; an explicitly assigned transaction is kept instead.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw filter text as given to the Filter property; filterString holds the form returned by
    ''' QueryHelper.AddFilterString, which the queries paste directly after " WHERE ".
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' List of OrderAttribute entries, in sort-priority order, that GetOrderString turns into an
    ''' ORDER BY clause.
    ''' </summary>
    Private orderArray As ArrayList

#Region " Order Caller "
        ''' <summary>
        ''' One sort key: which report column, its direction, and the aliased SQL column text that
        ''' GetOrderString writes.
        ''' </summary>
        Public Class OrderAttribute
            Public OrderAttributeName As Attribute
            Public OrderAttributeAscending As Boolean
            Public OrderAttributeString As String

            Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
                Me.OrderAttributeName = orderAttributeName
                Me.OrderAttributeAscending = orderAttributeAscending
                ' The enum value indexes attributeNames, so Attribute.ItemNo (value 2) yields
                ' "T5.[ItemNo]".
                Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
            End Sub

            Public Sub New(orderAttributeName As Attribute)
                Me.OrderAttributeName = orderAttributeName
                ' The one-argument form always sorts ascending.
                Me.OrderAttributeAscending = True
                Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
            End Sub
        End Class
#End Region

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set
            ' Clearing the flag stops Initialize from replacing this transaction with the one in
            ' the thread slot.
            Me.daCurrentTransaction = value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY clause; an empty list returns "" and a Nothing list throws. A key whose
    ''' ascending flag equals AscendingOrder is written plain, any other gets DESC, so passing False
    ''' reverses every key. Example: [ItemNo ascending, InventoryReceiveDate descending] with True
    ''' gives " ORDER BY  T5.[ItemNo],  TM1.[InventoryReceiveDate] DESC", and with False gives "
    ''' ORDER BY  T5.[ItemNo] DESC,  TM1.[InventoryReceiveDate]".
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim OrderAttr As OrderAttribute
        Dim OrderText As String = ""
        Dim Separator As String = ""
        If ListOrder.Count > 0 Then
            Separator = " ORDER BY "
        End If
        ' The typed loop variable casts each element, so any list item that is not an
        ' OrderAttribute throws here.
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                OrderText = OrderText & Separator & " " & OrderAttr.OrderAttributeString
            Else
                OrderText = OrderText & Separator & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            ' Only the first key gets the " ORDER BY " prefix; every later key is joined with a
            ' comma.
            Separator = ", "
        Next
        Return OrderText
    End Function
#End Region

#Region " IDataAdapter members "

    ''' <summary>
    ''' Fixed at Passthrough; assigned values are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' do nothing
        End Set
    End Property


    ''' <summary>
    ''' Fixed at Ignore; assigned values are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Each get returns a new empty collection, and nothing added to it is kept or read by the fill
    ''' methods.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim dataTableMappingCollection As DataTableMappingCollection = New DataTableMappingCollection()
            Return dataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Runs no query and ignores schemaType: it returns the tables the dataset already holds, or a
    ''' zero-length array when it holds none, because the upper bound becomes -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTable(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTable, 0)

        Return dataTable
    End Function

    ''' <summary>
    ''' The adapter is read-only, so the generic Update always throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the three parameters once, through the SqlClient provider factory, and caches them.
    ''' Index 0 holds the contact text, 1 the from date and 2 the to date; the parameterless Fill
    ''' and FillPage overloads read them by these positions. Parameters created here have no values
    ''' until SetFillParameters runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = dbFactory.CreateParameter()
            param1.ParameterName = "strContact"
            param1.DbType = DbType.AnsiString
            Dim param2 As DbParameter = dbFactory.CreateParameter()
            param2.ParameterName = "dFromDate"
            param2.DbType = DbType.Date
            Dim param3 As DbParameter = dbFactory.CreateParameter()
            param3.ParameterName = "dToDate"
            param3.DbType = DbType.Date
            Me.fillDataParameters = New DbParameter() {param1, param2, param3}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Records the last explicit arguments so that Fill(dataSet) and FillPage(dataSet, ...) can
    ''' replay them later.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strContact As String, ByVal dFromDate As DateTime, ByVal dToDate As DateTime)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = strContact
        Me.fillDataParameters(1).Value = dFromDate
        Me.fillDataParameters(2).Value = dToDate
    End Sub
#End Region

#Region " Fill Code "

    ''' <summary>
    ''' Initialize must run first: it clears the buffers left by earlier calls and resolves the
    ''' transaction that GetReadWriteConnection is then given.
    ''' </summary>
    Public Overridable Function Fill(
                ByVal dataSet As vwReportInventoryReceiveDataSet,
                ByVal strContact As String, ByVal dFromDate As DateTime, ByVal dToDate As DateTime
            ) As Integer Implements IvwReportInventoryReceiveDataAdapter.Fill
        Initialize()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' executePrivate and AddRowIinventoryreceive write rows into this dataset rather than into
        ' the argument directly.
        Me.vwReportInventoryReceiveSet = dataSet

        ' set the parameters

        SetFillParameters(strContact, dFromDate, dToDate)

        'initialize variables

        AV8strCont = strContact
        ' The raw dates are stored in the fill parameters, and the values after ResetTime go into
        ' the fields that executePrivate binds.
        AV9dFromDa = Deklarit.Utils.DateTimeUtil.ResetTime(dFromDate)
        AV10dToDat = Deklarit.Utils.DateTimeUtil.ResetTime(dToDate)
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Returns only the rows this call added: if the table held 5 rows and the query adds 12,
        ' the result is 17 - 5 = 12.
        Dim rowsBefore As Integer = dataSet.iInventoryReceive.Rows.Count
        Try
            ' execute the data extraction
            executePrivate(0, -1)
        Finally
            ' cleanup code
            Cleanup()
        End Try

        Return dataSet.iInventoryReceive.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows is the page size, both in the
    ''' order set by Order.
    ''' </summary>
    Public Overridable Function FillPage(
                ByVal dataSet As vwReportInventoryReceiveDataSet,
                ByVal strContact As String, ByVal dFromDate As DateTime, ByVal dToDate As DateTime,
                ByVal startRow As Integer, ByVal maxRows As Integer
            ) As Integer Implements IvwReportInventoryReceiveDataAdapter.FillPage
        Initialize()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.vwReportInventoryReceiveSet = dataSet

        ' set the parameters

        SetFillParameters(strContact, dFromDate, dToDate)

        'initialize variables

        AV8strCont = strContact
        AV9dFromDa = Deklarit.Utils.DateTimeUtil.ResetTime(dFromDate)
        AV10dToDat = Deklarit.Utils.DateTimeUtil.ResetTime(dToDate)
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' execute the data extraction
            executePrivate(startRow, maxRows)
        Finally
            ' cleanup code
            Cleanup()
        End Try

        ' Always returns 0, not a row count; callers needing the count must compare Rows.Count
        ' themselves.
        Return 0

    End Function

    ''' <summary>
    ''' Does not call Initialize; it stores the arguments and gets its connection inside
    ''' GetInternalRecordCount, and the Finally disposes the DataStore even when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strContact As String, ByVal dFromDate As DateTime, ByVal dToDate As DateTime) As Integer Implements IvwReportInventoryReceiveDataAdapter.GetRecordCount
        '
        ' Get record count
        '
        Dim count As Integer
        Try
            SetFillParameters(strContact, dFromDate, dToDate)
            count = GetInternalRecordCount(strContact, dFromDate, dToDate)
        Finally
            Cleanup()
        End Try
        Return count
    End Function


#End Region

    ''' <summary>
    ''' Counts rows that pass the same joins and conditions as the row query, so that executePrivate
    ''' can size the last page from it.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strContact As String, ByVal dFromDate As DateTime, ByVal dToDate As DateTime) As Integer
        '
        ' Get record count
        '
        ' Execute query
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' With an empty filterString only the contact and the two date conditions apply; both date
        ' bounds are inclusive.
        Dim AV14where As String
        ' The Filter text, the contact and the date conditions appear here, with the alias TM1 of
        ' the row queries.
        AV14where = " WHERE " +
                    filterString + "  " +
                    "(T2.[ContactLastName] like '%' + @strContact + '%')" + " AND " +
                    "(TM1.[InventoryReceiveDate] >= @dFromDate)" + " AND " +
                    "(TM1.[InventoryReceiveDate] <= @dToDate)"

        ' The inner joins to contact, tracking, inventory and item drop receipts that lack any of
        ' them, while pallet and lot are left joins, so rows without them are still counted.
        Me.scmdbuf = "SELECT COUNT(*) FROM ((((((" +
                    "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " +
                    "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " +
                    "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " +
                    "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " +
                    "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " +
                    "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " +
                    "ON T7.[LotID] = T3.[LotID])" +
                    AV14where + "  "
        ' SET parameters
        Me.cmiInventoryReceiveSelect1 = connDefault.GetCommand(scmdbuf, False)


        ' Parameters are added only when the command has none, so a command handed back with
        ' parameters keeps its list; values are then set by position in the same order the @ names
        ' appear.
        If (Me.cmiInventoryReceiveSelect1.IDbCommand.Parameters.Count = 0) Then
            Me.cmiInventoryReceiveSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strContact", DbType.AnsiString, 50))
            Me.cmiInventoryReceiveSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dFromDate", DbType.Date))
            Me.cmiInventoryReceiveSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dToDate", DbType.Date))
        End If


        ' The contact text is right-trimmed and padded with '%' to the parameter's 50 characters,
        ' so "Smi" becomes "Smi" followed by 47 '%'. Wrapped in the SQL's own '%', it matches any
        ' last name containing "Smi"; an empty contact matches every non-null last name.
        Me.lV8strCont = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strContact), 50, "%")
        Me.cmiInventoryReceiveSelect1.SetParameter(0, Me.lV8strCont)
        Me.cmiInventoryReceiveSelect1.SetParameterDateObject(1, dFromDate)
        Me.cmiInventoryReceiveSelect1.SetParameterDateObject(2, dToDate)

        ' EXECUTE query
        cmiInventoryReceiveSelect1.ErrorMask = cmiInventoryReceiveSelect1.ErrorMask Or ErrorMask.NotFound
        Me.iInventoryReceiveSelect1 = cmiInventoryReceiveSelect1.FetchData()

        ' fetch results
        '
        If Me.iInventoryReceiveSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = Me.iInventoryReceiveSelect1.GetInt32(0)
        End If
        Me.iInventoryReceiveSelect1.Close()

        Return Me.m_RecordCount

        '
        ' End of Get record count
        '
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet gets a fresh typed dataset filled and
    ''' merged into it, and the result is every row of that fresh table. Both paths replay the
    ''' stored fill parameters.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwReportInventoryReceiveDataAdapter.Fill
        Me.vwReportInventoryReceiveSet = TryCast(dataSet, vwReportInventoryReceiveDataSet)
        If Not Me.vwReportInventoryReceiveSet Is Nothing Then
            Return Fill(Me.vwReportInventoryReceiveSet)
        Else
            Me.vwReportInventoryReceiveSet = New vwReportInventoryReceiveDataSet
            Fill(Me.vwReportInventoryReceiveSet)
            dataSet.Merge(Me.vwReportInventoryReceiveSet)
            Return vwReportInventoryReceiveSet.iInventoryReceive.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but returns 0 in both branches.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportInventoryReceiveDataAdapter.FillPage
        Me.vwReportInventoryReceiveSet = TryCast(dataSet, vwReportInventoryReceiveDataSet)
        If Not Me.vwReportInventoryReceiveSet Is Nothing Then
            Return FillPage(Me.vwReportInventoryReceiveSet, startRow, maxRows)
        Else
            Me.vwReportInventoryReceiveSet = New vwReportInventoryReceiveDataSet
            FillPage(Me.vwReportInventoryReceiveSet, startRow, maxRows)
            dataSet.Merge(Me.vwReportInventoryReceiveSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Replays the arguments stored by SetFillParameters; the dates round-trip through ToString and
    ''' DateTime.Parse under the current culture. Throws ArgumentException when no parameters exist,
    ''' and needs an earlier call with explicit arguments so the values are set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwReportInventoryReceiveDataSet) As Integer Implements IvwReportInventoryReceiveDataAdapter.Fill
        If Not Me.fillDataParameters Is Nothing Then
            Return Fill(
                dataSet,
                Me.fillDataParameters(0).Value.ToString(),
                DateTime.Parse(Me.fillDataParameters(1).Value.ToString()),
                DateTime.Parse(Me.fillDataParameters(2).Value.ToString())
            )
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged counterpart of the replaying Fill; the same stored parameter values and preconditions
    ''' apply.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReportInventoryReceiveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportInventoryReceiveDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing Then
            FillPage(
                dataSet,
                Me.fillDataParameters(0).Value.ToString(),
                DateTime.Parse(Me.fillDataParameters(1).Value.ToString()),
                DateTime.Parse(Me.fillDataParameters(2).Value.ToString()),
                startRow,
                maxRows
            )
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT shapes from maxRows and startRow, then reads up to maxRows rows
    ''' into the dataset. Negative maxRows means all rows.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE " +
                    filterString + "  " +
                    "(T2.[ContactLastName] like '%' + @strContact + '%')" + " AND " +
                    "(TM1.[InventoryReceiveDate] >= @dFromDate)" + " AND " +
                    "(TM1.[InventoryReceiveDate] <= @dToDate)"

        ' Paging needs a fixed row order, so with no sort keys the primary key is used; the field
        ' keeps this value until the next fill recomputes it.
        If maxRows >= 0 AndAlso orderString = "" Then orderString = " ORDER BY TM1.[InventoryReceiveID]"
        ' Unbounded query, used by Fill, which passes maxRows = -1.
        If maxRows < 0 Then
            Me.scmdbuf = "SELECT " +
                    "TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], T5.[ItemNo], T5.[ItemAltNo], T3.[SerialNumber], T6.[PalletDescription], T7.[LotDescription], T3.[DateCode], TM1.[InventoryReceiveQty], TM1.[InventoryReceiveNote], TM1.[ContactID], TM1.[InventoryItemTrackingID], T3.[InventoryID], T4.[ItemID], T3.[PalletID], T3.[LotID], T2.[ContactLastName]" + " " +
                    "FROM ((((((" + _
                    "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " + _
                    "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " + _
                    "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " + _
                    "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " + _
                    "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " + _
                    "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " + _
                    "ON T7.[LotID] = T3.[LotID])" + _
                    Me.m_WhereString + _
                    "" + _
                    orderString + _
                    " "
        ElseIf startRow = 0 Then
            ' First page: TOP maxRows alone yields rows 0 to maxRows - 1.
            Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " +
                    "TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], T5.[ItemNo], T5.[ItemAltNo], T3.[SerialNumber], T6.[PalletDescription], T7.[LotDescription], T3.[DateCode], TM1.[InventoryReceiveQty], TM1.[InventoryReceiveNote], TM1.[ContactID], TM1.[InventoryItemTrackingID], T3.[InventoryID], T4.[ItemID], T3.[PalletID], T3.[LotID], T2.[ContactLastName]" + " " +
                    "FROM ((((((" + _
                    "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " + _
                    "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " + _
                    "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " + _
                    "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " + _
                    "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " + _
                    "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " + _
                    "ON T7.[LotID] = T3.[LotID])" + _
                    Me.m_WhereString + _
                    "" + _
                    orderString + _
                    ""
        Else
            ' Chooses how the NOT IN test joins the WHERE text: it opens a new WHERE when the text
            ' is blank, and is appended with AND otherwise.
            If Me.m_WhereString.TrimEnd(" "c) = String.Empty.TrimEnd(" "c) Then
                Me.sWhereSep = " WHERE "
            Else
                Me.sWhereSep = " AND "
            End If
            ' verify current start row
            Dim totalRecords As Integer
            ' Sizes the final page from the total. With 23 matching rows and maxRows 10, startRow
            ' 10 gives 10, startRow 20 gives 23 - 20 = 3, and startRow 30 gives 0.
            totalRecords = Me.GetInternalRecordCount(Me.AV8strCont, Me.AV9dFromDa, Me.AV10dToDat)
            Me.m_TopRowCount = CInt(IIf(totalRecords >= (startRow + maxRows), maxRows, _
                                        IIf(totalRecords >= startRow, totalRecords - startRow, 0)))

            ' Leaves before running any query when the page lies past the end; the caller's
            ' Finally still runs Cleanup.
            If Me.m_TopRowCount = 0 Then Exit Sub
            ' SET Select text command

            Me.scmdbuf = "SELECT" +
                                " TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], T5.[ItemNo], T5.[ItemAltNo], T3.[SerialNumber], T6.[PalletDescription], T7.[LotDescription], T3.[DateCode], TM1.[InventoryReceiveQty], TM1.[InventoryReceiveNote], TM1.[ContactID], TM1.[InventoryItemTrackingID], T3.[InventoryID], T4.[ItemID], T3.[PalletID], T3.[LotID], T2.[ContactLastName]" + " " + _
                                "FROM ((((((" + _
                                  "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " + _
                                  "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " + _
                                  "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " + _
                                  "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " + _
                                  "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " + _
                                  "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " + _
                                  "ON T7.[LotID] = T3.[LotID])" + " " + _
                                "WHERE" + _
                                    " TM1.[InventoryReceiveID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryReceiveID]  " + _
                                       "FROM ((((((" + _
                                            "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " + _
                                            "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " + _
                                            "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " + _
                                            "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " + _
                                            "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " + _
                                            "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " + _
                                            "ON T7.[LotID] = T3.[LotID])" + _
                                        Me.m_WhereString + _
                                        "" + _
                                        Me.sWhereSep + _
                                        "TM1.[InventoryReceiveID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryReceiveID]  " + _
                                      "FROM ((((((" + _
                                           "[iInventoryReceive] TM1 INNER JOIN [xContacts] T2 " + _
                                           "ON T2.[ContactID] = TM1.[ContactID]) INNER JOIN [iInventoryItemTracking] T3 " + _
                                           "ON T3.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T4 " + _
                                           "ON T4.[InventoryID] = T3.[InventoryID]) INNER JOIN [iItem] T5 " + _
                                           "ON T5.[ItemID] = T4.[ItemID]) LEFT JOIN [iPallet] T6 " + _
                                           "ON T6.[PalletID] = T3.[PalletID]) LEFT JOIN [iLot] T7 " + _
                                           "ON T7.[LotID] = T3.[LotID])" + _
                                        Me.m_WhereString + "" + _
                                        orderString + ")" + _
                                    orderString + ")" + _
                                    orderString + ""

        End If

        ' SET parameters
        Me.cmiInventoryReceiveSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Same positional parameter set as the count command: contact, then from date, then to
        ' date.
        If (Me.cmiInventoryReceiveSelect2.IDbCommand.Parameters.Count = 0) Then
            Me.cmiInventoryReceiveSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strContact", DbType.AnsiString, 50))
            Me.cmiInventoryReceiveSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dFromDate", DbType.Date))
            Me.cmiInventoryReceiveSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dToDate", DbType.Date))
        End If


        ' Binds the values saved by the Fill overload (AV fields), not the raw arguments, using
        ' the same '%' padding as the count query.
        Me.lV8strCont = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(Me.AV8strCont), 50, "%")
        Me.cmiInventoryReceiveSelect2.SetParameter(0, Me.lV8strCont)
        Me.cmiInventoryReceiveSelect2.SetParameterDateObject(1, Me.AV9dFromDa)
        Me.cmiInventoryReceiveSelect2.SetParameterDateObject(2, Me.AV10dToDat)

        ' EXECUTE query
        cmiInventoryReceiveSelect2.ErrorMask = cmiInventoryReceiveSelect2.ErrorMask Or ErrorMask.NotFound
        ' Reads stop when the reader runs out or readRows reaches maxRows. With maxRows = -1 the
        ' counter never equals it, so every row is read.
        Me.iInventoryReceiveSelect2 = cmiInventoryReceiveSelect2.FetchData()

        ' fetch results
        Dim readRows As Integer
        readRows = 0
        Do While Me.cmiInventoryReceiveSelect2.HasMoreRows AndAlso readRows <> maxRows
            ' Each Db.Get call returns the column value and reports a null through the flag
            ' argument, which the row assignments below test.
            Me.m_InventoryReceiveID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 0, m__InventoryReceiveIDIsNull)
            Me.m_InventoryReceiveDate = Me.dsDefault.Db.GetDateTime(Me.iInventoryReceiveSelect2, 1, m__InventoryReceiveDateIsNull)
            Me.m_ItemNo = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 2, m__ItemNoIsNull)
            Me.m_ItemAltNo = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 3, m__ItemAltNoIsNull)
            Me.m_SerialNumber = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 4, m__SerialNumberIsNull)
            Me.m_PalletDescription = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 5, m__PalletDescriptionIsNull)
            Me.m_LotDescription = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 6, m__LotDescriptionIsNull)
            Me.m_DateCode = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 7, m__DateCodeIsNull)
            Me.m_InventoryReceiveQty = Me.dsDefault.Db.GetInt32(Me.iInventoryReceiveSelect2, 8, m__InventoryReceiveQtyIsNull)
            Me.m_InventoryReceiveNote = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 9, m__InventoryReceiveNoteIsNull)
            Me.m_ContactID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 10, m__ContactIDIsNull)
            Me.m_InventoryItemTrackingID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 11, m__InventoryItemTrackingIDIsNull)
            Me.m_InventoryID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 12, m__InventoryIDIsNull)
            Me.m_ItemID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 13, m__ItemIDIsNull)
            Me.m_PalletID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 14, m__PalletIDIsNull)
            Me.m_LotID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 15, m__LotIDIsNull)
            Me.m_ContactLastName = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 16, m__ContactLastNameIsNull)


            Me.m_ContactLastName = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 16, Me.m__ContactLastNameIsNull)
            ' store values in variables for programmatic reference from source screen(s)
            Me.m_SerialNumber = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 4, Me.m__SerialNumberIsNull)
            Me.m_DateCode = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 7, Me.m__DateCodeIsNull)
            Me.m_InventoryID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 12, Me.m__InventoryIDIsNull)
            Me.m_PalletID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 14, Me.m__PalletIDIsNull)
            Me.m_LotID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 15, Me.m__LotIDIsNull)
            Me.m_ItemID = Me.dsDefault.Db.GetInt64(Me.iInventoryReceiveSelect2, 13, Me.m__ItemIDIsNull)
            Me.m_ItemNo = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 2, Me.m__ItemNoIsNull)
            Me.m_ItemAltNo = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 3, Me.m__ItemAltNoIsNull)
            Me.m_PalletDescription = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 5, Me.m__PalletDescriptionIsNull)
            Me.m_LotDescription = Me.dsDefault.Db.GetString(Me.iInventoryReceiveSelect2, 6, Me.m__LotDescriptionIsNull)

            ' Only the ten report columns are copied into the row; the ID and ContactLastName
            ' values stay in fields.
            Me.rowiInventoryReceive = vwReportInventoryReceiveSet.iInventoryReceive.NewiInventoryReceiveRow()
            ' A set null flag stores DBNull; otherwise the boxed buffered value is stored.
            Me.rowiInventoryReceive.Item("InventoryReceiveID") = IIf(Me.m__InventoryReceiveIDIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_InventoryReceiveID, Object))
            Me.rowiInventoryReceive.Item("InventoryReceiveDate") = IIf(Me.m__InventoryReceiveDateIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_InventoryReceiveDate, Object))
            Me.rowiInventoryReceive.Item("ItemNo") = IIf(Me.m__ItemNoIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_ItemNo, Object))
            Me.rowiInventoryReceive.Item("ItemAltNo") = IIf(Me.m__ItemAltNoIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_ItemAltNo, Object))
            Me.rowiInventoryReceive.Item("SerialNumber") = IIf(Me.m__SerialNumberIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_SerialNumber, Object))
            Me.rowiInventoryReceive.Item("PalletDescription") = IIf(Me.m__PalletDescriptionIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_PalletDescription, Object))
            Me.rowiInventoryReceive.Item("LotDescription") = IIf(Me.m__LotDescriptionIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_LotDescription, Object))
            Me.rowiInventoryReceive.Item("DateCode") = IIf(Me.m__DateCodeIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_DateCode, Object))
            Me.rowiInventoryReceive.Item("InventoryReceiveQty") = IIf(Me.m__InventoryReceiveQtyIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_InventoryReceiveQty, Object))
            Me.rowiInventoryReceive.Item("InventoryReceiveNote") = IIf(Me.m__InventoryReceiveNoteIsNull, CType(System.Convert.DBNull, Object), CType(Me.m_InventoryReceiveNote, Object))

            ' Adds the row and then accepts it, so filled rows are in the Unchanged state rather
            ' than Added.
            Me.AddRowIinventoryreceive()

            readRows = readRows + 1
            ' Advances the reader; False ends the loop on the next check.
            Me.cmiInventoryReceiveSelect2.HasMoreRows = Me.iInventoryReceiveSelect2.Read
        Loop
        Me.iInventoryReceiveSelect2.Close()

        ' Disposes the DataStore once reading ends; Fill and FillPage also call Cleanup in
        ' Finally, which covers the early Exit Sub and exceptions.
        Me.Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created in the constructor; every public fill and count path ends
    ''' here.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventoryreceive()
        vwReportInventoryReceiveSet.iInventoryReceive.AddiInventoryReceiveRow(Me.rowiInventoryReceive)
        Me.rowiInventoryReceive.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The derived filterString is read only when a query is built, so it must be set before Fill,
    ''' FillPage or GetRecordCount.
    ''' </summary>
    Public Property Filter() As String Implements IvwReportInventoryReceiveDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            Me.filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iinventoryreceive()
        Me.Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Maps a sort attribute to its aliased column, e.g. Attribute.LotDescription (6) gives
    ''' "T7.[LotDescription]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    ''' <summary>
    ''' Resets every per-call field so values from an earlier fill never reach the new rows, and
    ''' loads the resource managers.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        AV8strCont = ""
        AV9dFromDa = New DateTime
        AV10dToDat = New DateTime

        scmdbuf = ""
        m_WhereString = ""
        lV8strCont = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        m__InventoryReceiveIDIsNull = False
        m_InventoryReceiveID = 0
        m__InventoryReceiveDateIsNull = False
        m_InventoryReceiveDate = New DateTime
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__ItemAltNoIsNull = False
        m_ItemAltNo = ""
        m__SerialNumberIsNull = False
        m_SerialNumber = ""
        m__PalletDescriptionIsNull = False
        m_PalletDescription = ""
        m__LotDescriptionIsNull = False
        m_LotDescription = ""
        m__DateCodeIsNull = False
        m_DateCode = ""
        m__InventoryReceiveQtyIsNull = False
        m_InventoryReceiveQty = 0
        m__InventoryReceiveNoteIsNull = False
        m_InventoryReceiveNote = ""
        m__ContactIDIsNull = False
        m_ContactID = 0
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__PalletIDIsNull = False
        m_PalletID = 0
        m__LotIDIsNull = False
        m_LotID = 0
        m__ContactLastNameIsNull = False
        m_ContactLastName = ""

        ' When no transaction is set or the current one came from the slot, the thread's named
        ' data slot is read again, so each fill picks up the ambient transaction, which may be
        ' Nothing.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so it is set back to
            ' True on the next line.
            Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Class variables "

    ' Declarations for vwReportInventoryReceiveDataAdapter
    '
    ' declaration of Stored procedure variables
    '
    Private AV8strCont As String
    ''' <summary>
    ''' AV8strCont, AV9dFromDa and AV10dToDat hold the arguments as the Fill overloads stored them;
    ''' executePrivate binds them and passes them to the paging count.
    ''' </summary>
    Private AV9dFromDa As DateTime
    Private AV10dToDat As DateTime
    '
    ' end of declaration of Stored procedure variables
    '
    ' declaration of statements constants
    '
    Private scmdbuf As String
    ''' <summary>
    ''' WHERE text of the row query, also tested when choosing sWhereSep.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' Contact text after trimming and '%' padding, bound as parameter 0 by both commands.
    ''' </summary>
    Private lV8strCont As String
    Private m_RecordCount As Integer
    Private sWhereSep As String
    ''' <summary>
    ''' Number of rows the requested page can still hold; only used to skip the query when it is 0.
    ''' </summary>
    Private m_TopRowCount As Integer
    '
    ' end SQL constants
    '
    ' declaration of datastore variables and database variables
    '
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT query in GetInternalRecordCount.
    ''' </summary>
    Private cmiInventoryReceiveSelect1 As ReadWriteCommand
    Private iInventoryReceiveSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the row query in executePrivate.
    ''' </summary>
    Private cmiInventoryReceiveSelect2 As ReadWriteCommand
    Private iInventoryReceiveSelect2 As IDataReader
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Row being built for the current reader record before AddRowIinventoryreceive adds it.
    ''' </summary>
    Private rowiInventoryReceive As vwReportInventoryReceiveDataSet.iInventoryReceiveRow

    ''' <summary>
    ''' Value and null-flag pairs, one per selected column, overwritten for each reader row.
    ''' </summary>
    Dim m__InventoryReceiveIDIsNull As Boolean
    Dim m_InventoryReceiveID As Long
    Dim m__InventoryReceiveDateIsNull As Boolean
    Dim m_InventoryReceiveDate As DateTime
    Dim m__ItemNoIsNull As Boolean
    Dim m_ItemNo As String
    Dim m__ItemAltNoIsNull As Boolean
    Dim m_ItemAltNo As String
    Dim m__SerialNumberIsNull As Boolean
    Dim m_SerialNumber As String
    Dim m__PalletDescriptionIsNull As Boolean
    Dim m_PalletDescription As String
    Dim m__LotDescriptionIsNull As Boolean
    Dim m_LotDescription As String
    Dim m__DateCodeIsNull As Boolean
    Dim m_DateCode As String
    Dim m__InventoryReceiveQtyIsNull As Boolean
    Dim m_InventoryReceiveQty As Integer
    Dim m__InventoryReceiveNoteIsNull As Boolean
    Dim m_InventoryReceiveNote As String
    Dim m__ContactIDIsNull As Boolean
    Dim m_ContactID As Long
    Dim m__InventoryItemTrackingIDIsNull As Boolean
    Dim m_InventoryItemTrackingID As Long
    Dim m__InventoryIDIsNull As Boolean
    Dim m_InventoryID As Long
    Dim m__ItemIDIsNull As Boolean
    Dim m_ItemID As Long
    Dim m__PalletIDIsNull As Boolean
    Dim m_PalletID As Long
    Dim m__LotIDIsNull As Boolean
    Dim m_LotID As Long
    Dim m__ContactLastNameIsNull As Boolean
    Dim m_ContactLastName As String
#End Region

#Region "Attribute Constants"
    ''' <summary>
    ''' Member values are indexes into attributeNames, so a new member needs its column at the same
    ''' position there.
    ''' </summary>
    Public Enum Attribute
        InventoryReceiveID
        InventoryReceiveDate
        ItemNo
        ItemAltNo
        SerialNumber
        PalletDescription
        LotDescription
        DateCode
        InventoryReceiveQty
        InventoryReceiveNote
    End Enum

    ''' <summary>
    ''' The aliases TM1, T3, T5, T6 and T7 must match those in the query joins, since GetOrderString
    ''' pastes this text into the same statements.
    ''' </summary>
    Private Shared attributeNames As String() = New String() { _
        "TM1.[InventoryReceiveID]", _
        "TM1.[InventoryReceiveDate]", _
        "T5.[ItemNo]", _
        "T5.[ItemAltNo]", _
        "T3.[SerialNumber]", _
        "T6.[PalletDescription]", _
        "T7.[LotDescription]", _
        "T3.[DateCode]", _
        "TM1.[InventoryReceiveQty]", _
        "TM1.[InventoryReceiveNote]"}
#End Region
End Class
