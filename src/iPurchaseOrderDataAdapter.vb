' Loads rows of the SQL Server table iPurchaseOrder into an iPurchaseOrderDataSet and writes the
' set's changes back, acting as an IDataAdapter. Each load, count or save call builds its own
' DataStore through InitializeMembers. It gets a connection bound to the current transaction, does
' its work and disposes the store in Cleanup. Reads build a SELECT, optionally paged, on a shared
' command and reader; LoadDataIpurchaseorder copies each record into the shared row field and
' appends it to the table. Update walks the changed rows inside one transaction and sends each to
' insert, update or delete, each framed by the Updating and Updated events and, except for
' inserts, by a concurrency check against values captured in ReadRowIpurchaseorder. Working state
' lives in instance fields, so concurrent calls on one instance would overwrite each other's
' state.
Option Explicit On 

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Globalization
Imports System.Reflection
Imports System.Data

''' <summary>
''' Adapter between iPurchaseOrderDataSet and the iPurchaseOrder table; it implements both the
''' standard IDataAdapter and IiPurchaseOrderDataAdapter, so it can be driven through either
''' interface.
''' </summary>
Public Class iPurchaseOrderDataAdapter
    Implements System.Data.IDataAdapter
    Implements IiPurchaseOrderDataAdapter

    ''' <summary>
    ''' The typed DataSet used by the current call; every Fill and Update replaces it with the
    ''' caller's set before loading or saving.
    ''' </summary>
    Private iPurchaseOrderSet As iPurchaseOrderDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; it is either set by the caller through the
    ''' Transaction property or taken from the thread data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot; Initialize then reloads it on each
    ''' call, while a transaction set through the property is kept as is.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Cursor row shared by the load and save steps: the scan writes each record into it before it
    ''' is added, and Update points it at each changed row so the write routines read their
    ''' parameter values from it.
    ''' </summary>
    Private rowiPurchaseOrder As iPurchaseOrderDataSet.iPurchaseOrderRow
    ''' <summary>
    ''' Created lazily by GetFillParameters; once its first element has a Value, Fill(dataSet) loads
    ''' only that order.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Column list with the TM1 alias used by the three scan queries; its order fixes ordinals 0 to
    ''' 13 that ScanLoadIpurchaseorder reads, so a column added here must also be read at the
    ''' matching index.
    ''' </summary>
    Private ReadOnly m_SelectString78 As String = "TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderSupplierName], TM1.[PurchaseOrderSupplierEmail], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed], TM1.[iSupplierCompanyID] AS iSupplierCompanyID"

    ''' <summary>
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderUpdateEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderEventArgs)

    ''' <summary>
    ''' Raised after each insert, update or delete statement has run, before the transaction is
    ''' committed.
    ''' </summary>
    Public Event iPurchaseOrderUpdated As iPurchaseOrderUpdateEventHandler
    ''' <summary>
    ''' Raised before each write statement, carrying the row and the statement type held in Gx_mode.
    ''' </summary>
    Public Event iPurchaseOrderUpdating As iPurchaseOrderUpdateEventHandler

    ''' <summary>
    ''' 1 when the last scan or primary-key read found a record, otherwise 0; FillByPurchaseOrderID
    ''' turns it into its Boolean result.
    ''' </summary>
    Private RcdFound78 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    ''' <summary>
    ''' SQL text assembled by the scan routines before the command is fetched.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' WHERE clause of the current scan; empty for the unfiltered scan.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowIpurchaseorder when the current row is in the Deleted state; Update uses it to
    ''' route the row to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Carries the result of the chained comparisons in CheckOptimisticConcurrencyIpurchaseorder,
    ''' which are split across three If statements.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Data store built anew by InitializeMembers for each call and disposed by Cleanup; it
    ''' supplies connections, parameters and typed field readers.
    ''' </summary>
    Private dsDefault As DataStore
    ''' <summary>
    ''' Supplies the message formats looked up by key, such as "inex", "lock" and "waschg";
    ''' resourceManagerTables supplies the table names formatted into them.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection used by every command in the current call, obtained from dsDefault with
    ''' daCurrentTransaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderSelect1 As ReadWriteCommand
    Private iPurchaseOrderSelect1 As IDataReader
    Private cmiPurchaseOrderSelect2 As ReadWriteCommand
    Private iPurchaseOrderSelect2 As IDataReader
    ''' <summary>
    ''' Command and reader shared by the scan routines: a Scan routine opens them,
    ''' ScanNextIpurchaseorder advances the reader and ScanEndIpurchaseorder closes it.
    ''' </summary>
    Private cmiPurchaseOrderSelect5 As ReadWriteCommand
    Private iPurchaseOrderSelect5 As IDataReader
    ''' <summary>
    ''' Statement type of the current operation; it is passed to the Updating event and tested by
    ''' the concurrency check, which skips inserts.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Keeps Gx_mode while it is temporarily overwritten so it can be restored afterwards.
    ''' </summary>
    Private sMode78 As StatementType
    ''' <summary>
    ''' Values the current row held when last loaded or accepted (or, for new rows, its current
    ''' values), captured by ReadRowIpurchaseorder and compared with the stored record by the
    ''' concurrency check.
    ''' </summary>
    Private m__PurchaseOrderNoOriginal As Object
    Private m__PurchaseOrderDatePlacedOriginal As Object
    Private m__PurchaseOrderDateRequiredOriginal As Object
    Private m__PurchaseOrderStatusOriginal As Object
    Private m__PurchaseOrderSupplierNameOriginal As Object
    Private m__PurchaseOrderSupplierEmailOriginal As Object
    Private m__PurchaseOrderRequisitionerOriginal As Object
    Private m__PurchaseOrderConfirmingToOriginal As Object
    Private m__PurchaseOrderShipToOriginal As Object
    Private m__PurchaseOrderShipviaOriginal As Object
    Private m__PurchaseOrderNoteOriginal As Object
    Private m__PurchaseOrderIsClosedOriginal As Object
    Private m__iSupplierCompanyIDOriginal As Object

    #Region "Constructor"
    ''' <summary>
    ''' Does no setup of its own; the data store, resources and transaction are prepared per call by
    ''' InitializeMembers.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Resets the per-call fields so nothing carries over from the previous call, and builds the
    ''' data store that the caller asks for a connection right after, so this must run before
    ''' GetReadWriteConnection.
    ''' </summary>
    Private Sub InitializeMembers()
        ' Only a blank placeholder; each public method replaces it with the caller's set straight
        ' afterwards.
        Me.iPurchaseOrderSet = New iPurchaseOrderDataSet()
        Initialize()
        Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    ''' <summary>
    ''' Setting a transaction here marks it as explicit, so Initialize stops replacing it with the
    ''' one in the thread slot; setting Nothing lets the slot's transaction be used again on the
    ''' next call.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value

            Me.daTransactionFromSlot = False
        End Set
    End Property

#End Region

    #Region "IDataAdapter Property"
     ''' <summary>
     ''' Fixed at Passthrough; assigned values are ignored.
     ''' </summary>
     Public Property MissingMappingAction() As MissingMappingAction  _
                                 Implements IDataAdapter.MissingMappingAction
            Get
                Return MissingMappingAction.Passthrough
            End Get
            Set (ByVal Value As MissingMappingAction)
            End Set
        End Property
        ''' <summary>
        ''' Fixed at Ignore; assigned values are ignored.
        ''' </summary>
        Public Property MissingSchemaAction() As MissingSchemaAction  _
                                 Implements IDataAdapter.MissingSchemaAction
            Get
                Return MissingSchemaAction.Ignore
            End Get
            Set (ByVal Value As MissingSchemaAction)
            End Set
        End Property
        ''' <summary>
        ''' A new, empty collection is returned on every read, so mappings added to it are not kept
        ''' and take no part in Fill.
        ''' </summary>
        Public ReadOnly Property TableMappings() As Global.System.Data.ITableMappingCollection  _
                                    Implements Global.System.Data.IDataAdapter.TableMappings
            Get
                Dim mappings As New Global.System.Data.Common.DataTableMappingCollection
                Return mappings
            End Get
        End Property
    #End Region

    #Region "IDataAdapter Methods"
    ''' <summary>
    ''' Queries nothing: it returns the tables already in dataSet, in their order, and ignores
    ''' schemaType. For a set with no tables the upper bound is -1, which yields an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As Global.System.Data.DataSet, ByVal schemaType As Global.System.Data.SchemaType) As Global.System.Data.DataTable() Implements Global.System.Data.IDataAdapter.FillSchema

        Dim arr As Global.System.Data.DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
            dataSet.Tables.CopyTo(arr, 0)
            Return arr

    End Function
    ''' <summary>
    ''' Loads the one order whose id is in the record's PurchaseOrderID field; the field must hold a
    ''' value convertible to Int64.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iPurchaseOrderDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("PurchaseOrderID"),Int64))
    End Function
    ''' <summary>
    ''' Same as the IDataRecord overload, taking the id from the DataRow's PurchaseOrderID column.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iPurchaseOrderDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("PurchaseOrderID"),Int64))
    End Function
    ''' <summary>
    ''' Loads one order by id and returns the number of rows added, e.g. 3 rows before and 4 after
    ''' gives 1. When no record matches, iPurchaseOrderNotFoundException is thrown instead of
    ''' returning 0.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iPurchaseOrderDataSet, ByVal purchaseOrderID As Int64) As Integer Implements IiPurchaseOrderDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iPurchaseOrder.Rows.Count
        If Not Me.FillByPurchaseOrderID(dataSet, purchaseOrderID) Then
            Throw New iPurchaseOrderNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPurchaseOrder")))
        End If
        Return dataSet.iPurchaseOrder.Rows.Count - rowsBefore
    End Function
    ''' <summary>
    ''' Without a fill parameter value, loads every order unfiltered and unpaged and returns the
    ''' number of rows added.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iPurchaseOrderDataSet) As Integer Implements IiPurchaseOrderDataAdapter.Fill
         ' Once GetFillParameters has been called and its value set, this overload no longer loads
         ' all orders. It loads the single order whose id is in the first fill parameter.
         If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' The parameter value is parsed through its string form, so 42 becomes 42L and a
            ' non-numeric value throws FormatException.
            Return Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()))
        End If
        ' Taken before loading so the result counts only rows added by this call.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrder.Rows.Count
        Try
            InitializeMembers()

            Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            Me.iPurchaseOrderSet = dataSet
            ' startRow 0 with maxRows -1 selects the unpaged query and lets the load loop run
            ' until the reader is exhausted.
            LoadChildIpurchaseorder(0, -1)

            ' Loaded rows are in the Added state; accepting them makes them Unchanged so a later
            ' Update does not insert them again. This also accepts any pending edits elsewhere in
            ' the set.
            dataSet.AcceptChanges()
        Finally
            ' Runs even when the query throws, so the data store of this call is disposed either
            ' way.
            Cleanup()
        End Try
        Return dataSet.iPurchaseOrder.Rows.Count - rowsBefore
    End Function
    ''' <summary>
    ''' The row created here is detached and only carries the id into the query parameter; the scan
    ''' then overwrites it with the fetched record and adds it. Returns False when nothing matched,
    ''' which the Fill overload turns into an exception.
    ''' </summary>
    Public Overloads Overridable Function FillByPurchaseOrderID(ByVal dataSet As iPurchaseOrderDataSet, ByVal purchaseOrderID As Int64) As Boolean Implements IiPurchaseOrderDataAdapter.FillByPurchaseOrderID
        InitializeMembers()

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iPurchaseOrderSet = dataSet
        Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder.NewiPurchaseOrderRow()
        Me.rowiPurchaseOrder.PurchaseOrderID = purchaseOrderID

        Try
            LoadByPurchaseOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' RcdFound78 is 1 here when LoadDataIpurchaseorder added at least one row.
        If Me.RcdFound78 = 0 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads every order whose iSupplierCompanyID equals the argument. Returns 0 whatever the
    ''' number of rows loaded; callers read the rows from dataSet.
    ''' </summary>
    Public Overridable Function FillByiSupplierCompanyID(ByVal dataSet As iPurchaseOrderDataSet, ByVal iSupplierCompanyID As Int64) As Integer Implements IiPurchaseOrderDataAdapter.FillByiSupplierCompanyID
        InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iPurchaseOrderSet = dataSet
        ' Detached row used only to carry the supplier id into the query parameter before the scan
        ' fills it.
        Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder.NewiPurchaseOrderRow()
        Me.rowiPurchaseOrder.iSupplierCompanyID = iSupplierCompanyID
        Try
            LoadByiSupplierCompanyID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Paged form with a zero-based startRow, e.g. startRow 20 and maxRows 10 fetch the 21st to
    ''' 30th matching orders in PurchaseOrderID order. Returns 0.
    ''' </summary>
    Public Overridable Function FillPageByiSupplierCompanyID(ByVal dataSet As iPurchaseOrderDataSet, ByVal iSupplierCompanyID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IiPurchaseOrderDataAdapter.FillPageByiSupplierCompanyID
        InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iPurchaseOrderSet = dataSet
        Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder.NewiPurchaseOrderRow()
        Me.rowiPurchaseOrder.iSupplierCompanyID = iSupplierCompanyID
        Try
            LoadByiSupplierCompanyID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Counts a supplier's orders without loading them; the data store is disposed even if the
    ''' query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Int64) As Integer Implements IiPurchaseOrderDataAdapter.GetRecordCountByiSupplierCompanyID
        Dim returnValue As Integer

        Try
            InitializeMembers()
            returnValue = GetInternalRecordCountByiSupplierCompanyID(iSupplierCompanyID)
        Finally
            Cleanup()
        End Try

        Return returnValue
    End Function
    Private Function GetInternalRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Int64) As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows of uncommitted
        ' transactions.
        Me.cmiPurchaseOrderSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [iPurchaseOrder] WITH (NOLOCK) WHERE [iSupplierCompanyID] = @iSupplierCompanyID ", False)
        ' The command can come back already carrying its parameter, so the parameter is added only
        ' when the collection is empty; the same guard appears before every command in this class.
        If Me.cmiPurchaseOrderSelect1.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
        End If

        Me.cmiPurchaseOrderSelect1.SetParameter(0, iSupplierCompanyID)
        
        Me.iPurchaseOrderSelect1 = Me.cmiPurchaseOrderSelect1.FetchData()
        ' A NULL result is treated as a count of 0.
        If Me.iPurchaseOrderSelect1.IsDBNull(0) = True Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.iPurchaseOrderSelect1.GetInt32(0)
        End If
        Me.iPurchaseOrderSelect1.Close()
        
        Return recordCount
    End Function

    ''' <summary>
    ''' IDataAdapter entry point. A typed set is filled directly and the added-row count returned;
    ''' any other DataSet is filled through a new typed set that is merged into it, and the result
    ''' is that set's total, i.e. every order loaded.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiPurchaseOrderDataAdapter.Fill
        Me.iPurchaseOrderSet = TryCast(dataSet, iPurchaseOrderDataSet)
        If Not Me.iPurchaseOrderSet Is Nothing Then
            Return Me.Fill(Me.iPurchaseOrderSet)
        Else
            Me.iPurchaseOrderSet = New iPurchaseOrderDataSet()
            Me.Fill(Me.iPurchaseOrderSet)
            dataSet.Merge(Me.iPurchaseOrderSet)
            Return iPurchaseOrderSet.iPurchaseOrder.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Loads one page of all orders; ScanStartIpurchaseorder shows how startRow and maxRows shape
    ''' the query. Returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iPurchaseOrderDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IiPurchaseOrderDataAdapter.FillPage
        InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iPurchaseOrderSet = dataSet

        Try
            LoadChildIpurchaseorder(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Total row count of iPurchaseOrder, read with NOLOCK like the supplier count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiPurchaseOrderDataAdapter.GetRecordCount
        Dim returnValue As Integer

        Try
            InitializeMembers()
            returnValue = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return returnValue
    End Function

    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.cmiPurchaseOrderSelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [iPurchaseOrder] WITH (NOLOCK) ", False)
        Me.iPurchaseOrderSelect2 = Me.cmiPurchaseOrderSelect2.FetchData()
        If Me.iPurchaseOrderSelect2.IsDBNull(0) = True Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.iPurchaseOrderSelect2.GetInt32(0)
        End If
        Me.iPurchaseOrderSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' On the first call builds one Int64 parameter named PurchaseOrderID with the SqlClient
    ''' provider factory; later calls return the same array, so a Value set on its element persists
    ''' and redirects Fill(dataSet).
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim selectParams0 As System.Data.Common.DbParameter = factory.CreateParameter()
            selectParams0.ParameterName = "PurchaseOrderID"
            selectParams0.DbType = DbType.Int64
            Me.fillDataParameters = New System.Data.Common.DbParameter() {selectParams0}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Saves every changed row of the set inside one transaction; on any exception the transaction
    ''' is rolled back and the exception rethrown, so a failure leaves none of this batch's
    ''' statements in effect. A set of another type fails the CType cast, and Nothing leads to
    ''' ArgumentException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiPurchaseOrderDataAdapter.Update
        Dim typedSet As iPurchaseOrderDataSet = CType(dataSet, iPurchaseOrderDataSet)
        InitializeMembers()
        Me.iPurchaseOrderSet = typedSet
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        If (Not (Me.iPurchaseOrderSet) Is Nothing) Then
            Try
                Me.connDefault.BeginTransaction()
                
                ' Rows are handled in table order; a failing row stops the loop and the rollback
                ' undoes the rows written before it.
                For Each row As iPurchaseOrderDataSet.iPurchaseOrderRow In Me.iPurchaseOrderSet.iPurchaseOrder
                    Rowipurchaseorder = row
                    ' Unchanged rows are skipped. ReadRowIpurchaseorder must run before the
                    ' dispatch because it sets Gx_mode, _Gxremove and the original values the
                    ' write routines use.
                    If Deklarit.Data.Helpers.IsRowChanged(Me.RowiPurchaseOrder) Then
                        ReadRowIpurchaseorder()
                    ' Added rows are inserted, deleted rows removed, and any other changed row
                    ' updated.
                    If Me.rowiPurchaseOrder.RowState = DataRowState.Added Then
                        InsertIpurchaseorder()
                    ElseIf Me._Gxremove Then
                        Delete
                    Else
                        UpdateIpurchaseorder()
                        End If
                    End If
                Next
                Me.connDefault.Commit()
                ' AcceptChanges runs after Commit, so the rows in the DataSet are marked
                ' unchanged only once the commit is made.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Undoes the statements of this batch; the DataSet keeps its pending changes
                ' because AcceptChanges was not reached.
                Me.connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            ' Disposes the store created above before reporting the missing set.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    #End Region
    #Region "Manage data"
    Private Sub LoadRowIpurchaseorder()
        AddRowIpurchaseorder()
    End Sub
    
    ''' <summary>
    ''' Prepares the current row for writing: derives Gx_mode from its RowState, normalises the two
    ''' date columns, captures the values the concurrency check compares, and for a deleted row
    ''' swaps in a copy that still exposes its original values.
    ''' </summary>
    Private Sub ReadRowIpurchaseorder()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(RowiPurchaseOrder.RowState)
        ' Current values of a deleted DataRow cannot be read or written, so the date normalisation
        ' is skipped for it.
        If Me.rowiPurchaseOrder.RowState <> DataRowState.Deleted Then
            Me.rowiPurchaseOrder("PurchaseOrderDatePlaced") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(Me.rowiPurchaseOrder("PurchaseOrderDatePlaced"))
            Me.rowiPurchaseOrder("PurchaseOrderDateRequired") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(Me.rowiPurchaseOrder("PurchaseOrderDateRequired"))
        End If
        
        ' Existing rows compare against their Original version, the values last loaded or
        ' accepted; an added row has no Original version, so its current values are stored
        ' instead.
        If Me.rowiPurchaseOrder.RowState <> DataRowState.Added Then
            m__PurchaseOrderNoOriginal = Me.rowiPurchaseOrder("PurchaseOrderNo", DataRowVersion.Original)
            m__PurchaseOrderDatePlacedOriginal = Me.rowiPurchaseOrder("PurchaseOrderDatePlaced", DataRowVersion.Original)
            m__PurchaseOrderDateRequiredOriginal = Me.rowiPurchaseOrder("PurchaseOrderDateRequired", DataRowVersion.Original)
            m__PurchaseOrderStatusOriginal = Me.rowiPurchaseOrder("PurchaseOrderStatus", DataRowVersion.Original)
            m__PurchaseOrderSupplierNameOriginal = Me.rowiPurchaseOrder("PurchaseOrderSupplierName", DataRowVersion.Original)
            m__PurchaseOrderSupplierEmailOriginal = Me.rowiPurchaseOrder("PurchaseOrderSupplierEmail", DataRowVersion.Original)
            m__PurchaseOrderRequisitionerOriginal = Me.rowiPurchaseOrder("PurchaseOrderRequisitioner", DataRowVersion.Original)
            m__PurchaseOrderConfirmingToOriginal = Me.rowiPurchaseOrder("PurchaseOrderConfirmingTo", DataRowVersion.Original)
            m__PurchaseOrderShipToOriginal = Me.rowiPurchaseOrder("PurchaseOrderShipTo", DataRowVersion.Original)
            m__PurchaseOrderShipviaOriginal = Me.rowiPurchaseOrder("PurchaseOrderShipvia", DataRowVersion.Original)
            m__PurchaseOrderNoteOriginal = Me.rowiPurchaseOrder("PurchaseOrderNote", DataRowVersion.Original)
            m__PurchaseOrderIsClosedOriginal = Me.rowiPurchaseOrder("PurchaseOrderIsClosed", DataRowVersion.Original)
            m__iSupplierCompanyIDOriginal = Me.rowiPurchaseOrder("iSupplierCompanyID", DataRowVersion.Original)
        Else
            m__PurchaseOrderNoOriginal = Me.rowiPurchaseOrder("PurchaseOrderNo")
            m__PurchaseOrderDatePlacedOriginal = Me.rowiPurchaseOrder("PurchaseOrderDatePlaced")
            m__PurchaseOrderDateRequiredOriginal = Me.rowiPurchaseOrder("PurchaseOrderDateRequired")
            m__PurchaseOrderStatusOriginal = Me.rowiPurchaseOrder("PurchaseOrderStatus")
            m__PurchaseOrderSupplierNameOriginal = Me.rowiPurchaseOrder("PurchaseOrderSupplierName")
            m__PurchaseOrderSupplierEmailOriginal = Me.rowiPurchaseOrder("PurchaseOrderSupplierEmail")
            m__PurchaseOrderRequisitionerOriginal = Me.rowiPurchaseOrder("PurchaseOrderRequisitioner")
            m__PurchaseOrderConfirmingToOriginal = Me.rowiPurchaseOrder("PurchaseOrderConfirmingTo")
            m__PurchaseOrderShipToOriginal = Me.rowiPurchaseOrder("PurchaseOrderShipTo")
            m__PurchaseOrderShipviaOriginal = Me.rowiPurchaseOrder("PurchaseOrderShipvia")
            m__PurchaseOrderNoteOriginal = Me.rowiPurchaseOrder("PurchaseOrderNote")
            m__PurchaseOrderIsClosedOriginal = Me.rowiPurchaseOrder("PurchaseOrderIsClosed")
            m__iSupplierCompanyIDOriginal = Me.rowiPurchaseOrder("iSupplierCompanyID")
        End if
        
        ' A deleted DataRow throws on plain field access, so the row is replaced by the copy
        ' CloneOriginalDataRow returns; Delete then reads PurchaseOrderID from this copy.
        _Gxremove = rowiPurchaseOrder.RowState = DataRowState.Deleted
        If Me._Gxremove Then
        rowiPurchaseOrder = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiPurchaseOrder), iPurchaseOrderDataSet.iPurchaseOrderRow)
        End If
    End Sub
    
	''' <summary>
	''' Called after an insert or update reports a foreign-key error. Throws
	''' xCompaniesForeignKeyNotFoundException when no xCompanies row has the order's supplier id,
	''' and the general ForeignKeyNotFoundException when that row exists, so the method always ends
	''' in an exception.
	''' </summary>
	Private Sub CheckIntegrityErrorsIpurchaseorder()
        
        
		Dim cmiPurchaseOrderSelect3 As ReadWriteCommand
		Dim iPurchaseOrderSelect3 as IDataReader
cmiPurchaseOrderSelect3 = connDefault.GetCommand("SELECT [CompanyID] AS iSupplierCompanyID FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @iSupplierCompanyID ", false)
if ( cmiPurchaseOrderSelect3.IDbCommand.Parameters.Count = 0 ) then
	cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
end if

' Uses the supplier id just sent in the failed statement.
cmiPurchaseOrderSelect3.SetParameter(0, rowiPurchaseOrder("iSupplierCompanyID"))

iPurchaseOrderSelect3 = cmiPurchaseOrderSelect3.FetchData()
' No row means the supplier id has no matching CompanyID in xCompanies.
if not cmiPurchaseOrderSelect3.HasMoreRows then
    iPurchaseOrderSelect3.Close()
    
    Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))

end if

        
        iPurchaseOrderSelect3.Close()
        
        
        
            Throw new ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
		
	                
    End Sub
	''' <summary>
	''' Reads one order by PurchaseOrderID, without locks, into the current row and sets RcdFound78
	''' to 1 or 0; fetched values overwrite the row's current ones.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim cmiPurchaseOrderSelect4 As ReadWriteCommand
		Dim iPurchaseOrderSelect4 As IDataReader
cmiPurchaseOrderSelect4 = connDefault.GetCommand("SELECT [PurchaseOrderID], [PurchaseOrderNo], [PurchaseOrderDatePlaced], [PurchaseOrderDateRequired], [PurchaseOrderStatus], [PurchaseOrderSupplierName], [PurchaseOrderSupplierEmail], [PurchaseOrderRequisitioner], [PurchaseOrderConfirmingTo], [PurchaseOrderShipTo], [PurchaseOrderShipvia], [PurchaseOrderNote], [PurchaseOrderIsClosed], [iSupplierCompanyID] AS iSupplierCompanyID FROM [iPurchaseOrder] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", false)
if ( cmiPurchaseOrderSelect4.IDbCommand.Parameters.Count = 0 ) then
	cmiPurchaseOrderSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
end if
cmiPurchaseOrderSelect4.SetParameter(0, rowiPurchaseOrder("PurchaseOrderID"))
iPurchaseOrderSelect4 = cmiPurchaseOrderSelect4.FetchData()
if cmiPurchaseOrderSelect4.HasMoreRows then
	RcdFound78 = 1
    rowiPurchaseOrder("PurchaseOrderID") = dsDefault.Db.GetInt64(iPurchaseOrderSelect4, 0)
    rowiPurchaseOrder("PurchaseOrderNo") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 1)
    rowiPurchaseOrder("PurchaseOrderDatePlaced") = dsDefault.Db.GetDateTime(iPurchaseOrderSelect4, 2)
    rowiPurchaseOrder("PurchaseOrderDateRequired") = dsDefault.Db.GetDateTime(iPurchaseOrderSelect4, 3)
    rowiPurchaseOrder("PurchaseOrderStatus") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 4)
    rowiPurchaseOrder("PurchaseOrderSupplierName") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 5)
    rowiPurchaseOrder("PurchaseOrderSupplierEmail") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 6)
    rowiPurchaseOrder("PurchaseOrderRequisitioner") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 7)
    rowiPurchaseOrder("PurchaseOrderConfirmingTo") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 8)
    rowiPurchaseOrder("PurchaseOrderShipTo") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 9)
    rowiPurchaseOrder("PurchaseOrderShipvia") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 10)
    rowiPurchaseOrder("PurchaseOrderNote") = dsDefault.Db.GetString(iPurchaseOrderSelect4, 11)
    rowiPurchaseOrder("PurchaseOrderIsClosed") = dsDefault.Db.GetBoolean(iPurchaseOrderSelect4, 12)
    rowiPurchaseOrder("iSupplierCompanyID") = dsDefault.Db.GetInt64(iPurchaseOrderSelect4, 13)
	' Gx_mode is Select only between these two lines and is then restored, so callers see it
	' unchanged.
	sMode78 = Gx_mode
	Gx_mode = StatementType.Select
	
	Gx_mode = sMode78
Else
	RcdFound78 = 0
end if
iPurchaseOrderSelect4.Close()
	End Sub
	''' <summary>
	''' Optimistic concurrency check for every write other than an insert. It rereads the stored
	''' record with UPDLOCK, so other transactions cannot change it until this one ends, and throws
	''' iPurchaseOrderDataLockedException if the command reports a lock, or
	''' iPurchaseOrderDataChangedException if the record is gone or any column differs from the
	''' captured original.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIpurchaseorder()
		Dim cmiPurchaseOrderSelect5 As ReadWriteCommand
		Dim iPurchaseOrderSelect5 as IDataReader
' An inserted row has no stored record to compare with, so the check is skipped in Insert mode.
If Gx_mode <> StatementType.Insert Then
cmiPurchaseOrderSelect5 = connDefault.GetCommand("SELECT [PurchaseOrderID], [PurchaseOrderNo], [PurchaseOrderDatePlaced], [PurchaseOrderDateRequired], [PurchaseOrderStatus], [PurchaseOrderSupplierName], [PurchaseOrderSupplierEmail], [PurchaseOrderRequisitioner], [PurchaseOrderConfirmingTo], [PurchaseOrderShipTo], [PurchaseOrderShipvia], [PurchaseOrderNote], [PurchaseOrderIsClosed], [iSupplierCompanyID] AS iSupplierCompanyID FROM [iPurchaseOrder] WITH (UPDLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", false)
If cmiPurchaseOrderSelect5.IDbCommand.Parameters.Count = 0 Then
	cmiPurchaseOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
End If
cmiPurchaseOrderSelect5.SetParameter(0, rowiPurchaseOrder("PurchaseOrderID"))

iPurchaseOrderSelect5 = cmiPurchaseOrderSelect5.FetchData()
if (cmiPurchaseOrderSelect5.Locked) then
    iPurchaseOrderSelect5.Close()
    
        Throw New iPurchaseOrderDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPurchaseOrder")))
    
End If
' The three If statements form one long OR: each later test starts with _Condition, so once a
' difference is found the remaining column reads are skipped by OrElse.
_Condition = False

' A missing record counts as a change, e.g. when the order was deleted after loading; OrElse stops
' before any column of the empty reader is read.
if Not cmiPurchaseOrderSelect5.HasMoreRows OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderNoOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 1 )) OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__PurchaseOrderDatePlacedOriginal, dsDefault.Db.GetDateTime(iPurchaseOrderSelect5, 2 )) OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__PurchaseOrderDateRequiredOriginal, dsDefault.Db.GetDateTime(iPurchaseOrderSelect5, 3 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderStatusOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 4 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderSupplierNameOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 5 )) then
    _Condition = True
end if
if _Condition OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderSupplierEmailOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 6 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderRequisitionerOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 7 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderConfirmingToOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 8 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderShipToOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 9 )) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderShipviaOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 10 )) then
    _Condition = True
end if
' The Boolean and Int64 columns are compared with Equals on the stored original rather than
' through the string and date helpers used above.
if _Condition OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PurchaseOrderNoteOriginal, dsDefault.Db.GetString(iPurchaseOrderSelect5, 11 )) OrElse Not m__PurchaseOrderIsClosedOriginal.Equals(dsDefault.Db.GetBoolean(iPurchaseOrderSelect5, 12 )) OrElse Not m__iSupplierCompanyIDOriginal.Equals(dsDefault.Db.GetInt64(iPurchaseOrderSelect5, 13 )) then
    iPurchaseOrderSelect5.Close()
    
        Throw New iPurchaseOrderDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPurchaseOrder")))
    
end if
iPurchaseOrderSelect5.Close()
End If
	End Sub
	''' <summary>
	''' Inserts the current row. The concurrency call returns at once in Insert mode, the Updating
	''' event fires before the INSERT, and the identity generated by the database is written back
	''' into PurchaseOrderID.
	''' </summary>
	Private Sub InsertIpurchaseorder()
		Dim cmiPurchaseOrderUpd13 As ReadWriteCommand
		Dim iPurchaseOrderUpd13 As IDataReader
		CheckOptimisticConcurrencyIpurchaseorder()
afterConfirmIpurchaseorder()
' The batch ends with SELECT SCOPE_IDENTITY(), so FetchData returns the identity created by this
' insert as a one-row result, unaffected by identities created in other scopes such as triggers.
cmiPurchaseOrderUpd13 = connDefault.GetCommand("INSERT INTO [iPurchaseOrder] ([PurchaseOrderNo], [PurchaseOrderDatePlaced], [PurchaseOrderDateRequired], [PurchaseOrderStatus], [PurchaseOrderSupplierName], [PurchaseOrderSupplierEmail], [PurchaseOrderRequisitioner], [PurchaseOrderConfirmingTo], [PurchaseOrderShipTo], [PurchaseOrderShipvia], [PurchaseOrderNote], [PurchaseOrderIsClosed], [iSupplierCompanyID]) VALUES (@PurchaseOrderNo, @PurchaseOrderDatePlaced, @PurchaseOrderDateRequired, @PurchaseOrderStatus, @PurchaseOrderSupplierName, @PurchaseOrderSupplierEmail, @PurchaseOrderRequisitioner, @PurchaseOrderConfirmingTo, @PurchaseOrderShipTo, @PurchaseOrderShipvia, @PurchaseOrderNote, @PurchaseOrderIsClosed, @iSupplierCompanyID); SELECT SCOPE_IDENTITY()", False)
If cmiPurchaseOrderUpd13.IDbCommand.Parameters.Count = 0 Then
	cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderNo", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderDatePlaced", DbType.DateTime))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderDateRequired", DbType.DateTime))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderStatus", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderSupplierName", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderSupplierEmail", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderRequisitioner", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderConfirmingTo", DbType.String, 50))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderShipTo", DbType.String, 500))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderShipvia", DbType.String, 100))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderNote", DbType.String, 500))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderIsClosed", DbType.Boolean))
    cmiPurchaseOrderUpd13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
    
End If 
' With these bits set, foreign-key and duplicate-key failures are reported through the
' ForeignKeyError and DupKey flags checked below.
cmiPurchaseOrderUpd13.ErrorMask = cmiPurchaseOrderUpd13.ErrorMask Or ErrorMask.ForeignKey OR ErrorMask.DupKey

cmiPurchaseOrderUpd13.SetParameter(0, rowiPurchaseOrder("PurchaseOrderNo"))
cmiPurchaseOrderUpd13.SetParameterDateTimeObject(1, rowiPurchaseOrder("PurchaseOrderDatePlaced"))
cmiPurchaseOrderUpd13.SetParameterDateTimeObject(2, rowiPurchaseOrder("PurchaseOrderDateRequired"))
cmiPurchaseOrderUpd13.SetParameter(3, rowiPurchaseOrder("PurchaseOrderStatus"))
cmiPurchaseOrderUpd13.SetParameter(4, rowiPurchaseOrder("PurchaseOrderSupplierName"))
cmiPurchaseOrderUpd13.SetParameter(5, rowiPurchaseOrder("PurchaseOrderSupplierEmail"))
cmiPurchaseOrderUpd13.SetParameter(6, rowiPurchaseOrder("PurchaseOrderRequisitioner"))
cmiPurchaseOrderUpd13.SetParameter(7, rowiPurchaseOrder("PurchaseOrderConfirmingTo"))
cmiPurchaseOrderUpd13.SetParameter(8, rowiPurchaseOrder("PurchaseOrderShipTo"))
cmiPurchaseOrderUpd13.SetParameter(9, rowiPurchaseOrder("PurchaseOrderShipvia"))
cmiPurchaseOrderUpd13.SetParameter(10, rowiPurchaseOrder("PurchaseOrderNote"))
cmiPurchaseOrderUpd13.SetParameter(11, rowiPurchaseOrder("PurchaseOrderIsClosed"))
cmiPurchaseOrderUpd13.SetParameter(12, rowiPurchaseOrder("iSupplierCompanyID"))
        iPurchaseOrderUpd13 = cmiPurchaseOrderUpd13.FetchData()
    ' The identity is read only after a successful insert; SCOPE_IDENTITY returns a decimal, so it
    ' is converted to Int64.
    If Not cmiPurchaseOrderUpd13.ForeignKeyError And Not cmiPurchaseOrderUpd13.DupKey Then
        rowiPurchaseOrder.PurchaseOrderID = Convert.ToInt64(iPurchaseOrderUpd13.GetDecimal(0))
    End If
    iPurchaseOrderUpd13.Close()
    ' The reader is closed before either error is raised.
    If cmiPurchaseOrderUpd13.DupKey Then
        Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iPurchaseOrder")))
    End If
	If cmiPurchaseOrderUpd13.ForeignKeyError then
        checkIntegrityErrorsIpurchaseorder()
    End If
    ' Updated fires only once the statement ran without a reported error, and the row it carries
    ' already holds the new identity.
    OniPurchaseOrderUpdated(New iPurchaseOrderEventArgs(rowiPurchaseOrder, StatementType.Insert))
    endLevelIpurchaseorder()
        

    End Sub
    ''' <summary>
    ''' Writes all current values of the row to the stored record keyed on PurchaseOrderID, after
    ''' the concurrency check and the Updating event; foreign-key failures are turned into
    ''' exceptions by CheckIntegrityErrorsIpurchaseorder.
    ''' </summary>
    Private Sub UpdateIpurchaseorder()
        Dim cmiPurchaseOrderUpd19 As ReadWriteCommand
        CheckOptimisticConcurrencyIpurchaseorder()
        afterConfirmIpurchaseorder()
        
        cmiPurchaseOrderUpd19 = connDefault.GetCommand("UPDATE [iPurchaseOrder] SET [PurchaseOrderNo]=@PurchaseOrderNo, [PurchaseOrderDatePlaced]=@PurchaseOrderDatePlaced, [PurchaseOrderDateRequired]=@PurchaseOrderDateRequired, [PurchaseOrderStatus]=@PurchaseOrderStatus, [PurchaseOrderSupplierName]=@PurchaseOrderSupplierName, [PurchaseOrderSupplierEmail]=@PurchaseOrderSupplierEmail, [PurchaseOrderRequisitioner]=@PurchaseOrderRequisitioner, [PurchaseOrderConfirmingTo]=@PurchaseOrderConfirmingTo, [PurchaseOrderShipTo]=@PurchaseOrderShipTo, [PurchaseOrderShipvia]=@PurchaseOrderShipvia, [PurchaseOrderNote]=@PurchaseOrderNote, [PurchaseOrderIsClosed]=@PurchaseOrderIsClosed, [iSupplierCompanyID]=@iSupplierCompanyID  WHERE [PurchaseOrderID] = @PurchaseOrderID", false)
        If cmiPurchaseOrderUpd19.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderNo", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderDatePlaced", DbType.DateTime))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderDateRequired", DbType.DateTime))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderStatus", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderSupplierName", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderSupplierEmail", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderRequisitioner", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderConfirmingTo", DbType.String, 50))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderShipTo", DbType.String, 500))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderShipvia", DbType.String, 100))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderNote", DbType.String, 500))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderIsClosed", DbType.Boolean))
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
            ' PurchaseOrderID is added last to match its place in the WHERE clause; the
            ' SetParameter indices below follow this order.
            cmiPurchaseOrderUpd19.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
    
        End If
        
        cmiPurchaseOrderUpd19.ErrorMask = cmiPurchaseOrderUpd19.ErrorMask Or ErrorMask.ForeignKey
        
        cmiPurchaseOrderUpd19.SetParameter(0,rowiPurchaseOrder("PurchaseOrderNo"))
        cmiPurchaseOrderUpd19.SetParameterDateTimeObject(1,rowiPurchaseOrder("PurchaseOrderDatePlaced"))
        cmiPurchaseOrderUpd19.SetParameterDateTimeObject(2,rowiPurchaseOrder("PurchaseOrderDateRequired"))
        cmiPurchaseOrderUpd19.SetParameter(3,rowiPurchaseOrder("PurchaseOrderStatus"))
        cmiPurchaseOrderUpd19.SetParameter(4,rowiPurchaseOrder("PurchaseOrderSupplierName"))
        cmiPurchaseOrderUpd19.SetParameter(5,rowiPurchaseOrder("PurchaseOrderSupplierEmail"))
        cmiPurchaseOrderUpd19.SetParameter(6,rowiPurchaseOrder("PurchaseOrderRequisitioner"))
        cmiPurchaseOrderUpd19.SetParameter(7,rowiPurchaseOrder("PurchaseOrderConfirmingTo"))
        cmiPurchaseOrderUpd19.SetParameter(8,rowiPurchaseOrder("PurchaseOrderShipTo"))
        cmiPurchaseOrderUpd19.SetParameter(9,rowiPurchaseOrder("PurchaseOrderShipvia"))
        cmiPurchaseOrderUpd19.SetParameter(10,rowiPurchaseOrder("PurchaseOrderNote"))
        cmiPurchaseOrderUpd19.SetParameter(11,rowiPurchaseOrder("PurchaseOrderIsClosed"))
        cmiPurchaseOrderUpd19.SetParameter(12,rowiPurchaseOrder("iSupplierCompanyID"))
        cmiPurchaseOrderUpd19.SetParameter(13,rowiPurchaseOrder("PurchaseOrderID"))
        
        ' Runs without a reader, since an update returns no value the row needs, unlike the
        ' insert's identity.
        cmiPurchaseOrderUpd19.ExecuteStmt()
        If cmiPurchaseOrderUpd19.ForeignKeyError then
            CheckIntegrityErrorsIpurchaseorder()
        End If
        OniPurchaseOrderUpdated(New iPurchaseOrderEventArgs(rowiPurchaseOrder, StatementType.Update))
        endLevelIpurchaseorder()
        
    End Sub
    ''' <summary>
    ''' Deletes the stored record of the current row, which is the copy made in
    ''' ReadRowIpurchaseorder, so its id is the original one. After the statement the Updated event
    ''' fires and the copy itself is marked deleted.
    ''' </summary>
    Private Sub Delete()
        Dim cmiPurchaseOrderUpd22 As ReadWriteCommand
        ' Set explicitly so the concurrency check and the Updating event see a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIpurchaseorder()
        afterConfirmIpurchaseorder()
        
        cmiPurchaseOrderUpd22 = connDefault.GetCommand("DELETE FROM [iPurchaseOrder]  WHERE [PurchaseOrderID] = @PurchaseOrderID", False)
        
        
        If cmiPurchaseOrderUpd22.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderUpd22.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
    
        End If
        cmiPurchaseOrderUpd22.ErrorMask = cmiPurchaseOrderUpd22.ErrorMask Or ErrorMask.ForeignKey
        
        cmiPurchaseOrderUpd22.SetParameter(0,rowiPurchaseOrder("PurchaseOrderID"))
        cmiPurchaseOrderUpd22.ExecuteStmt()
        ' A foreign-key error means another table still references this order;
        ' CheckDeleteErrorsIpurchaseorder finds which one.
        If cmiPurchaseOrderUpd22.ForeignKeyError Then
            CheckDeleteErrorsIpurchaseorder()
        End If
        
        OniPurchaseOrderUpdated(New iPurchaseOrderEventArgs(rowiPurchaseOrder, StatementType.Delete))
        ' Acts on the copy; the caller's row in the DataSet is already in the Deleted state.
        rowiPurchaseOrder.Delete()
        ' Gx_mode is already Delete here, so saving and restoring it leaves it unchanged.
        sMode78 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIpurchaseorder()
        Gx_mode = sMode78
        
    End Sub
    	
   ''' <summary>
   ''' Looks in the two tables that reference an order, iGoodsReceived first and iPurchaseOrderItem
   ''' second, and throws the matching InvalidDelete exception for the first that has a row with
   ''' this id; TOP 1 is enough since only existence matters. If neither has one, it returns without
   ''' throwing.
   ''' </summary>
   Private Sub CheckDeleteErrorsIpurchaseorder()
		
		Dim cmiPurchaseOrderSel23 As ReadWriteCommand
		Dim iPurchaseOrderSel23 As IDataReader
cmiPurchaseOrderSel23 = connDefault.GetCommand("SELECT TOP 1 [GoodsReceivedID] FROM [iGoodsReceived] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", false)
If cmiPurchaseOrderSel23.IDbCommand.Parameters.Count = 0 Then
    cmiPurchaseOrderSel23.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
End If
cmiPurchaseOrderSel23.SetParameter(0, rowiPurchaseOrder("PurchaseOrderID"))
iPurchaseOrderSel23 = cmiPurchaseOrderSel23.FetchData()
If cmiPurchaseOrderSel23.HasMoreRows Then
    iPurchaseOrderSel23.Close()
    
        Throw New  iGoodsReceivedInvalidDeleteException(String.Format(CultureInfo.CurrentCulture,resourceManager.GetString("del"),"iGoodsReceived"))
    
End If
iPurchaseOrderSel23.Close()

		Dim  cmiPurchaseOrderSel24 As ReadWriteCommand
		Dim iPurchaseOrderSel24 As IDataReader
cmiPurchaseOrderSel24 = connDefault.GetCommand("SELECT TOP 1 [PurchaseOrderItemID] FROM [iPurchaseOrderItem] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", false)
If cmiPurchaseOrderSel24.IDbCommand.Parameters.Count = 0 Then
    cmiPurchaseOrderSel24.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
End If
cmiPurchaseOrderSel24.SetParameter(0, rowiPurchaseOrder("PurchaseOrderID"))
iPurchaseOrderSel24 = cmiPurchaseOrderSel24.FetchData()
If cmiPurchaseOrderSel24.HasMoreRows Then
    iPurchaseOrderSel24.Close()
    
        Throw New  iPurchaseOrderItemInvalidDeleteException(String.Format(CultureInfo.CurrentCulture,resourceManager.GetString("del"),"iPurchaseOrderItem"))
    
End If
iPurchaseOrderSel24.Close()
    End Sub

    ''' <summary>
    ''' Clears IsModified after each write.
    ''' </summary>
    Private Sub EndLevelIpurchaseorder()
        isModified = 0
       
    End Sub
    ''' <summary>
    ''' Builds and runs the scan for one PurchaseOrderID, then loads the results through
    ''' LoadDataIpurchaseorder; the paging rules are the same as in ScanStartIpurchaseorder.
    ''' </summary>
    Private Sub ScanByPurchaseOrderID(startRow As Int32, maxRows As Int32)
        m_WhereString = " WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID"
       
        If maxRows >= 0  Then
            If startRow = 0  Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString78 + "  FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString78 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderID] ) AS DK_PAGENUM   FROM [iPurchaseOrder] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString78 + " FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID] "
        End If

        Me.cmiPurchaseOrderSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        If Me.cmiPurchaseOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If

        Me.cmiPurchaseOrderSelect5.SetParameter(0, rowiPurchaseOrder("PurchaseOrderID"))
        Me.iPurchaseOrderSelect5 = Me.cmiPurchaseOrderSelect5.FetchData()
        ' Reset so ScanLoadIpurchaseorder sets it to 1 only when the reader returned a first
        ' record.
        Me.RcdFound78 = 0
        ScanLoadIpurchaseorder()
        LoadDataIpurchaseorder(maxRows)


    End Sub
    ''' <summary>
    ''' Same shape as ScanByPurchaseOrderID, filtering on iSupplierCompanyID instead.
    ''' </summary>
    Private Sub ScanByiSupplierCompanyID(startRow As Int32, maxRows As Int32)
        m_WhereString = " WHERE TM1.[iSupplierCompanyID] = @iSupplierCompanyID"
       
        If maxRows >= 0  Then
            If startRow = 0  Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString78 + "  FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString78 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderID] ) AS DK_PAGENUM   FROM [iPurchaseOrder] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString78 + " FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID] "
        End If

        Me.cmiPurchaseOrderSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        If Me.cmiPurchaseOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
        End If

        Me.cmiPurchaseOrderSelect5.SetParameter(0, rowiPurchaseOrder("iSupplierCompanyID"))
        Me.iPurchaseOrderSelect5 = Me.cmiPurchaseOrderSelect5.FetchData()
        Me.RcdFound78 = 0
        ScanLoadIpurchaseorder()
        LoadDataIpurchaseorder(maxRows)


    End Sub
    ''' <summary>
    ''' Unfiltered scan used by Fill and FillPage; with an empty WHERE string the query covers the
    ''' whole table.
    ''' </summary>
    Private Sub ScanStartIpurchaseorder(startRow As Int32, maxRows As Int32)
        m_WhereString = ""
       
        ' Three query forms: startRow 0 and maxRows 10 give SELECT TOP 10 ordered by
        ' PurchaseOrderID; startRow 20 and maxRows 10 number the rows with ROW_NUMBER and keep
        ' DK_PAGENUM BETWEEN 21 AND 30; a negative maxRows gives the plain ordered SELECT. maxRows
        ' 0 gives TOP 0, which returns nothing.
        If maxRows >= 0  Then
            If startRow = 0  Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString78 + "  FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString78 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderID] ) AS DK_PAGENUM   FROM [iPurchaseOrder] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString78 + " FROM [iPurchaseOrder] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[PurchaseOrderID] "
        End If

        Me.cmiPurchaseOrderSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' With no WHERE clause the command needs no parameters.
        Me.iPurchaseOrderSelect5 = Me.cmiPurchaseOrderSelect5.FetchData()
        Me.RcdFound78 = 0
        ScanLoadIpurchaseorder()
        LoadDataIpurchaseorder(maxRows)


    End Sub
    ''' <summary>
    ''' Advances the shared reader and stores the result in HasMoreRows, which
    ''' ScanLoadIpurchaseorder tests before copying a record.
    ''' </summary>
    Private Sub ScanNextIpurchaseorder()
        Me.cmiPurchaseOrderSelect5.HasMoreRows = Me.iPurchaseOrderSelect5.Read()
        Me.RcdFound78 = 0
        ScanLoadIpurchaseorder()
    End Sub
    ''' <summary>
    ''' Copies the reader's current record into rowiPurchaseOrder by ordinal, following the column
    ''' order of m_SelectString78, and sets RcdFound78 to 1; with no current record the row is left
    ''' untouched and RcdFound78 keeps the value its caller set.
    ''' </summary>
    Private Sub ScanLoadIpurchaseorder()
        Gx_mode = StatementType.Select
        If Me.cmiPurchaseOrderSelect5.HasMoreRows Then
            Me.RcdFound78 = 1
            Me.rowiPurchaseOrder("PurchaseOrderID") = Me.dsDefault.Db.GetInt64(Me.iPurchaseOrderSelect5, 0)
            Me.rowiPurchaseOrder("PurchaseOrderNo") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 1)
            Me.rowiPurchaseOrder("PurchaseOrderDatePlaced") = Me.dsDefault.Db.GetDateTime(Me.iPurchaseOrderSelect5, 2)
            Me.rowiPurchaseOrder("PurchaseOrderDateRequired") = Me.dsDefault.Db.GetDateTime(Me.iPurchaseOrderSelect5, 3)
            Me.rowiPurchaseOrder("PurchaseOrderStatus") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 4)
            Me.rowiPurchaseOrder("PurchaseOrderSupplierName") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 5)
            Me.rowiPurchaseOrder("PurchaseOrderSupplierEmail") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 6)
            Me.rowiPurchaseOrder("PurchaseOrderRequisitioner") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 7)
            Me.rowiPurchaseOrder("PurchaseOrderConfirmingTo") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 8)
            Me.rowiPurchaseOrder("PurchaseOrderShipTo") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 9)
            Me.rowiPurchaseOrder("PurchaseOrderShipvia") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 10)
            Me.rowiPurchaseOrder("PurchaseOrderNote") = Me.dsDefault.Db.GetString(Me.iPurchaseOrderSelect5, 11)
            Me.rowiPurchaseOrder("PurchaseOrderIsClosed") = Me.dsDefault.Db.GetBoolean(Me.iPurchaseOrderSelect5, 12)
            Me.rowiPurchaseOrder("iSupplierCompanyID") = Me.dsDefault.Db.GetInt64(Me.iPurchaseOrderSelect5, 13)
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared reader; the command stays referenced until the next scan replaces it.
    ''' </summary>
    Private Sub ScanEndIpurchaseorder()
        Me.iPurchaseOrderSelect5.Close()
    End Sub

        ''' <summary>
        ''' Raises the Updating event for the current row with Gx_mode; each write routine calls it
        ''' after its concurrency check and before its statement.
        ''' </summary>
        Private Sub afterConfirmIpurchaseorder()
            Onipurchaseorderupdating(New iPurchaseOrderEventArgs(rowiPurchaseOrder, Gx_mode))
        End Sub
    
    ''' <summary>
    ''' The new row stays detached until AddRowIpurchaseorder adds it to the table.
    ''' </summary>
    Private Sub CreateNewRowIpurchaseorder()
        Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder.NewiPurchaseOrderRow()
        
    End Sub
    
    ''' <summary>
    ''' Loads a page of all orders. A fresh row is created first because the scan writes the first
    ''' record into it. BeginLoadData suspends notifications, index maintenance and constraints
    ''' during the load; EndLoadData restores them, and EnforceConstraints is put back to its
    ''' earlier value.
    ''' </summary>
    Private Sub LoadChildIpurchaseorder(ByVal startRow As Int32, ByVal maxRows As Int32)
        CreateNewRowIpurchaseorder()
        Dim constraintFlag As Boolean = Me.iPurchaseOrderSet.EnforceConstraints
        Me.iPurchaseOrderSet.iPurchaseOrder.BeginLoadData()
        ScanStartIpurchaseorder(startRow, maxRows)
        Me.iPurchaseOrderSet.iPurchaseOrder.EndLoadData()
        Me.iPurchaseOrderSet.EnforceConstraints = constraintFlag
    End Sub
    ''' <summary>
    ''' Load loop: each pass adds the filled row, creates the next empty row and advances the
    ''' reader, stopping when the reader is exhausted or rowCount equals maxRows; with maxRows -1
    ''' that never happens, so every record is loaded. E.g. 5 records and maxRows 2 add two rows,
    ''' end with rowCount 2, and force RcdFound78 to 1.
    ''' </summary>
    Private Sub LoadDataIpurchaseorder(ByVal maxRows As Int32)
        Dim rowCount As Int32 = 0
         If Me.RcdFound78 <> 0 Then
            ' Refills the current row from the record the scan is already positioned on, before
            ' the first add.
            ScanLoadIpurchaseorder()
            While (Me.RcdFound78 <> 0) And (rowCount <> maxRows)
                rowCount = rowCount + 1
                LoadRowIpurchaseorder()
                CreateNewRowIpurchaseorder()
                ScanNextIpurchaseorder()
            End While
        End If
        If rowCount > 0 Then
            Me.RcdFound78 = 1
        End If
        
        ' Closed after the loop even when records remain, as when maxRows cut the load short.
        ScanEndIpurchaseorder()


        ' The last CreateNewRowIpurchaseorder leaves an unused detached row in rowiPurchaseOrder;
        ' pointing it at the table's last row makes it refer to a real row again. With an empty
        ' table the detached row remains.
        If Me.iPurchaseOrderSet.iPurchaseOrder.Count > 0 Then
            Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder(Me.iPurchaseOrderSet.iPurchaseOrder.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Loads by id with the same BeginLoadData and EnforceConstraints handling as
    ''' LoadChildIpurchaseorder; the row to fill was created by the caller.
    ''' </summary>
    Private Sub LoadByPurchaseOrderID(ByVal startRow As Int32, ByVal maxRows As Int32)
        Dim constraintFlag As Boolean = Me.iPurchaseOrderSet.EnforceConstraints
        Me.iPurchaseOrderSet.iPurchaseOrder.BeginLoadData()
        ScanByPurchaseOrderID(startRow, maxRows)
        Me.iPurchaseOrderSet.iPurchaseOrder.EndLoadData()
        Me.iPurchaseOrderSet.EnforceConstraints = constraintFlag
        If Me.iPurchaseOrderSet.iPurchaseOrder.Count > 0 Then
            Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder(Me.iPurchaseOrderSet.iPurchaseOrder.Count - 1)
        End If
     End Sub
    ''' <summary>
    ''' Loads by supplier id with the same load-data handling; the row to fill was created by the
    ''' caller.
    ''' </summary>
    Private Sub LoadByiSupplierCompanyID(ByVal startRow As Int32, ByVal maxRows As Int32)
        Dim constraintFlag As Boolean = Me.iPurchaseOrderSet.EnforceConstraints
        Me.iPurchaseOrderSet.iPurchaseOrder.BeginLoadData()
        ScanByiSupplierCompanyID(startRow, maxRows)
        Me.iPurchaseOrderSet.iPurchaseOrder.EndLoadData()
        Me.iPurchaseOrderSet.EnforceConstraints = constraintFlag
        If Me.iPurchaseOrderSet.iPurchaseOrder.Count > 0 Then
            Me.rowiPurchaseOrder = Me.iPurchaseOrderSet.iPurchaseOrder(Me.iPurchaseOrderSet.iPurchaseOrder.Count - 1)
        End If
     End Sub
    ''' <summary>
    ''' Adds the current row to the typed table, where it is in the Added state until AcceptChanges
    ''' runs.
    ''' </summary>
    Private Sub AddRowIpurchaseorder ()
        iPurchaseOrderSet.iPurchaseOrder.AddiPurchaseOrderRow(rowiPurchaseOrder)
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Raises iPurchaseOrderUpdated only when at least one handler is attached.
    ''' </summary>
    Private Sub OniPurchaseOrderUpdated(ByVal e As iPurchaseOrderEventArgs)
        If Not (Me.iPurchaseOrderUpdatedEvent Is Nothing) Then
            RaiseEvent iPurchaseOrderUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raises iPurchaseOrderUpdating only when at least one handler is attached.
    ''' </summary>
    Private Sub OniPurchaseOrderUpdating(ByVal e As iPurchaseOrderEventArgs)
        If Not (Me.iPurchaseOrderUpdatingEvent Is Nothing) Then
            RaiseEvent iPurchaseOrderUpdating(Me, e)
        End If
    End Sub
#End Region
        
#Region "Error Handlers"
    ''' <summary>
    ''' Event data for Updating and Updated: the row being written and the statement type used for
    ''' it.
    ''' </summary>
    Public Class iPurchaseOrderEventArgs
        Inherits System.EventArgs
        Public Sub New(ByVal row As iPurchaseOrderDataSet.iPurchaseOrderRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub


        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        Public Property Row() As iPurchaseOrderDataSet.iPurchaseOrderRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As iPurchaseOrderDataSet.iPurchaseOrderRow)
                Me.m_dataRow = Value
            End Set
        End Property

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iPurchaseOrderDataSet.iPurchaseOrderRow
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, id) when no order has the requested id; the protected constructor
    ''' supports deserialization.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


    End Class
		
	''' <summary>
	''' Thrown by CheckIntegrityErrorsIpurchaseorder when the order's supplier id has no xCompanies
	''' row.
	''' </summary>
	<Serializable()> _
		Public Class xCompaniesForeignKeyNotFoundException
			Inherits Deklarit.ForeignKeyNotFoundException
			Public Sub New()
				MyBase.New()
			End Sub
			Public Sub New(ByVal message As String)
				MyBase.New(message)
			End Sub
			Public Sub New(ByVal message As String, ByVal inner As System.Exception)
				MyBase.New(message, inner)
			End Sub
			
			Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
				MyBase.New(info, context)
			End Sub
			
			
		End Class
		
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsIpurchaseorder when the referenced company exists yet the
    ''' write still reported a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class


    ''' <summary>
    ''' Thrown by the concurrency check when the locking read reports the record as locked.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored record is missing or differs from the
    ''' captured original values.
    ''' </summary>
    <Serializable()> _
    Public Class iPurchaseOrderDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
		
	''' <summary>
	''' Thrown when a delete is refused because iGoodsReceived rows still reference the order.
	''' </summary>
	<Serializable()> _
	Public Class iGoodsReceivedInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException
		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		
	End Class 
	''' <summary>
	''' Thrown when a delete is refused because iPurchaseOrderItem rows still reference the order.
	''' </summary>
	<Serializable()> _
	Public Class iPurchaseOrderItemInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException
		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		
	End Class
		


#End Region
    
#Region "Cleanup"
    ''' <summary>
    ''' Disposes the data store of the current call; the load, count and update methods call this
    ''' after their work, in a Finally block or before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Sets the resource managers, clears the counters, flags and WHERE text, and resolves the
    ''' transaction, so no state carries over from an earlier call.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        Me.RcdFound78 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        ' Each original starts as a fresh Object; ReadRowIpurchaseorder replaces them with row
        ' values before any write compares them.
        Me.m__PurchaseOrderNoOriginal = New Object
        Me.m__PurchaseOrderDatePlacedOriginal = New Object
        Me.m__PurchaseOrderDateRequiredOriginal = New Object
        Me.m__PurchaseOrderStatusOriginal = New Object
        Me.m__PurchaseOrderSupplierNameOriginal = New Object
        Me.m__PurchaseOrderSupplierEmailOriginal = New Object
        Me.m__PurchaseOrderRequisitionerOriginal = New Object
        Me.m__PurchaseOrderConfirmingToOriginal = New Object
        Me.m__PurchaseOrderShipToOriginal = New Object
        Me.m__PurchaseOrderShipviaOriginal = New Object
        Me.m__PurchaseOrderNoteOriginal = New Object
        Me.m__PurchaseOrderIsClosedOriginal = New Object
        Me.m__iSupplierCompanyIDOriginal = New Object
        Me._Condition = False
        Me.IsModified = 0
        Me.m_WhereString = ""
        ' A transaction taken from the slot is reread on each call so a newer slot value is picked
        ' up; one set through the property is left alone.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
        Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        ' Must follow the assignment: the Transaction setter clears daTransactionFromSlot, and
        ' this line marks the value as taken from the slot again.
        Me.daTransactionFromSlot = True
        End If
 End Sub
#End Region

        
End Class
