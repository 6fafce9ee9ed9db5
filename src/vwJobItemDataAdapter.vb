Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwJobItemDataSet"/>
''' </summary>
Public Class vwJobItemDataAdapter
    Implements IDataAdapter, IvwJobItemDataAdapter
    ''' <summary>
    ''' Target of the current fill. Every Fill and FillPage sets it before the query runs, and
    ''' executePrivate and AddRowIjobitem read it, so one adapter instance serves one fill at a
    ''' time.
    ''' </summary>
    Private vwJobItemSet As vwJobItemDataSet
    ''' <summary>
    ''' This transaction is passed to GetReadWriteConnection. When daTransactionFromSlot is True,
    ''' Initialize read it from the thread's named data slot and refreshes it from there on every
    ''' fill; a value set through Transaction stays until it is replaced.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw text given to Filter. filterString is its QueryHelper form, placed directly ahead of the
    ''' fixed conditions in both the count WHERE and the select WHERE.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order by each typed Fill and FillPage. For paged queries, executePrivate
    ''' replaces an empty value with the JobItemID order.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily by GetFillParameters and kept for the adapter's life. Index 0 is the job
    ''' number, 1 the complete flag and 2 the inactive flag; SetFillParameters and the parameterless
    ''' Fill overloads rely on this order. Only the values are used, because the SQL commands get
    ''' their own parameters.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row under construction: executePrivate fills it and AddRowIjobitem then adds it.
    ''' </summary>
    Private rowiJobItem As vwJobItemDataSet.iJobItemRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit value clears the slot flag, so Initialize keeps this transaction instead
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
            ' A Nothing list makes the next Fill fail inside GetOrderString.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' The first element gets " ORDER BY " and later ones ", ". With {JobNo ascending, ItemNo
        ' descending} and AscendingOrder True, the result is " ORDER BY  T3.[JobNo],  T2.[ItemNo]
        ' DESC"; with False the directions flip to " ORDER BY  T3.[JobNo] DESC,  T2.[ItemNo]". A
        ' Nothing list throws at Count.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        ' Each element must be an OrderAttribute; any other object makes the loop cast throw.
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
            ' Always Passthrough; the setter discards what it is given.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Always Ignore; assignments have no effect.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on each call, so mappings added to it are lost and
            ' Fill never uses them.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' An upper bound of Count - 1 gives an array of exactly Count tables, empty when the set
        ' has none. schemaType is not used, and no schema is read from the database.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once with the SqlClient factory. Later calls return the same array, so a caller
        ' can set Value on each element and then call a Fill overload without arguments.
        If fillDataParameters Is Nothing Then
            ' GetFactory throws if the System.Data.SqlClient provider is not registered.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrJobNo As DbParameter = factory.CreateParameter
            paramstrJobNo.ParameterName = "strJobNo"
            paramstrJobNo.DbType = DbType.String
            Dim paramblnComplete As DbParameter = factory.CreateParameter
            paramblnComplete.ParameterName = "blnComplete"
            paramblnComplete.DbType = DbType.Boolean
            Dim paramblnInactive As DbParameter = factory.CreateParameter
            paramblnInactive.ParameterName = "blnInactive"
            paramblnInactive.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {paramstrJobNo, paramblnComplete, paramblnInactive}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean)
        ' Makes sure the array exists before its three slots are written.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strJobNo
        fillDataParameters(1).Value = blnComplete
        fillDataParameters(2).Value = blnInactive
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwJobItemDataSet, ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer Implements IvwJobItemDataAdapter.Fill
        ' Initialize must run first: it resets the per-call fields and chooses the transaction
        ' that GetReadWriteConnection then uses.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobItemSet = dataSet
        ' Storing the arguments in fillDataParameters lets Fill(dataSet) replay this query later.
        ' The AV fields carry the arguments to executePrivate and to its record count.
        SetFillParameters(strJobNo, blnComplete, blnInactive)
        AV8strJobN = strJobNo
        AV9blnComp = blnComplete
        AV10blnIna = blnInactive
        ' Recomputed from Order on each call, so changes made to Order since construction take
        ' effect here.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result is the number of rows this call added: 5 rows before and 12 after returns 7.
        Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects the whole result, because intCount counts up from
            ' 0 and never equals -1. Cleanup in Finally disposes the store even when the query
            ' throws.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iJobItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwJobItemDataSet, ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobItemSet = dataSet
        SetFillParameters(strJobNo, blnComplete, blnInactive)
        AV8strJobN = strJobNo
        AV9blnComp = blnComplete
        AV10blnIna = blnInactive
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' Skips startRow rows and fetches at most maxRows after them: startRow 20 and maxRows
            ' 10 fetch rows 21 to 30 in the chosen order. The return is always 0, not the rows
            ' added; GetRecordCount gives the total.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer Implements IvwJobItemDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Runs without Initialize, so the count uses whatever daCurrentTransaction already
            ' holds, together with the last filter set through Filter.
            SetFillParameters(strJobNo, blnComplete, blnInactive)
            intTempValue = GetInternalRecordCount(strJobNo, blnComplete, blnInactive)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strJobNo As String, ByVal blnComplete As Boolean, ByVal blnInactive As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same joins and conditions as executePrivate, so the count agrees with a full
        ' Fill. The inner joins drop job items whose item or job row is missing, and only
        ' quantities above 0 are counted.
        scmdbuf = "SELECT COUNT(*) FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID]) WHERE " + filterString + "  (T3.[JobNo] like '%' + @strJobNo + '%') AND (TM1.[JobItemQty] > 0) AND (T3.[JobIsComplete] = @blnComplete) AND (T3.[JobIsInactive] = @blnInactive)  "
        cmiJobItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The command may come back with its parameters already attached; adding them only when
        ' there are none avoids duplicates.
        If cmiJobItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNo", DbType.String, 50))
            cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
            cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
        End If
        ' The job number is right-trimmed and padded with '%' to the 50-character size declared
        ' for @strJobNo. The extra '%' only extend the wildcard, so "J12" still matches any JobNo
        ' containing J12, and an empty value matches every non-null JobNo.
        lV8strJobN = StringUtil.PadRight(StringUtil.RTrim(strJobNo), 50, "%")
        cmiJobItemSelect1.SetParameter(0, lV8strJobN)
        cmiJobItemSelect1.SetParameter(1, blnComplete)
        cmiJobItemSelect1.SetParameter(2, blnInactive)
        cmiJobItemSelect1.ErrorMask = cmiJobItemSelect1.ErrorMask Or ErrorMask.DB
        iJobItemSelect1 = cmiJobItemSelect1.FetchData()
        ' A DBNull count is reported as 0; the value is also kept in m_RecordCount.
        If iJobItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iJobItemSelect1.GetInt32(0)
        End If
        iJobItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwJobItemDataAdapter.Fill
        ' A typed set goes straight to the typed Fill; any other DataSet receives a temporary
        ' typed set through Merge.
        vwJobItemSet = TryCast(dataSet, vwJobItemDataSet)
        If Not vwJobItemSet Is Nothing Then
            ' vwJobItemSet is declared as the typed set, so this call binds to the parameterless
            ' typed overload. That overload replays the stored parameters and throws
            ' ArgumentException if none were ever set.
            Return Fill(vwJobItemSet)
        Else
            vwJobItemSet = New vwJobItemDataSet
            Fill(vwJobItemSet)
            dataSet.Merge(vwJobItemSet)
        End If
        ' Counts every row in the temporary set, which equals the rows fetched because the set
        ' started empty.
        Return vwJobItemSet.iJobItem.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemDataAdapter.FillPage
        vwJobItemSet = TryCast(dataSet, vwJobItemDataSet)
        If Not vwJobItemSet Is Nothing Then
            Return FillPage(vwJobItemSet, startRow, maxRows)
        Else
            vwJobItemSet = New vwJobItemDataSet
            FillPage(vwJobItemSet, startRow, maxRows)
            dataSet.Merge(vwJobItemSet)
        End If
        ' Always 0, like the typed FillPage.
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwJobItemDataSet) As Integer Implements IvwJobItemDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Replays the values last stored by SetFillParameters or placed by the caller through
            ' GetFillParameters. A Value still Nothing fails at ToString, and a flag that is not a
            ' Boolean text fails in Boolean.Parse.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), Boolean.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwJobItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), Boolean.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' filterString sits directly before the fixed conditions. All three query shapes below
        ' reuse this same text, so they select from the same candidate rows.
        m_WhereString = " WHERE " + filterString + "  (T3.[JobNo] like '%' + @strJobNo + '%') AND (TM1.[JobItemQty] > 0) AND (T3.[JobIsComplete] = @blnComplete) AND (T3.[JobIsInactive] = @blnInactive)"
        ' maxRows below 0 means no limit and takes the plain SELECT; 0 or more selects a page.
        If maxRows >= 0 Then
            ' TOP and NOT IN paging need a stable order, so JobItemID is used when Order is empty.
            ' The inner and middle subqueries must share this order for the skipped rows to be
            ' exactly the first startRow.
            If orderString = "" Then orderString = " ORDER BY TM1.[JobItemID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[JobItemID], TM1.[JobID], T3.[JobNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty] FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always carries the fixed conditions, so this picks " AND " and the
                ' NOT IN test is joined to them.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counting first lets a page past the end return without a query. With 25 matching
                ' rows, startRow 20 and maxRows 10 give 5; startRow 30 gives 0 and exits here.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strJobN, AV9blnComp, AV10blnIna)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Leaving here skips the Cleanup at the end; the calling Fill or FillPage
                    ' still runs Cleanup in its Finally.
                    Exit Sub
                End If
                ' The innermost query takes the first startRow keys in order. The middle query
                ' takes the next maxRows keys not among them, and the outer query loads those rows
                ' with their joined columns, ordered again.
                scmdbuf = "SELECT TM1.[JobItemID], TM1.[JobID], T3.[JobNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty] FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID]) WHERE TM1.[JobItemID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[JobItemID]  FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID])" + m_WhereString + "" + sWhereSep + "TM1.[JobItemID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[JobItemID]  FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unbounded form. With no Order, the row order is whatever the server returns.
            scmdbuf = "SELECT TM1.[JobItemID], TM1.[JobID], T3.[JobNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty] FROM (([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iJob] T3 ON T3.[JobID] = TM1.[JobID])" + m_WhereString + "" + orderString + " "
        End If
        cmiJobItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiJobItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNo", DbType.String, 50))
            cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
            cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
        End If
        ' Binds the stored argument with the same padding as the count query, so both queries use
        ' the same job-number pattern.
        lV8strJobN = StringUtil.PadRight(StringUtil.RTrim(AV8strJobN), 50, "%")
        cmiJobItemSelect2.SetParameter(0, lV8strJobN)
        cmiJobItemSelect2.SetParameter(1, AV9blnComp)
        cmiJobItemSelect2.SetParameter(2, AV10blnIna)
        cmiJobItemSelect2.ErrorMask = cmiJobItemSelect2.ErrorMask Or ErrorMask.DB
        iJobItemSelect2 = cmiJobItemSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops after maxRows rows or at the end of the reader; with maxRows -1, only the end
        ' stops it.
        Do While cmiJobItemSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each column is read together with its null flag, which the row assignments below
            ' turn into DBNull.
            m_JobItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 0, m__JobItemIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(iJobItemSelect2, 1, m__JobIDIsNull)
            m_JobNo = dsDefault.Db.GetString(iJobItemSelect2, 2, m__JobNoIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 3, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iJobItemSelect2, 4, m__ItemNoIsNull)
            m_ItemAltNo = dsDefault.Db.GetString(iJobItemSelect2, 5, m__ItemAltNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iJobItemSelect2, 6, m__ItemDescriptionIsNull)
            m_JobItemQty = dsDefault.Db.GetInt32(iJobItemSelect2, 7, m__JobItemQtyIsNull)

            ' The row is created on the target table and its columns are set by name.
            rowiJobItem = vwJobItemSet.iJobItem.NewiJobItemRow()
            rowiJobItem("JobItemID") = IIf(m__JobItemIDIsNull, Convert.DBNull, m_JobItemID)
            rowiJobItem("JobID") = IIf(m__JobIDIsNull, Convert.DBNull, m_JobID)
            rowiJobItem("JobNo") = IIf(m__JobNoIsNull, Convert.DBNull, m_JobNo)
            rowiJobItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiJobItem("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiJobItem("ItemAltNo") = IIf(m__ItemAltNoIsNull, Convert.DBNull, m_ItemAltNo)
            rowiJobItem("ItemDescription") = IIf(m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription)
            rowiJobItem("JobItemQty") = IIf(m__JobItemQtyIsNull, Convert.DBNull, m_JobItemQty)
            AddRowIjobitem()
            intCount = intCount + 1
            cmiJobItemSelect2.HasMoreRows = iJobItemSelect2.Read()
        Loop
        iJobItemSelect2.Close()
        ' Disposes the data store as soon as the reader is done; the caller's Finally disposes it
        ' again.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Reached after every fill and count, also on failure, through the callers' Finally
        ' blocks.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIjobitem()
        vwJobItemSet.iJobItem.AddiJobItemRow(rowiJobItem)
        ' AcceptChanges marks each loaded row Unchanged, so the set does not report these rows as
        ' new changes.
        rowiJobItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwJobItemDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Each assignment rebuilds filterString. The filter then applies to every later fill
            ' and count until it is replaced.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ijobitem()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value, so its order must match the enum: Attribute.ItemNo is 4 and maps
    ''' to "T2.[ItemNo]". Adding an attribute means adding its column text at the same position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[JobItemID]", "TM1.[JobID]", "T3.[JobNo]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemAltNo]", "T2.[ItemDescription]", "TM1.[JobItemQty]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        ''' <summary>
        ''' The column text is resolved once in the constructor; changing OrderAttributeName
        ''' afterwards does not update it.
        ''' </summary>
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' An Attribute value outside 0 to 7 throws IndexOutOfRangeException here.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' When no direction is given, the order is ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        ''' <summary>
        ''' The values 0 to 7, in this order, index attributeNames.
        ''' </summary>
        JobItemID
        JobID
        JobNo
        ItemID
        ItemNo
        ItemAltNo
        ItemDescription
        JobItemQty
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwJobItemDataAdapter.Attribute) As String
        ' Returns the qualified column text used in ORDER BY, for example "TM1.[JobItemQty]" for
        ' JobItemQty.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Every per-call field is reset, so values from an earlier fill cannot carry into this
        ' one.
        AV8strJobN = ""
        AV9blnComp = False
        AV10blnIna = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strJobN = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__JobItemIDIsNull = False
        m_JobItemID = 0
        m__JobIDIsNull = False
        m_JobID = 0
        m__JobNoIsNull = False
        m_JobNo = ""
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__ItemAltNoIsNull = False
        m_ItemAltNo = ""
        m__ItemDescriptionIsNull = False
        m_ItemDescription = ""
        m__JobItemQtyIsNull = False
        m_JobItemQty = 0
        ' An explicit Transaction is kept. Otherwise the thread's named slot is read again on each
        ' fill, which gives Nothing when the slot is empty.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag is set back
            ' to True on the next line.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    ''' <summary>
    ''' Values and null flags of the row being read, overwritten for each row in executePrivate.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_JobItemID As Long
    Private m_JobID As Long
    Private m_JobNo As String
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m_ItemAltNo As String
    Private m_ItemDescription As String
    Private m_JobItemQty As Integer
    Private m__JobItemIDIsNull As Boolean
    Private m__JobIDIsNull As Boolean
    Private m__JobNoIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemAltNoIsNull As Boolean
    Private m__ItemDescriptionIsNull As Boolean
    Private m__JobItemQtyIsNull As Boolean
    ''' <summary>
    ''' Stored arguments of the current fill, read by executePrivate and by the record count used
    ''' for paging.
    ''' </summary>
    Private AV8strJobN As String
    Private AV9blnComp As Boolean
    Private AV10blnIna As Boolean
    Private lV8strJobN As String
    ''' <summary>
    ''' SQL text of the command being built.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One data store per adapter, created with the configured connection string. Cleanup disposes
    ''' it after each call, and later calls reuse this same instance.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the count query; the pair below serves the row query.
    ''' </summary>
    Private cmiJobItemSelect1 As ReadWriteCommand
    Private iJobItemSelect1 As IDataReader
    Private cmiJobItemSelect2 As ReadWriteCommand
    Private iJobItemSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Starts with an empty Order, so orderString is "" until the caller adds OrderAttribute
        ' entries.
        Init_order_Ijobitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
