' Loads rows of the iTransfer table (TransferID, TransferQty, InventoryItemTrackingID) from SQL
' Server into a typed iTransferDataSet and writes changed rows back. Each public entry point first
' calls InitializeMembers to build a fresh DataStore and reset per-call fields, then opens a
' connection bound to the current transaction, does its work, and calls Cleanup in a Finally to
' dispose the store. Reads share one cursor: a Scan method builds SQL into scmdbuf and opens
' cmiTransferSelect5, ScanLoadItransfer copies the current record into rowiTransfer, and
' LoadDataItransfer adds rows until the reader ends or maxRows is reached. Update saves every
' changed row inside one database transaction, checking original values under UPDLOCK and raising
' iTransferUpdating before and iTransferUpdated after each statement. Calls on one instance share
' rowiTransfer, Gx_mode and RcdFound97, so overlapping calls would overwrite each other's state.
Option Strict Off
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Resources
Imports System.Threading

Imports DeKlarit.Data
Imports DeKlarit.Utils


''' <summary>
''' Implements the plain ADO.NET IDataAdapter contract as well as the typed IiTransferDataAdapter,
''' so generic code can call Fill(DataSet) and Update(DataSet) while typed callers get key lookups,
''' paging and counts.
''' </summary>
Public Class iTransferDataAdapter 
    Implements System.Data.IDataAdapter, IiTransferDataAdapter
    
    ''' <summary>
    ''' The dataset being filled or saved; InitializeMembers replaces it with an empty set, and each
    ''' operation then points it at the caller's dataset.
    ''' </summary>
    Private iTransferSet As iTransferDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot, so Initialize
    ''' reads the slot again on the next call; an explicit Transaction assignment clears it so that
    ''' value is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The current row: it holds the key used as a query parameter, receives each scanned record,
    ''' and during Update is the row being saved.
    ''' </summary>
    Private rowiTransfer As iTransferDataSet.iTransferRow
    ''' <summary>
    ''' Stays Nothing until GetFillParameters creates it; once it exists, Fill(dataSet) loads only
    ''' the TransferID held in its first parameter instead of the whole table.
    ''' </summary>
    Private fillDataParameters() As Common.DbParameter

    Public Sub New()
        ' Column list with the TM1 alias used by every scan query; its order fixes the ordinals 0,
        ' 1 and 2 that ScanLoadItransfer reads.
        m_SelectString97 = "TM1.[TransferID], TM1.[TransferQty], TM1.[InventoryItemTrackingID]"

    End Sub

    ''' <summary>
    ''' Must run before any use of dsDefault, because the store is created here; it also swaps in an
    ''' empty dataset and resets per-call fields through Initialize.
    ''' </summary>
    Private Sub InitializeMembers()
        iTransferSet = New iTransferDataSet
        Initialize()
        ' A new DataStore is created on every call and disposed by Cleanup, so no connection
        ' outlives a single public operation.
        dsDefault = New DataStore(New DeKlarit.Data.SqlServer2005Handler() , "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; when Nothing, Initialize fills it from the
    ''' thread data slot.
    ''' </summary>
    Property Transaction() As IDbTransaction
        Get
            Return (daCurrentTransaction)
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
        
    ''' <summary>
    ''' The getter always returns Passthrough and the setter keeps nothing, so callers cannot change
    ''' mapping behavior.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    
    ''' <summary>
    ''' Always reports Ignore; an assigned value is not stored.
    ''' </summary>
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    
    ''' <summary>
    ''' A new empty collection is built on each read, so mappings added to the returned object are
    ''' not kept by the adapter.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New System.Data.Common.DataTableMappingCollection()
            Return tableMappingCollection
        End Get
    End Property
    
    ''' <summary>
    ''' Does not query the database; it returns the tables already in the dataset and does not use
    ''' schemaType. For a dataset with one table the array bound is Count - 1 = 0, giving one
    ''' element.
    ''' </summary>
    Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return (dataTables)
    End Function

    ''' <summary>
    ''' Reads the TransferID column from the record and delegates to the keyed overload, which
    ''' throws iTransferNotFoundException when no row matches.
    ''' </summary>
    Overloads Overridable Function Fill(ByVal dataSet As iTransferDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("TransferID"), Long))
    End Function

    Overloads Overridable Function Fill(ByVal dataSet As iTransferDataSet, ByVal dataRecord As DataRow ) As Integer
        Return Fill(dataSet, CType(dataRecord("TransferID"), Long))
    End Function

    ''' <summary>
    ''' This throws iTransferNotFoundException when no row has the key.
    ''' </summary>
    Overloads Overridable Function Fill(ByVal dataSet As iTransferDataSet, ByVal transferID As Long) As Integer Implements IiTransferDataAdapter.Fill
        ' The count is taken before loading so the return value is the number of rows added; for
        ' example, 3 rows before and 1 found returns 1.
        Dim rowsBefore As Integer = dataSet.iTransfer.Rows.Count
        If Not FillByTransferID(dataSet, transferID) Then
            Throw New iTransferNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTransfer")))
        End If
        Return (dataSet.iTransfer.Rows.Count - rowsBefore)
    End Function

    ''' <summary>
    ''' Loads the whole table, unless GetFillParameters has been called, in which case only the row
    ''' with the parameter's TransferID is loaded.
    ''' </summary>
    Overloads Overridable Function Fill(ByVal dataSet As iTransferDataSet) As Integer Implements IiTransferDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iTransfer.Rows.Count
        If fillDataParameters Is Nothing  Then
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iTransferSet = dataSet
                ' Start 0 with maxRows -1 means no paging: the negative maxRows selects the query
                ' without TOP, and the load loop's counter, which starts at 0 and only rises,
                ' never equals -1.
                LoadChildItransfer(0,-1)
                ' Marks loaded rows Unchanged so a later Update does not try to insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        Else
            ' The parameter value is turned into text and parsed as Long, then the keyed overload
            ' runs, which throws when the key is not found.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        End If
        Return (dataSet.iTransfer.Rows.Count - rowsBefore)
    End Function

    ''' <summary>
    ''' Returns whether a row with the key was found, based on RcdFound97 as left by
    ''' LoadDataItransfer, rather than throwing.
    ''' </summary>
    Overloads Overridable Function FillByTransferID(ByVal dataSet As iTransferDataSet, ByVal transferID As Long) As Boolean Implements IiTransferDataAdapter.FillByTransferID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iTransferSet = dataSet
        ' A detached row only carries the key into ScanByTransferID, which reads the parameter
        ' value from rowiTransfer; it is added to the table only if the scan finds a record.
        rowiTransfer=iTransferSet.iTransfer.NewiTransferRow()
        rowiTransfer.TransferID = transferID
        Try
            LoadByTransferID(0,-1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataItransfer sets RcdFound97 to 1 when at least one row was added, so 0 here means
        ' the key matched nothing.
        If RcdFound97 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every transfer with the given InventoryItemTrackingID, with no paging; the return
    ''' value is always 0, not the number of rows.
    ''' </summary>
    Overloads Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iTransferDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiTransferDataAdapter.FillByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iTransferSet = dataSet
        rowiTransfer=iTransferSet.iTransfer.NewiTransferRow()
        rowiTransfer.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(0,-1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return (0)
    End Function

    ''' <summary>
    ''' Paged form of the lookup above: startRow is the number of matching rows to skip and maxRows
    ''' the page size, so startRow 20 with maxRows 10 loads matches 21 through 30 in TransferID
    ''' order.
    ''' </summary>
    Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTransferDataSet , ByVal inventoryItemTrackingID As Long ,ByVal startRow AS Integer,ByVal maxRows AS Integer) As Integer Implements IiTransferDataAdapter.FillPageByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iTransferSet = dataSet
        rowiTransfer=iTransferSet.iTransfer.NewiTransferRow()
        rowiTransfer.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(startRow,maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return (0)
    End Function

    ''' <summary>
    ''' Counts matching rows without loading them; InitializeMembers and Cleanup bracket the query
    ''' like the Fill methods.
    ''' </summary>
    Overloads Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiTransferDataAdapter.GetRecordCountByInventoryItemTrackingID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting on other transactions' locks, so the count can include rows
        ' other transactions have not yet committed.
        cmiTransferSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransfer] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", false)
        ' The parameter is added only when the command has none, and its value is then set by
        ' position 0.
        if cmiTransferSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect1.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTransferSelect1.SetParameter(0,inventoryItemTrackingID)
        iTransferSelect1 = cmiTransferSelect1.FetchData()
        ' A NULL count is treated as zero.
        if iTransferSelect1.IsDbNull(0) Then
            recordCount = 0
        Else
            recordCount = iTransferSelect1.GetInt32(0)
        End If
        iTransferSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly; any other DataSet is filled through a temporary typed
    ''' set that is then merged in, and the return value is that set's row count.
    ''' </summary>
    Overloads Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTransferDataAdapter.Fill
        iTransferSet = TryCast(dataSet, iTransferDataSet)
        If Not iTransferSet Is Nothing Then
            Return Fill(iTransferSet)
        Else
            iTransferSet = New iTransferDataSet
            Fill(iTransferSet)
            dataSet.Merge(iTransferSet)
        End If
        Return (iTransferSet.iTransfer.Rows.Count)
    End Function
    
    ''' <summary>
    ''' Pages through the whole table: startRow rows are skipped and at most maxRows loaded, in
    ''' TransferID order; the return value is always 0.
    ''' </summary>
    Overloads Overridable Function FillPage(ByVal dataSet As iTransferDataSet ,ByVal startRow AS Integer,ByVal maxRows AS Integer) As Integer Implements IiTransferDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iTransferSet = dataSet
        Try
            LoadChildItransfer(startRow,maxRows)
            dataSet.AcceptChanges()
        Finally
           Cleanup()
        End Try
        Return (0)
    End Function
    
    ''' <summary>
    ''' Counts all rows of iTransfer, using the same NOLOCK read as the filtered count.
    ''' </summary>
    Public Overridable Function GetRecordCount() AS Integer Implements IiTransferDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    
    Private Function GetInternalRecordCount() AS Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTransferSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransfer] WITH (NOLOCK) ", false)
        iTransferSelect2 = cmiTransferSelect2.FetchData()
        if iTransferSelect2.IsDbNull(0) Then
            recordCount = 0
        Else
            recordCount = iTransferSelect2.GetInt32(0)
        End If
        iTransferSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Lazily builds a single Int64 parameter named TransferID through the SqlClient provider
    ''' factory and returns the same array afterwards, so a caller can set its Value before calling
    ''' Fill(dataSet).
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As System.Data.Common.DbParameter = factory.CreateParameter()

            parameter.ParameterName = "TransferID"
            parameter.DbType = DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() { parameter }
        End If
        Return (fillDataParameters)
    End Function
    
    ''' <summary>
    ''' Saves every changed row of the dataset in one database transaction and always returns 0. A
    ''' Nothing dataset ends in ArgumentException.
    ''' </summary>
    Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTransferDataAdapter.Update
        Dim typedSet As iTransferDataSet = dataSet
        InitializeMembers()
        iTransferSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not iTransferSet Is Nothing Then
             Try
                ' All inserts, updates and deletes share this transaction, so one failing row
                ' undoes the whole batch.
                connDefault.BeginTransaction()
                ' Deleted rows stay in the collection until AcceptChanges, so they are visited
                ' here and recognized by their RowState.
                For Each iTransferRow as iTransferDataSet.iTransferRow In iTransferSet.iTransfer
                    rowiTransfer = iTransferRow
                    If Helpers.IsRowChanged(rowiTransfer) Then
                        ' Must run before the branch below, because it sets Gx_mode, the original
                        ' values for the concurrency check and _Gxremove.
                        ReadRowItransfer()
                        If rowiTransfer.RowState = DataRowState.Added Then
                            InsertItransfer()
                        Else
                            ' Rows that are neither Added nor Deleted are treated as modified and
                            ' updated in place.
                            If _Gxremove Then
                                [Delete]()
                            Else
                                UpdateItransfer()
                            End If
                        End If
                    End If
                Next
                ' AcceptChanges runs only after the commit, so when anything fails the dataset
                ' keeps its pending changes and can be saved again.
                connDefault.Commit()
                dataSet.AcceptChanges()
             Catch e As Exception
                ' Any error from a statement, a concurrency check or an event handler undoes every
                ' row written so far before the exception goes back to the caller.
                connDefault.Rollback()
                Throw e
             Finally
                Cleanup()
            End Try
        Else
            ' The Try block is never entered on this path, so the store is disposed here before
            ' throwing.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return (0)
    End Function

    Private Sub LoadRowItransfer()
        AddRowItransfer()
    End Sub

    ''' <summary>
    ''' Captures what a row's save needs: the statement mode from its RowState, the values the
    ''' database should still hold, and whether it is a delete.
    ''' </summary>
    Private Sub ReadRowItransfer()
        Gx_mode = DeKlarit.Utils.Mode.FromRowState(rowiTransfer.RowState)
        ' Modified and deleted rows compare against their Original version; an Added row has no
        ' Original version, so its current values are stored, though the Insert path never
        ' compares them.
        If Not(rowiTransfer.RowState = DataRowState.Added) Then
            m__TransferQtyOriginal = rowiTransfer("TransferQty", DataRowVersion.Original)
            m__InventoryItemTrackingIDOriginal = rowiTransfer("InventoryItemTrackingID", DataRowVersion.Original)
        Else
            m__TransferQtyOriginal = rowiTransfer("TransferQty")
            m__InventoryItemTrackingIDOriginal = rowiTransfer("InventoryItemTrackingID")
        End If
        _Gxremove = (rowiTransfer.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A deleted row's fields cannot be read in its current version, so the row returned by
            ' CloneOriginalDataRow, which holds the original values, is used for the delete that
            ' follows.
            rowiTransfer = CType(DeKlarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiTransfer), iTransferDataSet.iTransferRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after a statement reported a foreign key error, and always ends by throwing. If no
    ''' iInventoryItemTracking row has the referenced key, the specific exception is raised;
    ''' otherwise the general ForeignKeyNotFoundException is raised.
    ''' </summary>
    Private Sub CheckIntegrityErrorsItransfer()
        Dim checkCmd As ReadWriteCommand
        Dim checkReader As IDataReader
        checkCmd = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", false)
        if checkCmd.IDbCommand.Parameters.Count = 0 Then
            checkCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        checkCmd.SetParameter(0,rowiTransfer("InventoryItemTrackingID"))
        checkReader = checkCmd.FetchData()
        If Not checkCmd.HasMoreRows Then
            checkReader.Close()
            Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
        End If
        checkReader.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub
    Private Sub GetByPrimaryKey()
        Dim safeVersion As ReadWriteCommand
        Dim safeReader As IDataReader
        safeVersion = connDefault.GetCommand("SELECT [TransferID], [TransferQty], [InventoryItemTrackingID] FROM [iTransfer] WITH (NOLOCK) WHERE [TransferID] = @TransferID ", false)
        If safeVersion.IDbCommand.Parameters.Count = 0 Then
            safeVersion.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferID", DbType.Int64))
        End If
        safeVersion.SetParameter(0,rowiTransfer("TransferID"))
        safeReader = safeVersion.FetchData()
        If safeVersion.HasMoreRows Then
            RcdFound97 = 1
            rowiTransfer("TransferID") = dsDefault.Db.GetInt64(safeReader, 0)
            rowiTransfer("TransferQty") = dsDefault.Db.GetInt32(safeReader, 1)
            rowiTransfer("InventoryItemTrackingID") = dsDefault.Db.GetInt64(safeReader, 2)
            sMode97 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode97
        Else
            RcdFound97 = 0
        End If
        safeReader.Close()
    End Sub
    ''' <summary>
    ''' Guards against lost updates: for updates and deletes it re-reads the stored row under
    ''' UPDLOCK, which holds an update lock until the transaction ends, and compares it with the
    ''' originals captured by ReadRowItransfer.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyItransfer()
        Dim safeVersion As ReadWriteCommand
        Dim safeReader As IDataReader
        ' Inserts have no stored row to compare, so the check is skipped for them.
        If Not(Gx_mode = StatementType.Insert) Then
            safeVersion = connDefault.GetCommand("SELECT [TransferID], [TransferQty], [InventoryItemTrackingID] FROM [iTransfer] WITH (UPDLOCK) WHERE [TransferID] = @TransferID ", false)
            If safeVersion.IDbCommand.Parameters.Count = 0 Then
                safeVersion.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferID", DbType.Int64))
            End If
            safeVersion.SetParameter(0,rowiTransfer("TransferID"))
            safeReader = safeVersion.FetchData()
            ' A lock reported by the command means another transaction holds the row, and the save
            ' stops with iTransferDataLockedException.
            If safeVersion.Locked Then
                safeReader.Close()
                Throw New iTransferDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTransfer")))
            End If
            ' The empty Then branch is the passing case. A missing row, or a TransferQty or
            ' InventoryItemTrackingID that differs from the original, throws; for example, an
            ' original quantity of 5 against 7 in the database fails Equals.
            If safeVersion.HasMoreRows AndAlso (m__TransferQtyOriginal.Equals(dsDefault.Db.GetInt32(safeReader, 1)) AndAlso m__InventoryItemTrackingIDOriginal.Equals(dsDefault.Db.GetInt64(safeReader, 2))) Then
            Else
                safeReader.Close()
                Throw New iTransferDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTransfer")))
            End If
            safeReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' The concurrency check does nothing in Insert mode; iTransferUpdating is raised before the
    ''' parameters are read, so a handler that changes the row changes what is inserted.
    ''' </summary>
    Private Sub InsertItransfer()
        CheckOptimisticConcurrencyItransfer()
        AfterConfirmItransfer()
    
        Dim insertCmd As ReadWriteCommand
        Dim reader As IDataReader
        ' TransferID is not sent; SCOPE_IDENTITY returns the identity generated in this scope as a
        ' decimal, which is why it is read with GetDecimal and converted to Int64.
        insertCmd = connDefault.GetCommand("INSERT INTO [iTransfer] ([TransferQty], [InventoryItemTrackingID]) VALUES (@TransferQty, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)
        If insertCmd.IDbCommand.Parameters.Count = 0 Then
            insertCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferQty", DbType.Int32))
            insertCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' With these mask bits set, the code checks foreign key and duplicate key errors through
        ' the ForeignKeyError and DupKey flags after FetchData.
        insertCmd.ErrorMask = insertCmd.ErrorMask Or ErrorMask.IgnoreForeignKeyError
        insertCmd.ErrorMask = insertCmd.ErrorMask Or ErrorMask.IgnoreDupKey
        insertCmd.SetParameter(0,rowiTransfer("TransferQty"))
        insertCmd.SetParameter(1,rowiTransfer("InventoryItemTrackingID"))
        reader = insertCmd.FetchData()
        ' The generated key is read only when neither error was flagged.
        If insertCmd.ForeignKeyError OrElse insertCmd.DupKey Then
        Else
            ' Writing the new key back into the dataset row lets the caller see it after
            ' AcceptChanges.
            rowiTransfer.TransferID = Convert.ToInt64(reader.GetDecimal(0))
        End If
        reader.Close()

        If insertCmd.ForeignKeyError Then
            CheckIntegrityErrorsItransfer()
        End If
        If insertCmd.DupKey Then
            ' A duplicate key becomes a ConstraintException naming the table, which makes Update
            ' roll back.
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTransfer")))
        End If

        ' Raised after the insert succeeded but before the commit, so a later failure in the batch
        ' can still undo a change that handlers have already seen.
        OniTransferUpdated(New iTransferEventArgs(rowiTransfer, StatementType.Insert))
        EndLevelItransfer()
    End Sub

    ''' <summary>
    ''' Writes both data columns, matched by TransferID; the key itself is never changed by an
    ''' update.
    ''' </summary>
    Private Sub UpdateItransfer()
        CheckOptimisticConcurrencyItransfer()
        AfterConfirmItransfer()
        Dim updateCmd As ReadWriteCommand
        updateCmd = connDefault.GetCommand("UPDATE [iTransfer] SET [TransferQty]=@TransferQty, [InventoryItemTrackingID]=@InventoryItemTrackingID " _
 & " WHERE [TransferID] = @TransferID", False)
        If updateCmd.IDbCommand.Parameters.Count = 0 Then
            updateCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferQty", DbType.Int32))
            updateCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
            updateCmd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferID", DbType.Int64))
        End If
            ' Only foreign key errors are masked here; they are then checked through
            ' ForeignKeyError below.
            updateCmd.ErrorMask = updateCmd.ErrorMask Or ErrorMask.IgnoreForeignKeyError
            updateCmd.SetParameter(0,rowiTransfer("TransferQty"))
            updateCmd.SetParameter(1,rowiTransfer("InventoryItemTrackingID"))
            updateCmd.SetParameter(2,rowiTransfer("TransferID"))
            updateCmd.ExecuteStmt()

        If updateCmd.ForeignKeyError Then
            CheckIntegrityErrorsItransfer()
        End If

        OniTransferUpdated(New iTransferEventArgs(rowiTransfer, StatementType.Update))
        EndLevelItransfer()
    End Sub

    ''' <summary>
    ''' Sets Gx_mode to Delete itself so the concurrency check runs and the Updating event reports a
    ''' delete.
    ''' </summary>
    Private Sub [Delete]()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyItransfer()
        AfterConfirmItransfer()
        Dim deleteCommand As ReadWriteCommand
        deleteCommand = connDefault.GetCommand("DELETE FROM [iTransfer] " _
 & " WHERE [TransferID] = @TransferID", False)
        If deleteCommand.IDbCommand.Parameters.Count = 0 Then
            deleteCommand.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferID", DbType.Int64))
        End If
        deleteCommand.ErrorMask = deleteCommand.ErrorMask Or ErrorMask.IgnoreForeignKeyError
        deleteCommand.SetParameter(0, rowiTransfer("TransferID"))
        deleteCommand.ExecuteStmt()
        OniTransferUpdated(New iTransferEventArgs(rowiTransfer, StatementType.Delete))
        rowiTransfer.Delete()
        ' Gx_mode is saved and restored around EndLevelItransfer, so the mode after the delete is
        ' the one held before this step.
        sMode97 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelItransfer()
        Gx_mode = sMode97
    End Sub

    ''' <summary>
    ''' Resets the modified flag once a row's statement has finished.
    ''' </summary>
    Private Sub EndLevelItransfer()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries: with maxRows &gt;= 0 and startRow 0 a TOP query; with startRow
    ''' &gt; 0 a ROW_NUMBER window from startRow + 1 to startRow + maxRows (startRow 10, maxRows 5
    ''' gives rows 11 to 15); with negative maxRows no limit, and startRow is not used.
    ''' </summary>
    Private Sub ScanByTransferID( ByVal startRow AS Integer ,ByVal maxRows AS Integer)
        m_WhereString = " WHERE TM1.[TransferID] = @TransferID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString97 & "  FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString97 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TransferID] ) AS DK_PAGENUM   FROM [iTransfer] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString97 & " FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID] "
        End If
        ' The key comes from rowiTransfer, which the caller filled before the scan.
        cmiTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiTransferSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect5.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@TransferID", DbType.Int64))
        End If
        cmiTransferSelect5.SetParameter(0,rowiTransfer("TransferID"))
        iTransferSelect5 = cmiTransferSelect5.FetchData()
        ' Reset before ScanLoadItransfer, which sets it to 1 only when the command reports a
        ' current record.
        RcdFound97 = 0
        ScanLoadItransfer()
        LoadDataItransfer(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as the key scan, plus an open-ended page: with negative maxRows and
    ''' startRow &gt; 0 it keeps rows numbered above startRow, so startRow 20 returns the 21st match
    ''' onward.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID( ByVal startRow AS Integer ,ByVal maxRows AS Integer)
        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString97 & "  FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString97 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TransferID] ) AS DK_PAGENUM   FROM [iTransfer] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " & m_SelectString97 & " FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID] "
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString97 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TransferID] ) AS DK_PAGENUM   FROM [iTransfer] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM > " & startRow.ToString() & " ORDER BY DK_PAGENUM"
            End If
        End If
        cmiTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiTransferSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect5.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTransferSelect5.SetParameter(0,rowiTransfer("InventoryItemTrackingID"))
        iTransferSelect5 = cmiTransferSelect5.FetchData()
        RcdFound97 = 0
        ScanLoadItransfer()
        LoadDataItransfer(maxRows)
    End Sub

    ''' <summary>
    ''' Scans the whole table; the empty WHERE string means the command needs no parameters.
    ''' </summary>
    Private Sub ScanStartItransfer(ByVal startRow AS Integer, ByVal maxRows AS Integer)
        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString97 & "  FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString97 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TransferID] ) AS DK_PAGENUM   FROM [iTransfer] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString97 & " FROM [iTransfer] TM1 WITH (NOLOCK)" &  m_WhereString  & " ORDER BY TM1.[TransferID] "
        End If
        cmiTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        iTransferSelect5 = cmiTransferSelect5.FetchData()
        RcdFound97 = 0
        ScanLoadItransfer()
        LoadDataItransfer(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader, stores whether it found a record, then copies that record into
    ''' the row CreateNewRowItransfer just made.
    ''' </summary>
    Private Sub ScanNextItransfer()
        cmiTransferSelect5.HasMoreRows = iTransferSelect5.Read()
        RcdFound97 = 0
        ScanLoadItransfer()
    End Sub

    ''' <summary>
    ''' Copies reader ordinals 0 to 2 into rowiTransfer; when no record is current the row is left
    ''' as it was and RcdFound97 stays 0.
    ''' </summary>
    Private Sub ScanLoadItransfer()
        Gx_mode = StatementType.Select
            If cmiTransferSelect5.HasMoreRows Then
            RcdFound97 = 1
            rowiTransfer("TransferID") = dsDefault.Db.GetInt64(iTransferSelect5, 0)
            rowiTransfer("TransferQty") = dsDefault.Db.GetInt32(iTransferSelect5, 1)
            rowiTransfer("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTransferSelect5, 2)
    End If
    End Sub

    ''' <summary>
    ''' Closes the shared reader; LoadDataItransfer calls it once whether or not rows were found.
    ''' </summary>
    Private Sub ScanEndItransfer()
        iTransferSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raises iTransferUpdating with the row and the statement kind before the insert, update or
    ''' delete runs.
    ''' </summary>
    Private Sub AfterConfirmItransfer()
        OniTransferUpdating(New  iTransferEventArgs(rowiTransfer, Gx_mode))
    End Sub

    ''' <summary>
    ''' Each loaded record needs its own row object, because the previous one has already been added
    ''' to the table.
    ''' </summary>
    Private Sub CreateNewRowItransfer()
        rowiTransfer = iTransferSet.iTransfer.NewiTransferRow()
    End Sub

    ''' <summary>
    ''' BeginLoadData switches off notifications, index maintenance and constraints while rows are
    ''' added; EndLoadData turns them back on and can throw if the loaded rows break a constraint.
    ''' EnforceConstraints is saved first and restored afterwards.
    ''' </summary>
    Private Sub LoadChildItransfer(ByVal startRow AS Integer, ByVal maxRows AS Integer)
        CreateNewRowItransfer()
        Dim enforceConstraints AS Boolean = iTransferSet.EnforceConstraints
        iTransferSet.iTransfer.BeginLoadData()
        ScanStartItransfer(startRow,maxRows)
        iTransferSet.iTransfer.EndLoadData()
        iTransferSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Adds rows from the shared reader until it runs out or maxRows rows were added. With maxRows
    ''' 2 and five matching records, records one and two are added and the loop stops because the
    ''' counter equals 2; with -1 it never stops early.
    ''' </summary>
    Private Sub LoadDataItransfer(ByVal maxRows AS Integer)
        Dim cursor97Record As Integer = 0
        If RcdFound97 <> 0 Then
            ScanLoadItransfer()
            Do While (RcdFound97 <> 0) AndAlso (Not (cursor97Record = maxRows))
                cursor97Record = cursor97Record + 1
                LoadRowItransfer()
                CreateNewRowItransfer()
                ScanNextItransfer()
            Loop
        End If
        ' A loop that ran out of records leaves RcdFound97 at 0, so it is set back to 1 when any
        ' row was added, which FillByTransferID relies on.
        If cursor97Record > 0 then
            RcdFound97 = 1
        End If
        ScanEndItransfer()
        ' Leaves rowiTransfer on the table's last row; if nothing was found but the table already
        ' had rows, that is a previously loaded row.
        If iTransferSet.iTransfer.Count > 0 Then
            rowiTransfer = iTransferSet.iTransfer(iTransferSet.iTransfer.Count -1)
        End If

    End Sub

    ''' <summary>
    ''' Same load bracket as LoadChildItransfer, but it reuses the key row the caller prepared
    ''' instead of creating one.
    ''' </summary>
    Private Sub LoadByTransferID( ByVal startRow AS Integer ,ByVal maxRows AS Integer)
        Dim enforceConstraints As Boolean = iTransferSet.EnforceConstraints
        iTransferSet.iTransfer.BeginLoadData()
        ScanByTransferID(startRow,maxRows)
        iTransferSet.iTransfer.EndLoadData()
        iTransferSet.EnforceConstraints = enforceConstraints
        If iTransferSet.iTransfer.Count > 0 Then
            rowiTransfer = iTransferSet.iTransfer(iTransferSet.iTransfer.Count -1)
        End If

    End Sub

    Private Sub LoadByInventoryItemTrackingID( ByVal startRow AS Integer ,ByVal maxRows AS Integer)
        Dim enforceConstraints As Boolean = iTransferSet.EnforceConstraints
        iTransferSet.iTransfer.BeginLoadData()
        ScanByInventoryItemTrackingID(startRow,maxRows)
        iTransferSet.iTransfer.EndLoadData()
        iTransferSet.EnforceConstraints = enforceConstraints
        If iTransferSet.iTransfer.Count > 0 Then
            rowiTransfer = iTransferSet.iTransfer(iTransferSet.iTransfer.Count -1)
        End If

    End Sub

    ''' <summary>
    ''' Attaches the current buffer row to the table; a fresh row is created right after, so each
    ''' added row is a separate object.
    ''' </summary>
    Private Sub AddRowItransfer()
            iTransferSet.iTransfer.AddiTransferRow( rowiTransfer)
    End Sub

    ''' <summary>
    ''' Raised after each successful insert, update or delete, inside the still-open transaction.
    ''' </summary>
    Public Event iTransferUpdated As iTransferUpdateEventHandler

    Private Sub OniTransferUpdated(ByVal e As iTransferEventArgs)
        RaiseEvent iTransferUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each write; the arguments hold rowiTransfer itself, so values a handler
    ''' changes on it are the ones written for inserts and updates.
    ''' </summary>
    Public Event iTransferUpdating As iTransferUpdateEventHandler

    Private Sub OniTransferUpdating(ByVal e As iTransferEventArgs)
        RaiseEvent iTransferUpdating(Me, e)
    End Sub

    Public Delegate Sub iTransferUpdateEventHandler(ByVal sender As Object, ByVal e As iTransferEventArgs)

    ''' <summary>
    ''' Every public operation calls this in a Finally; the next call's InitializeMembers creates a
    ''' new store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call fields and decides which transaction to use. If none was set, or the
    ''' last one came from the thread slot, the slot is read again, so a transaction placed there
    ''' later is picked up; a value set explicitly through Transaction is kept.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = DeKlarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound97 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholders only: ReadRowItransfer replaces both values before any comparison uses
        ' them.
        m__TransferQtyOriginal = New Object 
        m__InventoryItemTrackingIDOriginal = New Object 
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the Transaction property clears daTransactionFromSlot, so the flag
            ' must be set again on the following line; an empty slot gives Nothing.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

    Private  connDefault As ReadWriteConnection
    Private  dsDefault As DataStore

    Private cmiTransferSelect1 As ReadWriteCommand
    Private iTransferSelect1 As IDataReader
    Private cmiTransferSelect2 As ReadWriteCommand
    Private iTransferSelect2 As IDataReader
    ''' <summary>
    ''' The cursor shared by the Scan, ScanNext, ScanLoad and ScanEnd methods; only one scan can be
    ''' open at a time.
    ''' </summary>
    Private cmiTransferSelect5 As ReadWriteCommand
    Private iTransferSelect5 As IDataReader
    ''' <summary>
    ''' Kind of statement for the current row; it controls whether the concurrency check runs and is
    ''' passed in event arguments.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode97 As StatementType

    ''' <summary>
    ''' Values the database is expected to still hold for the row being saved, compared with Equals
    ''' in the concurrency check.
    ''' </summary>
    Private m__TransferQtyOriginal As Object 

    Private m__InventoryItemTrackingIDOriginal As Object 

    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    ''' <summary>
    ''' Assigned only in the constructor.
    ''' </summary>
    Private ReadOnly m_SelectString97 As String
    Private m_WhereString As String
    Private _Gxremove As Boolean 

    ''' <summary>
    ''' Set to 1 when a record has been read into rowiTransfer or at least one row was loaded, and 0
    ''' otherwise.
    ''' </summary>
    Private RcdFound97 As Short

    ''' <summary>
    ''' resourceManager supplies message texts by key; resourceManagerTables supplies table names
    ''' from the Tables resources of this assembly.
    ''' </summary>
    Private resourceManager, resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Carries the row being saved and the statement kind to iTransferUpdating and iTransferUpdated
    ''' handlers; Row can be replaced by a handler.
    ''' </summary>
    Public Class iTransferEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As iTransferDataSet.iTransferRow

        Public Sub New(ByVal row As iTransferDataSet.iTransferRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return (Me.m_statementType)
            End Get
        End Property

        Public Property Row() As iTransferDataSet.iTransferRow
            Get
                Return (Me.m_dataRow)
            End Get
            Set(ByVal Value As iTransferDataSet.iTransferRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class
    
    ' Custom exceptions for this table
    <Serializable()> _
    Public Class iTransferNotFoundException
        Inherits Deklarit.DataNotFoundException
        
        ''' <summary>
        ''' Thrown by the keyed Fill when no row has the requested TransferID.
        ''' </summary>
        Public Sub New ()
        MyBase.new()
        End Sub
        
        Public Sub New (ByVal message As String)
        MyBase.new(message)
        End Sub
        
        Public Sub New (ByVal message As String, ByVal inner As Exception)
        MyBase.new(message, inner)
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor needed for a Serializable exception to cross serialization
        ''' boundaries.
        ''' </summary>
        Protected Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As  System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class iInventoryItemTrackingForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
            
        ''' <summary>
        ''' Thrown when a saved row refers to an InventoryItemTrackingID with no matching
        ''' iInventoryItemTracking row.
        ''' </summary>
        Public Sub New ()
        MyBase.new()
        End Sub
        
        Public Sub New (ByVal message As String)
        MyBase.new(message)
        End Sub

        Public Sub New (ByVal message As String, ByVal inner As Exception)
        MyBase.new(message, inner)
        End Sub
        
        Protected Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As  System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
        End Sub
    End Class
    
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
            
        ''' <summary>
        ''' Thrown when a foreign key error was reported even though the referenced
        ''' iInventoryItemTracking row exists.
        ''' </summary>
        Public Sub New ()
        MyBase.new()
        End Sub
        
        Public Sub New (ByVal message As String)
        MyBase.new(message)
        End Sub

        Public Sub New (ByVal message As String, ByVal inner As Exception)
        MyBase.new(message, inner)
        End Sub
        
        Protected Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As  System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
        End Sub
    End Class
    
    <Serializable()> _
    Public Class iTransferDataLockedException
        Inherits Deklarit.DataLockedException
            
        ''' <summary>
        ''' Thrown when the concurrency check finds the row locked by another transaction.
        ''' </summary>
        Public Sub New ()
        MyBase.new()
        End Sub
        
        Public Sub New (ByVal message As String)
        MyBase.new(message)
        End Sub

        Public Sub New (ByVal message As String, ByVal inner As Exception)
        MyBase.new(message, inner)
        End Sub
        
        Protected Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As  System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class iTransferDataChangedException
        Inherits Deklarit.DataChangedException

        ''' <summary>
        ''' Thrown when the stored row is missing or its values differ from the originals the
        ''' dataset holds.
        ''' </summary>
        Public Sub New ()
        MyBase.new()
        End Sub

        Public Sub New (ByVal message As String)
        MyBase.new(message)
        End Sub

        Public Sub New (ByVal message As String, ByVal inner As Exception)
        MyBase.new(message, inner)
        End Sub

        Protected Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As  System.Runtime.Serialization.StreamingContext)
        MyBase.new(info, context)
        End Sub
    End Class
End Class
