Option Strict On
Option Explicit On 

Imports System.Data.Common
Imports System.Text
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Loads rows of the iCategory table into the iCategory table of a vwCategoryDataSet, either all at
''' once or one page at a time, through the System.Data.IDataAdapter contract and its own interface.
''' Fill and FillPage reset per-call state in Initialize, open a connection from the DataStore and
''' rebuild the ORDER BY text from Order. They then hand off to executePrivate, which builds the SQL
''' text, reads each row and adds it to the set. The fragments from Filter and Order are read during
''' each fill, so they must be set before it starts. Loaded rows are accepted, so they carry no
''' pending changes, and Update is refused.
''' </summary>
Public Class vwCategoryDataAdapter
    Implements System.Data.IDataAdapter
    Implements IvwCategoryDataAdapter

    ''' <summary>
    ''' Target typed set for the current fill; when the caller passes an untyped DataSet it holds a
    ''' temporary set that is merged afterwards.
    ''' </summary>
    Private vwCategorySet As vwCategoryDataSet
    ''' <summary>
    ''' Transaction passed to the DataStore when a connection is requested; Nothing when neither the
    ''' caller nor the thread slot provides one.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than the
    ''' Transaction setter, so Initialize may replace it.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' SQL fragment derived from Filter by QueryHelper and appended straight after the FROM clause
    ''' in every query.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter
    Private rowiCategory As vwCategoryDataSet.iCategoryRow

    Dim m_RecordCount As Integer
    ''' <summary>
    ''' Rows left in the requested page, computed from the record count before a paged query that
    ''' has a nonzero start row.
    ''' </summary>
    Dim m_TopRowCount As Integer

    Private m_CategoryID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags set by the DataStore getters so that NULL columns are stored as DBNull rather
    ''' than as default values.
    ''' </summary>
    Private m__CategoryIDIsNull As Boolean
    Private m__CategoryDescriptionIsNull As Boolean

    Private m_CategoryDescription As String


    ''' <summary>
    ''' Built once in the constructor and disposed by Cleanup after each fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    Private defaultResourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiCategorySelect1 As ReadWriteCommand
    Private iCategorySelect1 As IDataReader
    Private cmiCategorySelect2 As ReadWriteCommand
    Private iCategorySelect2 As IDataReader

    Public Sub New()

        dsDefault = New DataStore(New SqlServer2005Handler(), _
                               "System.Data.SqlClient", _
                                Configuration.ConnectionString, _
                                DeklaritTransaction.TransactionSlotName)

        ' Order starts as an empty list, so both order strings are empty until the caller adds
        ' OrderAttribute entries.
        Init_order_Icategory()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get

        Set(ByVal Value As System.Data.IDbTransaction)
            ' Clearing the slot flag keeps an explicitly set transaction from being overwritten by
            ' the thread slot in Initialize.
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY clause from OrderAttribute entries; with AscendingOrder False each
    ''' entry's direction is flipped, giving the reverse ordering. For CategoryID ascending then
    ''' CategoryDescription descending, True yields " ORDER BY  TM1.[CategoryID],
    ''' TM1.[CategoryDescription] DESC" and False yields " ORDER BY  TM1.[CategoryID] DESC,
    ''' TM1.[CategoryDescription]". An empty list yields an empty string, and every element must be
    ''' an OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim Cod_order As String = ""
        Dim Sorder As String = ""

        If ListOrder.Count > 0 Then Sorder = " ORDER BY "

        Dim Order As OrderAttribute
        For Each Order In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                Cod_order = Cod_order & Sorder & " " & Order.OrderAttributeString
            Else
                Cod_order = Cod_order & Sorder & " " & Order.OrderAttributeString & " DESC"
            End If
            ' After the first entry the separator changes from the ORDER BY keyword to a comma.
            Sorder = ", "
        Next

        Return Cod_order
    End Function 'GetOrderString

    ' Summary:
    '     Specifies the behavior of mapping when the incoming data contains additional
    '     columns that are not present in the System.Data.IDataAdapter.TableMappings.
    '     Returns:
    '     One of the System.Data.MissingMappingAction values. Passthrough is the default
    '     value. 
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The getter always reports Passthrough and the setter discards its value.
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

    ' Summary:
    '     Gets a System.Data.ITableMappingCollection object that provides the master
    '     mapping between a source table and a System.Data.DataTable.
    '     Returns:
    '     A collection that provides the master mapping between the returned records
    '     and the System.Data.DataTable. 
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every read, so the adapter applies no table
            ' mappings.
            Dim result As System.Data.Common.DataTableMappingCollection
            result = New System.Data.Common.DataTableMappingCollection
            Return result
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the data set's existing tables without querying the database; schemaType is not
        ' consulted, and an empty set gives a zero-length array.
        Dim result(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Loaded rows cannot be written back through this adapter.
        Throw New InvalidOperationException
    End Function

    ' Summary:
    '     Returns:
    '     An array of System.Data.IDataParameter objects that are the parameters used
    '     in your System.Data.IDbCommand.SelectCommand when calling System.Data.IDataAdapter.Fill(System.Data.DataSet)
    '     Exceptions:
    '       System.SystemException:
    '         An attempt to get the parameter values failed. 
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter array is created once with zero length, and that same instance is returned
        ' afterwards.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ReDim fillDataParameters(-1)
        End If
        Return fillDataParameters
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
     Implements System.Data.IDataAdapter.Fill, IvwCategoryDataAdapter.Fill

        ' A typed set is filled in place, and the typed overload returns the number of rows it
        ' added.
        vwCategorySet = TryCast(dataSet, vwCategoryDataSet)
        If vwCategorySet IsNot Nothing Then
            Return Fill(vwCategorySet)
        End If

        ' Otherwise rows go into a temporary typed set that is merged into the caller's set, and
        ' the result is the temporary table's row count.
        vwCategorySet = New vwCategoryDataSet
        Fill(vwCategorySet)
        dataSet.Merge(vwCategorySet)
        Return vwCategorySet.iCategory.Rows.Count
    End Function 'Fill

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
    Implements IvwCategoryDataAdapter.FillPage

        ' Same dispatch as Fill, but the result is 0 on both paths.
        vwCategorySet = TryCast(dataSet, vwCategoryDataSet)

        If vwCategorySet IsNot Nothing Then
            Return FillPage(vwCategorySet, startRow, maxRows)
        End If

        vwCategorySet = New vwCategoryDataSet
        FillPage(vwCategorySet, startRow, maxRows)
        dataSet.Merge(vwCategorySet)
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwCategoryDataSet) _
    As Integer Implements IvwCategoryDataAdapter.Fill

        ' Initialize must run before the connection is requested, because it may swap in the
        ' thread slot's transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCategorySet = dataSet
        rowiCategory = vwCategorySet.iCategory.NewiCategoryRow
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result counts only the rows this call adds, excluding rows already in the table.
        Dim rowsBefore As Integer = vwCategorySet.iCategory.Rows.Count
        Try
            ' A start row of 0 with maxRows of -1 selects the unpaged query and lets the read loop
            ' run until the reader is exhausted.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return vwCategorySet.iCategory.Rows.Count - rowsBefore
    End Function 'Fill


    Public Overridable Function FillPage(ByVal dataSet As vwCategoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) _
    As Integer Implements IvwCategoryDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwCategorySet = dataSet
        rowiCategory = vwCategorySet.iCategory.NewiCategoryRow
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
    ''' Counts the rows that match the current Filter; the DataStore is disposed afterwards whether
    ''' or not the count succeeds.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwCategoryDataAdapter.GetRecordCount
        Try
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sGroupString As String
        sGroupString = ""
        scmdbuf = "SELECT COUNT(*) FROM [iCategory] TM1" + filterString + sGroupString + "  "
        cmiCategorySelect1 = connDefault.GetCommand(scmdbuf, False)
        cmiCategorySelect1.ErrorMask = cmiCategorySelect1.ErrorMask Or ErrorMask.RowNotFound
        iCategorySelect1 = cmiCategorySelect1.FetchData()

        ' A NULL count is treated as zero.
        If iCategorySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iCategorySelect1.GetInt32(0)
        End If

        iCategorySelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' Builds one of three SELECT statements (unpaged, first page or later page), then copies each
    ''' returned row into the iCategory table, stopping after maxRows rows when maxRows is not
    ''' negative.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = "" + filterString + "  "

        If maxRows >= 0 Then
            ' Paging with TOP needs a stable order, so CategoryID is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[CategoryID]"
            ' User selected paging
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' ROWCOUNT check
                If m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" ")) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                Dim RecordCount As Integer
                RecordCount = GetInternalRecordCount()
                ' Rows remaining in the page: with 25 matching rows, startRow 20 and maxRows 10,
                ' 25 is below 30 but not below 20, giving 5; with 15 rows the result is 0 and no
                ' query runs.
                m_TopRowCount = CInt(IIf(RecordCount >= (startRow + maxRows), maxRows, IIf(RecordCount >= startRow, RecordCount - startRow, 0)))

                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the IDs of the first startRow rows in order, the
                ' middle query takes the first maxRows IDs not among them, and the outer query
                ' fetches those rows, so startRow 20 with maxRows 10 returns rows 21 to 30 of the
                ' ordering.
                scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1 WHERE TM1.[CategoryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CategoryID]  FROM [iCategory] TM1" + m_WhereString + "" + sWhereSep + "TM1.[CategoryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CategoryID]  FROM [iCategory] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' User does not use paging
            scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmiCategorySelect2 = connDefault.GetCommand(scmdbuf, False)
        ' RowNotFound is ORed into the existing error mask, so the mask's other flags are kept.
        cmiCategorySelect2.ErrorMask = cmiCategorySelect2.ErrorMask Or ErrorMask.RowNotFound
        iCategorySelect2 = cmiCategorySelect2.FetchData()

        Dim count As Integer = 0

        ' With maxRows of -1 the count never matches, so all rows are read; columns are read
        ' before the first Read call, so FetchData must leave the reader on the first row and set
        ' HasMoreRows.
        While cmiCategorySelect2.HasMoreRows AndAlso count <> maxRows


            m_CategoryID = dsDefault.Db.GetInt64(iCategorySelect2, 0, m__CategoryIDIsNull)


            m_CategoryDescription = dsDefault.Db.GetString(iCategorySelect2, 1, m__CategoryDescriptionIsNull)


            rowiCategory = vwCategorySet.iCategory.NewiCategoryRow


            ' IIf evaluates both branches, but the null flag decides which value is stored.
            rowiCategory.Item("CategoryID") = IIf(m__CategoryIDIsNull, Convert.DBNull, m_CategoryID)


            rowiCategory.Item("CategoryDescription") = IIf(m__CategoryDescriptionIsNull, Convert.DBNull, m_CategoryDescription)


            AddRowIcategory()
            count = count + 1
            cmiCategorySelect2.HasMoreRows = iCategorySelect2.Read()

        End While


        iCategorySelect2.Close()
        ' The DataStore is disposed here, before the callers' Finally blocks call Cleanup again.
        Cleanup()
    End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIcategory()
        vwCategorySet.iCategory.AddiCategoryRow(rowiCategory)
        ' Accepting the row marks it Unchanged, so the filled table reports no pending inserts.
        rowiCategory.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Sort entry for Order: a column chosen from Attribute plus a direction, with its SQL column
    ''' text looked up at construction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum's numeric value indexes attributeNames, so the two must list the columns in
            ' the same order.
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Public Property Filter() As String Implements IvwCategoryDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' Both filter fragments are derived once here; fills only read the stored strings.
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Icategory()
        Order = New ArrayList
    End Sub

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property


    Private Shared attributeNames() As String = New String() {"TM1.[CategoryID]", "TM1.[CategoryDescription]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
    ''' <summary>
    ''' Resets per-call state so values left by an earlier fill do not carry into the next one.
    ''' </summary>
    Private Sub Initialize()
        defaultResourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__CategoryIDIsNull = False
        m_CategoryID = 0
        m__CategoryDescriptionIsNull = False
        m_CategoryDescription = ""

        ' A transaction is taken from the thread's named data slot when none is set or when the
        ' current one came from the slot, so each call sees the slot's latest value; an explicitly
        ' set transaction is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub


    ''' <summary>
    ''' Members must stay in the same order as attributeNames, because their values are used as
    ''' indexes into it.
    ''' </summary>
    Public Enum Attribute
        [CategoryID]
        [CategoryDescription]
    End Enum

End Class 'vwCategoryDataAdapter
