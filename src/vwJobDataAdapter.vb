' Reads rows of the iJob table into the iJob table of a typed vwJobDataSet. Rows are filtered by a
' job-number substring and the complete and inactive flags, and can be ordered by the caller and
' returned a page at a time. The public Fill, FillPage and GetRecordCount overloads store the
' criteria in fillDataParameters and in field copies, then Initialize resets the per-query fields
' and picks up a transaction. executePrivate builds the SELECT text, binds its parameters, reads
' each row into field variables and appends it as an accepted row. Sort order comes from the Order
' list of OrderAttribute entries, which GetOrderString turns into ORDER BY text using the
' attributeNames table.
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Utils
Imports Deklarit.Data
Imports System.Globalization

Imports System.Text


''' Data adapter class for retrieving data
Public Class vwJobDataAdapter
Implements IDataAdapter, IvwJobDataAdapter

    ''' <summary>
    ''' Typed dataset that executePrivate and AddRowIjob append rows to; each Fill overload sets it
    ''' before reading.
    ''' </summary>
    Private vwJobSet As vwJobDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread slot by Initialize, so the next
    ''' fill reads the slot again instead of keeping a stale value.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The raw condition given to Filter, and the text derived from it that is placed directly
    ''' after WHERE in both the count and the row queries.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String


    'Default order string
    Private orderString As String
    ''' <summary>
    ''' Built alongside orderString with every direction flipped.
    ''' </summary>
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute entries; each item must be an OrderAttribute, because the For Each in
    ''' GetOrderString casts each element to that type.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Holds the last criteria values, created lazily by GetFillParameters; these parameters are
    ''' never attached to a command, they only remember values for the parameterless Fill and
    ''' FillPage overloads.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    Private rowiJob As vwJobDataSet.iJobRow


    ''' <summary>
    ''' Setting a transaction explicitly clears daTransactionFromSlot, so Initialize will not
    ''' replace it with the thread-slot transaction.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds ORDER BY text from the list, appending DESC where an entry's direction differs from
    ''' AscendingOrder. Example: JobNo ascending and JobID descending with True gives " ORDER BY
    ''' TM1.[JobNo],  TM1.[JobID] DESC", and with False gives " ORDER BY  TM1.[JobNo] DESC,
    ''' TM1.[JobID]". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strComma As String = ""
        If (ListOrder.Count > 0) Then
            strComma = " ORDER BY "
        End If
        For Each sortAttribute As OrderAttribute In ListOrder
            If (sortAttribute.OrderAttributeAscending = AscendingOrder) Then
                strOrder = strOrder + strComma + " " + sortAttribute.OrderAttributeString
            Else
                strOrder = strOrder + strComma + " " + sortAttribute.OrderAttributeString + " DESC"
            End If
            strComma = ", "
        Next
        Return strOrder
    End Function



    ''' <summary>
    ''' Fixed at Passthrough; assigned values are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; assigned values are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the dataset already has; schemaType is not used and no schema is read
    ''' from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim schemaTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(schemaTables, 0)
        Return schemaTables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any update attempt throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function



    ''' <summary>
    ''' Creates the three criteria parameters once through the SqlClient provider factory. The same
    ''' array is then reused by SetFillParameters and read back by the parameterless Fill and
    ''' FillPage overloads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim DbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim strJobNoParam As DbParameter = DbProviderFactory.CreateParameter
            strJobNoParam.ParameterName = "strJobNo"
            strJobNoParam.DbType = DbType.String

            Dim blnCompleteParam As DbParameter = DbProviderFactory.CreateParameter
            blnCompleteParam.ParameterName = "blnComplete"
            blnCompleteParam.DbType = DbType.Boolean

            Dim blnInactiveParam As DbParameter = DbProviderFactory.CreateParameter
            blnInactiveParam.ParameterName = "blnInactive"
            blnInactiveParam.DbType = DbType.Boolean


            fillDataParameters = New DbParameter() {strJobNoParam, blnCompleteParam, blnInactiveParam}
        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Records the criteria, so a later parameterless Fill or FillPage repeats the same query.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strJobNo
        fillDataParameters(1).Value = blnComplete
        fillDataParameters(2).Value = blnInactive

    End Sub


    ''' <summary>
    ''' Returns only the number of rows this call added: the row count taken before the fill is
    ''' subtracted, so rows already in the dataset are not counted.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwJobDataSet, ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer Implements IvwJobDataAdapter.Fill
        Initialize()
        ' Gets the connection bound to the current transaction, so the reads take part in that
        ' transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobSet = dataSet
        SetFillParameters(strJobNo, blnComplete, blnInactive)
        AV8strJobN = strJobNo
        AV9blnComp = blnComplete
        AV10blnIna = blnInactive

        ' Recomputed on every fill, so changes to Order between calls take effect, and the JobID
        ' default that executePrivate may have assigned is cleared again.
        orderString = Me.GetOrderString(Order, True)
        reverseOrderString = Me.GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.iJob.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query and lets the read loop run to the end of
            ' the results.
            executePrivate(startRow:=0, maxRows:=-1)
        Finally
            Cleanup()
        End Try

        Return dataSet.iJob.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwJobDataSet, ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobSet = dataSet
        SetFillParameters(strJobNo, blnComplete, blnInactive)
        AV8strJobN = strJobNo
        AV9blnComp = blnComplete
        AV10blnIna = blnInactive

        orderString = Me.GetOrderString(Order, True)
        reverseOrderString = Me.GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Stores the criteria first, so a following parameterless Fill uses the same filter that was
    ''' counted.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer Implements IvwJobDataAdapter.GetRecordCount
        Try
            SetFillParameters(strJobNo, blnComplete, blnInactive)

            Return GetInternalRecordCount(strJobNo, blnComplete, blnInactive)
        Finally
            Cleanup()
        End Try
    End Function
    ''' <summary>
    ''' Counts matching rows using the same filter text and conditions as executePrivate, so paging
    ''' math agrees with the rows that will be fetched.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhereCount As String = " WHERE " + filterString + "  ([JobNo] like '%' + @strJobNo + '%') AND ([JobIsComplete] = @blnComplete) AND ([JobIsInactive] = @blnInactive)"
        scmdbuf = "SELECT COUNT(*) FROM [iJob] TM1" + sWhereCount + "  "
        cmiJobSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given a second set.
        If (cmiJobSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNo", DbType.String, 50))
            cmiJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
            cmiJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))

        End If
        ' The job number is right-trimmed and then padded with % to 50 characters. Example: "AB12
        ' " becomes "AB12" followed by 46 % signs. Inside '%' + @strJobNo + '%' this matches any
        ' JobNo containing AB12, and an empty input matches any non-null JobNo.
        lV8strJobN = StringUtil.PadRight(StringUtil.RTrim(strJobNo), 50, "%")
        cmiJobSelect1.SetParameter(0, lV8strJobN)
        cmiJobSelect1.SetParameter(1, blnComplete)
        cmiJobSelect1.SetParameter(2, blnInactive)
        cmiJobSelect1.ErrorMask = cmiJobSelect1.ErrorMask Or ErrorMask.DB

        iJobSelect1 = cmiJobSelect1.FetchData()
        ' A NULL COUNT result is treated as zero.
        If iJobSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iJobSelect1.GetInt32(0)
        End If
        iJobSelect1.Close()
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A dataset that is not a vwJobDataSet is filled through a temporary typed set and merged in;
    ''' the return value is then that temporary set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwJobDataAdapter.Fill
        vwJobSet = TryCast(dataSet, vwJobDataSet)
        If (Not vwJobSet Is Nothing) Then
            Return Fill(vwJobSet)
        Else
            vwJobSet = New vwJobDataSet()
            Fill(vwJobSet)
            dataSet.Merge(vwJobSet)
            Return vwJobSet.iJob.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobDataAdapter.FillPage
        vwJobSet = TryCast(dataSet, vwJobDataSet)
        If (Not vwJobSet Is Nothing) Then
            Return FillPage(vwJobSet, startRow, maxRows)
        Else
            vwJobSet = New vwJobDataSet()
            FillPage(vwJobSet, startRow, maxRows)
            dataSet.Merge(vwJobSet)
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Repeats the last stored criteria; Boolean.Parse turns the stored flag values back from their
    ''' string form. With no stored criteria it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwJobDataSet) As Integer Implements IvwJobDataAdapter.Fill
        If (Not fillDataParameters Is Nothing) Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), Boolean.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function


    Public Overridable Function FillPage(ByVal dataSet As vwJobDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobDataAdapter.FillPage
        If (Not fillDataParameters Is Nothing) Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), Boolean.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Uses one of three query shapes: no row limit when maxRows is negative, a plain TOP for the
    ''' first page, and a nested NOT IN query for any later page.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  (TM1.[JobNo] like '%' + @strJobNo + '%') AND (TM1.[JobIsComplete] = @blnComplete) AND (TM1.[JobIsInactive] = @blnInactive)"

        Dim i1 As Integer
        Dim TotalRowCount As Integer
        If (Not (maxRows < 0)) Then
            ' Paging needs a fixed order, so an empty Order falls back to JobID. The unpaged query
            ' keeps no ORDER BY in that case.
            If orderString = "" Then orderString = " ORDER BY TM1.[JobID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[JobID], TM1.[JobNo], " +
                "TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], " +
                "TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], " +
                "TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], " +
                "TM1.[JobIsComplete], TM1.[JobIsInactive] FROM [iJob] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString was just set to text starting with " WHERE ", so it is never empty
                ' after trimming, and the separator is always " AND ".
                If (String.Compare(m_WhereString.TrimEnd(CType(" ", Char())), "".TrimEnd(CType(" ", Char())), False, CultureInfo.CurrentCulture) = 0) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                TotalRowCount = GetInternalRecordCount(AV8strJobN, AV9blnComp, AV10blnIna)
                ' Rows actually available for this page. Example: a total of 25, startRow 20 and
                ' maxRows 10 give 25 < 30 and 25 >= 20, so the result is 5. A total of 15 with
                ' startRow 20 gives 0, and the method exits without fetching rows.
                m_TopRowCount = CInt(IIf(TotalRowCount >= startRow + maxRows, maxRows, IIf(TotalRowCount >= startRow, TotalRowCount - startRow, 0)))
                If (m_TopRowCount = 0) Then Exit Sub

                ' Paging without ROW_NUMBER: take the first maxRows IDs that are not among the
                ' first startRow IDs. The same orderString is used in all three SELECTs so the
                ' skipped set and the page agree. With an empty Order that is JobID, since TOP
                ' without ORDER BY has no fixed row order.
                scmdbuf = "SELECT TM1.[JobID], TM1.[JobNo], " +
                "TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], " +
                "TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], " +
                "TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], " +
                "TM1.[JobIsComplete], TM1.[JobIsInactive] " +
                "FROM [iJob] TM1 " +
                "WHERE TM1.[JobID] IN " +
                "( SELECT TOP " + maxRows.ToString() + " TM1.[JobID]  FROM [iJob] TM1" + m_WhereString + "" + sWhereSep + "TM1.[JobID] NOT IN " + "( SELECT TOP " + startRow.ToString() + " TM1.[JobID]  FROM [iJob] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""

            End If
        Else
            ' Unpaged form: every matching row, in orderString order.
            scmdbuf = "SELECT TM1.[JobID], TM1.[JobNo], " +
            "TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], " +
            "TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], " +
            "TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], " +
            "TM1.[JobIsComplete], TM1.[JobIsInactive] " +
            "FROM [iJob] TM1" + m_WhereString + "" + orderString + " "
        End If


        'Fill embedded list iJob
        cmiJobSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmiJobSelect2.IDbCommand.Parameters.Count = 0) Then
            cmiJobSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNo", DbType.String, 50))
            cmiJobSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
            cmiJobSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))

        End If
        ' The filter is padded the same way as in GetInternalRecordCount, so the count and the
        ' rows use identical matching.
        lV8strJobN = StringUtil.PadRight(StringUtil.RTrim(AV8strJobN), 50, "%")
        cmiJobSelect2.SetParameter(0, lV8strJobN)
        cmiJobSelect2.SetParameter(1, AV9blnComp)
        cmiJobSelect2.SetParameter(2, AV10blnIna)
        cmiJobSelect2.ErrorMask = cmiJobSelect2.ErrorMask Or ErrorMask.DB

        iJobSelect2 = cmiJobSelect2.FetchData()
        i1 = 0
        ' Stops at maxRows rows, which also bounds the TOP queries. With maxRows -1, i1 never
        ' equals it, so every row is read. HasMoreRows is updated by each Read at the end of the
        ' loop.
        While cmiJobSelect2.HasMoreRows AndAlso i1 <> maxRows

            ' Columns are read by position, so these ordinals must follow the SELECT column order
            ' above. Each helper also sets the matching IsNull flag.
            m_JobID = dsDefault.Db.GetInt64(iJobSelect2, 0, m__JobIDIsNull)
            m_JobNo = dsDefault.Db.GetString(iJobSelect2, 1, m__JobNoIsNull)
            m_iEmployeeContactContactID = dsDefault.Db.GetInt64(iJobSelect2, 2, m__iEmployeeContactContactIDIsNull)
            m_JobStartDate = dsDefault.Db.GetDateTime(iJobSelect2, 3, m__JobStartDateIsNull)
            m_JobFinishDate = dsDefault.Db.GetDateTime(iJobSelect2, 4, m__JobFinishDateIsNull)
            m_JobDescription = dsDefault.Db.GetString(iJobSelect2, 5, m__JobDescriptionIsNull)
            m_JobSite = dsDefault.Db.GetString(iJobSelect2, 6, m__JobSiteIsNull)
            m_JobLocation = dsDefault.Db.GetString(iJobSelect2, 7, m__JobLocationIsNull)
            m_JobCustomerName = dsDefault.Db.GetString(iJobSelect2, 8, m__JobCustomerNameIsNull)
            m_JobContact = dsDefault.Db.GetString(iJobSelect2, 9, m__JobContactIsNull)
            m_JobPercentageComplete = dsDefault.Db.GetInt32(iJobSelect2, 10, m__JobPercentageCompleteIsNull)
            m_JobIsComplete = dsDefault.Db.GetBoolean(iJobSelect2, 11, m__JobIsCompleteIsNull)
            m_JobIsInactive = dsDefault.Db.GetBoolean(iJobSelect2, 12, m__JobIsInactiveIsNull)

            ' Each column gets DBNull when its IsNull flag is set, and otherwise the value read
            ' for it.
            rowiJob = vwJobSet.iJob.NewiJobRow()
            rowiJob("JobID") = IIf(m__JobIDIsNull, Convert.DBNull, m_JobID)
            rowiJob("JobNo") = IIf(m__JobNoIsNull, Convert.DBNull, m_JobNo)
            rowiJob("iEmployeeContactContactID") = IIf(m__iEmployeeContactContactIDIsNull, Convert.DBNull, m_iEmployeeContactContactID)
            rowiJob("JobStartDate") = IIf(m__JobStartDateIsNull, Convert.DBNull, m_JobStartDate)
            rowiJob("JobFinishDate") = IIf(m__JobFinishDateIsNull, Convert.DBNull, m_JobFinishDate)
            rowiJob("JobDescription") = IIf(m__JobDescriptionIsNull, Convert.DBNull, m_JobDescription)
            rowiJob("JobSite") = IIf(m__JobSiteIsNull, Convert.DBNull, m_JobSite)
            rowiJob("JobLocation") = IIf(m__JobLocationIsNull, Convert.DBNull, m_JobLocation)
            rowiJob("JobCustomerName") = IIf(m__JobCustomerNameIsNull, Convert.DBNull, m_JobCustomerName)
            rowiJob("JobContact") = IIf(m__JobContactIsNull, Convert.DBNull, m_JobContact)
            rowiJob("JobPercentageComplete") = IIf(m__JobPercentageCompleteIsNull, Convert.DBNull, m_JobPercentageComplete)
            rowiJob("JobIsComplete") = IIf(m__JobIsCompleteIsNull, Convert.DBNull, m_JobIsComplete)
            rowiJob("JobIsInactive") = IIf(m__JobIsInactiveIsNull, Convert.DBNull, m_JobIsInactive)

            AddRowIjob()
            i1 = i1 + 1
            cmiJobSelect2.HasMoreRows = iJobSelect2.Read()
        End While


        ' The reader is closed before Cleanup disposes the data store.
        iJobSelect2.Close()

        Cleanup()
    End Sub
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so fetched rows do not appear as pending inserts
    ''' in the dataset.
    ''' </summary>
    Private Sub AddRowIjob()
        vwJobSet.iJob.AddiJobRow(rowiJob)
        rowiJob.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Setting the filter stores the raw condition and derives, through
    ''' QueryHelper.AddFilterString, the text used in both WHERE clauses.
    ''' </summary>
    Public Property Filter() As String Implements IvwJobDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property



    Private Sub Init_order_Ijob()
        Order = New ArrayList
    End Sub


    ''' <summary>
    ''' Member order must match the attributeNames array, because both GetAttributeName and
    ''' OrderAttribute index that array by the enum value. Example: JobSite is 6, which gives
    ''' "TM1.[JobSite]".
    ''' </summary>
    Enum Attribute
        JobID
        JobNo
        iEmployeeContactContactID
        JobStartDate
        JobFinishDate
        JobDescription
        JobSite
        JobLocation
        JobCustomerName
        JobContact
        JobPercentageComplete
        JobIsComplete
        JobIsInactive

    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' One sort key for Order; OrderAttributeString holds the column text that GetOrderString
    ''' copies into ORDER BY.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' A key built with only an attribute sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class


    ''' <summary>
    ''' Column expressions carry the TM1 alias because every query built here names the table TM1.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[JobID]", "TM1.[JobNo]", "TM1.[iEmployeeContactContactID]", "TM1.[JobStartDate]", "TM1.[JobFinishDate]", "TM1.[JobDescription]", "TM1.[JobSite]", "TM1.[JobLocation]", "TM1.[JobCustomerName]", "TM1.[JobContact]", "TM1.[JobPercentageComplete]", "TM1.[JobIsComplete]", "TM1.[JobIsInactive]"}


    ''' <summary>
    ''' Resets all per-query fields before each fill, so values from an earlier read do not carry
    ''' over into the new query or rows.
    ''' </summary>
    Private Sub Initialize()
        resManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        AV8strJobN = ""
        AV9blnComp = False
        AV10blnIna = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strJobN = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        m__JobIDIsNull = False

        m_JobID = 0
        m__JobNoIsNull = False

        m_JobNo = ""
        m__iEmployeeContactContactIDIsNull = False

        m_iEmployeeContactContactID = 0
        m__JobStartDateIsNull = False

        m_JobStartDate = DateTime.MinValue
        m__JobFinishDateIsNull = False

        m_JobFinishDate = DateTime.MinValue
        m__JobDescriptionIsNull = False

        m_JobDescription = ""
        m__JobSiteIsNull = False

        m_JobSite = ""
        m__JobLocationIsNull = False

        m_JobLocation = ""
        m__JobCustomerNameIsNull = False

        m_JobCustomerName = ""
        m__JobContactIsNull = False

        m_JobContact = ""
        m__JobPercentageCompleteIsNull = False

        m_JobPercentageComplete = 0
        m__JobIsCompleteIsNull = False

        m_JobIsComplete = False
        m__JobIsInactiveIsNull = False

        m_JobIsInactive = False

        ' When no transaction was assigned, the one stored in the thread's DeKlarit transaction
        ' slot is read again on every fill, so the reads join an ambient transaction on the same thread.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_JobPercentageComplete As Integer
    Private m_JobID As Int64
    Private m_iEmployeeContactContactID As Int64


    ''' <summary>
    ''' SQL text of the most recently built command, shared by the count and row queries.
    ''' </summary>
    Private scmdbuf As String


    Private m_WhereString As String
    Private sWhereSep As String

    Private m_JobStartDate As DateTime
    Private m_JobFinishDate As DateTime
    ''' <summary>
    ''' Fill criteria copied by Fill and FillPage; executePrivate binds these rather than the
    ''' parameter array.
    ''' </summary>
    Private AV9blnComp As Boolean
    Private AV10blnIna As Boolean
    ''' <summary>
    ''' Each IsNull flag pairs with the m_ value of the same column and decides whether that row
    ''' column gets DBNull.
    ''' </summary>
    Private m__JobIDIsNull As Boolean
    Private m__JobNoIsNull As Boolean
    Private m__iEmployeeContactContactIDIsNull As Boolean
    Private m__JobStartDateIsNull As Boolean
    Private m__JobFinishDateIsNull As Boolean
    Private m__JobDescriptionIsNull As Boolean
    Private m__JobSiteIsNull As Boolean
    Private m__JobLocationIsNull As Boolean
    Private m__JobCustomerNameIsNull As Boolean
    Private m__JobContactIsNull As Boolean
    Private m__JobPercentageCompleteIsNull As Boolean
    Private m__JobIsCompleteIsNull As Boolean
    Private m_JobIsComplete As Boolean
    Private m__JobIsInactiveIsNull As Boolean
    Private m_JobIsInactive As Boolean
    Private AV8strJobN As String
    Private lV8strJobN As String
    Private m_JobNo As String
    Private m_JobDescription As String
    Private m_JobSite As String
    Private m_JobLocation As String
    Private m_JobCustomerName As String
    Private m_JobContact As String


    ''' <summary>
    ''' One data store per adapter, for SQL Server through SqlClient, using the configured
    ''' connection string and the thread transaction slot name; Cleanup disposes it after each fill
    ''' or count.
    ''' </summary>
    Private dsDefault As New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' cmiJobSelect1 and iJobSelect1 serve the COUNT query; cmiJobSelect2 and iJobSelect2 serve the
    ''' row query.
    ''' </summary>
    Private cmiJobSelect1 As ReadWriteCommand
    Private iJobSelect1 As IDataReader
    Private cmiJobSelect2 As ReadWriteCommand
    Private iJobSelect2 As IDataReader
#End Region

    ''' <summary>
    ''' Starts with an empty Order, which gives unordered fills and pages by JobID until sort
    ''' attributes are added.
    ''' </summary>
    Public Sub New()
        Init_order_Ijob()
        orderString = Me.GetOrderString(Order, True)
        reverseOrderString = Me.GetOrderString(Order, False)

    End Sub


End Class
