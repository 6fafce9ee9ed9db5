' Reads maintained, undisposed assets that match eight search values from a SQL Server database
' into the eaAsset table of a typed sMaintenanceEntryDataSet, and exposes this as a read-only
' IDataAdapter. Each Fill or FillPage call follows the same steps: it resets per-call state in
' Initialize, takes a connection from the Deklarit DataStore for the current transaction, stores
' the search values in fields, and builds ORDER BY text from Order. It then hands off to
' executePrivate, which assembles the SELECT, binds the parameters and copies each reader row into
' a new eaAsset row. Paging from a nonzero start row first counts the matches through
' GetInternalRecordCount, which builds its own copy of the filter conditions. The Fill overloads
' without search arguments replay the values last stored in the fillDataParameters array, and
' every public fill path ends in Cleanup, which disposes the data store.
Imports System
Imports System.Configuration
Imports System.Collections
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.Resources


Public Class sMaintenanceEntryDataAdapter
    Implements System.Data.IDataAdapter
    Implements IsMaintenanceEntryDataAdapter


    ''' <summary>
    ''' Typed dataset that receives rows during the current fill. It is set by each Fill or FillPage
    ''' before executePrivate runs, because AddRowEaasset and the row loop write through this field
    ''' rather than through a parameter.
    ''' </summary>
    Private sMaintenanceEntrySet As sMaintenanceEntryDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection. It is either set explicitly through the
    ''' Transaction property or copied from the thread's named data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. In that case Initialize refreshes
    ''' it on every call, whereas an explicitly assigned transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' Raw filter text as given to the Filter property; it is returned unchanged by the getter.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Filter text after QueryHelper.AddFilterString. It is spliced directly into every WHERE
    ''' clause built by this class.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause in the directions requested by Order, or an empty string when Order has no
    ''' entries.
    ''' </summary>
    Private orderString As String
    ''' <summary>
    ''' Same ORDER BY clause with every direction flipped, built by GetOrderString with
    ''' AscendingOrder set to False.
    ''' </summary>
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items that defines the sort. It is created empty by the constructor.
    ''' </summary>
    Private orderArray As ArrayList
    ''' <summary>
    ''' Eight DbParameter objects in the argument order of Fill: location, site, serial, department,
    ''' category, asset number, asset type, checked-out flag. They hold the last search values so
    ''' that the Fill overloads without search arguments can reuse them.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter


    ''' <summary>
    ''' Row currently being built by executePrivate before AddRowEaasset appends it.
    ''' </summary>
    Private roweaAsset As sMaintenanceEntryDataSet.eaAssetRow
	''' <summary>
	''' Result of the last COUNT query; 0 after Initialize.
	''' </summary>
	Private m_RecordCount As Integer
	''' <summary>
	''' Number of rows a page can actually supply. It is used only to skip the query when the page
	''' is empty.
	''' </summary>
	Private m_TopRowCount As Integer
	''' <summary>
	''' Scratch copies of the current reader row. Each value has a matching IsNull flag that is
	''' filled by the DataStore getters and decides whether DBNull goes into the row.
	''' </summary>
	Private m_AssetID As Long
	Private m_LocationID As Long
	Private m_SiteID As Long
	Private m_DepartmentID As Long
	Private m_ConditionID As Long
	Private m_MaintenanceID As Long
	Private m_MaintenanceOccursID As Long
	Private m_AssetTypeID As Long
	Private m_AssetCategoryID As Long
	''' <summary>
	''' SQL text of the command about to be created; it is rebuilt on every query.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Connector placed before the NOT IN clause in the paging query.
	''' </summary>
	Private sWhereSep As String
	''' <summary>
	''' Checked-out flag saved by Fill and FillPage so that executePrivate and its count call reuse
	''' it.
	''' </summary>
	Private AV15boolIs As Boolean
	Private m__AssetIDIsNull As Boolean = False
	Private m__AssetNoIsNull As Boolean = False
	Private m__AssetTypeDescriptionIsNull As Boolean = False
	Private m__SiteDescriptionIsNull As Boolean = False
	Private m__LocationDescriptionIsNull As Boolean = False
	Private m__ConditionDescriptionIsNull As Boolean = False
	Private m__DepartmentNameIsNull As Boolean = False
	Private m__AssetCategoryDescriptionIsNull As Boolean = False
	Private m__AssetIsDisposedIsNull As Boolean = False
	Private m_AssetIsDisposed As Boolean
	Private m__AssetIsCheckedOutIsNull As Boolean = False
	Private m_AssetIsCheckedOut As Boolean
	Private m__MaintenanceOccursDescriptionIsNull As Boolean = False
	Private m__LocationIDIsNull As Boolean = False
	Private m__SiteIDIsNull As Boolean = False
	Private m__DepartmentIDIsNull As Boolean = False
	Private m__ConditionIDIsNull As Boolean = False
	Private m__MaintenanceIDIsNull As Boolean = False
	Private m__MaintenanceOccursIDIsNull As Boolean = False
	Private m__AssetTypeIDIsNull As Boolean = False
	Private m__AssetCategoryIDIsNull As Boolean = False
	Private m__AssetIsMaintainedIsNull As Boolean = False
	Private m_AssetIsMaintained As Boolean
	Private m__AssetTypeNameIsNull As Boolean = False
	Private m__AssetSerialNoIsNull As Boolean = False
	Private m__SiteNameIsNull As Boolean = False
	Private m__LocationNameIsNull As Boolean = False
	''' <summary>
	''' The AV fields hold the search strings exactly as passed to Fill or FillPage. The lV fields
	''' hold the same strings trimmed on the right and padded with '%' to 50 characters, ready for
	''' binding.
	''' </summary>
	Private AV8strLoca As String
	Private AV9strSite As String
	Private AV10strSer As String
	Private AV11strDep As String
	Private AV12strCat As String
	Private AV13strAss As String
	Private AV14strAss As String
	Private lV13strAss As String
	Private lV8strLoca As String
	Private lV9strSite As String
	Private lV10strSer As String
	Private lV11strDep As String
	Private lV12strCat As String
	Private lV14strAss As String
	Private m_AssetNo As String
	Private m_AssetTypeDescription As String
	Private m_SiteDescription As String
	Private m_LocationDescription As String
	Private m_ConditionDescription As String
	Private m_DepartmentName As String
	Private m_AssetCategoryDescription As String
	Private m_MaintenanceOccursDescription As String
	Private m_AssetTypeName As String
	Private m_AssetSerialNo As String
	Private m_SiteName As String
	Private m_LocationName As String

    'Instance variables that keep track of what is to be selected and updated in the database
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmeaAssetSelect1 As Deklarit.Data.ReadWriteCommand
    Private eaAssetSelect1 As IDataReader
    Private cmeaAssetSelect2 As Deklarit.Data.ReadWriteCommand
    Private eaAssetSelect2 As IDataReader

    ''' <summary>
    ''' SQL column expressions indexed by the Attribute enum, so entry order must match the enum
    ''' order. The entries equal the first eleven columns of the SELECT list, which makes every
    ''' sortable attribute also a column that is copied into the row.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[AssetID]" _
            , "TM1.[AssetNo]" _
            , "T8.[AssetTypeDescription]" _
            , "T3.[SiteDescription]" _
            , "T2.[LocationDescription]" _
            , "T5.[ConditionDescription]" _
            , "T4.[DepartmentName]" _
            , "T9.[AssetCategoryDescription]" _
            , "TM1.[AssetIsDisposed]" _
            , "TM1.[AssetIsCheckedOut]" _
            , "T7.[MaintenanceOccursDescription]" _
            }
    ''' <summary>
    ''' Sortable columns. Each value is an index into attributeNames; for example SiteDescription is
    ''' 3 and maps to T3.[SiteDescription].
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
        MaintenanceOccursDescription
    End Enum
    ''' <summary>
    ''' Creates the data store with the SQL Server 2005 handler, the SqlClient provider, the
    ''' configured connection string and the transaction slot name. The Order list must exist before
    ''' GetOrderString runs, because GetOrderString reads Count and would throw on Nothing. With the
    ''' new empty list, both order strings start as empty text.
    ''' </summary>
    Public Sub New()
        'Instantiate DataStore 
        dsDefault = New Deklarit.Data.DataStore( _
            New Deklarit.Data.SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        Init_order_Eaasset()

        'Initialize order string for the recordset
        orderString = GetOrderString(Me.Order, True)
        'Initialize order string for a FillRecord operation
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub


    ''' <summary>
    ''' Assigning a transaction clears daTransactionFromSlot, so Initialize will keep this value
    ''' instead of replacing it with the thread slot's transaction.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get

        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set

    End Property


    ''' <summary>
    ''' Items must be OrderAttribute instances, because GetOrderString casts each one in its For
    ''' Each. Setting Nothing makes the next Fill throw when GetOrderString reads Count. The order
    ''' strings are recomputed on every Fill and FillPage, so changes made between calls take
    ''' effect.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get

        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set

    End Property


    ''' <summary>
    ''' One sort key. It holds the attribute, its direction and the SQL column text looked up from
    ''' attributeNames when constructed.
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
        ''' Shorthand for an ascending sort on the given attribute.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Builds the ORDER BY text. An item gets DESC when its own direction differs from
    ''' AscendingOrder, so passing False flips every key. Example: AssetNo ascending then AssetID
    ''' descending gives " ORDER BY  TM1.[AssetNo],  TM1.[AssetID] DESC" with True, and " ORDER BY
    ''' TM1.[AssetNo] DESC,  TM1.[AssetID]" with False. An empty list returns an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Attr As OrderAttribute
        Dim Res As String = ""
        Dim conj As String = ""
        If ListOrder.Count > 0 Then
            conj = " ORDER BY "
        End If
        For Each Attr In ListOrder
            If Attr.OrderAttributeAscending = AscendingOrder Then
                Res = Res & conj & " " & Attr.OrderAttributeString
            Else
                Res = Res & conj & " " & Attr.OrderAttributeString & " DESC"
            End If
            ' After the first key the connector switches from ORDER BY to a comma, so only the
            ' first entry carries the keyword.
            conj = ", "
        Next
        Return Res
    End Function

    ''' <summary>
    ''' Always reports Passthrough; assignments are accepted and ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set

    End Property

    ''' <summary>
    ''' Always reports Ignore; assignments are accepted and ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get

        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set

    End Property

    ''' <summary>
    ''' A new empty collection is returned on each get, so mappings added to it do not persist
    ''' between calls.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection()
        End Get

    End Property


    ''' <summary>
    ''' Returns the tables already in the dataset without reading any schema from the database. An
    ''' empty dataset yields a zero-length array, since the array bound is Count minus one.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function


    ''' <summary>
    ''' The adapter only reads, so any attempt to write changes back throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function


    ''' <summary>
    ''' Creates the eight parameters once, lazily, using the SqlClient factory, and returns the same
    ''' array afterwards. Their order matches the Fill arguments, not the order of the SQL
    ''' placeholders.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As  _
                System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameterstrLocationName As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrLocationName.ParameterName = "strLocationName"
            parameterstrLocationName.DbType = System.Data.DbType.AnsiString
            Dim parameterstrSiteName As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrSiteName.ParameterName = "strSiteName"
            parameterstrSiteName.DbType = System.Data.DbType.AnsiString
            Dim parameterstrSerialNo As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrSerialNo.ParameterName = "strSerialNo"
            parameterstrSerialNo.DbType = System.Data.DbType.AnsiString
            Dim parameterstrDepartmentName As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrDepartmentName.ParameterName = "strDepartmentName"
            parameterstrDepartmentName.DbType = System.Data.DbType.AnsiString
            Dim parameterstrCategoryDescription As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrCategoryDescription.ParameterName = "strCategoryDescription"
            parameterstrCategoryDescription.DbType = System.Data.DbType.AnsiString
            Dim parameterstrAssetNo As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrAssetNo.ParameterName = "strAssetNo"
            parameterstrAssetNo.DbType = System.Data.DbType.AnsiString
            Dim parameterstrAssetTypeDescription As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterstrAssetTypeDescription.ParameterName = "strAssetTypeDescription"
            parameterstrAssetTypeDescription.DbType = System.Data.DbType.AnsiString
            Dim parameterboolIsCheckedOut As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter
            parameterboolIsCheckedOut.ParameterName = "boolIsCheckedOut"
            parameterboolIsCheckedOut.DbType = System.Data.DbType.Boolean
            Me.fillDataParameters = New System.Data.Common.DbParameter() {parameterstrLocationName, parameterstrSiteName, parameterstrSerialNo, parameterstrDepartmentName, parameterstrCategoryDescription, parameterstrAssetNo, parameterstrAssetTypeDescription, parameterboolIsCheckedOut}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the search values into fillDataParameters, creating the array first if needed. This
    ''' makes them available to the Fill and FillPage overloads that take no search values. Index 7
    ''' holds a Boolean, which those overloads read back through ToString and Boolean.Parse.
    ''' </summary>
    Private Sub SetFillParameters( _
            ByVal strLocationName As String, _
            ByVal strSiteName As String, _
            ByVal strSerialNo As String, _
            ByVal strDepartmentName As String, _
            ByVal strCategoryDescription As String, _
            ByVal strAssetNo As String, _
            ByVal strAssetTypeDescription As String, _
            ByVal boolIsCheckedOut As Boolean _
        )
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strLocationName
        fillDataParameters(1).Value = strSiteName
        fillDataParameters(2).Value = strSerialNo
        fillDataParameters(3).Value = strDepartmentName
        fillDataParameters(4).Value = strCategoryDescription
        fillDataParameters(5).Value = strAssetNo
        fillDataParameters(6).Value = strAssetTypeDescription
        fillDataParameters(7).Value = boolIsCheckedOut
    End Sub

    ''' <summary>
    ''' Each string argument is a contains-match on its column, and boolIsCheckedOut must match
    ''' exactly. Rows are appended to dataSet.eaAsset.
    ''' </summary>
    Public Overridable Function Fill( _
        ByVal dataSet As sMaintenanceEntryDataSet _
, ByVal strLocationName As String _
, ByVal strSiteName As String _
, ByVal strSerialNo As String _
, ByVal strDepartmentName As String _
, ByVal strCategoryDescription As String _
, ByVal strAssetNo As String _
, ByVal strAssetTypeDescription As String _
, ByVal boolIsCheckedOut As Boolean _
)  As Integer Implements IsMaintenanceEntryDataAdapter.Fill
        ' Initialize must run before the connection is taken, because it may load
        ' daCurrentTransaction from the thread slot, and GetReadWriteConnection uses that value.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        sMaintenanceEntrySet = dataSet
        SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription, boolIsCheckedOut)
        ' executePrivate binds its parameters from these fields rather than from the arguments.
        ' When paging, it also passes them on to GetInternalRecordCount.
        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strSer = strSerialNo
        AV11strDep = strDepartmentName
        AV12strCat = strCategoryDescription
        AV13strAss = strAssetNo
        AV14strAss = strAssetTypeDescription
        AV15boolIs = boolIsCheckedOut
        ' Order may have changed since construction, so both ORDER BY strings are rebuilt for this
        ' call.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' Rows already in the table are not removed, so the result is the number added. For
        ' example, 3 rows before and 8 after returns 5.
        Dim rowsBefore As Integer = dataSet.eaAsset.Rows.Count
        Try
            ' Start row 0 and maxRows -1 select the unpaged branch of executePrivate, which reads
            ' every match.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is always disposed at the end of
            ' the call.
            Cleanup()
        End Try
        Return dataSet.eaAsset.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage( _
        ByVal dataSet As sMaintenanceEntryDataSet _
, ByVal strLocationName As String _
, ByVal strSiteName As String _
, ByVal strSerialNo As String _
, ByVal strDepartmentName As String _
, ByVal strCategoryDescription As String _
, ByVal strAssetNo As String _
, ByVal strAssetTypeDescription As String _
, ByVal boolIsCheckedOut As Boolean _
, ByVal startRow As Integer, ByVal maxRows As Integer _
)  As Integer Implements IsMaintenanceEntryDataAdapter.FillPage
        ' Same sequence as Fill, except that startRow and maxRows are passed through to
        ' executePrivate, which decides between a TOP query, a skip query or an unpaged read.
        Initialize()
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        sMaintenanceEntrySet = dataSet
        SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription, boolIsCheckedOut)
        AV8strLoca = strLocationName
        AV9strSite = strSiteName
        AV10strSer = strSerialNo
        AV11strDep = strDepartmentName
        AV12strCat = strCategoryDescription
        AV13strAss = strAssetNo
        AV14strAss = strAssetTypeDescription
        AV15boolIs = boolIsCheckedOut
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' The count uses the parameters, the Filter string and the fixed conditions. This method
    ''' does not call Initialize.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
            ByVal strLocationName As String _
            , ByVal strSiteName As String _
            , ByVal strSerialNo As String _
            , ByVal strDepartmentName As String _
            , ByVal strCategoryDescription As String _
            , ByVal strAssetNo As String _
            , ByVal strAssetTypeDescription As String _
            , ByVal boolIsCheckedOut As Boolean _
        ) As Integer Implements IsMaintenanceEntryDataAdapter.GetRecordCount

        ' Stays 0 if the count query is never reached.
        Dim countValue As Integer

        Try
            ' Storing the values here also primes the Fill and FillPage overloads that take no
            ' search values.
            SetFillParameters(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription, boolIsCheckedOut)
            countValue = GetInternalRecordCount(strLocationName, strSiteName, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, strAssetTypeDescription, boolIsCheckedOut)
        Finally
            Cleanup()
        End Try

        Return countValue

    End Function

    ''' <summary>
    ''' Counts matching rows with the same joins and conditions as the row query. It binds padded
    ''' copies of its own arguments, so executePrivate can call it for paging with the values saved
    ''' in the AV fields. It replaces connDefault, cmeaAssetSelect1 and the lV fields.
    ''' </summary>
    Private Function GetInternalRecordCount( _
            ByVal strLocationName As String _
            , ByVal strSiteName As String _
            , ByVal strSerialNo As String _
            , ByVal strDepartmentName As String _
            , ByVal strCategoryDescription As String _
            , ByVal strAssetNo As String _
            , ByVal strAssetTypeDescription As String _
            , ByVal boolIsCheckedOut As Boolean _
        ) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The search text is wrapped in '%' on both sides, so each string filter is a
        ' contains-match. Disposed assets and assets not marked as maintained are always excluded.
        Dim where As String = " WHERE " & filterString & "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%') AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND (T9.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (T8.[AssetTypeName] like '%' + @strAssetTypeDescription + '%') AND (TM1.[AssetIsDisposed] = 0) AND (TM1.[AssetIsMaintained] = 1) AND (TM1.[AssetIsCheckedOut] = @boolIsCheckedOut)"
        scmdbuf = "SELECT COUNT(*) FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" & where & "  "
        cmeaAssetSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none. The names and their order (asset
        ' number, location, site, serial, department, category, asset type, flag) must match the
        ' SetParameter indexes below.
        If cmeaAssetSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Each string placeholder is declared as an AnsiString of length 50, matching the
            ' 50-character padding applied below.
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeDescription", DbType.AnsiString, 50))
            cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsCheckedOut", DbType.Boolean))
        End If

        ' RTrim then PadRight to 50 with '%'. For example "PC1 " becomes "PC1" followed by 47
        ' percent signs, and an empty string becomes 50 '%', which matches any non-null value. The
        ' extra wildcards therefore do not narrow the contains-match.
        lV13strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strAssetNo), 50, "%")
        lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strLocationName), 50, "%")
        lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSiteName), 50, "%")
        lV10strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSerialNo), 50, "%")
        lV11strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDepartmentName), 50, "%")
        lV12strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCategoryDescription), 50, "%")
        lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strAssetTypeDescription), 50, "%")

        ' The indexes follow the order in which the parameters were added, not the argument order,
        ' so index 0 is the asset number.
        cmeaAssetSelect1.SetParameter(0, lV13strAss)
        cmeaAssetSelect1.SetParameter(1, lV8strLoca)
        cmeaAssetSelect1.SetParameter(2, lV9strSite)
        cmeaAssetSelect1.SetParameter(3, lV10strSer)
        cmeaAssetSelect1.SetParameter(4, lV11strDep)
        cmeaAssetSelect1.SetParameter(5, lV12strCat)
        cmeaAssetSelect1.SetParameter(6, lV14strAss)
        cmeaAssetSelect1.SetParameter(7, boolIsCheckedOut)

        cmeaAssetSelect1.ErrorMask = cmeaAssetSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoPrimaryKeyError
        eaAssetSelect1 = cmeaAssetSelect1.FetchData

        ' A null in the single result column is treated as a count of zero.
        If eaAssetSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = eaAssetSelect1.GetInt32(0)
        End If
        ' The count reader is closed before the method returns, so it is closed before
        ' executePrivate opens its own reader on the connection.
        eaAssetSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet gets a fresh typed one, which is
    ''' filled and then merged into the caller's.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IsMaintenanceEntryDataAdapter.Fill
        ' A typed dataset is filled in place. For any other DataSet, rows are gathered in a fresh
        ' typed set and merged, and the row count of that temporary set is returned.
        sMaintenanceEntrySet = TryCast(dataSet, sMaintenanceEntryDataSet)
        If Not sMaintenanceEntrySet Is Nothing Then
            Return Fill(sMaintenanceEntrySet)
        Else
            ' The fresh typed set starts empty, so its row count after the fill equals the number
            ' of rows merged.
            sMaintenanceEntrySet = New sMaintenanceEntryDataSet
            Me.Fill(sMaintenanceEntrySet)
            dataSet.Merge(sMaintenanceEntrySet)
            Return sMaintenanceEntrySet.eaAsset.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same routing as the untyped Fill, for a single page. The untyped path returns 0 after the
    ''' merge.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsMaintenanceEntryDataAdapter.FillPage
        sMaintenanceEntrySet = TryCast(dataSet, sMaintenanceEntryDataSet)
        If Not sMaintenanceEntrySet Is Nothing Then
            Return FillPage(sMaintenanceEntrySet, startRow, maxRows)
        Else
            sMaintenanceEntrySet = New sMaintenanceEntryDataSet
            Me.FillPage(sMaintenanceEntrySet, startRow, maxRows)
            dataSet.Merge(sMaintenanceEntrySet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Replays the search values last stored in fillDataParameters, either through
    ''' SetFillParameters or by a caller through the array from GetFillParameters. If no parameters
    ''' exist yet, it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As sMaintenanceEntryDataSet) As Integer Implements IsMaintenanceEntryDataAdapter.Fill
        If Not Me.fillDataParameters Is Nothing Then
            Return Fill _
                ( _
                        dataSet _
                , Me.fillDataParameters(0).Value.ToString _
                , Me.fillDataParameters(1).Value.ToString _
                , Me.fillDataParameters(2).Value.ToString _
                , Me.fillDataParameters(3).Value.ToString _
                , Me.fillDataParameters(4).Value.ToString _
                , Me.fillDataParameters(5).Value.ToString _
                , Me.fillDataParameters(6).Value.ToString _
, Boolean.Parse(Me.fillDataParameters(7).Value.ToString) _
            )
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Like the matching Fill overload, but for one page. It throws ArgumentException when no
    ''' parameters have been stored.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As sMaintenanceEntryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsMaintenanceEntryDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing Then
            FillPage _
                ( _
                        dataSet _
                , Me.fillDataParameters(0).Value.ToString _
                , Me.fillDataParameters(1).Value.ToString _
                , Me.fillDataParameters(2).Value.ToString _
                , Me.fillDataParameters(3).Value.ToString _
                , Me.fillDataParameters(4).Value.ToString _
                , Me.fillDataParameters(5).Value.ToString _
                , Me.fillDataParameters(6).Value.ToString _
, Boolean.Parse(Me.fillDataParameters(7).Value.ToString) _
, startRow, maxRows _
            )
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds and runs the row query for the current search values, filter and order, then appends
    ''' each result as a new eaAsset row. maxRows below zero reads everything. startRow 0 with
    ''' maxRows at zero or more uses a single TOP query. Any other start row counts the matches
    ''' first and then selects the next page by excluding the leading AssetIDs.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' filterString is placed directly before the first fixed condition with no connector added
        ' here, so it must be empty or end with its own AND. The fixed part must stay in step with
        ' the WHERE in GetInternalRecordCount. Otherwise
        ' paging counts and fetched rows disagree.
        m_WhereString = " WHERE " & filterString & "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%') AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND (T9.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (T8.[AssetTypeName] like '%' + @strAssetTypeDescription + '%') AND (TM1.[AssetIsDisposed] = 0) AND (TM1.[AssetIsMaintained] = 1) AND (TM1.[AssetIsCheckedOut] = @boolIsCheckedOut)"


        ' A skipped or returned page is defined only by orderString. With an empty Order it falls
        ' back to AssetID, since without ORDER BY successive pages are not guaranteed to be
        ' disjoint or complete.
        If maxRows >= 0 Then
            ' Example: Fill with an empty Order never reaches this fallback because maxRows is -1.
            ' FillPage with an empty Order sorts by AssetID.
            If orderString = "" Then orderString = " ORDER BY TM1.[AssetID]"
            If startRow = 0 Then

                'Minimal select query string in the case that we only want the first "maxRows" rows
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[AssetID], TM1.[AssetNo], T8.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T9.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], T7.[MaintenanceOccursDescription], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[MaintenanceID], T6.[MaintenanceOccursID], TM1.[AssetTypeID], T8.[AssetCategoryID], TM1.[AssetIsMaintained], T8.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" & m_WhereString & "" & orderString & ""
            Else
                ' Picks the word that joins the NOT IN clause to m_WhereString: WHERE when that
                ' text is blank, AND otherwise.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                'Number of rows in the subset taken by the inner join
                Dim rowsValue As Integer = GetInternalRecordCount(AV8strLoca _
                                                        , AV9strSite _
                                                        , AV10strSer _
                                                        , AV11strDep _
                                                        , AV12strCat _
                                                        , AV13strAss _
                                                        , AV14strAss _
                                                        , AV15boolIs _
                                                    )

                ' If we want more rows than those that are in the subset minus the rows to be skipped,
                ' the return only those rows
                m_TopRowCount = IIf(rowsValue >= startRow + maxRows, maxRows, IIf(rowsValue >= startRow, rowsValue - startRow, 0))

                'If the resulting set is empty, then there is no need to compute the last' condition
                If m_TopRowCount = 0 Then
                    ' No query is sent, so no rows are added.
                    Return
                End If

                'Complete select command
                scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T8.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T9.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], T7.[MaintenanceOccursDescription], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[MaintenanceID], T6.[MaintenanceOccursID], TM1.[AssetTypeID], T8.[AssetCategoryID], TM1.[AssetIsMaintained], T8.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" + _
                            " WHERE TM1.[AssetID] IN ( " + _
                            "SELECT TOP " + maxRows.ToString + " TM1.[AssetID]  FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" _
                            & m_WhereString & "" _
                            & sWhereSep & "TM1.[AssetID] " _
                            & "NOT IN ( SELECT TOP " + startRow.ToString + " TM1.[AssetID] " _
                            & " FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" _
                            & m_WhereString & "" & orderString & "" _
                            & ")" & orderString & "" _
                            & ")" & orderString & ""
            End If
        Else
            ' Default select string (all records)
            scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T8.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T9.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], T7.[MaintenanceOccursDescription], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[MaintenanceID], T6.[MaintenanceOccursID], TM1.[AssetTypeID], T8.[AssetCategoryID], TM1.[AssetIsMaintained], T8.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) LEFT JOIN [eaMaintenance] T6 ON T6.[MaintenanceID] = TM1.[MaintenanceID]) LEFT JOIN [eaMaintenanceOccurs] T7 ON T7.[MaintenanceOccursID] = T6.[MaintenanceOccursID]) INNER JOIN [eaAssetType] T8 ON T8.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T9 ON T9.[AssetCategoryID] = T8.[AssetCategoryID])" & m_WhereString & "" & orderString & " "

        End If    'If maxRows > -1 Then
        ' All three query shapes use the same eight placeholder names, so one parameter setup
        ' below serves whichever SQL was built.
        cmeaAssetSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmeaAssetSelect2.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeDescription", DbType.AnsiString, 50))
            cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsCheckedOut", DbType.Boolean))
        End If

        ' The same trim-and-pad as in GetInternalRecordCount, applied to the values saved by Fill
        ' or FillPage.
        lV13strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV13strAss), 50, "%")
        lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strLoca), 50, "%")
        lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strSite), 50, "%")
        lV10strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strSer), 50, "%")
        lV11strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV11strDep), 50, "%")
        lV12strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV12strCat), 50, "%")
        lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV14strAss), 50, "%")

        ' Index 0 is the asset number, matching the order in which the placeholders were added
        ' above.
        cmeaAssetSelect2.SetParameter(0, lV13strAss)
        cmeaAssetSelect2.SetParameter(1, lV8strLoca)
        cmeaAssetSelect2.SetParameter(2, lV9strSite)
        cmeaAssetSelect2.SetParameter(3, lV10strSer)
        cmeaAssetSelect2.SetParameter(4, lV11strDep)
        cmeaAssetSelect2.SetParameter(5, lV12strCat)
        cmeaAssetSelect2.SetParameter(6, lV14strAss)
        cmeaAssetSelect2.SetParameter(7, AV15boolIs)

        cmeaAssetSelect2.ErrorMask = cmeaAssetSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoPrimaryKeyError
        eaAssetSelect2 = cmeaAssetSelect2.FetchData

        Dim iRows As Integer = 0
        ' Stops when the reader is exhausted or after maxRows rows. With maxRows -1 the count
        ' never equals it, so only the end of the data stops the loop. In the paging branch the
        ' query already limits the rows to TOP maxRows.
        While cmeaAssetSelect2.HasMoreRows And iRows <> (maxRows)
            ' Each getter returns the column value and sets the matching IsNull flag for the
            ' current row. The flags are therefore fresh for every row before the IIf calls below
            ' read them.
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
            m_MaintenanceOccursDescription = dsDefault.Db.GetString(eaAssetSelect2, 10, m__MaintenanceOccursDescriptionIsNull)
            m_LocationID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__LocationIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 12, m__SiteIDIsNull)
            m_DepartmentID = dsDefault.Db.GetInt64(eaAssetSelect2, 13, m__DepartmentIDIsNull)
            m_ConditionID = dsDefault.Db.GetInt64(eaAssetSelect2, 14, m__ConditionIDIsNull)
            m_MaintenanceID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__MaintenanceIDIsNull)
            m_MaintenanceOccursID = dsDefault.Db.GetInt64(eaAssetSelect2, 16, m__MaintenanceOccursIDIsNull)
            m_AssetTypeID = dsDefault.Db.GetInt64(eaAssetSelect2, 17, m__AssetTypeIDIsNull)
            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 18, m__AssetCategoryIDIsNull)
            m_AssetIsMaintained = dsDefault.Db.GetBoolean(eaAssetSelect2, 19, m__AssetIsMaintainedIsNull)
            m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 20, m__AssetTypeNameIsNull)
            m_AssetSerialNo = dsDefault.Db.GetString(eaAssetSelect2, 21, m__AssetSerialNoIsNull)
            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 22, m__SiteNameIsNull)
            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 23, m__LocationNameIsNull)


            'eaAssetRow
            m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)
            m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 12, m__SiteIDIsNull)
            m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 23, m__LocationNameIsNull)
            m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)
            m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 22, m__SiteNameIsNull)
            m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)
            m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)
            m_MaintenanceOccursID = dsDefault.Db.GetInt64(eaAssetSelect2, 16, m__MaintenanceOccursIDIsNull)
            m_MaintenanceOccursDescription = dsDefault.Db.GetString(eaAssetSelect2, 10, m__MaintenanceOccursDescriptionIsNull)
            m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)
            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 18, m__AssetCategoryIDIsNull)
            m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 20, m__AssetTypeNameIsNull)
            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)

            ' Only the eleven columns listed in attributeNames are written into the new row. The
            ' IDs and names read above stay in the scratch fields.
            roweaAsset = sMaintenanceEntrySet.eaAsset.NeweaAssetRow
            ' A set IsNull flag stores DBNull instead of the scratch value.
            roweaAsset("AssetID") = IIf(m__AssetIDIsNull, DBNull.Value, m_AssetID)
            roweaAsset("AssetNo") = IIf(m__AssetNoIsNull, DBNull.Value, m_AssetNo)
            roweaAsset("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, DBNull.Value, m_AssetTypeDescription)
            roweaAsset("SiteDescription") = IIf(m__SiteDescriptionIsNull, DBNull.Value, m_SiteDescription)
            roweaAsset("LocationDescription") = IIf(m__LocationDescriptionIsNull, DBNull.Value, m_LocationDescription)
            roweaAsset("ConditionDescription") = IIf(m__ConditionDescriptionIsNull, DBNull.Value, m_ConditionDescription)
            roweaAsset("DepartmentName") = IIf(m__DepartmentNameIsNull, DBNull.Value, m_DepartmentName)
            roweaAsset("AssetCategoryDescription") = IIf(m__AssetCategoryDescriptionIsNull, DBNull.Value, m_AssetCategoryDescription)
            roweaAsset("AssetIsDisposed") = IIf(m__AssetIsDisposedIsNull, DBNull.Value, m_AssetIsDisposed)
            roweaAsset("AssetIsCheckedOut") = IIf(m__AssetIsCheckedOutIsNull, DBNull.Value, m_AssetIsCheckedOut)
            roweaAsset("MaintenanceOccursDescription") = IIf(m__MaintenanceOccursDescriptionIsNull, DBNull.Value, m_MaintenanceOccursDescription)
            AddRowEaasset()

            iRows += 1
            ' Advances the reader. Storing the result in HasMoreRows is what ends the loop after
            ' the last row.
            cmeaAssetSelect2.HasMoreRows = eaAssetSelect2.Read()
        End While    ' cmeaAssetSelect2.HasMoreRows

        ' The reader is closed before the data store is disposed.
        eaAssetSelect2.Close()
        Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the data store. Fill, FillPage and GetRecordCount call this in a Finally block so
    ''' that it also runs on failure.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Appends the built row and accepts it, so the row is marked Unchanged rather than Added and
    ''' the table shows no pending inserts afterwards.
    ''' </summary>
    Private Sub AddRowEaasset()
        Me.sMaintenanceEntrySet.eaAsset.AddeaAssetRow(Me.roweaAsset)
        roweaAsset.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The getter returns the text as assigned, while every query uses the processed filterString.
    ''' A new filter applies from the next query built.
    ''' </summary>
    Public Property Filter() As String Implements IsMaintenanceEntryDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = Deklarit.Data.QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Starts with no sort keys, so paging falls back to AssetID and a full read has no ORDER BY.
    ''' </summary>
    Private Sub Init_order_Eaasset()
        Me.Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its SQL column text. A value outside the enum throws an index error.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every search value, pattern, counter and row scratch field to empty, zero or False,
    ''' so no value from an earlier call leaks into the next query. It also loads the resource
    ''' managers and resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8strLoca = ""
        AV9strSite = ""
        AV10strSer = ""
        AV11strDep = ""
        AV12strCat = ""
        AV13strAss = ""
        AV14strAss = ""
        AV15boolIs = False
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
        m__MaintenanceOccursDescriptionIsNull = False
        m_MaintenanceOccursDescription = ""
        m__LocationIDIsNull = False
        m_LocationID = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__DepartmentIDIsNull = False
        m_DepartmentID = 0
        m__ConditionIDIsNull = False
        m_ConditionID = 0
        m__MaintenanceIDIsNull = False
        m_MaintenanceID = 0
        m__MaintenanceOccursIDIsNull = False
        m_MaintenanceOccursID = 0
        m__AssetTypeIDIsNull = False
        m_AssetTypeID = 0
        m__AssetCategoryIDIsNull = False
        m_AssetCategoryID = 0
        m__AssetIsMaintainedIsNull = False
        m_AssetIsMaintained = False
        m__AssetTypeNameIsNull = False
        m_AssetTypeName = ""
        m__AssetSerialNoIsNull = False
        m_AssetSerialNo = ""
        m__SiteNameIsNull = False
        m_SiteName = ""
        m__LocationNameIsNull = False
        m_LocationName = ""
        ' If the transaction instance variable has not been set manually, get it from the current Thread's slot.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag is set back
            ' to True on the next line. Reversing the two lines would make a slot transaction look
            ' explicitly assigned, and it would then never be refreshed.
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class 'sMaintenanceEntryDataAdapter
