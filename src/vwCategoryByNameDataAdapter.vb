Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Exceptions


''' <summary>
''' See complete table description : <see cref="vwCategoryByNameDataSet"/>
''' </summary>
Public Class vwCategoryByNameDataAdapter
    Implements IDataAdapter, IvwCategoryByNameDataAdapter
    Private vwCategoryByNameSet As vwCategoryByNameDataSet
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private fillDataParameters As DbParameter()

    Private rowiCategory As vwCategoryByNameDataSet.iCategoryRow

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer

    Dim m_CategoryID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m__CategoryIDIsNull As Boolean
    Dim m__CategoryDescriptionIsNull As Boolean
    Dim AV8strName As String
    Dim m_CategoryDescription As String

    ''' <summary>
    ''' Built once with the instance for SQL Server over SqlClient and the configured connection
    ''' string. The slot name links it to the same thread transaction slot that Initialize reads.
    ''' </summary>
    Dim dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    ' cmiCategorySelect1 has no ORDER BY clause
    Dim cmiCategorySelect1 As ReadWriteCommand
    Dim iCategorySelect1 As IDataReader
    Dim cmiCategorySelect2 As ReadWriteCommand
    Dim iCategorySelect2 As IDataReader

    Public Sub New()
        Init_order_Icategory()
        ' Order is still empty here, so both strings come out as "" and Fill's query carries no
        ' ORDER BY until sort columns are added. Pages then follow CategoryID.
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
    '''    Make the SQL clause "ORDER BY" for the specified table
    ''' </summary>
    ''' <param name="ListOrder">The table for which the sort columns are desired</param>
    ''' <param name="AscendingOrder">Return the ascending or descending syntax for the ORDER BY clauses</param>
    ''' <returns>The corresponding order syntax</returns>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: one ascending CategoryID entry gives " ORDER BY  TM1.[CategoryID]" when
        ' AscendingOrder is True, and " ORDER BY  TM1.[CategoryID] DESC" when it is False. An
        ' empty list gives "". ListOrder must not be Nothing.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' A column whose direction matches AscendingOrder gets no suffix, so passing False
            ' reverses every column.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' Every column after the first is joined with a comma instead of the ORDER BY keyword.
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Behavior passthrough only.
    ''' </summary>
    ''' <exclude />
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so this always reports Passthrough.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Behavior ignore only.
    ''' </summary>
    ''' <exclude />
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' <exclude />
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept.
            Dim mappingCollection As New DataTableMappingCollection
            Return mappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns an array holding the tables of the data set.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    ''' <summary>
    ''' Do not call this method.
    ''' </summary>
    ''' <exclude />
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' Always throws. This adapter only reads.
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Do not call this method.
    ''' </summary>
    ''' <exclude />
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once and cached. Later calls return the same array.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrName As DbParameter = factory.CreateParameter
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrName}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Use this only if you intend to use a stored procedure used for your fill
    ''' operations.
    ''' </summary>
    ''' <param name="strName">The parameter is implied by whether the correspondig argument is an input only.</param>
    ''' <exclude />
    Private Sub SetFillParameters(ByVal strName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strName
    End Sub

    ''' <summary>
    ''' Fills the in-memory data set with the information matching the
    ''' retrieval criteria passed in as parameters to the method. It also
    ''' respects the filter expression set beforehand.
    ''' </summary>
    ''' <param name="dataSet">The generated data set.</param>
    ''' <param name="strName">The parameter is implied by whether the correspondig argument is an input only.</param>
    Public Overridable Function Fill(ByVal dataSet As vwCategoryByNameDataSet, ByVal strName As String) As Integer Implements IvwCategoryByNameDataAdapter.Fill
        ' Initialization of the data store
        Initialize()
        ' The connection is taken after Initialize so that it can enlist in a transaction found in
        ' the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwCategoryByNameSet = dataSet
        SetFillParameters(strName)
        ' This value is bound to @strName, and the paging count reads it again.
        AV8strName = strName
        ' Rebuilt on every call so that changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.iCategory.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query and lets the read loop run to the end.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is always released.
            Cleanup()
        End Try
        Return dataSet.iCategory.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Fills the in-memory data set with the information matching the
    ''' retrieval criteria passed in as parameters to the method. It also
    ''' respects the filter expression set beforehand. This method was
    ''' designed in order to allow the final client application to proceed in
    ''' chunks or pages of a given number of rows. It does this by sending
    ''' as arguments a start ROW parameter, and the maximum number
    ''' of ROWS to be retrieved. To be used along with GetRecordCount(...).
    ''' </summary>
    ''' <param name="dataSet">The generated data set.</param>
    ''' <param name="strName">The parameter is implied by whether the correspondig argument is an input only.</param>
    ''' <param name="startRow">The first row in the resulting .Net Data Set.  </param>
    ''' <param name="maxRows">The maximum number of rows to fill up to starting from start ROW.  </param>
    ''' <exclude />
    Public Overridable Function FillPage(ByVal dataSet As vwCategoryByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCategoryByNameDataAdapter.FillPage
        ' Initialization of the data store
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwCategoryByNameSet = dataSet
        SetFillParameters(strName)
        AV8strName = strName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' startRow is the number of matching rows to skip, counted from zero.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Retrieves the COUNT value for the existing records matching a set of criteria
    ''' specified as the arguments of the method. This is used when paging is desired
    ''' in order to know how many pages would be necessary for a Fill (or FillPage
    ''' operation).
    ''' </summary>
    ''' <param name="strName">The parameter is implied by whether the correspondig argument is an input only.</param>
    Public Overridable Function GetRecordCount(ByVal strName As String) As Integer Implements IvwCategoryByNameDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            SetFillParameters(strName)
            intTempValue = GetInternalRecordCount(strName)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function


    ''' <exclude />
    Private Function GetInternalRecordCount(ByVal strName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sFromWhere As String = " WHERE " + filterString + "  [CategoryDescription] = @strName"

        scmdbuf = "SELECT COUNT(*) FROM [iCategory] TM1" + sFromWhere + "  "
        cmiCategorySelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Creates parameters in the command objects
        ' If command does not contain any parameters, add them.
        If cmiCategorySelect1.IDbCommand.Parameters.Count = 0 Then
            ' Declared as a string of up to 50 characters.
            cmiCategorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        ' Sets the parameters in the command objects
        cmiCategorySelect1.SetParameter(0, strName)


        ' Specifies the fact that it is obligatory to have a match in the result set.
        cmiCategorySelect1.ErrorMask = cmiCategorySelect1.ErrorMask Or ErrorMask.DataActionNoData

        ' Performs the access to the database
        iCategorySelect1 = cmiCategorySelect1.FetchData()

        ' A DBNull count reads as zero.
        If iCategorySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iCategorySelect1.GetInt32(0)
        End If
        ' Closed here because only the single count value is needed.
        iCategorySelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' This method makes the use of a data set untyped. It indeed is possible
    ''' to pass any data set as an argument. The problem is that the data set
    ''' has to contain the columns expected by the Data Adapter in order to
    ''' be filled with the correct information, otherwise an exception will be
    ''' thrown.
    ''' </summary>
    ''' <param name="dataSet">The data set to use.</param>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCategoryByNameDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet receives a new typed set through
        ' Merge, so its tables must be compatible.
        vwCategoryByNameSet = TryCast(dataSet, vwCategoryByNameDataSet)
        If Not vwCategoryByNameSet Is Nothing Then
            ' Relies on fill parameters already set by an earlier call.
            Return Fill(vwCategoryByNameSet)
        Else
            vwCategoryByNameSet = New vwCategoryByNameDataSet
            Fill(vwCategoryByNameSet)
            dataSet.Merge(vwCategoryByNameSet)
        End If
        Return vwCategoryByNameSet.iCategory.Rows.Count
    End Function

    ''' <summary>
    ''' This method makes the use of a data set untyped. It indeed is possible
    ''' to pass any data set as an argument. The problem is that the data set
    ''' has to contain the columns expected by the Data Adapter in order to
    ''' be filled with the correct information, otherwise an exception will be
    ''' thrown. This method was designed in order to allow the final client
    ''' application to proceed in chunks or pages of a given number of rows.
    ''' </summary>
    ''' <param name="dataSet">The untyped data set used to populate the table data.</param>
    ''' <param name="startRow">The first row in the resulting .Net Data Set.
    ''' </param>
    ''' <param name="maxRows">The maximum number of rows to fill up to starting from start ROW.</param>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCategoryByNameDataAdapter.FillPage
        vwCategoryByNameSet = TryCast(dataSet, vwCategoryByNameDataSet)
        If Not vwCategoryByNameSet Is Nothing Then
            Return FillPage(vwCategoryByNameSet, startRow, maxRows)
        Else
            vwCategoryByNameSet = New vwCategoryByNameDataSet
            FillPage(vwCategoryByNameSet, startRow, maxRows)
            dataSet.Merge(vwCategoryByNameSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwCategoryByNameDataSet) As Integer Implements IvwCategoryByNameDataAdapter.Fill
        ' Without earlier parameters there is no name to search for, so this throws
        ' ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    ''' <exclude />
    Public Overridable Function FillPage(ByVal dataSet As vwCategoryByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCategoryByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <exclude />
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' filterString is placed directly before the description condition, so for valid SQL it
        ' must be empty or end in a connector.
        m_WhereString = " WHERE " + filterString + "  TM1.[CategoryDescription] = @strName"
        ' A negative maxRows means all rows. A maxRows of 0 with startRow 0 yields TOP 0.
        If maxRows >= 0 Then
            If orderString = "" Then orderString = " ORDER BY TM1.[CategoryID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always holds a condition here, so the separator comes out as " AND
                ' ".
                If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer = GetInternalRecordCount(AV8strName)
                ' Rows left on the requested page. With 25 matches, startRow 20 and maxRows 10
                ' this gives 5. With 40 matches it gives 10, and with 15 matches it gives 0.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                ' Leaves before any command is built. The caller's Finally still runs Cleanup.
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost TOP startRow IDs are excluded, the next TOP maxRows IDs are taken,
                ' and the outer query sorts them. Example: startRow 20 and maxRows 10 skip 20 IDs
                ' and return the next 10. This depends on CategoryID being unique and on the same
                ' orderString at all three levels. With an empty Order that is CategoryID, since
                ' the TOP sets would otherwise follow no defined order.
                scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1 WHERE TM1.[CategoryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CategoryID]  FROM [iCategory] TM1" + m_WhereString + "" + sWhereSep + "TM1.[CategoryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CategoryID]  FROM [iCategory] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiCategorySelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Creates parameters in the command objects
        ' If command does not contain any parameters, add them.
        If cmiCategorySelect2.IDbCommand.Parameters.Count = 0 Then
            cmiCategorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        ' Sets the parameters in the command objects
        cmiCategorySelect2.SetParameter(0, AV8strName)


        ' Specifies the fact that it is obligatory to have a match in the result set.
        cmiCategorySelect2.ErrorMask = cmiCategorySelect2.ErrorMask Or ErrorMask.DataActionNoData

        ' Performs the access to the database
        iCategorySelect2 = cmiCategorySelect2.FetchData()

        ' For each row, the columns are stored in variables that will be used
        ' for filling the corresponding data table.
        Dim intCount As Integer = 0
        ' With maxRows at -1 the count never matches, so only the end of the result stops the
        ' loop.
        Do While cmiCategorySelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Read the columns from the result set
            m_CategoryID = dsDefault.Db.GetInt64(iCategorySelect2, 0, m__CategoryIDIsNull)
            m_CategoryDescription = dsDefault.Db.GetString(iCategorySelect2, 1, m__CategoryDescriptionIsNull)

            ' Creates new rows for the tables
            rowiCategory = vwCategoryByNameSet.iCategory.NewiCategoryRow

            ' Update the attributes of the row newly created if the corresponding column was not a DBNull.
            rowiCategory("CategoryID") = IIf(m__CategoryIDIsNull, Convert.DBNull, m_CategoryID)


            ' Add the newly created rows into the tables.
            AddRowIcategory()
            ' The count is raised only after the row has been added, so exactly maxRows rows are
            ' kept at most.
            intCount = intCount + 1
            ' The next row is read at the end of the loop, after the current row has been stored.
            cmiCategorySelect2.HasMoreRows = iCategorySelect2.Read()
        Loop

        iCategorySelect2.Close()
        ' Close temporary cursors
        Cleanup()
    End Sub

    ''' <exclude />
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <exclude /> 
    Private Sub AddRowIcategory()

        ' Adds the row to the set of rows.
        vwCategoryByNameSet.iCategory.AddiCategoryRow(rowiCategory)
        ' Marks the row Unchanged so loaded rows do not show as pending inserts.
        rowiCategory.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwCategoryByNameDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition and its SQL form are kept together. Both apply from the next fill
            ' on.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <exclude /> 
    Private Sub Init_order_Icategory()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value. Each enum member needs an entry at the same position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[CategoryID]"}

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
            ' An Attribute value outside attributeNames throws IndexOutOfRangeException.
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
        CategoryID = 0
    End Enum

    ''' <exclude />
    Public Shared Function GetAttributeName(ByVal attribute As vwCategoryByNameDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <exclude /> 
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        ' Per-call state is reset so that values from a previous fill do not carry over.
        AV8strName = ""

        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0


        m__CategoryIDIsNull = False
        m_CategoryID = 0
        m__CategoryDescriptionIsNull = False
        m_CategoryDescription = ""


        'If a transaction is not specified. Try to see if one
        'was started outside this code using the Enterprise Services 
        'transaction handler.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Only read when no transaction is set explicitly.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If

    End Sub

End Class
