Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwCompanyTypeByNameDataSet"/>
''' </summary>
Public Class vwCompanyTypeByNameDataAdapter
    Implements IDataAdapter, IvwCompanyTypeByNameDataAdapter
    ''' <summary>
    ''' The typed set that is being filled; executePrivate and AddRowXcompanytypes add rows to it,
    ''' so each Fill and FillPage assigns it before executing.
    ''' </summary>
    Private vwCompanyTypeByNameSet As vwCompanyTypeByNameDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot; Initialize tests it
    ''' to decide whether to read the slot again.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Fragment made from Filter and placed right after WHERE in every query; while Filter is never
    ''' set it is Nothing, which concatenates as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order at each fill; for paged reads executePrivate substitutes a CompanyTypeID
    ''' default when it is empty.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached parameter array written by SetFillParameters and read back by the parameterless Fill
    ''' and FillPage.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row under construction in executePrivate, passed to AddRowXcompanytypes through this field.
    ''' </summary>
    Private rowxCompanyTypes As vwCompanyTypeByNameDataSet.xCompanyTypesRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as chosen by the caller, so Initialize stops replacing it from
            ' the thread slot.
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
            ' Stored by reference and read at each fill, so later edits to the list change the
            ' next query; Nothing here makes the next fill fail when GetOrderString reads Count.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Joins items with " ORDER BY " first and ", " afterwards, adding DESC where an item's
        ' direction differs from AscendingOrder. Example: CompanyTypeName descending alone gives "
        ' ORDER BY  TM1.[CompanyTypeName] DESC" with True and " ORDER BY  TM1.[CompanyTypeName]"
        ' with False.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        ' Each item is cast to OrderAttribute through the loop variable; any other element type
        ' throws InvalidCastException.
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
            ' The setter ignores its value, so Passthrough is returned whatever is assigned.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores its value, so Ignore is returned whatever is assigned.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Each call returns a fresh empty collection, so nothing added to it persists or
            ' affects a fill.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the data set's existing tables without a database call; with no tables the bound
        ' is -1 and the array is empty.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once with the SqlClient factory and returned as the same array afterwards, so
        ' setting its Value from outside changes what the parameterless Fill and FillPage search
        ' for.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrName As DbParameter = factory.CreateParameter
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrName}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Position 0 holds the name, the only parameter this adapter uses.
        fillDataParameters(0).Value = strName
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal strName As String) As Integer Implements IvwCompanyTypeByNameDataAdapter.Fill
        ' Must run before AV8strName is assigned, since it clears that field; it also settles the
        ' transaction used for the connection on the next line.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompanyTypeByNameSet = dataSet
        SetFillParameters(strName)
        ' executePrivate binds this copy, not fillDataParameters, and passes it to the record
        ' count.
        AV8strName = strName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Only rows added by this call are counted: 2 rows before and 6 after give 4.
        Dim rowsBefore As Integer = dataSet.xCompanyTypes.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Runs even if executePrivate throws; after a normal read it follows the Cleanup
            ' already done inside executePrivate.
            Cleanup()
        End Try
        Return dataSet.xCompanyTypes.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByNameDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompanyTypeByNameSet = dataSet
        SetFillParameters(strName)
        AV8strName = strName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Reports 0 regardless of how many rows the page added.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strName As String) As Integer Implements IvwCompanyTypeByNameDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        ' No Initialize here, so the thread slot is not read again and daCurrentTransaction is
        ' used as is; the name is still stored in fillDataParameters for a later parameterless
        ' Fill.
        Try
            SetFillParameters(strName)
            intTempValue = GetInternalRecordCount(strName)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString goes between WHERE and the name condition with no separator added by this
        ' code.
        scmdbuf = "SELECT COUNT(*) FROM [xCompanyTypes] TM1 WHERE " + filterString + "  ([CompanyTypeName] = @strName)  "
        cmxCompanyTypesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only while the command has none, so SetParameter(0) always refers
        ' to @strName.
        If cmxCompanyTypesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxCompanyTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxCompanyTypesSelect1.SetParameter(0, strName)
        cmxCompanyTypesSelect1.ErrorMask = cmxCompanyTypesSelect1.ErrorMask Or ErrorMask.DB
        xCompanyTypesSelect1 = cmxCompanyTypesSelect1.FetchData()
        ' A DBNull count is taken as 0 and also kept in m_RecordCount.
        If xCompanyTypesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompanyTypesSelect1.GetInt32(0)
        End If
        ' Only the reader is closed here; callers finish with Cleanup.
        xCompanyTypesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCompanyTypeByNameDataAdapter.Fill
        ' A typed set is filled directly and the rows added are returned; any other DataSet
        ' receives a new typed set through Merge, and the return is that set's row count. Both
        ' paths rely on parameters set by an earlier call.
        vwCompanyTypeByNameSet = TryCast(dataSet, vwCompanyTypeByNameDataSet)
        If Not vwCompanyTypeByNameSet Is Nothing Then
            Return Fill(vwCompanyTypeByNameSet)
        Else
            vwCompanyTypeByNameSet = New vwCompanyTypeByNameDataSet
            Fill(vwCompanyTypeByNameSet)
            ' Merge brings the xCompanyTypes table and its rows into the caller's set, adding the
            ' table if it is absent.
            dataSet.Merge(vwCompanyTypeByNameSet)
        End If
        Return vwCompanyTypeByNameSet.xCompanyTypes.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByNameDataAdapter.FillPage
        ' Same typed or untyped split as Fill(DataSet), always returning 0.
        vwCompanyTypeByNameSet = TryCast(dataSet, vwCompanyTypeByNameDataSet)
        If Not vwCompanyTypeByNameSet Is Nothing Then
            Return FillPage(vwCompanyTypeByNameSet, startRow, maxRows)
        Else
            vwCompanyTypeByNameSet = New vwCompanyTypeByNameDataSet
            FillPage(vwCompanyTypeByNameSet, startRow, maxRows)
            dataSet.Merge(vwCompanyTypeByNameSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwCompanyTypeByNameDataSet) As Integer Implements IvwCompanyTypeByNameDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Takes the last stored name as text; it comes from a Fill, FillPage or GetRecordCount
            ' with arguments, or from a caller through GetFillParameters.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            ' Reached when no call has created the parameter array yet.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwCompanyTypeByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyTypeByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' Same round trip of the stored name as the parameterless Fill, with the page
            ' arguments passed through unchanged.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The name condition always follows filterString, prefixed with TM1 because the paged
        ' query nests the table three times.
        m_WhereString = " WHERE " + filterString + "  (TM1.[CompanyTypeName] = @strName)"
        If maxRows >= 0 Then
            ' TOP and NOT IN need a stable order to pick consecutive rows, so CompanyTypeID
            ' ascending is used when Order is empty; the next fill rebuilds orderString.
            If orderString = "" Then orderString = " ORDER BY TM1.[CompanyTypeID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CompanyTypeID], TM1.[CompanyTypeName] FROM [xCompanyTypes] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always starts with " WHERE " at this point, so this test is false
                ' and " AND " joins the page condition.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer = GetInternalRecordCount(AV8strName)
                ' Example: recordCount 12, startRow 10, maxRows 5 gives 2 and the query runs;
                ' recordCount 8 gives 0 and the method returns early, leaving Cleanup to the
                ' caller's Finally. The SQL itself still asks for TOP maxRows.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Inside out: the first startRow IDs in order are excluded, the next maxRows are
                ' taken, and the outer query sorts them again; startRow 10 and maxRows 5 give
                ' positions 11 to 15.
                scmdbuf = "SELECT TM1.[CompanyTypeID], TM1.[CompanyTypeName] FROM [xCompanyTypes] TM1 WHERE TM1.[CompanyTypeID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CompanyTypeID]  FROM [xCompanyTypes] TM1" + m_WhereString + "" + sWhereSep + "TM1.[CompanyTypeID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CompanyTypeID]  FROM [xCompanyTypes] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged read; with an empty Order no default sort is added.
            scmdbuf = "SELECT TM1.[CompanyTypeID], TM1.[CompanyTypeName] FROM [xCompanyTypes] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxCompanyTypesSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' Added only while the command has no parameters, matching SetParameter index 0 below.
        If cmxCompanyTypesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCompanyTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxCompanyTypesSelect2.SetParameter(0, AV8strName)
        cmxCompanyTypesSelect2.ErrorMask = cmxCompanyTypesSelect2.ErrorMask Or ErrorMask.DB
        xCompanyTypesSelect2 = cmxCompanyTypesSelect2.FetchData()
        Dim intCount As Integer = 0
        ' With maxRows -1 the count never matches, so every row is read, and maxRows 0 reads none;
        ' values are taken from the current row before Read advances and sets HasMoreRows.
        Do While cmxCompanyTypesSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each read also passes its IsNull flag, which the assignments below test to store
            ' DBNull instead of the default value.
            m_CompanyTypeID = dsDefault.Db.GetInt64(xCompanyTypesSelect2, 0, m__CompanyTypeIDIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompanyTypesSelect2, 1, m__CompanyTypeNameIsNull)

            ' One detached typed row per record, added through AddRowXcompanytypes.
            rowxCompanyTypes = vwCompanyTypeByNameSet.xCompanyTypes.NewxCompanyTypesRow()
            rowxCompanyTypes("CompanyTypeID") = IIf(m__CompanyTypeIDIsNull, Convert.DBNull, m_CompanyTypeID)
            rowxCompanyTypes("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, Convert.DBNull, m_CompanyTypeName)
            AddRowXcompanytypes()
            intCount = intCount + 1
            cmxCompanyTypesSelect2.HasMoreRows = xCompanyTypesSelect2.Read()
        Loop
        xCompanyTypesSelect2.Close()
        ' Together with the callers' Finally, Cleanup runs twice on a normal fill.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcompanytypes()
        vwCompanyTypeByNameSet.xCompanyTypes.AddxCompanyTypesRow(rowxCompanyTypes)
        ' Leaves each loaded row Unchanged, so the set records no pending inserts.
        rowxCompanyTypes.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwCompanyTypeByNameDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw text serves the getter, and the derived fragment is used by all later
            ' queries until the next assignment.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcompanytypes()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute, so its order must follow the enum: CompanyTypeID 0, CompanyTypeName 1.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[CompanyTypeID]", "TM1.[CompanyTypeName]"}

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
            ' Resolves the column text once: Attribute.CompanyTypeName, value 1, gives
            ' "TM1.[CompanyTypeName]".
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The single-argument form sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        CompanyTypeID
        CompanyTypeName
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwCompanyTypeByNameDataAdapter.Attribute) As String
        ' Same lookup as OrderAttribute; values other than 0 and 1 throw IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strName = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CompanyTypeIDIsNull = False
        m_CompanyTypeID = 0
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        ' The slot is reread when no transaction is set or the current one came from the slot, so
        ' a caller-assigned transaction is kept while a slot transaction is refreshed on every
        ' fill.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The property setter just cleared this flag, so it is set again to record that the
            ' value came from the slot.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_CompanyTypeID As Long
    Private m_CompanyTypeName As String
    Private m__CompanyTypeIDIsNull As Boolean
    Private m__CompanyTypeNameIsNull As Boolean
    ''' <summary>
    ''' Name copy bound by executePrivate to its SELECT and passed to its record count.
    ''' </summary>
    Private AV8strName As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' A single DataStore per adapter instance, created by this initializer and reused for every
    ''' call.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxCompanyTypesSelect1 As ReadWriteCommand
    Private xCompanyTypesSelect1 As IDataReader
    Private cmxCompanyTypesSelect2 As ReadWriteCommand
    Private xCompanyTypesSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Begins with an empty Order, so both order strings are "" until entries are added.
        Init_order_Xcompanytypes()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
