Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwTaxGetDatasetByTaxValueDataSet"/>
''' </summary>
Public Class vwTaxGetDatasetByTaxValueDataAdapter
    Implements IDataAdapter, IvwTaxGetDatasetByTaxValueDataAdapter
    ''' <summary>
    ''' Typed set that executePrivate and AddRowItax add to. Each Fill or FillPage overload replaces
    ''' it before querying.
    ''' </summary>
    Private vwTaxGetDatasetByTaxValueSet As vwTaxGetDatasetByTaxValueDataSet
    ''' <summary>
    ''' Transaction handed to the data store when a connection is taken. Initialize may load it from
    ''' the thread's named data slot instead.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so Initialize reloads it on each call.
    ''' The Transaction setter clears it.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw Filter text. filterString holds the converted form, which each query places just after
    ''' WHERE, before the amount condition.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause rebuilt from Order at the start of each Fill and FillPage. An empty value
    ''' makes paged queries sort by TaxID.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items. It must not be Nothing, because GetOrderString reads its
    ''' Count.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element array created lazily by GetFillParameters. Its Value is the amount the
    ''' parameterless Fill and FillPage overloads search for.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being built in executePrivate, passed to AddRowItax through this field.
    ''' </summary>
    Private rowiTax As vwTaxGetDatasetByTaxValueDataSet.iTaxRow

    ''' <summary>
    ''' m_RecordCount is the last count result; m_TopRowCount is the number of rows left for the
    ''' requested page.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_TaxID As Long
    Private m_TaxAmount As Decimal
    ''' <summary>
    ''' Null flags filled by the reader helpers, deciding whether a column becomes DBNull.
    ''' </summary>
    Private m__TaxIDIsNull As Boolean
    Private m__TaxAmountIsNull As Boolean
    Private AV8dblValu As Decimal
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One data store per adapter: SQL Server through SqlClient with the configured connection
    ''' string, sharing the transaction slot name that Initialize reads.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Taken from dsDefault at the start of each fill or count.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' The Select1 pair runs the count query; the Select2 pair runs the row query.
    ''' </summary>
    Private cmiTaxSelect1 As ReadWriteCommand
    Private iTaxSelect1 As IDataReader
    Private cmiTaxSelect2 As ReadWriteCommand
    Private iTaxSelect2 As IDataReader

    Public Sub New()
        Init_order_Itax()
        ' With the empty initial Order these strings are "". Each Fill and FillPage rebuilds them.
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
            ' Marks the transaction as set by the caller, so Initialize keeps it instead of
            ' reading the slot.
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
            ' The list is kept by reference, and the next Fill rebuilds its ORDER BY from it.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' An empty list never sets the prefix, so the result is "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' Items matching AscendingOrder are written plain and the others get DESC. For
            ' [TaxAmount descending] with True the result is " ORDER BY  TM1.[TaxAmount] DESC",
            ' and with False it is " ORDER BY  TM1.[TaxAmount]".
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' Later items are joined with a comma, so ORDER BY appears once.
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; assignments are discarded.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Fixed as well; the setter keeps nothing.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A fresh empty collection on each call, so mappings added to it have no effect.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the set, without reading the database and regardless of
        ' schemaType.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once and then reused, so a Value the caller sets here is what the parameterless
        ' Fill later reads back.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramdblValue As DbParameter = factory.CreateParameter
            paramdblValue.ParameterName = "dblValue"
            ' Typed Currency, the same type the count and row queries give @dblValue.
            paramdblValue.DbType = DbType.Currency
            fillDataParameters = New DbParameter() {paramdblValue}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal dblValue As Decimal)
        ' Creates the array on first use so that index 0 can be written.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = dblValue
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal dblValue As Decimal) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.Fill
        ' Initialize runs first because it may pick up the thread's transaction, which the
        ' connection is then taken for.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwTaxGetDatasetByTaxValueSet = dataSet
        ' The amount is kept in the parameter array for the parameterless overloads and in
        ' AV8dblValu, which executePrivate binds.
        SetFillParameters(dblValue)
        AV8dblValu = dblValue
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return value counts only rows added by this call. With 4 rows before and 6 after, it
        ' returns 2.
        Dim rowsBefore As Integer = dataSet.iTax.Rows.Count
        Try
            ' Start 0 and maxRows -1 select the unpaged branch, which reads every matching row.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws.
            Cleanup()
        End Try
        Return dataSet.iTax.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal dblValue As Decimal, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.FillPage
        ' Same preparation as Fill, then the paged query.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwTaxGetDatasetByTaxValueSet = dataSet
        SetFillParameters(dblValue)
        AV8dblValu = dblValue
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Loaded rows are not counted here; the table's Rows.Count shows them.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal dblValue As Decimal) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' No Initialize call here, so the count uses the transaction and Filter already set.
            SetFillParameters(dblValue)
            intTempValue = GetInternalRecordCount(dblValue)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal dblValue As Decimal) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Exact equality on TaxAmount, unlike a pattern match, so 12.5 matches a stored 12.50 but
        ' not 12.49.
        scmdbuf = "SELECT COUNT(*) FROM [iTax] TM1 WHERE " + filterString + "  [TaxAmount] = @dblValue  "
        cmiTaxSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Added only when the command has no parameter yet, so it is never added twice.
        If cmiTaxSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiTaxSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dblValue", DbType.Currency))
        End If
        ' The amount is bound as given, without padding or trimming.
        cmiTaxSelect1.SetParameter(0, dblValue)
        cmiTaxSelect1.ErrorMask = cmiTaxSelect1.ErrorMask Or ErrorMask.DataActionNoData
        iTaxSelect1 = cmiTaxSelect1.FetchData()
        ' A NULL count is read as 0.
        If iTaxSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iTaxSelect1.GetInt32(0)
        End If
        ' The count stays in m_RecordCount after the reader is closed.
        iTaxSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwTaxGetDatasetByTaxValueDataAdapter.Fill
        ' A typed set is filled in place. Any other set gets a new typed set, filled and merged
        ' into it, and the return value is the new set's row count.
        vwTaxGetDatasetByTaxValueSet = TryCast(dataSet, vwTaxGetDatasetByTaxValueDataSet)
        If Not vwTaxGetDatasetByTaxValueSet Is Nothing Then
            Return Fill(vwTaxGetDatasetByTaxValueSet)
        Else
            vwTaxGetDatasetByTaxValueSet = New vwTaxGetDatasetByTaxValueDataSet
            Fill(vwTaxGetDatasetByTaxValueSet)
            ' Merge copies the iTax table into the caller's set, adding it there if it is missing.
            dataSet.Merge(vwTaxGetDatasetByTaxValueSet)
        End If
        Return vwTaxGetDatasetByTaxValueSet.iTax.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.FillPage
        ' Same dispatch for a single page; the result is 0 either way.
        vwTaxGetDatasetByTaxValueSet = TryCast(dataSet, vwTaxGetDatasetByTaxValueDataSet)
        If Not vwTaxGetDatasetByTaxValueSet Is Nothing Then
            Return FillPage(vwTaxGetDatasetByTaxValueSet, startRow, maxRows)
        Else
            vwTaxGetDatasetByTaxValueSet = New vwTaxGetDatasetByTaxValueDataSet
            FillPage(vwTaxGetDatasetByTaxValueSet, startRow, maxRows)
            dataSet.Merge(vwTaxGetDatasetByTaxValueSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' The stored amount goes through text and back: 12.5 becomes "12.5" and parses to 12.5
            ' in the same culture.
            Return Fill(dataSet, Decimal.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' Thrown when no parameter array exists yet, so there is no amount to search for.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwTaxGetDatasetByTaxValueDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTaxGetDatasetByTaxValueDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' Reads the amount back the same way as the parameterless Fill, then fetches the page.
            FillPage(dataSet, Decimal.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Shared by all three query shapes below.
        m_WhereString = " WHERE " + filterString + "  TM1.[TaxAmount] = @dblValue"
        ' A maxRows of 0 or more requests a page; Fill passes -1 for all rows.
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so TaxID is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[TaxID]"
            ' For the first page, TOP maxRows is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString starts with WHERE, so " AND " is chosen here to attach the NOT IN
                ' condition.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Matching rows are counted to size the requested page.
                Dim recordCount As Integer = GetInternalRecordCount(AV8dblValu)
                ' With 25 matches, startRow 20 and maxRows 10, the page holds 5. With 15 matches
                ' it holds 0, and no row query is run.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Skips the first startRow TaxIDs in sort order, takes the next maxRows, then
                ' returns those rows in the same order. Rows sharing a TaxID are kept or skipped
                ' together.
                scmdbuf = "SELECT TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1 WHERE TM1.[TaxID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[TaxID]  FROM [iTax] TM1" + m_WhereString + "" + sWhereSep + "TM1.[TaxID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[TaxID]  FROM [iTax] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged query: all matching rows, sorted only when Order has entries.
            scmdbuf = "SELECT TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiTaxSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiTaxSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiTaxSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dblValue", DbType.Currency))
        End If
        ' Binds AV8dblValu, not the parameter array, so the amount set by the calling Fill or
        ' FillPage is used.
        cmiTaxSelect2.SetParameter(0, AV8dblValu)
        cmiTaxSelect2.ErrorMask = cmiTaxSelect2.ErrorMask Or ErrorMask.DataActionNoData
        iTaxSelect2 = cmiTaxSelect2.FetchData()
        Dim intCount As Integer = 0
        ' With maxRows -1 the counter never matches, so reading continues until Read returns
        ' False.
        Do While cmiTaxSelect2.HasMoreRows AndAlso intCount <> maxRows
            m_TaxID = dsDefault.Db.GetInt64(iTaxSelect2, 0, m__TaxIDIsNull)
            ' The helper reports a NULL amount through the flag instead of a value.
            m_TaxAmount = dsDefault.Db.GetDecimal(iTaxSelect2, 1, m__TaxAmountIsNull)

            rowiTax = vwTaxGetDatasetByTaxValueSet.iTax.NewiTaxRow()
            ' NULL columns become DBNull rather than the 0 left in m_TaxID or m_TaxAmount.
            rowiTax("TaxID") = IIf(m__TaxIDIsNull, Convert.DBNull, m_TaxID)
            rowiTax("TaxAmount") = IIf(m__TaxAmountIsNull, Convert.DBNull, m_TaxAmount)
            AddRowItax()
            intCount = intCount + 1
            cmiTaxSelect2.HasMoreRows = iTaxSelect2.Read()
        Loop
        iTaxSelect2.Close()
        ' Cleanup runs here and again in the caller's Finally block.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the adapter's data store. Every fill and count path reaches it, including when
        ' a query fails.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowItax()
        vwTaxGetDatasetByTaxValueSet.iTax.AddiTaxRow(rowiTax)
        ' Loaded rows are marked Unchanged, so the set shows no pending inserts.
        rowiTax.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwTaxGetDatasetByTaxValueDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Converted once here. The next query built picks up the new filterString.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Itax()
        ' An empty list, so the default ORDER BY is "".
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum, so the order must match it: TaxID is 0 and TaxAmount is 1.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[TaxID]", "TM1.[TaxAmount]"}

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
            ' The column text is fixed at construction; a later change to OrderAttributeName does
            ' not update it.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' Ascending by default.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        TaxID
        TaxAmount
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwTaxGetDatasetByTaxValueDataAdapter.Attribute) As String
        ' Same lookup that OrderAttribute uses.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Resets the per-call working fields so nothing carries over from an earlier call.
        AV8dblValu = 0
        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__TaxIDIsNull = False
        m_TaxID = 0
        m__TaxAmountIsNull = False
        m_TaxAmount = 0
        ' Reloads from the thread slot when no transaction is set or the current one came from the
        ' slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the property assignment, which clears the flag, so the slot origin is
            ' remembered.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
