Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwStatusDataSet"/>
''' </summary>
Public Class vwStatusDataAdapter
    Implements IDataAdapter, IvwStatusDataAdapter
    ''' <summary>
    ''' The set that executePrivate fills. Every Fill and FillPage overload reassigns it, and the
    ''' plain-DataSet overloads point it at a temporary typed set before merging.
    ''' </summary>
    Private vwStatusSet As vwStatusDataSet
    ''' <summary>
    ''' This transaction is passed to GetReadWriteConnection for every query.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Initialize took the transaction from the thread's named data slot. A transaction
    ''' from the slot is looked up again on the next fill, while one set through Transaction is
    ''' kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition holds the text given to Filter. filterString holds its converted form,
    ''' spliced unchanged in front of the description condition in every WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Both order strings are rebuilt from Order before each fill. executePrivate reads orderString
    ''' and substitutes an ID order when it is empty and a page is requested.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' A cached one-element parameter array that holds the last status argument for the overloads
    ''' that take none.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' The row being built in executePrivate and handed to AddRowXstatus.
    ''' </summary>
    Private rowxStatus As vwStatusDataSet.xStatusRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Setting the transaction here marks it as supplied by the caller, so Initialize keeps
            ' it instead of reading the thread slot.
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
            ' The list is read on the next Fill or FillPage, not at assignment. It must hold
            ' OrderAttribute items and must not be Nothing, because GetOrderString reads its
            ' Count.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: with Order = [StatusDescription ascending, StatusID descending], ascending mode
        ' gives " ORDER BY  TM1.[StatusDescription],  TM1.[StatusID] DESC" and descending mode
        ' gives " ORDER BY  TM1.[StatusDescription] DESC,  TM1.[StatusID]".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' An attribute is written without DESC when its direction equals AscendingOrder, so
            ' passing False flips every column.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' Every item after the first is joined to the previous one with a comma.
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The getter returns a fixed value, and the empty setter discards assignments.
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
            ' A new, empty collection is returned on each call, so mappings added to it do not
            ' affect filling.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the data set's current tables without querying the database. For a set with no
        ' tables the bound is -1, which gives an empty array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The parameter is created lazily and cached, so a value stored by SetFillParameters
        ' remains available to the overloads that take no status.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrStatus As DbParameter = factory.CreateParameter
            paramstrStatus.ParameterName = "strStatus"
            paramstrStatus.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrStatus}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strStatus As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' A Nothing status is stored as is; the no-status overloads then fail when they call
        ' ToString on it.
        fillDataParameters(0).Value = strStatus
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String) As Integer Implements IvwStatusDataAdapter.Fill
        ' Initialize must come first: it clears the per-call fields and resolves the transaction
        ' used to open the connection on the next line.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwStatusSet = dataSet
        SetFillParameters(strStatus)
        ' executePrivate and its count query read the status from this field, not from the
        ' argument.
        AV8strStat = strStatus
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result is the number of rows added. For example, 2 rows before and 6 after gives 4;
        ' existing rows stay.
        Dim rowsBefore As Integer = dataSet.xStatus.Rows.Count
        Try
            ' With startRow 0 and maxRows -1, executePrivate takes the unpaged branch. intCount
            ' starts at 0 and only grows, so it cannot equal -1, and every matching row is loaded.
            executePrivate(0, -1)
        Finally
            ' Finally disposes the DataStore even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xStatus.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwStatusSet = dataSet
        SetFillParameters(strStatus)
        AV8strStat = strStatus
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' When maxRows is 0 or more, executePrivate builds a TOP query, and for a startRow
            ' above 0 it first counts rows to detect a page past the end.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' This returns 0 regardless of how many rows were added; the rows are in dataSet.xStatus.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strStatus As String) As Integer Implements IvwStatusDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Unlike Fill, this method does not call Initialize, so it uses the current
            ' Transaction value without a thread-slot look-up.
            SetFillParameters(strStatus)
            intTempValue = GetInternalRecordCount(strStatus)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strStatus As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The count uses the same filterString and LIKE condition as executePrivate's WHERE
        ' clause, so it counts what FillPage pages through.
        scmdbuf = "SELECT COUNT(*) FROM [xStatus] TM1 WHERE " + filterString + "  ([StatusDescription] like '%' + @strStatus + '%')  "
        cmxStatusSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the returned command has none, which avoids a duplicate
        ' @strStatus.
        If cmxStatusSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxStatusSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStatus", DbType.String, 50))
        End If
        ' The trimmed status goes through PadRight with "%" and width 50, matching the
        ' 50-character parameter. Because "%" is a LIKE wildcard, the padding does not narrow the
        ' match.
        lV8strStat = StringUtil.PadRight(StringUtil.RTrim(strStatus), 50, "%")
        cmxStatusSelect1.SetParameter(0, lV8strStat)
        cmxStatusSelect1.ErrorMask = cmxStatusSelect1.ErrorMask Or ErrorMask.DB
        xStatusSelect1 = cmxStatusSelect1.FetchData()
        ' A NULL count is reported as 0.
        If xStatusSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xStatusSelect1.GetInt32(0)
        End If
        ' The reader is closed before executePrivate opens its own reader on the same connection.
        xStatusSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwStatusDataAdapter.Fill
        ' A typed set is filled in place. Any other DataSet receives a temporary typed set that is
        ' filled and then merged into it.
        vwStatusSet = TryCast(dataSet, vwStatusDataSet)
        If Not vwStatusSet Is Nothing Then
            ' The typed overload uses the cached status parameter, so a status must have been set
            ' by an earlier call.
            Return Fill(vwStatusSet)
        Else
            vwStatusSet = New vwStatusDataSet
            Fill(vwStatusSet)
            dataSet.Merge(vwStatusSet)
        End If
        ' This is the row count of the temporary set, which equals the number of rows read.
        Return vwStatusSet.xStatus.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        ' Follows the same typed-or-merge path as Fill(DataSet), and returns 0.
        vwStatusSet = TryCast(dataSet, vwStatusDataSet)
        If Not vwStatusSet Is Nothing Then
            Return FillPage(vwStatusSet, startRow, maxRows)
        Else
            vwStatusSet = New vwStatusDataSet
            FillPage(vwStatusSet, startRow, maxRows)
            dataSet.Merge(vwStatusSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwStatusDataSet) As Integer Implements IvwStatusDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' This uses the status from the last SetFillParameters call. If the cached Value is
            ' still Nothing, for example after only reading GetFillParameters, ToString throws
            ' NullReferenceException.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatusDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' The page is loaded with the cached status, and the inner call's return value is not
            ' passed on.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The WHERE clause always contains the LIKE on StatusDescription, with any filterString
        ' before it.
        m_WhereString = " WHERE " + filterString + "  (TM1.[StatusDescription] like '%' + @strStatus + '%')"
        ' A maxRows of 0 or more asks for a page. Fill passes -1, which skips paging and the
        ' default order.
        If maxRows >= 0 Then
            ' TOP needs a stable order to pick the same rows on every call, so paging defaults to
            ' ordering by StatusID.
            If orderString = "" Then orderString = " ORDER BY TM1.[StatusID]"
            If startRow = 0 Then
                ' First page example: maxRows 5 gives "SELECT TOP 5 ... ORDER BY TM1.[StatusID]".
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[StatusID], TM1.[StatusDescription] FROM [xStatus] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' Chooses whether the NOT IN condition opens a WHERE clause or joins the existing
                ' one with AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' This count is a separate query whose reader is closed before the page query
                ' runs.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strStat)
                ' Rows that exist for this page. For startRow 10 and maxRows 5: a count of 30
                ' gives 5, a count of 12 gives 2, and a count of 8 gives 0.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' A page that begins past the last row adds nothing. The caller's Finally
                    ' still disposes the DataStore.
                    Exit Sub
                End If
                ' For startRow 10 and maxRows 5, the innermost TOP 10 picks the IDs to skip, the
                ' middle TOP 5 takes the following IDs in order, and the outer query loads those
                ' rows in that order. Skipping is by StatusID value, so rows that share a StatusID
                ' are skipped or kept together.
                scmdbuf = "SELECT TM1.[StatusID], TM1.[StatusDescription] FROM [xStatus] TM1 WHERE TM1.[StatusID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[StatusID]  FROM [xStatus] TM1" + m_WhereString + "" + sWhereSep + "TM1.[StatusID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[StatusID]  FROM [xStatus] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[StatusID], TM1.[StatusDescription] FROM [xStatus] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxStatusSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxStatusSelect2.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, as in GetInternalRecordCount.
            cmxStatusSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStatus", DbType.String, 50))
        End If
        lV8strStat = StringUtil.PadRight(StringUtil.RTrim(AV8strStat), 50, "%")
        cmxStatusSelect2.SetParameter(0, lV8strStat)
        cmxStatusSelect2.ErrorMask = cmxStatusSelect2.ErrorMask Or ErrorMask.DB
        xStatusSelect2 = cmxStatusSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Values are read before Read is called, so the loop relies on FetchData leaving the
        ' reader on the first row and setting HasMoreRows. The intCount test stops after maxRows
        ' rows.
        Do While cmxStatusSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The IsNull flags filled by these getters decide below whether DBNull or the value is
            ' stored.
            m_StatusID = dsDefault.Db.GetInt64(xStatusSelect2, 0, m__StatusIDIsNull)
            m_StatusDescription = dsDefault.Db.GetString(xStatusSelect2, 1, m__StatusDescriptionIsNull)

            ' The row comes from the table of vwStatusSet, the set chosen by the calling Fill or
            ' FillPage.
            rowxStatus = vwStatusSet.xStatus.NewxStatusRow()
            rowxStatus("StatusID") = IIf(m__StatusIDIsNull, Convert.DBNull, m_StatusID)
            rowxStatus("StatusDescription") = IIf(m__StatusDescriptionIsNull, Convert.DBNull, m_StatusDescription)
            AddRowXstatus()
            intCount = intCount + 1
            ' HasMoreRows takes Read's result, which ends the loop when the reader is exhausted.
            cmxStatusSelect2.HasMoreRows = xStatusSelect2.Read()
        Loop
        xStatusSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the DataStore that is shared by every query of this adapter instance.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXstatus()
        vwStatusSet.xStatus.AddxStatusRow(rowxStatus)
        ' AcceptChanges marks the loaded row as Unchanged, so GetChanges does not report it as a
        ' pending insert.
        rowxStatus.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwStatusDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted filter is kept here and placed in front of the LIKE condition of every
            ' later query, so it must form valid SQL in that position.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xstatus()
        ' An empty list means no ORDER BY for full fills and the StatusID default for pages.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' The array is indexed by the Attribute enum value, so its order must match the enum: StatusID
    ''' at 0, StatusDescription at 1.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[StatusID]", "TM1.[StatusDescription]"}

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
            ' The SQL column text is looked up once here. An enum value outside the array throws
            ' IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' With this overload the direction defaults to ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        StatusID
        StatusDescription
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwStatusDataAdapter.Attribute) As String
        ' Returns the qualified column text, for example TM1.[StatusID] for Attribute.StatusID.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strStat = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strStat = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__StatusIDIsNull = False
        m_StatusID = 0
        m__StatusDescriptionIsNull = False
        m_StatusDescription = ""
        ' A transaction is read from the thread slot when none is set or when the current one came
        ' from the slot. One assigned through Transaction is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The flag is set after the assignment because the Transaction setter clears it.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    ''' <summary>
    ''' These are per-query working values. Initialize resets them at the start of each Fill and
    ''' FillPage.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_StatusID As Long
    Private m_StatusDescription As String
    Private m__StatusIDIsNull As Boolean
    Private m__StatusDescriptionIsNull As Boolean
    Private AV8strStat As String
    Private lV8strStat As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One DataStore per adapter, built from the SQL Server handler, the SqlClient provider, the
    ''' configured connection string and the slot name that Initialize also reads.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 holds the count command and its reader; Select2 holds the row query and its reader.
    ''' </summary>
    Private cmxStatusSelect1 As ReadWriteCommand
    Private xStatusSelect1 As IDataReader
    Private cmxStatusSelect2 As ReadWriteCommand
    Private xStatusSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Order starts empty, so both order strings start as "".
        Init_order_Xstatus()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
