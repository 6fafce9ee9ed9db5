Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwCompaniesDataSet"/>
''' </summary>
Public Class vwCompaniesDataAdapter
    Implements IDataAdapter, IvwCompaniesDataAdapter
    ''' <summary>
    ''' The data set the current fill writes into; executePrivate and AddRowXcompanies both read it,
    ''' so a fill sets it before executePrivate runs.
    ''' </summary>
    Private vwCompaniesSet As vwCompaniesDataSet
    ''' <summary>
    ''' Holds either a transaction set through Transaction or one Initialize took from the thread's
    ''' named data slot; daTransactionFromSlot records which.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition is the text given to Filter; filterString is that text after
    ''' QueryHelper.AddFilterString and goes verbatim into the WHERE clause. While Filter is unset
    ''' it is Nothing, which string concatenation treats as empty.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Both are rebuilt from Order at the start of each Fill and FillPage, so a change to Order
    ''' applies from the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily by GetFillParameters and then reused; SetFillParameters overwrites the values
    ''' in place, so the typed Fill and FillPage overloads without filter arguments repeat the last
    ''' arguments given.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row under construction in the read loop, handed to AddRowXcompanies through this field.
    ''' </summary>
    Private rowxCompanies As vwCompaniesDataSet.xCompaniesRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' A transaction set here is marked explicit, so Initialize keeps it instead of
            ' replacing it from the thread slot.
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
        ' Example: Order = {CompanyName ascending, CompanyID descending} with AscendingOrder True
        ' gives " ORDER BY  TM1.[CompanyName],  TM1.[CompanyID] DESC"; with False each direction
        ' flips, giving " ORDER BY  TM1.[CompanyName] DESC,  TM1.[CompanyID]".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' The prefix is set only for a non-empty list and becomes a comma after the first entry.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' An entry gets no DESC when its direction equals AscendingOrder, so passing False
            ' reverses the whole order.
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
            ' Always Passthrough; the setter discards the value.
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
            ' A new empty collection on every read, so mappings added to it are lost.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the set without reading any schema from the database;
        ' schemaType is not used, and an empty set gives an empty array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once, named without @ and with no values; a caller may set Value on each and then
        ' call a Fill overload that takes no filter arguments.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrCode As DbParameter = factory.CreateParameter
            paramstrCode.ParameterName = "strCode"
            paramstrCode.DbType = DbType.String
            Dim paramstrName As DbParameter = factory.CreateParameter
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String
            Dim paramstrCompanyType As DbParameter = factory.CreateParameter
            paramstrCompanyType.ParameterName = "strCompanyType"
            paramstrCompanyType.DbType = DbType.String
            Dim paramblnIsActive As DbParameter = factory.CreateParameter
            paramblnIsActive.ParameterName = "blnIsActive"
            paramblnIsActive.DbType = DbType.Boolean
            Dim paramblnShow As DbParameter = factory.CreateParameter
            paramblnShow.ParameterName = "blnShow"
            paramblnShow.DbType = DbType.Boolean
            ' The order matters: SetFillParameters and the argument-less overloads address these
            ' by index 0 to 4.
            fillDataParameters = New DbParameter() {paramstrCode, paramstrName, paramstrCompanyType, paramblnIsActive, paramblnShow}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean)
        ' Makes sure the array exists so the indexed writes below have slots.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strCode
        fillDataParameters(1).Value = strName
        fillDataParameters(2).Value = strCompanyType
        fillDataParameters(3).Value = blnIsActive
        fillDataParameters(4).Value = blnShow
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer Implements IvwCompaniesDataAdapter.Fill
        ' Initialize clears every working field, so it runs before the assignments below, which it
        ' would otherwise wipe.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompaniesSet = dataSet
        ' The arguments are kept twice: in the shared parameter array for later argument-less
        ' calls, and in the AV fields that executePrivate reads.
        SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
        AV8strCode = strCode
        AV9strName = strName
        AV10strCom = strCompanyType
        AV11blnIsA = blnIsActive
        AV12blnSho = blnShow
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows are appended, not replaced; example: 3 rows already in xCompanies and 7 loaded
        ' returns 10 - 3 = 7.
        Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
        Try
            ' maxRows -1 selects the unpaged query and lets the read loop run to the last row.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xCompanies.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompaniesSet = dataSet
        SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
        AV8strCode = strCode
        AV9strName = strName
        AV10strCom = strCompanyType
        AV11blnIsA = blnIsActive
        AV12blnSho = blnShow
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' FillPage returns 0 whatever it loads; the table's rows show the result.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer Implements IvwCompaniesDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Initialize is not called here, so the transaction is not re-read from the thread
            ' slot and Transaction is used as last set.
            SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
            intTempValue = GetInternalRecordCount(strCode, strName, strCompanyType, blnIsActive, blnShow)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same join and conditions as the query in executePrivate, so the count matches what an
        ' unpaged Fill with these arguments loads.
        scmdbuf = "SELECT COUNT(*) FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID]) WHERE " + filterString + "  (TM1.[CompanyCode] like '%' + @strCode + '%') AND (TM1.[CompanyName] like '%' + @strName + '%') AND (T2.[CompanyTypeName] like '%' + @strCompanyType + '%') AND (TM1.[CompanyIsActive] = @blnIsActive) AND (TM1.[CompanyShow] = @blnShow)  "
        cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them does not get a second set.
        If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.String, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 250))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.String, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", DbType.Boolean))
        End If
        ' The trimmed text is padded with % to the parameter sizes 50, 250 and 50; with the %
        ' placed around each parameter in the SQL, an empty argument matches any non-null value.
        lV8strCode = StringUtil.PadRight(StringUtil.RTrim(strCode), 50, "%")
        lV9strName = StringUtil.PadRight(StringUtil.RTrim(strName), 250, "%")
        lV10strCom = StringUtil.PadRight(StringUtil.RTrim(strCompanyType), 50, "%")
        cmxCompaniesSelect1.SetParameter(0, lV8strCode)
        cmxCompaniesSelect1.SetParameter(1, lV9strName)
        cmxCompaniesSelect1.SetParameter(2, lV10strCom)
        cmxCompaniesSelect1.SetParameter(3, blnIsActive)
        cmxCompaniesSelect1.SetParameter(4, blnShow)
        cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or ErrorMask.DB
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()
        ' A NULL count is read as 0.
        If xCompaniesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompaniesSelect1.GetInt32(0)
        End If
        xCompaniesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCompaniesDataAdapter.Fill
        ' A typed set is filled directly; any other set gets a new typed set that is filled,
        ' merged in, and whose row count is returned.
        vwCompaniesSet = TryCast(dataSet, vwCompaniesDataSet)
        If Not vwCompaniesSet Is Nothing Then
            ' The typed overload reads the stored parameters and throws ArgumentException if they
            ' were never created.
            Return Fill(vwCompaniesSet)
        Else
            vwCompaniesSet = New vwCompaniesDataSet
            Fill(vwCompaniesSet)
            dataSet.Merge(vwCompaniesSet)
        End If
        Return vwCompaniesSet.xCompanies.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        ' Same routing as Fill(DataSet), for one page; the result is 0 either way.
        vwCompaniesSet = TryCast(dataSet, vwCompaniesDataSet)
        If Not vwCompaniesSet Is Nothing Then
            Return FillPage(vwCompaniesSet, startRow, maxRows)
        Else
            vwCompaniesSet = New vwCompaniesDataSet
            FillPage(vwCompaniesSet, startRow, maxRows)
            dataSet.Merge(vwCompaniesSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer Implements IvwCompaniesDataAdapter.Fill
        ' Values come from the last Fill, FillPage or GetRecordCount arguments or from values a
        ' caller set on GetFillParameters; each needs a Value, and the last two must be text
        ' Boolean.Parse accepts, such as True or False.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), Boolean.Parse(fillDataParameters(3).Value.ToString()), Boolean.Parse(fillDataParameters(4).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        ' Like the overload above, it needs the stored parameters and throws ArgumentException
        ' without them.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), Boolean.Parse(fillDataParameters(3).Value.ToString()), Boolean.Parse(fillDataParameters(4).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Needs connDefault, vwCompaniesSet, the AV fields and orderString set first, which Fill and
    ''' FillPage do; it builds the SELECT, runs it and adds each row.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The fixed conditions follow filterString directly, with no connector added between them.
        m_WhereString = " WHERE " + filterString + "  (TM1.[CompanyCode] like '%' + @strCode + '%') AND (TM1.[CompanyName] like '%' + @strName + '%') AND (T2.[CompanyTypeName] like '%' + @strCompanyType + '%') AND (TM1.[CompanyIsActive] = @blnIsActive) AND (TM1.[CompanyShow] = @blnShow)"
        ' maxRows -1 from Fill takes the final branch; any maxRows of 0 or more means paging.
        If maxRows >= 0 Then
            ' A page query always gets an ORDER BY, CompanyID when Order is empty; the unpaged
            ' query stays without one in that case.
            If orderString = "" Then orderString = " ORDER BY TM1.[CompanyID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyTypeID], T2.[CompanyTypeName], TM1.[CompanyIsActive], TM1.[CompanyShow] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" + m_WhereString + "" + orderString + ""
            Else
                ' As built above, m_WhereString always starts with " WHERE ", so this picks " AND
                ' ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Uses the AV fields, so the count applies the same arguments as the page query.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strCode, AV9strName, AV10strCom, AV11blnIsA, AV12blnSho)
                ' Example: 25 matching rows, startRow 20, maxRows 10: 25 < 30 but 25 >= 20, so 5;
                ' with startRow 30 it is 0 and the method returns without querying.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow CompanyIDs in order, the middle one
                ' the next maxRows IDs not among them, and the outer one reads those rows'
                ' columns, ordered again; startRow 20 and maxRows 10 give rows 21 to 30.
                scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyTypeID], T2.[CompanyTypeName], TM1.[CompanyIsActive], TM1.[CompanyShow] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID]) WHERE TM1.[CompanyID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CompanyID]  FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" + m_WhereString + "" + sWhereSep + "TM1.[CompanyID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CompanyID]  FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyTypeID], T2.[CompanyTypeName], TM1.[CompanyIsActive], TM1.[CompanyShow] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" + m_WhereString + "" + orderString + " "
        End If
        cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.String, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 250))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.String, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", DbType.Boolean))
        End If
        ' Same padding as in GetInternalRecordCount, taken from the stored AV arguments.
        lV8strCode = StringUtil.PadRight(StringUtil.RTrim(AV8strCode), 50, "%")
        lV9strName = StringUtil.PadRight(StringUtil.RTrim(AV9strName), 250, "%")
        lV10strCom = StringUtil.PadRight(StringUtil.RTrim(AV10strCom), 50, "%")
        cmxCompaniesSelect2.SetParameter(0, lV8strCode)
        cmxCompaniesSelect2.SetParameter(1, lV9strName)
        cmxCompaniesSelect2.SetParameter(2, lV10strCom)
        cmxCompaniesSelect2.SetParameter(3, AV11blnIsA)
        cmxCompaniesSelect2.SetParameter(4, AV12blnSho)
        cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or ErrorMask.DB
        xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops after maxRows rows or when the reader runs out; with maxRows -1 the count never
        ' matches, so every row is read.
        Do While cmxCompaniesSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each getter also sets the matching m__...IsNull flag, which picks DBNull below.
            m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
            m_CompanyCode = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyCodeIsNull)
            m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 2, m__CompanyNameIsNull)
            m_CompanyTypeID = dsDefault.Db.GetInt64(xCompaniesSelect2, 3, m__CompanyTypeIDIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 4, m__CompanyTypeNameIsNull)
            m_CompanyIsActive = dsDefault.Db.GetBoolean(xCompaniesSelect2, 5, m__CompanyIsActiveIsNull)
            m_CompanyShow = dsDefault.Db.GetBoolean(xCompaniesSelect2, 6, m__CompanyShowIsNull)

            rowxCompanies = vwCompaniesSet.xCompanies.NewxCompaniesRow()
            ' IIf evaluates both the stored value and DBNull and picks one by the flag.
            rowxCompanies("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
            rowxCompanies("CompanyCode") = IIf(m__CompanyCodeIsNull, Convert.DBNull, m_CompanyCode)
            rowxCompanies("CompanyName") = IIf(m__CompanyNameIsNull, Convert.DBNull, m_CompanyName)
            rowxCompanies("CompanyTypeID") = IIf(m__CompanyTypeIDIsNull, Convert.DBNull, m_CompanyTypeID)
            rowxCompanies("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, Convert.DBNull, m_CompanyTypeName)
            rowxCompanies("CompanyIsActive") = IIf(m__CompanyIsActiveIsNull, Convert.DBNull, m_CompanyIsActive)
            rowxCompanies("CompanyShow") = IIf(m__CompanyShowIsNull, Convert.DBNull, m_CompanyShow)
            AddRowXcompanies()
            intCount = intCount + 1
            ' Advances the reader and records whether another row is there for the loop test.
            cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read()
        Loop
        xCompaniesSelect2.Close()
        ' The Finally blocks in the callers call Cleanup as well.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' dsDefault is created once with the adapter; each fill and count ends here.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcompanies()
        ' AcceptChanges marks the row Unchanged, so loaded rows do not show up as pending inserts
        ' in GetChanges.
        vwCompaniesSet.xCompanies.AddxCompaniesRow(rowxCompanies)
        rowxCompanies.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwCompaniesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Both queries place the converted text ahead of their fixed conditions.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcompanies()
        ' A fresh empty list, so the order strings start as "".
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value, so the entries must stay in enum order;
    ''' Attribute.CompanyTypeName is 4 and maps to "T2.[CompanyTypeName]".
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[CompanyID]", "TM1.[CompanyCode]", "TM1.[CompanyName]", "TM1.[CompanyTypeID]", "T2.[CompanyTypeName]", "TM1.[CompanyIsActive]", "TM1.[CompanyShow]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        ''' <summary>
        ''' One sort entry: the column, its direction, and the SQL column text that GetOrderString
        ''' writes.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' VB names ignore case, so OrderAttributeName here is the parameter, not the field;
            ' the SQL text is looked up once at construction.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The one-argument form sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        CompanyID
        CompanyCode
        CompanyName
        CompanyTypeID
        CompanyTypeName
        CompanyIsActive
        CompanyShow
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwCompaniesDataAdapter.Attribute) As String
        ' Returns the same SQL column text that ORDER BY clauses use.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Resets every query and row-reading field, so nothing from an earlier fill carries into
        ' this one.
        AV8strCode = ""
        AV9strName = ""
        AV10strCom = ""
        AV11blnIsA = False
        AV12blnSho = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strCode = ""
        lV9strName = ""
        lV10strCom = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__CompanyCodeIsNull = False
        m_CompanyCode = ""
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__CompanyTypeIDIsNull = False
        m_CompanyTypeID = 0
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        m__CompanyIsActiveIsNull = False
        m_CompanyIsActive = False
        m__CompanyShowIsNull = False
        m_CompanyShow = False
        ' The slot is read when no transaction is set or the current one came from the slot, so an
        ' explicit transaction is kept while a slot one is re-read on each fill; the flag goes
        ' back to True after the setter clears it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    ''' <summary>
    ''' Working state of executePrivate and GetInternalRecordCount: m_ fields hold the current
    ''' reader row, m__...IsNull their null flags, AV fields the call arguments, and lV fields the
    ''' padded LIKE patterns.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_CompanyID As Long
    Private m_CompanyCode As String
    Private m_CompanyName As String
    Private m_CompanyTypeID As Long
    Private m_CompanyTypeName As String
    Private m_CompanyIsActive As Boolean
    Private m_CompanyShow As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private m__CompanyCodeIsNull As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private m__CompanyTypeIDIsNull As Boolean
    Private m__CompanyTypeNameIsNull As Boolean
    Private m__CompanyIsActiveIsNull As Boolean
    Private m__CompanyShowIsNull As Boolean
    Private AV8strCode As String
    Private AV9strName As String
    Private AV10strCom As String
    Private AV11blnIsA As Boolean
    Private AV12blnSho As Boolean
    Private lV8strCode As String
    Private lV9strName As String
    Private lV10strCom As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Built with the adapter for SQL Server through System.Data.SqlClient and the configured
    ''' connection string; connections and commands come from it.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxCompaniesSelect1 As ReadWriteCommand
    Private xCompaniesSelect1 As IDataReader
    Private cmxCompaniesSelect2 As ReadWriteCommand
    Private xCompaniesSelect2 As IDataReader
#End Region

    Public Sub New()
        ' The order list starts empty, so both order strings start as "" until Order changes and a
        ' fill rebuilds them.
        Init_order_Xcompanies()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
