Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwUsersDataSet"/>
''' </summary>
Public Class vwUsersDataAdapter
    Implements IDataAdapter, IvwUsersDataAdapter
    ''' <summary>
    ''' The set that receives the rows. Each Fill or FillPage stores its target here before
    ''' executePrivate runs, and AddRowXusers adds rows to it.
    ''' </summary>
    Private vwUsersSet As vwUsersDataSet
    ''' <summary>
    ''' The transaction passed to GetReadWriteConnection. It is set either through the Transaction
    ''' property or from the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread slot. While it is True,
    ''' Initialize re-reads the slot on every call. A transaction set through the property stays
    ''' until it is replaced.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the text as the caller set it. filterString is the form returned by
    ''' QueryHelper.AddFilterString, and it is spliced straight in front of the fixed LIKE
    ''' conditions in both the count query and the select.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' The ORDER BY text for the next query, rebuilt from Order by each Fill and FillPage.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' A list of OrderAttribute items. The constructor starts it empty.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Built lazily by GetFillParameters and filled by SetFillParameters. The overloads without
    ''' search arguments read the last stored values back from positions 0 to 2.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' The row being built. executePrivate fills it and AddRowXusers adds it, so the two methods
    ''' share it.
    ''' </summary>
    Private rowxUsers As vwUsersDataSet.xUsersRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Setting a transaction by hand clears the slot flag. Initialize then keeps this value
            ' instead of replacing it from the thread slot.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            ' The list is read only when the next Fill or FillPage builds the order string. A
            ' Nothing list would make GetOrderString fail on ListOrder.Count.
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
        ' Example: take the list [UserName ascending, UserID descending] with AscendingOrder True.
        ' The result is " ORDER BY  TM1.[UserName],  TM1.[UserID] DESC". With AscendingOrder False
        ' the directions flip, and UserName gets DESC while UserID does not. Every item must be an
        ' OrderAttribute, or For Each fails on the cast.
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

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Always reports Passthrough. The setter discards whatever value it is given.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Always reports Ignore. Assigning a value has no effect.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Returns a new, empty collection on every call, so mappings added to it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' The database is not queried. The set's existing tables are copied into an array, and
    ''' schemaType is ignored. A set with no tables gives an empty array, since the bound is -1.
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
    ''' Creates three SqlClient parameters once, in the order strName, strDescription, blnIsActive.
    ''' SetFillParameters and the overloads without arguments depend on those positions. Their
    ''' values stay unset until SetFillParameters runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrName As DbParameter = factory.CreateParameter
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String
            Dim paramstrDescription As DbParameter = factory.CreateParameter
            paramstrDescription.ParameterName = "strDescription"
            paramstrDescription.DbType = DbType.String
            Dim paramblnIsActive As DbParameter = factory.CreateParameter
            paramblnIsActive.ParameterName = "blnIsActive"
            paramblnIsActive.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {paramstrName, paramstrDescription, paramblnIsActive}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments in fillDataParameters, so a later Fill or FillPage without arguments
    ''' repeats this search.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strName
        fillDataParameters(1).Value = strDescription
        fillDataParameters(2).Value = blnIsActive
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.Fill
        ' Initialize must run first. It resets the working fields and may pick up the slot
        ' transaction, and that transaction is what GetReadWriteConnection receives next. The AV
        ' fields set below are the values executePrivate reads.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwUsersSet = dataSet
        SetFillParameters(strName, strDescription, blnIsActive)
        AV8strName = strName
        AV9strDesc = strDescription
        AV10blnIsA = blnIsActive
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result counts only the rows this call adds. Example: the set already holds 3 rows
        ' and the query adds 5, so Fill returns 8 - 3 = 5.
        Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count
        Try
            ' A maxRows of -1 selects the query without paging. The read loop's intCount never
            ' equals -1, so every matching row is read.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so dsDefault is disposed on every path.
            Cleanup()
        End Try
        Return dataSet.xUsers.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        ' Prepares state the same way as Fill, but returns 0 whatever was added. Callers count the
        ' new rows from the table themselves.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwUsersSet = dataSet
        SetFillParameters(strName, strDescription, blnIsActive)
        AV8strName = strName
        AV9strDesc = strDescription
        AV10blnIsA = blnIsActive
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
    Public Overridable Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.GetRecordCount
        ' Initialize is not called here, so the transaction is not refreshed from the thread slot.
        ' The filter and transaction already held are used. SetFillParameters also replaces the
        ' stored arguments used by Fill without arguments.
        Dim intTempValue As Integer
        Try
            SetFillParameters(strName, strDescription, blnIsActive)
            intTempValue = GetInternalRecordCount(strName, strDescription, blnIsActive)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    ''' <summary>
    ''' The count uses the same join, filter and conditions as executePrivate. That match is what
    ''' makes the page arithmetic there correct.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' GetInternalRecordCount overwrites scmdbuf and connDefault. executePrivate therefore
        ' calls it before building its own paged query text.
        scmdbuf = "SELECT COUNT(*) FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID]) WHERE " + filterString + "  (TM1.[UserName] like '%' + @strName + '%') AND (T2.[PrivilegeDescription] like '%' + @strDescription + '%') AND (TM1.[UserIsActive] = @blnIsActive)  "
        cmxUsersSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none yet. A command that already carries
        ' them is not given duplicates.
        If cmxUsersSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 250))
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
        End If
        ' RTrim drops trailing spaces, then '%' pads the value to the parameter size. Example:
        ' "ab" becomes "ab" plus 48 '%'. The trailing wildcards keep the test a contains-match,
        ' and an empty argument becomes all '%', which matches any non-null UserName.
        lV8strName = StringUtil.PadRight(StringUtil.RTrim(strName), 50, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmxUsersSelect1.SetParameter(0, lV8strName)
        cmxUsersSelect1.SetParameter(1, lV9strDesc)
        cmxUsersSelect1.SetParameter(2, blnIsActive)
        cmxUsersSelect1.ErrorMask = cmxUsersSelect1.ErrorMask Or ErrorMask.DB
        xUsersSelect1 = cmxUsersSelect1.FetchData()
        ' A NULL count is read as 0.
        If xUsersSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xUsersSelect1.GetInt32(0)
        End If
        xUsersSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwUsersDataAdapter.Fill
        ' A typed set is filled in place. Any other set gets a temporary vwUsersDataSet that is
        ' filled and then merged in, and the count returned is that temporary set's row count.
        ' Both paths go through the overload without arguments, which needs stored parameters.
        vwUsersSet = TryCast(dataSet, vwUsersDataSet)
        If Not vwUsersSet Is Nothing Then
            Return Fill(vwUsersSet)
        Else
            vwUsersSet = New vwUsersDataSet
            Fill(vwUsersSet)
            dataSet.Merge(vwUsersSet)
        End If
        Return vwUsersSet.xUsers.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        vwUsersSet = TryCast(dataSet, vwUsersDataSet)
        If Not vwUsersSet Is Nothing Then
            ' A typed set is paged directly. Otherwise a temporary typed set is paged and merged.
            ' The return is 0 either way.
            Return FillPage(vwUsersSet, startRow, maxRows)
        Else
            vwUsersSet = New vwUsersDataSet
            FillPage(vwUsersSet, startRow, maxRows)
            dataSet.Merge(vwUsersSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwUsersDataSet) As Integer Implements IvwUsersDataAdapter.Fill
        ' The stored values are turned back into strings. Boolean.Parse accepts the "True" or
        ' "False" text of the stored Boolean. This overload throws ArgumentException if no
        ' parameters were ever created, and it also needs a search that set their values before.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), Boolean.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        ' Like Fill without arguments: it pages with the last stored search and throws
        ' ArgumentException if parameters were never created.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), Boolean.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' There are three query shapes. A negative maxRows returns all matches. A page starting at row
    ''' 0 uses TOP maxRows. A later page first counts, then skips rows with NOT IN. For paging,
    ''' ORDER BY defaults to UserID, so TOP and the skip subquery pick rows in the same order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  (TM1.[UserName] like '%' + @strName + '%') AND (T2.[PrivilegeDescription] like '%' + @strDescription + '%') AND (TM1.[UserIsActive] = @blnIsActive)"
        If maxRows >= 0 Then
            If orderString = "" Then orderString = " ORDER BY TM1.[UserID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[UserID], TM1.[UserName], TM1.[ContactID], TM1.[PrivilegeID], T2.[PrivilegeDescription], TM1.[UserIsActive] FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + orderString + ""
            Else
                ' Chooses how the NOT IN condition joins the WHERE clause. Since m_WhereString is
                ' built above starting with " WHERE ", the separator here is " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer = GetInternalRecordCount(AV8strName, AV9strDesc, AV10blnIsA)
                ' Example: with a count of 25, startRow 20 and maxRows 10, 25 >= 30 is false but
                ' 25 >= 20 is true, so 5 rows remain. With startRow 30 the result is 0, the method
                ' exits, and no select runs.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow UserIDs in sort order. The middle
                ' query takes TOP maxRows of the remaining UserIDs. The outer query reselects all
                ' six columns for those IDs and applies the same order again.
                scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[ContactID], TM1.[PrivilegeID], T2.[PrivilegeDescription], TM1.[UserIsActive] FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID]) WHERE TM1.[UserID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[UserID]  FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + sWhereSep + "TM1.[UserID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[UserID]  FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[ContactID], TM1.[PrivilegeID], T2.[PrivilegeDescription], TM1.[UserIsActive] FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + orderString + " "
        End If
        cmxUsersSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxUsersSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 250))
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
        End If
        ' The same '%' padding as in the count query, applied to the values Fill stored in the AV
        ' fields.
        lV8strName = StringUtil.PadRight(StringUtil.RTrim(AV8strName), 50, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(AV9strDesc), 250, "%")
        cmxUsersSelect2.SetParameter(0, lV8strName)
        cmxUsersSelect2.SetParameter(1, lV9strDesc)
        cmxUsersSelect2.SetParameter(2, AV10blnIsA)
        cmxUsersSelect2.ErrorMask = cmxUsersSelect2.ErrorMask Or ErrorMask.DB
        xUsersSelect2 = cmxUsersSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops after maxRows rows or at the end of the results. HasMoreRows is refreshed from
        ' Read at the bottom of each pass.
        Do While cmxUsersSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each read also sets a null flag. The assignments below turn a flagged value into
            ' DBNull instead of the default that was read.
            m_UserID = dsDefault.Db.GetInt64(xUsersSelect2, 0, m__UserIDIsNull)
            m_UserName = dsDefault.Db.GetString(xUsersSelect2, 1, m__UserNameIsNull)
            m_ContactID = dsDefault.Db.GetInt64(xUsersSelect2, 2, m__ContactIDIsNull)
            m_PrivilegeID = dsDefault.Db.GetInt64(xUsersSelect2, 3, m__PrivilegeIDIsNull)
            m_PrivilegeDescription = dsDefault.Db.GetString(xUsersSelect2, 4, m__PrivilegeDescriptionIsNull)
            m_UserIsActive = dsDefault.Db.GetBoolean(xUsersSelect2, 5, m__UserIsActiveIsNull)

            rowxUsers = vwUsersSet.xUsers.NewxUsersRow()
            rowxUsers("UserID") = IIf(m__UserIDIsNull, Convert.DBNull, m_UserID)
            rowxUsers("UserName") = IIf(m__UserNameIsNull, Convert.DBNull, m_UserName)
            rowxUsers("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID)
            rowxUsers("PrivilegeID") = IIf(m__PrivilegeIDIsNull, Convert.DBNull, m_PrivilegeID)
            rowxUsers("PrivilegeDescription") = IIf(m__PrivilegeDescriptionIsNull, Convert.DBNull, m_PrivilegeDescription)
            rowxUsers("UserIsActive") = IIf(m__UserIsActiveIsNull, Convert.DBNull, m_UserIsActive)
            AddRowXusers()
            intCount = intCount + 1
            cmxUsersSelect2.HasMoreRows = xUsersSelect2.Read()
        Loop
        xUsersSelect2.Close()
        ' The caller's Finally runs Cleanup again. On the Exit Sub path above, only the caller's
        ' Cleanup runs.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Every method uses dsDefault, the single DataStore of this adapter, so disposing it here
        ' affects every later call.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXusers()
        vwUsersSet.xUsers.AddxUsersRow(rowxUsers)
        ' AcceptChanges moves the new row from Added to Unchanged, so the set does not report
        ' fetched rows as pending inserts.
        rowxUsers.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwUsersDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The derived string is stored now but used only when the next count or select is
            ' built. It applies to both queries, so paging stays consistent.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xusers()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value. The array order must match the enum order, from UserID
    ''' at 0 to UserIsActive at 5.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[UserID]", "TM1.[UserName]", "TM1.[ContactID]", "TM1.[PrivilegeID]", "T2.[PrivilegeDescription]", "TM1.[UserIsActive]"}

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
            ' The SQL column text is fixed at construction. An Attribute value outside 0 to 5
            ' fails the array index.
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
        ''' The declaration order defines the values 0 to 5. attributeNames relies on these values.
        ''' </summary>
        UserID
        UserName
        ContactID
        PrivilegeID
        PrivilegeDescription
        UserIsActive
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwUsersDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        ' Clears every working field, so values from a previous Fill cannot leak into this one.
        ' The Fill methods then set the AV fields again.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strName = ""
        AV9strDesc = ""
        AV10blnIsA = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strName = ""
        lV9strDesc = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__UserIDIsNull = False
        m_UserID = 0
        m__UserNameIsNull = False
        m_UserName = ""
        m__ContactIDIsNull = False
        m_ContactID = 0
        m__PrivilegeIDIsNull = False
        m_PrivilegeID = 0
        m__PrivilegeDescriptionIsNull = False
        m_PrivilegeDescription = ""
        m__UserIsActiveIsNull = False
        m_UserIsActive = False
        ' Re-reads the transaction from the thread's named data slot when none is set or the
        ' current one came from the slot. A transaction set by hand is left alone.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Assigning through the Transaction property has just cleared the flag, so it must be
            ' set back to True here to mark the value as coming from the slot.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_UserID As Long
    Private m_UserName As String
    Private m_ContactID As Long
    Private m_PrivilegeID As Long
    Private m_PrivilegeDescription As String
    Private m_UserIsActive As Boolean
    Private m__UserIDIsNull As Boolean
    Private m__UserNameIsNull As Boolean
    Private m__ContactIDIsNull As Boolean
    Private m__PrivilegeIDIsNull As Boolean
    Private m__PrivilegeDescriptionIsNull As Boolean
    Private m__UserIsActiveIsNull As Boolean
    Private AV8strName As String
    Private AV9strDesc As String
    Private AV10blnIsA As Boolean
    Private lV8strName As String
    Private lV9strDesc As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Created once per adapter from Configuration.ConnectionString and shared by all queries.
    ''' Cleanup disposes it after each call.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxUsersSelect1 As ReadWriteCommand
    Private xUsersSelect1 As IDataReader
    Private cmxUsersSelect2 As ReadWriteCommand
    Private xUsersSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Starts with an empty order list, so both order strings begin as empty text.
        Init_order_Xusers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
