' Builds and runs one parameterized SQL Server query that searches assets joined to their
' location, site, department, condition, type and category, and hands the open IDataReader back to
' the caller. Each Open first releases whatever the previous Open left open. It then rebuilds the
' data store and the ORDER BY text from the current Order list, picks a transaction, and composes
' the WHERE clause from the Filter text plus seven LIKE tests. Order and Filter must be set before
' Open to take effect. The caller reads the returned reader and then calls Close or Dispose, which
' closes the reader, then the connection, then the data store.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports Deklarit.Utils

Imports System.Collections

Public Class sMoveDataReader
    Implements IDisposable
    'Private variable
    'Current transaction
    Private daCurrentTransaction As IDbTransaction
    'True when the current transaction was taken from the thread's named slot
    Private m_SlotTransaction As Boolean
    'Private filterCondition  holds the Filter name attached to the select
    Private filterCondition As String
    'Private filterString holds the SQl Statement containing name of the filter
    Private filterString As String
    'Private filterStringCond holds the SQl Statement containing name of the filter to be put after the WHERE
    Private filterStringCond As String
    'Private variable containing the order string
    Private orderString As String
    'Private variable containing the reverse order string
    Private reverseOrderString As String
    'Private array holding the list of attribute for the order by
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    'Data readers for all select statements
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV13strAss As String
    Private lV8strLoca As String
    Private lV9strSite As String
    Private lV10strSer As String
    Private lV11strDep As String
    Private lV12strCat As String
    Private lV14strAss As String
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmeaAssetSelect3 As ReadWriteCommand
    Dim eaAssetSelect3 As IDataReader
    ''' <summary>
    ''' Positions must match the Attribute enum values, because OrderAttribute and GetAttributeName
    ''' index this array by those values. The entries carry the table aliases used in Open's query,
    ''' so they can go straight into ORDER BY.
    ''' </summary>
    Shared attributeNames() As String = _
       {"TM1.[AssetID]", "TM1.[AssetNo]", "T6.[AssetTypeDescription]", "T3.[SiteDescription]", "T2.[LocationDescription]", "T5.[ConditionDescription]", "T4.[DepartmentName]", "T7.[AssetCategoryDescription]", "TM1.[AssetIsDisposed]", "TM1.[AssetIsCheckedOut]"}

    Public Sub New()
        MyBase.New()

        ' Order starts as an empty list, so GetOrderString returns an empty string and the query
        ' has no ORDER BY until attributes are added.
        Init_order_Eaasset()

        'List of variables always in the same format
        ' Prepare the OrderBy string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Prepares a fresh state for every Open. It runs Dispose first, which on the first call finds
    ''' no reader, connection or store and does nothing.
    ''' </summary>
    Private Sub init_reader()

        'Release what a previous Open left open
        Dispose()

        'Initialize the private attributes in the class
        Initialize()

        'Initialize the order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' The data store is created anew on each Open, using the SQL Server 2005 handler, the
        ' SqlClient provider, the configured connection string and the transaction slot name.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag makes Initialize keep this transaction instead of reloading one
            ' from the thread slot. Assigning Nothing lets the slot be used again.
            m_SlotTransaction = False
        End Set
    End Property

    Public Function Open(ByVal strLocationName As String, ByVal strSiteName As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal strAssetTypeDescription As String) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString is placed directly after WHERE, so the filter text must bring its own
        ' trailing connector. Each parameter is wrapped in '%' on both sides, so every test is a
        ' substring match.
        m_WhereString = " WHERE " + filterString + "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND (T2.[LocationName] like '%' + @strLocationName + '%') AND (T3.[SiteName] like '%' + @strSiteName + '%') AND (TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND (T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND (T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND (T6.[AssetTypeName] like '%' + @strAssetTypeDescription + '%')"

        scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], T6.[AssetTypeName], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName] FROM (((((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" + m_WhereString + " " + orderString + "  "
        cmeaAssetSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already carries
        ' them gets no duplicates. The add order fixes the indexes used by SetParameter below: 0
        ' is AssetNo, then location, site, serial, department, category and type.
        If cmeaAssetSelect3.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
            cmeaAssetSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeDescription", DbType.AnsiString, 50))
        End If

        ' Trailing blanks are trimmed and the value is padded with '%' to 50 characters. For
        ' example, "AB  " becomes "AB" followed by 48 '%'. An empty argument becomes 50 '%', which
        ' matches any value, so empty criteria do not narrow the search.
        lV13strAss = StringUtil.PadRight(StringUtil.RTrim(strAssetNo), 50, "%")
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationName), 50, "%")
        lV9strSite = StringUtil.PadRight(StringUtil.RTrim(strSiteName), 50, "%")
        lV10strSer = StringUtil.PadRight(StringUtil.RTrim(strSerialNo), 50, "%")
        lV11strDep = StringUtil.PadRight(StringUtil.RTrim(strDepartmentName), 50, "%")
        lV12strCat = StringUtil.PadRight(StringUtil.RTrim(strCategoryDescription), 50, "%")
        lV14strAss = StringUtil.PadRight(StringUtil.RTrim(strAssetTypeDescription), 50, "%")

        cmeaAssetSelect3.SetParameter(0, lV13strAss)
        cmeaAssetSelect3.SetParameter(1, lV8strLoca)
        cmeaAssetSelect3.SetParameter(2, lV9strSite)
        cmeaAssetSelect3.SetParameter(3, lV10strSer)
        cmeaAssetSelect3.SetParameter(4, lV11strDep)
        cmeaAssetSelect3.SetParameter(5, lV12strCat)
        cmeaAssetSelect3.SetParameter(6, lV14strAss)
        cmeaAssetSelect3.ErrorMask = cmeaAssetSelect3.ErrorMask Or ErrorMask.NotFound
        ' The configured reader behavior is used only when no transaction is active. Inside a
        ' transaction the default behavior is used.
        eaAssetSelect3 = cmeaAssetSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader is also kept in eaAssetSelect3 so that Dispose can close it.
        Return eaAssetSelect3

    End Function

    ''' <summary>
    ''' Each step runs even if the one before it throws, because of the nested Finally blocks.
    ''' m_Disposed is set first so repeated calls do nothing until the next Open resets it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then

            'Close the instance using position information
            m_Disposed = True
            Try
                If Not eaAssetSelect3 Is Nothing Then eaAssetSelect3.Close()
            Finally
                Try

                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()

                End Try

            End Try

        End If

    End Sub
    Public Sub Close()

        ' Close and Dispose are the same operation, and after either the returned reader is
        ' closed.
        Dispose()

    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause from the order list, joining entries with ", ". An entry whose
    ''' direction matches AscendingOrder is written plain, and any other entry gets DESC. For
    ''' AssetNo ascending plus SiteDescription descending, True gives " ORDER BY  TM1.[AssetNo],
    ''' T3.[SiteDescription] DESC" and False flips both directions. An empty list yields "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim l_Result As String = ""
        Dim l_Separator As String = ""

        If ListOrder.Count > 0 Then

            l_Separator = " ORDER BY "

        End If

        For Each oOrderAttribute As OrderAttribute In ListOrder

            If oOrderAttribute.OrderAttributeAscending = AscendingOrder Then

                l_Result &= l_Separator & " " & oOrderAttribute.OrderAttributeString

            Else

                l_Result &= l_Separator & " " & oOrderAttribute.OrderAttributeString & " DESC"

            End If

            l_Separator = ", "

        Next

        Return l_Result

    End Function

    ''' <summary>
    ''' The setter keeps the raw condition and stores QueryHelper's SQL text, which Open inserts
    ''' into the WHERE clause unchanged.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition

        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Eaasset()
        Order = New ArrayList

    End Sub

    Public Enum Attribute As Integer

        AssetID = 0
        AssetNo = 1
        AssetTypeDescription = 2
        SiteDescription = 3
        LocationDescription = 4
        ConditionDescription = 5
        DepartmentName = 6
        AssetCategoryDescription = 7
        AssetIsDisposed = 8
        AssetIsCheckedOut = 9

    End Enum

    ''' <summary>
    ''' OrderAttributeString is looked up once in the constructor, so changing OrderAttributeName
    ''' later does not change the column used for sorting.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending

            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

        End Sub
        ''' <summary>
        ''' With no direction given, the entry sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True

            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class
    ''' <summary>
    ''' Converts an Attribute value to the qualified column name used in the query.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the per-query strings and flags before a new query is built.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV13strAss = ""
        lV8strLoca = ""
        lV9strSite = ""
        lV10strSer = ""
        lV11strDep = ""
        lV12strCat = ""
        lV14strAss = ""

        ' Picks up the thread's transaction when none is set, or when the current one was itself
        ' taken from the slot.
        If Transaction Is Nothing OrElse m_SlotTransaction Then
            ' The transaction is taken from the thread's named slot on every Open unless one
            ' was assigned through Transaction.
            daCurrentTransaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_SlotTransaction = True
        End If

    End Sub

End Class
