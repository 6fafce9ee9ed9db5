' Loads the iPurchaseOrder rows whose PurchaseOrderID equals a given value into the typed
' vwPurchaseOrderByPurchaseOrderIDDataSet, and counts them, through a read-only IDataAdapter. Each
' Fill or FillPage first resets the per-column buffers and resolves a transaction. It then opens a
' connection from the DataStore, records the ID in both the fill parameter and AV8longPur, and
' rebuilds the ORDER BY text from Order. executePrivate then builds the SQL, reads each record
' into the m_ buffers and copies them into a new accepted row. The Filter text and the Order list
' persist between calls and are spliced into the queries, and Cleanup disposes the DataStore after
' each query. The overloads without an ID reuse the value left in the fill parameter, so an
' ID-taking call, or GetFillParameters with a value set, has to come first.
Imports Deklarit.Data
Imports System.Data.Common
Public Class vwPurchaseOrderByPurchaseOrderIDDataAdapter
    Implements System.Data.IDataAdapter, IvwPurchaseOrderByPurchaseOrderIDDataAdapter

    ''' <summary>
    ''' Typed set that receives the loaded rows; every Fill and FillPage overload reassigns it
    ''' before executePrivate appends rows to its iPurchaseOrder table.
    ''' </summary>
    Private vwPurchaseOrderByPurchaseOrderIDSet As vwPurchaseOrderByPurchaseOrderIDDataSet    ' this is the DataSet that we use to communicate
    ' between the client and the data adapter.
    Private daCurrentTransaction As IDbTransaction  ' the current transaction which this data adapter should
    ''' <summary>
    ''' True when Initialize read the current transaction from the thread's named slot, so the next
    ''' Initialize reads the slot again; the Transaction setter clears it so an explicitly given
    ''' transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ' use to access the database
    Private filterCondition As String
    ''' <summary>
    ''' QueryHelper.AddFilterString form of the filter, pasted directly before the PurchaseOrderID
    ''' test in both the count and row queries; until Filter is set it is Nothing, which VB
    ''' concatenates as an empty string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' ORDER BY clause built from Order; recomputed in the constructor and at the start of every
    ''' Fill and FillPage, so a changed Order takes effect on the next fill.
    ''' </summary>
    Private orderString As String
    ''' <summary>
    ''' Same clause with each direction flipped; for the default order it reads " ORDER BY
    ''' TM1.[PurchaseOrderID] DESC".
    ''' </summary>
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items; GetOrderString treats each element as an OrderAttribute, so it
    ''' must hold only that type.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element parameter array created lazily by GetFillParameters; element 0 carries the
    ''' PurchaseOrderID that the ID-less Fill and FillPage overloads read back.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Row being built for the current record; created from the target table and handed to
    ''' AddRowiPurchaseOrder.
    ''' </summary>
    Private rowiPurchaseOrder As vwPurchaseOrderByPurchaseOrderIDDataSet.iPurchaseOrderRow             ' data fields
    Private m_RecordCount As Int32
    Private AV8longPur As Int64
    ''' <summary>
    ''' Per-column buffers: each value read from the current record lands here, and its matching
    ''' IsNull flag decides whether the row receives the value or DBNull.
    ''' </summary>
    Private m_PurchaseOrderID As Int64
    Private m_iSupplierCompanyID As Int64
    ''' <summary>
    ''' SQL text of the command built last, whether the count query or the row query.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m_PurchaseOrderDatePlaced As Date
    Private m_PurchaseOrderDateRequired As Date
    Private m__PurchaseOrderIDIsNull As Boolean
    Private m__PurchaseOrderNoIsNull As Boolean
    Private m__PurchaseOrderDatePlacedIsNull As Boolean
    Private m__PurchaseOrderDateRequiredIsNull As Boolean
    Private m__PurchaseOrderStatusIsNull As Boolean
    Private m__iSupplierCompanyIDIsNull As Boolean
    Private m__PurchaseOrderSupplierNameIsNull As Boolean
    Private m__PurchaseOrderSupplierEmailIsNull As Boolean
    Private m__PurchaseOrderRequisitionerIsNull As Boolean
    Private m__PurchaseOrderConfirmingToIsNull As Boolean
    Private m__PurchaseOrderShipToIsNull As Boolean
    Private m__PurchaseOrderShipviaIsNull As Boolean
    Private m__PurchaseOrderNoteIsNull As Boolean
    Private m__PurchaseOrderIsClosedIsNull As Boolean
    Private m_PurchaseOrderIsClosed As Boolean
    Private m_PurchaseOrderNo As String
    Private m_PurchaseOrderStatus As String
    Private m_PurchaseOrderSupplierName As String
    Private m_PurchaseOrderSupplierEmail As String
    Private m_PurchaseOrderRequisitioner As String
    Private m_PurchaseOrderConfirmingTo As String
    Private m_PurchaseOrderShipTo As String
    Private m_PurchaseOrderShipvia As String
    Private m_PurchaseOrderNote As String
    ''' <summary>
    ''' Store for connections built with a SQL Server 2005 handler, the SqlClient provider, the
    ''' configured connection string and the transaction slot name; Cleanup disposes it after each
    ''' query.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Connection taken from dsDefault with the current transaction at the start of each fill or
    ''' count.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pair for the COUNT(*) query; the Select2 pair below serves the row query.
    ''' </summary>
    Private cmiPurchaseOrderSelect1 As ReadWriteCommand
    Private iPurchaseOrderSelect1 As IDataReader
    Private cmiPurchaseOrderSelect2 As ReadWriteCommand
    Private iPurchaseOrderSelect2 As IDataReader

    ''' <summary>
    ''' Default order is ascending PurchaseOrderID, giving orderString " ORDER BY
    ''' TM1.[PurchaseOrderID]" with two spaces, because GetOrderString adds a space after the
    ''' separator.
    ''' </summary>
    Public Sub New()
        Init_order_Ipurchaseorder()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    ''' <summary>
    ''' Setting a transaction here marks it explicit, so Initialize keeps it rather than reading the
    ''' thread slot; setting Nothing lets Initialize read the slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' A new list is used by the next Fill or FillPage, which rebuild orderString; GetRecordCount
    ''' ignores ordering.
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
    ''' Values 0 to 13 index attributeNames directly, so the enum and that array must stay in the
    ''' same order.
    ''' </summary>
    Enum Attribute
        PurchaseOrderID
        PurchaseOrderNo
        PurchaseOrderDatePlaced
        PurchaseOrderDateRequired
        PurchaseOrderStatus
        iSupplierCompanyID
        PurchaseOrderSupplierName
        PurchaseOrderSupplierEmail
        PurchaseOrderRequisitioner
        PurchaseOrderConfirmingTo
        PurchaseOrderShipTo
        PurchaseOrderShipvia
        PurchaseOrderNote
        PurchaseOrderIsClosed
    End Enum

    ''' <summary>
    ''' Column names qualified with the TM1 alias used by every query, indexed by Attribute; only
    ''' ORDER BY text is built from them.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[PurchaseOrderID]", "TM1.[PurchaseOrderNo]", "TM1.[PurchaseOrderDatePlaced]", "TM1.[PurchaseOrderDateRequired]", "TM1.[PurchaseOrderStatus]", "TM1.[iSupplierCompanyID]", "TM1.[PurchaseOrderSupplierName]", "TM1.[PurchaseOrderSupplierEmail]", "TM1.[PurchaseOrderRequisitioner]", "TM1.[PurchaseOrderConfirmingTo]", "TM1.[PurchaseOrderShipTo]", "TM1.[PurchaseOrderShipvia]", "TM1.[PurchaseOrderNote]", "TM1.[PurchaseOrderIsClosed]"}
    ''' <summary>
    ''' One ORDER BY term: the column, whether it sorts ascending, and its SQL text, looked up once
    ''' in the constructor.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Overload that defaults the direction to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderByPurchaseOrderIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class


    ''' <summary>
    ''' Terms whose direction equals AscendingOrder are written plain and the rest get DESC, so
    ''' passing False flips every term; ListOrder must not be Nothing. For [PurchaseOrderID
    ''' ascending, PurchaseOrderNo descending] with True the result is " ORDER BY
    ''' TM1.[PurchaseOrderID],  TM1.[PurchaseOrderNo] DESC"; an empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim sep As String = ""

        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If

        Dim att As OrderAttribute
        For Each att In ListOrder
            If att.OrderAttributeAscending = AscendingOrder Then
                orderString += sep & " " & att.OrderAttributeString
            Else
                orderString += sep & " " & att.OrderAttributeString & " DESC"
            End If
            ' Every term after the first is joined with a comma instead of ORDER BY.
            sep = ", "
        Next

        Return orderString
    End Function

    ''' <summary>
    ''' Always reports Passthrough; any assigned value is discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; any assigned value is discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each get, so mappings added to it are not kept and play no
    ''' part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the set already holds, in order, without changing their schema, and
    ''' ignores schemaType; an empty set gives a zero-length array because the upper bound is Count
    ''' - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim schemaTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(schemaTable, 0)
        Return schemaTable

    End Function

    ''' <summary>
    ''' The adapter only reads; every call to Update throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw (New InvalidOperationException)
    End Function

    ''' <summary>
    ''' Creates the array through the SqlClient provider factory on the first call and returns the
    ''' same array afterwards, so a value set on element 0 is what the ID-less overloads later
    ''' parse.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = factory.CreateParameter()

            param0.ParameterName = "longPurchaseOrderID"
            param0.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {param0}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the array exists, then stores the ID so a later ID-less overload repeats this
    ''' query.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longPurchaseOrderID As Int64)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longPurchaseOrderID
    End Sub
    ''' <summary>
    ''' Returns the number of rows loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Int64) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.Fill
        ' The steps run in order: Initialize resolves the transaction that GetReadWriteConnection
        ' receives, and the target set and ID are stored before executePrivate reads them.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderByPurchaseOrderIDSet = dataSet
        SetFillParameters(longPurchaseOrderID)
        AV8longPur = longPurchaseOrderID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Existing rows are counted first so only the rows this call adds are returned; with 3
        ' rows before and 1 loaded, it returns 1.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrder.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects every matching row, with no TOP and no paging.
            executePrivate(0, -1)
        Finally
            ' The store is disposed even when the query throws.
            Me.Cleanup()
        End Try
        Return dataSet.iPurchaseOrder.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same setup as Fill, but executePrivate keeps only the page given by startRow and maxRows,
    ''' and the result is 0 whatever was loaded.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal longPurchaseOrderID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPurchaseOrderByPurchaseOrderIDSet = dataSet
        SetFillParameters(longPurchaseOrderID)
        AV8longPur = longPurchaseOrderID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' The count uses Filter and the PurchaseOrderID test; Order does not apply to it.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longPurchaseOrderID As Int64) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.GetRecordCount
        Dim returnValue As Integer
        Try
            ' Unlike Fill, no Initialize runs first, so the connection gets whatever Transaction
            ' was last set or resolved, Nothing on a fresh adapter; the ID is also stored for
            ' later ID-less fills.
            SetFillParameters(longPurchaseOrderID)
            returnValue = GetInternalRecordCount(longPurchaseOrderID)
        Finally
            Me.Cleanup()
        End Try

        Return returnValue
    End Function
    ''' <summary>
    ''' Counts matching rows using the filter and ID test with no ORDER BY; the ID test names the
    ''' bare [PurchaseOrderID] column, which SQL Server resolves against the aliased table.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longPurchaseOrderID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhereString As String = " WHERE " + Me.filterString + "  [PurchaseOrderID] = @longPurchaseOrderID"

        scmdbuf = "SELECT COUNT(*) FROM [iPurchaseOrder] TM1" + sWhereString + "  "
        cmiPurchaseOrderSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If cmiPurchaseOrderSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))
        End If

        cmiPurchaseOrderSelect1.SetParameter(0, longPurchaseOrderID)

        cmiPurchaseOrderSelect1.ErrorMask = cmiPurchaseOrderSelect1.ErrorMask Or ErrorMask.ReturnNullOnNoRowsAffected

        iPurchaseOrderSelect1 = cmiPurchaseOrderSelect1.FetchData()
        ' A NULL count is read as 0.
        If iPurchaseOrderSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = iPurchaseOrderSelect1.GetInt32(0)
        End If
        iPurchaseOrderSelect1.Close()
        Return Me.m_RecordCount
    End Function



    ''' <summary>
    ''' Any DataSet other than a vwPurchaseOrderByPurchaseOrderIDDataSet is filled through a new
    ''' typed set merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer
        ' When the cast succeeds, the typed path runs directly and its result is returned.
        Me.vwPurchaseOrderByPurchaseOrderIDSet = TryCast(dataSet, vwPurchaseOrderByPurchaseOrderIDDataSet)
        If Me.vwPurchaseOrderByPurchaseOrderIDSet Is Nothing Then
            ' A non-typed set is filled through a fresh typed set that is then merged in; the
            ' count returned is that set's row total, which equals the rows loaded because it
            ' started empty.
            Me.vwPurchaseOrderByPurchaseOrderIDSet = New vwPurchaseOrderByPurchaseOrderIDDataSet
            Me.Fill(Me.vwPurchaseOrderByPurchaseOrderIDSet)
            dataSet.Merge(vwPurchaseOrderByPurchaseOrderIDSet)
            Return vwPurchaseOrderByPurchaseOrderIDSet.iPurchaseOrder.Rows.Count
        Else
            Return Me.Fill(Me.vwPurchaseOrderByPurchaseOrderIDSet)
        End If
    End Function

    ''' <summary>
    ''' Interface entry point that routes to the public Fill(DataSet) overload.
    ''' </summary>
    Private Function IvwPurchaseOrderByPurchaseOrderIDDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' IDataAdapter.Fill takes the same route, so calls through either interface behave alike.
    ''' </summary>
    Private Function ISystemdataDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' Page counterpart of Fill(DataSet); the merge branch returns 0 whatever was loaded.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.FillPage
        Me.vwPurchaseOrderByPurchaseOrderIDSet = TryCast(dataSet, vwPurchaseOrderByPurchaseOrderIDDataSet)
        If Me.vwPurchaseOrderByPurchaseOrderIDSet Is Nothing Then
            Me.vwPurchaseOrderByPurchaseOrderIDSet = New vwPurchaseOrderByPurchaseOrderIDDataSet
            Me.FillPage(Me.vwPurchaseOrderByPurchaseOrderIDSet, startRow, maxRows)
            dataSet.Merge(vwPurchaseOrderByPurchaseOrderIDSet)
            Return 0
        Else
            Return Me.FillPage(Me.vwPurchaseOrderByPurchaseOrderIDSet, startRow, maxRows)
        End If
    End Function

    ''' <summary>
    ''' Reuses the ID last stored in the fill parameter, round-tripped through ToString and
    ''' Long.Parse; if no parameter array exists yet, it throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))

        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Page counterpart of the overload above; it discards the inner result and returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwPurchaseOrderByPurchaseOrderIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)

        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT forms, runs it with AV8longPur bound and appends one row per
    ''' record. A negative maxRows means all rows; maxRows 0 or more with startRow 0 uses TOP; any
    ''' other startRow numbers rows with ROW_NUMBER and keeps one window. Callers must set
    ''' connDefault, the target set, AV8longPur and orderString first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The ID test is always present, with the filter text spliced in front of it.
        Me.m_WhereString = " WHERE " + Me.filterString + "  TM1.[PurchaseOrderID] = @longPurchaseOrderID"


        If maxRows >= 0 Then
            ' A first page needs no numbering: FillPage(ds, id, 0, 10) yields SELECT TOP 10 with
            ' the current ORDER BY.
            Dim usePaging As Boolean = (startRow = 0)
            If usePaging Then
                scmdbuf = "SELECT TOP " _
                            + maxRows.ToString() _
                            + "  TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[iSupplierCompanyID], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed]  FROM [iPurchaseOrder] TM1" + Me.m_WhereString + "" + orderString + ""
            Else
                If String.Compare(Me.m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Later pages number the ordered rows in a subquery and keep startRow+1 through
                ' startRow+maxRows, so startRow 20 with maxRows 10 keeps rows 21 to 30. ROW_NUMBER
                ' needs an ORDER BY inside OVER, so Order must be non-empty here. SELECT * also
                ' returns DK_PAGENUM, but as the 15th column it does not shift ordinals 0 to 13.
                scmdbuf = " SELECT * FROM ( " + "SELECT  TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[iSupplierCompanyID], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   " + "FROM [iPurchaseOrder] TM1 " + Me.m_WhereString + " ) AS DK_PAGE " + "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            ' No limit: every matching row in the current order.
            scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[iSupplierCompanyID], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed]" + " FROM [iPurchaseOrder] TM1" + Me.m_WhereString + "" + orderString + " "
        End If

        cmiPurchaseOrderSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' As in the count query, the parameter is added only once; its value comes from
        ' AV8longPur, not from the fill parameter array.
        If cmiPurchaseOrderSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))
        End If
        cmiPurchaseOrderSelect2.SetParameter(0, AV8longPur)
        cmiPurchaseOrderSelect2.ErrorMask = cmiPurchaseOrderSelect2.ErrorMask Or ErrorMask.ReturnNullOnNoRowsAffected

        iPurchaseOrderSelect2 = cmiPurchaseOrderSelect2.FetchData()
        Dim readRows As Integer = 0
        ' With maxRows -1, readRows never matches, so all rows load; otherwise the loop stops
        ' after maxRows rows.
        While cmiPurchaseOrderSelect2.HasMoreRows AndAlso (readRows <> maxRows)
            ' Ordinals 0 to 13 follow the SELECT column order; each read is given its IsNull flag,
            ' which the assignments below consult to choose between the value and DBNull.
            Me.m_PurchaseOrderID = Me.dsDefault.Db.GetInt64(iPurchaseOrderSelect2, 0, Me.m__PurchaseOrderIDIsNull)
            Me.m_PurchaseOrderNo = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 1, Me.m__PurchaseOrderNoIsNull)
            Me.m_PurchaseOrderDatePlaced = Me.dsDefault.Db.GetDateTime(iPurchaseOrderSelect2, 2, Me.m__PurchaseOrderDatePlacedIsNull)
            Me.m_PurchaseOrderDateRequired = Me.dsDefault.Db.GetDateTime(iPurchaseOrderSelect2, 3, Me.m__PurchaseOrderDateRequiredIsNull)
            Me.m_PurchaseOrderStatus = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 4, Me.m__PurchaseOrderStatusIsNull)
            Me.m_iSupplierCompanyID = Me.dsDefault.Db.GetInt64(iPurchaseOrderSelect2, 5, Me.m__iSupplierCompanyIDIsNull)
            Me.m_PurchaseOrderSupplierName = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 6, Me.m__PurchaseOrderSupplierNameIsNull)
            Me.m_PurchaseOrderSupplierEmail = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 7, Me.m__PurchaseOrderSupplierEmailIsNull)
            Me.m_PurchaseOrderRequisitioner = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 8, Me.m__PurchaseOrderRequisitionerIsNull)
            Me.m_PurchaseOrderConfirmingTo = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 9, Me.m__PurchaseOrderConfirmingToIsNull)
            Me.m_PurchaseOrderShipTo = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 10, Me.m__PurchaseOrderShipToIsNull)
            Me.m_PurchaseOrderShipvia = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 11, Me.m__PurchaseOrderShipviaIsNull)
            Me.m_PurchaseOrderNote = Me.dsDefault.Db.GetString(iPurchaseOrderSelect2, 12, Me.m__PurchaseOrderNoteIsNull)
            Me.m_PurchaseOrderIsClosed = Me.dsDefault.Db.GetBoolean(iPurchaseOrderSelect2, 13, Me.m__PurchaseOrderIsClosedIsNull)
            ' The new row comes from the target table and is filled by column name; each value is
            ' boxed to Object so IIf can return either it or DBNull.Value.
            Me.rowiPurchaseOrder = Me.vwPurchaseOrderByPurchaseOrderIDSet.iPurchaseOrder.NewiPurchaseOrderRow()
            Me.rowiPurchaseOrder("PurchaseOrderID") = IIf(Me.m__PurchaseOrderIDIsNull, DBNull.Value, CType(Me.m_PurchaseOrderID, Object))
            Me.rowiPurchaseOrder("PurchaseOrderNo") = IIf(Me.m__PurchaseOrderNoIsNull, DBNull.Value, CType(Me.m_PurchaseOrderNo, Object))
            Me.rowiPurchaseOrder("PurchaseOrderDatePlaced") = IIf(Me.m__PurchaseOrderDatePlacedIsNull, DBNull.Value, CType(Me.m_PurchaseOrderDatePlaced, Object))
            Me.rowiPurchaseOrder("PurchaseOrderDateRequired") = IIf(Me.m__PurchaseOrderDateRequiredIsNull, DBNull.Value, CType(Me.m_PurchaseOrderDateRequired, Object))
            Me.rowiPurchaseOrder("PurchaseOrderStatus") = IIf(Me.m__PurchaseOrderStatusIsNull, DBNull.Value, CType(Me.m_PurchaseOrderStatus, Object))
            Me.rowiPurchaseOrder("iSupplierCompanyID") = IIf(Me.m__iSupplierCompanyIDIsNull, DBNull.Value, CType(Me.m_iSupplierCompanyID, Object))
            Me.rowiPurchaseOrder("PurchaseOrderSupplierName") = IIf(Me.m__PurchaseOrderSupplierNameIsNull, DBNull.Value, CType(Me.m_PurchaseOrderSupplierName, Object))
            Me.rowiPurchaseOrder("PurchaseOrderSupplierEmail") = IIf(Me.m__PurchaseOrderSupplierEmailIsNull, DBNull.Value, CType(Me.m_PurchaseOrderSupplierEmail, Object))
            Me.rowiPurchaseOrder("PurchaseOrderRequisitioner") = IIf(Me.m__PurchaseOrderRequisitionerIsNull, DBNull.Value, CType(Me.m_PurchaseOrderRequisitioner, Object))
            Me.rowiPurchaseOrder("PurchaseOrderConfirmingTo") = IIf(Me.m__PurchaseOrderConfirmingToIsNull, DBNull.Value, CType(Me.m_PurchaseOrderConfirmingTo, Object))
            Me.rowiPurchaseOrder("PurchaseOrderShipTo") = IIf(Me.m__PurchaseOrderShipToIsNull, DBNull.Value, CType(Me.m_PurchaseOrderShipTo, Object))
            Me.rowiPurchaseOrder("PurchaseOrderShipvia") = IIf(Me.m__PurchaseOrderShipviaIsNull, DBNull.Value, CType(Me.m_PurchaseOrderShipvia, Object))
            Me.rowiPurchaseOrder("PurchaseOrderNote") = IIf(Me.m__PurchaseOrderNoteIsNull, DBNull.Value, CType(Me.m_PurchaseOrderNote, Object))
            Me.rowiPurchaseOrder("PurchaseOrderIsClosed") = IIf(Me.m__PurchaseOrderIsClosedIsNull, DBNull.Value, CType(Me.m_PurchaseOrderIsClosed, Object))
            ' The row is added and accepted before the reader moves on.
            Me.AddRowiPurchaseOrder()
            readRows = readRows + 1
            ' Read is called only after the current record is stored, so the loop relies on
            ' FetchData leaving the reader on the first record and setting HasMoreRows.
            cmiPurchaseOrderSelect2.HasMoreRows = iPurchaseOrderSelect2.Read()
        End While

        ' The reader is closed before Cleanup; the callers' Finally blocks call Cleanup again,
        ' which also covers a query that throws before reaching this point.
        Me.iPurchaseOrderSelect2.Close()
        Me.Cleanup()
    End Sub


    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so the set does not hold fetched data as
    ''' pending inserts.
    ''' </summary>
    Private Sub AddRowiPurchaseOrder()
        vwPurchaseOrderByPurchaseOrderIDSet.iPurchaseOrder.AddiPurchaseOrderRow(rowiPurchaseOrder)
        Me.rowiPurchaseOrder.AcceptChanges()
    End Sub

    ' begin filter code

    Public Property Filter() As String Implements IvwPurchaseOrderByPurchaseOrderIDDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' Both forms are kept: the raw text for the getter and the QueryHelper form that the
            ' queries splice in; it applies from the next Fill, FillPage or GetRecordCount.
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Default order set up by the constructor: PurchaseOrderID ascending.
    ''' </summary>
    Private Sub Init_order_Ipurchaseorder()

        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.PurchaseOrderID, True))
    End Sub


    ''' <summary>
    ''' Returns the TM1-qualified column text for an Attribute, the same text OrderAttribute stores.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Runs at the start of each Fill and FillPage. It clears every row buffer and IsNull flag so
    ''' no value from an earlier call carries over, then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        Me.AV8longPur = 0
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m__PurchaseOrderIDIsNull = False
        Me.m_PurchaseOrderID = 0
        Me.m__PurchaseOrderNoIsNull = False
        Me.m_PurchaseOrderNo = ""
        Me.m__PurchaseOrderDatePlacedIsNull = False
        Me.m_PurchaseOrderDatePlaced = DateTime.MinValue
        Me.m__PurchaseOrderDateRequiredIsNull = False
        Me.m_PurchaseOrderDateRequired = DateTime.MinValue
        Me.m__PurchaseOrderStatusIsNull = False
        Me.m_PurchaseOrderStatus = ""
        Me.m__iSupplierCompanyIDIsNull = False
        Me.m_iSupplierCompanyID = 0
        Me.m__PurchaseOrderSupplierNameIsNull = False
        Me.m_PurchaseOrderSupplierName = ""
        Me.m__PurchaseOrderSupplierEmailIsNull = False
        Me.m_PurchaseOrderSupplierEmail = ""
        Me.m__PurchaseOrderRequisitionerIsNull = False
        Me.m_PurchaseOrderRequisitioner = ""
        Me.m__PurchaseOrderConfirmingToIsNull = False
        Me.m_PurchaseOrderConfirmingTo = ""
        Me.m__PurchaseOrderShipToIsNull = False
        Me.m_PurchaseOrderShipTo = ""
        Me.m__PurchaseOrderShipviaIsNull = False
        Me.m_PurchaseOrderShipvia = ""
        Me.m__PurchaseOrderNoteIsNull = False
        Me.m_PurchaseOrderNote = ""
        Me.m__PurchaseOrderIsClosedIsNull = False
        Me.m_PurchaseOrderIsClosed = False
        ' An explicitly set Transaction wins; otherwise the transaction stored in the thread's
        ' named slot is used.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag is set
            ' afterwards to mark this transaction as taken from the slot; a slot holding Nothing
            ' leaves no transaction.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

End Class
