' Loads the iPurchaseOrderItem rows that match one PurchaseOrderItemID into a typed dataset, and
' counts such rows, through a SqlClient DataStore. Each Fill or FillPage resets the per-call
' fields, opens a connection on the current transaction, stores the id in the fill parameter and
' rebuilds the ORDER BY text from Order. It then hands off to executePrivate, which builds one of
' three SELECT shapes, copies each record into a new row and disposes the store. Filter and Order
' are kept between calls and feed every query the adapter builds. The IDataAdapter members that
' don't apply return fixed values or throw.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data

#If CONFIG <> "Remoting" Then
''' <summary>
''' Read-only adapter: rows are only loaded into datasets, and Update always throws.
''' </summary>
Public Class vwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter
    Implements IDataAdapter, IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter
    ''' <summary>
    ''' Target dataset of the call in progress; executePrivate and AddRowIpurchaseorderitem write
    ''' into whatever this field holds, so each Fill sets it before executing.
    ''' </summary>
    Private vwPurchaseOrderItemByPurchaseOrderItemIDSet As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than set through
    ''' Transaction; only then, or when it is Nothing, does Initialize replace it on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Single Int64 parameter holding the last id used; the id-less Fill and FillPage overloads
    ''' read their id back from it.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    '************
    ' local variables section
    '************
    Private rowiPurchaseOrderItem As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet.iPurchaseOrderItemRow
    Private m_RecordCount As Integer
    Private m_PurchaseOrderItemQty As Integer
    Private m_PurchaseOrderItemReceivedQty As Integer
    Private AV8longPur As Long
    Private m_PurchaseOrderID As Long
    Private m_ItemID As Long
    Private m_PurchaseOrderItemID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__PurchaseOrderIDIsNull As Boolean
    Private m__PurchaseOrderItemQtyIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__PurchaseOrderItemReceivedQtyIsNull As Boolean
    Private m__PurchaseOrderItemIDIsNull As Boolean
    ''' <summary>
    ''' One DataStore for the adapter's lifetime; Cleanup disposes it after each call, and the next
    ''' call asks it again for a connection.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager

    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderItemSelect1 As ReadWriteCommand
    Private iPurchaseOrderItemSelect1 As IDataReader
    Private cmiPurchaseOrderItemSelect2 As ReadWriteCommand
    Private iPurchaseOrderItemSelect2 As IDataReader

    ''' <summary>
    ''' The ordinal of each member indexes attributeNames, so the two lists must stay in the same
    ''' order.
    ''' </summary>
    Public Enum Attribute
       PurchaseOrderItemID
       PurchaseOrderID
       PurchaseOrderItemQty
       ItemID
       PurchaseOrderItemReceivedQty
    End Enum

    ''' <summary>
    ''' One ORDER BY entry; the column text is looked up once, at construction, from attributeNames.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Default order is PurchaseOrderItemID ascending; each Fill recomputes the strings built here,
    ''' so replacing Order later still takes effect.
    ''' </summary>
    Public Sub New()
        Init_order_Ipurchaseorderitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag makes an explicitly set transaction stick, because Initialize only
            ' overwrites a transaction that is Nothing or came from the slot.
            daTransactionFromSlot = False
        End Set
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
    ''' Builds the ORDER BY clause and marks DESC on entries whose direction differs from
    ''' AscendingOrder, so False reverses every entry. Example: one ascending PurchaseOrderItemID
    ''' entry gives " ORDER BY  TM1.[PurchaseOrderItemID]" for True and the same plus " DESC" for
    ''' False. An empty list gives an empty string, and ListOrder must not be Nothing.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim result As String = ""
        Dim strOrder As String = ""

        If (ListOrder.Count > 0) Then
            strOrder = " ORDER BY "
        End If

        For Each attrOrder As OrderAttribute In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                result = result & strOrder & " " & attrOrder.OrderAttributeString
            Else
                result = result & strOrder & " " & attrOrder.OrderAttributeString & " DESC"
            End If

            ' Entries after the first are joined with a comma instead of repeating ORDER BY.
            strOrder = ", "
        Next

        Return result
    End Function

    ''' <summary>
    ''' Fixed at Passthrough; the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on each read, so mappings added to it are not kept or used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            'return empty collection, it is useless but needed
            Dim dtMap As New DataTableMappingCollection()

            Return dtMap
        End Get
    End Property

    ''' <summary>
    ''' Returns the dataset's existing tables without reading any schema; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        'it is useless but needed
        Dim dtTableArray((dataSet.Tables.Count - 1)) As DataTable
        dataSet.Tables.CopyTo(dtTableArray, 0)
        Return dtTableArray
    End Function

    ''' <summary>
    ''' Data moves only from the database into datasets here, so any call throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        'not supported, it is useless but needed
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the parameter array on the first call through the SqlClient provider factory and
    ''' returns the same array afterwards, so values later written by SetFillParameters show through
    ''' it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory
            factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter As System.Data.Common.DbParameter
            parameter = factory.CreateParameter()
            parameter.ParameterName = "longPurchaseOrderItemID"
            parameter.DbType = System.Data.DbType.Int64
            fillDataParameters = New DbParameter() {parameter}

        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The array is created here unless GetFillParameters already did, and every call writes the
    ''' value.
    ''' </summary>
    Private Sub SetFillParameters( _
     ByVal longPurchaseOrderItemID As Long)
        If fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        fillDataParameters(0).Value = longPurchaseOrderItemID

    End Sub

    ''' <summary>
    ''' Initialize resets per-call state and takes the thread's transaction if none is set. A
    ''' maxRows of -1 means no row limit.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet, ByVal longPurchaseOrderItemID As Long) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.Fill
        Initialize()

        ' The connection binds to the transaction that Initialize just resolved, so it must come
        ' after Initialize.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderItemByPurchaseOrderItemIDSet = dataSet
        Me.SetFillParameters(longPurchaseOrderItemID)

        ' executePrivate binds its query parameter from AV8longPur, not from fillDataParameters.
        AV8longPur = longPurchaseOrderItemID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' Rows already in the table are counted first so the return value is only the rows this
        ' call added: 3 before and 2 fetched returns 2.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the DataStore is disposed on every exit.
            Cleanup()
        End Try
        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
    End Function
    ''' <summary>
    ''' Same steps as Fill, but passes the page bounds on and returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet, ByVal longPurchaseOrderItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderItemByPurchaseOrderItemIDSet = dataSet
        Me.SetFillParameters(longPurchaseOrderItemID)

        AV8longPur = longPurchaseOrderItemID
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
    ''' Counts the rows with this id and Filter. Order is not applied to the count.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount( _
       ByVal longPurchaseOrderItemID As Long) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.GetRecordCount
        Dim iRecordCount As Integer
        Try
            ' There is no Initialize call here, so the count runs on whatever transaction the
            ' adapter already holds and no per-call fields are cleared.
            Me.SetFillParameters(longPurchaseOrderItemID)
            iRecordCount = Me.GetInternalRecordCount(longPurchaseOrderItemID)
        Finally
            Cleanup()
        End Try
        Return iRecordCount
    End Function


    Private Function GetInternalRecordCount(ByVal longPurchaseOrderItemID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The filter text is placed directly ahead of the id condition; here the column is
        ' unqualified, unlike in executePrivate.
        Dim sWhereString As String = " WHERE " + filterString + "  [PurchaseOrderItemID] = @longPurchaseOrderItemID"

        scmdbuf = "SELECT COUNT(*) FROM [iPurchaseOrderItem] TM1" + sWhereString + "  "
        cmiPurchaseOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the returned command has none, so a command that
        ' already carries it is not given a second one.
        If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderItemID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect1.SetParameter(0, longPurchaseOrderItemID)
        ' Adds DBNullIntoZero to the command's existing error flags rather than replacing them.
        cmiPurchaseOrderItemSelect1.ErrorMask = cmiPurchaseOrderItemSelect1.ErrorMask Or ErrorMask.DBNullIntoZero
        iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()

        ' COUNT(*) comes back in column 0; a DBNull there is read as 0.
        If iPurchaseOrderItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iPurchaseOrderItemSelect1.GetInt32(0)
        End If

        ' The reader is closed before returning; the store is disposed by the caller's Finally.
        iPurchaseOrderItemSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Accepts any DataSet. A typed one is filled directly; any other is given rows through a fresh
    ''' typed set that is merged in, and the count returned is that fresh set's row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
        vwPurchaseOrderItemByPurchaseOrderItemIDSet = TryCast(dataSet, vwPurchaseOrderItemByPurchaseOrderItemIDDataSet)
        If Not (vwPurchaseOrderItemByPurchaseOrderItemIDSet Is Nothing) Then
            Return Fill(vwPurchaseOrderItemByPurchaseOrderItemIDSet)
        Else
            vwPurchaseOrderItemByPurchaseOrderItemIDSet = New vwPurchaseOrderItemByPurchaseOrderItemIDDataSet()
            Fill(vwPurchaseOrderItemByPurchaseOrderItemIDSet)
            dataSet.Merge(vwPurchaseOrderItemByPurchaseOrderItemIDSet)
            Return vwPurchaseOrderItemByPurchaseOrderItemIDSet.iPurchaseOrderItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Both interface Fill members route to the same DataSet overload.
    ''' </summary>
    Private Function IDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function

    Private Function IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function
    ''' <summary>
    ''' Same pattern as Fill(DataSet), but it always returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.FillPage
        vwPurchaseOrderItemByPurchaseOrderItemIDSet = TryCast(dataSet, vwPurchaseOrderItemByPurchaseOrderItemIDDataSet)
        If Not (vwPurchaseOrderItemByPurchaseOrderItemIDSet Is Nothing) Then
            Return FillPage(vwPurchaseOrderItemByPurchaseOrderItemIDSet, startRow, maxRows)
        Else
            vwPurchaseOrderItemByPurchaseOrderItemIDSet = New vwPurchaseOrderItemByPurchaseOrderItemIDDataSet()
            FillPage(vwPurchaseOrderItemByPurchaseOrderItemIDSet, startRow, maxRows)
            dataSet.Merge(vwPurchaseOrderItemByPurchaseOrderItemIDSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Id-less overload that reuses the id left in fillDataParameters by an earlier call; with no
    ''' parameter array at all it throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) Then
            ' The stored value is turned into text and parsed back to a Long before filling.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwPurchaseOrderItemByPurchaseOrderItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT statements from maxRows and startRow, binds the id and copies
    ''' each record into a new dataset row. With maxRows -1 every matching row is read, startRow 0
    ''' with maxRows 10 uses TOP 10, and startRow 20 with maxRows 10 numbers the rows in the current
    ''' order and keeps rows 21 through 30.
    ''' </summary>
    Public Overloads Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE " + filterString + "  TM1.[PurchaseOrderItemID] = @longPurchaseOrderItemID"
        If maxRows >= 0 Then
            ' The first page needs no numbering, so TOP is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PurchaseOrderID], TM1.[PurchaseOrderItemQty], TM1.[ItemID], TM1.[PurchaseOrderItemReceivedQty], TM1.[PurchaseOrderItemID]  FROM [iPurchaseOrderItem] TM1" + m_WhereString + "" + orderString + ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER is ordered by orderString, so paging follows Order; the numbers start
                ' at 1, hence startRow + 1 as the lower bound.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[PurchaseOrderID], TM1.[PurchaseOrderItemQty], TM1.[ItemID], TM1.[PurchaseOrderItemReceivedQty], TM1.[PurchaseOrderItemID], ROW_NUMBER() OVER " +
                            " ( " + orderString + " ) AS DK_PAGENUM  " +
                            " FROM [iPurchaseOrderItem] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            ' Unlimited read: no TOP and no page window.
            scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderItemQty], TM1.[ItemID], TM1.[PurchaseOrderItemReceivedQty], " + _
            "TM1.[PurchaseOrderItemID]" + _
            " FROM [iPurchaseOrderItem] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmiPurchaseOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderItemID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect2.SetParameter(0, AV8longPur)
        cmiPurchaseOrderItemSelect2.ErrorMask = cmiPurchaseOrderItemSelect2.ErrorMask Or ErrorMask.DBNullIntoZero
        iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData()
        Dim iRowCount As Integer = 0
        ' Comparing iRowCount with maxRows also caps the loop at maxRows rows; with maxRows -1 the
        ' two never match, so only the end of the data stops it.
        While cmiPurchaseOrderItemSelect2.HasMoreRows AndAlso iRowCount <> maxRows
            ' Columns are read by ordinal, so these positions must match the column order of the
            ' SELECT above.
            m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 0, m__PurchaseOrderIDIsNull)
            m_PurchaseOrderItemQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 1, m__PurchaseOrderItemQtyIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 2, m__ItemIDIsNull)
            m_PurchaseOrderItemReceivedQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 3, m__PurchaseOrderItemReceivedQtyIsNull)
            m_PurchaseOrderItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 4, m__PurchaseOrderItemIDIsNull)
            rowiPurchaseOrderItem = vwPurchaseOrderItemByPurchaseOrderItemIDSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow()
            ' The IsNull flag read with each value decides whether DBNull or the value is stored.
            rowiPurchaseOrderItem("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
            rowiPurchaseOrderItem("PurchaseOrderItemQty") = IIf(m__PurchaseOrderItemQtyIsNull, Convert.DBNull, m_PurchaseOrderItemQty)
            rowiPurchaseOrderItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty") = IIf(m__PurchaseOrderItemReceivedQtyIsNull, Convert.DBNull, m_PurchaseOrderItemReceivedQty)
            AddRowIpurchaseorderitem()
            iRowCount += 1

            ' Fetch the next record
            cmiPurchaseOrderItemSelect2.HasMoreRows = iPurchaseOrderItemSelect2.Read

        End While

        iPurchaseOrderItemSelect2.Close()

        ' Disposes the store here as well as in the callers' Finally blocks.
        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges leaves the added row Unchanged rather than Added, so loaded rows are not
    ''' treated as pending inserts.
    ''' </summary>
    Private Sub AddRowIpurchaseorderitem()
        vwPurchaseOrderItemByPurchaseOrderItemIDSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
        rowiPurchaseOrderItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Stores the raw condition together with the text QueryHelper derives from it; the derived
    ''' text is concatenated into every WHERE clause this adapter builds.
    ''' </summary>
    Public Property Filter() As String Implements IvwPurchaseOrderItemByPurchaseOrderItemIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

    ''' <summary>
    ''' Column text for each Attribute, indexed by its ordinal; order entries and GetAttributeName
    ''' read from this list.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
       "TM1.[PurchaseOrderItemID]" _
       , "TM1.[PurchaseOrderID]" _
       , "TM1.[PurchaseOrderItemQty]" _
       , "TM1.[ItemID]" _
       , "TM1.[PurchaseOrderItemReceivedQty]" _
       }

    Private Sub Init_order_Ipurchaseorderitem()
        Me.Order = New ArrayList()
        Me.Order.Add(New OrderAttribute(Attribute.PurchaseOrderItemID, True))

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Clears the values left by a previous call before a new query is built.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8longPur = 0

        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__PurchaseOrderIDIsNull = False
        m_PurchaseOrderID = 0
        m__PurchaseOrderItemQtyIsNull = False
        m_PurchaseOrderItemQty = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__PurchaseOrderItemReceivedQtyIsNull = False
        m_PurchaseOrderItemReceivedQty = 0
        m__PurchaseOrderItemIDIsNull = False
        m_PurchaseOrderItemID = 0

        ' The thread's named slot supplies the transaction when none was set or the last one also
        ' came from the slot; the flag is set after the assignment because the setter clears it.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If

    End Sub

End Class
#End If
