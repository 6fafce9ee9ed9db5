' Maps rows of the iInventoryReceive table between SQL Server and a typed DataSet, and serves both
' the generic IDataAdapter contract and a typed interface. Each public call follows the same
' order: InitializeMembers builds a fresh DataStore, GetReadWriteConnection opens a connection,
' the work runs, and Cleanup disposes the store in a Finally block. Reads build a SELECT that can
' be paged, then walk its reader through ScanLoad/ScanNext/LoadData. Each scanned record is copied
' into the shared cursor row rowiInventoryReceive, which is then added to the table. Update walks
' the changed rows inside one transaction and routes each to insert, update or delete, with an
' UPDLOCK re-read of the row to catch concurrent edits. Updating events fire before each write and
' Updated events after it.
Imports System.Data.Common
Imports System.Globalization
Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Every private field below is per-call working state that InitializeMembers and Initialize reset,
''' so one instance should not serve two calls at once.
''' </summary>
Public Class iInventoryReceiveDataAdapter
    Implements System.Data.IDataAdapter, IiInventoryReceiveDataAdapter
    ''' <summary>
    ''' Typed DataSet being read into or written from; each Fill and Update replaces it with the
    ''' caller's set, so rows land directly in the caller's tables.
    ''' </summary>
    Private iInventoryReceiveSet As iInventoryReceiveDataSet
    ''' <summary>
    ''' Transaction the connection joins; either set by the caller or taken from the thread's named
    ''' data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize may refresh it on
    ''' the next call; False keeps a caller-assigned transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Cursor row shared by all steps: it holds the key for a keyed query, receives each scanned
    ''' record's columns, and in Update is the row being written.
    ''' </summary>
    Private rowiInventoryReceive As iInventoryReceiveDataSet.iInventoryReceiveRow
    ''' <summary>
    ''' Parameter array built lazily by GetFillParameters; only element 0 (InventoryReceiveID) is
    ''' read by the parameterless typed Fill.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Called at the start of each public operation and paired with Cleanup, which disposes the
    ''' DataStore created here.
    ''' </summary>
    Private Sub InitializeMembers()
        iInventoryReceiveSet = New iInventoryReceiveDataSet
        Me.Initialize()
        ' A new DataStore is built per call from the configured connection string and bound to the
        ' transaction slot name that Initialize also reads.
        dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Clearing the slot flag makes Initialize keep this value instead of overwriting it
            ' with the thread slot's transaction.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Passthrough and the setter discards its value, so no column
    ''' mapping is applied.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore and the setter discards its value; the typed tables already
    ''' define the schema.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on every call, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dataTableMapping As New DataTableMappingCollection
            Return dataTableMapping
        End Get
    End Property

    ''' <summary>
    ''' No schema is read from the database; the method returns an array copy of the tables already
    ''' in the DataSet, and schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Reads the key column InventoryReceiveID from the record and delegates to the keyed Fill, so
    ''' a missing record throws iInventoryReceiveNotFoundException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryReceiveDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Me.Fill(dataSet, CLng(dataRecord("InventoryReceiveID")))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, taking the key from a DataRow; CLng fails if the column is
    ''' DBNull.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryReceiveDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CLng(dataRecord("InventoryReceiveID")))
    End Function

    ''' <summary>
    ''' Throws iInventoryReceiveNotFoundException when no record has the key.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryReceiveID As Long) As Integer Implements IiInventoryReceiveDataAdapter.Fill
        ' The result is the growth of the table, not the number of matching rows, since rows
        ' already present are counted before the load.
        Dim rowsBefore As Integer = dataSet.iInventoryReceive.Rows.Count
        If Not FillByInventoryReceiveID(dataSet, inventoryReceiveID) Then
            ' The message comes from the "inex" resource formatted with the localized table name
            ' from the Tables resource.
            Throw New iInventoryReceiveDataAdapter.iInventoryReceiveNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryReceive")))
        End If
        Return dataSet.iInventoryReceive.Rows.Count - rowsBefore
    End Function

    Public Overridable Function Fill(ByVal dataSet As iInventoryReceiveDataSet) As Integer Implements IiInventoryReceiveDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryReceive.Rows.Count
        ' When GetFillParameters was called and its parameter was given a value, e.g. 42, the
        ' value is parsed through its string form and the keyed Fill loads only row 42. Otherwise
        ' all rows are loaded.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not Convert.IsDBNull(fillDataParameters(0).Value) Then
            Return Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' Reinitialising resets the working fields, but the caller's DataSet replaces the
                ' freshly created one on the next line.
                Me.InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iInventoryReceiveSet = DirectCast(dataSet, iInventoryReceiveDataSet)
                ' startRow 0 with maxRows -1 means no TOP and no ROW_NUMBER window, so every row
                ' of the table is read.
                Me.LoadChildIinventoryreceive(0, -1)
                ' Loaded rows become Unchanged, so a later Update does not write them back.
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return dataSet.iInventoryReceive.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Returns True when a row with the key exists, then leaves it as the last row of the table;
    ''' returns False, without throwing, when none matches.
    ''' </summary>
    Public Overridable Function FillByInventoryReceiveID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryReceiveID As Long) As Boolean Implements IiInventoryReceiveDataAdapter.FillByInventoryReceiveID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryReceiveSet = DirectCast(dataSet, iInventoryReceiveDataSet)
        ' The new row is not added to the table; it only carries the key that
        ' ScanByInventoryReceiveID binds as the query parameter.
        rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive.NewiInventoryReceiveRow
        rowiInventoryReceive.InventoryReceiveID = inventoryReceiveID
        Try
            Me.LoadByInventoryReceiveID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        ' RcdFound113 is still readable after Cleanup because Cleanup disposes only the DataStore,
        ' not the adapter's fields.
        If (RcdFound113 = 0) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads every receive row for one tracking ID, ordered by InventoryReceiveID. The return value
    ''' is 0 whatever the number of rows loaded.
    ''' </summary>
    Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryReceiveDataAdapter.FillByInventoryItemTrackingID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryReceiveSet = DirectCast(dataSet, iInventoryReceiveDataSet)
        rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive.NewiInventoryReceiveRow
        ' The unattached seed row carries the tracking ID to the query parameter in
        ' ScanByInventoryItemTrackingID.
        rowiInventoryReceive.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            Me.LoadByInventoryItemTrackingID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Pages the rows for a tracking ID: startRow is zero-based and maxRows is the page size, so
    ''' startRow 20 and maxRows 10 load the 21st to 30th rows in key order. The return value is 0.
    ''' </summary>
    Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryReceiveDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryReceiveDataAdapter.FillPageByInventoryItemTrackingID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryReceiveSet = DirectCast(dataSet, iInventoryReceiveDataSet)
        rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive.NewiInventoryReceiveRow
        rowiInventoryReceive.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            Me.LoadByInventoryItemTrackingID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts rows for a tracking ID without loading them; the Finally disposes the store even when
    ''' the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryReceiveDataAdapter.GetRecordCountByInventoryItemTrackingID
        Try
            Me.InitializeMembers()
            Return Me.GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the count read uncommitted rows, so it can differ from what a later Fill
        ' returns.
        cmiInventoryReceiveSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryReceive] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
        If (cmiInventoryReceiveSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiInventoryReceiveSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryReceiveSelect1.SetParameter(0, inventoryItemTrackingID)
        iInventoryReceiveSelect1 = cmiInventoryReceiveSelect1.FetchData()
        ' A NULL scalar is turned into 0 rather than raising a cast error.
        If iInventoryReceiveSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryReceiveSelect1.GetInt32(0)
        End If
        iInventoryReceiveSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' For the typed DataSet the typed Fill is used directly; any other DataSet is filled through a
    ''' temporary typed set and merged.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryReceiveDataAdapter.Fill
        iInventoryReceiveSet = TryCast(dataSet, iInventoryReceiveDataSet)
        If (Not (iInventoryReceiveSet) Is Nothing) Then
            Return Me.Fill(iInventoryReceiveSet)
        Else
            iInventoryReceiveSet = New iInventoryReceiveDataSet
            Me.Fill(iInventoryReceiveSet)
            ' Merge copies the rows into the caller's set by matching table and column names; the
            ' return is the temporary set's row count, not the growth of the caller's table.
            dataSet.Merge(iInventoryReceiveSet)
            Return iInventoryReceiveSet.iInventoryReceive.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same windowing as FillPageByInventoryItemTrackingID over the whole table. maxRows -1 loads
    ''' everything from startRow 0, and the result is always 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryReceiveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryReceiveDataAdapter.FillPage
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryReceiveSet = DirectCast(dataSet, iInventoryReceiveDataSet)
        Try
            Me.LoadChildIinventoryreceive(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Total rows in iInventoryReceive, read with NOLOCK like the tracking-ID count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryReceiveDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return Me.GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiInventoryReceiveSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryReceive] WITH (NOLOCK) ", False)
        iInventoryReceiveSelect2 = cmiInventoryReceiveSelect2.FetchData()
        If iInventoryReceiveSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryReceiveSelect2.GetInt32(0)
        End If
        iInventoryReceiveSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' The same array is returned on every call, so a caller can set element 0's Value and then
    ''' call Fill(dataSet) to load that single record.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            ' The parameter object comes from the SqlClient provider factory, matching the
            ' provider given to the DataStore.
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim InventoryReceiveIDParam As DbParameter = dbProviderFactory.CreateParameter
            InventoryReceiveIDParam.ParameterName = "InventoryReceiveID"
            InventoryReceiveIDParam.DbType = DbType.Int64


            Me.fillDataParameters = New DbParameter() {InventoryReceiveIDParam}

        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row of the typed set in one transaction and then accepts changes; the
    ''' result is always 0. A DataSet that is not the typed set raises ArgumentException with
    ''' nothing written.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryReceiveDataAdapter.Update
        Me.InitializeMembers()
        iInventoryReceiveSet = TryCast(dataSet, iInventoryReceiveDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (iInventoryReceiveSet Is Nothing) Then
            Try
                ' All row writes share this transaction, so a failure on any row undoes the
                ' earlier rows of the same call.
                connDefault.BeginTransaction()
                For Each iInventoryReceiveRow As iInventoryReceiveDataSet.iInventoryReceiveRow In iInventoryReceiveSet.iInventoryReceive
                    rowiInventoryReceive = iInventoryReceiveRow
                    ' Unchanged rows are skipped. For the others, ReadRowIinventoryreceive must
                    ' run first because it sets Gx_mode, captures the original values and sets
                    ' _Gxremove.
                    If Helpers.IsRowChanged(rowiInventoryReceive) Then
                        Me.ReadRowIinventoryreceive()
                        ' Added rows are checked before _Gxremove; a deleted row is written
                        ' through Delete against a clone of its original values.
                        If (rowiInventoryReceive.RowState = DataRowState.Added) Then
                            Me.InsertIinventoryreceive()
                        ElseIf _Gxremove Then
                            Me.Delete()
                        Else
                            Me.UpdateIinventoryreceive()
                        End If
                    End If
                Next
                ' AcceptChanges runs only after a successful commit, so after a rollback the rows
                ' keep their pending state and the call can be retried.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' Any exception, including the concurrency, lock and key exceptions raised below,
                ' rolls back all writes of this call before it is re-raised.
                connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            ' The store is disposed before throwing, since this branch is outside the Try block.
            Me.Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Appends the current cursor row to the table; called once per scanned record by
    ''' LoadDataIinventoryreceive.
    ''' </summary>
    Private Sub LoadRowIinventoryreceive()
        Me.AddRowIinventoryreceive()
    End Sub

    ''' <summary>
    ''' Prepares the cursor row for writing: mode from the row state, a normalised date, the
    ''' original column values used by the concurrency check, and the delete flag.
    ''' </summary>
    Private Sub ReadRowIinventoryreceive()

        Gx_mode = Mode.FromRowState(rowiInventoryReceive.RowState)
        If Not (rowiInventoryReceive.RowState = DataRowState.Deleted) Then
            ' Deleted rows have no current version to write, so only live rows get the date
            ' normalised by DateTimeUtil before it is sent.
            rowiInventoryReceive("InventoryReceiveDate") = DateTimeUtil.ResetMillisecondsObject(rowiInventoryReceive("InventoryReceiveDate"))
        End If
        ' For modified and deleted rows the Original version is what the database should still
        ' hold. Added rows have no Original version, so their current values fill the same fields.
        If Not (rowiInventoryReceive.RowState = DataRowState.Added) Then
            m__InventoryReceiveDateOriginal = rowiInventoryReceive("InventoryReceiveDate", DataRowVersion.Original)
            m__InventoryReceiveUserNameOriginal = rowiInventoryReceive("InventoryReceiveUserName", DataRowVersion.Original)
            m__InventoryReceiveQuantityOriginal = rowiInventoryReceive("InventoryReceiveQuantity", DataRowVersion.Original)
            m__InventoryReceivePONumberOriginal = rowiInventoryReceive("InventoryReceivePONumber", DataRowVersion.Original)
            m__InventoryReceiveSupplierOriginal = rowiInventoryReceive("InventoryReceiveSupplier", DataRowVersion.Original)
            m__InventoryReceiveCustomerOriginal = rowiInventoryReceive("InventoryReceiveCustomer", DataRowVersion.Original)
            m__InventoryReceiveNoteOriginal = rowiInventoryReceive("InventoryReceiveNote", DataRowVersion.Original)
            m__InventoryItemTrackingIDOriginal = rowiInventoryReceive("InventoryItemTrackingID", DataRowVersion.Original)
        Else
            m__InventoryReceiveDateOriginal = rowiInventoryReceive("InventoryReceiveDate")
            m__InventoryReceiveUserNameOriginal = rowiInventoryReceive("InventoryReceiveUserName")
            m__InventoryReceiveQuantityOriginal = rowiInventoryReceive("InventoryReceiveQuantity")
            m__InventoryReceivePONumberOriginal = rowiInventoryReceive("InventoryReceivePONumber")
            m__InventoryReceiveSupplierOriginal = rowiInventoryReceive("InventoryReceiveSupplier")
            m__InventoryReceiveCustomerOriginal = rowiInventoryReceive("InventoryReceiveCustomer")
            m__InventoryReceiveNoteOriginal = rowiInventoryReceive("InventoryReceiveNote")
            m__InventoryItemTrackingIDOriginal = rowiInventoryReceive("InventoryItemTrackingID")
        End If
        ' A deleted row's fields can no longer be read, so the cursor is switched to a detached
        ' clone of its original values; Delete reads the key and removes that clone.
        _Gxremove = (rowiInventoryReceive.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowiInventoryReceive = DirectCast(DataSetUtil.CloneOriginalDataRow(rowiInventoryReceive), iInventoryReceiveDataSet.iInventoryReceiveRow)
        End If
    End Sub

    ''' <summary>
    ''' Called only after the database reported a foreign-key error. A missing parent
    ''' iInventoryItemTracking row raises iInventoryItemTrackingForeignKeyNotFoundException; if the
    ''' parent exists, the generic ForeignKeyNotFoundException with the "refinterror" message is
    ''' raised. Either way the method ends by throwing.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIinventoryreceive()

        Dim cmiInventoryReceiveCheckFkIntegrity1 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
        If cmiInventoryReceiveCheckFkIntegrity1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceiveCheckFkIntegrity1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' The tracking ID is taken from the row that failed to insert or update.
        cmiInventoryReceiveCheckFkIntegrity1.SetParameter(0, rowiInventoryReceive("InventoryItemTrackingID"))
        Dim iInventoryReceiveCheckFkIntegrity1 As System.Data.IDataReader = cmiInventoryReceiveCheckFkIntegrity1.FetchData()
        If Not cmiInventoryReceiveCheckFkIntegrity1.HasMoreRows Then
            iInventoryReceiveCheckFkIntegrity1.Close()
            Throw New iInventoryReceiveDataAdapter.iInventoryItemTrackingForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
        End If
        iInventoryReceiveCheckFkIntegrity1.Close()
        Throw New iInventoryReceiveDataAdapter.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by the cursor row's InventoryReceiveID into that same row and sets RcdFound113
    ''' to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmiInventoryReceive As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryReceiveID], [InventoryReceiveDate], [InventoryReceiveUserName], [InventoryReceiveQuantity], [InventoryReceivePONumber], [InventoryReceiveSupplier], [InventoryReceiveCustomer], [InventoryReceiveNote], [InventoryItemTrackingID] FROM [iInventoryReceive] WITH (NOLOCK) WHERE [InventoryReceiveID] = @InventoryReceiveID ", False)
        If cmiInventoryReceive.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
        End If
        cmiInventoryReceive.SetParameter(0, rowiInventoryReceive("InventoryReceiveID"))
        Dim iInventoryReceive1 As IDataReader = cmiInventoryReceive.FetchData()
        If cmiInventoryReceive.HasMoreRows Then
            RcdFound113 = 1
            rowiInventoryReceive("InventoryReceiveID") = dsDefault.Db.GetInt64(iInventoryReceive1, 0)
            rowiInventoryReceive("InventoryReceiveDate") = dsDefault.Db.GetDateTime(iInventoryReceive1, 1)
            rowiInventoryReceive("InventoryReceiveUserName") = dsDefault.Db.GetString(iInventoryReceive1, 2)
            rowiInventoryReceive("InventoryReceiveQuantity") = dsDefault.Db.GetInt32(iInventoryReceive1, 3)
            rowiInventoryReceive("InventoryReceivePONumber") = dsDefault.Db.GetString(iInventoryReceive1, 4)
            rowiInventoryReceive("InventoryReceiveSupplier") = dsDefault.Db.GetString(iInventoryReceive1, 5)
            rowiInventoryReceive("InventoryReceiveCustomer") = dsDefault.Db.GetString(iInventoryReceive1, 6)
            rowiInventoryReceive("InventoryReceiveNote") = dsDefault.Db.GetString(iInventoryReceive1, 7)
            rowiInventoryReceive("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iInventoryReceive1, 8)
            sMode113 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode113
        Else
            RcdFound113 = 0
        End If
        iInventoryReceive1.Close()
    End Sub

    ''' <summary>
    ''' For updates and deletes, re-reads the row and compares it with the values captured in
    ''' ReadRowIinventoryreceive. It throws iInventoryReceiveDataLockedException if the row is
    ''' locked, and iInventoryReceiveDataChangedException if the row is gone or any column differs.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIinventoryreceive()
        If Not (Gx_mode = StatementType.Insert) Then

            ' UPDLOCK keeps the row locked within the open transaction, so it cannot change
            ' between this comparison and the UPDATE or DELETE that follows.
            Dim cmiInventoryReceiveProtect1 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryReceiveID], [InventoryReceiveDate], [InventoryReceiveUserName], [InventoryReceiveQuantity], [InventoryReceivePONumber], [InventoryReceiveSupplier], [InventoryReceiveCustomer], [InventoryReceiveNote], [InventoryItemTrackingID] FROM [iInventoryReceive] WITH (UPDLOCK) WHERE [InventoryReceiveID] = @InventoryReceiveID ", False)
            If cmiInventoryReceiveProtect1.IDbCommand.Parameters.Count = 0 Then
                cmiInventoryReceiveProtect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
            End If
            cmiInventoryReceiveProtect1.SetParameter(0, rowiInventoryReceive("InventoryReceiveID"))
            Dim iInventoryReceiveProtect1 As System.Data.IDataReader = cmiInventoryReceiveProtect1.FetchData()
            ' The lock state is reported by the ReadWriteCommand after fetching; the reader is
            ' closed before throwing so the connection can be reused for the rollback.
            If cmiInventoryReceiveProtect1.Locked Then
                iInventoryReceiveProtect1.Close()
                Throw New iInventoryReceiveDataAdapter.iInventoryReceiveDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryReceive")))
            End If
            _Condition = False
            ' If no row came back, HasMoreRows is False and OrElse stops before any column is
            ' read. Columns 1 to 5 are compared here, and the result is stored in _Condition.
            If Not cmiInventoryReceiveProtect1.HasMoreRows OrElse Not DateTimeUtil.ObjectDateTimeEquals(m__InventoryReceiveDateOriginal, dsDefault.Db.GetDateTime(iInventoryReceiveProtect1, 1)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryReceiveUserNameOriginal, dsDefault.Db.GetString(iInventoryReceiveProtect1, 2)) OrElse Not m__InventoryReceiveQuantityOriginal.Equals(dsDefault.Db.GetInt32(iInventoryReceiveProtect1, 3)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryReceivePONumberOriginal, dsDefault.Db.GetString(iInventoryReceiveProtect1, 4)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryReceiveSupplierOriginal, dsDefault.Db.GetString(iInventoryReceiveProtect1, 5)) Then
                _Condition = True
            End If
            ' Columns 6 to 8 finish the comparison. For example, another user changing the
            ' quantity from 5 to 7 after this row was loaded makes the Equals test fail, and the
            ' whole Update call is rolled back.
            If _Condition OrElse Not StringUtil.ObjectStringEquals(m__InventoryReceiveCustomerOriginal, dsDefault.Db.GetString(iInventoryReceiveProtect1, 6)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryReceiveNoteOriginal, dsDefault.Db.GetString(iInventoryReceiveProtect1, 7)) OrElse Not m__InventoryItemTrackingIDOriginal.Equals(dsDefault.Db.GetInt64(iInventoryReceiveProtect1, 8)) Then
                iInventoryReceiveProtect1.Close()
                Throw New iInventoryReceiveDataAdapter.iInventoryReceiveDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryReceive")))
            End If
            iInventoryReceiveProtect1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Raises Updating, inserts the row, copies the generated key back into the row, maps database
    ''' key errors to exceptions, then raises Updated.
    ''' </summary>
    Private Sub InsertIinventoryreceive()
        ' The check exits at once when Gx_mode is Insert, since a new row has no stored version to
        ' compare.
        Me.CheckOptimisticConcurrencyIinventoryreceive()
        Me.AfterConfirmIinventoryreceive()

        ' SCOPE_IDENTITY returns the identity value generated by this INSERT in the same batch, so
        ' the new key is read through the same reader.
        Dim cmiInventoryReceive As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iInventoryReceive] ([InventoryReceiveDate], [InventoryReceiveUserName], [InventoryReceiveQuantity], [InventoryReceivePONumber], [InventoryReceiveSupplier], [InventoryReceiveCustomer], [InventoryReceiveNote], [InventoryItemTrackingID]) VALUES (@InventoryReceiveDate, @InventoryReceiveUserName, @InventoryReceiveQuantity, @InventoryReceivePONumber, @InventoryReceiveSupplier, @InventoryReceiveCustomer, @InventoryReceiveNote, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)
        If cmiInventoryReceive.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveDate", DbType.DateTime))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveUserName", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveQuantity", DbType.Int32))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceivePONumber", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveSupplier", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveCustomer", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveNote", DbType.String, 500))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' With these mask bits set, the foreign-key and duplicate-key outcomes are read from the
        ' command's flags after execution, as the checks below do.
        cmiInventoryReceive.ErrorMask = cmiInventoryReceive.ErrorMask Or ErrorMask.ForeignKeyError
        cmiInventoryReceive.ErrorMask = cmiInventoryReceive.ErrorMask Or ErrorMask.DupKey
        cmiInventoryReceive.SetParameterDateTimeObject(0, rowiInventoryReceive("InventoryReceiveDate"))
        cmiInventoryReceive.SetParameter(1, rowiInventoryReceive("InventoryReceiveUserName"))
        cmiInventoryReceive.SetParameter(2, rowiInventoryReceive("InventoryReceiveQuantity"))
        cmiInventoryReceive.SetParameter(3, rowiInventoryReceive("InventoryReceivePONumber"))
        cmiInventoryReceive.SetParameter(4, rowiInventoryReceive("InventoryReceiveSupplier"))
        cmiInventoryReceive.SetParameter(5, rowiInventoryReceive("InventoryReceiveCustomer"))
        cmiInventoryReceive.SetParameter(6, rowiInventoryReceive("InventoryReceiveNote"))
        cmiInventoryReceive.SetParameter(7, rowiInventoryReceive("InventoryItemTrackingID"))
        Dim iInventoryReceive As System.Data.IDataReader = cmiInventoryReceive.FetchData()
        If Not cmiInventoryReceive.ForeignKeyError AndAlso Not cmiInventoryReceive.DupKey Then

            ' The identity arrives as a decimal; Convert.ToInt64 turns it into the Long key, e.g.
            ' 1001D becomes 1001, so the dataset row gets its database key before AcceptChanges.
            rowiInventoryReceive.InventoryReceiveID = Convert.ToInt64(iInventoryReceive.GetDecimal(0))
        End If
        iInventoryReceive.Close()
        ' On a foreign-key error, CheckIntegrityErrorsIinventoryreceive always throws, so the
        ' duplicate-key test and the Updated event are reached only without that error.
        If cmiInventoryReceive.ForeignKeyError Then
            Me.CheckIntegrityErrorsIinventoryreceive()
        End If
        If cmiInventoryReceive.DupKey Then
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iInventoryReceive")))
        End If
        Me.OniInventoryReceiveUpdated(New iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs(rowiInventoryReceive, StatementType.Insert))
        Me.EndLevelIinventoryreceive()
    End Sub

    ''' <summary>
    ''' Writes all non-key columns by primary key after the concurrency check has confirmed that the
    ''' stored row still matches the original values.
    ''' </summary>
    Private Sub UpdateIinventoryreceive()
        Me.CheckOptimisticConcurrencyIinventoryreceive()
        Me.AfterConfirmIinventoryreceive()

        Dim cmiInventoryReceive As ReadWriteCommand = connDefault.GetCommand("UPDATE [iInventoryReceive] SET [InventoryReceiveDate]=@InventoryReceiveDate, [InventoryReceiveUserName]=@InventoryReceiveUserName, [InventoryReceiveQuantity]=@InventoryReceiveQuantity, [InventoryReceivePONumber]=@InventoryReceivePONumber, [InventoryReceiveSupplier]=@InventoryReceiveSupplier, [InventoryReceiveCustomer]=@InventoryReceiveCustomer, [InventoryReceiveNote]=@InventoryReceiveNote, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [InventoryReceiveID] = @InventoryReceiveID", False)

        If cmiInventoryReceive.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveDate", DbType.DateTime))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveUserName", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveQuantity", DbType.Int32))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceivePONumber", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveSupplier", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveCustomer", DbType.String, 50))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveNote", DbType.String, 500))
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
            ' The key parameter is added last because it fills the WHERE clause and is bound at
            ' index 8.
            cmiInventoryReceive.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
        End If
        cmiInventoryReceive.ErrorMask = cmiInventoryReceive.ErrorMask Or ErrorMask.ForeignKeyError
        cmiInventoryReceive.SetParameterDateTimeObject(0, rowiInventoryReceive("InventoryReceiveDate"))
        cmiInventoryReceive.SetParameter(1, rowiInventoryReceive("InventoryReceiveUserName"))
        cmiInventoryReceive.SetParameter(2, rowiInventoryReceive("InventoryReceiveQuantity"))
        cmiInventoryReceive.SetParameter(3, rowiInventoryReceive("InventoryReceivePONumber"))
        cmiInventoryReceive.SetParameter(4, rowiInventoryReceive("InventoryReceiveSupplier"))
        cmiInventoryReceive.SetParameter(5, rowiInventoryReceive("InventoryReceiveCustomer"))
        cmiInventoryReceive.SetParameter(6, rowiInventoryReceive("InventoryReceiveNote"))
        cmiInventoryReceive.SetParameter(7, rowiInventoryReceive("InventoryItemTrackingID"))
        cmiInventoryReceive.SetParameter(8, rowiInventoryReceive("InventoryReceiveID"))
        ' Only the foreign-key flag is checked after execution; no row count is read.
        cmiInventoryReceive.ExecuteStmt()
        If cmiInventoryReceive.ForeignKeyError Then
            Me.CheckIntegrityErrorsIinventoryreceive()
        End If
        Me.OniInventoryReceiveUpdated(New iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs(rowiInventoryReceive, StatementType.Update))
        Me.EndLevelIinventoryreceive()
    End Sub

    ''' <summary>
    ''' Deletes by primary key after the concurrency check; the Updated event receives the detached
    ''' clone made in ReadRowIinventoryreceive.
    ''' </summary>
    Private Sub Delete()
        ' Gx_mode is set explicitly so the concurrency check, which is skipped only for Insert,
        ' runs for this row.
        Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyIinventoryreceive()
        Me.AfterConfirmIinventoryreceive()

        Dim cmiInventoryReceiveDelete1 As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iInventoryReceive]  WHERE [InventoryReceiveID] = @InventoryReceiveID", False)
        If cmiInventoryReceiveDelete1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceiveDelete1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
        End If
        cmiInventoryReceiveDelete1.ErrorMask = cmiInventoryReceiveDelete1.ErrorMask Or ErrorMask.ForeignKeyError
        cmiInventoryReceiveDelete1.SetParameter(0, rowiInventoryReceive("InventoryReceiveID"))
        cmiInventoryReceiveDelete1.ExecuteStmt()
        Me.OniInventoryReceiveUpdated(New iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs(rowiInventoryReceive, StatementType.Delete))
        ' Marks the detached clone as deleted; the dataset's own deleted row is settled by
        ' AcceptChanges after commit.
        rowiInventoryReceive.Delete()
        ' Gx_mode is saved and restored around EndLevelIinventoryreceive, so the mode seen after
        ' this call is the one set before it.
        sMode113 = Gx_mode
        Gx_mode = StatementType.Delete
        Me.EndLevelIinventoryreceive()
        Gx_mode = sMode113
    End Sub

    ''' <summary>
    ''' Resets the modified counter after each row write; nothing else happens at this level.
    ''' </summary>
    Private Sub EndLevelIinventoryreceive()

        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds and runs the key lookup with the same paging forms as the other scans, then loads the
    ''' results. The parameter is taken from the seed row set by FillByInventoryReceiveID.
    ''' </summary>
    Private Sub ScanByInventoryReceiveID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryReceiveID] = @InventoryReceiveID"
        ' maxRows -1 selects the unpaged query. maxRows 10 with startRow 0 gives TOP 10. startRow
        ' 20 with maxRows 10 wraps the query in ROW_NUMBER and keeps DK_PAGENUM 21 to 30.
        If maxRows >= 0 Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString113 & "  FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID]"
            Else
                ' The extra DK_PAGENUM column comes after the nine selected columns, so the reads
                ' by index 0 to 8 in ScanLoadIinventoryreceive are unaffected.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString113 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryReceiveID] ) AS DK_PAGENUM   FROM [iInventoryReceive] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString113 & " FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID] "
        End If
        cmiInventoryReceiveSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryReceiveSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceiveSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReceiveID", DbType.Int64))
        End If
        cmiInventoryReceiveSelect5.SetParameter(0, rowiInventoryReceive("InventoryReceiveID"))
        iInventoryReceiveSelect5 = cmiInventoryReceiveSelect5.FetchData()
        ' RcdFound113 is reset before ScanLoadIinventoryreceive, so it reflects only whether this
        ' reader returned a first row.
        RcdFound113 = 0
        ScanLoadIinventoryreceive()
        LoadDataIinventoryreceive(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as ScanByInventoryReceiveID, filtered on InventoryItemTrackingID and still
    ''' ordered by InventoryReceiveID so page boundaries stay stable.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
        If maxRows >= 0 Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString113 & "  FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString113 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryReceiveID] ) AS DK_PAGENUM   FROM [iInventoryReceive] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString113 & " FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID] "
        End If
        cmiInventoryReceiveSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryReceiveSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryReceiveSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryReceiveSelect5.SetParameter(0, rowiInventoryReceive("InventoryItemTrackingID"))
        iInventoryReceiveSelect5 = cmiInventoryReceiveSelect5.FetchData()
        RcdFound113 = 0
        ScanLoadIinventoryreceive()
        LoadDataIinventoryreceive(maxRows)
    End Sub
    ''' <summary>
    ''' The unfiltered scan used by Fill and FillPage; with m_WhereString empty it runs without
    ''' parameters.
    ''' </summary>
    Private Sub ScanStartIinventoryreceive(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString113 & "  FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString113 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryReceiveID] ) AS DK_PAGENUM   FROM [iInventoryReceive] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString113 & " FROM [iInventoryReceive] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryReceiveID] "
        End If
        cmiInventoryReceiveSelect5 = connDefault.GetCommand(scmdbuf, False)
        iInventoryReceiveSelect5 = cmiInventoryReceiveSelect5.FetchData()
        RcdFound113 = 0
        ScanLoadIinventoryreceive()
        LoadDataIinventoryreceive(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader and records in the command whether a row is now current, which
    ''' ScanLoadIinventoryreceive reads.
    ''' </summary>
    Private Sub ScanNextIinventoryreceive()
        cmiInventoryReceiveSelect5.HasMoreRows = iInventoryReceiveSelect5.Read()
        RcdFound113 = 0
        ScanLoadIinventoryreceive()
    End Sub

    ''' <summary>
    ''' Copies the reader's current record into the cursor row and sets RcdFound113 to 1; when no
    ''' row is current it leaves the row untouched and RcdFound113 stays 0.
    ''' </summary>
    Private Sub ScanLoadIinventoryreceive()
        Gx_mode = StatementType.Select
        If cmiInventoryReceiveSelect5.HasMoreRows Then
            RcdFound113 = 1
            rowiInventoryReceive("InventoryReceiveID") = dsDefault.Db.GetInt64(iInventoryReceiveSelect5, 0)
            rowiInventoryReceive("InventoryReceiveDate") = dsDefault.Db.GetDateTime(iInventoryReceiveSelect5, 1)
            rowiInventoryReceive("InventoryReceiveUserName") = dsDefault.Db.GetString(iInventoryReceiveSelect5, 2)
            rowiInventoryReceive("InventoryReceiveQuantity") = dsDefault.Db.GetInt32(iInventoryReceiveSelect5, 3)
            rowiInventoryReceive("InventoryReceivePONumber") = dsDefault.Db.GetString(iInventoryReceiveSelect5, 4)
            rowiInventoryReceive("InventoryReceiveSupplier") = dsDefault.Db.GetString(iInventoryReceiveSelect5, 5)
            rowiInventoryReceive("InventoryReceiveCustomer") = dsDefault.Db.GetString(iInventoryReceiveSelect5, 6)
            rowiInventoryReceive("InventoryReceiveNote") = dsDefault.Db.GetString(iInventoryReceiveSelect5, 7)
            rowiInventoryReceive("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iInventoryReceiveSelect5, 8)
        End If
    End Sub
    ''' <summary>
    ''' Closes the shared scan reader once loading ends.
    ''' </summary>
    Private Sub ScanEndIinventoryreceive()
        iInventoryReceiveSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raises Updating with the current row and Gx_mode before any SQL is sent for that row, so
    ''' handlers see or adjust the values about to be written.
    ''' </summary>
    Private Sub AfterConfirmIinventoryreceive()
        Me.OniInventoryReceiveUpdating(New iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs(rowiInventoryReceive, Gx_mode))
    End Sub

    ''' <summary>
    ''' Gives the scan a fresh detached row, so the row just added to the table is not overwritten
    ''' by the next record.
    ''' </summary>
    Private Sub CreateNewRowIinventoryreceive()
        rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive.NewiInventoryReceiveRow
    End Sub

    ''' <summary>
    ''' Loads rows into the table with load mode on and restores EnforceConstraints afterwards.
    ''' BeginLoadData turns off notifications, index upkeep and constraints while rows are added,
    ''' and EndLoadData turns them back on.
    ''' </summary>
    Private Sub LoadChildIinventoryreceive(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowIinventoryreceive()
        Dim iInventoryreceiveEnforceConstraints113 As Boolean = iInventoryReceiveSet.EnforceConstraints
        iInventoryReceiveSet.iInventoryReceive.BeginLoadData()
        Me.ScanStartIinventoryreceive(startRow, maxRows)
        iInventoryReceiveSet.iInventoryReceive.EndLoadData()
        iInventoryReceiveSet.EnforceConstraints = iInventoryreceiveEnforceConstraints113
    End Sub

    ''' <summary>
    ''' Adds each scanned row until the reader is empty or maxRows rows have been added. With
    ''' maxRows 3 and 5 matching records, records 1 to 3 are added and the loop stops at iteration
    ''' 3. With maxRows -1, iteration never equals maxRows, so all 5 are added.
    ''' </summary>
    Private Sub LoadDataIinventoryreceive(ByVal maxRows As Integer)
        Dim iteration As Integer = 0
        If (Not (RcdFound113 = 0)) Then
            ' Reloads the first record into the cursor row, which the calling scan already did, so
            ' the first row added holds the first record.
            Me.ScanLoadIinventoryreceive()
            ' The fresh row created after the last record stays detached once the reader ends, so
            ' only real records reach the table.
            Do While (RcdFound113 <> 0 AndAlso Not iteration = maxRows)
                iteration = iteration + 1
                Me.LoadRowIinventoryreceive()
                Me.CreateNewRowIinventoryreceive()
                Me.ScanNextIinventoryreceive()
            Loop
        End If
        If (iteration > 0) Then
            RcdFound113 = 1
        End If
        Me.ScanEndIinventoryreceive()

        ' Leaves the cursor on the table's last row, which may be a row that was there before this
        ' load if nothing new was added.
        If iInventoryReceiveSet.iInventoryReceive.Count > 0 Then
            rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive(iInventoryReceiveSet.iInventoryReceive.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load-mode wrapping as LoadChildIinventoryreceive, but it does not create a new row
    ''' first, so the seed row with the key becomes the first row filled.
    ''' </summary>
    Private Sub LoadByInventoryReceiveID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim iInventoryreceiveEnforceConstraints113 As Boolean = iInventoryReceiveSet.EnforceConstraints
        iInventoryReceiveSet.iInventoryReceive.BeginLoadData()
        Me.ScanByInventoryReceiveID(startRow, maxRows)
        iInventoryReceiveSet.iInventoryReceive.EndLoadData()
        iInventoryReceiveSet.EnforceConstraints = iInventoryreceiveEnforceConstraints113

        If iInventoryReceiveSet.iInventoryReceive.Count > 0 Then
            rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive(iInventoryReceiveSet.iInventoryReceive.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same as LoadByInventoryReceiveID, using the tracking-ID seed row as the first row to fill.
    ''' </summary>
    Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim iInventoryreceiveEnforceConstraints113 As Boolean = iInventoryReceiveSet.EnforceConstraints
        iInventoryReceiveSet.iInventoryReceive.BeginLoadData()
        Me.ScanByInventoryItemTrackingID(startRow, maxRows)
        iInventoryReceiveSet.iInventoryReceive.EndLoadData()
        iInventoryReceiveSet.EnforceConstraints = iInventoryreceiveEnforceConstraints113

        If iInventoryReceiveSet.iInventoryReceive.Count > 0 Then
            rowiInventoryReceive = iInventoryReceiveSet.iInventoryReceive(iInventoryReceiveSet.iInventoryReceive.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds the cursor row to the typed table; the row must come from NewiInventoryReceiveRow and
    ''' be detached, which CreateNewRowIinventoryreceive ensures.
    ''' </summary>
    Private Sub AddRowIinventoryreceive()
        iInventoryReceiveSet.iInventoryReceive.AddiInventoryReceiveRow(rowiInventoryReceive)
    End Sub
    ''' <summary>
    ''' Raised after each insert, update or delete inside Update, before the transaction commits.
    ''' </summary>
    Public Event iInventoryReceiveUpdated As iInventoryReceiveUpdateEventHandler
    Private Sub OniInventoryReceiveUpdated(ByVal e As iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs)
        If Not iInventoryReceiveUpdatedEvent Is Nothing Then
            RaiseEvent iInventoryReceiveUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each row write inside Update; an exception thrown by a handler rolls back the
    ''' whole call.
    ''' </summary>
    Public Event iInventoryReceiveUpdating As iInventoryReceiveUpdateEventHandler
    Private Sub OniInventoryReceiveUpdating(ByVal e As iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs)
        If Not iInventoryReceiveUpdatingEvent Is Nothing Then
            RaiseEvent iInventoryReceiveUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers; each public operation calls it once, in
    ''' a Finally block or before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call state and loads the two resource managers: the shared message resources
    ''' and the "Tables" resource holding localized table names for error messages.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound113 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each original-value field starts as a plain Object, which equals no column value, until
        ' ReadRowIinventoryreceive fills it.
        m__InventoryReceiveDateOriginal = New Object
        m__InventoryReceiveUserNameOriginal = New Object
        m__InventoryReceiveQuantityOriginal = New Object
        m__InventoryReceivePONumberOriginal = New Object
        m__InventoryReceiveSupplierOriginal = New Object
        m__InventoryReceiveCustomerOriginal = New Object
        m__InventoryReceiveNoteOriginal = New Object

        m__InventoryItemTrackingIDOriginal = New Object
        _Condition = False

        IsModified = 0
        m_WhereString = ""
        ' A transaction set explicitly is kept. Otherwise the one stored in the thread's named
        ' data slot is used, so calls on the same thread join it.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub
    ''' <summary>
    ''' Event data for Updating and Updated: the row being written and whether it is an Insert,
    ''' Update or Delete.
    ''' </summary>
    Public Class iInventoryReceiveEventArgs
        Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As iInventoryReceiveDataSet.iInventoryReceiveRow

        Public Sub New(ByVal row As iInventoryReceiveDataSet.iInventoryReceiveRow, ByVal statementType As StatementType)
            MyBase.New()
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Row is settable, so a handler can replace the row object passed on to later handlers of
        ''' the same event.
        ''' </summary>
        Public Property Row() As iInventoryReceiveDataSet.iInventoryReceiveRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As iInventoryReceiveDataSet.iInventoryReceiveRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Raised by the keyed Fill when no row has the requested InventoryReceiveID.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryReceiveNotFoundException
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
        ''' The serialization constructor lets the exception cross serialization boundaries such as
        ''' remoting.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Raised when an insert or update refers to an InventoryItemTrackingID with no parent row.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryItemTrackingForeignKeyNotFoundException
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
    ''' Raised when the database reports a foreign-key error but the parent tracking row exists.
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

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Raised when the concurrency check finds the row locked.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryReceiveDataLockedException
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
    ''' Raised when the stored row no longer matches the values it had when loaded, or has been
    ''' removed.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryReceiveDataChangedException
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

    ''' <summary>
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub iInventoryReceiveUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryReceiveDataAdapter.iInventoryReceiveEventArgs)
    ''' <summary>
    ''' Created in InitializeMembers and disposed in Cleanup; valid only during one public call.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection for the current call, obtained from dsDefault and bound to daCurrentTransaction.
    ''' </summary>
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiInventoryReceiveSelect1 As Deklarit.Data.ReadWriteCommand
    Dim iInventoryReceiveSelect1 As IDataReader
    Dim cmiInventoryReceiveSelect2 As Deklarit.Data.ReadWriteCommand
    Dim iInventoryReceiveSelect2 As IDataReader
    ''' <summary>
    ''' Command and reader shared by all scan methods; ScanNext, ScanLoad and ScanEnd use whichever
    ''' query was started last.
    ''' </summary>
    Dim cmiInventoryReceiveSelect5 As Deklarit.Data.ReadWriteCommand
    Dim iInventoryReceiveSelect5 As IDataReader
    ''' <summary>
    ''' Column list shared by every scan; the read order 0 to 8 in ScanLoadIinventoryreceive depends
    ''' on this order.
    ''' </summary>
    Private ReadOnly m_SelectString113 As String = "TM1.[InventoryReceiveID], TM1.[InventoryReceiveDate], TM1.[InventoryReceiveUserName], TM1.[InventoryReceiveQuantity], TM1.[InventoryReceivePONumber], TM1.[InventoryReceiveSupplier], TM1.[InventoryReceiveCustomer], TM1.[InventoryReceiveNote], TM1.[InventoryItemTrackingID]"
    ''' <summary>
    ''' RcdFound113 is 1 while a scanned or looked-up record is current and 0 otherwise; IsModified
    ''' is reset after each row write.
    ''' </summary>
    Dim RcdFound113, IsModified As Short
    Dim recordCount As Integer
    ''' <summary>
    ''' SQL text assembled by the scan methods before GetCommand.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Statement type of the row being processed: set from the row state in
    ''' ReadRowIinventoryreceive, forced to Select by scans and to Delete by Delete.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType
    Dim sMode113 As System.Data.StatementType
    ''' <summary>
    ''' Values the row had when loaded, captured by ReadRowIinventoryreceive and compared with the
    ''' database in CheckOptimisticConcurrencyIinventoryreceive.
    ''' </summary>
    Dim m__InventoryReceiveDateOriginal As Object
    Dim m__InventoryReceiveUserNameOriginal As Object
    Dim m__InventoryReceiveQuantityOriginal As Object
    Dim m__InventoryReceivePONumberOriginal As Object
    Dim m__InventoryReceiveSupplierOriginal As Object
    Dim m__InventoryReceiveCustomerOriginal As Object
    Dim m__InventoryReceiveNoteOriginal As Object

    Dim m__InventoryItemTrackingIDOriginal As Object
    ''' <summary>
    ''' True while the row being written is a deletion; Update uses it to route the row to Delete.
    ''' </summary>
    Dim _Gxremove As Boolean
    ''' <summary>
    ''' Holds the result of the first half of the concurrency comparison so the second condition can
    ''' combine it with the remaining columns.
    ''' </summary>
    Dim _Condition As Boolean
End Class
