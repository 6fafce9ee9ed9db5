Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwCountriesDataSet"/>
''' </summary>
Public Class vwCountriesDataAdapter
    Implements IDataAdapter, IvwCountriesDataAdapter
    ''' <summary>
    ''' The typed set the current fill writes into; the Fill and FillPage overloads set it before
    ''' executePrivate runs, and AddRowXcountries reads it.
    ''' </summary>
    Private vwCountriesSet As vwCountriesDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread data slot by Initialize, so the
    ''' next fill loads it again.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Filter text produced by QueryHelper.AddFilterString and placed right after WHERE in both the
    ''' count query and the select; until Filter is set it is Nothing, which VB string concatenation
    ''' treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' orderString and reverseOrderString are rebuilt from Order on each Fill and FillPage; the
    ''' reverse clause has every column's direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached strCode and strName parameters; their values hold the last search arguments, which
    ''' the argument-less Fill and FillPage overloads reuse.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowxCountries As vwCountriesDataSet.xCountriesRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An explicitly assigned transaction clears the slot flag, so Initialize keeps it
            ' instead of reloading the thread-slot transaction.
            daCurrentTransaction = Value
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
        ' Example: for the list [CountryName ascending, CountryID descending] with AscendingOrder
        ' True, the result is " ORDER BY  TM1.[CountryName],  TM1.[CountryID] DESC"; with False,
        ' the DESC moves to CountryName. An empty list returns "".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' A column is written as DESC when its own direction differs from AscendingOrder,
            ' which is how the reverse clause flips every column.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' Only the first column follows " ORDER BY "; later columns are joined with commas.
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Mapping and schema settings are fixed: the getters return constants and the setters discard
    ''' the value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on each call, so mappings added to it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables as an array without touching the database or changing
    ''' the schema.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The parameters are built once through the SqlClient provider factory and cached; their
        ' values stay unset until SetFillParameters assigns them.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrCode As DbParameter = factory.CreateParameter
            paramstrCode.ParameterName = "strCode"
            paramstrCode.DbType = DbType.String
            Dim paramstrName As DbParameter = factory.CreateParameter
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrCode, paramstrName}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments in the cached parameters so that later argument-less calls replay the
    ''' same search.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strCode As String, ByVal strName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strCode
        fillDataParameters(1).Value = strName
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.Fill
        ' Initialize resets the per-fill state and chooses the transaction, which must happen
        ' before the connection is requested with that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCountriesSet = dataSet
        SetFillParameters(strCode, strName)
        ' AV8strCode and AV9strName carry the raw arguments into executePrivate and its paging
        ' count.
        AV8strCode = strCode
        AV9strName = strName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows already in the table are kept; the method returns only the rows added, for example
        ' 3 before and 10 after gives 7.
        Dim rowsBefore As Integer = dataSet.xCountries.Rows.Count
        Try
            ' startRow 0 with maxRows -1 asks executePrivate for every matching row, with no TOP
            ' clause.
            executePrivate(0, -1)
        Finally
            ' Cleanup runs even when the query throws, disposing the data store.
            Cleanup()
        End Try
        Return dataSet.xCountries.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCountriesSet = dataSet
        SetFillParameters(strCode, strName)
        AV8strCode = strCode
        AV9strName = strName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 however many rows are loaded; callers read the table or call GetRecordCount
        ' for totals.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        ' Unlike Fill, this does not call Initialize, so it uses the transaction and filter the
        ' adapter already holds.
        Try
            SetFillParameters(strCode, strName)
            intTempValue = GetInternalRecordCount(strCode, strName)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strCode As String, ByVal strName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same conditions as executePrivate without the TM1 prefixes, so the count
        ' matches the rows a full fill returns; each LIKE wraps the argument in % so a match can
        ' occur anywhere in the column.
        scmdbuf = "SELECT COUNT(*) FROM [xCountries] TM1 WHERE " + filterString + "  ([CountryCode] like '%' + @strCode + '%') AND ([CountryName] like '%' + @strName + '%')  "
        cmxCountriesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command arrives without any, so a command that
        ' already has them does not get duplicates.
        If cmxCountriesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxCountriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.String, 50))
            cmxCountriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        ' Each argument is right-trimmed, then padded with % to 50 characters, the parameter size,
        ' so trailing blanks do not narrow the match.
        lV8strCode = StringUtil.PadRight(StringUtil.RTrim(strCode), 50, "%")
        lV9strName = StringUtil.PadRight(StringUtil.RTrim(strName), 50, "%")
        cmxCountriesSelect1.SetParameter(0, lV8strCode)
        cmxCountriesSelect1.SetParameter(1, lV9strName)
        cmxCountriesSelect1.ErrorMask = cmxCountriesSelect1.ErrorMask Or ErrorMask.DB
        xCountriesSelect1 = cmxCountriesSelect1.FetchData()
        ' A NULL count is treated as 0.
        If xCountriesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCountriesSelect1.GetInt32(0)
        End If
        xCountriesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCountriesDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a new typed set that is filled
        ' and then merged into it, and the returned count is that typed set's row count.
        vwCountriesSet = TryCast(dataSet, vwCountriesDataSet)
        If Not vwCountriesSet Is Nothing Then
            Return Fill(vwCountriesSet)
        Else
            vwCountriesSet = New vwCountriesDataSet
            Fill(vwCountriesSet)
            dataSet.Merge(vwCountriesSet)
        End If
        Return vwCountriesSet.xCountries.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        vwCountriesSet = TryCast(dataSet, vwCountriesDataSet)
        If Not vwCountriesSet Is Nothing Then
            Return FillPage(vwCountriesSet, startRow, maxRows)
        Else
            vwCountriesSet = New vwCountriesDataSet
            FillPage(vwCountriesSet, startRow, maxRows)
            dataSet.Merge(vwCountriesSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwCountriesDataSet) As Integer Implements IvwCountriesDataAdapter.Fill
        ' Requires parameters whose values were set by an earlier call with arguments; if no
        ' parameters were ever created, this throws ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The WHERE clause is always present: the filter first, then both LIKE conditions.
        m_WhereString = " WHERE " + filterString + "  (TM1.[CountryCode] like '%' + @strCode + '%') AND (TM1.[CountryName] like '%' + @strName + '%')"
        ' A negative maxRows means an unlimited fill; paging needs a stable order, so an empty
        ' order falls back to CountryID.
        If maxRows >= 0 Then
            If orderString = "" Then orderString = " ORDER BY TM1.[CountryID]"
            If startRow = 0 Then
                ' The first page needs only TOP maxRows.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    ' m_WhereString was just built with WHERE, so the separator joined after it is
                    ' " AND ".
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count decides how many rows are left. For example, with 25 matches, startRow
                ' 20 and maxRows 10, 25 < 30 and 25 >= 20, which gives 5. With startRow 30 the
                ' result is 0, and the method returns without running the select.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strCode, AV9strName)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' For later pages, the innermost select takes the first startRow CountryIDs in
                ' order, the middle select takes the next maxRows IDs that are not among them, and
                ' the outer select loads those rows and sorts them again.
                scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1 WHERE TM1.[CountryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CountryID]  FROM [xCountries] TM1" + m_WhereString + "" + sWhereSep + "TM1.[CountryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CountryID]  FROM [xCountries] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxCountriesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxCountriesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCountriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.String, 50))
            cmxCountriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        lV8strCode = StringUtil.PadRight(StringUtil.RTrim(AV8strCode), 50, "%")
        lV9strName = StringUtil.PadRight(StringUtil.RTrim(AV9strName), 50, "%")
        cmxCountriesSelect2.SetParameter(0, lV8strCode)
        cmxCountriesSelect2.SetParameter(1, lV9strName)
        cmxCountriesSelect2.ErrorMask = cmxCountriesSelect2.ErrorMask Or ErrorMask.DB
        xCountriesSelect2 = cmxCountriesSelect2.FetchData()
        Dim intCount As Integer = 0
        ' intCount never equals -1, so an unlimited fill reads to the end; otherwise the loop
        ' stops after maxRows rows.
        Do While cmxCountriesSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each getter reports NULL through its flag, and the matching column receives DBNull
            ' instead of the value.
            m_CountryID = dsDefault.Db.GetInt64(xCountriesSelect2, 0, m__CountryIDIsNull)
            m_CountryCode = dsDefault.Db.GetString(xCountriesSelect2, 1, m__CountryCodeIsNull)
            m_CountryName = dsDefault.Db.GetString(xCountriesSelect2, 2, m__CountryNameIsNull)

            rowxCountries = vwCountriesSet.xCountries.NewxCountriesRow()
            rowxCountries("CountryID") = IIf(m__CountryIDIsNull, Convert.DBNull, m_CountryID)
            rowxCountries("CountryCode") = IIf(m__CountryCodeIsNull, Convert.DBNull, m_CountryCode)
            rowxCountries("CountryName") = IIf(m__CountryNameIsNull, Convert.DBNull, m_CountryName)
            AddRowXcountries()
            intCount = intCount + 1
            cmxCountriesSelect2.HasMoreRows = xCountriesSelect2.Read()
        Loop
        xCountriesSelect2.Close()
        ' executePrivate disposes the store itself, and the calling Fill or FillPage calls Cleanup
        ' again in its Finally block.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcountries()
        vwCountriesSet.xCountries.AddxCountriesRow(rowxCountries)
        ' AcceptChanges marks each loaded row as Unchanged, so it is not treated as a pending
        ' insert.
        rowxCountries.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwCountriesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Setting Filter recomputes filterString once; the new filter takes effect on the next
            ' fill or count.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcountries()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the values of the Attribute enum, so the enum members and this array must stay in
    ''' the same order.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[CountryID]", "TM1.[CountryCode]", "TM1.[CountryName]"}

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
            ' The column text is copied at construction; for example, Attribute.CountryCode, value
            ' 1, gives "TM1.[CountryCode]".
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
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
        CountryID
        CountryCode
        CountryName
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwCountriesDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strCode = ""
        AV9strName = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strCode = ""
        lV9strName = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CountryIDIsNull = False
        m_CountryID = 0
        m__CountryCodeIsNull = False
        m_CountryCode = ""
        m__CountryNameIsNull = False
        m_CountryName = ""
        ' The thread's transaction slot is read again when no transaction is set or the current
        ' one came from the slot; assigning Transaction clears daTransactionFromSlot, so the flag
        ' must be set to True after that assignment.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_CountryID As Long
    Private m_CountryCode As String
    Private m_CountryName As String
    Private m__CountryIDIsNull As Boolean
    Private m__CountryCodeIsNull As Boolean
    Private m__CountryNameIsNull As Boolean
    Private AV8strCode As String
    Private AV9strName As String
    Private lV8strCode As String
    Private lV9strName As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Each adapter instance creates one data store, and Cleanup disposes it after each fill or
    ''' count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxCountriesSelect1 As ReadWriteCommand
    Private xCountriesSelect1 As IDataReader
    Private cmxCountriesSelect2 As ReadWriteCommand
    Private xCountriesSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Order starts as an empty list, so both order clauses are "" until OrderAttribute items
        ' are added to Order.
        Init_order_Xcountries()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
