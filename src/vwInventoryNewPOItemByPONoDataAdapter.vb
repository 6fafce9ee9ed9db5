' Reads the rows of the iInventoryNewPOItem table whose NewPONo equals a given pONo into a typed
' data set, either whole or one page at a time, and counts them. Each Fill or FillPage first runs
' Initialize, which resets per-call state and joins the thread's DeklaritTransaction when no
' transaction was set explicitly. It then stores pONo in a cached parameter, and executePrivate
' builds the SQL from the Filter text and the Order list and copies each fetched row into the
' table. The overloads without pONo reuse the value stored last. Cleanup disposes the DataStore
' after every fill or count.
Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwInventoryNewPOItemByPONoDataSet"/>
''' </summary>
Public Class vwInventoryNewPOItemByPONoDataAdapter
    Implements IDataAdapter, IvwInventoryNewPOItemByPONoDataAdapter
    ''' <summary>
    ''' The typed set the current fill writes into; executePrivate and AddRowIinventorynewpoitem add
    ''' rows to it, so each fill must assign it before executing.
    ''' </summary>
    Private vwInventoryNewPOItemByPONoSet As vwInventoryNewPOItemByPONoDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than set by the caller,
    ''' so Initialize looks it up again on every fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' The result of QueryHelper.AddFilterString for Filter; it is pasted as is in front of the
    ''' pONo condition in both the count query and the row query.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' A list of OrderAttribute objects. Setting it to Nothing makes GetOrderString throw
    ''' NullReferenceException on the next fill.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Holds one parameter whose Value is the last pONo given. The overloads that take no pONo read
    ''' it back from here.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiInventoryNewPOItem As vwInventoryNewPOItemByPONoDataSet.iInventoryNewPOItemRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Clearing the flag marks an explicit transaction, so Initialize will not replace it
            ' with the thread-slot transaction.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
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
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' For example, [NewPOItemNo ascending, InventoryNewPOItemQty descending] with
        ' AscendingOrder True gives " ORDER BY  TM1.[NewPOItemNo],  TM1.[InventoryNewPOItemQty]
        ' DESC". With False the directions swap: DESC goes on the first column and not on the
        ' second.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' Only the first column gets the ORDER BY prefix; every later one is joined with a comma.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Passthrough is always returned and any assigned value is discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on every call, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' No schema is read from the database; the set's existing tables are returned, and a set with
    ''' no tables gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter only reads; any call to Update throws.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once and then kept, so a value stored by SetFillParameters outlives the call
        ' that set it.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parampONo As DbParameter = factory.CreateParameter
            parampONo.ParameterName = "pONo"
            parampONo.DbType = DbType.String
            fillDataParameters = New DbParameter() {parampONo}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal pONo As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' This stored value is what the parameterless Fill and FillPage later pass back as pONo.
        fillDataParameters(0).Value = pONo
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryNewPOItemByPONoDataSet, ByVal pONo As String) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.Fill
        ' Must come first: it resets fields and picks the transaction that the connection on the
        ' next line joins.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewPOItemByPONoSet = dataSet
        SetFillParameters(pONo)
        AV8pONo = pONo
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result counts only rows added by this call, because the dataset may already hold
        ' rows from earlier fills.
        Dim rowsBefore As Integer = dataSet.iInventoryNewPOItem.Rows.Count
        Try
            ' A maxRows of -1 means no TOP clause and no row limit in the read loop.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the store is disposed on failure too.
            Cleanup()
        End Try
        Return dataSet.iInventoryNewPOItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryNewPOItemByPONoDataSet, ByVal pONo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewPOItemByPONoSet = dataSet
        SetFillParameters(pONo)
        AV8pONo = pONo
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always 0; callers need the table's row count to learn how many rows the page loaded.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal pONo As String) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Initialize is not called here, so the count runs under whichever transaction the
            ' last fill or the Transaction property left.
            SetFillParameters(pONo)
            intTempValue = GetInternalRecordCount(pONo)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal pONo As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same filter and pONo condition as executePrivate, so the count matches the rows
        ' a full Fill would load.
        scmdbuf = "SELECT COUNT(*) FROM [iInventoryNewPOItem] TM1 WHERE " + filterString + "  ([NewPONo] = @pONo)  "
        cmiInventoryNewPOItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none yet, so a command that already has
        ' its parameter does not get a second one.
        If cmiInventoryNewPOItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewPOItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@pONo", DbType.String, 50))
        End If
        cmiInventoryNewPOItemSelect1.SetParameter(0, pONo)
        cmiInventoryNewPOItemSelect1.ErrorMask = cmiInventoryNewPOItemSelect1.ErrorMask Or ErrorMask.DB
        iInventoryNewPOItemSelect1 = cmiInventoryNewPOItemSelect1.FetchData()
        ' The first row's column 0 is read at once, and a DBNull count becomes 0.
        If iInventoryNewPOItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryNewPOItemSelect1.GetInt32(0)
        End If
        iInventoryNewPOItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwInventoryNewPOItemByPONoDataAdapter.Fill
        vwInventoryNewPOItemByPONoSet = TryCast(dataSet, vwInventoryNewPOItemByPONoDataSet)
        If Not vwInventoryNewPOItemByPONoSet Is Nothing Then
            ' The typed path reuses the stored pONo, so a pONo must have been given to an earlier
            ' Fill, FillPage or GetRecordCount.
            Return Fill(vwInventoryNewPOItemByPONoSet)
        Else
            ' A plain set is filled through a temporary typed set and Merge. The value returned is
            ' that temporary set's row count.
            vwInventoryNewPOItemByPONoSet = New vwInventoryNewPOItemByPONoDataSet
            Fill(vwInventoryNewPOItemByPONoSet)
            dataSet.Merge(vwInventoryNewPOItemByPONoSet)
        End If
        Return vwInventoryNewPOItemByPONoSet.iInventoryNewPOItem.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.FillPage
        vwInventoryNewPOItemByPONoSet = TryCast(dataSet, vwInventoryNewPOItemByPONoDataSet)
        If Not vwInventoryNewPOItemByPONoSet Is Nothing Then
            Return FillPage(vwInventoryNewPOItemByPONoSet, startRow, maxRows)
        Else
            vwInventoryNewPOItemByPONoSet = New vwInventoryNewPOItemByPONoDataSet
            FillPage(vwInventoryNewPOItemByPONoSet, startRow, maxRows)
            dataSet.Merge(vwInventoryNewPOItemByPONoSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryNewPOItemByPONoDataSet) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.Fill
        ' With no parameters an ArgumentException is thrown. If GetFillParameters ran but no value
        ' was ever set, Value is Nothing and ToString throws NullReferenceException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryNewPOItemByPONoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewPOItemByPONoDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Always begins with " WHERE ", so sWhereSep below is always " AND ".
        m_WhereString = " WHERE " + filterString + "  (TM1.[NewPONo] = @pONo)"
        If maxRows >= 0 Then
            ' A page needs a stable order, so the rows fall back to InventoryNewPOItemID when no
            ' Order is given.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryNewPOItemID]"
            ' The first page needs no skipping, so a plain TOP maxRows is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryNewPOItemID], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty], TM1.[NewPONo] FROM [iInventoryNewPOItem] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Decides whether the page holds any rows. For example, startRow 20 and maxRows 10
                ' with 25 matching rows give 5, and with 15 rows they give 0, so no query runs.
                Dim recordCount As Integer = GetInternalRecordCount(AV8pONo)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow IDs in order. The middle query
                ' takes the next maxRows IDs not among them, and the outer query loads those rows.
                ' Rows sharing an ID with a skipped row are skipped as well.
                scmdbuf = "SELECT TM1.[InventoryNewPOItemID], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty], TM1.[NewPONo] FROM [iInventoryNewPOItem] TM1 WHERE TM1.[InventoryNewPOItemID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryNewPOItemID]  FROM [iInventoryNewPOItem] TM1" + m_WhereString + "" + sWhereSep + "TM1.[InventoryNewPOItemID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryNewPOItemID]  FROM [iInventoryNewPOItem] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[InventoryNewPOItemID], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty], TM1.[NewPONo] FROM [iInventoryNewPOItem] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiInventoryNewPOItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryNewPOItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewPOItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@pONo", DbType.String, 50))
        End If
        cmiInventoryNewPOItemSelect2.SetParameter(0, AV8pONo)
        cmiInventoryNewPOItemSelect2.ErrorMask = cmiInventoryNewPOItemSelect2.ErrorMask Or ErrorMask.DB
        iInventoryNewPOItemSelect2 = cmiInventoryNewPOItemSelect2.FetchData()
        Dim intCount As Integer = 0
        ' The count stops the loop at maxRows. With -1 it never equals maxRows, so every fetched
        ' row is read.
        Do While cmiInventoryNewPOItemSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The null flags are passed as output arguments, and the row columns below become
            ' DBNull where a flag is set.
            m_InventoryNewPOItemID = dsDefault.Db.GetInt32(iInventoryNewPOItemSelect2, 0, m__InventoryNewPOItemIDIsNull)
            m_NewPOItemNo = dsDefault.Db.GetString(iInventoryNewPOItemSelect2, 1, m__NewPOItemNoIsNull)
            m_InventoryNewPOItemQty = dsDefault.Db.GetInt32(iInventoryNewPOItemSelect2, 2, m__InventoryNewPOItemQtyIsNull)
            m_NewPONo = dsDefault.Db.GetString(iInventoryNewPOItemSelect2, 3, m__NewPONoIsNull)

            rowiInventoryNewPOItem = vwInventoryNewPOItemByPONoSet.iInventoryNewPOItem.NewiInventoryNewPOItemRow()
            rowiInventoryNewPOItem("InventoryNewPOItemID") = IIf(m__InventoryNewPOItemIDIsNull, Convert.DBNull, m_InventoryNewPOItemID)
            rowiInventoryNewPOItem("NewPOItemNo") = IIf(m__NewPOItemNoIsNull, Convert.DBNull, m_NewPOItemNo)
            rowiInventoryNewPOItem("InventoryNewPOItemQty") = IIf(m__InventoryNewPOItemQtyIsNull, Convert.DBNull, m_InventoryNewPOItemQty)
            rowiInventoryNewPOItem("NewPONo") = IIf(m__NewPONoIsNull, Convert.DBNull, m_NewPONo)
            ' The row is added and accepted, so the set holds it as Unchanged rather than Added.
            AddRowIinventorynewpoitem()
            intCount = intCount + 1
            cmiInventoryNewPOItemSelect2.HasMoreRows = iInventoryNewPOItemSelect2.Read()
        Loop
        iInventoryNewPOItemSelect2.Close()
        ' The store is disposed here on success. The early exit above leaves this to the caller's
        ' Finally block.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventorynewpoitem()
        vwInventoryNewPOItemByPONoSet.iInventoryNewPOItem.AddiInventoryNewPOItemRow(rowiInventoryNewPOItem)
        rowiInventoryNewPOItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwInventoryNewPOItemByPONoDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted text takes effect on the next fill or count.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iinventorynewpoitem()
        ' Starts empty, so no ORDER BY is added until Order is set, apart from the paging
        ' fallback.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute values, so its entries must stay in the same order as that enum's
    ''' members.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryNewPOItemID]", "TM1.[NewPOItemNo]", "TM1.[InventoryNewPOItemQty]", "TM1.[NewPONo]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is fixed when the object is built; GetOrderString uses it as is.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Ascending is the default when no direction is given.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        InventoryNewPOItemID
        NewPOItemNo
        InventoryNewPOItemQty
        NewPONo
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwInventoryNewPOItemByPONoDataAdapter.Attribute) As String
        ' An Attribute value outside 0 to 3 throws IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8pONo = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__InventoryNewPOItemIDIsNull = False
        m_InventoryNewPOItemID = 0
        m__NewPOItemNoIsNull = False
        m_NewPOItemNo = ""
        m__InventoryNewPOItemQtyIsNull = False
        m_InventoryNewPOItemQty = 0
        m__NewPONoIsNull = False
        m_NewPONo = ""
        ' The thread's DeklaritTransaction is adopted when none is set, or when the current one
        ' came from the slot. An empty slot yields Nothing. The property setter clears
        ' daTransactionFromSlot, so the flag must be set again after it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_InventoryNewPOItemID As Integer
    Private m_NewPOItemNo As String
    Private m_InventoryNewPOItemQty As Integer
    Private m_NewPONo As String
    Private m__InventoryNewPOItemIDIsNull As Boolean
    Private m__NewPOItemNoIsNull As Boolean
    Private m__InventoryNewPOItemQtyIsNull As Boolean
    Private m__NewPONoIsNull As Boolean
    Private AV8pONo As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One store per adapter instance, created with the connection string as it stands at
    ''' construction. Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiInventoryNewPOItemSelect1 As ReadWriteCommand
    Private iInventoryNewPOItemSelect1 As IDataReader
    Private cmiInventoryNewPOItemSelect2 As ReadWriteCommand
    Private iInventoryNewPOItemSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Iinventorynewpoitem()
        ' Both order strings start as "" because the Order list is empty.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
