' Reads and writes rows of the iPurchaseOrderItem SQL Server table through a typed
' iPurchaseOrderItemDataSet, offering the IDataAdapter members plus lookups by key, by
' PurchaseOrderID or ItemID, paged loads and row counts. Each operation that touches the database
' first builds a fresh DataStore in InitializeMembers, takes a connection bound to the current
' transaction, and disposes the store in Cleanup afterwards. All reads share one pipeline: a Scan
' method builds and runs the SELECT, ScanLoad copies the current reader row into the shared field
' rowiPurchaseOrderItem, and LoadData adds that row to the table and starts a new row before each
' further Read. Update walks the changed rows inside one transaction, records original values in
' ReadRow, then inserts, updates or deletes after an optimistic-concurrency check, raising
' Updating before each write and Updated after it.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Exception
Imports System.Runtime.Serialization
Imports System.Resources
Imports System.Reflection

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Exceptions
Imports Deklarit.Utils
Imports DeKlaritLibrary

''' <summary>
''' Implements both the standard IDataAdapter and IiPurchaseOrderItemDataAdapter; the standard Fill
''' and Update delegate to the typed versions, while the mapping and schema members return fixed
''' values.
''' </summary>
Public Class iPurchaseOrderItemDataAdapter
    Implements IDataAdapter, IiPurchaseOrderItemDataAdapter
    ''' <summary>
    ''' Target typed dataset for the operation in progress; InitializeMembers replaces it with a new
    ''' empty set and each Fill or Update then points it at the caller's set, so it is meaningful
    ''' only after that assignment.
    ''' </summary>
    Private iPurchaseOrderItemSet As iPurchaseOrderItemDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection on every call. When daTransactionFromSlot is
    ''' True the value came from the thread's data slot and Initialize reloads it at every
    ''' operation; when False it was set through the Transaction property and is kept.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    '---------------- Sdts -----------------
    Private rowiPurchaseOrderItem As iPurchaseOrderItemDataSet.iPurchaseOrderItemRow
    '--------------- fill Data parameters ---------------
    Private fillDataParameters As DbParameter()
    '----------------SELECT Strings ---------------
    Private ReadOnly m_SelectString83 As String = "TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty], TM1.[PurchaseOrderID], TM1.[ItemID]"
    '----------------- Event handlers ---------------
    Public Event iPurchaseOrderItemUpdated As iPurchaseOrderItemUpdateEventHandler
    ''' <summary>
    ''' Updating is raised before each insert, update or delete with the statement type held in
    ''' Gx_mode at that moment; Updated is raised after the statement with an explicit type. Both
    ''' carry the shared row, so an Updating handler can still change the values that the write then
    ''' sends.
    ''' </summary>
    Public Event iPurchaseOrderItemUpdating As iPurchaseOrderItemUpdateEventHandler
    '----------------- Variables declaration ---------------
    Private RcdFound83 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    ''' <summary>
    ''' SQL text built by the Scan methods; m_WhereString is empty for the unfiltered scan and
    ''' otherwise holds one equality filter on alias TM1.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowIpurchaseorderitem when the current row is Deleted; Update uses it to choose
    ''' Delete over the update path for rows that are not Added.
    ''' </summary>
    Private _Gxremove As Boolean
    '-------------- Shared Objects  connection, commands and datareaders -------------
    Dim dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pairs for the three COUNT queries (Select1 to Select3) and for row scans
    ''' (Select6). Select6 is shared by every Scan method, ScanNext and ScanEnd, so only one scan
    ''' can be open at a time.
    ''' </summary>
    Dim cmiPurchaseOrderItemSelect1 As ReadWriteCommand
    Dim iPurchaseOrderItemSelect1 As IDataReader
    Dim cmiPurchaseOrderItemSelect2 As ReadWriteCommand
    Dim iPurchaseOrderItemSelect2 As IDataReader
    Dim cmiPurchaseOrderItemSelect3 As ReadWriteCommand
    Dim iPurchaseOrderItemSelect3 As IDataReader
    Dim cmiPurchaseOrderItemSelect6 As ReadWriteCommand
    Dim iPurchaseOrderItemSelect6 As IDataReader
    ''' <summary>
    ''' Statement type of the write in progress, and Select while scanning.
    ''' CheckOptimisticConcurrency skips its database read when this is Insert, and AfterConfirm
    ''' hands it to Updating handlers.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType
    Dim sMode83 As System.Data.StatementType
    ''' <summary>
    ''' Values of the four non-key columns as they stood when the row was read, recorded by ReadRow;
    ''' the concurrency check compares them with the stored row. For an Added row they are simply
    ''' its current values.
    ''' </summary>
    Dim m__PurchaseOrderItemQtyOriginal As Object
    Dim m__PurchaseOrderItemReceivedQtyOriginal As Object
    Dim m__PurchaseOrderIDOriginal As Object
    Dim m__ItemIDOriginal As Object

    ''' <summary>
    ''' Does no work; every piece of per-call state is built later by InitializeMembers.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Runs at the start of each database operation: Initialize resets per-call state and resolves
    ''' the transaction, then a new DataStore is opened for SQL Server with the configured
    ''' connection string and the transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        iPurchaseOrderItemSet = New iPurchaseOrderItemDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    ''' <summary>
    ''' Setting a value marks the transaction as explicit, so Initialize stops replacing it from the
    ''' thread slot; assigning Nothing makes Initialize fall back to the slot on the next call.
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
    ''' The setter discards its value; Passthrough is always reported.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; Ignore is always reported.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are neither kept nor
    ''' applied by Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim dtm As New DataTableMappingCollection
            Return dtm
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database: schemaType is ignored and the dataset's existing tables
    ''' are copied into the array. A dataset with no tables yields an empty array, since the upper
    ''' bound is -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the PurchaseOrderItemID column; CLng converts it, so a DBNull or
    ''' non-numeric value fails before any query is run.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("PurchaseOrderItemID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("PurchaseOrderItemID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderItemID As Long) As Integer Implements IiPurchaseOrderItemDataAdapter.Fill
        ' A missing key raises iPurchaseOrderItemNotFoundException.
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        ' FillByPurchaseOrderItemID returns False only when no row was loaded; the message is
        ' built from the 'inex' resource with the table name taken from the Tables resource.
        If Not FillByPurchaseOrderItemID(dataSet, purchaseOrderItemID) Then
            Throw New iPurchaseOrderItemNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPurchaseOrderItem")))
        End If
        ' Returns the number of rows the call added; for example 3 rows before the load and 4
        ' after gives 1.
        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
    End Function
    Public Overridable Function Fill(ByVal dataSet As iPurchaseOrderItemDataSet) As Integer Implements IiPurchaseOrderItemDataAdapter.Fill
        'if no parameters have been passed, fill with all records
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        If fillDataParameters Is Nothing Then
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
                iPurchaseOrderItemSet = dataSet
                ' startRow 0 with maxRows -1 selects every row ordered by PurchaseOrderItemID with
                ' neither TOP nor ROW_NUMBER paging, and the load loop never stops early because
                ' its counter never equals -1.
                LoadChildIpurchaseorderitem(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not write
                ' them back to the table.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        Else 'fill with the single record specified by the unique parameters
            ' Requires GetFillParameters to have been called and the first parameter's Value set;
            ' its text is parsed as Long, and a key that matches nothing raises the not-found
            ' exception from the keyed Fill.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        End If
        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillByPurchaseOrderItemID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderItemID As Long) As Boolean Implements IiPurchaseOrderItemDataAdapter.FillByPurchaseOrderItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        ' A new detached row carries the key to ScanByPurchaseOrderItemID, which reads it as the
        ' query parameter; the same row object then receives the result and is added to the table
        ' only when a record is found.
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
        rowiPurchaseOrderItem.PurchaseOrderItemID = purchaseOrderItemID
        Try
            LoadByPurchaseOrderItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound83 survives Cleanup; LoadData leaves it at 1 when at least one row was added and
        ' at 0 otherwise.
        If RcdFound83 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overridable Function FillByPurchaseOrderID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal purchaseOrderID As Long) As Integer Implements IiPurchaseOrderItemDataAdapter.FillByPurchaseOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
        rowiPurchaseOrderItem.PurchaseOrderID = purchaseOrderID
        Try
            LoadByPurchaseOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' Always returns 0 rather than the number of rows loaded; GetRecordCountByPurchaseOrderID
        ' gives the count.
        Return 0
    End Function

    Public Overridable Function FillPageByPurchaseOrderID(ByVal dataSet As iPurchaseOrderItemDataSet, _
     ByVal purchaseOrderID As Long, _
    ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPurchaseOrderItemDataAdapter.FillPageByPurchaseOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
        rowiPurchaseOrderItem.PurchaseOrderID = purchaseOrderID
        Try
            ' startRow is zero-based and maxRows caps the page: startRow 20 with maxRows 10 loads
            ' the 21st to 30th matching rows in PurchaseOrderItemID order. A negative maxRows
            ' loads every match and ignores startRow.
            LoadByPurchaseOrderID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The Finally runs after the return value is computed, so the store is disposed whether the
    ''' count succeeds or throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer Implements IiPurchaseOrderItemDataAdapter.GetRecordCountByPurchaseOrderID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPurchaseOrderID(purchaseOrderID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK reads without taking shared locks, so the count can include rows that other
        ' transactions have not yet committed.
        cmiPurchaseOrderItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPurchaseOrderItem] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", False)
        'set parameters
        If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Parameters are added only when the command has none yet; a command that already
            ' carries them just receives the new value through SetParameter.
            cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect1.SetParameter(0, purchaseOrderID)
        'fetch record
        iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()
        'get value
        If iPurchaseOrderItemSelect1.IsDBNull(0) Then
            ' COUNT(*) normally yields a number; a null result is mapped to 0.
            recordCount = 0
        Else
            recordCount = iPurchaseOrderItemSelect1.GetInt32(0)
        End If
        iPurchaseOrderItemSelect1.Close()
        Return recordCount
    End Function

    Public Overridable Function FillByItemID(ByVal dataSet As iPurchaseOrderItemDataSet, ByVal itemID As Long) As Integer Implements IiPurchaseOrderItemDataAdapter.FillByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
        rowiPurchaseOrderItem.ItemID = itemID
        Try
            LoadByItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function FillPageByItemID(ByVal dataSet As iPurchaseOrderItemDataSet, _
     ByVal itemID As Long, _
    ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPurchaseOrderItemDataAdapter.FillPageByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
        rowiPurchaseOrderItem.ItemID = itemID
        Try
            LoadByItemID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiPurchaseOrderItemDataAdapter.GetRecordCountByItemID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same query shape as the PurchaseOrderID count but filtered on ItemID, with its own command
    ''' and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmiPurchaseOrderItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPurchaseOrderItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        'set parameters
        If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect2.SetParameter(0, itemID)
        'fetch record
        iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData()
        'get value
        If iPurchaseOrderItemSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iPurchaseOrderItemSelect2.GetInt32(0)
        End If
        iPurchaseOrderItemSelect2.Close()
        Return recordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiPurchaseOrderItemDataAdapter.Fill
        ' A typed set is filled in place and the row difference returned. Any other DataSet gets a
        ' temporary typed set that is filled and merged into it, and the return is then that
        ' temporary set's full row count.
        iPurchaseOrderItemSet = TryCast(dataSet, iPurchaseOrderItemDataSet)
        If Not iPurchaseOrderItemSet Is Nothing Then
            Return Fill(iPurchaseOrderItemSet)
        Else
            iPurchaseOrderItemSet = New iPurchaseOrderItemDataSet
            Fill(iPurchaseOrderItemSet)
            dataSet.Merge(iPurchaseOrderItemSet)
            Return iPurchaseOrderItemSet.iPurchaseOrderItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Pages over the whole table with the same startRow and maxRows rules as
    ''' FillPageByPurchaseOrderID; returns 0 rather than a count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iPurchaseOrderItemDataSet, _
    ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPurchaseOrderItemDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        iPurchaseOrderItemSet = dataSet
        Try
            LoadChildIpurchaseorderitem(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IiPurchaseOrderItemDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' Counts every row of the table under NOLOCK; the command takes no parameters.
        cmiPurchaseOrderItemSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPurchaseOrderItem] WITH (NOLOCK) ", False)
        'fetch record
        iPurchaseOrderItemSelect3 = cmiPurchaseOrderItemSelect3.FetchData()
        'get value
        If iPurchaseOrderItemSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iPurchaseOrderItemSelect3.GetInt32(0)
        End If
        iPurchaseOrderItemSelect3.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Built once and cached in fillDataParameters. Once it exists, Fill(dataSet) loads only the
    ''' row whose PurchaseOrderItemID is in its Value instead of the whole table. The SqlClient
    ''' provider must be registered with DbProviderFactories.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParam As DbParameter
            '------------Fill Parameters-----------
            dbParam = dbFactory.CreateParameter()
            dbParam.ParameterName = "PurchaseOrderItemID"
            dbParam.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {dbParam}
        End If
        Return fillDataParameters
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiPurchaseOrderItemDataAdapter.Update
        ' Implicit narrowing conversion: a DataSet of another type raises InvalidCastException
        ' here before any database work, while Nothing passes through to the ArgumentException
        ' branch below.
        Dim typedSet As iPurchaseOrderItemDataSet = dataSet
        InitializeMembers()
        iPurchaseOrderItemSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        If Not iPurchaseOrderItemSet Is Nothing Then
            Try
                ' Every write in this call shares one transaction; the first failure rolls back
                ' rows already written and rethrows, and the dataset keeps its pending changes
                ' because AcceptChanges is never reached.
                connDefault.BeginTransaction()
                ' The loop variable is the shared field rowiPurchaseOrderItem, so each helper
                ' below works on the current row, or on the clone ReadRow substitutes for a
                ' deleted row.
                For Each rowiPurchaseOrderItem In iPurchaseOrderItemSet.iPurchaseOrderItem
                    If Helpers.IsRowChanged(rowiPurchaseOrderItem) Then
                        ReadRowIpurchaseorderitem()
                        ' Added rows are inserted, deleted rows removed, and other changed rows
                        ' updated; ReadRow must run first because all three paths depend on the
                        ' originals and flags it sets.
                        If rowiPurchaseOrderItem.RowState = DataRowState.Added Then
                            InsertIpurchaseorderitem()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateIpurchaseorderitem()
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Runs only after Commit succeeds, turning deleted rows into removed ones and
                ' leaving the rest Unchanged.
                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' A Nothing dataset is rejected after the store is disposed; the message comes from
            ' the 'nulldset' resource.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        ' Returns 0 whatever number of rows was written.
        Return 0
    End Function

    Private Sub LoadRowIpurchaseorderitem()
        AddRowIpurchaseorderitem()
    End Sub
    ''' <summary>
    ''' Must run before any write for the row: it sets Gx_mode from the row state and records the
    ''' originals used by the concurrency check. Added rows have no Original version, so their
    ''' current values are taken instead. A Deleted row's current values cannot be read, so the
    ''' shared row is replaced by a clone of its original version.
    ''' </summary>
    Private Sub ReadRowIpurchaseorderitem()
        Gx_mode = Mode.FromRowState(rowiPurchaseOrderItem.RowState)
        If Not rowiPurchaseOrderItem.RowState = DataRowState.Added Then
            m__PurchaseOrderItemQtyOriginal = rowiPurchaseOrderItem("PurchaseOrderItemQty", DataRowVersion.Original)
            m__PurchaseOrderItemReceivedQtyOriginal = rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty", DataRowVersion.Original)
            m__PurchaseOrderIDOriginal = rowiPurchaseOrderItem("PurchaseOrderID", DataRowVersion.Original)
            m__ItemIDOriginal = rowiPurchaseOrderItem("ItemID", DataRowVersion.Original)
        Else
            m__PurchaseOrderItemQtyOriginal = rowiPurchaseOrderItem("PurchaseOrderItemQty")
            m__PurchaseOrderItemReceivedQtyOriginal = rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty")
            m__PurchaseOrderIDOriginal = rowiPurchaseOrderItem("PurchaseOrderID")
            m__ItemIDOriginal = rowiPurchaseOrderItem("ItemID")
        End If
        _Gxremove = rowiPurchaseOrderItem.RowState = DataRowState.Deleted
        If _Gxremove Then
            rowiPurchaseOrderItem = CType(DataSetUtil.CloneOriginalDataRow(rowiPurchaseOrderItem), iPurchaseOrderItemDataSet.iPurchaseOrderItemRow)
        End If
    End Sub
    ''' <summary>
    ''' Called only after a write reported a foreign key error, and it throws on every path: a
    ''' missing iPurchaseOrder parent raises iPurchaseOrderForeignKeyNotFoundException, a missing
    ''' iItem parent raises iItemForeignKeyNotFoundException, and if both parents exist the nested
    ''' ForeignKeyNotFoundException with the 'refinterror' message is raised.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIpurchaseorderitem()
        Dim cmiTemp1 As ReadWriteCommand
        Dim iTemp1 As IDataReader
        Dim cmiTemp2 As ReadWriteCommand
        Dim iTemp2 As IDataReader
        cmiTemp1 = connDefault.GetCommand("SELECT [PurchaseOrderID] FROM [iPurchaseOrder] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", False)
        'add parameters
        If cmiTemp1.IDbCommand.Parameters.Count = 0 Then
            cmiTemp1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        'get parameters
        cmiTemp1.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderID"))
        'Fetch record
        iTemp1 = cmiTemp1.FetchData()
        ' No row means the row's PurchaseOrderID has no parent; the reader is closed before
        ' throwing so the connection can be reused.
        If Not cmiTemp1.HasMoreRows Then
            iTemp1.Close()
            Throw New iPurchaseOrderForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPurchaseOrder")))
        End If
        iTemp1.Close()
        cmiTemp2 = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        'add parameters
        If cmiTemp2.IDbCommand.Parameters.Count = 0 Then
            cmiTemp2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        'get parameters
        cmiTemp2.SetParameter(0, rowiPurchaseOrderItem("ItemID"))
        'Fetch record
        iTemp2 = cmiTemp2.FetchData()
        If Not cmiTemp2.HasMoreRows Then
            iTemp2.Close()
            Throw New iItemForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
        End If
        iTemp2.Close()
        ' Unqualified, this name resolves to the nested ForeignKeyNotFoundException declared in
        ' this class, which derives from Deklarit.ForeignKeyNotFoundException.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    Private Sub GetByPrimaryKey()

        Dim cmiPurchaseOrderItemSelect4 As ReadWriteCommand = connDefault.GetCommand("SELECT [PurchaseOrderItemID], [PurchaseOrderItemQty], [PurchaseOrderItemReceivedQty], [PurchaseOrderID], [ItemID] FROM [iPurchaseOrderItem] WITH (NOLOCK) WHERE [PurchaseOrderItemID] = @PurchaseOrderItemID ", False)
        Dim iPurchaseOrderItemSelect4 As IDataReader
        'add parameters
        If cmiPurchaseOrderItemSelect4.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
        End If
        'get parameters
        cmiPurchaseOrderItemSelect4.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemID"))
        'Fetch record
        iPurchaseOrderItemSelect4 = cmiPurchaseOrderItemSelect4.FetchData()
        If cmiPurchaseOrderItemSelect4.HasMoreRows Then
            RcdFound83 = 1
            rowiPurchaseOrderItem("PurchaseOrderItemID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect4, 0)
            rowiPurchaseOrderItem("PurchaseOrderItemQty") = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect4, 1)
            rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty") = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect4, 2)
            rowiPurchaseOrderItem("PurchaseOrderID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect4, 3)
            rowiPurchaseOrderItem("ItemID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect4, 4)
            sMode83 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode83
        Else
            RcdFound83 = 0
        End If
        iPurchaseOrderItemSelect4.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencyIpurchaseorderitem()
        Dim cmiTemp3 As ReadWriteCommand
        Dim iTemp3 As IDataReader
        ' Skipped when Gx_mode is Insert. Otherwise the stored row is re-read WITH (UPDLOCK),
        ' which holds an update lock until the surrounding transaction ends, so other writers
        ' cannot change the row between this check and the write.
        If Not (Gx_mode = StatementType.Insert) Then

            cmiTemp3 = connDefault.GetCommand("SELECT [PurchaseOrderItemID], [PurchaseOrderItemQty], [PurchaseOrderItemReceivedQty], [PurchaseOrderID], [ItemID] FROM [iPurchaseOrderItem] WITH (UPDLOCK) WHERE [PurchaseOrderItemID] = @PurchaseOrderItemID ", False)
            'add parameters
            If cmiTemp3.IDbCommand.Parameters.Count = 0 Then
                cmiTemp3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
            End If
            'get parameters
            cmiTemp3.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemID"))
            'Fetch record
            iTemp3 = cmiTemp3.FetchData()
            ' When the command reports Locked the row could not be checked, and
            ' DataLockedException with the 'lock' message is raised.
            If cmiTemp3.Locked Then
                iTemp3.Close()
                Throw New iPurchaseOrderItemDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPurchaseOrderItem")))
            End If
            ' The row must still exist and all four non-key columns must equal the originals from
            ' ReadRow. For example, if the row was read with PurchaseOrderItemQty 5 and another
            ' user has since stored 7, Equals(5, 7) is False and DataChangedException ('waschg')
            ' is thrown; Update then rolls back.
            If Not (cmiTemp3.HasMoreRows) OrElse Not ((m__PurchaseOrderItemQtyOriginal.Equals(dsDefault.Db.GetInt32(iTemp3, 1))) AndAlso (m__PurchaseOrderItemReceivedQtyOriginal.Equals(dsDefault.Db.GetInt32(iTemp3, 2))) AndAlso (m__PurchaseOrderIDOriginal.Equals(dsDefault.Db.GetInt64(iTemp3, 3))) AndAlso (m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iTemp3, 4)))) Then
                iTemp3.Close()
                Throw New iPurchaseOrderItemDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPurchaseOrderItem")))
            End If
            iTemp3.Close()
        End If
    End Sub
    Private Sub InsertIpurchaseorderitem()
        CheckOptimisticConcurrencyIpurchaseorderitem()
        ' Updating is raised before parameters are read from the row, so values changed by a
        ' handler are the ones inserted.
        AfterConfirmIpurchaseorderitem()
        Dim cmiTemp4 As ReadWriteCommand
        Dim iTemp4 As IDataReader
        ' The key is generated by the database: the batch inserts the four non-key columns and
        ' returns SCOPE_IDENTITY(), the identity created by this insert in this scope, which SQL
        ' Server returns as a decimal.
        cmiTemp4 = connDefault.GetCommand("INSERT INTO [iPurchaseOrderItem] ([PurchaseOrderItemQty], [PurchaseOrderItemReceivedQty], [PurchaseOrderID], [ItemID]) VALUES (@PurchaseOrderItemQty, @PurchaseOrderItemReceivedQty, @PurchaseOrderID, @ItemID); SELECT SCOPE_IDENTITY()", False)
        'add parameters
        If cmiTemp4.IDbCommand.Parameters.Count = 0 Then
            cmiTemp4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemQty", DbType.Int32))
            cmiTemp4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemReceivedQty", DbType.Int32))
            cmiTemp4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
            cmiTemp4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        'get parameters
        cmiTemp4.ErrorMask = cmiTemp4.ErrorMask Or ErrorMask.ForeignKey
        ' With the ForeignKey and DupKey bits in ErrorMask, those failures are reported through
        ' the ForeignKeyError and DupKey flags tested after FetchData.
        cmiTemp4.ErrorMask = cmiTemp4.ErrorMask Or ErrorMask.DupKey
        cmiTemp4.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemQty"))
        cmiTemp4.SetParameter(1, rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty"))
        cmiTemp4.SetParameter(2, rowiPurchaseOrderItem("PurchaseOrderID"))
        cmiTemp4.SetParameter(3, rowiPurchaseOrderItem("ItemID"))
        'Fetch record
        iTemp4 = cmiTemp4.FetchData()
        If Not cmiTemp4.ForeignKeyError AndAlso Not cmiTemp4.DupKey Then
            ' The generated key replaces the Added row's temporary key, so after AcceptChanges the
            ' dataset holds the database key; for example SCOPE_IDENTITY() 42 becomes
            ' PurchaseOrderItemID 42.
            rowiPurchaseOrderItem.PurchaseOrderItemID = Convert.ToInt64(iTemp4.GetDecimal(0))
        End If
        iTemp4.Close()
        ' A duplicate key becomes ConstraintException with a fixed English message; a foreign key
        ' failure goes to CheckIntegrityErrors, which always throws, so Updated is raised only for
        ' an insert that succeeded.
        If cmiTemp4.DupKey Then
            Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iPurchaseOrderItem")))
        End If
        If cmiTemp4.ForeignKeyError Then
            CheckIntegrityErrorsIpurchaseorderitem()
        End If
        OniPurchaseOrderItemUpdated(New iPurchaseOrderItemEventArgs(rowiPurchaseOrderItem, StatementType.Insert))
        EndLevelIpurchaseorderitem()
    End Sub
    Private Sub UpdateIpurchaseorderitem()
        CheckOptimisticConcurrencyIpurchaseorderitem()
        AfterConfirmIpurchaseorderitem()
        Dim cmiTemp5 As ReadWriteCommand
        ' Rewrites all four non-key columns by primary key; only the ForeignKey bit is added to
        ' the error mask here, so no duplicate-key flag is tested after the statement.
        cmiTemp5 = connDefault.GetCommand("UPDATE [iPurchaseOrderItem] SET [PurchaseOrderItemQty]=@PurchaseOrderItemQty, [PurchaseOrderItemReceivedQty]=@PurchaseOrderItemReceivedQty, [PurchaseOrderID]=@PurchaseOrderID, [ItemID]=@ItemID  WHERE [PurchaseOrderItemID] = @PurchaseOrderItemID", False)
        'add parameters
        If cmiTemp5.IDbCommand.Parameters.Count = 0 Then
            cmiTemp5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemQty", DbType.Int32))
            cmiTemp5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemReceivedQty", DbType.Int32))
            cmiTemp5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
            cmiTemp5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            cmiTemp5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
        End If
        'get parameters
        cmiTemp5.ErrorMask = cmiTemp5.ErrorMask Or ErrorMask.ForeignKey
        cmiTemp5.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemQty"))
        cmiTemp5.SetParameter(1, rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty"))
        cmiTemp5.SetParameter(2, rowiPurchaseOrderItem("PurchaseOrderID"))
        cmiTemp5.SetParameter(3, rowiPurchaseOrderItem("ItemID"))
        cmiTemp5.SetParameter(4, rowiPurchaseOrderItem("PurchaseOrderItemID"))
        'execute update
        cmiTemp5.ExecuteStmt()
        ' A foreign key failure ends in an exception from CheckIntegrityErrors, so Updated below
        ' is raised only for an update that passed.
        If cmiTemp5.ForeignKeyError Then
            CheckIntegrityErrorsIpurchaseorderitem()
        End If
        OniPurchaseOrderItemUpdated(New iPurchaseOrderItemEventArgs(rowiPurchaseOrderItem, StatementType.Update))
        EndLevelIpurchaseorderitem()
    End Sub

    Private Sub Delete()
        Dim cmiTemp6 As ReadWriteCommand
        ' Gx_mode is forced to Delete so the concurrency check reads the stored row and Updating
        ' handlers see a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIpurchaseorderitem()
        AfterConfirmIpurchaseorderitem()

        cmiTemp6 = connDefault.GetCommand("DELETE FROM [iPurchaseOrderItem]  WHERE [PurchaseOrderItemID] = @PurchaseOrderItemID", False)
        'add parameters
        If cmiTemp6.IDbCommand.Parameters.Count = 0 Then
            cmiTemp6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
        End If
        'get parameters
        cmiTemp6.ErrorMask = cmiTemp6.ErrorMask Or ErrorMask.ForeignKey
        cmiTemp6.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemID"))
        cmiTemp6.ExecuteStmt()
        OniPurchaseOrderItemUpdated(New iPurchaseOrderItemEventArgs(rowiPurchaseOrderItem, StatementType.Delete))
        ' Delete is called on the row held in the field, which for a deleted dataset row is the
        ' clone made in ReadRow.
        rowiPurchaseOrderItem.Delete()
        sMode83 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLevelIpurchaseorderitem()
        Gx_mode = sMode83
    End Sub
    ''' <summary>
    ''' Clears IsModified after each write.
    ''' </summary>
    Private Sub EndLevelIpurchaseorderitem()
        IsModified = 0
    End Sub
    Private Sub ScanByPurchaseOrderItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PurchaseOrderItemID] = @PurchaseOrderItemID"
        ' maxRows >= 0 enables paging. startRow 0 uses TOP maxRows; otherwise ROW_NUMBER numbers
        ' the matches from 1 and BETWEEN startRow+1 AND startRow+maxRows keeps the page, so
        ' startRow 10 with maxRows 5 gives rows 11 to 15. Only these integers enter the SQL text;
        ' the filter value stays a parameter.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString83 & "  FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString83 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderItemID] ) AS DK_PAGENUM   FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString83 & " FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID] "
        End If
        cmiPurchaseOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)
        'set parameters
        If cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderItemID", DbType.Int64))
        End If
        ' The filter value is read from the key column of the shared row, which the calling Fill
        ' method set before loading.
        cmiPurchaseOrderItemSelect6.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderItemID"))
        iPurchaseOrderItemSelect6 = cmiPurchaseOrderItemSelect6.FetchData()
        ' RcdFound83 is cleared so that ScanLoad sets it to 1 only if FetchData left the reader on
        ' a row; LoadData then loops while rows remain.
        RcdFound83 = 0
        ScanLoadIpurchaseorderitem()
        LoadDataIpurchaseorderitem(maxRows)
    End Sub
    ''' <summary>
    ''' Same SQL shape and paging as ScanByPurchaseOrderItemID, filtering on ItemID taken from the
    ''' shared row.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString83 & "  FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString83 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderItemID] ) AS DK_PAGENUM   FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString83 & " FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID] "
        End If
        cmiPurchaseOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)
        'set parameters
        If cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect6.SetParameter(0, rowiPurchaseOrderItem("ItemID"))
        iPurchaseOrderItemSelect6 = cmiPurchaseOrderItemSelect6.FetchData()
        RcdFound83 = 0
        ScanLoadIpurchaseorderitem()
        LoadDataIpurchaseorderitem(maxRows)
    End Sub
    ''' <summary>
    ''' Same SQL shape and paging as ScanByPurchaseOrderItemID, filtering on PurchaseOrderID taken
    ''' from the shared row.
    ''' </summary>
    Private Sub ScanByPurchaseOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString83 & "  FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString83 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderItemID] ) AS DK_PAGENUM   FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString83 & " FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID] "
        End If
        cmiPurchaseOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)
        'set parameters
        If cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPurchaseOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiPurchaseOrderItemSelect6.SetParameter(0, rowiPurchaseOrderItem("PurchaseOrderID"))
        iPurchaseOrderItemSelect6 = cmiPurchaseOrderItemSelect6.FetchData()
        RcdFound83 = 0
        ScanLoadIpurchaseorderitem()
        LoadDataIpurchaseorderitem(maxRows)
    End Sub
    ''' <summary>
    ''' Unfiltered scan of the whole table; with m_WhereString empty the command takes no
    ''' parameters.
    ''' </summary>
    Private Sub ScanStartIpurchaseorderitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString83 & "  FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString83 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PurchaseOrderItemID] ) AS DK_PAGENUM   FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString83 & " FROM [iPurchaseOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PurchaseOrderItemID] "
        End If
        cmiPurchaseOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)
        iPurchaseOrderItemSelect6 = cmiPurchaseOrderItemSelect6.FetchData()
        RcdFound83 = 0
        ScanLoadIpurchaseorderitem()
        LoadDataIpurchaseorderitem(maxRows)
    End Sub
    ''' <summary>
    ''' Advances the shared reader, records in HasMoreRows whether a row was read, and reloads;
    ''' RcdFound83 ends at 0 once the results are exhausted.
    ''' </summary>
    Private Sub ScanNextIpurchaseorderitem()
        cmiPurchaseOrderItemSelect6.HasMoreRows = iPurchaseOrderItemSelect6.Read()
        RcdFound83 = 0
        ScanLoadIpurchaseorderitem()
    End Sub
    ''' <summary>
    ''' Copies the reader's five columns into the shared row by ordinal, matching the column order
    ''' of m_SelectString83; with no current row it leaves the row and RcdFound83 untouched.
    ''' </summary>
    Private Sub ScanLoadIpurchaseorderitem()
        Gx_mode = StatementType.Select
        If cmiPurchaseOrderItemSelect6.HasMoreRows Then
            RcdFound83 = 1
            rowiPurchaseOrderItem("PurchaseOrderItemID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect6, 0)
            rowiPurchaseOrderItem("PurchaseOrderItemQty") = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect6, 1)
            rowiPurchaseOrderItem("PurchaseOrderItemReceivedQty") = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect6, 2)
            rowiPurchaseOrderItem("PurchaseOrderID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect6, 3)
            rowiPurchaseOrderItem("ItemID") = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect6, 4)
        End If
    End Sub
    ''' <summary>
    ''' Closes the shared scan reader; LoadData calls this once each scan is finished.
    ''' </summary>
    Private Sub ScanEndIpurchaseorderitem()
        iPurchaseOrderItemSelect6.Close()
    End Sub
    ''' <summary>
    ''' Each write calls this after the concurrency check and before binding its parameters.
    ''' </summary>
    Private Sub AfterConfirmIpurchaseorderitem()
        OniPurchaseOrderItemUpdating(New iPurchaseOrderItemEventArgs(rowiPurchaseOrderItem, Gx_mode))
    End Sub
    ''' <summary>
    ''' The new row stays detached until AddRow; a fresh row is needed before each Read so the row
    ''' just added to the table is not overwritten.
    ''' </summary>
    Private Sub CreateNewRowIpurchaseorderitem()
        rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow()
    End Sub
    Private Sub LoadChildIpurchaseorderitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIpurchaseorderitem()
        ' BeginLoadData suspends notifications, index upkeep and constraints while rows are added;
        ' EndLoadData restores them and can throw if the loaded rows break a constraint.
        ' EnforceConstraints is saved and put back around the load.
        Dim enforce_constraints As Boolean = iPurchaseOrderItemSet.EnforceConstraints
        iPurchaseOrderItemSet.iPurchaseOrderItem.BeginLoadData()
        ScanStartIpurchaseorderitem(startRow, maxRows)
        iPurchaseOrderItemSet.iPurchaseOrderItem.EndLoadData()
        iPurchaseOrderItemSet.EnforceConstraints = enforce_constraints
    End Sub
    Private Sub LoadDataIpurchaseorderitem(ByVal maxRows As Integer)
        Dim cRows As Integer = 0
        If Not (RcdFound83 = 0) Then
            ScanLoadIpurchaseorderitem()
            ' Stops at the end of the results or after maxRows rows; with a negative maxRows cRows
            ' never equals it, so every row loads. For maxRows 2 and five matches, two rows are
            ' added and the loop ends with cRows = 2.
            Do While Not (RcdFound83 = 0) AndAlso Not (cRows = maxRows)
                cRows = cRows + 1
                LoadRowIpurchaseorderitem()
                CreateNewRowIpurchaseorderitem()
                ScanNextIpurchaseorderitem()
            Loop
        End If
        ' ScanNext leaves RcdFound83 at 0 once the reader is exhausted, so it is set back to 1
        ' when any row was added; FillByPurchaseOrderItemID relies on this value.
        If cRows > 0 Then
            RcdFound83 = 1
        End If
        ScanEndIpurchaseorderitem()
        ' Points the shared row at the table's last row, which can be a row that was already in
        ' the dataset when this load added none.
        If iPurchaseOrderItemSet.iPurchaseOrderItem.Count > 0 Then
            rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem(iPurchaseOrderItemSet.iPurchaseOrderItem.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Same wrapper as LoadChildIpurchaseorderitem but without creating a row: the row already
    ''' holding the key from the caller is the first one filled and added.
    ''' </summary>
    Private Sub LoadByPurchaseOrderItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce_constraints As Boolean = iPurchaseOrderItemSet.EnforceConstraints
        iPurchaseOrderItemSet.iPurchaseOrderItem.BeginLoadData()
        ScanByPurchaseOrderItemID(startRow, maxRows)
        iPurchaseOrderItemSet.iPurchaseOrderItem.EndLoadData()
        iPurchaseOrderItemSet.EnforceConstraints = enforce_constraints
        If iPurchaseOrderItemSet.iPurchaseOrderItem.Count > 0 Then
            rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem(iPurchaseOrderItemSet.iPurchaseOrderItem.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Same wrapper as LoadByPurchaseOrderItemID, driving the PurchaseOrderID scan.
    ''' </summary>
    Private Sub LoadByPurchaseOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce_constraints As Boolean = iPurchaseOrderItemSet.EnforceConstraints
        iPurchaseOrderItemSet.iPurchaseOrderItem.BeginLoadData()
        ScanByPurchaseOrderID(startRow, maxRows)
        iPurchaseOrderItemSet.iPurchaseOrderItem.EndLoadData()
        iPurchaseOrderItemSet.EnforceConstraints = enforce_constraints
        If iPurchaseOrderItemSet.iPurchaseOrderItem.Count > 0 Then
            rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem(iPurchaseOrderItemSet.iPurchaseOrderItem.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Same wrapper as LoadByPurchaseOrderItemID, driving the ItemID scan.
    ''' </summary>
    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce_constraints As Boolean = iPurchaseOrderItemSet.EnforceConstraints
        iPurchaseOrderItemSet.iPurchaseOrderItem.BeginLoadData()
        ScanByItemID(startRow, maxRows)
        iPurchaseOrderItemSet.iPurchaseOrderItem.EndLoadData()
        iPurchaseOrderItemSet.EnforceConstraints = enforce_constraints
        If iPurchaseOrderItemSet.iPurchaseOrderItem.Count > 0 Then
            rowiPurchaseOrderItem = iPurchaseOrderItemSet.iPurchaseOrderItem(iPurchaseOrderItemSet.iPurchaseOrderItem.Count - 1)
        End If
    End Sub
    Private Sub AddRowIpurchaseorderitem()
        ' The row must not already belong to a table; every row reaching here was created by
        ' NewiPurchaseOrderItemRow and not yet added.
        iPurchaseOrderItemSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
    End Sub

    Private Sub OniPurchaseOrderItemUpdated(ByVal e As iPurchaseOrderItemEventArgs)
        ' iPurchaseOrderItemUpdatedEvent is the backing field Visual Basic creates for the event
        ' and is Nothing until a handler is attached.
        If Not (Me.iPurchaseOrderItemUpdatedEvent Is Nothing) Then
            RaiseEvent iPurchaseOrderItemUpdated(Me, e)
        End If
    End Sub

    Private Sub OniPurchaseOrderItemUpdating(ByVal e As iPurchaseOrderItemEventArgs)
        If Not (Me.iPurchaseOrderItemUpdatingEvent Is Nothing) Then
            RaiseEvent iPurchaseOrderItemUpdating(Me, e)
        End If
    End Sub
    '  End of subs for child ipurchaseorderitem
    Protected Sub Cleanup()
        ' Called after each operation that ran InitializeMembers, so the store and its connection
        ' are released between calls.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound83 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each original starts as a distinct new Object that equals no database value, so a
        ' concurrency check run without a prior ReadRow would report a change.
        m__PurchaseOrderItemQtyOriginal = New Object
        m__PurchaseOrderItemReceivedQtyOriginal = New Object
        m__PurchaseOrderIDOriginal = New Object
        m__ItemIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' With no explicit transaction, the adapter joins the one stored in the thread's named
            ' data slot. A transaction assigned through the Transaction property is never replaced
            ' here.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Set after the assignment because the Transaction setter clears this flag.
            Me.daTransactionFromSlot = True
        End If
    End Sub


    ''' <summary>
    ''' Carries the row being written and its statement type; Row is writable, but the adapter keeps
    ''' using its own field and does not read the value back after raising the event.
    ''' </summary>
    Public Class iPurchaseOrderItemEventArgs
        Inherits EventArgs
        ' Handles the result sent by events
        Private m_statementType As StatementType
        Private m_dataRow As iPurchaseOrderItemDataSet.iPurchaseOrderItemRow

        Sub New(ByVal row As iPurchaseOrderItemDataSet.iPurchaseOrderItemRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iPurchaseOrderItemDataSet.iPurchaseOrderItemRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iPurchaseOrderItemDataSet.iPurchaseOrderItemRow)
                m_dataRow = Value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub iPurchaseOrderItemUpdateEventHandler(ByVal sender As Object, ByVal e As iPurchaseOrderItemEventArgs)

    ''' <summary>
    ''' Raised by Fill with a key when no row matches.
    ''' </summary>
    <Serializable()> Public Class iPurchaseOrderItemNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor, so the exception can be rebuilt after crossing a
        ''' serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Raised by CheckIntegrityErrors when the row's PurchaseOrderID has no iPurchaseOrder row.
    ''' </summary>
    <Serializable()> Public Class iPurchaseOrderForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Raised by CheckIntegrityErrors when the row's ItemID has no iItem row.
    ''' </summary>
    <Serializable()> Public Class iItemForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Raised when a foreign key error was reported yet both parent rows exist; unqualified uses
    ''' inside this class resolve to this nested type.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Raised by the concurrency check when the command reports the row as Locked.
    ''' </summary>
    <Serializable()> Public Class iPurchaseOrderItemDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Raised by the concurrency check when the stored row is gone or differs from the originals
    ''' recorded by ReadRow.
    ''' </summary>
    <Serializable()> Public Class iPurchaseOrderItemDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

End Class
