' Loads active companies whose company type name contains a search text into the xCompanies table
' of a typed DataSet, joining xCompanies to xCompanyTypes on SQL Server through a Deklarit
' DataStore. Every Fill and FillPage overload ends in the typed overload that takes a search
' string. That overload calls Initialize, opens a connection in the resolved transaction, stores
' the search text, rebuilds the order strings and runs executePrivate. executePrivate builds a
' full, first-page or offset-page query and copies each reader row into the table. Filter and
' Order are set beforehand and shape every query, and GetRecordCount runs a COUNT with the same
' WHERE clause.
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports System.Configuration

''' <summary>
''' Read-only adapter: several interface Fill members are private wrappers that route to the public
''' Fill(DataSet) overload, and Update always throws.
''' </summary>
Public Class vwCompanyByCompanyTypeDataSetDataAdapter
    Implements IDataAdapter
    Implements IvwCompanyByCompanyTypeDataSetDataAdapter
    ''' <summary>
    ''' Typed DataSet being filled, set by each Fill entry point; executePrivate and
    ''' AddRowXcompanies create and add rows through it, so it must be set before executePrivate
    ''' runs.
    ''' </summary>
    Private vwCompanyByCompanyTypeDataSetSet As vwCompanyByCompanyTypeDataSetDataSet

    ' Holds the current optional Transaction that this DataAdapter participates in
    ' This is used if Visual Studio is unable to properly determine the Transaction to
    ' associate with this DataAdapter.
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Initialize took the transaction from the thread's named data slot; while true,
    ''' each Initialize re-reads the slot, and assigning Transaction clears it.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

#Region "Filter and Order Declarations"
    ' Filter specified as a string
    Private filterCondition As String

    ' Filter after being converted to a string for Sql
    Private filterString As String

    Private filterStringCond As String

    ' Order by columns specificed as a string
    Private orderString As String
    Private reverseOrderString As String

    ' Order by columns specified as a string array or in-place
    Private orderArray As ArrayList

#End Region

#Region " Fill Specific Declarations "
    ''' <summary>
    ''' One-element parameter array whose Value keeps the last search text; the Fill and FillPage
    ''' overloads without a search argument read it back.
    ''' </summary>
    Private fillDataParameters() As DbParameter

#End Region

    ''' <summary>
    ''' Row under construction in executePrivate, handed to AddRowXcompanies through this field.
    ''' </summary>
    Private rowxCompanies As vwCompanyByCompanyTypeDataSetDataSet.xCompaniesRow

    ''' <summary>
    ''' m_RecordCount holds the last COUNT(*) result; m_TopRowCount holds how many rows the
    ''' requested page can still hold.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer

    Private m_CompanyID As Int64
    Private m_CompanyTypeID As Int64


    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' These IsNull flags are passed to the Db getters for each column, and a True flag makes
    ''' executePrivate store DBNull for that column.
    ''' </summary>
    Private m__CompanyIDIsNull As Boolean
    Private m__CompanyTypeNameIsNull As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private m__CompanyIsActiveIsNull As Boolean
    Private m_CompanyIsActive As Boolean
    Private m__CompanyTypeIDIsNull As Boolean
    ''' <summary>
    ''' Search text as given to Fill, read by executePrivate and by the page count; Initialize
    ''' clears it, so it must be assigned after Initialize.
    ''' </summary>
    Private AV8strComp As String ' P0013
    Private lV8strComp As String

    Private m_CompanyTypeName As String
    Private m_CompanyName As String

    'Data Store (Database)
    Private dsDefault As Deklarit.Data.DataStore


    'Resource Managers
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

#Region "Commands"

    'Command Connections
    Private connDefault As ReadWriteConnection

    'Commands

    Private cmxCompaniesSelect1 As ReadWriteCommand
    'DataReader
    Private xCompaniesSelect1 As IDataReader
    ''' <summary>
    ''' Select1 is the COUNT command and Select2 is the command that fetches the rows.
    ''' </summary>
    Private cmxCompaniesSelect2 As ReadWriteCommand
    'DataReader
    Private xCompaniesSelect2 As IDataReader
#End Region

    ''' <summary>
    ''' Order starts empty, so both order strings start as "" and Fill's query has no ORDER BY
    ''' until Order is filled. Pages then follow CompanyID.
    ''' </summary>
    Public Sub New()
        ' The transaction slot name given here is the same slot Initialize reads when no
        ' transaction was assigned.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Order must exist before GetOrderString runs, because GetOrderString reads its Count.
        Init_order_Xcompanies()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region " Generated Code "
    ' Gets or sets the optional Transaction that this DataAdapter participates in
    ' This is used if Visual Studio is unable to properly determine the Transaction to
    ' associate with this DataAdapter.
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the flag makes Initialize keep this transaction instead of replacing it
            ' from the thread slot.
            Me.daTransactionFromSlot = False
        End Set
    End Property
#End Region

#Region " Order by Functions "
    ' The Order property specifies the columns to sort by when filling the DataSet 
    ' Example: Order = ArrayList
    Public Property Order() As ArrayList
        Get
            ' Returns the live list, so callers can add OrderAttribute entries in place; it must
            ' not be Nothing when a fill runs.
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: a list holding CompanyName ascending then CompanyID descending, with AscendingOrder
    ''' True, gives " ORDER BY  TM1.[CompanyName],  TM1.[CompanyID] DESC"; with False the directions
    ''' swap. An empty list gives "", and every element must be an OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttributeTemp As OrderAttribute
        Dim orderString As String = ""
        Dim prepend As String = ""
        If ListOrder.Count > 0 Then
            prepend = " ORDER BY "
        End If

        For Each OrderAttributeTemp In ListOrder
            If OrderAttributeTemp.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & prepend & " " & OrderAttributeTemp.OrderAttributeString
            Else
                orderString = orderString & prepend & " " & OrderAttributeTemp.OrderAttributeString & " DESC"
            End If
            prepend = ", "
        Next OrderAttributeTemp

        Return orderString
    End Function

#End Region

#Region " IDataAdapter Interface "
    ''' <summary>
    ''' Always reports Passthrough, and the setter discards any value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore, and the setter discards any value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the DataSet's existing tables without reading the database; schemaType is not used,
    ''' and a DataSet with no tables gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function


    ''' <summary>
    ''' Created lazily through the SqlClient factory; the name has no "@" and Value stays unset
    ''' until SetFillParameters assigns it. Each call returns the same array.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim strCompanyTypeName As DbParameter = factory.CreateParameter()
            strCompanyTypeName.ParameterName = "strCompanyTypeName"
            strCompanyTypeName.DbType = DbType.String

            fillDataParameters = New DbParameter() {strCompanyTypeName}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Keeps the search text so that later fills without a search argument can reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strCompanyTypeName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strCompanyTypeName
    End Sub

#End Region

#Region " Fill Methods "

    ''' <summary>
    ''' Returns the number of rows added. Example: 5 rows before and 12 after gives 7. maxRows -1
    ''' skips every TOP branch in executePrivate and lets its read loop run to the end.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal strCompanyTypeName As String) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.Fill
        Initialize()

        ' Initialize has to run first, because it resolves the transaction passed here.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        vwCompanyByCompanyTypeDataSetSet = dataSet

        SetFillParameters(strCompanyTypeName)

        ' Assigned after Initialize, which resets AV8strComp to "".
        AV8strComp = strCompanyTypeName
        ' Rebuilt on every fill, so changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Counted first because the DataSet may already hold rows.
        Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' The data store is disposed even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xCompanies.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows is the page size.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal strCompanyTypeName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        vwCompanyByCompanyTypeDataSetSet = dataSet

        SetFillParameters(strCompanyTypeName)

        AV8strComp = strCompanyTypeName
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
    ''' The count uses Filter, the search text and the active flag; Order takes no part.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strCompanyTypeName As String) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.GetRecordCount

        ' No Initialize call here, so the count runs in whatever transaction the adapter already
        ' holds.
        Dim returnValue As Integer
        Try
            SetFillParameters(strCompanyTypeName)
            returnValue = GetInternalRecordCount(strCompanyTypeName)
        Finally
            Cleanup()
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Called by GetRecordCount and by executePrivate before an offset page; it stores its result
    ''' in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strCompanyTypeName As String) As Integer

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' The search text matches anywhere in CompanyTypeName, and only active companies are
        ' counted. Filter text is joined in as in the TM1 queries.
        Dim sFilterWhere As String = " WHERE " & filterString & "  (T2.[CompanyTypeName] like '%' + @strCompanyTypeName + '%') AND (TM1.[CompanyIsActive] = 1)"

        ' The inner join drops companies whose CompanyTypeID has no xCompanyTypes row, so the
        ' count matches the rows the fills return.
        scmdbuf = "SELECT COUNT(*) " & _
            "FROM ([xCompanies] TM1 " & _
            "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & sFilterWhere & "  "
        cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so it is never added twice.
        If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyTypeName", DbType.String, 50))
        End If

        ' Declared with length 50 above; the SQL then wraps this value in '%' on both sides.
        lV8strComp = StringUtil.PadRight(StringUtil.RTrim(strCompanyTypeName), 50, "%")


        cmxCompaniesSelect1.SetParameter(0, lV8strComp)
        cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()
        ' COUNT(*) returns one row, and a DBNull in it is treated as 0.
        If xCompaniesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompaniesSelect1.GetInt32(0)
        End If
        xCompaniesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed DataSet is filled directly. Any other DataSet gets a fresh typed set that is filled
    ''' and then merged in, and the return value is the fresh set's row count. Either way the search
    ''' text comes from an earlier call, or ArgumentException is thrown.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
        vwCompanyByCompanyTypeDataSetSet = TryCast(dataSet, vwCompanyByCompanyTypeDataSetDataSet)
        If Not vwCompanyByCompanyTypeDataSetSet Is Nothing Then
            Return Fill(vwCompanyByCompanyTypeDataSetSet)
        Else
            vwCompanyByCompanyTypeDataSetSet = New vwCompanyByCompanyTypeDataSetDataSet()
            Fill(vwCompanyByCompanyTypeDataSetSet)
            dataSet.Merge(vwCompanyByCompanyTypeDataSetSet)
            Return vwCompanyByCompanyTypeDataSetSet.xCompanies.Rows.Count
        End If
    End Function
    ''' <summary>
    ''' IDataAdapter.Fill and the interface's Fill both route to the public Fill(DataSet).
    ''' </summary>
    Private Function fill1(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill
        Return Fill(dataSet)
    End Function
    Private Function Fill2(ByVal dataSet As DataSet) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' Same merge path as Fill(DataSet), for one page.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.FillPage
        vwCompanyByCompanyTypeDataSetSet = TryCast(dataSet, vwCompanyByCompanyTypeDataSetDataSet)
        If Not vwCompanyByCompanyTypeDataSetSet Is Nothing Then
            Return FillPage(vwCompanyByCompanyTypeDataSetSet, startRow, maxRows)
        Else
            vwCompanyByCompanyTypeDataSetSet = New vwCompanyByCompanyTypeDataSetDataSet()
            FillPage(vwCompanyByCompanyTypeDataSetSet, startRow, maxRows)
            dataSet.Merge(vwCompanyByCompanyTypeDataSetSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The search text is read back from the stored parameter Value; ArgumentException is thrown
    ''' when no parameter array exists yet.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Same as the typed Fill above, but for one page.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCompanyByCompanyTypeDataSetDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyTypeDataSetDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Relies on connDefault, AV8strComp, orderString and the target DataSet already being set by a
    ''' Fill or FillPage call. maxRows below zero selects a full query, startRow 0 selects a TOP
    ''' query, and anything else selects the nested page query.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        '     @strCompanyTypeName varchar(50)

        m_WhereString = " WHERE " & filterString & "  (T2.[CompanyTypeName] like '%' + @strCompanyTypeName + '%') AND (TM1.[CompanyIsActive] = 1)"

        If maxRows >= 0 Then
            ' This default changes orderString only until the next fill rebuilds it from Order.
            If orderString = "" Then orderString = " ORDER BY TM1.[CompanyID]"
            'use maxRows only
            If startRow = 0 Then
                ' Example: maxRows 10 gives "SELECT TOP 10"; maxRows 0 gives TOP 0, which returns
                ' no rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[CompanyID], T2.[CompanyTypeName], TM1.[CompanyName], TM1.[CompanyIsActive], TM1.[CompanyTypeID] " & _
                    "FROM ([xCompanies] TM1 " & _
                    "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & orderString + ""
            Else
                'use both startRow and maxRows
                Dim countRecords As Integer

                ' m_WhereString was just set to text starting with " WHERE ", so this test is
                ' False and sWhereSep becomes " AND ", joining the NOT IN test to the existing
                ' conditions.
                If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counted for the same search text and Filter as the page query.
                countRecords = GetInternalRecordCount(AV8strComp)

                'TopRowCount is min between remaining records number and page size
                m_TopRowCount = IIf(countRecords >= (startRow + maxRows), maxRows, IIf(countRecords >= startRow, countRecords - startRow, 0))

                ' Leaves before any query is built when startRow is at or beyond the number of
                ' matches; the caller's Finally still calls Cleanup.
                If m_TopRowCount = 0 Then Return

                ' The innermost query takes the first startRow IDs in Order, the middle one takes
                ' the next maxRows IDs not among them, and the outer query returns their columns
                ' in Order. Example: startRow 20, maxRows 10 yields matches 21 to 30. Each
                ' CompanyID must name one row, and without an Order TOP picks rows in no defined
                ' order, so the pages then follow CompanyID.
                scmdbuf = "SELECT TM1.[CompanyID], T2.[CompanyTypeName], TM1.[CompanyName], TM1.[CompanyIsActive], TM1.[CompanyTypeID] " & _
                    "FROM ([xCompanies] TM1 " & _
                    "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID]) " & _
                    "WHERE TM1.[CompanyID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[CompanyID]  " & _
                        "FROM ([xCompanies] TM1 " & _
                        "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" + sWhereSep + "TM1.[CompanyID] " & _
                    "NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[CompanyID]  " & _
                        "FROM ([xCompanies] TM1 " & _
                        "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & orderString & ")" & orderString + ")" & orderString + ""
            End If
        Else
            ' Full fill: no TOP, and no ORDER BY unless Order has entries.
            scmdbuf = "SELECT TM1.[CompanyID], T2.[CompanyTypeName], TM1.[CompanyName], TM1.[CompanyIsActive], TM1.[CompanyTypeID] " & _
                "FROM ([xCompanies] TM1 " & _
                "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & orderString + " "
        End If

        cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyTypeName", DbType.String, 50))
        End If

        ' Reads AV8strComp rather than the parameter array, which is why Fill must assign it
        ' before this call.
        lV8strComp = StringUtil.PadRight(StringUtil.RTrim(AV8strComp), 50, "%")


        cmxCompaniesSelect2.SetParameter(0, lV8strComp)
        cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        ' The loop reads columns before its first Read and advances by assigning Read's result to
        ' HasMoreRows, so it relies on FetchData leaving the reader on the first row with
        ' HasMoreRows set.
        xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()

        Dim rowcount As Integer = 0
        ' With maxRows -1 the count never equals it, so every row is read; with maxRows 10 the
        ' loop stops after 10 rows.
        While cmxCompaniesSelect2.HasMoreRows AndAlso rowcount <> maxRows

            ' The ordinals 0 to 4 follow the SELECT list order, so any change to that list must
            ' change these reads.
            m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyTypeNameIsNull)
            m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 2, m__CompanyNameIsNull)
            m_CompanyIsActive = dsDefault.Db.GetBoolean(xCompaniesSelect2, 3, m__CompanyIsActiveIsNull)
            m_CompanyTypeID = dsDefault.Db.GetInt64(xCompaniesSelect2, 4, m__CompanyTypeIDIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyTypeNameIsNull)

            ' Each null flag chosen by IIf stores DBNull in place of the default value held in the
            ' field.
            rowxCompanies = vwCompanyByCompanyTypeDataSetSet.xCompanies.NewxCompaniesRow
            rowxCompanies.Item("CompanyID") = IIf(m__CompanyIDIsNull, DBNull.Value, m_CompanyID)
            rowxCompanies.Item("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, DBNull.Value, m_CompanyTypeName)
            rowxCompanies.Item("CompanyName") = IIf(m__CompanyNameIsNull, DBNull.Value, m_CompanyName)
            rowxCompanies.Item("CompanyIsActive") = IIf(m__CompanyIsActiveIsNull, DBNull.Value, m_CompanyIsActive)

            ' Added before the counter increments, so rowcount equals the number of rows added by
            ' this call.
            AddRowXcompanies()

            rowcount = rowcount + 1
            cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read
        End While

        ' The reader is closed before Cleanup disposes the data store.
        xCompaniesSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Also called in the Finally of Fill, FillPage and GetRecordCount, so it can run twice for one
    ''' fill.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so the table shows no pending inserts after a
    ''' fill.
    ''' </summary>
    Private Sub AddRowXcompanies()
        vwCompanyByCompanyTypeDataSetSet.xCompanies.AddxCompaniesRow(rowxCompanies)
        rowxCompanies.AcceptChanges()
    End Sub

#End Region


#Region " Filter and Order Attributes "
    ' The Filter property specifies a condition where the attributes must be equal to values.
    ' The Filter condition can be specified with member variables of the AutoFill 
    ' parameters.
    '
    ' Filtering by exact value:
    ' Example: Filter = "attribute = AutoFillSELECTParameter" 
    ' @attribute = @AutoFillSELECTParameter
    ' Filtering by a value greater than or equal to:
    ' Example: Filter = "attribute >= AutoFillSELECTParameter"
    ' @attribute >= @AutoFillSELECTParameter
    ' Filtering by multiple values:
    ' Example: Filter = "attribute = AutoFillSELECTParameter OR attribute = 1"
    ' @attribute = @AutoFillSELECTParameter OR @attribute = 1
    Public Property Filter() As String Implements IvwCompanyByCompanyTypeDataSetDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted text goes straight after " WHERE " and before the search condition in
            ' the count, full and page queries. Until Filter is set, filterString is Nothing,
            ' which VB concatenates as an empty string.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region " Order StrArray "
    Private Sub Init_order_Xcompanies()
        ' Only New calls this, so Order starts as an empty list.
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Each value indexes attributeNames, so the two must stay in the same order.
    ''' </summary>
    Public Enum Attribute As Integer
        CompanyID
        CompanyTypeName
        CompanyName
        CompanyIsActive
    End Enum
    ''' <summary>
    ''' Column expressions use the TM1 and T2 aliases that every query here defines.
    ''' </summary>
    Private Shared attributeNames() As String = New String(3) {"TM1.[CompanyID]", "T2.[CompanyTypeName]", "TM1.[CompanyName]", "TM1.[CompanyIsActive]"}

    ''' <summary>
    ''' One sort key; its SQL text is looked up from attributeNames when the key is constructed.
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
        ''' Sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Maps an Attribute to the column expression the queries use.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

#Region " Initialization "
    ''' <summary>
    ''' Resets all per-fill state; only the typed Fill and FillPage call it.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8strComp = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strComp = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__CompanyIsActiveIsNull = False
        m_CompanyIsActive = False
        m__CompanyTypeIDIsNull = False
        m_CompanyTypeID = 0

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
