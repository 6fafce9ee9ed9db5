Option Explicit On 
Option Strict On
Imports Deklarit.Data
Imports System.Data
Imports System.Data.Common
Imports System.Resources

''' <summary>Responsible for filling sDisposeDataSet</summary>
Public Class sDisposeDataAdapter
    Implements IDataAdapter, IsDisposeDataAdapter

    ''' <summary>
    ''' Target typed dataset for the current fill; every fill path sets it before executePrivate
    ''' runs, and AddRowEaasset adds rows to its eaAsset table.
    ''' </summary>
    Private sDisposeSet As sDisposeDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection on each fill and count; either set by the
    ''' caller through Transaction or read from the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter;
    ''' Initialize re-reads the slot only while this is True or no transaction is set, so a
    ''' caller-set transaction is kept across fills.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Filter text exactly as the caller gave it; the Filter getter returns this value unchanged.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Filter text after QueryHelper.AddFilterString, inserted as is right after " WHERE " in both
    ''' the row query and the count query; while Filter was never set it is Nothing, which VB's
    ''' &amp; operator joins as an empty string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause built from Order by GetOrderString; recomputed at the start of every fill,
    ''' and replaced by AssetID ordering inside executePrivate only when paging with an empty Order.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items behind the Order property; it must not be Nothing when a fill
    ''' runs, because GetOrderString reads its Count.
    ''' </summary>
    Private orderArray As ArrayList
    ''' <summary>
    ''' Lazily created holders for the eight filter values, at the positions listed before
    ''' GetFillParameters; no command here uses them, since the SQL commands build their own
    ''' parameters.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Row being built for the current reader record; created in the read loop and then handed to
    ''' AddRowEaasset.
    ''' </summary>
    Private roweaAsset As sDisposeDataSet.eaAssetRow
    ''' <summary>
    ''' Total matching rows from the count query; executePrivate uses it to size a page that does
    ''' not start at row zero.
    ''' </summary>
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the current page can hold; zero ends executePrivate before the row query is
    ''' built.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' This field and those through m_LocationName hold the values of the current reader record;
    ''' each is paired with an IsNull flag that is passed to the Db getter and later chooses between
    ''' DBNull and the value.
    ''' </summary>
    Private m_AssetID As Int64
    Private m_LocationID As Int64
    Private m_SiteID As Int64
    Private m_DepartmentID As Int64
    Private m_ConditionID As Int64
    Private m_AssetTypeID As Int64
    Private m_AssetCategoryID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private AV15boolIs As Boolean
    Private m__AssetIDIsNull As Boolean
    Private m__AssetNoIsNull As Boolean
    Private m__AssetTypeDescriptionIsNull As Boolean
    Private m__SiteDescriptionIsNull As Boolean
    Private m__LocationDescriptionIsNull As Boolean
    Private m__ConditionDescriptionIsNull As Boolean
    Private m__DepartmentNameIsNull As Boolean
    Private m__AssetCategoryDescriptionIsNull As Boolean
    Private m__AssetIsDisposedIsNull As Boolean
    Private m_AssetIsDisposed As Boolean
    Private m__AssetIsCheckedOutIsNull As Boolean
    Private m_AssetIsCheckedOut As Boolean
    Private m__LocationIDIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    Private m__DepartmentIDIsNull As Boolean
    Private m__ConditionIDIsNull As Boolean
    Private m__AssetTypeIDIsNull As Boolean
    Private m__AssetCategoryIDIsNull As Boolean
    Private m__AssetSerialNoIsNull As Boolean
    Private m__SiteNameIsNull As Boolean
    Private m__LocationNameIsNull As Boolean
    ''' <summary>
    ''' AV8 to AV14 keep the current call's search strings, so executePrivate can bind them and hand
    ''' them to the count query without the caller's arguments.
    ''' </summary>
    Private AV8strLoca As String
    Private AV9strSite As String
    Private AV10strCon As String
    Private AV11strSer As String
    Private AV12strDep As String
    Private AV13strCat As String
    Private AV14strAss As String
    ''' <summary>
    ''' The lV fields hold the padded forms of the search strings, which are the values actually
    ''' bound to the LIKE parameters.
    ''' </summary>
    Private lV14strAss As String
    Private lV8strLoca As String
    Private lV9strSite As String
    Private lV10strCon As String
    Private lV11strSer As String
    Private lV12strDep As String
    Private lV13strCat As String
    Private m_AssetNo As String
    Private m_AssetTypeDescription As String
    Private m_SiteDescription As String
    Private m_LocationDescription As String
    Private m_ConditionDescription As String
    Private m_DepartmentName As String
    Private m_AssetCategoryDescription As String
    Private m_AssetSerialNo As String
    Private m_SiteName As String
    Private m_LocationName As String
    ''' <summary>
    ''' Data store created once in the constructor; it supplies connections and command parameters
    ''' and is disposed by Cleanup after every fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    ''' <summary>
    ''' Connection for the current call, fetched with daCurrentTransaction so that the queries run
    ''' inside that transaction when one exists.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT(*) query that GetInternalRecordCount builds.
    ''' </summary>
    Private cmeaAssetSelect1 As ReadWriteCommand
    Private eaAssetSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the row query that executePrivate builds.
    ''' </summary>
    Private cmeaAssetSelect2 As ReadWriteCommand
    Private eaAssetSelect2 As IDataReader
    ''' <summary>
    ''' Columns Order may sort by; each value is used as an index into attributeNames.
    ''' </summary>
    Public Enum Attribute
        AssetID
        AssetNo
        AssetTypeDescription
        SiteDescription
        LocationDescription
        ConditionDescription
        DepartmentName
        AssetCategoryDescription
        AssetIsDisposed
        AssetIsCheckedOut
    End Enum
    ''' <summary>
    ''' SQL column text for each Attribute value, in enum order; it must stay aligned with Attribute
    ''' because OrderAttribute and GetAttributeName index it by the enum value, and its TM1 and T2
    ''' to T7 aliases are those of the joins in the queries.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[AssetID]", _
        "TM1.[AssetNo]", _
        "T6.[AssetTypeDescription]", _
        "T3.[SiteDescription]", _
        "T2.[LocationDescription]", _
        "T5.[ConditionDescription]", _
        "T4.[DepartmentName]", _
        "T7.[AssetCategoryDescription]", _
        "TM1.[AssetIsDisposed]", _
        "TM1.[AssetIsCheckedOut]"}
    ''' <summary>
    ''' One sort key for Order: the column, its direction, and the SQL text looked up from
    ''' attributeNames when the key is constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' With no direction given, the key sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class


    ''' <summary>
    ''' Order starts empty, so orderString is "" and Fill returns rows in whatever order SQL Server
    ''' returns until Order is set. Pages then follow AssetID.
    ''' </summary>
    Public Sub New()
        ' The store is bound to the SQL Server 2005 handler, the SqlClient provider and the
        ' configured connection string, plus the transaction slot name that Initialize also reads.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Order has to exist before the first GetOrderString call, which reads its Count.
        Init_order_Eaasset()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    ''' <summary>
    ''' Setting a transaction marks it as caller-owned, so Initialize will not replace it from the
    ''' thread slot; setting Nothing lets Initialize read the slot again on the next fill.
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

    ''' <summary>Order attributes for adapter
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
    ''' Items whose direction equals AscendingOrder are written plain and the others get DESC, so
    ''' passing False flips every key. Example: AssetNo ascending then AssetID descending gives "
    ''' ORDER BY  TM1.[AssetNo],  TM1.[AssetID] DESC" for True and " ORDER BY  TM1.[AssetNo] DESC,
    ''' TM1.[AssetID]" for False. An empty list gives "", and each item must be an OrderAttribute or
    ''' the loop throws.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ord As OrderAttribute
        Dim result As String = ""
        Dim sComma As String = ""
        ' The keyword is added only when at least one key exists; after the first key, sComma
        ' becomes the separator between keys.
        If ListOrder.Count > 0 Then
            sComma = " ORDER BY "
        End If
        For Each ord In ListOrder
            If ord.OrderAttributeAscending = AscendingOrder Then
                result = result & sComma & " " & ord.OrderAttributeString
            Else
                result = result & sComma & " " & ord.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next
        Return result
    End Function


    ''' <summary>Not supported method
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so this getter always reports Passthrough.
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>Not supported method
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' The setter discards its value, so this getter always reports Ignore.
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each read, so mappings added to it are not
            ' kept, and no fill in this class consults them.
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>Not supported method
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' One slot per existing table; with zero tables the upper bound is -1 and the array is
        ' empty. schemaType is not used, and the dataset's tables are returned as they are.
        Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>Not supported method. DataSet can be changed outside
    '''  of adapter scope. Use DataSet.GetChanges and work with result.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' Every update is refused; this adapter only reads.
        Throw New System.InvalidOperationException
    End Function

    ' *************************************************************************
    ' Use these functions to set the parameters for the Fill method.
    ' You can either let this class fill up the parameter list for you,
    ' or you can do it manually.
    ' #   FillParameter
    ' 0   @strLocationName
    ' 1   @strSiteName
    ' 2   @strConditionDescription
    ' 3   @strSerialNo
    ' 4   @strDepartmentName
    ' 5   @strCategoryDescription
    ' 6   @strAssetNo
    ' 7   @boolIsDisposed
    ' *************************************************************************

    ''' <summary>Returns the DbParameters that the Fill method
    ''' will use to fill the DataSet.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The array is created on the first call and then reused, so values set on the returned
        ' parameters stay in place; the Fill and FillPage overloads that take no filter values
        ' read them back.
        If fillDataParameters Is Nothing Then

            'Create initial set of fill parameters
            Dim fact As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            'Parameters that correspond to WHERE clause of sql
            Dim param0 As DbParameter = fact.CreateParameter()
            param0.ParameterName = "strLocationName"
            param0.DbType = DbType.AnsiString
            Dim param1 As DbParameter = fact.CreateParameter()
            param1.ParameterName = "strSiteName"
            param1.DbType = DbType.AnsiString
            Dim param2 As DbParameter = fact.CreateParameter()
            param2.ParameterName = "strConditionDescription"
            param2.DbType = DbType.AnsiString
            Dim param3 As DbParameter = fact.CreateParameter()
            param3.ParameterName = "strSerialNo"
            param3.DbType = DbType.AnsiString
            Dim param4 As DbParameter = fact.CreateParameter()
            param4.ParameterName = "strDepartmentName"
            param4.DbType = DbType.AnsiString
            Dim param5 As DbParameter = fact.CreateParameter()
            param5.ParameterName = "strCategoryDescription"
            param5.DbType = DbType.AnsiString
            Dim param6 As DbParameter = fact.CreateParameter()
            param6.ParameterName = "strAssetNo"
            param6.DbType = DbType.AnsiString
            Dim param7 As DbParameter = fact.CreateParameter()
            param7.ParameterName = "boolIsDisposed"
            param7.DbType = DbType.Boolean

            ' Positions 0 to 7 follow the parameter table before GetFillParameters;
            ' SetFillParameters and the parameterless Fill overloads depend on these positions,
            ' which differ from the order the SQL commands bind, where AssetNo comes first.
            fillDataParameters = New DbParameter() _
                {param0, param1, param2, param3, param4, param5, param6, param7}

        End If
        Return fillDataParameters
    End Function

    ''' <summary>Method to set fill parameters
    ''' </summary>
    Private Sub SetFillParameters(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean)

        'Create and/or size parameters list
        If fillDataParameters Is Nothing Then
            ' Creates the array so that the indexed writes below have targets.
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strLocationName
        fillDataParameters(1).Value = strSiteName
        fillDataParameters(2).Value = strConditionDescription
        fillDataParameters(3).Value = strSerialNo
        fillDataParameters(4).Value = strDepartmentName
        fillDataParameters(5).Value = strCategoryDescription
        fillDataParameters(6).Value = strAssetNo
        fillDataParameters(7).Value = boolIsDisposed
    End Sub

    ' *************************************************************************
    ' Use these functions to actually fill the DataSet.
    ' You can either use the Fill command without the fill parameters and set
    ' the parameters manually, or have the parameters set for you.

    ''' <summary>Performs fill operation for sDisposeDataSet
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As sDisposeDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer Implements IsDisposeDataAdapter.Fill

        ' Initialize resets the per-call fields and resolves the transaction before the connection
        ' is fetched with it; swapping these two steps would open the connection on the
        ' transaction left from the previous call.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        sDisposeSet = dataSet
        ' The values are also stored in fillDataParameters, so a later parameterless Fill repeats
        ' this same search.
        SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)


        ' Transfer parameters to variables
        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strCon = strConditionDescription
        AV11strSer = strSerialNo
        AV12strDep = strDepartmentName
        AV13strCat = strCategoryDescription
        AV14strAss = strAssetNo
        AV15boolIs = boolIsDisposed
        ' The ORDER BY text is rebuilt here, so changes made to Order after construction take
        ' effect on this call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return value counts only rows added by this call: with 3 rows already in eaAsset and
        ' 8 afterward, Fill returns 5.
        Dim rowsBefore As Integer = dataSet.eaAsset.Rows.Count
        Try
           ' startRow 0 with maxRows -1 selects the unpaged query, and the read loop runs until
           ' the reader ends because its row counter never equals -1.
           executePrivate(0, -1)
        Finally
            ' The Finally disposes the data store even when the query throws.
            Cleanup()
        End Try
        Return dataSet.eaAsset.Rows.Count - rowsBefore
    End Function

    ''' <summary>Performs fill page operation for sDisposeDataSet.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As sDisposeDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsDisposeDataAdapter.FillPage
        ' Same sequence as the full Fill, except that executePrivate receives the page bounds.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        sDisposeSet = dataSet
        SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)

        ' Transfer parameters to variables
        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strCon = strConditionDescription
        AV11strSer = strSerialNo
        AV12strDep = strDepartmentName
        AV13strCat = strCategoryDescription
        AV14strAss = strAssetNo
        AV15boolIs = boolIsDisposed
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' A negative maxRows behaves like a full fill, startRow 0 uses a single TOP query, and
            ' any later start uses the nested query preceded by a count.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        ' Always returns 0; the rows loaded by the page are found in dataSet.eaAsset.
        Return 0
    End Function

    ' *************************************************************************

    ''' <summary>This method may be used to get number of records in dataset
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer Implements IsDisposeDataAdapter.GetRecordCount
        Try
            ' This path does not call Initialize, so the count runs on whichever transaction was
            ' last set or read from the slot.
            SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)
            Return GetInternalRecordCount(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Builds SELECT COUNT(*) over the same six inner joins as the row query, so an asset lacking
    ''' any joined record is left out of both the count and the fill; executePrivate calls this to
    ''' size later pages.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The same Filter text, conditions and TM1 alias as executePrivate.
        Dim strwhere As String = _
        " WHERE " & filterString & "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%')" & _
        " AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (T5.[ConditionDescription] like '%' + @strConditionDescription + '%')" & _
        " AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%')" & _
        " AND (T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (TM1.[AssetIsDisposed] = @boolIsDisposed)"


        scmdbuf = _
                "SELECT COUNT(*)" & _
            " FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
             " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
             " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
             " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
             " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
             " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & strwhere & "  "
        cmeaAssetSelect1 = _
            connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none; they are bound by position below,
        ' so the order of these Add calls must match the SetParameter indices, with @strAssetNo at
        ' 0 and @boolIsDisposed at 7.
        If cmeaAssetSelect1.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strConditionDescription", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsDisposed", DbType.Boolean))
        End If
        ' Each search string goes through StringUtil.RTrim and PadRight with width 50 and % before
        ' binding, and the SQL wraps the bound value in % on both sides, so the LIKE tests whether
        ' the column contains the text; an empty search matches any non-null value, while a NULL
        ' column never matches.
        lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strAssetNo), 50, "%")
        lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strLocationName), 50, "%")
        lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSiteName), 50, "%")
        lV10strCon = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strConditionDescription), 50, "%")
        lV11strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSerialNo), 50, "%")
        lV12strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDepartmentName), 50, "%")
        lV13strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCategoryDescription), 50, "%")
        cmeaAssetSelect1.SetParameter(0, lV14strAss)
        cmeaAssetSelect1.SetParameter(1, lV8strLoca)
        cmeaAssetSelect1.SetParameter(2, lV9strSite)
        cmeaAssetSelect1.SetParameter(3, lV10strCon)
        cmeaAssetSelect1.SetParameter(4, lV11strSer)
        cmeaAssetSelect1.SetParameter(5, lV12strDep)
        cmeaAssetSelect1.SetParameter(6, lV13strCat)
        ' The disposed flag is compared with = rather than LIKE, so only rows whose
        ' AssetIsDisposed equals the argument are counted, and a NULL flag never matches.
        cmeaAssetSelect1.SetParameter(7, boolIsDisposed)
        cmeaAssetSelect1.ErrorMask = cmeaAssetSelect1.ErrorMask Or ErrorMask.IgnoreEmptyDataSet

        eaAssetSelect1 = cmeaAssetSelect1.FetchData()
        ' A DBNull count is taken as zero; otherwise the first column is read as an Int32.
        If eaAssetSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = eaAssetSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning, because executePrivate opens its row reader on
        ' the same connection right after the count.
        eaAssetSelect1.Close()
        Return m_RecordCount

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IsDisposeDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet gets a fresh typed set, which is
        ' filled and then merged in, and the return value is that temporary set's eaAsset row
        ' count. Both paths need filter values already stored in fillDataParameters.
        sDisposeSet = TryCast(dataSet, sDisposeDataSet)
        If Not sDisposeSet Is Nothing Then
            Return Fill(sDisposeSet)
        Else
            sDisposeSet = New sDisposeDataSet()
            
            Fill(sDisposeSet)
            dataSet.Merge(sDisposeSet)
            Return sDisposeSet.eaAsset.Rows.Count
        End If
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsDisposeDataAdapter.FillPage
        ' Same split as the untyped Fill: a typed dataset is paged directly, while any other
        ' DataSet receives the page through a temporary typed set and Merge, and this path returns
        ' 0.
        sDisposeSet = TryCast(dataSet, sDisposeDataSet)
        If Not sDisposeSet Is Nothing Then
            Return FillPage(sDisposeSet, startRow, maxRows)
        Else
            sDisposeSet = New sDisposeDataSet()

            FillPage(sDisposeSet, startRow, maxRows)
            dataSet.Merge(sDisposeSet)
            Return 0
        End If
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As sDisposeDataSet) As Integer Implements IsDisposeDataAdapter.Fill
        ' The stored values are turned back into arguments with ToString, and position 7 must read
        ' as True or False for Boolean.Parse. Without an earlier GetFillParameters or
        ' SetFillParameters the array is Nothing and ArgumentException is thrown, and a parameter
        ' whose Value is still Nothing makes ToString throw.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString, fillDataParameters(4).Value.ToString, fillDataParameters(5).Value.ToString, fillDataParameters(6).Value.ToString, Boolean.Parse(fillDataParameters(7).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>Performs fill page for sDisposeDataSet
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As sDisposeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsDisposeDataAdapter.FillPage
        ' Same rules as the parameterless Fill: stored values are read back with ToString, and a
        ' missing array raises ArgumentException.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString, fillDataParameters(4).Value.ToString, fillDataParameters(5).Value.ToString, fillDataParameters(6).Value.ToString, Boolean.Parse(fillDataParameters(7).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If

        Return 0
    End Function

    ''' <summary>Performs executePrivate operation for sDisposeDataSet
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Rebuilt on every call; the fixed conditions follow filterString directly, and the search
        ' values reach the SQL only through the @ parameters.
        m_WhereString = " WHERE " & filterString & "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%')" & _
        " AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (T5.[ConditionDescription] like '%' + @strConditionDescription + '%')" & _
        " AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%')" & _
        " AND (T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (TM1.[AssetIsDisposed] = @boolIsDisposed)"
        If maxRows >= 0 Then
            ' The AssetID default fills only an empty orderString, and the field keeps it until
            ' the next fill recomputes it from Order.
            If orderString = "" Then orderString = " ORDER BY TM1.[AssetID]"
            ' The first page needs neither the count nor the NOT IN exclusion: a single TOP query
            ' with the WHERE and ORDER BY is enough.
            If startRow = 0 Then
                scmdbuf = _
                    "SELECT TOP " & maxRows.ToString & "  TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
                     " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
                     " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
                     " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
                     " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
                     " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString always starts with " WHERE " at this point, so the comparison
                ' never matches and sWhereSep is " AND ", which joins the NOT IN test to the fixed
                ' conditions.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count query is built from the same Filter text and fixed conditions.
                m_RecordCount = GetInternalRecordCount(AV8strLoca, AV9strSite, AV10strCon, AV11strSer, AV12strDep, AV13strCat, AV14strAss, AV15boolIs)
                ' Rows that fit in the page. With 25 matching rows and maxRows 10, startRow 10
                ' gives 10, startRow 20 gives 5 (25 - 20), and startRow 30 gives 0.
                m_TopRowCount = CInt(IIf(m_RecordCount >= startRow + maxRows, maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0)))
                ' An empty page skips the row query entirely; the caller's Finally still runs
                ' Cleanup.
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Paging is done with nested TOP queries. The innermost query picks the first
                ' startRow AssetIDs in order. The middle query takes the next maxRows AssetIDs
                ' that are not among them. The outer query loads the full rows for those IDs and
                ' sorts them again. Page edges only hold steady when Order gives a total order.
                ' With an empty Order they follow AssetID, because TOP without ORDER BY may
                ' return any rows.
                scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
                     " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
                     " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
                     " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
                     " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
                     " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                     " WHERE TM1.[AssetID] IN ( SELECT TOP " & maxRows.ToString & _
                     " TM1.[AssetID] " & _
                     " FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
                     " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
                     " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
                     " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
                     " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
                     " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                     m_WhereString & "" & _
                     sWhereSep & "TM1.[AssetID] NOT IN ( SELECT TOP " & startRow.ToString & _
                     " TM1.[AssetID] " & _
                     " FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
                     " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
                     " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
                     " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
                     " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
                     " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                     m_WhereString & "" & orderString & "" & _
                     ")" & orderString & _
                     ")" & orderString & ""
            End If
        Else
            ' Unpaged query returning every matching row in orderString order, which may be empty
            ' here because the AssetID default applies only when paging.
            scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" & _
                     " INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID])" & _
                     " INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID])" & _
                     " INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID])" & _
                     " INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID])" & _
                     " INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & m_WhereString & "" & orderString & " "
        End If
        ' One parameter set serves all three query shapes; SQL Server lets a named parameter
        ' appear in several subqueries, so each @ name is bound once even in the nested page
        ' query.
        cmeaAssetSelect2 = _
            connDefault.GetCommand(scmdbuf, False)
        ' Same add-once rule and positional order as the count command, so index 0 is @strAssetNo
        ' and index 7 is @boolIsDisposed.
        If cmeaAssetSelect2.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strConditionDescription", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsDisposed", DbType.Boolean))
        End If
        ' The padding is recomputed from the AV fields, which are the same values the paged count
        ' query received, so the rows and the count see identical filters.
        lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV14strAss), 50, "%")
        lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strLoca), 50, "%")
        lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strSite), 50, "%")
        lV10strCon = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strCon), 50, "%")
        lV11strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV11strSer), 50, "%")
        lV12strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV12strDep), 50, "%")
        lV13strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV13strCat), 50, "%")
        cmeaAssetSelect2.SetParameter(0, lV14strAss)
        cmeaAssetSelect2.SetParameter(1, lV8strLoca)
        cmeaAssetSelect2.SetParameter(2, lV9strSite)
        cmeaAssetSelect2.SetParameter(3, lV10strCon)
        cmeaAssetSelect2.SetParameter(4, lV11strSer)
        cmeaAssetSelect2.SetParameter(5, lV12strDep)
        cmeaAssetSelect2.SetParameter(6, lV13strCat)
        cmeaAssetSelect2.SetParameter(7, AV15boolIs)
        cmeaAssetSelect2.ErrorMask = cmeaAssetSelect2.ErrorMask Or ErrorMask.IgnoreEmptyDataSet

        eaAssetSelect2 = cmeaAssetSelect2.FetchData()
        Dim RowCount As Integer = 0
        ' Reads until the reader is exhausted or maxRows rows have been added; with maxRows -1 the
        ' counter never matches, so only the reader ends the loop, and HasMoreRows is refreshed
        ' from Read at the end of each pass.
        Do While cmeaAssetSelect2.HasMoreRows AndAlso (RowCount <> maxRows)
            ' Each column is read by its position in the SELECT list, from 0 for AssetID to 18 for
            ' LocationName, so reordering the selected columns means changing these indexes too.
            m_AssetID = dsDefault.Db.GetInt64(eaAssetSelect2, 0, m__AssetIDIsNull)
            m_AssetNo = dsDefault.Db.GetString(eaAssetSelect2, 1, m__AssetNoIsNull)
            m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)
            m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)
            m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)
            m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)
            m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)
            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)
            m_AssetIsDisposed = dsDefault.Db.GetBoolean(eaAssetSelect2, 8, m__AssetIsDisposedIsNull)
            m_AssetIsCheckedOut = dsDefault.Db.GetBoolean(eaAssetSelect2, 9, m__AssetIsCheckedOutIsNull)
            m_LocationID = dsDefault.Db.GetInt64(eaAssetSelect2, 10, m__LocationIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__SiteIDIsNull)
            m_DepartmentID = dsDefault.Db.GetInt64(eaAssetSelect2, 12, m__DepartmentIDIsNull)
            m_ConditionID = dsDefault.Db.GetInt64(eaAssetSelect2, 13, m__ConditionIDIsNull)
            m_AssetTypeID = dsDefault.Db.GetInt64(eaAssetSelect2, 14, m__AssetTypeIDIsNull)
            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__AssetCategoryIDIsNull)
            m_AssetSerialNo = dsDefault.Db.GetString(eaAssetSelect2, 16, m__AssetSerialNoIsNull)
            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 17, m__SiteNameIsNull)
            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__LocationNameIsNull)
            m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)
            m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__SiteIDIsNull)
            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__LocationNameIsNull)
            m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)
            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 17, m__SiteNameIsNull)
            m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)
            m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)
            m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)
            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__AssetCategoryIDIsNull)
            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)


            ' A new row is built for each record; each IIf stores DBNull when the matching IsNull
            ' flag is set and the read value otherwise.
            roweaAsset = sDisposeSet.eaAsset.NeweaAssetRow
            roweaAsset("AssetID") = IIf(m__AssetIDIsNull, Convert.DBNull, m_AssetID)
            roweaAsset("AssetNo") = IIf(m__AssetNoIsNull, Convert.DBNull, m_AssetNo)
            roweaAsset("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, Convert.DBNull, m_AssetTypeDescription)
            roweaAsset("SiteDescription") = _
                IIf(m__SiteDescriptionIsNull, Convert.DBNull, m_SiteDescription)
            roweaAsset("LocationDescription") = IIf(m__LocationDescriptionIsNull, Convert.DBNull, m_LocationDescription)
            roweaAsset("ConditionDescription") = IIf(m__ConditionDescriptionIsNull, Convert.DBNull, m_ConditionDescription)
            roweaAsset("DepartmentName") = IIf(m__DepartmentNameIsNull, Convert.DBNull, m_DepartmentName)
            roweaAsset("AssetCategoryDescription") = IIf(m__AssetCategoryDescriptionIsNull, Convert.DBNull, m_AssetCategoryDescription)
            roweaAsset("AssetIsDisposed") = IIf(m__AssetIsDisposedIsNull, Convert.DBNull, m_AssetIsDisposed)
            roweaAsset("AssetIsCheckedOut") = IIf(m__AssetIsCheckedOutIsNull, Convert.DBNull, m_AssetIsCheckedOut)
            ' The row is added to the target table and its changes accepted in one step.
            AddRowEaasset()
            RowCount += 1
            cmeaAssetSelect2.HasMoreRows = eaAssetSelect2.Read
        Loop
        ' The reader is closed before the data store is disposed.
        eaAssetSelect2.Close()
        Cleanup()

    End Sub

    ''' <summary>To do cleanup and disposing
    ''' </summary>
    Protected Sub Cleanup()
        ' Disposes the data store shared by every fill and count; each fill path and
        ' GetRecordCount reach this in a Finally.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowEaasset()
        sDisposeSet.eaAsset.AddeaAssetRow(roweaAsset)
        ' AcceptChanges marks the row Unchanged, so loaded rows do not appear in
        ' DataSet.GetChanges and are not treated as additions when the dataset's changes are
        ' saved.
        roweaAsset.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IsDisposeDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is rebuilt at once, and the new text applies to every later fill and
            ' count until Filter is set again.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Eaasset()
        ' Order starts as an empty list, which GetOrderString turns into an empty clause.
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Gives the same column text that OrderAttribute stores, indexed by the enum value in the
        ' same way.
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-call field to its empty value so nothing from a previous fill carries into
    ''' the next one, then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8strLoca = ""
        AV9strSite = ""
        AV10strCon = ""
        AV11strSer = ""
        AV12strDep = ""
        AV13strCat = ""
        AV14strAss = ""
        AV15boolIs = False
        scmdbuf = ""
        m_WhereString = ""
        lV14strAss = ""
        lV8strLoca = ""
        lV9strSite = ""
        lV10strCon = ""
        lV11strSer = ""
        lV12strDep = ""
        lV13strCat = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__AssetIDIsNull = False
        m_AssetID = 0
        m__AssetNoIsNull = False
        m_AssetNo = ""
        m__AssetTypeDescriptionIsNull = False
        m_AssetTypeDescription = ""
        m__SiteDescriptionIsNull = False
        m_SiteDescription = ""
        m__LocationDescriptionIsNull = False
        m_LocationDescription = ""
        m__ConditionDescriptionIsNull = False
        m_ConditionDescription = ""
        m__DepartmentNameIsNull = False
        m_DepartmentName = ""
        m__AssetCategoryDescriptionIsNull = False
        m_AssetCategoryDescription = ""
        m__AssetIsDisposedIsNull = False
        m_AssetIsDisposed = False
        m__AssetIsCheckedOutIsNull = False
        m_AssetIsCheckedOut = False
        m__LocationIDIsNull = False
        m_LocationID = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__DepartmentIDIsNull = False
        m_DepartmentID = 0
        m__ConditionIDIsNull = False
        m_ConditionID = 0
        m__AssetTypeIDIsNull = False
        m_AssetTypeID = 0
        m__AssetCategoryIDIsNull = False
        m_AssetCategoryID = 0
        m__AssetSerialNoIsNull = False
        m_AssetSerialNo = ""
        m__SiteNameIsNull = False
        m_SiteName = ""
        m__LocationNameIsNull = False
        m_LocationName = ""

        ' The slot is read again on every fill while the current transaction came from it, so a
        ' new transaction placed in the slot is picked up, while one set by the caller is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            'We depend in this adapter on shared Transaction
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Assigning through the Transaction setter clears this flag, so it must be set after
            ' that assignment; otherwise the next fill would treat the slot value as caller-owned
            ' and stop reading the slot.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
