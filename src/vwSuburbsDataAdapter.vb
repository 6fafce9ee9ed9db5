Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwSuburbsDataSet"/>
''' </summary>
Public Class vwSuburbsDataAdapter
    Implements IDataAdapter, IvwSuburbsDataAdapter
    ''' <summary>
    ''' Typed set that executePrivate and AddRowXsuburbs add rows to. Each Fill or FillPage overload
    ''' replaces it before querying.
    ''' </summary>
    Private vwSuburbsSet As vwSuburbsDataSet
    ''' <summary>
    ''' Transaction handed to the data store whenever a connection is taken. Initialize may replace
    ''' it with the one held in the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
    ''' on the next call. The Transaction setter clears it, so an explicitly set transaction is
    ''' kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw text given to Filter. filterString below is its converted form, which every query
    ''' splices in just after WHERE, ahead of the fixed suburb condition.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause for the current Order list, rebuilt at the start of each Fill and FillPage.
    ''' executePrivate falls back to SuburbID when it is empty and a page is requested.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items. It must not be Nothing, because GetOrderString reads its
    ''' Count.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element parameter array, created lazily by GetFillParameters and kept for the adapter's
    ''' lifetime. Its Value is the search text used by the parameterless Fill and FillPage
    ''' overloads.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being built in executePrivate, handed to AddRowXsuburbs through this field.
    ''' </summary>
    Private rowxSuburbs As vwSuburbsDataSet.xSuburbsRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as set by the caller, so Initialize stops overwriting it from
            ' the thread slot.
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
            ' The caller's list is kept as is. Later edits to it affect the next Fill, because the
            ' ORDER BY is rebuilt on every call.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' An empty list leaves StrComma empty and the loop does nothing, so the result is "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' Items whose direction equals AscendingOrder are written plain and the others get
            ' DESC, so passing False flips every column. For [SuburbName ascending, SuburbID
            ' descending], True gives " ORDER BY  TM1.[SuburbName],  TM1.[SuburbID] DESC" and
            ' False gives " ORDER BY  TM1.[SuburbName] DESC,  TM1.[SuburbID]".
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' After the first item the prefix becomes a comma, so ORDER BY appears only once.
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter discards whatever is assigned.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Also fixed; assignments are discarded.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are lost
            ' and never affect filling.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables the set already has, in their order, without touching the database
        ' and regardless of schemaType.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built only once; later calls return the same array. A Value the caller sets on its
        ' element is therefore what Fill(vwSuburbsDataSet) later searches for.
        If fillDataParameters Is Nothing Then
            ' The parameter comes from the SqlClient provider factory, the same provider name
            ' dsDefault is built with.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrSuburb As DbParameter = factory.CreateParameter
            paramstrSuburb.ParameterName = "strSuburb"
            paramstrSuburb.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrSuburb}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strSuburb As String)
        ' Makes sure the array exists, so index 0 can be written even if GetFillParameters was
        ' never called.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strSuburb
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Integer Implements IvwSuburbsDataAdapter.Fill
        ' Initialize must run before the connection is taken, because it may load the transaction
        ' from the thread slot, and GetReadWriteConnection is given that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSuburbsSet = dataSet
        ' The search text goes both into the parameter array, for the parameterless overloads, and
        ' into AV8strSubu, which executePrivate actually binds.
        SetFillParameters(strSuburb)
        AV8strSubu = strSuburb
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows already in the table are counted first, so the return value covers only rows this
        ' call added. With 3 rows before and 10 after, it returns 7.
        Dim rowsBefore As Integer = dataSet.xSuburbs.Rows.Count
        Try
            ' Start 0 and maxRows -1 select the unpaged branch of executePrivate, which reads
            ' until the reader runs out.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.xSuburbs.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        ' Same preparation as Fill, in the same order, before the paged query.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSuburbsSet = dataSet
        SetFillParameters(strSuburb)
        AV8strSubu = strSuburb
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' The number of loaded rows is not returned here; the table's Rows.Count shows it.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strSuburb As String) As Integer Implements IvwSuburbsDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Initialize is not called here, so the count uses whatever transaction and Filter are
            ' already set.
            SetFillParameters(strSuburb)
            intTempValue = GetInternalRecordCount(strSuburb)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strSuburb As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same condition as executePrivate's WHERE, so with the same Filter the count matches what
        ' an unpaged Fill loads.
        scmdbuf = "SELECT COUNT(*) FROM [xSuburbs] TM1 WHERE " + filterString + "  ([SuburbName] like '%' + @strSuburb + '%')  "
        cmxSuburbsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If cmxSuburbsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSuburb", DbType.String, 50))
        End If
        ' Trailing spaces are trimmed and the text is padded with % to 50 characters, the
        ' parameter's size. "Kew" becomes "Kew" followed by 47 % signs, and with the % around it
        ' in SQL, it matches any name containing "Kew".
        lV8strSubu = StringUtil.PadRight(StringUtil.RTrim(strSuburb), 50, "%")
        cmxSuburbsSelect1.SetParameter(0, lV8strSubu)
        cmxSuburbsSelect1.ErrorMask = cmxSuburbsSelect1.ErrorMask Or ErrorMask.DB
        xSuburbsSelect1 = cmxSuburbsSelect1.FetchData()
        ' A NULL count is read as 0.
        If xSuburbsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xSuburbsSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning. The count stays in m_RecordCount as well as being
        ' returned.
        xSuburbsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSuburbsDataAdapter.Fill
        ' A typed set is filled in place. Any other set gets a new typed set that is filled and
        ' merged into it, and the return value is then the new set's row count.
        vwSuburbsSet = TryCast(dataSet, vwSuburbsDataSet)
        If Not vwSuburbsSet Is Nothing Then
            ' Goes through the parameterless typed overload, so the search text must already be in
            ' fillDataParameters.
            Return Fill(vwSuburbsSet)
        Else
            vwSuburbsSet = New vwSuburbsDataSet
            Fill(vwSuburbsSet)
            ' Merge copies the typed table into the caller's set and adds an xSuburbs table there
            ' if it has none.
            dataSet.Merge(vwSuburbsSet)
        End If
        Return vwSuburbsSet.xSuburbs.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        ' Same dispatch as Fill(DataSet), but for one page; the return value is 0 either way.
        vwSuburbsSet = TryCast(dataSet, vwSuburbsDataSet)
        If Not vwSuburbsSet Is Nothing Then
            Return FillPage(vwSuburbsSet, startRow, maxRows)
        Else
            vwSuburbsSet = New vwSuburbsDataSet
            FillPage(vwSuburbsSet, startRow, maxRows)
            dataSet.Merge(vwSuburbsSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwSuburbsDataSet) As Integer Implements IvwSuburbsDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Reads the search text back from the parameter array, filled by an earlier call with
            ' arguments or by the caller through GetFillParameters.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            ' Thrown when no parameter array exists yet, since there is then no search text.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuburbsDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' Same read-back of the search text as the parameterless Fill, passed on with the page
            ' bounds.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' This WHERE clause is shared by all three query shapes below.
        m_WhereString = " WHERE " + filterString + "  (TM1.[SuburbName] like '%' + @strSuburb + '%')"
        ' A maxRows of 0 or more means a page is requested; Fill passes -1 for all rows.
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so an empty Order falls back to SuburbID.
            If orderString = "" Then orderString = " ORDER BY TM1.[SuburbID]"
            ' For the first page, a plain TOP maxRows is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[SuburbID], TM1.[SuburbName] FROM [xSuburbs] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString was just built starting with WHERE, so the separator here becomes
                ' " AND " to join the NOT IN condition.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts the matching rows to find how many are left for the requested page.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strSubu)
                ' Rows on the page are maxRows if the page is full, otherwise whatever remains
                ' past startRow, or 0. With 25 matches, startRow 20 and maxRows 10, the page holds
                ' 5. With 15 matches it holds 0.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Returns before any row query runs; the calling FillPage still runs Cleanup
                    ' in its Finally block.
                    Exit Sub
                End If
                ' Takes the first startRow IDs in the chosen order and excludes them, then takes
                ' the next maxRows IDs and selects those rows in the same order. Rows that share
                ' an ID are included or excluded together.
                scmdbuf = "SELECT TM1.[SuburbID], TM1.[SuburbName] FROM [xSuburbs] TM1 WHERE TM1.[SuburbID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[SuburbID]  FROM [xSuburbs] TM1" + m_WhereString + "" + sWhereSep + "TM1.[SuburbID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[SuburbID]  FROM [xSuburbs] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged query: every matching row, sorted only if Order has entries.
            scmdbuf = "SELECT TM1.[SuburbID], TM1.[SuburbName] FROM [xSuburbs] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxSuburbsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxSuburbsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSuburb", DbType.String, 50))
        End If
        ' Same 50-character % padding as the count query.
        lV8strSubu = StringUtil.PadRight(StringUtil.RTrim(AV8strSubu), 50, "%")
        cmxSuburbsSelect2.SetParameter(0, lV8strSubu)
        cmxSuburbsSelect2.ErrorMask = cmxSuburbsSelect2.ErrorMask Or ErrorMask.DB
        xSuburbsSelect2 = cmxSuburbsSelect2.FetchData()
        Dim intCount As Integer = 0
        ' With maxRows -1, intCount never equals it, so the loop stops only when Read reports no
        ' more rows.
        Do While cmxSuburbsSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The helpers set the null flags, which then decide between DBNull and the value
            ' below.
            m_SuburbID = dsDefault.Db.GetInt64(xSuburbsSelect2, 0, m__SuburbIDIsNull)
            m_SuburbName = dsDefault.Db.GetString(xSuburbsSelect2, 1, m__SuburbNameIsNull)

            rowxSuburbs = vwSuburbsSet.xSuburbs.NewxSuburbsRow()
            ' A NULL column is stored as DBNull, not the 0 or "" left in m_SuburbID or
            ' m_SuburbName.
            rowxSuburbs("SuburbID") = IIf(m__SuburbIDIsNull, Convert.DBNull, m_SuburbID)
            rowxSuburbs("SuburbName") = IIf(m__SuburbNameIsNull, Convert.DBNull, m_SuburbName)
            AddRowXsuburbs()
            intCount = intCount + 1
            cmxSuburbsSelect2.HasMoreRows = xSuburbsSelect2.Read()
        Loop
        xSuburbsSelect2.Close()
        ' Cleanup runs here and then again in the calling Fill or FillPage.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the adapter's data store. Every Fill, FillPage and GetRecordCount path ends
        ' here, including when the query throws.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXsuburbs()
        vwSuburbsSet.xSuburbs.AddxSuburbsRow(rowxSuburbs)
        ' Each loaded row is marked Unchanged, so the set shows no pending inserts after a fill.
        rowxSuburbs.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwSuburbsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Converted once, here. Queries built later use filterString, so a new filter takes
            ' effect on the next call.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xsuburbs()
        ' Starts with no sort columns, so GetOrderString returns "".
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value, so its order must match the enum: SuburbID is 0 and
    ''' SuburbName is 1.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SuburbID]", "TM1.[SuburbName]"}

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
            ' The SQL column text is resolved once, at construction; changing OrderAttributeName
            ' later does not update it.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' Ascending is the default direction.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        SuburbID
        SuburbName
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwSuburbsDataAdapter.Attribute) As String
        ' Same lookup that OrderAttribute uses.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Resets the per-call working fields, so values from an earlier call do not carry over.
        AV8strSubu = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strSubu = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__SuburbIDIsNull = False
        m_SuburbID = 0
        m__SuburbNameIsNull = False
        m_SuburbName = ""
        ' Loads the thread's transaction when none is set or when the current one came from the
        ' slot, so a change in the slot between calls is picked up.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the property assignment, which clears the flag, so the value is remembered
            ' as coming from the slot.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_SuburbID As Long
    Private m_SuburbName As String
    Private m__SuburbIDIsNull As Boolean
    Private m__SuburbNameIsNull As Boolean
    ''' <summary>
    ''' Raw search text that executePrivate pads and binds.
    ''' </summary>
    Private AV8strSubu As String
    Private lV8strSubu As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One data store per adapter: SQL Server through SqlClient with the configured connection
    ''' string, using the same transaction slot name that Initialize reads.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Taken from dsDefault at the start of each fill or count, for the current transaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' The Select1 command and reader run the count query; the Select2 pair runs the row query.
    ''' </summary>
    Private cmxSuburbsSelect1 As ReadWriteCommand
    Private xSuburbsSelect1 As IDataReader
    Private cmxSuburbsSelect2 As ReadWriteCommand
    Private xSuburbsSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Xsuburbs()
        ' Computed here with the empty Order, then rebuilt by each Fill and FillPage.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
