Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwJobByJobIDDataSet"/>
''' </summary>
Public Class vwJobByJobIDDataAdapter
    Implements IDataAdapter, IvwJobByJobIDDataAdapter
    ''' <summary>
    ''' The typed set that executePrivate writes rows into. Each fill points it at the caller's set,
    ''' or at a temporary one, before querying.
    ''' </summary>
    Private vwJobByJobIDSet As vwJobByJobIDDataSet
    ''' <summary>
    ''' Handed to the data store when a connection is taken, so queries run inside this transaction
    ''' when one is set.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread's named data slot. Initialize then
    ''' reloads it on each fill, while a transaction set through the Transaction property stays in
    ''' place.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Keeps the text given to Filter for its getter. filterString holds the form produced from it
    ''' by QueryHelper, and that form is the one placed in the SQL.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Built from Order by GetOrderString and recomputed at the start of each fill, so changes to
    ''' Order take effect on the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached one-element parameter array. Slot 0 holds the job id that the parameterless Fill and
    ''' FillPage overloads read back.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' The row being built in executePrivate, which AddRowIjob then adds to the table.
    ''' </summary>
    Private rowiJob As vwJobByJobIDDataSet.iJobRow

    ''' <summary>
    ''' Result of the last COUNT query. The paging branch compares it with startRow and maxRows.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' These fields stage one reader row. Each value is paired with an IsNull flag passed to the
    ''' matching getter, and each pair is copied into rowiJob as either the value or DBNull.
    ''' </summary>
    Private m_JobID As Long
    Private m_JobNo As String
    Private m_iEmployeeContactContactID As Long
    Private m_JobStartDate As DateTime
    Private m_JobFinishDate As DateTime
    Private m_JobDescription As String
    Private m_JobSite As String
    Private m_JobLocation As String
    Private m_JobCustomerName As String
    Private m_JobContact As String
    Private m_JobPercentageComplete As Integer
    Private m_JobIsComplete As Boolean
    Private m_JobIsInactive As Boolean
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
    Private m__JobIsInactiveIsNull As Boolean
    Private AV8longJob As Long
    ''' <summary>
    ''' Shared SQL text buffer that both GetInternalRecordCount and executePrivate overwrite.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Data store for the System.Data.SqlClient provider on Configuration.ConnectionString, also
    ''' given the transaction slot name. Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pair 1 runs the COUNT query; pair 2 fetches the rows.
    ''' </summary>
    Private cmiJobSelect1 As ReadWriteCommand
    Private iJobSelect1 As IDataReader
    Private cmiJobSelect2 As ReadWriteCommand
    Private iJobSelect2 As IDataReader

    ''' <summary>
    ''' Starts with an empty Order list, so both order strings begin as "". No ORDER BY is added
    ''' unless Order gets entries or a page is requested.
    ''' </summary>
    Public Sub New()
        Init_order_Ijob()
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
            ' Clearing the flag marks this transaction as explicit, so Initialize keeps it instead
            ' of replacing it with the slot's value.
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
            ' Stores the list passed in. Its items are OrderAttribute objects, and GetOrderString
            ' reads it again on each fill.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Each entry adds its column text, plus " DESC" when its direction differs from
        ' AscendingOrder. Example: JobNo ascending then JobStartDate descending gives " ORDER BY
        ' TM1.[JobNo],  TM1.[JobStartDate] DESC" for True and " ORDER BY  TM1.[JobNo] DESC,
        ' TM1.[JobStartDate]" for False.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' The first separator is the keyword itself and becomes a comma after the first item, so
        ' only an empty list yields no clause.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Fixed answers for the IDataAdapter contract. Both setters discard whatever is assigned.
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

    ''' <summary>
    ''' Returns a new empty collection on each read. Mappings added to it are not kept and play no
    ''' part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the set's existing tables without reading the database, and schemaType is not used.
    ''' For a set with no tables the array bound is -1, giving an empty array.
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

    ''' <summary>
    ''' Builds the single Int64 parameter on the first call and returns the same array afterwards. A
    ''' value set on it is what the parameterless fill overloads use.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongJobID As DbParameter = factory.CreateParameter
            paramlongJobID.ParameterName = "longJobID"
            paramlongJobID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramlongJobID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the array exists, then stores the job id in its only slot.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longJobID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longJobID
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwJobByJobIDDataSet, ByVal longJobID As Long) As Integer Implements IvwJobByJobIDDataAdapter.Fill
        ' Initialize must come first. It resets AV8longJob and the staging fields and may swap in
        ' the slot transaction, which the connection request on the next line then uses.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobByJobIDSet = dataSet
        SetFillParameters(longJobID)
        AV8longJob = longJobID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting the rows already present makes the result only what this call adds; 3 rows
        ' before and 4 after returns 1.
        Dim rowsBefore As Integer = dataSet.iJob.Rows.Count
        Try
            ' Start row 0 with maxRows -1 selects the unpaged query in executePrivate.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iJob.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwJobByJobIDDataSet, ByVal longJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobByJobIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobByJobIDSet = dataSet
        SetFillParameters(longJobID)
        AV8longJob = longJobID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 whatever the number of rows loaded. GetRecordCount supplies the total used for
        ' paging.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longJobID As Long) As Integer Implements IvwJobByJobIDDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Also stores the id in the fill parameters, so a later parameterless Fill or FillPage
            ' targets the same job.
            SetFillParameters(longJobID)
            intTempValue = GetInternalRecordCount(longJobID)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal longJobID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString is placed directly before the JobID condition with no separator added here.
        ' An unset filter is Nothing and adds no text to the SQL.
        scmdbuf = "SELECT COUNT(*) FROM [iJob] TM1 WHERE " + filterString + "  [JobID] = @longJobID  "
        cmiJobSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only if the command comes back without one, so a command that
        ' already holds it is not given a second.
        If cmiJobSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
        End If
        cmiJobSelect1.SetParameter(0, longJobID)
        cmiJobSelect1.ErrorMask = cmiJobSelect1.ErrorMask Or ErrorMask.DataActionNoData
        iJobSelect1 = cmiJobSelect1.FetchData()
        ' A DBNull result is read as 0.
        If iJobSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iJobSelect1.GetInt32(0)
        End If
        iJobSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwJobByJobIDDataAdapter.Fill
        ' A typed set is filled directly. Any other set is filled through a temporary typed set
        ' whose contents are then merged into it.
        vwJobByJobIDSet = TryCast(dataSet, vwJobByJobIDDataSet)
        If Not vwJobByJobIDSet Is Nothing Then
            Return Fill(vwJobByJobIDSet)
        Else
            vwJobByJobIDSet = New vwJobByJobIDDataSet
            Fill(vwJobByJobIDSet)
            dataSet.Merge(vwJobByJobIDSet)
        End If
        Return vwJobByJobIDSet.iJob.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobByJobIDDataAdapter.FillPage
        vwJobByJobIDSet = TryCast(dataSet, vwJobByJobIDDataSet)
        If Not vwJobByJobIDSet Is Nothing Then
            Return FillPage(vwJobByJobIDSet, startRow, maxRows)
        Else
            vwJobByJobIDSet = New vwJobByJobIDDataSet
            FillPage(vwJobByJobIDSet, startRow, maxRows)
            dataSet.Merge(vwJobByJobIDSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwJobByJobIDDataSet) As Integer Implements IvwJobByJobIDDataAdapter.Fill
        ' Needs a job id stored by an earlier Fill or FillPage with an id, or by GetRecordCount;
        ' without the array this throws ArgumentException. The stored value is turned back into
        ' Long through its text form.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwJobByJobIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobByJobIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' All three query shapes below share this WHERE clause: the optional filter text followed
        ' by the JobID condition.
        m_WhereString = " WHERE " + filterString + "  TM1.[JobID] = @longJobID"
        ' A maxRows of 0 or more asks for a page; the unpaged fill passes -1.
        If maxRows >= 0 Then
            ' TOP-based paging needs a fixed order, so JobID is used when Order is empty. This
            ' overwrites the orderString field until the next fill recomputes it.
            If orderString = "" Then orderString = " ORDER BY TM1.[JobID]"
            If startRow = 0 Then
                ' First page: a plain TOP maxRows over the ordered rows.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[JobID], TM1.[JobNo], TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive] FROM [iJob] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Must run before the SQL below is built, because it overwrites scmdbuf and
                ' replaces connDefault with a new connection.
                Dim recordCount As Integer = GetInternalRecordCount(AV8longJob)
                ' Number of rows the page can still hold. With 25 matching rows and maxRows 10,
                ' startRow 20 gives 5, and startRow 30 gives 0, so the method returns without
                ' querying. The query itself still asks for TOP maxRows.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Nothing is closed here; the calling fill's Finally block still runs Cleanup.
                    Exit Sub
                End If
                ' The innermost query takes the JobIDs of the first startRow rows in order. The
                ' middle query takes the next maxRows JobIDs outside that set. The outer query
                ' fetches those rows' columns in the same order.
                scmdbuf = "SELECT TM1.[JobID], TM1.[JobNo], TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive] FROM [iJob] TM1 WHERE TM1.[JobID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[JobID]  FROM [iJob] TM1" + m_WhereString + "" + sWhereSep + "TM1.[JobID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[JobID]  FROM [iJob] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged: every matching row, sorted only when Order has entries.
            scmdbuf = "SELECT TM1.[JobID], TM1.[JobNo], TM1.[iEmployeeContactContactID], TM1.[JobStartDate], TM1.[JobFinishDate], TM1.[JobDescription], TM1.[JobSite], TM1.[JobLocation], TM1.[JobCustomerName], TM1.[JobContact], TM1.[JobPercentageComplete], TM1.[JobIsComplete], TM1.[JobIsInactive] FROM [iJob] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiJobSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiJobSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiJobSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
        End If
        ' Bound from AV8longJob, which Fill and FillPage set after Initialize.
        cmiJobSelect2.SetParameter(0, AV8longJob)
        cmiJobSelect2.ErrorMask = cmiJobSelect2.ErrorMask Or ErrorMask.DataActionNoData
        iJobSelect2 = cmiJobSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops when the reader is exhausted or after maxRows rows. With -1 the counter never
        ' matches, so every row is read; with 0 none are.
        Do While cmiJobSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each getter receives its column's IsNull field along with the column index. The row
            ' assignments below read those flags.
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

            ' The row comes from the target set's own typed table, so it is an iJobRow that
            ' AddiJobRow will accept.
            rowiJob = vwJobByJobIDSet.iJob.NewiJobRow()
            ' IIf evaluates both branches and returns Object; the flag selects DBNull or the
            ' staged value.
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
            intCount = intCount + 1
            ' Advancing the reader updates HasMoreRows, which the loop test reads.
            cmiJobSelect2.HasMoreRows = iJobSelect2.Read()
        Loop
        ' The reader is closed before the data store is disposed.
        iJobSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIjob()
        vwJobByJobIDSet.iJob.AddiJobRow(rowiJob)
        ' Accepting marks the row Unchanged, so filled rows show no pending changes to HasChanges
        ' or GetChanges.
        rowiJob.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwJobByJobIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Both fields change together. Fill, FillPage and GetRecordCount read filterString, so
            ' Filter must be set before calling them.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ijob()
        ' Assigns through the Order property, so orderArray receives a new empty list.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the numeric value of Attribute, so its order must match the enum: Attribute.JobNo
    ''' is 1 and maps to "TM1.[JobNo]". Both list 13 columns.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[JobID]", "TM1.[JobNo]", "TM1.[iEmployeeContactContactID]", "TM1.[JobStartDate]", "TM1.[JobFinishDate]", "TM1.[JobDescription]", "TM1.[JobSite]", "TM1.[JobLocation]", "TM1.[JobCustomerName]", "TM1.[JobContact]", "TM1.[JobPercentageComplete]", "TM1.[JobIsComplete]", "TM1.[JobIsInactive]"}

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
            ' The SQL column text is looked up once, here. A value outside 0 to 12 throws
            ' IndexOutOfRangeException from the array.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Same lookup, with ascending order as the default.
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

    ''' <summary>
    ''' Uses the same enum-to-array lookup as OrderAttribute, so an out-of-range value throws.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwJobByJobIDDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8longJob = 0
        scmdbuf = ""
        m_WhereString = ""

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
        ' Reads the slot when no transaction is set or when the current one came from the slot, so
        ' a later fill on the same thread picks up whatever the slot then holds.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must follow the assignment above, because the Transaction setter clears this flag.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
