' Loads a read-only, filtered list of assets into the eaAsset table of an sMoveDataSet from SQL
' Server, joining each asset to its location, site, department, condition, type and category.
' Callers pass seven search strings, each matched as a substring of one joined column, plus
' optional raw Filter text and an Order list of OrderAttribute entries. Each Fill or FillPage call
' runs Initialize, stores and binds the criteria, and rebuilds the ORDER BY text before calling
' executePrivate, which builds and runs the SELECT and copies each row into the data set. A page
' that does not start at row 0 first asks GetInternalRecordCount for the total. All query state
' lives in instance fields that each call resets and overwrites, so calls on one instance must not
' overlap.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Implements the standard IDataAdapter members plus the typed IsMoveDataAdapter overloads. The
''' typed Fill and FillPage overloads that take seven strings do the real work, and the other
''' overloads route to them.
''' </summary>
Public Class sMoveDataAdapter
    Implements System.Data.IDataAdapter, IsMoveDataAdapter

    ''' <summary>
    ''' Column choices for OrderAttribute. Each member's integer value indexes attributeNames, so
    ''' adding or reordering members needs the matching change in that array.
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
    ''' One ORDER BY entry: the enum choice, its direction and the aliased column text that
    ''' GetOrderString writes out.
    ''' </summary>
    Public Class OrderAttribute
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Resolves the column text once, at construction. For example,
            ' Attribute.SiteDescription (value 3) becomes T3.[SiteDescription].
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' Without a direction argument the entry sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    Private sMoveSet As sMoveDataSet
    ''' <summary>
    ''' This transaction is passed to GetReadWriteConnection before every query.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread data slot in Initialize rather than
    ''' from the Transaction setter. Initialize refreshes only a transaction that is missing or that
    ''' came from the slot.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment marks the transaction as set by the caller, so Initialize
            ' keeps it instead of reading the thread slot again.
            daTransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Public Property Filter() As String Implements IsMoveDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is spliced verbatim between " WHERE " and the first LIKE condition in
            ' both the count query and the select, as SQL text rather than as a parameter. Until
            ' Filter is set it is Nothing, which VB string concatenation treats as empty.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Holds OrderAttribute entries. GetOrderString reads Count from this list, so it must not be
    ''' Nothing; the constructor starts it as an empty list.
    ''' </summary>
    Private orderArray As System.Collections.ArrayList

    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilt from Order on every Fill and FillPage call, so changes made to Order take effect on
    ''' the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Builds an ORDER BY clause from the list. With AssetNo ascending and DepartmentName
    ''' descending, passing True gives " ORDER BY  TM1.[AssetNo],  T4.[DepartmentName] DESC", and
    ''' passing False gives " ORDER BY  TM1.[AssetNo] DESC,  T4.[DepartmentName]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim s As String
        Dim NextOrderAttribute As OrderAttribute
        Dim strBegin As String
        Dim fgHasOrder As Boolean

        s = ""
        strBegin = ""
        ' An empty list gives an empty string. When paging, executePrivate replaces that empty
        ' string with an AssetID order.
        fgHasOrder = ListOrder.Count > 0

        If fgHasOrder Then strBegin = " ORDER BY "

        For Each NextOrderAttribute In ListOrder
            ' Direction is relative. An entry is written plain when its flag equals AscendingOrder
            ' and with DESC otherwise, so passing False flips every entry.
            If NextOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                s = s & strBegin & " " & NextOrderAttribute.OrderAttributeString
            Else
                s = s & strBegin & " " & NextOrderAttribute.OrderAttributeString & " DESC"
            End If
            ' Every entry after the first is separated by a comma.
            strBegin = ", "
        Next

        Return s
    End Function

    ''' <summary>
    ''' Seven criteria parameters, in the order SetFillParameters writes them: location, site,
    ''' serial number, department, category, asset number, asset type. The query commands declare
    ''' their parameters in a different order.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter discards the value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Returns a new, empty collection on every call, so mappings added through it are not
            ' kept and play no part in filling.
            Dim collection As New System.Data.Common.DataTableMappingCollection()
            Return collection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the data set without contacting the database. schemaType is
    ''' not read.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim arr(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(arr, 0)
        Return arr
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Update always throws. Loaded rows are accepted as unchanged, and the adapter has no
        ' write path.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array is built once and cached. Later calls return the same array, whose Values
        ' SetFillParameters overwrites.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory
            ' The factory comes from the SqlClient provider name. These parameters are never added
            ' to a command; they only hold criteria values between calls.
            factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim strLocationNameParam1 As System.Data.Common.DbParameter = factory.CreateParameter()
            strLocationNameParam1.ParameterName = "strLocationName"
            strLocationNameParam1.DbType = DbType.AnsiString
            Dim strSiteNameParam2 As System.Data.Common.DbParameter = factory.CreateParameter()
            strSiteNameParam2.ParameterName = "strSiteName"
            strSiteNameParam2.DbType = DbType.AnsiString
            Dim strSerialNoParam3 As System.Data.Common.DbParameter = factory.CreateParameter()
            strSerialNoParam3.ParameterName = "strSerialNo"
            strSerialNoParam3.DbType = DbType.AnsiString
            Dim strDepartmentNameParam4 As System.Data.Common.DbParameter = factory.CreateParameter()
            strDepartmentNameParam4.ParameterName = "strDepartmentName"
            strDepartmentNameParam4.DbType = DbType.AnsiString
            Dim strCategoryDescriptionParam5 As System.Data.Common.DbParameter = factory.CreateParameter()
            strCategoryDescriptionParam5.ParameterName = "strCategoryDescription"
            strCategoryDescriptionParam5.DbType = DbType.AnsiString
            Dim strAssetNoParam6 As System.Data.Common.DbParameter = factory.CreateParameter()
            strAssetNoParam6.ParameterName = "strAssetNo"
            strAssetNoParam6.DbType = DbType.AnsiString
            Dim strAssetTypeDescriptionParam7 As System.Data.Common.DbParameter = factory.CreateParameter()
            strAssetTypeDescriptionParam7.ParameterName = "strAssetTypeDescription"
            strAssetTypeDescriptionParam7.DbType = DbType.AnsiString

            fillDataParameters = New System.Data.Common.DbParameter() {strLocationNameParam1, strSiteNameParam2, strSerialNoParam3, strDepartmentNameParam4, strCategoryDescriptionParam5, strAssetNoParam6, strAssetTypeDescriptionParam7}
        End If

        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String)
        ' Creates the array on first use, so the indexed writes below always have seven slots.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' These indexes follow the array built in GetFillParameters, not the parameter order of
        ' the queries.
        fillDataParameters(0).Value = strLocationName
        fillDataParameters(1).Value = strSiteName
        fillDataParameters(2).Value = strSerialNo
        fillDataParameters(3).Value = strDepartmentName
        fillDataParameters(4).Value = strCategoryDescription
        fillDataParameters(5).Value = strAssetNo
        fillDataParameters(6).Value = strAssetTypeDescription
    End Sub

    Public Overridable Function Fill(ByVal dataSet As sMoveDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As Integer Implements IsMoveDataAdapter.Fill
        ' Initialize resets all query state and settles the transaction, which must happen before
        ' the connection is requested with that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        sMoveSet = dataSet
        ' Storing the criteria lets the Fill overloads that take only a data set repeat this
        ' search later.
        SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription)

        ' executePrivate binds the AV fields. They must be set after Initialize, because
        ' Initialize blanks them.
        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strSer = strSerialNo
        AV11strDep = strDepartmentName
        AV12strCat = strCategoryDescription
        AV13strAss = strAssetNo
        AV14strAss = strAssetTypeDescription

        ' Order is read again here, so any entries added since the last call apply to this one.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        ' Fill returns only the rows this call added. With 3 rows already present and 10
        ' afterwards, it returns 7. Existing rows are kept, not cleared.
        Dim rowsBefore As Integer = dataSet.eaAsset.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select the unpaged branch of executePrivate. rowIndex
            ' never equals -1 there, so every matching row is read.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, and disposes dsDefault.
            Cleanup()
        End Try

        Fill = dataSet.eaAsset.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Works like Fill but passes startRow and maxRows through. It returns 0 rather than a row
    ''' count, so callers count rows from the data set or use GetRecordCount.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As sMoveDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsMoveDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        sMoveSet = dataSet
        SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription)

        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strSer = strSerialNo
        AV11strDep = strDepartmentName
        AV12strCat = strCategoryDescription
        AV13strAss = strAssetNo
        AV14strAss = strAssetTypeDescription

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow is the number of rows to skip and maxRows is the page size. With startRow
            ' 20 and maxRows 10, rows 21 to 30 are loaded in order.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        FillPage = 0
    End Function

    ''' <summary>
    ''' Counts matches without loading any rows. It does not call Initialize, so it uses whatever
    ''' transaction the adapter already holds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As Integer Implements IsMoveDataAdapter.GetRecordCount
        Try
            ' Also stores the criteria for later Fill calls that take only a data set.
            SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription)
            GetRecordCount = GetInternalRecordCount(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs a COUNT(*) over the same joins as executePrivate with the Filter text and the seven
    ''' partial-match criteria.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As Integer
        ' Takes its own connection, so it works both on its own and midway through executePrivate.
        ' In the second case it replaces connDefault and the lV fields, and executePrivate binds
        ' those again afterwards.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' Uses the same WHERE text that executePrivate builds, so the count matches the rows the
        ' select would return.
        Dim sWhere As String = " WHERE " + filterString + "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%') AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND (T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (T6.[AssetTypeName] like '%' + @strAssetTypeDescription + '%')"
        scmdbuf = "SELECT COUNT(*) FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & sWhere & "  "
        cmeaAssetSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command returned has none. If GetCommand hands back a
        ' command that already has them, only their values change.
        If cmeaAssetSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Asset number is declared first here. The SetParameter indexes below follow this
            ' declared order, not the order of fillDataParameters.
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeDescription", DbType.AnsiString, 50))
        End If
        ' Each criterion has its trailing spaces trimmed and is padded to 50 characters with '%',
        ' matching the declared parameter size. An empty criterion becomes all '%' and matches any
        ' non-null column value; rows where that column is NULL never satisfy LIKE and are
        ' excluded.
        lV13strAss = StringUtil.PadRight(StringUtil.RTrim(strAssetNo), 50, "%")
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationName), 50, "%")
        lV9strSite = StringUtil.PadRight(StringUtil.RTrim(strSiteName), 50, "%")
        lV10strSer = StringUtil.PadRight(StringUtil.RTrim(strSerialNo), 50, "%")
        lV11strDep = StringUtil.PadRight(StringUtil.RTrim(strDepartmentName), 50, "%")
        lV12strCat = StringUtil.PadRight(StringUtil.RTrim(strCategoryDescription), 50, "%")
        lV14strAss = StringUtil.PadRight(StringUtil.RTrim(strAssetTypeDescription), 50, "%")
        cmeaAssetSelect1.SetParameter(0, lV13strAss)
        cmeaAssetSelect1.SetParameter(1, lV8strLoca)
        cmeaAssetSelect1.SetParameter(2, lV9strSite)
        cmeaAssetSelect1.SetParameter(3, lV10strSer)
        cmeaAssetSelect1.SetParameter(4, lV11strDep)
        cmeaAssetSelect1.SetParameter(5, lV12strCat)
        cmeaAssetSelect1.SetParameter(6, lV14strAss)
        cmeaAssetSelect1.ErrorMask = cmeaAssetSelect1.ErrorMask Or ErrorMask.DisabledDataNotFound
        eaAssetSelect1 = cmeaAssetSelect1.FetchData

        ' COUNT(*) returns one row even when nothing matches; a null result is still mapped to 0.
        If (eaAssetSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = eaAssetSelect1.GetInt32(0)
        End If


        ' Only the reader is closed here; disposing the store is left to the caller's Cleanup.
        eaAssetSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Command and reader for the count query. Every call to GetInternalRecordCount reassigns both.
    ''' </summary>
    Private cmeaAssetSelect1 As Deklarit.Data.ReadWriteCommand
    Private eaAssetSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the row select. Every call to executePrivate reassigns both.
    ''' </summary>
    Private cmeaAssetSelect2 As Deklarit.Data.ReadWriteCommand
    Private eaAssetSelect2 As IDataReader
    Private roweaAsset As sMoveDataSet.eaAssetRow
    ''' <summary>
    ''' Holds the last count produced by GetInternalRecordCount.
    ''' </summary>
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows that fit on the requested page. It only decides whether executePrivate stops
    ''' early.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Each m_ value has a matching IsNull flag, filled by the Db getters and turned into DBNull
    ''' when the row is built.
    ''' </summary>
    Private m__AssetIDIsNull As Boolean
    Private m_AssetID As Long
    Private m_LocationID As Long
    Private m_SiteID As Long
    Private m_DepartmentID As Long
    Private m_ConditionID As Long
    Private m_AssetTypeID As Long
    Private m_AssetCategoryID As Long
    ''' <summary>
    ''' SQL text of the most recent command; the count query and the select share it.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ''' <summary>
    ''' A typed set is filled in place. Any other DataSet gets a temporary sMoveDataSet that is
    ''' filled and merged in, and the result is the temporary set's row count. Both routes need
    ''' criteria stored by an earlier call.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IsMoveDataAdapter.Fill, System.Data.IDataAdapter.Fill
        sMoveSet = TryCast(dataSet, sMoveDataSet)
        If Not sMoveSet Is Nothing Then
            Fill = Fill(sMoveSet)
        Else
            sMoveSet = New sMoveDataSet
            Fill(sMoveSet)
            ' The count returned is taken from the temporary set, not from the caller's set after
            ' the merge.
            dataSet.Merge(sMoveSet)
            Fill = sMoveSet.eaAsset.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Routes to the typed overload in the same way as Fill, and always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsMoveDataAdapter.FillPage
        sMoveSet = TryCast(dataSet, sMoveDataSet)
        If Not sMoveSet Is Nothing Then
            FillPage = FillPage(sMoveSet, startRow, maxRows)
        Else
            sMoveSet = New sMoveDataSet

            FillPage(sMoveSet, startRow, maxRows)
            dataSet.Merge(sMoveSet)
            FillPage = 0
        End If

    End Function

    Public Overridable Function Fill(ByVal dataSet As sMoveDataSet) As Integer Implements IsMoveDataAdapter.Fill
        ' Reuses the criteria held in fillDataParameters, converting each Value with ToString. If
        ' that array has not been created, the method throws ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), fillDataParameters(5).Value.ToString(), fillDataParameters(6).Value.ToString())

        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As sMoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsMoveDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' The inner result is discarded, and the method returns 0.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), fillDataParameters(5).Value.ToString(), fillDataParameters(6).Value.ToString(), startRow, maxRows)

        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT statements depending on maxRows and startRow, binds the AV
    ''' criteria, and appends each result row to sMoveSet.eaAsset. It requires Initialize,
    ''' connDefault, sMoveSet, the AV fields and orderString to be set first, as Fill and FillPage
    ''' do.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Rebuilt on every call from the current filterString. The paged branch embeds this text
        ' twice inside its subqueries.
        m_WhereString = " WHERE " + filterString + "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%') AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND (T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (T6.[AssetTypeName] like '%' + @strAssetTypeDescription + '%')"
        Dim i As Integer
        ' A maxRows below 0 means no limit.
        If maxRows >= 0 Then
            ' Paging needs a stable order, so an empty Order falls back to AssetID. The fallback
            ' stays in orderString until the next Fill or FillPage rebuilds it.
            If orderString = "" Then orderString = " ORDER BY TM1.[AssetID]"
            ' For the first page a single TOP query is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], T6.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" + m_WhereString + "" + orderString + ""
            Else
                If (m_WhereString.TrimEnd(New Char() {" "c}) = "") Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Gets the total number of matches for the same criteria, to find how many rows
                ' remain from startRow onward.
                i = GetInternalRecordCount(AV8strLoca, AV9strSite, AV10strSer, AV11strDep, AV12strCat, AV13strAss, AV14strAss)

                ' With 25 matches, startRow 20 and maxRows 10: 25 >= 30 fails and 25 >= 20 holds,
                ' so 5 rows remain. With startRow 30 the result is 0.
                m_TopRowCount = CInt(IIf(i >= startRow + maxRows, maxRows, IIf(i >= startRow, i - startRow, 0)))

                If m_TopRowCount = 0 Then
                    ' No rows remain past startRow, so the method returns before running the
                    ' select and skips the Close and Cleanup below. FillPage's Finally block still
                    ' runs Cleanup.
                    Return
                End If
                ' The innermost subquery takes the first startRow IDs in order. The middle one
                ' takes the next maxRows IDs not among them, and the outer select reloads those
                ' rows and sorts them again. All three use orderString, and SQL Server gives TOP
                ' no defined order without ORDER BY, so with an empty Order the pages follow
                ' AssetID.
                scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], T6.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID]) WHERE TM1.[AssetID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[AssetID]  FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" + m_WhereString + "" + sWhereSep + "TM1.[AssetID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[AssetID]  FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + "" + ""
            End If
        Else
            ' Unpaged query: all matches in orderString order, or in whatever order the database
            ' returns when Order is empty.
            scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], T6.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" + m_WhereString + "" + orderString + " "
        End If
        cmeaAssetSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmeaAssetSelect2.IDbCommand.Parameters.Count = 0 Then
            ' Declared in the same order as the count command, so the SetParameter indexes line up
            ' the same way.
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeDescription", DbType.AnsiString, 50))
        End If
        ' Binds from the AV fields. This also replaces the lV values that GetInternalRecordCount
        ' wrote while paging.
        lV13strAss = StringUtil.PadRight(StringUtil.RTrim(AV13strAss), 50, "%")
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(AV8strLoca), 50, "%")
        lV9strSite = StringUtil.PadRight(StringUtil.RTrim(AV9strSite), 50, "%")
        lV10strSer = StringUtil.PadRight(StringUtil.RTrim(AV10strSer), 50, "%")
        lV11strDep = StringUtil.PadRight(StringUtil.RTrim(AV11strDep), 50, "%")
        lV12strCat = StringUtil.PadRight(StringUtil.RTrim(AV12strCat), 50, "%")
        lV14strAss = StringUtil.PadRight(StringUtil.RTrim(AV14strAss), 50, "%")
        cmeaAssetSelect2.SetParameter(0, lV13strAss)
        cmeaAssetSelect2.SetParameter(1, lV8strLoca)
        cmeaAssetSelect2.SetParameter(2, lV9strSite)
        cmeaAssetSelect2.SetParameter(3, lV10strSer)
        cmeaAssetSelect2.SetParameter(4, lV11strDep)
        cmeaAssetSelect2.SetParameter(5, lV12strCat)
        cmeaAssetSelect2.SetParameter(6, lV14strAss)
        cmeaAssetSelect2.ErrorMask = cmeaAssetSelect2.ErrorMask Or ErrorMask.DisabledDataNotFound
        eaAssetSelect2 = cmeaAssetSelect2.FetchData

        Dim rowIndex As Integer
        rowIndex = 0

        ' The loop reads the current row before calling Read, so it relies on FetchData having
        ' positioned on the first row and set HasMoreRows. rowIndex stops the loop at maxRows;
        ' with maxRows -1 it never matches.
        Do While cmeaAssetSelect2.HasMoreRows AndAlso rowIndex <> maxRows
            ' Each getter returns the column value and fills the IsNull flag passed with it.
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

            m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 16, m__AssetTypeNameIsNull)

            m_AssetSerialNo = dsDefault.Db.GetString(eaAssetSelect2, 17, m__AssetSerialNoIsNull)

            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__SiteNameIsNull)

            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 19, m__LocationNameIsNull)

            m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)

            m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__SiteIDIsNull)

            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 19, m__LocationNameIsNull)

            m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)

            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__SiteNameIsNull)

            m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)

            m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)

            m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)

            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__AssetCategoryIDIsNull)

            m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 16, m__AssetTypeNameIsNull)

            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)


            ' Only the ten columns named in Attribute are written to the row, and a set IsNull
            ' flag becomes DBNull.Value.
            roweaAsset = sMoveSet.eaAsset.NeweaAssetRow
            roweaAsset.Item("AssetID") = IIf(m__AssetIDIsNull, DBNull.Value, m_AssetID)
            roweaAsset.Item("AssetNo") = IIf(m__AssetNoIsNull, DBNull.Value, m_AssetNo)
            roweaAsset.Item("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, DBNull.Value, m_AssetTypeDescription)
            roweaAsset.Item("SiteDescription") = IIf(m__SiteDescriptionIsNull, DBNull.Value, m_SiteDescription)
            roweaAsset.Item("LocationDescription") = IIf(m__LocationDescriptionIsNull, DBNull.Value, m_LocationDescription)
            roweaAsset.Item("ConditionDescription") = IIf(m__ConditionDescriptionIsNull, DBNull.Value, m_ConditionDescription)
            roweaAsset.Item("DepartmentName") = IIf(m__DepartmentNameIsNull, DBNull.Value, m_DepartmentName)
            roweaAsset.Item("AssetCategoryDescription") = IIf(m__AssetCategoryDescriptionIsNull, DBNull.Value, m_AssetCategoryDescription)
            roweaAsset.Item("AssetIsDisposed") = IIf(m__AssetIsDisposedIsNull, DBNull.Value, m_AssetIsDisposed)
            roweaAsset.Item("AssetIsCheckedOut") = IIf(m__AssetIsCheckedOutIsNull, DBNull.Value, m_AssetIsCheckedOut)
            AddRowEaasset()
            rowIndex = rowIndex + 1
            ' Advances the reader; False ends the loop.
            cmeaAssetSelect2.HasMoreRows = eaAssetSelect2.Read
        Loop

        eaAssetSelect2.Close()
        ' Cleanup also runs in the Finally block of the caller.
        Cleanup()
    End Sub
    Private m__AssetNoIsNull As Boolean
    Private m_AssetNo As String
    Private m__AssetTypeDescriptionIsNull As Boolean
    Private m_AssetTypeDescription As String
    Private m__SiteDescriptionIsNull As Boolean
    Private m_SiteDescription As String
    Private m__LocationDescriptionIsNull As Boolean
    Private m_LocationDescription As String
    Private m__ConditionDescriptionIsNull As Boolean
    Private m_ConditionDescription As String
    Private m__DepartmentNameIsNull As Boolean
    Private m_DepartmentName As String
    Private m__AssetCategoryDescriptionIsNull As Boolean
    Private m_AssetCategoryDescription As String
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
    Private m__AssetTypeNameIsNull As Boolean
    Private m_AssetTypeName As String
    Private m__AssetSerialNoIsNull As Boolean
    Private m_AssetSerialNo As String
    Private m__SiteNameIsNull As Boolean
    Private m_SiteName As String
    Private m__LocationNameIsNull As Boolean
    Private m_LocationName As String
    ''' <summary>
    ''' Criteria as received. Fill and FillPage copy them in, and executePrivate binds them.
    ''' </summary>
    Private AV8strLoca As String
    Private AV9strSite As String
    Private AV10strSer As String
    Private AV11strDep As String
    Private AV12strCat As String
    Private AV13strAss As String
    Private AV14strAss As String
    ''' <summary>
    ''' Padded forms of the criteria that are actually bound to the commands.
    ''' </summary>
    Private lV13strAss As String
    Private lV8strLoca As String
    Private lV9strSite As String
    Private lV10strSer As String
    Private lV11strDep As String
    Private lV12strCat As String
    Private lV14strAss As String

    ''' <summary>
    ''' Order starts as an empty list, so the first GetOrderString calls return empty strings
    ''' instead of failing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Eaasset()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Protected Sub Cleanup()
        ' Disposes the DataStore field that was created with the adapter; later calls use that
        ' same field.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowEaasset()
        ' Calling AcceptChanges right after the add leaves the row Unchanged, so the set reports
        ' no pending inserts for loaded rows.
        sMoveSet.eaAsset.AddeaAssetRow(roweaAsset)
        roweaAsset.AcceptChanges()
    End Sub

    Private Sub Init_order_Eaasset()
        Me.Order = New System.Collections.ArrayList
    End Sub
#Region "generated code for static attribute names"
    ''' <summary>
    ''' Returns the column text for an enum value, as used in ORDER BY. For example,
    ''' Attribute.AssetIsDisposed (value 8) gives TM1.[AssetIsDisposed].
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As sMoveDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function
#Region "static attribute names"
    ''' <summary>
    ''' The array is indexed by the Attribute enum's integer value, so the entries must stay in the
    ''' same order as the enum members. Attribute.DepartmentName is 6 and maps to
    ''' "T4.[DepartmentName]". The aliases belong to the queries in executePrivate, where eaAsset is
    ''' TM1.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[AssetID]", "TM1.[AssetNo]", "T6.[AssetTypeDescription]", "T3.[SiteDescription]", "T2.[LocationDescription]", "T5.[ConditionDescription]", "T4.[DepartmentName]", "T7.[AssetCategoryDescription]", "TM1.[AssetIsDisposed]", "TM1.[AssetIsCheckedOut]"}
#End Region
#End Region

    ''' <summary>
    ''' One DataStore per adapter instance. It is built from the SQL Server handler, the SqlClient
    ''' provider name, the configured connection string and the name of the thread data slot that
    ''' holds the ambient transaction.
    ''' </summary>
    Private dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Set by each Fill and FillPage call and by GetInternalRecordCount; both queries get their
    ''' commands from it.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
    ''' Resets every criteria, SQL and row field so that values from an earlier call do not carry
    ''' into the next one, then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

        AV8strLoca = ""
        AV9strSite = ""
        AV10strSer = ""
        AV11strDep = ""
        AV12strCat = ""
        AV13strAss = ""
        AV14strAss = ""
        scmdbuf = ""
        m_WhereString = ""
        lV13strAss = ""
        lV8strLoca = ""
        lV9strSite = ""
        lV10strSer = ""
        lV11strDep = ""
        lV12strCat = ""
        lV14strAss = ""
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
        m__AssetTypeNameIsNull = False
        m_AssetTypeName = ""
        m__AssetSerialNoIsNull = False
        m_AssetSerialNo = ""
        m__SiteNameIsNull = False
        m_SiteName = ""
        m__LocationNameIsNull = False
        m_LocationName = ""
        ' Reads the ambient transaction from the named thread slot when the caller set none, or
        ' when the previous one also came from the slot, so each call sees the slot's current
        ' value. The property setter clears daTransactionFromSlot, so the next line sets the flag
        ' back to True.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub
End Class
