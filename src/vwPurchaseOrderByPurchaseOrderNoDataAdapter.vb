' Loads rows of the [iPurchaseOrder] table that match a purchase order number and a closed flag
' into the iPurchaseOrder table of a typed data set. It can load every match, one page of matches,
' or just a count. Each typed Fill or FillPage runs Initialize, stores its arguments, rebuilds the
' ORDER BY text from Order, and hands off to executePrivate, which builds the SQL, reads the rows
' and adds them. The arguments are also kept in fillDataParameters, so the overloads without
' filter arguments replay the last values. Update always throws, so the adapter only reads.
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection


Public Class vwPurchaseOrderByPurchaseOrderNoDataAdapter
    Implements IDataAdapter, IvwPurchaseOrderByPurchaseOrderNoDataAdapter

#Region "Fields"

    ''' <summary>
    ''' Column text used in ORDER BY clauses, indexed by the integer value of Attribute, so the
    ''' array and the enum must stay in the same order: Attribute.PurchaseOrderIsClosed (1) maps to
    ''' TM1.[PurchaseOrderIsClosed].
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[PurchaseOrderID]", "TM1.[PurchaseOrderIsClosed]"}
    Public Enum Attribute
        PurchaseOrderID
        PurchaseOrderIsClosed
    End Enum
    Private vwPurchaseOrderByPurchaseOrderNoSet As vwPurchaseOrderByPurchaseOrderNoDataSet
    ''' <summary>
    ''' Transaction used to open connections; daTransactionFromSlot is True when Initialize took the
    ''' value from the thread's data slot rather than a caller setting it.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    ''' <summary>
    ''' Built lazily by GetFillParameters. Element 0 holds the order number and element 1 the closed
    ''' flag, and their values are replayed by the Fill and FillPage overloads that take no filter
    ''' arguments.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    Private rowiPurchaseOrder As vwPurchaseOrderByPurchaseOrderNoDataSet.iPurchaseOrderRow
    Private m_RecordCount As Int32
    Private m_TopRowCount As Int32
    Private m_PurchaseOrderID As System.Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Filter arguments for the current call, bound to the SQL parameters in executePrivate;
    ''' Initialize clears them, so they must be assigned after it runs.
    ''' </summary>
    Private AV9blnIsCl As Boolean
    ''' <summary>
    ''' Null flags set by the dsDefault.Db getters for the current row's columns; a True flag makes
    ''' the matching row column DBNull.
    ''' </summary>
    Private m__PurchaseOrderIDIsNull As Boolean
    Private m__PurchaseOrderIsClosedIsNull As Boolean
    Private m_PurchaseOrderIsClosed As Boolean
    Private m__PurchaseOrderNoIsNull As Boolean
    Private AV8strPurc As String
    Private m_PurchaseOrderNo As String
    ''' <summary>
    ''' Created once in the constructor and disposed by Cleanup at the end of every fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderSelect1 As ReadWriteCommand
    Private iPurchaseOrderSelect1 As IDataReader
    Private cmiPurchaseOrderSelect2 As ReadWriteCommand
    Private iPurchaseOrderSelect2 As IDataReader
#End Region


#Region "Constructors"
    Public Sub New()
        MyBase.New()
        dsDefault = New DataStore(New SqlServer2005Handler, _
              "System.Data.SqlClient", _
              Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        ' Order starts empty, so both order strings are empty until Order is filled and a later
        ' Fill call rebuilds them.
        Init_order_Ipurchaseorder()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
#End Region

    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag keeps an explicitly set transaction, because Initialize only
            ' rereads the thread slot when the value is Nothing or came from the slot.
            daTransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds ORDER BY text from a list of OrderAttribute; passing False flips every direction to
    ''' give the reverse ordering. Example: [PurchaseOrderID ascending, PurchaseOrderIsClosed
    ''' descending] with True gives " ORDER BY  TM1.[PurchaseOrderID],  TM1.[PurchaseOrderIsClosed]
    ''' DESC"; with False the DESC moves to the first column only. An empty list gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strOrderSuffix As String = ""
        If ListOrder.Count > 0 Then
            strOrderSuffix = " ORDER BY "
        End If
        For Each orderAttr As OrderAttribute In ListOrder
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                strOrder = strOrder & strOrderSuffix & " " & orderAttr.OrderAttributeString
            Else
                strOrder = strOrder & strOrderSuffix & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            strOrderSuffix = ", "
        Next
        Return strOrder
    End Function

    ''' <summary>
    ''' The setter ignores its value, so this always reports Passthrough; MissingSchemaAction below
    ''' behaves the same way with Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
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

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tm As New DataTableMappingCollection
            Return tm
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType; it only returns the tables already
    ''' in dataSet.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim arr(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(arr, 0)
        Return arr
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Created on first call through the SqlClient factory; the names carry no @ prefix and the
    ''' values stay unset until SetFillParameters runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If (fillDataParameters Is Nothing) Then

            Dim fact As DbProviderFactory
            fact = DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim p1 As DbParameter = fact.CreateParameter()
            p1.ParameterName = "strPurchaseOrderNo"
            p1.DbType = DbType.String
            Dim p2 As DbParameter = fact.CreateParameter()
            p2.ParameterName = "blnIsClosed"
            p2.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {p1, p2}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strPurchaseOrderNo
        fillDataParameters(1).Value = blnIsClosed
    End Sub

    ''' <summary>
    ''' Loads every matching row.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.Fill
        ' Must run first: it clears AV8strPurc and AV9blnIsCl and resolves the transaction that
        ' the connection below is opened with.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwPurchaseOrderByPurchaseOrderNoSet = dataSet
        SetFillParameters(strPurchaseOrderNo, blnIsClosed)
        AV8strPurc = strPurchaseOrderNo
        AV9blnIsCl = blnIsClosed
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting before and after makes the result the number of rows this call added, not the
        ' table's total.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrder.Rows.Count
        Try
            ' startRow 0 with maxRows -1 takes the unpaged branch of executePrivate, and its read
            ' loop runs until the rows run out.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iPurchaseOrder.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwPurchaseOrderByPurchaseOrderNoSet = dataSet
        SetFillParameters(strPurchaseOrderNo, blnIsClosed)
        AV8strPurc = strPurchaseOrderNo
        AV9blnIsCl = blnIsClosed
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Unlike Fill, this always returns 0 rather than the number of rows loaded.
        Return 0
    End Function

    ''' <summary>
    ''' Does not run Initialize, so it uses whatever Transaction already holds; it also stores the
    ''' arguments for the parameterless Fill overloads.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.GetRecordCount
        Dim retVal As Integer
        Try
            SetFillParameters(strPurchaseOrderNo, blnIsClosed)
            retVal = GetInternalRecordCount(strPurchaseOrderNo, blnIsClosed)
        Finally
            Cleanup()
        End Try
        Return retVal
    End Function

    Private Function GetInternalRecordCount(ByVal strPurchaseOrderNo As System.String, ByVal blnIsClosed As System.Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhereString As String
        ' Filter, the order number and the closed flag are applied here.
        sWhereString = " WHERE " + filterString + "  ([PurchaseOrderNo] = @strPurchaseOrderNo) AND ([PurchaseOrderIsClosed] = @blnIsClosed)"
        scmdbuf = "SELECT COUNT(*) FROM [iPurchaseOrder] TM1" + sWhereString + "  "
        cmiPurchaseOrderSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them just receives new values below.
        If (cmiPurchaseOrderSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", DbType.String, 50))
            cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", DbType.Boolean))
        End If
        cmiPurchaseOrderSelect1.SetParameter(0, strPurchaseOrderNo)
        cmiPurchaseOrderSelect1.SetParameter(1, blnIsClosed)
        cmiPurchaseOrderSelect1.ErrorMask = cmiPurchaseOrderSelect1.ErrorMask Or ErrorMask.IgnoreRowsAffected
        iPurchaseOrderSelect1 = cmiPurchaseOrderSelect1.FetchData()
        ' A NULL count is treated as 0.
        If (iPurchaseOrderSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iPurchaseOrderSelect1.GetInt32(0)
        End If
        iPurchaseOrderSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPurchaseOrderByPurchaseOrderNoDataAdapter.Fill
        ' A typed data set is filled directly. Any other DataSet gets a fresh typed set that is
        ' filled and then merged into it, and the return value is that fresh set's row count.
        Me.vwPurchaseOrderByPurchaseOrderNoSet = TryCast(dataSet, vwPurchaseOrderByPurchaseOrderNoDataSet)
        If (Not (Me.vwPurchaseOrderByPurchaseOrderNoSet) Is Nothing) Then
            Return Me.Fill(Me.vwPurchaseOrderByPurchaseOrderNoSet)
        Else
            Me.vwPurchaseOrderByPurchaseOrderNoSet = New vwPurchaseOrderByPurchaseOrderNoDataSet()
            Me.Fill(Me.vwPurchaseOrderByPurchaseOrderNoSet)
            dataSet.Merge(Me.vwPurchaseOrderByPurchaseOrderNoSet)
            Return vwPurchaseOrderByPurchaseOrderNoSet.iPurchaseOrder.Rows.Count
        End If
    End Function


    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.FillPage
        Me.vwPurchaseOrderByPurchaseOrderNoSet = TryCast(dataSet, vwPurchaseOrderByPurchaseOrderNoDataSet)
        If (Not (vwPurchaseOrderByPurchaseOrderNoSet) Is Nothing) Then
            Return Me.FillPage(Me.vwPurchaseOrderByPurchaseOrderNoSet, startRow, maxRows)
        Else
            Me.vwPurchaseOrderByPurchaseOrderNoSet = New vwPurchaseOrderByPurchaseOrderNoDataSet()
            Me.FillPage(Me.vwPurchaseOrderByPurchaseOrderNoSet, startRow, maxRows)
            dataSet.Merge(Me.vwPurchaseOrderByPurchaseOrderNoSet)
            Return 0
        End If
    End Function

    Public Overridable Overloads Function Fill(Byval dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.Fill
        ' Replays the last stored arguments and throws ArgumentException when no parameters were
        ' ever created. The closed flag goes through its string form, so "True" or "False"
        ' round-trips through Boolean.Parse.
        If (Not (fillDataParameters Is Nothing)) Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(Byval dataSet As vwPurchaseOrderByPurchaseOrderNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.FillPage
        If (Not (fillDataParameters Is Nothing)) Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one SELECT for the current arguments and paging window, runs it on connDefault, and
    ''' appends each row to vwPurchaseOrderByPurchaseOrderNoSet. maxRows below 0 means no paging,
    ''' startRow 0 uses a plain TOP, and a later page uses nested TOP and NOT IN subqueries over
    ''' PurchaseOrderID.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' filterString sits inside the WHERE clause ahead of the two fixed conditions.
        m_WhereString = " WHERE " + filterString + "  (TM1.[PurchaseOrderNo] = @strPurchaseOrderNo) AND (TM1.[PurchaseOrderIsClosed] = @blnIsClosed)"
        If (maxRows >= 0) Then
            ' Paging needs a fixed order so that the TOP and NOT IN subqueries pick the same rows
            ' on every call; PurchaseOrderID is the default.
            If orderString = "" Then orderString = " ORDER BY TM1.[PurchaseOrderID]"
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + _
                    maxRows.ToString + _
                    "  TM1.[PurchaseOrderID], TM1.[PurchaseOrderIsClosed], TM1.[PurchaseOrderNo] FROM [iPurchaseOrder] TM1" + _
                    m_WhereString + _
                    "" + _
                    orderString + _
                    ""
            Else
                ' m_WhereString always starts with " WHERE " at this point, so it never equals the
                ' empty string and sWhereSep always becomes " AND ".
                If (String.Compare(m_WhereString.TrimEnd(New Char(0) {CType(" ", Char)}), "".TrimEnd(New Char(0) {CType(" ", Char)}), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim totalRecords As Integer
                ' Runs a separate COUNT(*) query, which also reassigns connDefault from the same
                ' data store.
                totalRecords = GetInternalRecordCount(AV8strPurc, AV9blnIsCl)
                ' Rows left in the window: maxRows if the whole page exists, otherwise what
                ' remains past startRow, otherwise 0. Example: 25 matches, startRow 20 and maxRows
                ' 10 give 25 - 20 = 5; startRow 30 gives 0 and the method returns without
                ' querying.
                m_TopRowCount = CType(IIf((totalRecords >= (startRow + maxRows)), maxRows, IIf((totalRecords >= startRow), totalRecords - startRow, 0)), Integer)
                If (m_TopRowCount = 0) Then
                    Exit Sub
                End If
                ' Takes the first maxRows IDs that are not among the first startRow IDs, all under
                ' the same filter and order, then selects those rows in order. Example: startRow
                ' 20 with maxRows 10 yields the 21st to 30th matches.
                scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderIsClosed], TM1.[PurchaseOrderNo] FROM [iPurchaseOrder] TM1" + _
                    " WHERE TM1.[PurchaseOrderID] IN ( SELECT TOP " + _
                    maxRows.ToString + _
                    " TM1.[PurchaseOrderID] " + _
                    " FROM [iPurchaseOrder] TM1" + _
                    m_WhereString + _
                    "" + _
                    sWhereSep + _
                    "TM1.[PurchaseOrderID] NOT IN ( SELECT TOP " + _
                    startRow.ToString + _
                    " TM1.[PurchaseOrderID] " + _
                    " FROM [iPurchaseOrder] TM1" + _
                    m_WhereString + _
                    "" + _
                    orderString + _
                    ")" + _
                    orderString + _
                    ")" + _
                    orderString + _
                    ""
            End If
        Else
            ' Unpaged: every matching row, in Order's sequence when one is set.
            scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderIsClosed], TM1.[PurchaseOrderNo] FROM [iPurchaseOrder] TM1" + _
                    m_WhereString + _
                    "" + _
                    orderString + _
                    " "
        End If
        cmiPurchaseOrderSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmiPurchaseOrderSelect2.IDbCommand.Parameters.Count = 0) Then
            cmiPurchaseOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", DbType.String, 50))
            cmiPurchaseOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", DbType.Boolean))
        End If
        cmiPurchaseOrderSelect2.SetParameter(0, AV8strPurc)
        cmiPurchaseOrderSelect2.SetParameter(1, AV9blnIsCl)
        cmiPurchaseOrderSelect2.ErrorMask = cmiPurchaseOrderSelect2.ErrorMask Or ErrorMask.IgnoreRowsAffected
        iPurchaseOrderSelect2 = cmiPurchaseOrderSelect2.FetchData()
        Dim loopCounter As Integer = 0
        ' With maxRows -1 the counter never matches, so only the end of the reader stops the loop;
        ' otherwise at most maxRows rows are added. Column values are read before the loop's first
        ' Read call.
        While ((cmiPurchaseOrderSelect2.HasMoreRows) _
                    AndAlso (loopCounter <> maxRows))
            m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderSelect2, 0, m__PurchaseOrderIDIsNull)
            m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderSelect2, 1, m__PurchaseOrderIsClosedIsNull)
            m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderSelect2, 2, m__PurchaseOrderNoIsNull)
            rowiPurchaseOrder = vwPurchaseOrderByPurchaseOrderNoSet.iPurchaseOrder.NewiPurchaseOrderRow()
            ' IIf evaluates both branches; the null flag only decides whether the column gets
            ' DBNull or the value read.
            rowiPurchaseOrder("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, DBNull.Value, m_PurchaseOrderID)
            rowiPurchaseOrder("PurchaseOrderIsClosed") = IIf(m__PurchaseOrderIsClosedIsNull, DBNull.Value, m_PurchaseOrderIsClosed)
            AddRowIpurchaseorder()
            loopCounter = loopCounter + 1
            cmiPurchaseOrderSelect2.HasMoreRows = iPurchaseOrderSelect2.Read()
        End While
        iPurchaseOrderSelect2.Close()
        ' Disposes the data store here as well; the callers run Cleanup again in their Finally
        ' blocks.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIpurchaseorder()
        vwPurchaseOrderByPurchaseOrderNoSet.iPurchaseOrder.AddiPurchaseOrderRow(rowiPurchaseOrder)
        ' Marks the new row Unchanged, so loaded rows do not appear as pending inserts in the data
        ' set.
        rowiPurchaseOrder.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwPurchaseOrderByPurchaseOrderNoDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Both forms are kept: the raw text for the getter, and the QueryHelper form that is
            ' spliced into every WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' One ORDER BY entry whose column text is looked up in attributeNames by the enum's integer
    ''' value at construction; the one-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwPurchaseOrderByPurchaseOrderNoDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderNoDataAdapter.attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderNoDataAdapter.attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    Private Sub Init_order_Ipurchaseorder()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Returns the TM1-qualified column text, e.g. Attribute.PurchaseOrderID gives
    ''' TM1.[PurchaseOrderID].
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwPurchaseOrderByPurchaseOrderNoDataAdapter.Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        ' Resets every per-call field so nothing from a previous fill carries into this one.
        AV8strPurc = ""
        AV9blnIsCl = False
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__PurchaseOrderIDIsNull = False
        m_PurchaseOrderID = 0
        m__PurchaseOrderIsClosedIsNull = False
        m_PurchaseOrderIsClosed = False
        m__PurchaseOrderNoIsNull = False
        m_PurchaseOrderNo = ""

        ' Uses the transaction stored in the thread's named data slot when none was set.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The property setter just cleared this flag; setting it again makes the next call
            ' reread the slot instead of keeping this transaction.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
