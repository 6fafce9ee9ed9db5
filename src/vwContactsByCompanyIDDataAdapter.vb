Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwContactsByCompanyIDDataSet"/>
''' </summary>
Public Class vwContactsByCompanyIDDataAdapter
    Implements IDataAdapter, IvwContactsByCompanyIDDataAdapter
    ''' <summary>
    ''' The typed set being filled; each Fill and FillPage overload sets it, and the row loop in
    ''' executePrivate and AddRowXcontacts read it.
    ''' </summary>
    Private vwContactsByCompanyIDSet As vwContactsByCompanyIDDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection; it comes either from the caller or from the thread's named
    ''' data slot (see Initialize).
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction was taken from the thread slot, so that Initialize refreshes
    ''' it on the next call; setting the transaction explicitly clears it.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw filter text as given to Filter; filterString holds the SQL form that is actually put
    ''' into queries.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute objects; the constructor starts it empty and every fill turns it into
    ''' orderString.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily by GetFillParameters and kept for the adapter's lifetime; positions 0, 1 and
    ''' 2 hold company ID, first name and last name, and the parameterless Fill overloads read them
    ''' back by these positions.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowxContacts As vwContactsByCompanyIDDataSet.xContactsRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Setting the property by hand marks the transaction as the caller's, so Initialize no
            ' longer replaces it with the thread-slot value.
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
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' ORDER BY is added only before the first entry, and an empty list yields "", which
        ' executePrivate replaces with ContactID order when paging. Example with AscendingOrder
        ' True, ContactLastName ascending and ContactID descending: " ORDER BY
        ' TM1.[ContactLastName],  TM1.[ContactID] DESC". With False, the DESC moves to
        ' ContactLastName instead.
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

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter discards what it is given, and MissingSchemaAction's setter
            ' does the same.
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
            ' A new empty collection on each call, so mappings added to it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the set's current tables unchanged; schemaType is not consulted, and a set with
        ' no tables gives a zero-length array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The parameters are built once through the SqlClient provider factory; their order
            ' fixes the indexes that SetFillParameters and the parameterless Fill overloads use.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlngCompID As DbParameter = factory.CreateParameter
            paramlngCompID.ParameterName = "lngCompID"
            paramlngCompID.DbType = DbType.Int64
            Dim paramstrFirstName As DbParameter = factory.CreateParameter
            paramstrFirstName.ParameterName = "strFirstName"
            paramstrFirstName.DbType = DbType.String
            Dim paramstrLastName As DbParameter = factory.CreateParameter
            paramstrLastName.ParameterName = "strLastName"
            paramstrLastName.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramlngCompID, paramstrFirstName, paramstrLastName}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngCompID As Long, ByVal strFirstName As String, ByVal strLastName As String)
        ' Creates the array on first use, so values can be stored before any caller has asked for
        ' it.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngCompID
        fillDataParameters(1).Value = strFirstName
        fillDataParameters(2).Value = strLastName
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwContactsByCompanyIDDataSet, ByVal lngCompID As Long, ByVal strFirstName As String, ByVal strLastName As String) As Integer Implements IvwContactsByCompanyIDDataAdapter.Fill
        ' Initialize resets the per-call state and picks the transaction before the connection is
        ' requested with it.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwContactsByCompanyIDSet = dataSet
        SetFillParameters(lngCompID, strFirstName, strLastName)
        ' The AV fields carry the arguments into executePrivate, which binds them to the query
        ' and, when paging, passes them to GetInternalRecordCount.
        AV8lngComp = lngCompID
        AV9strFirs = strFirstName
        AV10strLas = strLastName
        ' Order is read on every call, so changes to the list take effect on the next fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows already in the table are kept, and the return value is only the added count: 3 rows
        ' before and 10 after gives 7.
        Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query and lets the read loop run to the end.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.xContacts.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwContactsByCompanyIDDataSet, ByVal lngCompID As Long, ByVal strFirstName As String, ByVal strLastName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsByCompanyIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwContactsByCompanyIDSet = dataSet
        SetFillParameters(lngCompID, strFirstName, strLastName)
        AV8lngComp = lngCompID
        AV9strFirs = strFirstName
        AV10strLas = strLastName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Callers get no row count here; GetRecordCount supplies the total for paging.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngCompID As Long, ByVal strFirstName As String, ByVal strLastName As String) As Integer Implements IvwContactsByCompanyIDDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Stores the arguments so that a later parameterless Fill or FillPage reuses them;
            ' this path skips Initialize, so filterString and the transaction stay as previously
            ' set.
            SetFillParameters(lngCompID, strFirstName, strLastName)
            intTempValue = GetInternalRecordCount(lngCompID, strFirstName, strLastName)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal lngCompID As Long, ByVal strFirstName As String, ByVal strLastName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString goes straight after WHERE, in front of the fixed conditions; when Filter
        ' was never set it is Nothing, and the + concatenation adds nothing. Columns are
        ' unqualified here, unlike the TM1-prefixed form in executePrivate.
        scmdbuf = "SELECT COUNT(*) FROM [xContacts] TM1 WHERE " + filterString + "  ([CompanyID] = @lngCompID) AND ([ContactFirstName] like '%' + @strFirstName + '%') AND ([ContactLastName] like '%' + @strLastName + '%')  "
        cmxContactsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are attached only to a command that has none; values are then set by position
        ' 0 to 2, in the order the parameters were added.
        If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCompID", DbType.Int64))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", DbType.String, 50))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", DbType.String, 50))
        End If
        ' Trailing blanks are removed and the rest is padded with % to the 50-character parameter
        ' size, so "Ann  " becomes "Ann" followed by 47 % signs. An empty argument becomes all %,
        ' which together with the surrounding '%' matches any non-null name.
        lV9strFirs = StringUtil.PadRight(StringUtil.RTrim(strFirstName), 50, "%")
        lV10strLas = StringUtil.PadRight(StringUtil.RTrim(strLastName), 50, "%")
        cmxContactsSelect1.SetParameter(0, lngCompID)
        cmxContactsSelect1.SetParameter(1, lV9strFirs)
        cmxContactsSelect1.SetParameter(2, lV10strLas)
        cmxContactsSelect1.ErrorMask = cmxContactsSelect1.ErrorMask Or ErrorMask.DB
        xContactsSelect1 = cmxContactsSelect1.FetchData()
        ' A null count is read as zero; the value is also left in m_RecordCount.
        If xContactsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xContactsSelect1.GetInt32(0)
        End If
        ' The reader is closed here, before executePrivate runs its own select.
        xContactsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwContactsByCompanyIDDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet gets a new typed set that is filled
        ' and then merged in, and the return value is that typed table's row count, which equals
        ' the rows added.
        vwContactsByCompanyIDSet = TryCast(dataSet, vwContactsByCompanyIDDataSet)
        If Not vwContactsByCompanyIDSet Is Nothing Then
            Return Fill(vwContactsByCompanyIDSet)
        Else
            vwContactsByCompanyIDSet = New vwContactsByCompanyIDDataSet
            Fill(vwContactsByCompanyIDSet)
            dataSet.Merge(vwContactsByCompanyIDSet)
        End If
        Return vwContactsByCompanyIDSet.xContacts.Rows.Count
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but with paging; both paths return 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsByCompanyIDDataAdapter.FillPage
        vwContactsByCompanyIDSet = TryCast(dataSet, vwContactsByCompanyIDDataSet)
        If Not vwContactsByCompanyIDSet Is Nothing Then
            Return FillPage(vwContactsByCompanyIDSet, startRow, maxRows)
        Else
            vwContactsByCompanyIDSet = New vwContactsByCompanyIDDataSet
            FillPage(vwContactsByCompanyIDSet, startRow, maxRows)
            dataSet.Merge(vwContactsByCompanyIDSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwContactsByCompanyIDDataSet) As Integer Implements IvwContactsByCompanyIDDataAdapter.Fill
        ' Replays the arguments last stored by SetFillParameters; without any stored parameters it
        ' throws ArgumentException. If GetFillParameters created the array but no values were set,
        ' Value is Nothing and ToString throws.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwContactsByCompanyIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwContactsByCompanyIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' m_WhereString is reused in each nested select of the paged query, so the filter and
        ' argument conditions apply at every level.
        m_WhereString = " WHERE " + filterString + "  (TM1.[CompanyID] = @lngCompID) AND (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%')"
        If maxRows >= 0 Then
            ' Paged queries depend on TOP over an ordering, so an empty order falls back to
            ' ContactID; the change lasts in orderString only until the next fill rebuilds it.
            If orderString = "" Then orderString = " ORDER BY TM1.[ContactID]"
            ' The first page needs only TOP maxRows over the ordered rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID] FROM [xContacts] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString was just built with a leading WHERE, so it is never empty here,
                ' and the separator is AND, which joins the NOT IN test to the existing
                ' conditions.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer = GetInternalRecordCount(AV8lngComp, AV9strFirs, AV10strLas)
                ' Rows left on this page. With recordCount 25, startRow 20 and maxRows 10, 25 < 30
                ' but 25 >= 20, so the result is 5. With recordCount 15 it is 0 and nothing is
                ' read; with 40 it is 10. Only the zero case changes the flow, and the query
                ' itself still uses TOP maxRows.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost select takes the IDs of the first startRow rows in order, the
                ' middle select takes the next maxRows IDs outside them, and the outer select
                ' returns full rows for those IDs in the same order. For example, startRow 20 with
                ' maxRows 10 yields rows 21 to 30.
                scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID] FROM [xContacts] TM1 WHERE TM1.[ContactID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[ContactID]  FROM [xContacts] TM1" + m_WhereString + "" + sWhereSep + "TM1.[ContactID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[ContactID]  FROM [xContacts] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged form: all matching rows in orderString order, or in no stated order when the
            ' Order list is empty.
            scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID] FROM [xContacts] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxContactsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxContactsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngCompID", DbType.Int64))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", DbType.String, 50))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", DbType.String, 50))
        End If
        ' The stored arguments are padded the same way as in GetInternalRecordCount, so the count
        ' and the rows use identical patterns.
        lV9strFirs = StringUtil.PadRight(StringUtil.RTrim(AV9strFirs), 50, "%")
        lV10strLas = StringUtil.PadRight(StringUtil.RTrim(AV10strLas), 50, "%")
        cmxContactsSelect2.SetParameter(0, AV8lngComp)
        cmxContactsSelect2.SetParameter(1, lV9strFirs)
        cmxContactsSelect2.SetParameter(2, lV10strLas)
        cmxContactsSelect2.ErrorMask = cmxContactsSelect2.ErrorMask Or ErrorMask.DB
        xContactsSelect2 = cmxContactsSelect2.FetchData()
        Dim intCount As Integer = 0
        ' A maxRows of -1 never equals the counter, so Fill reads every row; for a page the
        ' counter stops at maxRows. Each pass copies the current row, then advances with Read and
        ' stores whether another row exists.
        Do While cmxContactsSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each column is read with an IsNull flag, which the lines below use to store DBNull
            ' instead of the value.
            m_ContactID = dsDefault.Db.GetInt64(xContactsSelect2, 0, m__ContactIDIsNull)
            m_ContactFirstName = dsDefault.Db.GetString(xContactsSelect2, 1, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(xContactsSelect2, 2, m__ContactLastNameIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(xContactsSelect2, 3, m__CompanyIDIsNull)

            ' Rows are created from the typed table and written by column name, so these names
            ' must exist in vwContactsByCompanyIDDataSet.
            rowxContacts = vwContactsByCompanyIDSet.xContacts.NewxContactsRow()
            ' IIf evaluates both branches and returns Object; the null flag alone picks DBNull
            ' over the value.
            rowxContacts("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID)
            rowxContacts("ContactFirstName") = IIf(m__ContactFirstNameIsNull, Convert.DBNull, m_ContactFirstName)
            rowxContacts("ContactLastName") = IIf(m__ContactLastNameIsNull, Convert.DBNull, m_ContactLastName)
            rowxContacts("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
            AddRowXcontacts()
            intCount = intCount + 1
            cmxContactsSelect2.HasMoreRows = xContactsSelect2.Read()
        Loop
        xContactsSelect2.Close()
        ' Disposes the DataStore as soon as the rows are read; the callers' Finally blocks call
        ' Cleanup again.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcontacts()
        ' Calling AcceptChanges right after adding leaves each filled row Unchanged, so the set
        ' holds no pending inserts.
        vwContactsByCompanyIDSet.xContacts.AddxContactsRow(rowxContacts)
        rowxContacts.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwContactsByCompanyIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The SQL fragment comes from QueryHelper.AddFilterString and is placed directly after
            ' WHERE in both queries; it applies from the next fill on.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcontacts()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute values, so the entries must stay in the enum's order: index 0 is
    ''' ContactID through index 3, CompanyID.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ContactID]", "TM1.[ContactFirstName]", "TM1.[ContactLastName]", "TM1.[CompanyID]"}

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
            ' Looks up the qualified column text once; GetOrderString concatenates it unchanged
            ' into the ORDER BY clause.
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
        ContactID
        ContactFirstName
        ContactLastName
        CompanyID
    End Enum

    ''' <summary>
    ''' Same lookup as in OrderAttribute; a value outside 0 to 3 throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwContactsByCompanyIDDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Per-call fields are reset so that nothing from an earlier fill carries into this one.
        AV8lngComp = 0
        AV9strFirs = ""
        AV10strLas = ""
        scmdbuf = ""
        m_WhereString = ""
        lV9strFirs = ""
        lV10strLas = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__ContactIDIsNull = False
        m_ContactID = 0
        m__ContactFirstNameIsNull = False
        m_ContactFirstName = ""
        m__ContactLastNameIsNull = False
        m_ContactLastName = ""
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        ' The thread-slot transaction is used when none was set or the current one came from the
        ' slot. Assigning Transaction clears daTransactionFromSlot, so the flag must be set again
        ' after the assignment.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_ContactID As Long
    Private m_ContactFirstName As String
    Private m_ContactLastName As String
    Private m_CompanyID As Long
    Private m__ContactIDIsNull As Boolean
    Private m__ContactFirstNameIsNull As Boolean
    Private m__ContactLastNameIsNull As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private AV8lngComp As Long
    Private AV9strFirs As String
    Private AV10strLas As String
    Private lV9strFirs As String
    Private lV10strLas As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One DataStore per adapter instance, built at construction for SQL Server from
    ''' Configuration.ConnectionString; connections come from it, and Cleanup disposes it after each
    ''' operation.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the count query; the Select2 pair serves the row query.
    ''' </summary>
    Private cmxContactsSelect1 As ReadWriteCommand
    Private xContactsSelect1 As IDataReader
    Private cmxContactsSelect2 As ReadWriteCommand
    Private xContactsSelect2 As IDataReader
#End Region

    ''' <summary>
    ''' Starts with an empty Order list, so both order strings begin as "".
    ''' </summary>
    Public Sub New()
        Init_order_Xcontacts()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
