Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwCustomerContactsDataSet"/>
''' </summary>
Public Class vwCustomerContactsDataAdapter
    Implements IDataAdapter, IvwCustomerContactsDataAdapter
    ''' <summary>
    ''' Target of the current fill; executePrivate adds each fetched row to its xContacts table. The
    ''' DataSet overloads replace it with a temporary typed set when given a plain DataSet.
    ''' </summary>
    Private vwCustomerContactsSet As vwCustomerContactsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot in Initialize rather than
    ''' assigned by a caller.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached parameter objects holding the last search arguments in the fixed order: first name,
    ''' last name, company name, company type. The parameterless Fill and FillPage overloads read
    ''' them back by index.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row under construction, shared between the read loop in executePrivate and AddRowXcontacts.
    ''' </summary>
    Private rowxContacts As vwCustomerContactsDataSet.xContactsRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as caller-supplied, so Initialize leaves it in place instead
            ' of reading the thread slot.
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
        ' Example: a list of CompanyName ascending then ContactID descending, with AscendingOrder
        ' True, gives " ORDER BY  T2.[CompanyName],  TM1.[ContactID] DESC". With AscendingOrder
        ' False, the first item gets DESC and the second gets none. An empty list returns "",
        ' which executePrivate replaces by ContactID when paging.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' An item keeps its own direction only when it equals AscendingOrder, so passing False
            ' inverts every item; reverseOrderString is built this way.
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
            ' Fixed value; the setter discards whatever callers assign, and MissingSchemaAction
            ' below behaves the same way.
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
            ' Returns a new empty collection on every call, so mappings a caller adds are not kept
            ' and are never used by Fill.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in dataSet without reading any schema from the database;
        ' schemaType is not used.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once and cached. These SqlClient factory objects only carry values and are not
        ' attached to the commands, which get their own parameters from dsDefault.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrFirstName As DbParameter = factory.CreateParameter
            paramstrFirstName.ParameterName = "strFirstName"
            paramstrFirstName.DbType = DbType.String
            Dim paramstrLastName As DbParameter = factory.CreateParameter
            paramstrLastName.ParameterName = "strLastName"
            paramstrLastName.DbType = DbType.String
            Dim paramstrCompanyName As DbParameter = factory.CreateParameter
            paramstrCompanyName.ParameterName = "strCompanyName"
            paramstrCompanyName.DbType = DbType.String
            Dim paramstrCompanyType As DbParameter = factory.CreateParameter
            paramstrCompanyType.ParameterName = "strCompanyType"
            paramstrCompanyType.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrFirstName, paramstrLastName, paramstrCompanyName, paramstrCompanyType}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments so later calls to Fill(dataSet) or FillPage(dataSet, startRow, maxRows)
    ''' repeat the same search.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strFirstName As String, ByVal strLastName As String, ByVal strCompanyName As String, ByVal strCompanyType As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strFirstName
        fillDataParameters(1).Value = strLastName
        fillDataParameters(2).Value = strCompanyName
        fillDataParameters(3).Value = strCompanyType
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCustomerContactsDataSet, ByVal strFirstName As String, ByVal strLastName As String, ByVal strCompanyName As String, ByVal strCompanyType As String) As Integer Implements IvwCustomerContactsDataAdapter.Fill
        ' Initialize must run first: it clears the search fields and may take the transaction from
        ' the thread slot, and GetReadWriteConnection then receives that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCustomerContactsSet = dataSet
        SetFillParameters(strFirstName, strLastName, strCompanyName, strCompanyType)
        ' Copied after Initialize has reset them; executePrivate builds its LIKE parameters from
        ' these fields.
        AV8strFirs = strFirstName
        AV9strLast = strLastName
        AV10strCom = strCompanyName
        AV11strCom = strCompanyType
        ' Recomputed on every call, so a change to Order between fills takes effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows added by this call are measured against this count. For example, a table holding 3
        ' rows that ends with 8 returns 5.
        Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select the unpaged query. The read loop never reaches
            ' intCount = -1, so every matching row is loaded.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.xContacts.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCustomerContactsDataSet, ByVal strFirstName As String, ByVal strLastName As String, ByVal strCompanyName As String, ByVal strCompanyType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerContactsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCustomerContactsSet = dataSet
        SetFillParameters(strFirstName, strLastName, strCompanyName, strCompanyType)
        AV8strFirs = strFirstName
        AV9strLast = strLastName
        AV10strCom = strCompanyName
        AV11strCom = strCompanyType
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' The result here is 0 whatever was loaded; callers count the rows in the set or use
            ' GetRecordCount.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strFirstName As String, ByVal strLastName As String, ByVal strCompanyName As String, ByVal strCompanyType As String) As Integer Implements IvwCustomerContactsDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Also stores the arguments, so a following parameterless Fill or FillPage uses the
            ' same search.
            SetFillParameters(strFirstName, strLastName, strCompanyName, strCompanyType)
            intTempValue = GetInternalRecordCount(strFirstName, strLastName, strCompanyName, strCompanyType)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strFirstName As String, ByVal strLastName As String, ByVal strCompanyName As String, ByVal strCompanyType As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same joins and WHERE text as executePrivate, including the Filter fragment, so
        ' the count matches the rows a fill would return.
        scmdbuf = "SELECT COUNT(*) FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID]) WHERE " + filterString + "  (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%') AND (T2.[CompanyName] like '%' + @strCompanyName + '%') AND (T3.[CompanyTypeName] like '%' + @strCompanyType + '%')  "
        cmxContactsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command handed back with them
        ' already in place does not get duplicates.
        If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", DbType.String, 50))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", DbType.String, 50))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", DbType.String, 250))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.String, 50))
        End If
        ' Each argument is right-trimmed and padded with '%' to its parameter size: 50, or 250 for
        ' the company name. Trailing '%' wildcards do not narrow the contains-match that the SQL
        ' builds around the value.
        lV8strFirs = StringUtil.PadRight(StringUtil.RTrim(strFirstName), 50, "%")
        lV9strLast = StringUtil.PadRight(StringUtil.RTrim(strLastName), 50, "%")
        lV10strCom = StringUtil.PadRight(StringUtil.RTrim(strCompanyName), 250, "%")
        lV11strCom = StringUtil.PadRight(StringUtil.RTrim(strCompanyType), 50, "%")
        cmxContactsSelect1.SetParameter(0, lV8strFirs)
        cmxContactsSelect1.SetParameter(1, lV9strLast)
        cmxContactsSelect1.SetParameter(2, lV10strCom)
        cmxContactsSelect1.SetParameter(3, lV11strCom)
        cmxContactsSelect1.ErrorMask = cmxContactsSelect1.ErrorMask Or ErrorMask.DB
        xContactsSelect1 = cmxContactsSelect1.FetchData()
        ' COUNT(*) yields one row; a null first column is treated as 0.
        If xContactsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xContactsSelect1.GetInt32(0)
        End If
        xContactsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCustomerContactsDataAdapter.Fill
        ' A typed set is filled directly using the stored arguments. Any other DataSet gets a
        ' temporary typed set that is filled and then merged into it, and the row count of the
        ' temporary table is returned.
        vwCustomerContactsSet = TryCast(dataSet, vwCustomerContactsDataSet)
        If Not vwCustomerContactsSet Is Nothing Then
            Return Fill(vwCustomerContactsSet)
        Else
            vwCustomerContactsSet = New vwCustomerContactsDataSet
            Fill(vwCustomerContactsSet)
            dataSet.Merge(vwCustomerContactsSet)
        End If
        Return vwCustomerContactsSet.xContacts.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerContactsDataAdapter.FillPage
        vwCustomerContactsSet = TryCast(dataSet, vwCustomerContactsDataSet)
        If Not vwCustomerContactsSet Is Nothing Then
            Return FillPage(vwCustomerContactsSet, startRow, maxRows)
        Else
            vwCustomerContactsSet = New vwCustomerContactsDataSet
            FillPage(vwCustomerContactsSet, startRow, maxRows)
            dataSet.Merge(vwCustomerContactsSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwCustomerContactsDataSet) As Integer Implements IvwCustomerContactsDataAdapter.Fill
        ' Replays the arguments from the last SetFillParameters; with none stored yet, it throws
        ' ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwCustomerContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerContactsDataAdapter.FillPage
        ' Same replay as Fill above, but for one page.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Rebuilt on every call: the Filter fragment goes right after WHERE, followed by four
        ' contains-tests joined by AND, one per argument.
        m_WhereString = " WHERE " + filterString + "  (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%') AND (T2.[CompanyName] like '%' + @strCompanyName + '%') AND (T3.[CompanyTypeName] like '%' + @strCompanyType + '%')"
        If maxRows >= 0 Then
            ' Paging needs a fixed order, since TOP picks rows by it and the nested queries below
            ' must agree on it. ContactID is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[ContactID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID], T2.[CompanyName], T3.[CompanyTypeName] FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString was just set to text starting with WHERE, so this comparison is
                ' false and the separator is AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts with the stored arguments to learn how many matching rows exist beyond
                ' startRow.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strFirs, AV9strLast, AV10strCom, AV11strCom)
                ' Example with maxRows 10: 40 matches and startRow 20 give 10; 25 matches give 5;
                ' 15 matches give 0, and the method returns without querying. The value only
                ' decides that exit; the query below still asks for TOP maxRows.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow ContactIDs in the chosen order. The
                ' middle one takes the next maxRows ids not among them, and the outer one fetches
                ' full rows for those ids, ordered again. With startRow 20 and maxRows 10, this
                ' reads matches 21 to 30.
                scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID], T2.[CompanyName], T3.[CompanyTypeName] FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID]) WHERE TM1.[ContactID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[ContactID]  FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID])" + m_WhereString + "" + sWhereSep + "TM1.[ContactID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[ContactID]  FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged: all matching rows, sorted by Order, or in database order when Order is
            ' empty.
            scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[CompanyID], T2.[CompanyName], T3.[CompanyTypeName] FROM (([xContacts] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xCompanyTypes] T3 ON T3.[CompanyTypeID] = T2.[CompanyTypeID])" + m_WhereString + "" + orderString + " "
        End If
        ' The command text varies with Filter, Order and paging, so a command is requested on each
        ' call.
        cmxContactsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxContactsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", DbType.String, 50))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", DbType.String, 50))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", DbType.String, 250))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.String, 50))
        End If
        lV8strFirs = StringUtil.PadRight(StringUtil.RTrim(AV8strFirs), 50, "%")
        lV9strLast = StringUtil.PadRight(StringUtil.RTrim(AV9strLast), 50, "%")
        lV10strCom = StringUtil.PadRight(StringUtil.RTrim(AV10strCom), 250, "%")
        lV11strCom = StringUtil.PadRight(StringUtil.RTrim(AV11strCom), 50, "%")
        cmxContactsSelect2.SetParameter(0, lV8strFirs)
        cmxContactsSelect2.SetParameter(1, lV9strLast)
        cmxContactsSelect2.SetParameter(2, lV10strCom)
        cmxContactsSelect2.SetParameter(3, lV11strCom)
        cmxContactsSelect2.ErrorMask = cmxContactsSelect2.ErrorMask Or ErrorMask.DB
        xContactsSelect2 = cmxContactsSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Fields are read before Read is called, so the loop depends on FetchData leaving the
        ' reader on the first row and setting HasMoreRows. With maxRows -1, only the end of the
        ' data stops the loop.
        Do While cmxContactsSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each getter returns the value and sets the matching IsNull flag, which decides below
            ' whether DBNull is stored.
            m_ContactID = dsDefault.Db.GetInt64(xContactsSelect2, 0, m__ContactIDIsNull)
            m_ContactFirstName = dsDefault.Db.GetString(xContactsSelect2, 1, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(xContactsSelect2, 2, m__ContactLastNameIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(xContactsSelect2, 3, m__CompanyIDIsNull)
            m_CompanyName = dsDefault.Db.GetString(xContactsSelect2, 4, m__CompanyNameIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xContactsSelect2, 5, m__CompanyTypeNameIsNull)

            rowxContacts = vwCustomerContactsSet.xContacts.NewxContactsRow()
            ' IIf evaluates both branches and returns Object; a null column becomes DBNull.Value
            ' in the row.
            rowxContacts("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID)
            rowxContacts("ContactFirstName") = IIf(m__ContactFirstNameIsNull, Convert.DBNull, m_ContactFirstName)
            rowxContacts("ContactLastName") = IIf(m__ContactLastNameIsNull, Convert.DBNull, m_ContactLastName)
            rowxContacts("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
            rowxContacts("CompanyName") = IIf(m__CompanyNameIsNull, Convert.DBNull, m_CompanyName)
            rowxContacts("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, Convert.DBNull, m_CompanyTypeName)
            AddRowXcontacts()
            intCount = intCount + 1
            cmxContactsSelect2.HasMoreRows = xContactsSelect2.Read()
        Loop
        xContactsSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the adapter's single DataStore. The public fill and count paths reach this
        ' through their Finally blocks.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcontacts()
        vwCustomerContactsSet.xContacts.AddxContactsRow(rowxContacts)
        ' Marks the row Unchanged, so the filled set reports no pending changes for loaded rows.
        rowxContacts.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwCustomerContactsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Stores the raw condition and the SQL fragment derived from it. The fragment is read
            ' by the next fill or count, because the WHERE text is rebuilt each time. When Filter
            ' was never set, the Nothing string adds nothing to the concatenation.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcontacts()
        ' Starts with an empty list; callers add OrderAttribute items or assign a new list.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value, so its order must match the Enum members, from ContactID at 0
    ''' through CompanyTypeName at 5.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ContactID]", "TM1.[ContactFirstName]", "TM1.[ContactLastName]", "TM1.[CompanyID]", "T2.[CompanyName]", "T3.[CompanyTypeName]"}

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
            ' The SQL column text is fixed at construction from the shared table; a value outside
            ' the Enum range throws IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' Defaults to ascending.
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
        CompanyName
        CompanyTypeName
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwCustomerContactsDataAdapter.Attribute) As String
        ' Uses the same Enum-to-index lookup as OrderAttribute, so it returns the column text that
        ' GetOrderString would emit.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strFirs = ""
        AV9strLast = ""
        AV10strCom = ""
        AV11strCom = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strFirs = ""
        lV9strLast = ""
        lV10strCom = ""
        lV11strCom = ""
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
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        ' A transaction assigned through the property is kept. Otherwise the thread-slot
        ' transaction is read on every fill, so a slot change between calls is picked up. The flag
        ' is set after the assignment because the setter clears it.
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
    Private m_CompanyName As String
    Private m_CompanyTypeName As String
    Private m__ContactIDIsNull As Boolean
    Private m__ContactFirstNameIsNull As Boolean
    Private m__ContactLastNameIsNull As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private m__CompanyTypeNameIsNull As Boolean
    Private AV8strFirs As String
    Private AV9strLast As String
    Private AV10strCom As String
    Private AV11strCom As String
    Private lV8strFirs As String
    Private lV9strLast As String
    Private lV10strCom As String
    Private lV11strCom As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One DataStore per adapter, using SqlServer2005Handler and the configured connection string.
    ''' The slot name lets it find the current thread's transaction.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxContactsSelect1 As ReadWriteCommand
    Private xContactsSelect1 As IDataReader
    Private cmxContactsSelect2 As ReadWriteCommand
    Private xContactsSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Xcontacts()
        ' Both strings are empty for the empty list; Fill and FillPage recompute them from Order
        ' before querying.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
