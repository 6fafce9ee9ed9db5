' Exposes a read-only, filterable and pageable search over inventory records joined to their item,
' location and site, and loads the matches into the iInventory table of a
' vwGetInventoryByItemNoDataSet. The Fill and FillPage overloads store the three search strings,
' build a SELECT with LIKE conditions, and run it through executePrivate on a connection taken
' from dsDefault. Paging past the first row first calls GetInternalRecordCount to see how many
' rows remain, then nests TOP / NOT IN subqueries. Each public fill runs Initialize first, which
' resets the per-query fields and may adopt a transaction from a thread data slot, and ends with
' Cleanup disposing the data store.
Option Strict Off
Option Explicit On 
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Data.Common

Public Class vwGetInventoryByItemNoDataAdapter
    Implements System.Data.IDataAdapter, IvwGetInventoryByItemNoDataAdapter


    ''' <summary>
    ''' Target set for the current fill; executePrivate and AddRowIinventory add rows to its
    ''' iInventory table, so a fill method must assign it before running the query.
    ''' </summary>
    Private vwGetInventoryByItemNoSet As vwGetInventoryByItemNoDataSet

    ''' <summary>
    ''' Transaction passed to dsDefault.GetReadWriteConnection; it is either set through the
    ''' Transaction property or picked up from the thread data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction

    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot, so the next Initialize reads
    ''' the slot again; a caller-supplied transaction leaves it False and is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' The setter marks the value as caller-owned by clearing daTransactionFromSlot, which stops
    ''' Initialize from replacing it.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

#Region "Order"

    ''' <summary>
    ''' Raw text given to the Filter property; filterString holds the form that is spliced into the
    ''' WHERE clause.
    ''' </summary>
    Private filterCondition As String

    Private filterString As String

    Private filterStringCond As String

    ''' <summary>
    ''' ORDER BY clause built from Order by GetOrderString; it is empty while Order has no entries.
    ''' </summary>
    Private orderString As String


    ''' <summary>
    ''' The same clause with each direction flipped, from GetOrderString(Order, False); it is
    ''' rebuilt on every fill.
    ''' </summary>
    Private reverseOrderString As String

    Private orderArray As System.Collections.ArrayList

    ''' <summary>
    ''' Sortable columns; each member's numeric value is its index into attributeNames.
    ''' </summary>
    Public Enum Attribute
        InventoryID
    End Enum


    ''' <summary>
    ''' SQL column text for each Attribute, listed in the same order as the enum so
    ''' attributeNames(Attribute.InventoryID), index 0, gives "TM1.[InventoryID]".
    ''' </summary>
    Private Shared attributeNames() As String = { _
    "TM1.[InventoryID]" _
    }


    ''' <summary>
    ''' List of OrderAttribute items read by GetOrderString at the start of each fill; the
    ''' constructor sets it to an empty list.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Order = Me.orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Joins each OrderAttribute's column text with " ORDER BY " first and ", " after. An item
    ''' whose OrderAttributeAscending equals AscendingOrder is left as is, any other gets " DESC".
    ''' Example: one ascending InventoryID item gives " ORDER BY  TM1.[InventoryID]" for True and "
    ''' ORDER BY  TM1.[InventoryID] DESC" for False; an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttribute As OrderAttribute
        Dim sSQLString As String = ""
        Dim sSeparator As String = ""
        If (ListOrder.Count > 0) Then
            sSeparator = " ORDER BY "
        End If
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                sSQLString = sSQLString & sSeparator & " " & OrderAttribute.OrderAttributeString
            Else
                sSQLString = sSQLString & sSeparator & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            ' After the first item the separator becomes a comma, so only the first column follows
            ' ORDER BY.
            sSeparator = ", "
        Next
        Return sSQLString
    End Function
    ''' <summary>
    ''' One sort key; the SQL column text is resolved from attributeNames when it is constructed,
    ''' and the one-argument constructor defaults to ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal isAscending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = isAscending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Starts with no sort keys, so unpaged queries carry no ORDER BY unless the caller fills
    ''' Order.
    ''' </summary>
    Private Sub Init_order_Iinventory()
        Order = New System.Collections.ArrayList()
    End Sub
#End Region

#Region "Parameters"


    ''' <summary>
    ''' Row being built in the read loop before AddRowIinventory adds it to the table.
    ''' </summary>
    Private rowiInventory As vwGetInventoryByItemNoDataSet.iInventoryRow


    ''' <summary>
    ''' Result of the last COUNT(*) query, set to 0 when the count comes back as DBNull.
    ''' </summary>
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Rows still available on the requested page; executePrivate uses it only to exit early when
    ''' it is 0.
    ''' </summary>
    Private m_TopRowCount As Integer
    Private m_InventoryID As Int64

    Private m_ItemID As Int64
    Private m_LocationID As Int64

    Private m_SiteID As Int64
    ' SQL Command string buffer
    Private scmdbuf As String

    Private m_WhereString As String

    ' Additional WHERE expression
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags filled by the dsDefault.Db getters alongside each column value; the InventoryID
    ''' flag decides whether the row gets DBNull.
    ''' </summary>
    Private m__InventoryIDIsNull As Boolean

    Private m__ItemIDIsNull As Boolean
    Private m__LocationIDIsNull As Boolean
    ' LIKE string declaration
    Private AV8strItem As String

    Private AV9strLoca As String

    Private AV10strSit As String
    ''' <summary>
    ''' Search strings after right-trimming and padding with "%" to 50 characters; these are the
    ''' values bound to the LIKE parameters.
    ''' </summary>
    Private lV8strItem As String

    Private lV9strLoca As String

    Private lV10strSit As String
    Private m__SiteIDIsNull As Boolean

    Private m_SiteName As String

    Private m__SiteNameIsNull As Boolean

    Private m_LocationName As String

    Private m__LocationNameIsNull As Boolean

    Private m_ItemNo As String

    Private m__ItemNoIsNull As Boolean

#End Region

#Region "DataStore and Command declaration"
    ''' <summary>
    ''' Data store built for SQL Server through System.Data.SqlClient, using the configured
    ''' connection string and the thread slot name for transactions; Cleanup disposes it after each
    ''' fill or count.
    ''' </summary>
    Private dsDefault As New DataStore( _
                            New Deklarit.Data.SqlServer2005Handler(), _
                            "System.Data.SqlClient", Configuration.ConnectionString, _
                            DeklaritTransaction.TransactionSlotName _
                        )


    ' The database connection for this command
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' The database command that retrieve iInventorys
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Command and reader for the COUNT(*) query in GetInternalRecordCount.
    ''' </summary>
    Private cmiInventorySelect1 As ReadWriteCommand

    Private iInventorySelect1 As IDataReader

    ' The database command that retrieve iInventorys
    Private cmiInventorySelect2 As ReadWriteCommand

    Private iInventorySelect2 As IDataReader

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Builds both order strings from the empty Order list, so both start out empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Iinventory()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

#End Region

#Region "DataAdapter Methods"

    ''' <summary>
    ''' Mapping and schema settings are fixed: the getter always returns Passthrough and the setter
    ''' discards any value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assignments are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty mapping collection on every read, so mappings added by a caller are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMaps As New System.Data.Common.DataTableMappingCollection
            Return tableMaps
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema; it copies the tables already in the DataSet into an array and returns them,
    ''' and schemaType is not read.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim datatables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(datatables, 0)
        Return datatables
    End Function
    ''' <summary>
    ''' The adapter is read-only; writing a DataSet back always raises InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the three named string parameters once, through the SqlClient provider factory, and
    ''' returns the same array on later calls; SetFillParameters and the parameterless fills use
    ''' these as the stored search values.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim strItemNo As DbParameter = factory.CreateParameter()
            strItemNo.ParameterName = "strItemNo"
            strItemNo.DbType = DbType.String

            Dim strLocationName As DbParameter = factory.CreateParameter()
            strLocationName.ParameterName = "strLocationName"
            strLocationName.DbType = DbType.String

            Dim strSiteName As DbParameter = factory.CreateParameter()
            strSiteName.ParameterName = "strSiteName"
            strSiteName.DbType = DbType.String

            fillDataParameters = New DbParameter() {strItemNo, strLocationName, strSiteName}
        End If
        Return fillDataParameters
    End Function

    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Stores the search strings in the parameter array by position: 0 item number, 1 location
    ''' name, 2 site name.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strItemNo As String, ByVal strLocationName As String, ByVal strSiteName As String)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strItemNo
        fillDataParameters(1).Value = strLocationName
        fillDataParameters(2).Value = strSiteName
    End Sub

    ''' <summary>
    ''' Returns how many rows this call added: the iInventory row count after the fill minus the
    ''' count before it. Example: 3 existing rows and 5 matches give 5.
    ''' </summary>
    Public Overridable Function Fill( _
            ByVal dataSet As vwGetInventoryByItemNoDataSet, _
            ByVal strItemNo As String, _
            ByVal strLocationName As String, _
            ByVal strSiteName As String _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.Fill

        ' Initialize must come before the connection is fetched, since it may load the transaction
        ' from the thread slot.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwGetInventoryByItemNoSet = dataSet
        SetFillParameters(strItemNo, strLocationName, strSiteName)
        ' executePrivate reads the search strings from these fields, not from the parameters, and
        ' GetInternalRecordCount is called with them too.
        AV8strItem = strItemNo
        AV9strLoca = strLocationName
        AV10strSit = strSiteName

        ' Order may have changed since the constructor, so both clauses are rebuilt for each call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        Try
            ' Start row 0 and maxRows -1 select the unpaged query, and the read loop's j = maxRows
            ' check can never stop it.
            executePrivate(0, -1)

        Finally
            Cleanup()
        End Try
        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads one page of matches; unlike Fill it returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function FillPage( _
            ByVal dataSet As vwGetInventoryByItemNoDataSet, _
            ByVal strItemNo As String, _
            ByVal strLocationName As String, _
            ByVal strSiteName As String _
            , _
            ByVal startRow As Integer, ByVal maxRows As Integer _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwGetInventoryByItemNoSet = dataSet
        SetFillParameters(strItemNo, strLocationName, strSiteName)
        AV8strItem = strItemNo
        AV9strLoca = strLocationName
        AV10strSit = strSiteName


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
    ''' Counts matches for the given strings without filling a DataSet, disposing the data store
    ''' afterwards.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
        ByVal strItemNo As String, _
        ByVal strLocationName As String, _
        ByVal strSiteName As String _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.GetRecordCount

        Try

            SetFillParameters(strItemNo, strLocationName, strSiteName)

            Return GetInternalRecordCount(strItemNo, strLocationName, strSiteName)

        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) over the same three-table join and LIKE conditions as executePrivate,
    ''' using the current filterString, and stores the result in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount( _
        ByVal strItemNo As String, _
        ByVal strLocationName As String, _
        ByVal strSiteName As String _
        ) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString sits directly between " WHERE " and the LIKE conditions; each search string
        ' matches as a substring because it is wrapped in '%' on both sides.
        Dim SelectWhere As String = " WHERE " _
        & filterString _
        & "(T2.[ItemNo] like '%' + @strItemNo + '%') AND " _
        & "(T3.[LocationName] like '%' + @strLocationName + '%') AND " _
        & "(T4.[SiteName] like '%' + @strSiteName + '%')"
        ' Command to retrieve the iInventorys


        Me.scmdbuf = _
            "SELECT COUNT(*) FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
            + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
            + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
            + SelectWhere + "  "

        ' The three parameters are added only when the command comes back without any.
        cmiInventorySelect1 = connDefault.GetCommand(Me.scmdbuf, False)

        ' add parameters
        If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiInventorySelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strLocationName", DbType.String, 50))
            cmiInventorySelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strSiteName", DbType.String, 50))
        End If
        ' Trailing blanks are removed and the text padded with "%" to the 50-character parameter
        ' size, so trailing wildcards stand in for the blanks.
        Me.lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemNo), 50, "%")
        Me.lV9strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strLocationName), 50, "%")
        Me.lV10strSit = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSiteName), 50, "%")

        ' set parameter values
        CType(cmiInventorySelect1, Deklarit.Data.Command).SetParameter(0 _
        , Me.lV8strItem)
        CType(cmiInventorySelect1, Deklarit.Data.Command).SetParameter(1 _
        , Me.lV9strLoca)
        CType(cmiInventorySelect1, Deklarit.Data.Command).SetParameter(2 _
        , Me.lV10strSit)

        ' NoThrow is added to the command's error mask before fetching.
        CType(cmiInventorySelect1, Deklarit.Data.Command).ErrorMask = _
        CType(cmiInventorySelect1, Deklarit.Data.Command).ErrorMask _
        Or Deklarit.Data.ErrorMask.NoThrow

        ' Retrieve the iInventorys
        Me.iInventorySelect1 = cmiInventorySelect1.FetchData()
        ' A DBNull count is treated as 0.
        If Me.iInventorySelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = Me.iInventorySelect1.GetInt32(0)
        End If

        Me.iInventorySelect1.Close()
        Return Me.m_RecordCount
    End Function

    ''' <summary>
    ''' A DataSet of another type gets a new typed set, which is filled and then merged into it; in
    ''' that case the return value is the typed set's row count, not a difference.
    ''' </summary>
    Public Overridable Function Fill( _
            ByVal dataSet As System.Data.DataSet _
        ) As Integer _
    Implements IvwGetInventoryByItemNoDataAdapter.Fill, System.Data.IDataAdapter.Fill
        ' TryCast gives Nothing for a DataSet of any other type, which is then filled through a
        ' new typed set and merged.
        Me.vwGetInventoryByItemNoSet = TryCast(dataSet, vwGetInventoryByItemNoDataSet)
        ' A typed set is handed straight to the typed overload, which uses the stored search
        ' parameters.
        If (Not (Me.vwGetInventoryByItemNoSet) Is Nothing) Then
            Return Me.Fill(Me.vwGetInventoryByItemNoSet)
        Else
            Me.vwGetInventoryByItemNoSet = New vwGetInventoryByItemNoDataSet
            Me.Fill(Me.vwGetInventoryByItemNoSet)
            dataSet.Merge(Me.vwGetInventoryByItemNoSet)
            Return vwGetInventoryByItemNoSet.iInventory.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same routing as the untyped Fill, but always returns 0 when it has to merge.
    ''' </summary>
    Public Overridable Function FillPage( _
            ByVal dataSet As System.Data.DataSet _
            , _
            ByVal startRow As Integer, ByVal maxRows As Integer _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.FillPage
        Me.vwGetInventoryByItemNoSet = TryCast(dataSet, vwGetInventoryByItemNoDataSet)
        If (Not (Me.vwGetInventoryByItemNoSet) Is Nothing) Then
            Return Me.FillPage(Me.vwGetInventoryByItemNoSet, startRow, maxRows)
        Else
            Me.vwGetInventoryByItemNoSet = New vwGetInventoryByItemNoDataSet
            Me.FillPage(Me.vwGetInventoryByItemNoSet, startRow, maxRows)
            dataSet.Merge(Me.vwGetInventoryByItemNoSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reuses the search strings already stored in the parameter array; if they were never created,
    ''' it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill( _
            ByVal dataSet As vwGetInventoryByItemNoDataSet _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.Fill

        If Not fillDataParameters Is Nothing Then

            Return Me.Fill(dataSet, _
            fillDataParameters(0).Value.ToString(), _
            fillDataParameters(1).Value.ToString(), _
            fillDataParameters(2).Value.ToString() _
            )
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the stored-parameter fill; it throws ArgumentException when no parameters
    ''' exist and otherwise returns 0.
    ''' </summary>
    Public Overridable Function FillPage( _
            ByVal dataSet As vwGetInventoryByItemNoDataSet _
            , _
            ByVal startRow As Integer, ByVal maxRows As Integer _
        ) As Integer Implements IvwGetInventoryByItemNoDataAdapter.FillPage

        If Not fillDataParameters Is Nothing Then

            Me.FillPage(dataSet, _
            fillDataParameters(0).Value.ToString(), _
            fillDataParameters(1).Value.ToString(), _
            fillDataParameters(2).Value.ToString() _
                , startRow, maxRows _
        )
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function


#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Builds one of three SELECTs: all matches when maxRows is negative, TOP maxRows when startRow
    ''' is 0, or for a later page the rows whose InventoryID is in the first maxRows of those not in
    ''' the first startRow. It then binds the LIKE parameters and adds up to maxRows rows to the
    ''' typed set.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Same WHERE text as the count query, so counts and pages agree on which rows match.
        m_WhereString = " WHERE " _
        & filterString _
         & "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND " _
        & "(T3.[LocationName] like '%' + @strLocationName + '%') AND " _
        & "(T4.[SiteName] like '%' + @strSiteName + '%')"
        ' Command to retrieve the iInventorys
        If maxRows >= 0 Then
            ' Paging needs a stable order, so with no Order entries the query sorts by
            ' InventoryID.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryID]"
            If startRow = 0 Then
                Me.scmdbuf = _
                    "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryID], TM1.[ItemID], TM1.[LocationID], T3.[SiteID], T4.[SiteName], T3.[LocationName], " _
                    + "T2.[ItemNo] FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
                    + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
                    + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
                    + m_WhereString + "" + orderString + _
                    ""
            Else

                ' m_WhereString was just built starting with " WHERE ", so the trimmed comparison
                ' with an empty string does not match and the separator becomes " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count tells how many rows remain from startRow. Example: 25 matches,
                ' startRow 20, maxRows 10: 25 >= 30 fails, 25 >= 20 holds, so 5 rows remain; with
                ' startRow 30 the result is 0 and the method exits.
                Dim RowCount As Integer = GetInternalRecordCount(Me.AV8strItem, Me.AV9strLoca, Me.AV10strSit)

                ' Now get the number of rows to display
                ' First get the count of potentially displayable rows
                m_TopRowCount = CInt(IIf(RowCount >= startRow + maxRows, maxRows, IIf(RowCount >= startRow, RowCount - startRow, 0)))
                ' Nothing is fetched when the page starts past the last match.
                If m_TopRowCount = 0 Then
                    ' No more rows
                    Exit Sub
                End If
                ' The innermost subquery picks the first startRow IDs in order, the middle one
                ' takes the first maxRows IDs not among them, and the outer query returns those
                ' rows sorted. Example: startRow 20, maxRows 10 skips 20 IDs and returns the next
                ' 10.
                Me.scmdbuf = _
            "SELECT TM1.[InventoryID], TM1.[ItemID], TM1.[LocationID], T3.[SiteID], T4.[SiteName], T3.[LocationName], " _
            + "T2.[ItemNo] FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
            + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
             + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
              + " WHERE TM1.[InventoryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryID] " _
                 + " FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
            + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
             + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
             + m_WhereString + "" + sWhereSep + "TM1.[InventoryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryID] " _
                 + " FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
            + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
             + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
            + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString _
            + ""

            End If
        Else
            ' Unpaged query: every match, sorted only if Order supplied a clause.
            Me.scmdbuf = _
            "SELECT TM1.[InventoryID], TM1.[ItemID], TM1.[LocationID], T3.[SiteID], T4.[SiteName], T3.[LocationName], " _
            + "T2.[ItemNo] FROM (((" + "[iInventory] TM1" + " INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
            + " INNER JOIN [iLocation] T3 ON T3.[LocationID] = TM1.[LocationID])" _
            + " INNER JOIN [iSite] T4 ON T4.[SiteID] = T3.[SiteID])" _
            + m_WhereString + "" + orderString + " "

        End If
        ' As with the count command, parameters are added only to a command that has none.
        Me.cmiInventorySelect2 = connDefault.GetCommand(Me.scmdbuf, False)

        ' add parameters
        If Me.cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmiInventorySelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            Me.cmiInventorySelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strLocationName", DbType.String, 50))
            Me.cmiInventorySelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strSiteName", DbType.String, 50))
        End If
        ' Built from the stored search strings, padded the same way as in GetInternalRecordCount.
        lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strItem), 50, "%")
        lV9strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strLoca), 50, "%")
        lV10strSit = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strSit), 50, "%")

        ' set parameter values
        Me.cmiInventorySelect2.SetParameter(0, Me.lV8strItem)
        Me.cmiInventorySelect2.SetParameter(1, Me.lV9strLoca)
        Me.cmiInventorySelect2.SetParameter(2, Me.lV10strSit)

        Me.cmiInventorySelect2.ErrorMask = Me.cmiInventorySelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoThrow
        Me.iInventorySelect2 = Me.cmiInventorySelect2.FetchData()
        ' Retrieve all iInventorys, assign columns to variables and fill the SQL table

        Dim j As Integer = 0
        ' j counts added rows; the loop stops when the reader runs out or j reaches maxRows, which
        ' a negative maxRows never does.
        Do While cmiInventorySelect2.HasMoreRows AndAlso Not j = maxRows
            ' Each getter returns the column value and sets the matching null flag through its
            ' third argument.
            m_InventoryID = dsDefault.Db.GetInt64(Me.iInventorySelect2, 0, m__InventoryIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(Me.iInventorySelect2, 1, m__ItemIDIsNull)
            m_LocationID = dsDefault.Db.GetInt64(Me.iInventorySelect2, 2, m__LocationIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(Me.iInventorySelect2, 3, m__SiteIDIsNull)
            m_SiteName = dsDefault.Db.GetString(Me.iInventorySelect2, 4, m__SiteNameIsNull)
            m_LocationName = dsDefault.Db.GetString(Me.iInventorySelect2, 5, m__LocationNameIsNull)
            m_ItemNo = dsDefault.Db.GetString(Me.iInventorySelect2, 6, m__ItemNoIsNull)
            m_ItemNo = dsDefault.Db.GetString(Me.iInventorySelect2, 6, m__ItemNoIsNull)
            m_SiteID = dsDefault.Db.GetInt64(Me.iInventorySelect2, 3, m__SiteIDIsNull)
            m_LocationName = dsDefault.Db.GetString(Me.iInventorySelect2, 5, m__LocationNameIsNull)
            m_SiteName = dsDefault.Db.GetString(Me.iInventorySelect2, 4, m__SiteNameIsNull)


            ' Only InventoryID is written into the new row; the other values read above stay in
            ' the fields.
            Me.rowiInventory = Me.vwGetInventoryByItemNoSet.iInventory.NewiInventoryRow
            ' A null InventoryID becomes DBNull in the row instead of the field's leftover 0.
            Me.rowiInventory("InventoryID") = IIf(Me.m__InventoryIDIsNull, DBNull.Value, Me.m_InventoryID)
            Me.AddRowIinventory()

            j = j + 1
            ' Advances the reader and updates the command's flag that the loop condition tests.
            Me.cmiInventorySelect2.HasMoreRows = Me.iInventorySelect2.Read()
        Loop
        ' The reader is closed and the data store disposed before returning, and the public fill
        ' also runs Cleanup in its Finally block.
        Me.iInventorySelect2.Close()
        Me.Cleanup()
    End Sub
    ''' <summary>
    ''' Disposes the data store that supplied the connection.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Rows are accepted right after they are added, so the DataRow is left in the Unchanged state,
    ''' not Added.
    ''' </summary>
    Private Sub AddRowIinventory()
        Me.vwGetInventoryByItemNoSet.iInventory.AddiInventoryRow(Me.rowiInventory)
        Me.rowiInventory.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Stores the caller's condition and keeps the converted form that both queries splice in right
    ''' after " WHERE ".
    ''' </summary>
    Public Property Filter() As String Implements IvwGetInventoryByItemNoDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)

            filterCondition = Value
            ' Whatever AddFilterString returns is placed ahead of the LIKE conditions without a
            ' separator.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

    ''' <summary>
    ''' Looks up the SQL column text by the enum's index into attributeNames.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        GetAttributeName = attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-query field to empty, 0 or False so nothing from an earlier fill carries
    ''' over, and creates the resource managers.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        Me.AV8strItem = ""
        Me.AV9strLoca = ""
        Me.AV10strSit = ""
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strItem = ""
        Me.lV9strLoca = ""
        Me.lV10strSit = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m_TopRowCount = 0
        Me.m__InventoryIDIsNull = False
        Me.m_InventoryID = 0
        Me.m__ItemIDIsNull = False
        Me.m_ItemID = 0
        Me.m__LocationIDIsNull = False
        Me.m_LocationID = 0
        Me.m__SiteIDIsNull = False
        Me.m_SiteID = 0
        Me.m__SiteNameIsNull = False
        Me.m_SiteName = ""
        Me.m__LocationNameIsNull = False
        Me.m_LocationName = ""
        Me.m__ItemNoIsNull = False
        Me.m_ItemNo = ""
        ' A slot transaction is refreshed on every call, while one set through the property is
        ' left alone.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the next line must
            ' run after it to mark the value as coming from the slot.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
