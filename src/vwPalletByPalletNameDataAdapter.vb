Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwPalletByPalletNameDataSet"/>
''' </summary>
Public Class vwPalletByPalletNameDataAdapter
    Implements IDataAdapter, IvwPalletByPalletNameDataAdapter
    ''' <summary>
    ''' Typed set that executePrivate and AddRowIpallet add rows to. Every Fill and FillPage
    ''' overload replaces it before querying, so calls on one instance must not overlap.
    ''' </summary>
    Private vwPalletByPalletNameSet As vwPalletByPalletNameDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on each fill and count. daTransactionFromSlot is True when
    ''' Initialize took the value from the thread's named data slot, and False when the caller set
    ''' it through Transaction.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Filter text produced by QueryHelper.AddFilterString. It is spliced as plain text between
    ''' WHERE and the pallet-name test in both the count and the select statements, so a non-empty
    ''' value has to join onto that test itself.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text rebuilt from Order by the constructor and by each typed Fill and FillPage. For
    ''' paging, executePrivate replaces an empty value with a sort on PalletID.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element array holding the pallet-name parameter, built on first use. The one-argument
    ''' Fill and FillPage overloads read its Value back.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiPallet As vwPalletByPalletNameDataSet.iPalletRow

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_PalletID As Long
    Private m_PalletDescription As String
    Private m__PalletIDIsNull As Boolean
    Private m__PalletDescriptionIsNull As Boolean
    Private AV8strPall As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' SQL Server data store through System.Data.SqlClient, using the configured connection string.
    ''' Cleanup disposes it at the end of every fill and count path.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiPalletSelect1 As ReadWriteCommand
    Private iPalletSelect1 As IDataReader
    Private cmiPalletSelect2 As ReadWriteCommand
    Private iPalletSelect2 As IDataReader

    ''' <summary>
    ''' Order starts as an empty list, so both order strings stay "" until the caller adds
    ''' OrderAttribute entries.
    ''' </summary>
    Public Sub New()
        Init_order_Ipallet()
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
            ' Setting a transaction explicitly clears the slot flag, so Initialize keeps this
            ' transaction instead of reloading the one stored on the thread.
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
        ' Entries whose direction matches AscendingOrder are written plain and the others get
        ' DESC, so the False call reverses every entry. Example with one PalletID entry marked
        ' ascending: True gives " ORDER BY  TM1.[PalletID]" and False gives " ORDER BY
        ' TM1.[PalletID] DESC". Any later entries are joined with ", ".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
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
    ''' Always Passthrough; assigned values are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; assigned values are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every read, so mappings added to it are not
            ' kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the data set's current tables in order without reading any schema from the
        ' database; schemaType plays no part.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once with the SqlClient provider factory and then reused. Values written by
        ' SetFillParameters therefore land on the same array that callers of this method received.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrPalletName As DbParameter = factory.CreateParameter
            paramstrPalletName.ParameterName = "strPalletName"
            paramstrPalletName.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrPalletName}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strPalletName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Storing the name here lets a later one-argument Fill or FillPage repeat the query
        ' without passing it again.
        fillDataParameters(0).Value = strPalletName
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal strPalletName As String) As Integer Implements IvwPalletByPalletNameDataAdapter.Fill
        ' Initialize must come first. It resets the query fields, clears AV8strPall, and may load
        ' the thread's transaction that the next line passes to GetReadWriteConnection.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPalletByPalletNameSet = dataSet
        SetFillParameters(strPalletName)
        AV8strPall = strPalletName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Existing rows are kept and new ones are appended, so the result counts only this call's
        ' rows. For example, 3 rows before and 8 after returns 5.
        Dim rowsBefore As Integer = dataSet.iPallet.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws or executePrivate leaves early, so the data store is
            ' always disposed.
            Cleanup()
        End Try
        Return dataSet.iPallet.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal strPalletName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPalletByPalletNameDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPalletByPalletNameSet = dataSet
        SetFillParameters(strPalletName)
        AV8strPall = strPalletName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always 0, not a row count. The number of matching rows comes from GetRecordCount.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strPalletName As String) As Integer Implements IvwPalletByPalletNameDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        ' This path skips Initialize, so it uses whatever transaction Transaction last held rather
        ' than rereading the thread slot.
        Try
            ' Storing the name also lets a later one-argument Fill or FillPage reuse it.
            SetFillParameters(strPalletName)
            intTempValue = GetInternalRecordCount(strPalletName)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strPalletName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same filter text and name test as executePrivate, so the total matches the rows
        ' the unpaged select returns.
        scmdbuf = "SELECT COUNT(*) FROM [iPallet] TM1 WHERE " + filterString + "  [PalletDescription] = @strPalletName  "
        cmiPalletSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The 50-character @strPalletName parameter is added only when the command has none, so
        ' SetParameter always finds exactly one at position 0.
        If cmiPalletSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiPalletSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPalletName", DbType.String, 50))
        End If
        cmiPalletSelect1.SetParameter(0, strPalletName)
        cmiPalletSelect1.ErrorMask = cmiPalletSelect1.ErrorMask Or ErrorMask.DataActionNoData
        iPalletSelect1 = cmiPalletSelect1.FetchData()
        ' A NULL count is read as 0; otherwise the first column holds the total.
        If iPalletSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iPalletSelect1.GetInt32(0)
        End If
        iPalletSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwPalletByPalletNameDataAdapter.Fill
        ' A typed set goes straight to the one-argument typed Fill. Any other set gets a new typed
        ' set, filled and then merged into it; the result is that temporary set's row count.
        vwPalletByPalletNameSet = TryCast(dataSet, vwPalletByPalletNameDataSet)
        If Not vwPalletByPalletNameSet Is Nothing Then
            Return Fill(vwPalletByPalletNameSet)
        Else
            vwPalletByPalletNameSet = New vwPalletByPalletNameDataSet
            Fill(vwPalletByPalletNameSet)
            dataSet.Merge(vwPalletByPalletNameSet)
        End If
        Return vwPalletByPalletNameSet.iPallet.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPalletByPalletNameDataAdapter.FillPage
        vwPalletByPalletNameSet = TryCast(dataSet, vwPalletByPalletNameDataSet)
        If Not vwPalletByPalletNameSet Is Nothing Then
            Return FillPage(vwPalletByPalletNameSet, startRow, maxRows)
        Else
            vwPalletByPalletNameSet = New vwPalletByPalletNameDataSet
            FillPage(vwPalletByPalletNameSet, startRow, maxRows)
            dataSet.Merge(vwPalletByPalletNameSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwPalletByPalletNameDataSet) As Integer Implements IvwPalletByPalletNameDataAdapter.Fill
        ' Needs a name stored by an earlier Fill, FillPage or GetRecordCount call, or a Value the
        ' caller set on the array from GetFillParameters. If that array was never built, an
        ' ArgumentException is thrown.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwPalletByPalletNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPalletByPalletNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' The inner call's result is discarded and 0 is returned, as in the four-argument
            ' overload.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' m_WhereString always starts with " WHERE ", so for later pages the TrimEnd test below is
        ' never empty and sWhereSep becomes " AND ".
        m_WhereString = " WHERE " + filterString + "  TM1.[PalletDescription] = @strPalletName"
        ' A maxRows of -1, as Fill passes, selects every match. A value of 0 or more selects one
        ' page, which needs a fixed order; hence the PalletID default when Order is empty.
        If maxRows >= 0 Then
            If orderString = "" Then orderString = " ORDER BY TM1.[PalletID]"
            If startRow = 0 Then
                ' The first page is a plain TOP query. For example, maxRows 10 returns the first
                ' 10 rows in sort order.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counting first lets a page past the end return before the page query runs.
                ' Example: 25 matches, startRow 20 and maxRows 10 give m_TopRowCount 5. With 15
                ' matches it is 0, and no rows are added.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strPall)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Skip-and-take through nested subqueries. The innermost takes the first startRow
                ' PalletIDs in order, the middle takes the next maxRows IDs not among them, and
                ' the outer query returns those rows sorted. With startRow 20 and maxRows 10 this
                ' yields rows 21 to 30. Rows are matched by PalletID, so pages are exact only
                ' while PalletID is unique among matches.
                scmdbuf = "SELECT TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1 WHERE TM1.[PalletID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[PalletID]  FROM [iPallet] TM1" + m_WhereString + "" + sWhereSep + "TM1.[PalletID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[PalletID]  FROM [iPallet] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiPalletSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiPalletSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiPalletSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPalletName", DbType.String, 50))
        End If
        ' The bound value comes from AV8strPall, not fillDataParameters, so the calling Fill or
        ' FillPage must set it after Initialize.
        cmiPalletSelect2.SetParameter(0, AV8strPall)
        cmiPalletSelect2.ErrorMask = cmiPalletSelect2.ErrorMask Or ErrorMask.DataActionNoData
        iPalletSelect2 = cmiPalletSelect2.FetchData()
        Dim intCount As Integer = 0
        ' With maxRows -1 the counter never matches, so every row is read; otherwise at most
        ' maxRows rows are added. Each row is read before Read advances the reader, so a True
        ' HasMoreRows means the reader is on a row.
        Do While cmiPalletSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The third argument receives whether the column was NULL. The row assignment below
            ' uses it to choose between DBNull and the value.
            m_PalletID = dsDefault.Db.GetInt64(iPalletSelect2, 0, m__PalletIDIsNull)
            m_PalletDescription = dsDefault.Db.GetString(iPalletSelect2, 1, m__PalletDescriptionIsNull)

            rowiPallet = vwPalletByPalletNameSet.iPallet.NewiPalletRow()
            ' IIf evaluates both branches and returns an Object, so the column gets DBNull when
            ' the reader flagged NULL and the boxed Long otherwise.
            rowiPallet("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
            AddRowIpallet()
            intCount = intCount + 1
            cmiPalletSelect2.HasMoreRows = iPalletSelect2.Read()
        Loop
        iPalletSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the shared data store. Every public fill and count path also reaches this
        ' through a Finally block.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIpallet()
        vwPalletByPalletNameSet.iPallet.AddiPalletRow(rowiPallet)
        ' AcceptChanges marks the new row Unchanged, so the filled set carries no pending inserts.
        rowiPallet.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwPalletByPalletNameDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Keeps the raw condition for the getter and the processed text for the queries. The
            ' new value applies from the next fill or count.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ipallet()
        ' Uses the Order setter, so orderArray is an empty list rather than Nothing;
        ' GetOrderString reads its Count.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute values, so the array needs one entry per enum member in the same order.
    ''' OrderAttribute and GetAttributeName both look names up here.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[PalletID]"}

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
            ' Stores the SQL column text next to the enum value, so GetOrderString can concatenate
            ' it directly.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The one-argument form always sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        PalletID
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwPalletByPalletNameDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strPall = ""
        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__PalletIDIsNull = False
        m_PalletID = 0
        m__PalletDescriptionIsNull = False
        m_PalletDescription = ""
        ' Reloads the transaction from the thread's named data slot when none is set or the
        ' current one came from that slot. An empty slot gives Nothing, which stays flagged as
        ' slot-sourced, so the slot is checked again on the next fill.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

End Class
