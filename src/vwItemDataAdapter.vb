Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwItemDataSet"/>
''' </summary>
Public Class vwItemDataAdapter
    Implements IDataAdapter, IvwItemDataAdapter
    ''' <summary>
    ''' The data set being filled. Fill and FillPage set it, and executePrivate and AddRowIitem add
    ''' rows to its iItem table.
    ''' </summary>
    Private vwItemSet As vwItemDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Initialize read the transaction from the thread data slot. The Transaction setter
    ''' clears it, so a transaction set by the caller is kept, while a slot transaction is read
    ''' again on every Initialize.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' What QueryHelper.AddFilterString made of the Filter text. The queries put it straight after
    ''' WHERE, before the first built-in condition, with nothing in between.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order at the start of every Fill and FillPage, so a change to Order takes
    ''' effect on the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' The seven fill parameters, created once by GetFillParameters in a fixed order: item number,
    ''' category, type, alternate number, description, category number, inactive flag.
    ''' SetFillParameters overwrites their values, and the parameterless Fill overloads read them
    ''' back by index.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row under construction in executePrivate, handed to AddRowIitem once all columns are set.
    ''' </summary>
    Private rowiItem As vwItemDataSet.iItemRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment marks the transaction as the caller's own, so Initialize will
            ' not replace it with the slot's.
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
        ' Each entry adds its column, plus DESC when its direction differs from AscendingOrder.
        ' Example: ItemNo ascending then ItemID descending, with AscendingOrder True, gives ORDER
        ' BY  TM1.[ItemNo],  TM1.[ItemID] DESC; with False the DESC moves to ItemNo. ListOrder
        ' must not be Nothing, since Count is read first.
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
    ''' Always reports Passthrough; an assigned value is discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; an assigned value is discarded.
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
            ' A new empty collection on each read, so mappings added to it are lost.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Builds no schema and ignores schemaType. It copies the tables already in dataSet into an
        ' array, which is empty when the set has no tables.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    ''' <summary>
    ''' Throws for every argument, Nothing included, before touching the data set.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created on first use only, with names lacking the @ prefix and no values. The same array
        ' is returned afterwards, so a value changed through it is what the parameterless Fill
        ' overloads use.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrItemNo As DbParameter = factory.CreateParameter
            paramstrItemNo.ParameterName = "strItemNo"
            paramstrItemNo.DbType = DbType.String
            Dim paramstrCategory As DbParameter = factory.CreateParameter
            paramstrCategory.ParameterName = "strCategory"
            paramstrCategory.DbType = DbType.String
            Dim paramstrType As DbParameter = factory.CreateParameter
            paramstrType.ParameterName = "strType"
            paramstrType.DbType = DbType.String
            Dim paramstrAltNo As DbParameter = factory.CreateParameter
            paramstrAltNo.ParameterName = "strAltNo"
            paramstrAltNo.DbType = DbType.String
            Dim paramstrDescription As DbParameter = factory.CreateParameter
            paramstrDescription.ParameterName = "strDescription"
            paramstrDescription.DbType = DbType.String
            Dim paramstrCategoryNo As DbParameter = factory.CreateParameter
            paramstrCategoryNo.ParameterName = "strCategoryNo"
            paramstrCategoryNo.DbType = DbType.String
            Dim paramblnInactive As DbParameter = factory.CreateParameter
            paramblnInactive.ParameterName = "blnInactive"
            paramblnInactive.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {paramstrItemNo, paramstrCategory, paramstrType, paramstrAltNo, paramstrDescription, paramstrCategoryNo, paramblnInactive}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes by position, indexes 0 to 6 in the order GetFillParameters built them, and creates
    ''' the array first if needed.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strItemNo
        fillDataParameters(1).Value = strCategory
        fillDataParameters(2).Value = strType
        fillDataParameters(3).Value = strAltNo
        fillDataParameters(4).Value = strDescription
        fillDataParameters(5).Value = strCategoryNo
        fillDataParameters(6).Value = blnInactive
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwItemDataAdapter.Fill
        ' Initialize must run first. It resets the per-call fields and may take the transaction
        ' from the thread slot, which GetReadWriteConnection then uses.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwItemSet = dataSet
        SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
        ' The AV fields carry the arguments into executePrivate, which binds them to its own
        ' command. The DbParameter array is kept only for the parameterless overloads.
        AV8strItem = strItemNo
        AV9strCate = strCategory
        AV10strTyp = strType
        AV11strAlt = strAltNo
        AV12strDes = strDescription
        AV13strCat = strCategoryNo
        AV14blnIna = blnInactive
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows already in the table are kept, so the count returned is the number of rows added: 3
        ' before and 10 after gives 7.
        Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Disposes dsDefault even when the query throws. On success, executePrivate has
            ' already called Cleanup once.
            Cleanup()
        End Try
        Return dataSet.iItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
        ' Same set-up as Fill. The page limits go to executePrivate, and the result is always 0,
        ' not the number of rows added.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwItemSet = dataSet
        SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
        AV8strItem = strItemNo
        AV9strCate = strCategory
        AV10strTyp = strType
        AV11strAlt = strAltNo
        AV12strDes = strDescription
        AV13strCat = strCategoryNo
        AV14blnIna = blnInactive
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwItemDataAdapter.GetRecordCount
        ' Skips Initialize, so the Filter and transaction already set apply. The arguments are
        ' also stored for a later parameterless Fill.
        Dim intTempValue As Integer
        Try
            SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
            intTempValue = GetInternalRecordCount(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same conditions and filter text as executePrivate, so the count matches the
        ' rows Fill would return for the same arguments.
        scmdbuf = "SELECT COUNT(*) FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID]) WHERE " + filterString + "  (TM1.[ItemNo] like '%' + @strItemNo + '%') AND (T2.[CategoryDescription] like '%' + @strCategory + '%') AND (TM1.[ItemType] like '%' + @strType + '%') AND (TM1.[ItemAltNo] like '%' + @strAltNo + '%') AND (TM1.[ItemDescription] like '%' + @strDescription + '%') AND (TM1.[ItemCategoryNo] like '%' + @strCategoryNo + '%') AND (TM1.[ItemIsInactive] = @blnInactive)  "
        cmiItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only to a command that has none, so a command that already carries
        ' them is not given a second set.
        If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.String, 100))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAltNo", DbType.String, 50))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 500))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryNo", DbType.String, 50))
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
        End If
        ' Trailing spaces are removed and the text is padded with % up to the parameter size.
        ' Example: AB plus a trailing space becomes AB followed by 48 % signs, which in the LIKE
        ' matches any ItemNo containing AB. An empty argument becomes 50 % signs and matches any
        ' value that is not NULL.
        lV8strItem = StringUtil.PadRight(StringUtil.RTrim(strItemNo), 50, "%")
        lV9strCate = StringUtil.PadRight(StringUtil.RTrim(strCategory), 100, "%")
        lV10strTyp = StringUtil.PadRight(StringUtil.RTrim(strType), 50, "%")
        lV11strAlt = StringUtil.PadRight(StringUtil.RTrim(strAltNo), 50, "%")
        lV12strDes = StringUtil.PadRight(StringUtil.RTrim(strDescription), 500, "%")
        lV13strCat = StringUtil.PadRight(StringUtil.RTrim(strCategoryNo), 50, "%")
        cmiItemSelect1.SetParameter(0, lV8strItem)
        cmiItemSelect1.SetParameter(1, lV9strCate)
        cmiItemSelect1.SetParameter(2, lV10strTyp)
        cmiItemSelect1.SetParameter(3, lV11strAlt)
        cmiItemSelect1.SetParameter(4, lV12strDes)
        cmiItemSelect1.SetParameter(5, lV13strCat)
        cmiItemSelect1.SetParameter(6, blnInactive)
        cmiItemSelect1.ErrorMask = cmiItemSelect1.ErrorMask Or ErrorMask.DB
        iItemSelect1 = cmiItemSelect1.FetchData()
        ' A NULL in the first column is reported as 0.
        If iItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iItemSelect1.GetInt32(0)
        End If
        ' The reader is closed here, before executePrivate runs its own select on the connection
        ' in the paging path.
        iItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwItemDataAdapter.Fill
        ' A typed set is filled directly. Any other set gets a new typed set that is filled and
        ' then merged in, and the return is that typed set's row count. Both paths use the stored
        ' fill parameters, so these need values first.
        vwItemSet = TryCast(dataSet, vwItemDataSet)
        If Not vwItemSet Is Nothing Then
            Return Fill(vwItemSet)
        Else
            vwItemSet = New vwItemDataSet
            Fill(vwItemSet)
            dataSet.Merge(vwItemSet)
        End If
        Return vwItemSet.iItem.Rows.Count
    End Function

    ''' <summary>
    ''' Same split as Fill(DataSet), but always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
        vwItemSet = TryCast(dataSet, vwItemDataSet)
        If Not vwItemSet Is Nothing Then
            Return FillPage(vwItemSet, startRow, maxRows)
        Else
            vwItemSet = New vwItemDataSet
            FillPage(vwItemSet, startRow, maxRows)
            dataSet.Merge(vwItemSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwItemDataSet) As Integer Implements IvwItemDataAdapter.Fill
        ' Values are read back as text; Boolean.Parse accepts the True or False that ToString
        ' gives a Boolean. A parameter whose Value is still Nothing throws at ToString.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), fillDataParameters(5).Value.ToString(), Boolean.Parse(fillDataParameters(6).Value.ToString()))
        Else
            ' Reached when no parameter array exists yet, that is, before any call to Fill with
            ' arguments, FillPage with arguments, GetRecordCount or GetFillParameters.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
        ' Reads the stored values as Fill(vwItemDataSet) does, then passes startRow and maxRows
        ' on.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), fillDataParameters(5).Value.ToString(), Boolean.Parse(fillDataParameters(6).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Chooses one of three queries. A negative maxRows (Fill passes -1) reads every matching row.
    ''' A startRow of 0 reads the TOP maxRows. Any other startRow takes the TOP maxRows matching
    ''' rows whose ItemID is not among the TOP startRow, both in the same order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemNo] like '%' + @strItemNo + '%') AND (T2.[CategoryDescription] like '%' + @strCategory + '%') AND (TM1.[ItemType] like '%' + @strType + '%') AND (TM1.[ItemAltNo] like '%' + @strAltNo + '%') AND (TM1.[ItemDescription] like '%' + @strDescription + '%') AND (TM1.[ItemCategoryNo] like '%' + @strCategoryNo + '%') AND (TM1.[ItemIsInactive] = @blnInactive)"
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so with no Order set the rows are sorted by ItemID.
            If orderString = "" Then orderString = " ORDER BY TM1.[ItemID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ItemID], TM1.[ItemNo], TM1.[CategoryID], T2.[CategoryDescription], TM1.[ItemType], TM1.[ItemAltNo], TM1.[ItemDescription], TM1.[ItemCategoryNo], TM1.[ItemIsInactive] FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always starts with WHERE here, so it never equals the empty string
                ' and the separator is AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts with the AV values. This call also rebinds connDefault and uses
                ' cmiItemSelect1, leaving cmiItemSelect2 untouched.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strItem, AV9strCate, AV10strTyp, AV11strAlt, AV12strDes, AV13strCat, AV14blnIna)
                ' Rows left for the page. Example: startRow 20 and maxRows 10 give 10 when 30 or
                ' more rows match, 5 when 25 match, and 0 when 15 match, which ends the call
                ' without querying.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' m_WhereString, and with it each named parameter, appears in both subqueries; a
                ' single bound value serves each name wherever it appears. The outer ORDER BY
                ' restores the order the TOP subqueries used.
                scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[CategoryID], T2.[CategoryDescription], TM1.[ItemType], TM1.[ItemAltNo], TM1.[ItemDescription], TM1.[ItemCategoryNo], TM1.[ItemIsInactive] FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID]) WHERE TM1.[ItemID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[ItemID]  FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID])" + m_WhereString + "" + sWhereSep + "TM1.[ItemID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[ItemID]  FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[CategoryID], T2.[CategoryDescription], TM1.[ItemType], TM1.[ItemAltNo], TM1.[ItemDescription], TM1.[ItemCategoryNo], TM1.[ItemIsInactive] FROM ([iItem] TM1 INNER JOIN [iCategory] T2 ON T2.[CategoryID] = TM1.[CategoryID])" + m_WhereString + "" + orderString + " "
        End If
        cmiItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.String, 100))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAltNo", DbType.String, 50))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 500))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryNo", DbType.String, 50))
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
        End If
        ' Padded exactly as in GetInternalRecordCount, so the page and the count see the same
        ' patterns.
        lV8strItem = StringUtil.PadRight(StringUtil.RTrim(AV8strItem), 50, "%")
        lV9strCate = StringUtil.PadRight(StringUtil.RTrim(AV9strCate), 100, "%")
        lV10strTyp = StringUtil.PadRight(StringUtil.RTrim(AV10strTyp), 50, "%")
        lV11strAlt = StringUtil.PadRight(StringUtil.RTrim(AV11strAlt), 50, "%")
        lV12strDes = StringUtil.PadRight(StringUtil.RTrim(AV12strDes), 500, "%")
        lV13strCat = StringUtil.PadRight(StringUtil.RTrim(AV13strCat), 50, "%")
        cmiItemSelect2.SetParameter(0, lV8strItem)
        cmiItemSelect2.SetParameter(1, lV9strCate)
        cmiItemSelect2.SetParameter(2, lV10strTyp)
        cmiItemSelect2.SetParameter(3, lV11strAlt)
        cmiItemSelect2.SetParameter(4, lV12strDes)
        cmiItemSelect2.SetParameter(5, lV13strCat)
        cmiItemSelect2.SetParameter(6, AV14blnIna)
        cmiItemSelect2.ErrorMask = cmiItemSelect2.ErrorMask Or ErrorMask.DB
        iItemSelect2 = cmiItemSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops after maxRows rows. For -1, intCount never reaches it, so every row is read.
        Do While cmiItemSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The IsNull field passed with each read decides below whether the column gets DBNull
            ' or the value.
            m_ItemID = dsDefault.Db.GetInt64(iItemSelect2, 0, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iItemSelect2, 1, m__ItemNoIsNull)
            m_CategoryID = dsDefault.Db.GetInt64(iItemSelect2, 2, m__CategoryIDIsNull)
            m_CategoryDescription = dsDefault.Db.GetString(iItemSelect2, 3, m__CategoryDescriptionIsNull)
            m_ItemType = dsDefault.Db.GetString(iItemSelect2, 4, m__ItemTypeIsNull)
            m_ItemAltNo = dsDefault.Db.GetString(iItemSelect2, 5, m__ItemAltNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iItemSelect2, 6, m__ItemDescriptionIsNull)
            m_ItemCategoryNo = dsDefault.Db.GetString(iItemSelect2, 7, m__ItemCategoryNoIsNull)
            m_ItemIsInactive = dsDefault.Db.GetBoolean(iItemSelect2, 8, m__ItemIsInactiveIsNull)

            ' Columns are set by name, so CategoryID, CategoryDescription and the others must
            ' exist on vwItemDataSet.iItem with types that accept these values.
            rowiItem = vwItemSet.iItem.NewiItemRow()
            rowiItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiItem("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiItem("CategoryID") = IIf(m__CategoryIDIsNull, Convert.DBNull, m_CategoryID)
            rowiItem("CategoryDescription") = IIf(m__CategoryDescriptionIsNull, Convert.DBNull, m_CategoryDescription)
            rowiItem("ItemType") = IIf(m__ItemTypeIsNull, Convert.DBNull, m_ItemType)
            rowiItem("ItemAltNo") = IIf(m__ItemAltNoIsNull, Convert.DBNull, m_ItemAltNo)
            rowiItem("ItemDescription") = IIf(m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription)
            rowiItem("ItemCategoryNo") = IIf(m__ItemCategoryNoIsNull, Convert.DBNull, m_ItemCategoryNo)
            rowiItem("ItemIsInactive") = IIf(m__ItemIsInactiveIsNull, Convert.DBNull, m_ItemIsInactive)
            ' The row is added and then accepted, so it ends Unchanged rather than Added.
            AddRowIitem()
            intCount = intCount + 1
            cmiItemSelect2.HasMoreRows = iItemSelect2.Read()
        Loop
        iItemSelect2.Close()
        ' Reached only when the query ran. The early exit for an empty page leaves Cleanup to the
        ' caller's Finally.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' dsDefault is created once with the adapter and disposed at the end of every Fill,
        ' FillPage and GetRecordCount. The next call asks the same instance for a connection
        ' again.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIitem()
        vwItemSet.iItem.AddiItemRow(rowiItem)
        ' Marks the row Unchanged, so GetChanges on the data set does not list filled rows.
        rowiItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwItemDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' The derived text is computed here once. Every later query of this adapter uses it
            ' until Filter is set again.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iitem()
        ' An empty list gives an empty orderString. Fill then returns rows in whatever order the
        ' server chooses, and paging falls back to ItemID.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value, so its order must match the enum: ItemID is 0 and ItemIsInactive
    ''' is 8. A new enum member needs its column text at the same position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[ItemNo]", "TM1.[CategoryID]", "T2.[CategoryDescription]", "TM1.[ItemType]", "TM1.[ItemAltNo]", "TM1.[ItemDescription]", "TM1.[ItemCategoryNo]", "TM1.[ItemIsInactive]"}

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
            ' Looked up once at construction; a value outside 0 to 8 throws
            ' IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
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
        ''' <summary>
        ''' Values run from 0 to 8 in declaration order and serve as the indexes into
        ''' attributeNames.
        ''' </summary>
        ItemID
        ItemNo
        CategoryID
        CategoryDescription
        ItemType
        ItemAltNo
        ItemDescription
        ItemCategoryNo
        ItemIsInactive
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwItemDataAdapter.Attribute) As String
        ' Returns the bracketed column text used in ORDER BY, for example TM1.[ItemNo] for ItemNo.
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Clears every per-call field so nothing from a previous call leaks into the queries.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strItem = ""
        AV9strCate = ""
        AV10strTyp = ""
        AV11strAlt = ""
        AV12strDes = ""
        AV13strCat = ""
        AV14blnIna = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strItem = ""
        lV9strCate = ""
        lV10strTyp = ""
        lV11strAlt = ""
        lV12strDes = ""
        lV13strCat = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__CategoryIDIsNull = False
        m_CategoryID = 0
        m__CategoryDescriptionIsNull = False
        m_CategoryDescription = ""
        m__ItemTypeIsNull = False
        m_ItemType = ""
        m__ItemAltNoIsNull = False
        m_ItemAltNo = ""
        m__ItemDescriptionIsNull = False
        m_ItemDescription = ""
        m__ItemCategoryNoIsNull = False
        m_ItemCategoryNo = ""
        m__ItemIsInactiveIsNull = False
        m_ItemIsInactive = False
        ' With no transaction, or one that came from the slot last time, the thread's named data
        ' slot is read. The setter clears the flag, so it is set to True afterwards. An empty slot
        ' leaves Transaction as Nothing with the flag True, and the slot is read again next time.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m_CategoryID As Long
    Private m_CategoryDescription As String
    Private m_ItemType As String
    Private m_ItemAltNo As String
    Private m_ItemDescription As String
    Private m_ItemCategoryNo As String
    Private m_ItemIsInactive As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__CategoryIDIsNull As Boolean
    Private m__CategoryDescriptionIsNull As Boolean
    Private m__ItemTypeIsNull As Boolean
    Private m__ItemAltNoIsNull As Boolean
    Private m__ItemDescriptionIsNull As Boolean
    Private m__ItemCategoryNoIsNull As Boolean
    Private m__ItemIsInactiveIsNull As Boolean
    Private AV8strItem As String
    Private AV9strCate As String
    Private AV10strTyp As String
    Private AV11strAlt As String
    Private AV12strDes As String
    Private AV13strCat As String
    Private AV14blnIna As Boolean
    Private lV8strItem As String
    Private lV9strCate As String
    Private lV10strTyp As String
    Private lV11strAlt As String
    Private lV12strDes As String
    Private lV13strCat As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One DataStore per adapter, using the SQL Server 2005 handler and SqlClient. The queries here
    ''' use TOP and bracketed names, which fit that server.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiItemSelect1 As ReadWriteCommand
    Private iItemSelect1 As IDataReader
    Private cmiItemSelect2 As ReadWriteCommand
    Private iItemSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Iitem()
        ' Order starts empty, so both strings are empty until Order is replaced; Fill and FillPage
        ' recompute them anyway.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
