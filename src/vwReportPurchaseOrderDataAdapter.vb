Imports System
Imports System.Text
Imports System.Resources

Imports Deklarit
Imports Deklarit.Data
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports System.Data.Common

''' <summary>
''' Reads the line items of one purchase order into the iPurchaseOrderItem table of a
''' vwReportPurchaseOrderDataSet, joining each line with its order header, the supplier company and
''' the item; only lines with a quantity above zero are read. Each Fill or FillPage call runs
''' Initialize to reset the per-row fields and pick up a thread-slot transaction, then opens a
''' connection through the DataStore. It stores the purchase-order ID in the fill parameter and
''' AV8longPur, rebuilds the ORDER BY text from Order, and lets executePrivate build the SELECT and
''' copy each reader row into a new typed row. The Filter property's text is spliced into the WHERE
''' clause of both the data query and the COUNT(*) query run by GetRecordCount. The overloads that
''' take no ID reuse the one last stored in the fill parameter.
''' </summary>
Public Class vwReportPurchaseOrderDataAdapter
    Implements IDataAdapter
    Implements IvwReportPurchaseOrderDataAdapter

    ''' <summary>
    ''' The enum describing the attributes of the data adapter
    ''' </summary>
    Public Enum Attribute
        ''' <summary>
        ''' Each value is also the index of its column name in attributeNames, so the numbering here
        ''' and the order of that array must stay in step; for example, ItemNo = 4 resolves to
        ''' T4.[ItemNo].
        ''' </summary>
        PurchaseOrderID = 0
        PurchaseOrderNo = 1
        PurchaseOrderDatePlaced = 2
        PurchaseOrderDateRequired = 3
        ItemNo = 4
        ItemSupplierPartNo = 5
        ItemDescription = 6
        ItemCategoryNo = 7
        PurchaseOrderItemQty = 8
        ItemID = 9
        iSupplierCompanyID = 10
        PurchaseOrderSupplierName = 11
        PurchaseOrderSupplierEmail = 12
        PurchaseOrderRequisitioner = 13
        PurchaseOrderConfirmingTo = 14
        PurchaseOrderShipTo = 15
        PurchaseOrderShipvia = 16
        PurchaseOrderNote = 17
        PurchaseOrderStatus = 18
        ''' <summary>
        ''' CompanyName and CompanyABN come from the xCompanies row joined on the order's
        ''' iSupplierCompanyID, not from the order header itself.
        ''' </summary>
        CompanyName = 19
        CompanyABN = 20
    End Enum

    ''' <summary>
    ''' Useful auxiliary class. Used in the sorting implementation.
    ''' </summary>
    Public Class OrderAttribute
        ''' <summary>
        ''' The attribute to sort on
        ''' </summary>
        Public OrderAttributeName As Attribute
        ''' <summary>
        ''' if true the sorting order is ascending
        ''' </summary>
        Public OrderAttributeAscending As Boolean
        ''' <summary>
        ''' Used internally
        ''' </summary>
        Public OrderAttributeString As String

        ''' <summary>
        ''' Resolves the table-qualified column through attributeNames, so OrderAttributeString is
        ''' ready to paste into an ORDER BY; for example, PurchaseOrderDatePlaced becomes
        ''' T2.[PurchaseOrderDatePlaced].
        ''' </summary>
        Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(CInt(OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Same lookup as the other constructor, with the direction fixed to ascending.
        ''' </summary>
        Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CInt(OrderAttributeName))
        End Sub
    End Class

    ''' <summary>
    ''' Target dataset for the current query; each Fill and FillPage overload sets it before
    ''' executePrivate and AddRowIpurchaseorderitem write rows into it.
    ''' </summary>
    Private vwReportPurchaseOrderSet As vwReportPurchaseOrderDataSet
    ''' <summary>
    ''' Transaction handed to the DataStore when a connection is requested; either set by the caller
    ''' or read from the thread slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, which makes Initialize re-read the
    ''' slot on every call; a transaction set through the property clears it and is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' Raw filter text exactly as assigned through Filter.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Output of QueryHelper.AddFilterString, concatenated directly after " WHERE " in both the
    ''' data and the count queries.
    ''' </summary>
    Private filterString As String

    Private filterStringCond As String
    ''' <summary>
    ''' orderString is placed in the queries; reverseOrderString is built with each attribute's
    ''' direction flipped.
    ''' </summary>
    Private orderString, reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute objects backing the Order property.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element array whose value holds the last purchase-order ID; the Fill and FillPage
    ''' overloads without an ID parse it back from here.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' An auxiliary array of Strings. It contains the database names
    ''' of the attributes 
    ''' </summary>
    Private Shared attributeNames As String() = { _
           "TM1.[PurchaseOrderID]", _
           "T2.[PurchaseOrderNo]", _
           "T2.[PurchaseOrderDatePlaced]", _
           "T2.[PurchaseOrderDateRequired]", _
           "T4.[ItemNo]", _
           "T4.[ItemSupplierPartNo]", _
           "T4.[ItemDescription]", _
           "T4.[ItemCategoryNo]", _
           "TM1.[PurchaseOrderItemQty]", _
           "TM1.[ItemID]", _
           "T2.[iSupplierCompanyID]", _
           "T2.[PurchaseOrderSupplierName]", _
           "T2.[PurchaseOrderSupplierEmail]", _
           "T2.[PurchaseOrderRequisitioner]", _
           "T2.[PurchaseOrderConfirmingTo]", _
           "T2.[PurchaseOrderShipTo]", _
           "T2.[PurchaseOrderShipvia]", _
           "T2.[PurchaseOrderNote]", _
           "T2.[PurchaseOrderStatus]", _
           "T3.[CompanyName]", _
           "T3.[CompanyABN]" _
    }

    ''' <summary>
    ''' Handle to the dataStore
    ''' </summary>
    Private dsDefault As DataStore

    ''' <summary>
    ''' Row being filled in executePrivate and handed to AddRowIpurchaseorderitem.
    ''' </summary>
    Private rowiPurchaseOrderItem As vwReportPurchaseOrderDataSet.iPurchaseOrderItemRow
    ''' <summary>
    ''' Result of the last COUNT(*) query, or 0 when it returned NULL.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_PurchaseOrderItemQty As Integer
    Private AV8longPur As Int64
    ''' <summary>
    ''' This and the m_ fields below hold the current reader row's values between reading and
    ''' copying into the typed row.
    ''' </summary>
    Private m_PurchaseOrderID As Int64
    Private m_ItemID As Int64
    Private m_iSupplierCompanyID As Int64
    ''' <summary>
    ''' SQL text of the query about to be run.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Set by the paged branch of executePrivate to " WHERE " or " AND " depending on whether
    ''' m_WhereString is blank.
    ''' </summary>
    Private sWhereSep As String
    Private m_PurchaseOrderDatePlaced, m_PurchaseOrderDateRequired As Date
    ''' <summary>
    ''' One null flag per column, set by reference by the Db getters and turned into DBNull when the
    ''' row is copied.
    ''' </summary>
    Private m__PurchaseOrderIDIsNull, m__PurchaseOrderNoIsNull, m__PurchaseOrderDatePlacedIsNull, m__PurchaseOrderDateRequiredIsNull, m__ItemNoIsNull, m__ItemSupplierPartNoIsNull, m__ItemDescriptionIsNull, m__ItemCategoryNoIsNull, m__PurchaseOrderItemQtyIsNull, m__ItemIDIsNull, m__iSupplierCompanyIDIsNull, m__PurchaseOrderSupplierNameIsNull, m__PurchaseOrderSupplierEmailIsNull, m__PurchaseOrderRequisitionerIsNull, m__PurchaseOrderConfirmingToIsNull, m__PurchaseOrderShipToIsNull, m__PurchaseOrderShipviaIsNull, m__PurchaseOrderNoteIsNull, m__PurchaseOrderStatusIsNull, m__CompanyNameIsNull, m__CompanyABNIsNull As Boolean
    Private m_PurchaseOrderNo, m_ItemNo, m_ItemSupplierPartNo, m_ItemDescription, m_ItemCategoryNo, m_PurchaseOrderSupplierName, m_PurchaseOrderSupplierEmail, m_PurchaseOrderRequisitioner, m_PurchaseOrderConfirmingTo, m_PurchaseOrderShipTo, m_PurchaseOrderShipvia, m_PurchaseOrderNote, m_PurchaseOrderStatus, m_CompanyName, m_CompanyABN As String


    ''' <summary>
    ''' The ResourceManager instance used to retrieve localized strings
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    ''' <summary>
    ''' Created in Initialize from the "Tables" resources embedded in the executing assembly.
    ''' </summary>
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Handle to the db connection
    ''' </summary>
    Private connDefault As ReadWriteConnection


    ''' <summary>
    ''' The setter clears daTransactionFromSlot so a caller's transaction survives Initialize;
    ''' assigning Nothing makes Initialize fall back to the thread slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The Select1 command and reader run the COUNT(*) query; the Select2 pair runs the data query.
    ''' </summary>
    Private cmiPurchaseOrderItemSelect1 As ReadWriteCommand
    Private iPurchaseOrderItemSelect1 As IDataReader
    Private cmiPurchaseOrderItemSelect2 As ReadWriteCommand
    Private iPurchaseOrderItemSelect2 As IDataReader
    ''' <summary>
    ''' Changes take effect on the next Fill or FillPage, since both rebuild the order strings from
    ''' this list before querying.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Attributes whose direction matches AscendingOrder get no suffix and the others get DESC; an
    ''' empty list yields "". For example, [PurchaseOrderID ascending, ItemNo descending] with True
    ''' gives " ORDER BY  TM1.[PurchaseOrderID],  T4.[ItemNo] DESC", and with False the DESC moves
    ''' to the first column.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim BaseOrderString, result As String
        Dim att As OrderAttribute

        BaseOrderString = ""
        result = ""
        If (ListOrder.Count > 0) Then result = " ORDER BY "

        For Each att In ListOrder
            ' The first pass prepends " ORDER BY ", and each later pass prepends ", " because
            ' result is reassigned below.
            If (att.OrderAttributeAscending = AscendingOrder) Then BaseOrderString += result + " " + att.OrderAttributeString Else BaseOrderString += result + " " + att.OrderAttributeString + " DESC"
            result = ", "
        Next

        Return BaseOrderString
    End Function

    ''' <summary>
    ''' Default sort is by purchase-order ID ascending.
    ''' </summary>
    Private Sub Init_order_Ipurchaseorderitem()

        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.PurchaseOrderID, True))
    End Sub

    ''' <summary>
    ''' The DataStore is bound to the SqlClient provider, the configured connection string and the
    ''' transaction slot name that Initialize later reads.
    ''' </summary>
    Public Sub New()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        Init_order_Ipurchaseorderitem()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    ''' <summary>
    ''' Retrieves the database name of the attribute
    ''' </summary>
    ''' <param name="attribute">the attribute to get the database name for</param>
    ''' <returns>the database name of the data element</returns>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Uses the enum value as the array index, so a value outside 0 to 20 throws
        ' IndexOutOfRangeException.
        Return attributeNames(CInt(attribute))
    End Function

    ''' <summary>
    ''' Run at the start of each Fill and FillPage so values from a previous call do not leak into
    ''' the next query.
    ''' </summary>
    Private Sub Initialize()

        ' Initialize the ResourceManager instance
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        ' Looks up the "Tables" base name in this assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        ' Provides default values to the DAO variables to avoid errors raised when fields
        ' do not appears in the SELECT statements
        AV8longPur = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__PurchaseOrderIDIsNull = False
        m_PurchaseOrderID = 0
        m__PurchaseOrderNoIsNull = False
        m_PurchaseOrderNo = ""
        m__PurchaseOrderDatePlacedIsNull = False
        m_PurchaseOrderDatePlaced = DateTime.MinValue
        m__PurchaseOrderDateRequiredIsNull = False
        m_PurchaseOrderDateRequired = DateTime.MinValue
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__ItemSupplierPartNoIsNull = False
        m_ItemSupplierPartNo = ""
        m__ItemDescriptionIsNull = False
        m_ItemDescription = ""
        m__ItemCategoryNoIsNull = False
        m_ItemCategoryNo = ""
        m__PurchaseOrderItemQtyIsNull = False
        m_PurchaseOrderItemQty = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__iSupplierCompanyIDIsNull = False
        m_iSupplierCompanyID = 0
        m__PurchaseOrderSupplierNameIsNull = False
        m_PurchaseOrderSupplierName = ""
        m__PurchaseOrderSupplierEmailIsNull = False
        m_PurchaseOrderSupplierEmail = ""
        m__PurchaseOrderRequisitionerIsNull = False
        m_PurchaseOrderRequisitioner = ""
        m__PurchaseOrderConfirmingToIsNull = False
        m_PurchaseOrderConfirmingTo = ""
        m__PurchaseOrderShipToIsNull = False
        m_PurchaseOrderShipTo = ""
        m__PurchaseOrderShipviaIsNull = False
        m_PurchaseOrderShipvia = ""
        m__PurchaseOrderNoteIsNull = False
        m_PurchaseOrderNote = ""
        m__PurchaseOrderStatusIsNull = False
        m_PurchaseOrderStatus = ""
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__CompanyABNIsNull = False
        m_CompanyABN = ""

        ' Integrates the adapter with standard DeklaritTransactions
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            ' Reads whatever transaction the thread slot holds, possibly Nothing; the property
            ' setter clears the from-slot flag, so the flag must be set again on the next line.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' The getter returns Passthrough whatever is assigned, because the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' The getter returns Ignore whatever is assigned, because the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new empty collection, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Hands back the DataSet's existing tables as an array without querying the database;
    ''' schemaType does not affect the result.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any attempt to write back raises InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update

        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Used to add fillDataParameters in RAD
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        ' The parameter is created once and cached, so its Value carries the last ID between
        ' calls.
        If (fillDataParameters Is Nothing) Then

            ' Standard parameter

            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            ' Only the name and type are set here; SetFillParameters supplies the value.
            Dim paramlongPurchaseOrderID As DbParameter = factory.CreateParameter
            paramlongPurchaseOrderID.ParameterName = "longPurchaseOrderID"
            paramlongPurchaseOrderID.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {paramlongPurchaseOrderID}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the parameter on first use, then records the ID so the overloads without an ID can
    ''' reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longPurchaseOrderID As Int64)

        If (fillDataParameters Is Nothing) Then

            GetFillParameters()
        End If
        fillDataParameters(0).Value() = longPurchaseOrderID

    End Sub


    ''' <summary>
    ''' Runs executePrivate(0, -1), whose negative maxRows selects the unpaged query with no row
    ''' limit. It returns only the rows added by this call; for example, 3 rows already in the table
    ''' plus 5 read returns 5.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal longPurchaseOrderID As Int64) As Integer Implements IvwReportPurchaseOrderDataAdapter.Fill

        Initialize()

        ' Initialize must run first, because it is what loads the thread-slot transaction passed
        ' here.
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        vwReportPurchaseOrderSet = dataSet
        SetFillParameters(longPurchaseOrderID)

        ' executePrivate binds this field rather than the fill parameter.
        AV8longPur = longPurchaseOrderID

        ' Build default orders
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Counted before the query so the return value excludes rows that were already present.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        Try ' Finally to dispose dsDefault

            ' No paging parameter specified: call execute with default values
            ' to make a complete select
            executePrivate(0, -1)

        Finally

            ' Disposes the DataStore even when the query throws.
            Cleanup()

        End Try

        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows is the page size; the return value is 0, so callers
    ''' needing a total use GetRecordCount.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal longPurchaseOrderID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportPurchaseOrderDataAdapter.FillPage

        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        vwReportPurchaseOrderSet = dataSet
        SetFillParameters(longPurchaseOrderID)

        AV8longPur = longPurchaseOrderID

        ' Build default orders
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try ' Finally to dispose dsDefault

            ' For example, startRow 20 and maxRows 10 read rows 21 to 30 of the ordered result,
            ' while startRow 0 uses a TOP query instead.
            executePrivate(startRow, maxRows)
            ' The record count is not retrieved with the standard select.

        Finally

            Cleanup()

        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Does not call Initialize, so it uses whatever Transaction currently holds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longPurchaseOrderID As Int64) As Integer Implements IvwReportPurchaseOrderDataAdapter.GetRecordCount
        Try
            SetFillParameters(longPurchaseOrderID)

            Return GetInternalRecordCount(longPurchaseOrderID)

        Finally

            Cleanup()

        End Try

    End Function

    ''' <summary>
    ''' Uses the same joins and WHERE conditions as executePrivate, so with the same Filter the
    ''' count matches the rows an unpaged Fill would read.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longPurchaseOrderID As Int64) As Integer

        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)

        ' filterString sits between WHERE and the fixed conditions with no separator of its own,
        ' so the helper's output has to join onto them.
        Dim whereString As String = " WHERE " + filterString + "  (TM1.[PurchaseOrderID] = @longPurchaseOrderID) AND (TM1.[PurchaseOrderItemQty] > 0)"

        scmdbuf = "SELECT COUNT(*) FROM ((([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 " + _
        "ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) INNER JOIN [xCompanies] T3 " + _
        "ON T3.[CompanyID] = T2.[iSupplierCompanyID]) INNER JOIN [iItem] T4 " + _
        "ON T4.[ItemID] = TM1.[ItemID])" + _
        whereString + "  "

        cmiPurchaseOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Adds the single @longPurchaseOrderID parameter only when the command has none, so
        ' SetParameter(0, …) addresses it.
        If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then

            cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))

        End If

        cmiPurchaseOrderItemSelect1.SetParameter(0, longPurchaseOrderID)
        cmiPurchaseOrderItemSelect1.ErrorMask = cmiPurchaseOrderItemSelect1.ErrorMask Or ErrorMask.IgnoreMissingRow

        iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()

        ' A NULL count is stored as 0.
        If iPurchaseOrderItemSelect1.IsDBNull(0) Then

            m_RecordCount = 0

        Else

            m_RecordCount = iPurchaseOrderItemSelect1.GetInt32(0)

        End If

        ' The reader is closed before returning so the connection is free for the next command.
        iPurchaseOrderItemSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet gets a temporary typed set that is
    ''' filled and then merged in, and the result is that set's row count. Both paths use the stored
    ''' ID, so this raises ArgumentException if no ID was ever set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwReportPurchaseOrderDataAdapter.Fill

        vwReportPurchaseOrderSet = TryCast(dataSet, vwReportPurchaseOrderDataSet)

        If (Not vwReportPurchaseOrderSet Is Nothing) Then

            Return Fill(vwReportPurchaseOrderSet)

        Else
            vwReportPurchaseOrderSet = New vwReportPurchaseOrderDataSet

            Fill(vwReportPurchaseOrderSet)

            dataSet.Merge(vwReportPurchaseOrderSet)

            Return vwReportPurchaseOrderSet.iPurchaseOrderItem.Rows.Count

        End If

    End Function

    ''' <summary>
    ''' Same routing as the untyped Fill, using the stored ID; the merge path also returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportPurchaseOrderDataAdapter.FillPage

        vwReportPurchaseOrderSet = TryCast(dataSet, vwReportPurchaseOrderDataSet)

        If (Not vwReportPurchaseOrderSet Is Nothing) Then

            Return FillPage(vwReportPurchaseOrderSet, startRow, maxRows)

        Else
            vwReportPurchaseOrderSet = New vwReportPurchaseOrderDataSet

            FillPage(vwReportPurchaseOrderSet, startRow, maxRows)

            dataSet.Merge(vwReportPurchaseOrderSet)

            Return 0

        End If

    End Function

    ''' <summary>
    ''' Recovers the ID from the cached parameter by its text form, for example a stored 42 becomes
    ''' "42" and parses back to 42.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwReportPurchaseOrderDataSet) As Integer Implements IvwReportPurchaseOrderDataAdapter.Fill

        If (Not (fillDataParameters Is Nothing)) Then

            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))

        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Paged counterpart of the overload above, also relying on the stored ID.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReportPurchaseOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportPurchaseOrderDataAdapter.FillPage

        If (Not (fillDataParameters Is Nothing)) Then

            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)

        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Builds one of three query shapes. A negative maxRows reads every matching row in orderString
    ''' order. A maxRows of zero or more with startRow 0 uses SELECT TOP. A positive startRow
    ''' numbers rows with ROW_NUMBER and keeps one window. All three shapes share the same leading
    ''' column list, so the reader positions used below hold for whichever branch ran.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim i As Integer


        ' Same conditions as the count query: the chosen purchase order and quantities above zero,
        ' preceded by the filter text.
        m_WhereString = " WHERE " + filterString + "  (TM1.[PurchaseOrderID] = @longPurchaseOrderID) AND (TM1.[PurchaseOrderItemQty] > 0)"

        If (maxRows >= 0) Then

            ' For example, maxRows 10 produces "SELECT TOP 10" followed by the column list.
            If (startRow = 0) Then

                'Standard Fill
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PurchaseOrderItemID]," + _
                " TM1.[PurchaseOrderID], T2.[PurchaseOrderNo], T2.[PurchaseOrderDatePlaced], T2.[PurchaseOrderDateRequired], T4.[ItemNo], T4.[ItemSupplierPartNo], T4.[ItemDescription], " + _
                "T4.[ItemCategoryNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID], T2.[iSupplierCompanyID] AS iSupplierCompanyID, T2.[PurchaseOrderSupplierName], T2.[PurchaseOrderSupplierEmail], T2.[PurchaseOrderRequisitioner], " + _
                "T2.[PurchaseOrderConfirmingTo], T2.[PurchaseOrderShipTo], T2.[PurchaseOrderShipvia], T2.[PurchaseOrderNote], T2.[PurchaseOrderStatus], " + _
                "T3.[CompanyName], T3.[CompanyABN]" + _
                " " +
                " FROM " + _
                "((([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 " + _
                "ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) INNER JOIN [xCompanies] T3 " + _
                "ON T3.[CompanyID] = T2.[iSupplierCompanyID]) INNER JOIN [iItem] T4 " + _
                "ON T4.[ItemID] = TM1.[ItemID])" + _
                m_WhereString + _
                "" + _
                orderString + _
                "" + _
                ""

            Else

                ' Page Fill
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) _
                Then

                    sWhereSep = " WHERE "

                Else

                    sWhereSep = " AND "

                End If

                ' The inner query numbers rows by orderString, which already contains ORDER BY and
                ' can therefore sit directly inside OVER ( ); the outer query keeps DK_PAGENUM
                ' from startRow + 1 to startRow + maxRows, so startRow 20 and maxRows 10 give
                ' BETWEEN 21 AND 30.
                scmdbuf = " SELECT * FROM ( " +
                    "SELECT  TM1.[PurchaseOrderItemID]," + _
                        " TM1.[PurchaseOrderID], T2.[PurchaseOrderNo], T2.[PurchaseOrderDatePlaced], T2.[PurchaseOrderDateRequired], T4.[ItemNo], T4.[ItemSupplierPartNo], T4.[ItemDescription], " + _
                        "T4.[ItemCategoryNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID], T2.[iSupplierCompanyID] AS iSupplierCompanyID, T2.[PurchaseOrderSupplierName], T2.[PurchaseOrderSupplierEmail], T2.[PurchaseOrderRequisitioner], " + _
                        "T2.[PurchaseOrderConfirmingTo], T2.[PurchaseOrderShipTo], T2.[PurchaseOrderShipvia], T2.[PurchaseOrderNote], T2.[PurchaseOrderStatus], " + _
                        "T3.[CompanyName], T3.[CompanyABN]" + _
                    ", ROW_NUMBER() OVER  ( " +
                        orderString +
                    " ) AS DK_PAGENUM" + _
                    "  " + _
                    " FROM " +
                    "((([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 " + _
                        "ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) INNER JOIN [xCompanies] T3 " + _
                        "ON T3.[CompanyID] = T2.[iSupplierCompanyID]) INNER JOIN [iItem] T4 " + _
                        "ON T4.[ItemID] = TM1.[ItemID]) " + _
                m_WhereString + " " + _
                ") AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString +
                " AND " + (startRow + maxRows).ToString

            End If

        Else

            'Standard Fill
            scmdbuf = "SELECT TM1.[PurchaseOrderItemID]," + _
            " TM1.[PurchaseOrderID], T2.[PurchaseOrderNo], T2.[PurchaseOrderDatePlaced], T2.[PurchaseOrderDateRequired], T4.[ItemNo], T4.[ItemSupplierPartNo], T4.[ItemDescription], " + _
            "T4.[ItemCategoryNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID], T2.[iSupplierCompanyID] AS iSupplierCompanyID, T2.[PurchaseOrderSupplierName], T2.[PurchaseOrderSupplierEmail], T2.[PurchaseOrderRequisitioner], " + _
            "T2.[PurchaseOrderConfirmingTo], T2.[PurchaseOrderShipTo], T2.[PurchaseOrderShipvia], T2.[PurchaseOrderNote], T2.[PurchaseOrderStatus], " + _
            "T3.[CompanyName], T3.[CompanyABN]" + _
            " FROM " + _
            "((([iPurchaseOrderItem] TM1 INNER JOIN [iPurchaseOrder] T2 " + _
            "ON T2.[PurchaseOrderID] = TM1.[PurchaseOrderID]) INNER JOIN [xCompanies] T3 " + _
            "ON T3.[CompanyID] = T2.[iSupplierCompanyID]) INNER JOIN [iItem] T4 " + _
            "ON T4.[ItemID] = TM1.[ItemID])" + _
            m_WhereString + _
            "" + _
            orderString + _
            " "
        End If

        cmiPurchaseOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then

            cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPurchaseOrderID", DbType.Int64))

        End If

        ' AV8longPur must already hold the ID, which Fill and FillPage set before calling here.
        cmiPurchaseOrderItemSelect2.SetParameter(0, AV8longPur)
        cmiPurchaseOrderItemSelect2.ErrorMask = cmiPurchaseOrderItemSelect2.ErrorMask Or ErrorMask.IgnoreMissingRow

        ' The loop reads the current row before calling Read, so it depends on FetchData leaving
        ' the reader on the first row with HasMoreRows set.
        iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData()

        i = 0
        ' Stops at the end of the reader or after maxRows rows; with maxRows -1, i never equals
        ' it, so every row is read.
        While cmiPurchaseOrderItemSelect2.HasMoreRows AndAlso (i <> maxRows)

            ' Reader positions are offset by one because position 0 holds PurchaseOrderItemID,
            ' which is not copied. Each getter returns the value and sets its null flag by
            ' reference.
            m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 1, m__PurchaseOrderIDIsNull)
            m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderNoIsNull)
            m_PurchaseOrderDatePlaced = dsDefault.Db.GetDateTime(iPurchaseOrderItemSelect2, 3, m__PurchaseOrderDatePlacedIsNull)
            m_PurchaseOrderDateRequired = dsDefault.Db.GetDateTime(iPurchaseOrderItemSelect2, 4, m__PurchaseOrderDateRequiredIsNull)
            m_ItemNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 5, m__ItemNoIsNull)
            m_ItemSupplierPartNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 6, m__ItemSupplierPartNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 7, m__ItemDescriptionIsNull)
            m_ItemCategoryNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 8, m__ItemCategoryNoIsNull)
            m_PurchaseOrderItemQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 9, m__PurchaseOrderItemQtyIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 10, m__ItemIDIsNull)
            m_iSupplierCompanyID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 11, m__iSupplierCompanyIDIsNull)
            m_PurchaseOrderSupplierName = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 12, m__PurchaseOrderSupplierNameIsNull)
            m_PurchaseOrderSupplierEmail = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 13, m__PurchaseOrderSupplierEmailIsNull)
            m_PurchaseOrderRequisitioner = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 14, m__PurchaseOrderRequisitionerIsNull)
            m_PurchaseOrderConfirmingTo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 15, m__PurchaseOrderConfirmingToIsNull)
            m_PurchaseOrderShipTo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 16, m__PurchaseOrderShipToIsNull)
            m_PurchaseOrderShipvia = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 17, m__PurchaseOrderShipviaIsNull)
            m_PurchaseOrderNote = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 18, m__PurchaseOrderNoteIsNull)
            m_PurchaseOrderStatus = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 19, m__PurchaseOrderStatusIsNull)
            m_CompanyName = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 20, m__CompanyNameIsNull)
            m_CompanyABN = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 21, m__CompanyABNIsNull)
            m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderNoIsNull)
            m_PurchaseOrderDatePlaced = dsDefault.Db.GetDateTime(iPurchaseOrderItemSelect2, 3, m__PurchaseOrderDatePlacedIsNull)
            m_PurchaseOrderDateRequired = dsDefault.Db.GetDateTime(iPurchaseOrderItemSelect2, 4, m__PurchaseOrderDateRequiredIsNull)
            m_iSupplierCompanyID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 11, m__iSupplierCompanyIDIsNull)
            m_PurchaseOrderSupplierName = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 12, m__PurchaseOrderSupplierNameIsNull)
            m_PurchaseOrderSupplierEmail = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 13, m__PurchaseOrderSupplierEmailIsNull)
            m_PurchaseOrderRequisitioner = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 14, m__PurchaseOrderRequisitionerIsNull)
            m_PurchaseOrderConfirmingTo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 15, m__PurchaseOrderConfirmingToIsNull)
            m_PurchaseOrderShipTo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 16, m__PurchaseOrderShipToIsNull)
            m_PurchaseOrderShipvia = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 17, m__PurchaseOrderShipviaIsNull)
            m_PurchaseOrderNote = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 18, m__PurchaseOrderNoteIsNull)
            m_PurchaseOrderStatus = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 19, m__PurchaseOrderStatusIsNull)
            m_CompanyName = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 20, m__CompanyNameIsNull)
            m_CompanyABN = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 21, m__CompanyABNIsNull)
            m_ItemNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 5, m__ItemNoIsNull)
            m_ItemSupplierPartNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 6, m__ItemSupplierPartNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 7, m__ItemDescriptionIsNull)
            m_ItemCategoryNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 8, m__ItemCategoryNoIsNull)

            ' Creates a detached row with the table's schema; it joins the table only in
            ' AddRowIpurchaseorderitem.
            rowiPurchaseOrderItem = vwReportPurchaseOrderSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow()

            ' IIf evaluates both arguments, and the null flag decides whether DBNull or the read
            ' value is stored.
            rowiPurchaseOrderItem("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
            rowiPurchaseOrderItem("PurchaseOrderNo") = IIf(m__PurchaseOrderNoIsNull, Convert.DBNull, m_PurchaseOrderNo)
            rowiPurchaseOrderItem("PurchaseOrderDatePlaced") = IIf(m__PurchaseOrderDatePlacedIsNull, Convert.DBNull, m_PurchaseOrderDatePlaced)
            rowiPurchaseOrderItem("PurchaseOrderDateRequired") = IIf(m__PurchaseOrderDateRequiredIsNull, Convert.DBNull, m_PurchaseOrderDateRequired)
            rowiPurchaseOrderItem("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiPurchaseOrderItem("ItemSupplierPartNo") = IIf(m__ItemSupplierPartNoIsNull, Convert.DBNull, m_ItemSupplierPartNo)
            rowiPurchaseOrderItem("ItemDescription") = IIf(m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription)
            rowiPurchaseOrderItem("ItemCategoryNo") = IIf(m__ItemCategoryNoIsNull, Convert.DBNull, m_ItemCategoryNo)
            rowiPurchaseOrderItem("PurchaseOrderItemQty") = IIf(m__PurchaseOrderItemQtyIsNull, Convert.DBNull, m_PurchaseOrderItemQty)
            rowiPurchaseOrderItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiPurchaseOrderItem("iSupplierCompanyID") = IIf(m__iSupplierCompanyIDIsNull, Convert.DBNull, m_iSupplierCompanyID)
            rowiPurchaseOrderItem("PurchaseOrderSupplierName") = IIf(m__PurchaseOrderSupplierNameIsNull, Convert.DBNull, m_PurchaseOrderSupplierName)
            rowiPurchaseOrderItem("PurchaseOrderSupplierEmail") = IIf(m__PurchaseOrderSupplierEmailIsNull, Convert.DBNull, m_PurchaseOrderSupplierEmail)
            rowiPurchaseOrderItem("PurchaseOrderRequisitioner") = IIf(m__PurchaseOrderRequisitionerIsNull, Convert.DBNull, m_PurchaseOrderRequisitioner)
            rowiPurchaseOrderItem("PurchaseOrderConfirmingTo") = IIf(m__PurchaseOrderConfirmingToIsNull, Convert.DBNull, m_PurchaseOrderConfirmingTo)
            rowiPurchaseOrderItem("PurchaseOrderShipTo") = IIf(m__PurchaseOrderShipToIsNull, Convert.DBNull, m_PurchaseOrderShipTo)
            rowiPurchaseOrderItem("PurchaseOrderShipvia") = IIf(m__PurchaseOrderShipviaIsNull, Convert.DBNull, m_PurchaseOrderShipvia)
            rowiPurchaseOrderItem("PurchaseOrderNote") = IIf(m__PurchaseOrderNoteIsNull, Convert.DBNull, m_PurchaseOrderNote)
            rowiPurchaseOrderItem("PurchaseOrderStatus") = IIf(m__PurchaseOrderStatusIsNull, Convert.DBNull, m_PurchaseOrderStatus)
            rowiPurchaseOrderItem("CompanyName") = IIf(m__CompanyNameIsNull, Convert.DBNull, m_CompanyName)
            rowiPurchaseOrderItem("CompanyABN") = IIf(m__CompanyABNIsNull, Convert.DBNull, m_CompanyABN)

            Me.AddRowIpurchaseorderitem()
            i = i + 1
            ' Advances the reader and records whether another row exists for the loop test.
            cmiPurchaseOrderItemSelect2.HasMoreRows = iPurchaseOrderItemSelect2.Read()

        End While

        ' Closes the reader before the DataStore is disposed.
        iPurchaseOrderItemSelect2.Close()

        ' Disposes the DataStore at the end of the query; Fill and FillPage also call Cleanup in
        ' their Finally blocks.
        Me.Cleanup()

    End Sub

    ''' <summary>
    ''' Called after each query and from the Finally blocks of Fill, FillPage and GetRecordCount.
    ''' </summary>
    Protected Sub Cleanup()

        ' Release external resources
        dsDefault.Dispose()

    End Sub

    Private Sub AddRowIpurchaseorderitem()
        ' The row is added and then accepted, so it ends up in the Unchanged state rather than
        ' Added, and a later GetChanges does not report it as new.
        vwReportPurchaseOrderSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
        rowiPurchaseOrderItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The WHERE text is rebuilt on every query, so a new filter applies from the next Fill,
    ''' FillPage or GetRecordCount.
    ''' </summary>
    Public Property Filter() As String Implements IvwReportPurchaseOrderDataAdapter.Filter

        Get
            Return filterCondition
        End Get

        Set(ByVal value As String)

            filterCondition = value

            ' Stores the helper's form of the condition, which both query builders splice in after
            ' " WHERE ".
            filterString = QueryHelper.AddFilterString(filterCondition)

        End Set

    End Property
End Class
