' Reads rows of the iLocation table whose LocationName contains a search string into a typed
' vwLocationDataSet, either all at once or one page at a time, and can also count the matching
' rows. Fill and FillPage reset per-call state, take the transaction from the thread slot unless
' one was assigned, store the search string and order strings, call executePrivate, and release
' the data store through Cleanup in a Finally block. executePrivate picks one of three SELECT
' shapes from startRow and maxRows and copies each reader row into a new typed row. The untyped
' DataSet overloads fill a temporary typed set and merge it, and Update is not supported.
Imports Deklarit.Data
Imports System.Data.Common
Imports System.Reflection
Imports Deklarit.Utils

''' <summary>
''' The overloads that take no search string reuse the value held in the first fill parameter, so a
''' call that takes a string must run before them or they throw ArgumentException.
''' </summary>
Public Class vwLocationDataAdapter
    Implements System.Data.IDataAdapter, IvwLocationDataAdapter

    ''' <summary>
    ''' Target of the current fill, and executePrivate adds its rows here.
    ''' </summary>
    Private vwLocationSet As vwLocationDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so Initialize may replace it on the
    ''' next call. An explicit assignment through Transaction clears it and keeps the caller's
    ''' transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Indexed by the Attribute enum, so this order must stay LocationID, LocationName, SiteID.
    ''' OrderAttribute turns these column expressions into ORDER BY terms.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[LocationID]", "TM1.[LocationName]", "TM1.[SiteID]"}

    ''' <summary>
    ''' Holds one parameter that carries the last search string. It is created lazily and then
    ''' reused.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    Private rowiLocation As vwLocationDataSet.iLocationRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_LocationID As System.Int64
    Private m_SiteID As System.Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__LocationIDIsNull As Boolean
    Private m__LocationNameIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    ''' <summary>
    ''' Search string for the current fill. executePrivate and the paging count both read it.
    ''' </summary>
    Private AV8strLoca As String
    Private lV8strLoca As String
    Private m_LocationName As String
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiLocationSelect1 As ReadWriteCommand
    Private iLocationSelect1 As IDataReader
    Private cmiLocationSelect2 As ReadWriteCommand
    Private iLocationSelect2 As IDataReader

    Sub New()
        ' This is the only place the DataStore is created, and every later Fill, FillPage and
        ' GetRecordCount goes through this same instance.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Ilocation()
        ' With the empty Order list from Init_order_Ilocation, both strings are empty.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' Clearing the flag stops Initialize from replacing the assigned transaction with the
            ' thread-slot value.
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Example: for the list [LocationName ascending, SiteID descending] with AscendingOrder True,
    ''' the result is " ORDER BY  TM1.[LocationName],  TM1.[SiteID] DESC". With False, every
    ''' direction flips: " ORDER BY  TM1.[LocationName] DESC,  TM1.[SiteID]". An empty list returns
    ''' "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim c As vwLocationDataAdapter.OrderAttribute
        Dim orderString As String = ""
        Dim newComma As String = ""
        If ListOrder.Count > 0 Then
            newComma = " ORDER BY "
        End If
        For Each c In ListOrder
            If c.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & newComma & " " & c.OrderAttributeString
            Else
                orderString = orderString & newComma & " " & c.OrderAttributeString & " DESC"
            End If
            newComma = ", "
        Next
        Return orderString
    End Function

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property


Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
Get
' The value is fixed at Passthrough, and the setter ignores what it is given.
Return System.Data.MissingMappingAction.Passthrough
End Get
Set(ByVal Value As MissingMappingAction)
End Set
End Property

Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
Get
Return System.Data.MissingSchemaAction.Ignore
End Get
Set(ByVal Value As MissingSchemaAction)
End Set
End Property

Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
Get
' Each read returns a new, empty collection, so mappings added to it are not kept.
Dim tableMappingCollection As New DataTableMappingCollection()
Return tableMappingCollection
End Get
End Property

Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
' Returns the tables already in the dataset, unchanged, and ignores schemaType.
Dim dt(dataSet.Tables.Count - 1) As DataTable
dataSet.Tables.CopyTo(dt, 0)
Return dt
End Function

Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
' The adapter only reads, so any attempt to write back throws.
Throw New InvalidOperationException()
End Function

Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
' Builds a single String parameter named strLocationName through the SqlClient factory on first
' use and caches it.
If fillDataParameters Is Nothing Then
  Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
  Dim dbParam_strLocationName As DbParameter = factory.CreateParameter
        dbParam_strLocationName.ParameterName = "strLocationName"
        dbParam_strLocationName.DbType = System.Data.DbType.String
  fillDataParameters = New DbParameter() {dbParam_strLocationName}
End If
Return fillDataParameters
End Function

    Private Sub SetFillParameters(ByVal strLocationName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Storing the search string here lets the parameterless Fill and FillPage overloads reuse
        ' it later.
        fillDataParameters(0).Value = strLocationName
    End Sub

    Public Overridable Function Fill(ByVal dataSet As vwLocationDataSet, ByVal strLocationName As String) As Integer Implements IvwLocationDataAdapter.Fill
        ' Initialize must run before GetReadWriteConnection, because it decides which transaction
        ' is passed in.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwLocationSet = dataSet
        SetFillParameters(strLocationName)
        AV8strLoca = strLocationName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result counts only the rows this call added. For example, if the table held 3 rows
        ' and 5 matches were read, the result is 5.
        Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query. The read loop's Count never equals -1, so
            ' every matching row is read.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
    Return dataSet.iLocation.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwLocationDataSet, ByVal strLocationName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLocationDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwLocationSet = dataSet
        SetFillParameters(strLocationName)
        AV8strLoca = strLocationName
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 whatever was read, so callers must inspect the table to learn how many rows
        ' arrived.
        Return 0
    End Function

    ''' <summary>
    ''' Does not call Initialize, so it uses whichever Transaction and Filter are currently set.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strLocationName As String) As Integer Implements IvwLocationDataAdapter.GetRecordCount
        Try
            SetFillParameters(strLocationName)
            GetRecordCount = GetInternalRecordCount(strLocationName)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal strLocationName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString from Filter is placed directly before the name condition inside the same
        ' WHERE. Before Filter is set it is Nothing, which VB concatenates as empty.
        Dim sCmdWhere1 As String = " WHERE " & filterString & "  [LocationName] like '%' + @strLocationName + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [iLocation] TM1" & sCmdWhere1 & "  "
        cmiLocationSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so it is never added twice.
        If cmiLocationSelect1.IDbCommand.Parameters.Count = 0 Then
        cmiLocationSelect1.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@strLocationName", System.Data.DbType.String, 250))
        End If
        ' RTrim then pad with '%' to the 250-character parameter size. For example, "North  "
        ' becomes "North" followed by 245 '%' characters. With the '%' on both sides in the SQL,
        ' this matches names that contain "North".
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationName), 250, "%")
        cmiLocationSelect1.SetParameter(0, lV8strLoca)
        cmiLocationSelect1.ErrorMask = cmiLocationSelect1.ErrorMask Or ErrorMask.NoDataFound
        iLocationSelect1 = cmiLocationSelect1.FetchData()
        ' A NULL count is treated as 0.
        If iLocationSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iLocationSelect1.GetInt32(0)
        End If
        iLocationSelect1.Close()
        GetInternalRecordCount = m_RecordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet receives the merged result of a
    ''' temporary typed set, and the return value is that set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwLocationDataAdapter.Fill
        vwLocationSet = TryCast(dataSet, vwLocationDataSet)
        If Not vwLocationSet Is Nothing Then
            Return Fill(vwLocationSet)
        Else
            vwLocationSet = New vwLocationDataSet()
            Fill(vwLocationSet)
            dataSet.Merge(vwLocationSet)
            Return vwLocationSet.iLocation.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLocationDataAdapter.FillPage
        vwLocationSet = TryCast(dataSet, vwLocationDataSet)
        If Not vwLocationSet Is Nothing Then
            Return FillPage(vwLocationSet, startRow, maxRows)
        Else
            vwLocationSet = New vwLocationDataSet()
            FillPage(vwLocationSet, startRow, maxRows)
            dataSet.Merge(vwLocationSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwLocationDataSet) As Integer Implements IvwLocationDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) Then
            ' Reuses the search string from the previous string-taking call.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    
    Public Overridable Function FillPage(ByVal dataSet As vwLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLocationDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Three query shapes are possible: unpaged when maxRows &lt; 0, a plain TOP for the first
    ''' page, or nested TOP/NOT IN subqueries for later pages.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  TM1.[LocationName] like '%' + @strLocationName + '%'"
        Dim Count As Integer
        If Not (maxRows < 0) Then
            ' Paging needs a deterministic order, so an empty order falls back to LocationID. The
            ' assignment persists in the field, but Fill and FillPage recompute it before each
            ' run.
            If orderString = "" Then orderString = " ORDER BY TM1.[LocationID]"
            If startRow = 0 Then
                ' The first page needs no skipping, so TOP maxRows over the filtered, ordered rows
                ' is enough.
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[LocationID], TM1.[LocationName], TM1.[SiteID] FROM [iLocation] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString was set just above and is never blank, so this always yields " AND
                ' ".
                sWhereSep = IIf(m_WhereString.TrimEnd = "".TrimEnd, " WHERE ", " AND ")
                ' Counts all matches so that a page starting past the end can be detected before
                ' querying.
                m_TopRowCount = GetInternalRecordCount(AV8strLoca)
                ' Example: with 23 matches, startRow 20 and maxRows 10, the test 23 >= 30 fails
                ' and 23 >= 20 holds, giving 3. With startRow 30 the result is 0 and the method
                ' returns without querying. The value only decides this early exit, because the
                ' query and loop still use maxRows.
                m_TopRowCount = IIf(m_TopRowCount >= (startRow + maxRows), maxRows, IIf(m_TopRowCount >= startRow, m_TopRowCount - (startRow), 0))

                If m_TopRowCount = 0 Then
                    Return
                End If
                
                    ' The innermost subquery takes the first startRow IDs, the middle one
                    ' takes the next maxRows IDs outside them, and the outer query re-sorts
                    ' that page. With an empty Order the pages follow LocationID, since TOP without
                    ' ORDER BY has no defined order. LocationID must identify a row uniquely
                    ' for the IN filters to return exactly one page.
                    scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID] FROM [iLocation] TM1 WHERE TM1.[LocationID] IN ( SELECT TOP " & _
                                        maxRows.ToString & " TM1.[LocationID]  FROM [iLocation] TM1" & m_WhereString & "" & sWhereSep & _
                                        "TM1.[LocationID] NOT IN ( SELECT TOP " & startRow.ToString & _
                                        " TM1.[LocationID]  FROM [iLocation] TM1" & m_WhereString & "" & orderString & ")" & _
                                        orderString & ")" & _
                                    orderString & ""
                
            End If
        Else
            ' Unpaged query. When Order is empty, orderString is empty and the row order is left
            ' to the server.
            scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID] FROM [iLocation] TM1" & m_WhereString & "" & orderString & " "

        End If
        cmiLocationSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiLocationSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiLocationSelect2.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@strLocationName", System.Data.DbType.String, 250))
        End If

        ' Uses the same padding as the count query, so the count and the page agree on which rows
        ' match.
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(AV8strLoca), 250, "%")
        cmiLocationSelect2.SetParameter(0, lV8strLoca)
        cmiLocationSelect2.ErrorMask = cmiLocationSelect2.ErrorMask Or ErrorMask.NoDataFound
        iLocationSelect2 = cmiLocationSelect2.FetchData()
        Count = 0
        ' Stops after maxRows rows even if the reader has more.
        Do While (cmiLocationSelect2.HasMoreRows) AndAlso Count <> maxRows
            m_LocationID = dsDefault.Db.GetInt64(iLocationSelect2, 0, m__LocationIDIsNull)
            m_LocationName = dsDefault.Db.GetString(iLocationSelect2, 1, m__LocationNameIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iLocationSelect2, 2, m__SiteIDIsNull)
            rowiLocation = vwLocationSet.iLocation.NewiLocationRow()
            ' A NULL column is written as DBNull rather than the placeholder value the reader
            ' returned.
            rowiLocation("LocationID") = IIf(m__LocationIDIsNull, DBNull.Value , m_LocationID )
            rowiLocation("LocationName") = IIf(m__LocationNameIsNull, DBNull.Value , m_LocationName )
            rowiLocation("SiteID") = IIf(m__SiteIDIsNull, DBNull.Value , m_SiteID )
            AddRowIlocation()
            Count = Count + 1
            cmiLocationSelect2.HasMoreRows = iLocationSelect2.Read()
        Loop
        iLocationSelect2.Close()
        ' Cleanup runs again in the caller's Finally block. The early return for an empty page
        ' skips this line, but that Finally block still runs.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIlocation()
        vwLocationSet.iLocation.AddiLocationRow(rowiLocation)
        ' Accepting the row leaves it Unchanged, so the filled dataset shows no pending inserts.
        rowiLocation.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwLocationDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
    filterCondition = Value
            ' The converted filter applies from the next query that is built.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ilocation()
        ' An empty list means Fill's query carries no ORDER BY and pages follow LocationID.
        Order = New ArrayList
        
    End Sub

    ''' <summary>
    ''' The SQL column expression is resolved once in the constructor from attributeNames, so the
    ''' enum value must be 0, 1 or 2.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As vwLocationDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As vwLocationDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As vwLocationDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The one-argument form always sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Enum Attribute
        LocationID = 0
        LocationName = 1
        SiteID = 2
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwLocationDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        AV8strLoca = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strLoca = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__LocationIDIsNull = False
        m_LocationID = Nothing
        m__LocationNameIsNull = False
        m_LocationName = ""
        m__SiteIDIsNull = False
        m_SiteID = Nothing
        
        ' The transaction is refreshed from the thread's named data slot on every call, unless the
        ' caller assigned one explicitly.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears the flag, so the next line sets it back.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub



End Class
