' Loads rows of the [iSite] table whose SiteName contains a given text, either into the iSite
' table of a vwSiteDataSet or as an open IDataReader. vwSiteDataAdapter builds a SELECT from three
' parts: the Filter text, a fixed SiteName LIKE condition and an ORDER BY made from Order. It runs
' the query through a DataStore and copies each row into the dataset. Paged fills first run a
' COUNT query, then use nested TOP subqueries. vwSiteDataReader builds the same SELECT but hands
' the live reader to the caller, who must Close or Dispose it to release the reader, connection
' and store. Both take a transaction from a named thread data slot unless one was set through
' Transaction.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
''' <summary>
''' Read-only adapter. Fill and FillPage take a SiteName search text, Update always throws, and each
''' fill or count ends by disposing the DataStore through Cleanup.
''' </summary>
Public Class vwSiteDataAdapter
    Implements IDataAdapter, _
               IvwSiteDataAdapter

    'Declare Dataset
    Private vwSiteSet As vwSiteDataSet

    ' Optional transaction argument
    Private daCurrentTransaction As IDbTransaction = Nothing
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than from the
    ''' Transaction setter. In that case Initialize reads the slot again on every fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean


    ' Filter condition string
    Private filterCondition As String
    ''' <summary>
    ''' Derived from filterCondition by QueryHelper.AddFilterString. It is pasted directly after "
    ''' WHERE " in each query, ahead of the SiteName condition.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    ' Order fields
    Private orderString As String
    ''' <summary>
    ''' Same ORDER BY as orderString with each column's direction flipped, built from the same Order
    ''' list.
    ''' </summary>
    Private reverseOrderString As String
    Private orderArray As ArrayList


    ' Fill parameters
    Private fillDataParameters() As DbParameter

    ' vwSiteDataSet table variables
    Private rowiSite As vwSiteDataSet.iSiteRow

    ' Internal dataset control variables
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the current page can still hold. It is computed only for paged fills with
    ''' startRow above zero.
    ''' </summary>
    Private m_TopRowCount As Integer

    ''' <summary>
    ''' Per-row buffers. m_SiteID and m_SiteName hold the current reader values, and the IsNull
    ''' flags record whether each column was null so that DBNull can be stored instead.
    ''' </summary>
    Private m_SiteID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__SiteIDIsNull As Boolean

    Private m__SiteNameIsNull As Boolean
    Private AV8strSite As String
    Private lV8strSite As String
    Private m_SiteName As String

    ' DataStore object declaration
    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager


    ''' <summary>
    ''' One connection and two commands: Select1 runs the COUNT query and Select2 runs the row
    ''' query.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmiSiteSelect1 As ReadWriteCommand
    Private iSiteSelect1 As IDataReader
    Private cmiSiteSelect2 As ReadWriteCommand
    Private iSiteSelect2 As IDataReader

    ''' <summary>
    ''' Column expressions indexed by Attribute enum value, so entries must stay in the same order
    ''' as SiteID and SiteName in that enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SiteID]", "TM1.[SiteName]"}

    Public Sub New()
        MyBase.New()

        ' The store is created once per adapter, here, against SQL Server; every fill ends by
        ' disposing it through Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


        Init_order_Isite()

        ' With the empty list from Init_order_Isite, both strings start empty. Fill and FillPage
        ' rebuild them, so later changes to Order still apply.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Assigning here marks the transaction as explicit, so Initialize stops replacing it
            ' with the thread slot value.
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
    ''' Example: an Order list of SiteName ascending then SiteID descending, with AscendingOrder
    ''' True, gives " ORDER BY  TM1.[SiteName],  TM1.[SiteID] DESC"; with False, each direction
    ''' flips. An empty list gives an empty string. Every item must be an OrderAttribute of this
    ''' class, or the For Each cast throws.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim s1 As String = ""
        Dim sep As String = ""

        If (ListOrder.Count > 0) Then
            sep = " ORDER BY "
        End If

        For Each orderByObject As OrderAttribute In ListOrder
            If orderByObject.OrderAttributeAscending = AscendingOrder Then
                s1 += sep + " " + orderByObject.OrderAttributeString
            Else
                s1 += sep + " " + orderByObject.OrderAttributeString + " DESC"
            End If
            sep = ", "
        Next

        GetOrderString = s1

    End Function

    ''' <summary>
    ''' Both mapping and schema actions are fixed: the getters return constants and the setters
    ''' discard whatever is assigned.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction

        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As MissingMappingAction)

        End Set
    End Property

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
            Dim mappings As New DataTableMappingCollection

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType. It returns the dataset's existing
    ''' tables as an array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim applicationTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(applicationTables, 0)

        Return applicationTables
    End Function


    ''' <summary>
    ''' The adapter is read-only, so any Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update

        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Created lazily and cached: one SqlClient parameter named strSiteName. Its Value carries the
    ''' search text used by the overloads that take no SiteName.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = dbFactory.CreateParameter

            param1.ParameterName = "strSiteName"

            param1.DbType = DbType.String
            Me.fillDataParameters = New DbParameter() {param1}

        End If

        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the search text in the cached parameter so that the Fill and FillPage overloads
    ''' without a name can reuse it later.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strSiteName As String)
        Dim objFillParameters() As IDataParameter

        objFillParameters = GetFillParameters()
        objFillParameters(0).Value = strSiteName

    End Sub


    ''' <summary>
    ''' Loads every matching row; maxRows -1 means no cap. It returns how many rows iSite gained, so
    ''' 12 rows before and 30 after returns 18. New rows are added to whatever the table already
    ''' holds.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSiteDataSet, ByVal strSiteName As String) As Integer Implements IvwSiteDataAdapter.Fill

        ' Initialize must run first. It clears the per-call fields, including AV8strSite, before
        ' the new value is assigned below, and it resolves Transaction before the connection is
        ' requested.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(Transaction)

        vwSiteSet = dataSet

        SetFillParameters(strSiteName)
        AV8strSite = strSiteName

        ' Rebuilt on each call so that changes made to Order since construction take effect.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        Dim rowsBefore As Integer = dataSet.iSite.Rows.Count
        Try
            executePrivate(0, -1)

        Finally
            ' Runs even when the query throws, so the store is disposed either way.
            Cleanup()
        End Try

        Return dataSet.iSite.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads at most maxRows matching rows, skipping the first startRow in order. It returns 0
    ''' whatever was loaded, so callers count rows in the dataset instead.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSiteDataSet, ByVal strSiteName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteDataAdapter.FillPage

        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(Transaction)

        vwSiteSet = dataSet

        SetFillParameters(strSiteName)
        AV8strSite = strSiteName

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        Try
            executePrivate(startRow, maxRows)

        Finally
            Cleanup()
        End Try


        Return 0
    End Function

    ''' <summary>
    ''' Counts matching rows under the current Filter. Unlike Fill, it does not call Initialize, so
    ''' Transaction stays as last resolved.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strSiteName As String) As Integer Implements IvwSiteDataAdapter.GetRecordCount

        Try
            SetFillParameters(strSiteName)

            GetRecordCount = GetInternalRecordCount(strSiteName)

        Finally
            Cleanup()
        End Try

        Return GetRecordCount
    End Function

    Private Function GetInternalRecordCount(ByVal strSiteName As String) As Integer

        Dim sWhere As String

        connDefault = dsDefault.GetReadWriteConnection(Transaction)

        ' The column is unqualified here but TM1-qualified in executePrivate; both refer to the
        ' same column of the single aliased table.
        sWhere = " WHERE " + filterString + "  [SiteName] like '%' + @strSiteName + '%'"


        scmdbuf = "SELECT COUNT(*) FROM [iSite] TM1" + sWhere + "  "

        cmiSiteSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so a command that already has it
        ' only gets its value set at index 0.
        If cmiSiteSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiSiteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.String, 250))

        End If

        ' Trailing blanks are trimmed, then StringUtil.PadRight pads the text with '%' to 250, the
        ' declared parameter size. Trailing '%' characters in a LIKE pattern match any tail.
        lV8strSite = StringUtil.PadRight(StringUtil.RTrim(strSiteName), 250, "%")

        cmiSiteSelect1.SetParameter(0, lV8strSite)

        cmiSiteSelect1.ErrorMask = cmiSiteSelect1.ErrorMask Or ErrorMask.NotFound

        iSiteSelect1 = cmiSiteSelect1.FetchData()

        ' A null first column is read as zero.
        If iSiteSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iSiteSelect1.GetInt32(0)
        End If

        ' The reader is closed here; disposing the store is left to the calling method's Finally
        ' block.
        iSiteSelect1.Close()
        GetInternalRecordCount = m_RecordCount

    End Function

    ''' <summary>
    ''' A typed vwSiteDataSet is filled directly. Any other DataSet receives a fresh typed set
    ''' through Merge, and the return value is that set's row count. Both paths reuse the search
    ''' text stored by an earlier SetFillParameters.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSiteDataAdapter.Fill

        vwSiteSet = TryCast(dataSet, vwSiteDataSet)

        If Not (vwSiteSet Is Nothing) Then
            Return Fill(vwSiteSet)
        Else
            vwSiteSet = New vwSiteDataSet
            Fill(vwSiteSet)
            dataSet.Merge(vwSiteSet)
            Return vwSiteSet.iSite.Rows.Count
        End If

    End Function

    ''' <summary>
    ''' Same routing as Fill(DataSet), but it always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteDataAdapter.FillPage

        vwSiteSet = TryCast(dataSet, vwSiteDataSet)

        If Not (vwSiteSet Is Nothing) Then
            Return FillPage(vwSiteSet, startRow, maxRows)
        Else
            vwSiteSet = New vwSiteDataSet
            FillPage(vwSiteSet, startRow, maxRows)
            dataSet.Merge(vwSiteSet)
            Return 0
        End If


    End Function


    ''' <summary>
    ''' The fill parameter must already exist, either from GetFillParameters or from an earlier fill
    ''' with a name; otherwise this throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSiteDataSet) As Integer Implements IvwSiteDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If


        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwSiteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If


        Return 0
    End Function

    ''' <summary>
    ''' Builds and runs the row query, then copies each row into vwSiteSet. A negative maxRows loads
    ''' all rows; a maxRows of zero or more pages, and startRow 0 uses a single TOP query. Callers
    ''' must set connDefault, vwSiteSet, AV8strSite and the order strings first, as Fill and
    ''' FillPage do.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim rowCount As Integer = 0
        Dim addLines As Integer = 0

        ' Always starts with " WHERE ", so the emptiness test below never matches and sWhereSep
        ' becomes " AND ".
        m_WhereString = " WHERE " + filterString + "  TM1.[SiteName] like '%' + @strSiteName + '%'"


        If maxRows >= 0 Then
            ' TOP needs a stable order, so paging falls back to SiteID when Order is empty. This
            ' writes into orderString, which the next fill rebuilds.
            If orderString = "" Then orderString = " ORDER BY TM1.[SiteID]"

            If startRow = 0 Then

                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1" + m_WhereString + "" + orderString + ""

            Else

                If String.Compare(m_WhereString.TrimEnd(New Char() {" "c}), "".TrimEnd(New Char() {" "c}), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' This count applies Filter and the SiteName condition.
                rowCount = GetInternalRecordCount(AV8strSite)
                ' Rows left for this page. With 25 matches, startRow 20 and maxRows 10 give 5, and
                ' startRow 30 gives 0; with 40 matches, startRow 20 gives 10. Only the zero case
                ' is acted on, to skip the query.
                m_TopRowCount = CInt(IIf(rowCount >= (startRow + maxRows), maxRows, IIf((rowCount >= startRow), rowCount - startRow, 0)))

                If m_TopRowCount = 0 Then
                    ' Returns before the query is built; the caller's Finally block still disposes
                    ' the store.
                    Exit Sub
                End If

                ' Paging by exclusion: the inner SELECT takes the first startRow IDs in order,
                ' the middle one takes the next maxRows IDs not among them, and the outer
                ' query reloads those rows sorted. For example, startRow 20 and maxRows 10
                ' give rows 21 to 30. When Order is empty, SQL Server gives TOP no defined
                ' order, so the pages then follow SiteID.
                scmdbuf = "SELECT TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1 WHERE TM1.[SiteID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[SiteID]  FROM [iSite] TM1" + m_WhereString + "" + sWhereSep + "TM1.[SiteID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[SiteID]  FROM [iSite] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""

            End If
        Else

            ' No row limit. Rows follow orderString, and have no defined order when Order is
            ' empty.
            scmdbuf = "SELECT TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1" + m_WhereString + "" + orderString + " "

        End If

        cmiSiteSelect2 = connDefault.GetCommand(scmdbuf, False)


        If cmiSiteSelect2.IDbCommand.Parameters.Count = 0 Then

            cmiSiteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.String, 250))

        End If


        ' Uses the same padding as the count query, so the count and the rows match the same set.
        lV8strSite = StringUtil.PadRight(StringUtil.RTrim(AV8strSite), 250, "%")

        cmiSiteSelect2.SetParameter(0, lV8strSite)


        cmiSiteSelect2.ErrorMask = cmiSiteSelect2.ErrorMask Or ErrorMask.NotFound

        iSiteSelect2 = cmiSiteSelect2.FetchData()

        ' The loop reads the current row before calling Read, so it relies on FetchData leaving
        ' the reader on the first row and setting HasMoreRows. With maxRows -1 the count test
        ' never stops the loop, because addLines starts at 0 and only grows.
        While ((cmiSiteSelect2.HasMoreRows) And ((addLines <> maxRows)))

            m_SiteID = dsDefault.Db.GetInt64(iSiteSelect2, 0, m__SiteIDIsNull)

            m_SiteName = dsDefault.Db.GetString(iSiteSelect2, 1, m__SiteNameIsNull)

            rowiSite = vwSiteSet.iSite.NewiSiteRow

            ' IIf evaluates both arguments, but only the chosen one is stored: DBNull when the
            ' column was null.
            rowiSite.Item("SiteID") = IIf(m__SiteIDIsNull, System.Convert.DBNull, m_SiteID)

            rowiSite.Item("SiteName") = IIf(m__SiteNameIsNull, System.Convert.DBNull, m_SiteName)

            AddRowIsite()

            addLines = addLines + 1

            cmiSiteSelect2.HasMoreRows = iSiteSelect2.Read()
        End While

        iSiteSelect2.Close()

        ' Disposes the store right after reading. Fill and FillPage also call Cleanup in their
        ' Finally blocks.
        Cleanup()

    End Sub

    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub


    Private Sub AddRowIsite()

        '' Add this row to the dataset
        vwSiteSet.iSite.AddiSiteRow(rowiSite)
        ' Marks the row Unchanged so the dataset does not treat loaded rows as pending inserts.
        rowiSite.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Keeps the raw text for the getter and the derived filterString used by every query. A new
    ''' filter applies from the next fill or count.
    ''' </summary>
    Public Property Filter() As String Implements IvwSiteDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Isite()

        Me.Order = New ArrayList

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwSiteDataAdapter.Attribute) As String

        Return attributeNames(attribute)

    End Function

    ''' <summary>
    ''' Resets the per-call fields and resolves Transaction from the thread slot when none was set
    ''' explicitly.
    ''' </summary>
    Private Sub Initialize()

        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        AV8strSite = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strSite = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__SiteNameIsNull = False
        m_SiteName = ""

        '' Get transaction from Thread Data Storage
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The flag must be set after this assignment, because the Transaction setter clears
            ' it. Without that, later calls would keep this value instead of reading the slot
            ' again.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' One ORDER BY entry. Its column text is looked up in attributeNames when the entry is
    ''' constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwSiteDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwSiteDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwSiteDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As vwSiteDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwSiteDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Values index attributeNames, so their order must match that array.
    ''' </summary>
    Public Enum Attribute As Integer
        SiteID
        SiteName
    End Enum

End Class

''' <summary>
''' Forward-only counterpart of the adapter. Open runs the query and returns the live reader, which
''' stays tied to this object's connection and store until Close or Dispose.
''' </summary>
Public Class vwSiteDataReader
    Implements IDisposable


    ' Optional transaction argument
    Private daCurrentTransaction As IDbTransaction = Nothing
    Private daTransactionFromSlot As Boolean

    ' Filter condition string
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ' Order fields
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    ' State control variables

    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    Private lV8strSite As String
    ' DataStore object declaration
    Private dsDefault As DataStore


    ' Private DataReader variables
    Private connDefault As ReadWriteConnection
    Private cmiSiteSelect3 As ReadWriteCommand
    Private iSiteSelect3 As IDataReader

    ''' <summary>
    ''' Same column list as the adapter, indexed by this class's Attribute enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SiteID]", "TM1.[SiteName]"}

    ''' <summary>
    ''' No store is created here; init_reader creates a new one on each Open.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Init_order_Isite()

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

    End Sub

    ''' <summary>
    ''' Releases any previous reader, connection and store first, so each Open starts with a fresh
    ''' DataStore. Dispose does nothing if m_Disposed is already True; m_Disposed is then reset so
    ''' that the next Dispose runs.
    ''' </summary>
    Private Sub init_reader()
        If Not (dsDefault Is Nothing) Then Dispose()

        Initialize()

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' The caller uses the returned reader but must release it through this object's Close or
    ''' Dispose, which also close the connection and dispose the store. Calling Open again releases
    ''' the previous reader first.
    ''' </summary>
    Public Function Open(ByVal strSiteName As String) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Transaction)

        ' Same WHERE as the adapter: the Filter text followed by the SiteName condition. There is
        ' no paging here.
        m_WhereString = " WHERE " + filterString + "  TM1.[SiteName] like '%' + @strSiteName + '%'"


        scmdbuf = "SELECT TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1" + m_WhereString + " " & orderString + "  "


        cmiSiteSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmiSiteSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiSiteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.String, 250))
        End If

        ' Same trimming and '%' padding as the adapter, so both match the same rows for the same
        ' text.
        lV8strSite = StringUtil.PadRight(StringUtil.RTrim(strSiteName), 250, "%")
        cmiSiteSelect3.SetParameter(0, lV8strSite)

        cmiSiteSelect3.ErrorMask = cmiSiteSelect3.ErrorMask Or ErrorMask.NotFound
        ' Without a transaction, the command behavior comes from
        ' Configuration.ReaderCommandBehavior; inside a transaction, CommandBehavior.Default is
        ' used.
        iSiteSelect3 = cmiSiteSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))


        Return iSiteSelect3

    End Function


    ''' <summary>
    ''' Each step sits in a nested Finally, so the connection is closed and the store disposed even
    ''' if closing the reader throws. m_Disposed makes repeat calls do nothing until the next Open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then

            m_Disposed = True

            Try
                If Not (iSiteSelect3 Is Nothing) Then iSiteSelect3.Close()
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try

        End If
    End Sub


    Public Sub Close()

        Dispose()
    End Sub


    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim s1 As String = ""
        Dim sep As String = ""

        If (ListOrder.Count > 0) Then
            sep = " ORDER BY "
        End If

        For Each orderByObject As OrderAttribute In ListOrder
            If orderByObject.OrderAttributeAscending = AscendingOrder Then
                s1 += sep + " " + orderByObject.OrderAttributeString
            Else
                s1 += sep + " " + orderByObject.OrderAttributeString + " DESC"
            End If
            sep = ", "
        Next

        GetOrderString = s1

    End Function

    ''' <summary>
    ''' The derived filterString takes effect from the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Isite()

        Me.Order = New ArrayList

    End Sub

    ''' <summary>
    ''' Indexes attributeNames by enum value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwSiteDataReader.Attribute) As String

        Return attributeNames(attribute)

    End Function

    ''' <summary>
    ''' The null check covers Dispose being called before any Open, when no store exists yet.
    ''' </summary>
    Protected Sub Cleanup()

        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Clears only the query text fields. The transaction rule is the same as in the adapter: the
    ''' flag is set after the assignment, because the setter clears it.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""
        lV8strSite = ""

        '' Get transaction from Thread Data Storage
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' One ORDER BY entry for the reader. Its column text comes from this class's attributeNames
    ''' when constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwSiteDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwSiteDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwSiteDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwSiteDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwSiteDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Values index this class's attributeNames, so their order must match that array.
    ''' </summary>
    Public Enum Attribute As Integer
        SiteID
        SiteName
    End Enum

End Class
