' Loads active companies whose name equals a given string from the xCompanies table into the typed
' vwCompanyByCompanyNameDataSet, either all matching rows or one page of them, and counts those
' rows. Each fill runs Initialize, opens a connection under the current transaction, stores the
' name in the fill parameter and in AV8strComp, and rebuilds the ORDER BY strings from Order. It
' then hands control to executePrivate, which builds the SQL, reads the rows and adds them to the
' set, and Cleanup disposes the data store afterwards. The optional Filter text is spliced in
' ahead of the fixed conditions in every query. The untyped IDataAdapter overloads fill a fresh
' typed set and merge it into the DataSet they are given.
Imports System.Resources
Imports System.Reflection
Imports System.Data.Common
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports DeklaritSecurity
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.Runtime.Remoting.Contexts


''' <summary>
'''   Fills the typed data set 'vwCompanyByCompanyNameDataSet.xml'.
''' </summary>
Public Class vwCompanyByCompanyNameDataAdapter
    Implements IvwCompanyByCompanyNameDataAdapter
    Implements System.Data.IDataAdapter

    '''<summary>
    ''' Variables and properties implemented to allow grouping of Data Access operations in Transactions.
    '''</summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot in Initialize rather
    ''' than from the Transaction setter; only then may Initialize replace it on a later call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Setting a transaction clears the slot flag, so later Initialize calls keep this value
    ''' instead of reading the thread slot again; setting Nothing lets the slot be read again.
    ''' </summary>
    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' Target typed set for the current fill; executePrivate and AddRowXcompanies add rows to it,
    ''' so it must be assigned before executePrivate runs.
    ''' </summary>
    Private vwCompanyByCompanyNameSet As vwCompanyByCompanyNameDataSet


    Private filterCondition As String  'Original filter condition
    ''' <summary>
    ''' Result of QueryHelper.AddFilterString for the Filter text; it stays Nothing until Filter is
    ''' set, and the &amp; operator treats Nothing as an empty string when the queries are built.
    ''' </summary>
    Private filterString As String  'Final filter string 
    Private filterStringCond As String
    Private orderString As String  ' Final order string
    Private reverseOrderString As String  ' Reverse order string
    Private orderArray As ArrayList  ' Tables Order
    ''' <summary>
    ''' List of OrderAttribute entries, read by GetOrderString on every fill, so a change takes
    ''' effect on the next Fill or FillPage.
    ''' </summary>
    Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds an ORDER BY clause from the list and flips each entry's direction when AscendingOrder
    ''' is False. An empty list yields an empty string. For one ascending CompanyID entry, True
    ''' gives " ORDER BY  TM1.[CompanyID]" and False gives " ORDER BY  TM1.[CompanyID] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim CurOrder As OrderAttribute
        Dim Result As String = ""
        Dim Separator As String = ""
        If (ListOrder.Count > 0) Then
            Separator = " ORDER BY "
        End If
        For Each CurOrder In ListOrder
            If (CurOrder.OrderAttributeAscending = AscendingOrder) Then
                Result = Result + Separator + " " + CurOrder.OrderAttributeString
            Else
                Result = Result + Separator + " " + CurOrder.OrderAttributeString + " DESC"
            End If
            ' After the first entry the separator becomes a comma, so ORDER BY appears only once.
            Separator = ", "
        Next CurOrder

        Return Result

    End Function


    ''' <summary>
    ''' Single-element parameter array, created on demand; its value holds the last company name
    ''' passed in, and the parameterless typed Fill and FillPage reuse it.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    Private rowxCompanies As vwCompanyByCompanyNameDataSet.xCompaniesRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_CompanyID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__CompanyIDIsNull As Boolean
    Private m__CompanyIsActiveIsNull As Boolean
    Private m_CompanyIsActive As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private AV8strComp As String 'Parameter Variable
    Private m_CompanyName As String

    Private dsDefault As DataStore

    ''' <summary>
    '''  Localization resource manager for string and culture management 
    ''' </summary> 
    Private resourceManager As System.Resources.ResourceManager

    ''' <summary>
    '''  Localization tables properties resource 
    ''' </summary> 
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 serves the COUNT query and Select2 the row query.
    ''' </summary>
    Private cmxCompaniesSelect1 As ReadWriteCommand
    Private xCompaniesSelect1 As IDataReader
    Private cmxCompaniesSelect2 As ReadWriteCommand
    Private xCompaniesSelect2 As IDataReader

    ''' <summary>
    '''  static string with attribute names 
    ''' </summary> 
    Private Shared attributeNames() As String = New String() {"TM1.[CompanyID]"}

    Public Enum Attribute
        ''' <remarks>
        ''' Maps to Column 'CompanyID' 
        ''' </remarks>
        CompanyID
    End Enum


    Sub New()
        MyBase.New()
        ' The data store targets SQL Server through the SqlClient provider with the configured
        ' connection string, and the slot name ties it to the thread's transaction slot.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xcompanies()
        ' Order is empty right after Init_order_Xcompanies, so both strings start empty; each fill
        ' rebuilds them.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region "IDataAdapter Implementation"

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The value is fixed; this setter and the MissingSchemaAction setter discard what they
            ' are given.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each read, so mappings added to it are not
            ' kept.
            Dim schema As DataTableMappingCollection = New DataTableMappingCollection
            Return schema
        End Get
    End Property

    Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the set's existing tables without querying the database; an empty set gives a
        ' zero-length array because the upper bound is -1.
        Dim schema(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(schema, 0)
        Return schema
    End Function

    ' Throw an exception if called
    Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created once with the SqlClient factory and then reused, so the object
        ' and its last value persist between calls.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = factory.CreateParameter
            param0.ParameterName = "strCompanyName"
            param0.DbType = DbType.String
            Me.fillDataParameters = New DbParameter() {param0}
        End If
        Return fillDataParameters
    End Function


    Private Sub SetFillParameters( _
                ByVal strCompanyName As String)
        If fillDataParameters Is Nothing Then
            MyClass.GetFillParameters()
        End If
        ' Index 0 is the only parameter; the parameterless typed overloads read this value back.
        fillDataParameters(0).Value = strCompanyName
    End Sub


#End Region

    'Non Standard Non Typed Fill(). To pass Paramenters. 
    Overridable Overloads Function Fill(ByVal dataSet As vwCompanyByCompanyNameDataSet _
                         , ByVal strCompanyName As String _
                               ) As Integer Implements IvwCompanyByCompanyNameDataAdapter.Fill

        ' Initialize must run first: it resets AV8strComp, so the name is assigned after it, and
        ' it may pick up the thread-slot transaction that the connection below uses.
        Call Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompanyByCompanyNameSet = dataSet
        SetFillParameters(strCompanyName)
        AV8strComp = strCompanyName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return value is the number of rows added: 3 rows before and 7 after returns 4, so
        ' rows already in the table are not counted.
        Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Cleanup disposes the data store even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xCompanies.Rows.Count - rowsBefore
    End Function  'End Fill

    Overridable Overloads Function FillPage(ByVal dataSet As vwCompanyByCompanyNameDataSet _
                                  , ByVal strCompanyName As String _
                                        , ByVal startRow As Integer _
                                        , ByVal maxRows As Integer _
                                  ) As Integer Implements IvwCompanyByCompanyNameDataAdapter.FillPage

        Call Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCompanyByCompanyNameSet = dataSet
        SetFillParameters(strCompanyName)
        AV8strComp = strCompanyName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' The function returns 0; the page's rows are found in dataSet.xCompanies.
        Return 0
    End Function  'End FillPage

    ''' <summary>
    ''' The count uses Filter and the fixed active-and-name conditions.
    ''' </summary>
    Overridable Overloads Function GetRecordCount( _
               ByVal strCompanyName As String _
                               ) As Integer Implements IvwCompanyByCompanyNameDataAdapter.GetRecordCount
        Try
            ' Unlike Fill, this path does not call Initialize, so it uses whatever transaction and
            ' filter the adapter already holds.
            SetFillParameters(strCompanyName)
            GetRecordCount = GetInternalRecordCount(strCompanyName)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount( _
               ByVal strCompanyName As String _
                               ) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same conditions as the row query in executePrivate, without the TM1 prefix, so
        ' the count matches what a full fill returns.
        Dim sMainFilter As String = " WHERE " & filterString & "  ([CompanyIsActive] = 1) AND ([CompanyName] = @strCompanyName)"
        scmdbuf = "SELECT COUNT(*) FROM [xCompanies] TM1" & sMainFilter & "  "
        cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If (cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", DbType.String, 50))
        End If
        cmxCompaniesSelect1.SetParameter(0, strCompanyName)
        cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or ErrorMask.NoRowsReturned
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()
        ' A NULL count is treated as zero.
        If (xCompaniesSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompaniesSelect1.GetInt32(0)
        End If
        xCompaniesSelect1.Close()
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' When dataSet is not a vwCompanyByCompanyNameDataSet, a new typed set is filled and merged
    ''' into it.
    ''' </summary>
    Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwCompanyByCompanyNameDataAdapter.Fill
        ' TryCast returns Nothing for any DataSet that is not the typed set, and that selects the
        ' merge path.
        vwCompanyByCompanyNameSet = TryCast(dataSet, vwCompanyByCompanyNameDataSet)
        If vwCompanyByCompanyNameSet Is Nothing Then
            vwCompanyByCompanyNameSet = New vwCompanyByCompanyNameDataSet
            ' Goes through the parameterless typed overload, which needs a company name stored by
            ' an earlier call.
            Call Fill(vwCompanyByCompanyNameSet)
            dataSet.Merge(vwCompanyByCompanyNameSet)
            ' Counts the rows in the temporary set, meaning the rows just loaded, not the rows in
            ' the merged target.
            Return vwCompanyByCompanyNameSet.xCompanies.Rows.Count
        Else
            Return Fill(vwCompanyByCompanyNameSet)
        End If
    End Function


    Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyNameDataAdapter.FillPage
        vwCompanyByCompanyNameSet = TryCast(dataSet, vwCompanyByCompanyNameDataSet)
        If vwCompanyByCompanyNameSet Is Nothing Then
            vwCompanyByCompanyNameSet = New vwCompanyByCompanyNameDataSet
            Call FillPage(vwCompanyByCompanyNameSet, startRow, maxRows)
            ' This branch has no explicit Return, so the function yields the default of 0.
            dataSet.Merge(vwCompanyByCompanyNameSet)
        Else
            Return FillPage(vwCompanyByCompanyNameSet, startRow, maxRows)
        End If
    End Function

    Overridable Overloads Function Fill(ByVal dataSet As vwCompanyByCompanyNameDataSet) As Integer Implements IvwCompanyByCompanyNameDataAdapter.Fill
        ' Reuses the name stored in the fill parameter; if no earlier call created that parameter,
        ' an ArgumentException is thrown.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Overridable Overloads Function FillPage(ByVal dataSet As vwCompanyByCompanyNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            Call FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The outer query and both subqueries of the paging branch share m_WhereString.
        m_WhereString = " WHERE " & filterString & "  (TM1.[CompanyIsActive] = 1) AND (TM1.[CompanyName] = @strCompanyName)"
        ' With an empty Order the pages follow CompanyID, because SQL Server picks undefined rows
        ' for TOP without ORDER BY.
        If Not (maxRows < 0) Then
            If orderString = "" Then orderString = " ORDER BY TM1.[CompanyID]"
            'ROWS is limited
            If startRow = 0 Then
                ' The first page is a plain TOP n: maxRows 20 gives SELECT TOP 20 ... followed by
                ' the order clause.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[CompanyID], TM1.[CompanyIsActive], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString always holds WHERE at this point, so the separator resolves to
                ' AND.
                If m_WhereString.TrimEnd(New Char() {" "c}) = "".TrimEnd(New Char() {" "c}) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                'Find the number of rows
                Dim RowsCount As Integer = GetInternalRecordCount(AV8strComp)
                ' Clamps the page to the rows available. With 12 matching rows, startRow 10 and
                ' maxRows 5: 12 < 15 but 12 >= 10, so 2. With startRow 15, 12 < 15, so 0 and no
                ' query runs.
                m_TopRowCount = IIf(RowsCount >= startRow + maxRows, maxRows, IIf(RowsCount >= startRow, RowsCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Skips rows by ID. The innermost query takes the first startRow matching IDs in
                ' order, and the middle query takes the next maxRows matching IDs that are not
                ' among them. The outer query then reloads those rows sorted the same way, so
                ' startRow 10 and maxRows 5 yields rows 11 to 15 of the ordered result.
                scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyIsActive], TM1.[CompanyName] FROM [xCompanies] TM1" & _
                          " WHERE TM1.[CompanyID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[CompanyID]  FROM [xCompanies] TM1" & m_WhereString & "" & sWhereSep & "TM1.[CompanyID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[CompanyID]  FROM [xCompanies] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            'All the ROWS
            scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyIsActive], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", DbType.String, 50))
        End If
        cmxCompaniesSelect2.SetParameter(0, AV8strComp)
        cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or ErrorMask.NoRowsReturned
        xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()
        Dim read_count As Integer = 0
        ' A maxRows of -1 never equals read_count, so the all-rows case reads until the reader is
        ' exhausted; otherwise the loop stops after maxRows rows.
        While (cmxCompaniesSelect2.HasMoreRows() AndAlso (read_count <> maxRows))
            ' The third argument of each Get call is the flag that records whether the column was
            ' NULL.
            m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
            m_CompanyIsActive = dsDefault.Db.GetBoolean(xCompaniesSelect2, 1, m__CompanyIsActiveIsNull)
            m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 2, m__CompanyNameIsNull)
            rowxCompanies = vwCompanyByCompanyNameSet.xCompanies.NewxCompaniesRow
            ' Only CompanyID is copied into the new row, and a NULL ID becomes DBNull.
            rowxCompanies("CompanyID") = IIf(m__CompanyIDIsNull, DBNull.Value, m_CompanyID)
            Call AddRowXcompanies()
            read_count = read_count + 1
            ' The result of the next Read decides whether the loop continues.
            cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read()
        End While
        xCompaniesSelect2.Close()
        ' The data store is disposed here as well as in the callers' Finally blocks.
        Call Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcompanies()
        vwCompanyByCompanyNameSet.xCompanies.AddxCompaniesRow(rowxCompanies)
        ' AcceptChanges marks the added row Unchanged, so the set does not treat loaded rows as
        ' pending inserts.
        rowxCompanies.AcceptChanges()
    End Sub

    Property Filter() As String Implements IvwCompanyByCompanyNameDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted string is inserted right after WHERE in every query, ahead of the
            ' fixed active-and-name conditions.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcompanies()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' The enum value is the array index, so CompanyID (0) gives TM1.[CompanyID].
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly)
        ' Per-fill state is reset so that values from an earlier call do not carry into this one.
        AV8strComp = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__CompanyIsActiveIsNull = False
        m_CompanyIsActive = False
        m__CompanyNameIsNull = False
        m_CompanyName = ""

        'Set Transaction to the current thread Transation that the Post Handler may have started
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The setter clears daTransactionFromSlot, so the flag is set back to True right after
            ' to mark this value as taken from the slot.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
    ''' <summary>
    ''' One ORDER BY entry: an attribute, its direction and the column expression looked up in
    ''' attributeNames.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = NordaRex.vwCompanyByCompanyNameDataAdapter.attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = NordaRex.vwCompanyByCompanyNameDataAdapter.attributeNames(OrderAttributeName)
        End Sub

    End Class

End Class
