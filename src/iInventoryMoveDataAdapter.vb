' Reads and writes rows of the iInventoryMove SQL Server table through the typed
' iInventoryMoveDataSet, serving both the general IDataAdapter contract and the typed adapter
' interface. Each data-reading or data-writing call runs InitializeMembers to build a fresh
' DataStore and resource managers, then opens a connection bound to the current transaction. The
' work runs through shared fields such as rowiInventoryMove, RcdFound121 and Gx_mode, and Cleanup
' disposes the store when the call finishes. Fill variants build a SELECT, which can be keyed by
' InventoryMoveID or paged, and copy each reader row into a new typed row. Update walks the
' changed rows inside one database transaction. For each row it captures the original values,
' checks them against a locked re-read of the stored row, issues INSERT, UPDATE or DELETE, and
' raises the Updating and Updated events around the statement.
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports DeklaritTransaction = Deklarit.Transaction
Imports System.Reflection
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Globalization

''' <summary>
''' Serves two kinds of caller: code using the general IDataAdapter contract, whose DataSet
''' overloads cast to or merge from the typed set, and code that already holds an
''' iInventoryMoveDataSet.
''' </summary>
Public Class iInventoryMoveDataAdapter


    Implements IDataAdapter
    Implements IiInventoryMoveDataAdapter

    ''' <summary>
    ''' The typed set the current operation reads into or saves from. InitializeMembers replaces it
    ''' with an empty set, and the Fill and Update paths then point it at the caller's set.
    ''' </summary>
    Private iInventoryMoveSet As iInventoryMoveDataSet
    ''' <summary>
    ''' The transaction handed to GetReadWriteConnection. It is either set by the caller through
    ''' Transaction or copied from the thread's named data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the caller, which
    ''' lets Initialize read the slot again on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

#Region "Generated Declarations"
    ''' <summary>
    ''' Working row shared by the scan, load and save methods. Scans write reader columns into it,
    ''' and the save methods read their parameter values from it.
    ''' </summary>
    Private rowiInventoryMove As iInventoryMoveDataSet.iInventoryMoveRow
    ''' <summary>
    ''' Built lazily by GetFillParameters. Once it exists, Fill(iInventoryMoveDataSet) loads only
    ''' the row whose key is in its first parameter.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column list shared by the scan queries. Its order fixes reader ordinals 0 to 6, which
    ''' ScanLoadIinventorymove reads by position.
    ''' </summary>
    Private ReadOnly m_SelectString121 As String = "TM1.[InventoryMoveID], TM1.[InventoryMoveDate], TM1.[InventoryMoveUserName], TM1.[InventoryMoveInventoryID], TM1.[InventoryMoveQty], TM1.[inventoryMoveSiteName], TM1.[InventoryMoveLocationName]"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' Clearing the flag marks the value as caller-supplied, so Initialize keeps it instead
            ' of replacing it from the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Resets state and creates a new DataStore for one operation. It has to run before connDefault
    ''' is obtained, because Cleanup disposes the store created by the previous call.
    ''' </summary>
    Private Sub InitializeMembers()
        ' The Fill and Update paths overwrite this with the caller's set right after this method
        ' returns.
        iInventoryMoveSet = New iInventoryMoveDataSet()

        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    ''' <summary>
    ''' The setter discards its value, so the adapter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so the adapter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on each read. Mappings added to the returned object are
    ''' therefore not kept and play no part in Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMap As New DataTableMappingCollection
            Return tableMap
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the set, unchanged, whatever schemaType is. For a set with no
    ''' tables the array bound is -1, which yields an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)

        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the record's InventoryMoveID column and fills by that key; the value must
    ''' convert to Int64.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryMoveDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("InventoryMoveID"), Int64))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iInventoryMoveDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("InventoryMoveID"), Int64))
    End Function

    ''' <summary>
    ''' Returns how many rows the call added to the table; for example, 3 rows before and 4 after
    ''' gives 1. When the key has no row, it throws iInventoryMoveNotFoundException instead of
    ''' returning 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryMoveDataSet, ByVal inventoryMoveID As Int64) As Integer Implements IiInventoryMoveDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryMove.Rows.Count
        If FillByInventoryMoveID(dataSet, inventoryMoveID) Then
        Else
            ' Raised when no row has the requested key.
            Throw New iInventoryMoveNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryMove")))
        End If
        Return dataSet.iInventoryMove.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads every row unless GetFillParameters has been called. In that case it loads only the row
    ''' keyed by that parameter's value.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryMoveDataSet) As Integer Implements IiInventoryMoveDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' The parameter value is turned into text and parsed, so it must print as a whole
            ' number within the Int64 range.
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        End If
        Dim rowsBefore As Integer = dataSet.iInventoryMove.Rows.Count
        Try
            Me.InitializeMembers()
            Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            iInventoryMoveSet = dataSet
            ' Start row 0 with maxRows -1 means no TOP clause and no paging, so the whole table is
            ' read in key order.
            Me.LoadChildIinventorymove(0, -1)
            ' AcceptChanges marks the loaded rows Unchanged, so a later Update passes over them
            ' instead of inserting them again.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return dataSet.iInventoryMove.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Returns True when the row exists. It builds a detached row carrying only the key, which
    ''' ScanByInventoryMoveID reads as its parameter; the scan then fills that same row and adds it
    ''' to the table.
    ''' </summary>
    Public Overridable Function FillByInventoryMoveID(ByVal dataSet As iInventoryMoveDataSet, ByVal inventoryMoveID As Int64) As Boolean Implements IiInventoryMoveDataAdapter.FillByInventoryMoveID
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryMoveSet = dataSet
        Me.rowiInventoryMove = iInventoryMoveSet.iInventoryMove.NewiInventoryMoveRow()
        Me.rowiInventoryMove.InventoryMoveID = inventoryMoveID
        Try
            Me.LoadByInventoryMoveID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound121 is read after Cleanup. The value set by LoadDataIinventorymove survives
        ' because Cleanup only disposes the store.
        If (RcdFound121 = 0) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A typed set is passed straight on. Any other DataSet gets a temporary typed set that is
    ''' filled and merged in, and the count returned is the rows read, not the rows the merge added.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryMoveDataAdapter.Fill
        Me.iInventoryMoveSet = TryCast(dataSet, iInventoryMoveDataSet)
        If Not (iInventoryMoveSet Is Nothing) Then
            Return Me.Fill(iInventoryMoveSet)
        Else
            iInventoryMoveSet = New iInventoryMoveDataSet()
            Me.Fill(iInventoryMoveSet)
            dataSet.Merge(iInventoryMoveSet)
        End If
        Return iInventoryMoveSet.iInventoryMove.Rows.Count
    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows caps the page. For example, startRow 20 with maxRows 10
    ''' reads rows 21 to 30 in key order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryMoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryMoveDataAdapter.FillPage
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iInventoryMoveSet = dataSet
        Try
            Me.LoadChildIinventorymove(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts all table rows under NOLOCK, so the number can include uncommitted changes from other
    ''' sessions.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryMoveDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return Me.GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmiInventoryMoveSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryMove] WITH (NOLOCK) ", False)
        Me.iInventoryMoveSelect1 = Me.cmiInventoryMoveSelect1.FetchData()
        ' A DBNull count is treated as 0.
        If (Me.iInventoryMoveSelect1.IsDBNull(0)) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.iInventoryMoveSelect1.GetInt32(0)
        End If
        Me.iInventoryMoveSelect1.Close()
        Return Me.recordCount
    End Function

    ''' <summary>
    ''' Creates the single InventoryMoveID parameter on the first call and returns the same array
    ''' afterwards. Setting its Value changes what Fill(iInventoryMoveDataSet) loads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim provider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = provider.CreateParameter()

            param0.ParameterName = "InventoryMoveID"
            param0.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param0}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Saves every changed row of the typed set in one transaction on connDefault. A DataSet of
    ''' another type fails the cast, and Nothing is rejected with ArgumentException after Cleanup.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryMoveDataAdapter.Update
        Dim typedSet As iInventoryMoveDataSet = CType(dataSet, iInventoryMoveDataSet)
        Me.InitializeMembers()
        Me.iInventoryMoveSet = typedSet
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not (Me.iInventoryMoveSet Is Nothing) Then
            Try
                ' All inserts, updates and deletes share this transaction, so a failure on any row
                ' undoes the rows already written.
                Me.connDefault.BeginTransaction()
                For Each currentRow As iInventoryMoveDataSet.iInventoryMoveRow In Me.iInventoryMoveSet.iInventoryMove
                    Me.rowiInventoryMove = currentRow
                    ' Unchanged rows are skipped.
                    If (Helpers.IsRowChanged(rowiInventoryMove)) Then
                        ' This must run before the branch. It sets Gx_mode and _Gxremove and
                        ' captures the original values the concurrency check compares.
                        ReadRowIinventorymove()
                        If (rowiInventoryMove.RowState = DataRowState.Added) Then
                            Me.InsertIinventorymove()
                        Else
                            If (Me._Gxremove) Then
                                Me.Delete()
                            Else
                                Me.UpdateIinventorymove()
                            End If
                        End If
                    End If
                Next currentRow
                ' AcceptChanges runs only after Commit, so on failure the rows keep their pending
                ' states and can be saved again.
                Me.connDefault.Commit()
                dataSet.AcceptChanges()
            Catch sqlE As Exception
                ' Any exception, not only a SQL one, rolls the transaction back and is passed on
                ' to the caller.
                Me.connDefault.Rollback()
                Throw sqlE
            Finally
                Me.Cleanup()
            End Try
        Else
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

#End Region

#Region "Load Methods"
    Private Sub LoadRowIinventorymove()
        Me.AddRowIinventorymove()
    End Sub

    ''' <summary>
    ''' Prepares rowiInventoryMove for saving. It sets Gx_mode from the row state and fills the
    ''' m__...Original fields, and for a deleted row it swaps in a readable copy.
    ''' </summary>
    Private Sub ReadRowIinventorymove()
        Me.Gx_mode = Mode.FromRowState(rowiInventoryMove.RowState)

        ' ADO.NET does not allow reading the current values of a Deleted row, so the date goes
        ' through ResetTimeObject only for rows that still have current values.
        If (Not (rowiInventoryMove.RowState = DataRowState.Deleted)) Then
            rowiInventoryMove("InventoryMoveDate") = DateTimeUtil.ResetTimeObject(rowiInventoryMove("InventoryMoveDate"))
        End If

        ' Added rows have no Original version in ADO.NET, so their current values are captured in
        ' its place.
        If (Not (rowiInventoryMove.RowState = DataRowState.Added)) Then
            Me.m__InventoryMoveDateOriginal = rowiInventoryMove("InventoryMoveDate", DataRowVersion.Original)
            Me.m__InventoryMoveUserNameOriginal = rowiInventoryMove("InventoryMoveUserName", DataRowVersion.Original)
            Me.m__InventoryMoveInventoryIDOriginal = rowiInventoryMove("InventoryMoveInventoryID", DataRowVersion.Original)
            Me.m__InventoryMoveQtyOriginal = rowiInventoryMove("InventoryMoveQty", DataRowVersion.Original)
            Me.m__inventoryMoveSiteNameOriginal = rowiInventoryMove("inventoryMoveSiteName", DataRowVersion.Original)
            Me.m__InventoryMoveLocationNameOriginal = rowiInventoryMove("InventoryMoveLocationName", DataRowVersion.Original)
        Else
            Me.m__InventoryMoveDateOriginal = rowiInventoryMove("InventoryMoveDate")
            Me.m__InventoryMoveUserNameOriginal = rowiInventoryMove("InventoryMoveUserName")
            Me.m__InventoryMoveInventoryIDOriginal = rowiInventoryMove("InventoryMoveInventoryID")
            Me.m__InventoryMoveQtyOriginal = rowiInventoryMove("InventoryMoveQty")
            Me.m__inventoryMoveSiteNameOriginal = rowiInventoryMove("inventoryMoveSiteName")
            Me.m__InventoryMoveLocationNameOriginal = rowiInventoryMove("InventoryMoveLocationName")
        End If

        Me._Gxremove = (rowiInventoryMove.RowState = DataRowState.Deleted)
        If (Me._Gxremove) Then
            ' A Deleted row's current version is inaccessible, so a copy built from its original
            ' values is used from here on. Delete reads InventoryMoveID from this copy.
            rowiInventoryMove = CType(DataSetUtil.CloneOriginalDataRow(CType(rowiInventoryMove, DataRow)), iInventoryMoveDataSet.iInventoryMoveRow)
        End If

    End Sub

    Private Sub GetByPrimaryKey()
        Dim cmdSelect As ReadWriteCommand
        cmdSelect = Me.connDefault.GetCommand("SELECT [InventoryMoveID], [InventoryMoveDate], [InventoryMoveUserName], [InventoryMoveInventoryID], [InventoryMoveQty], [inventoryMoveSiteName], [InventoryMoveLocationName] FROM [iInventoryMove] WITH (NOLOCK) WHERE [InventoryMoveID] = @InventoryMoveID ", False)
        If (cmdSelect.IDbCommand.Parameters.Count = 0) Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
        End If
        cmdSelect.SetParameter(0, Me.rowiInventoryMove("InventoryMoveID"))
        Dim dataReaderSelect As IDataReader = cmdSelect.FetchData()

        If (cmdSelect.HasMoreRows) Then
            Me.RcdFound121 = 1
            Me.rowiInventoryMove("InventoryMoveID") = dsDefault.Db.GetInt64(dataReaderSelect, 0)
            Me.rowiInventoryMove("InventoryMoveDate") = dsDefault.Db.GetDateTime(dataReaderSelect, 1)
            Me.rowiInventoryMove("InventoryMoveUserName") = dsDefault.Db.GetString(dataReaderSelect, 2)
            Me.rowiInventoryMove("InventoryMoveInventoryID") = dsDefault.Db.GetInt32(dataReaderSelect, 3)
            Me.rowiInventoryMove("InventoryMoveQty") = dsDefault.Db.GetInt32(dataReaderSelect, 4)
            Me.rowiInventoryMove("inventoryMoveSiteName") = dsDefault.Db.GetString(dataReaderSelect, 5)
            Me.rowiInventoryMove("InventoryMoveLocationName") = dsDefault.Db.GetString(dataReaderSelect, 6)
            Me.sMode121 = Me.Gx_mode
            Me.Gx_mode = System.Data.StatementType.Select
            Me.Gx_mode = Me.sMode121
        Else
            Me.RcdFound121 = 0
        End If
        dataReaderSelect.Close()
    End Sub

#End Region

#Region "Save Methods"
    ''' <summary>
    ''' Re-reads the stored row with UPDLOCK inside the save transaction, so the row stays locked
    ''' until commit. Each non-key column is compared with the values ReadRowIinventorymove
    ''' captured. The check is skipped when Gx_mode is Insert.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIinventorymove()
        If (Not (Me.Gx_mode = StatementType.Insert)) Then
            Dim cmdPrevious As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryMoveID], [InventoryMoveDate], [InventoryMoveUserName], [InventoryMoveInventoryID], [InventoryMoveQty], [inventoryMoveSiteName], [InventoryMoveLocationName] FROM [iInventoryMove] WITH (UPDLOCK) WHERE [InventoryMoveID] = @InventoryMoveID ", False)
            If (cmdPrevious.IDbCommand.Parameters.Count = 0) Then
                cmdPrevious.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
            End If
            cmdPrevious.SetParameter(0, Me.rowiInventoryMove("InventoryMoveID"))
            Dim dataReaderPrevious As IDataReader = cmdPrevious.FetchData()

            ' When the command reports the row as locked, the reader is closed before
            ' iInventoryMoveDataLockedException is thrown.
            If (cmdPrevious.Locked) Then
                dataReaderPrevious.Close()
                Throw New iInventoryMoveDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryMove")))
            End If
            ' OrElse stops at the first mismatch, so when no row came back the reader's columns
            ' are never read. Example: the row was loaded with InventoryMoveQty 5 and another
            ' session saved 7, so the quantity test fails and iInventoryMoveDataChangedException
            ' is thrown.
            _Condition = False
            If (Not cmdPrevious.HasMoreRows) OrElse _
               (Not DateTimeUtil.ObjectDateEquals(m__InventoryMoveDateOriginal, dsDefault.Db.GetDateTime(dataReaderPrevious, 1))) OrElse _
               (Not StringUtil.ObjectStringEquals(m__InventoryMoveUserNameOriginal, dsDefault.Db.GetString(dataReaderPrevious, 2))) OrElse _
               (Not m__InventoryMoveInventoryIDOriginal.Equals(dsDefault.Db.GetInt32(dataReaderPrevious, 3))) OrElse _
               (Not m__InventoryMoveQtyOriginal.Equals(dsDefault.Db.GetInt32(dataReaderPrevious, 4))) OrElse _
               (Not StringUtil.ObjectStringEquals(m__inventoryMoveSiteNameOriginal, dsDefault.Db.GetString(dataReaderPrevious, 5))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__InventoryMoveLocationNameOriginal, dsDefault.Db.GetString(dataReaderPrevious, 6))) Then
                dataReaderPrevious.Close()
                Throw New iInventoryMoveDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryMove")))
            End If
            dataReaderPrevious.Close()
        End If
    End Sub

    ''' <summary>
    ''' The INSERT leaves out InventoryMoveID and selects SCOPE_IDENTITY() in the same batch. The
    ''' database-assigned key is read back and written into the row the caller holds.
    ''' </summary>
    Private Sub InsertIinventorymove()
        CheckOptimisticConcurrencyIinventorymove()
        Me.AfterConfirmIinventorymove()
        Dim cmdInsert As ReadWriteCommand
        cmdInsert = connDefault.GetCommand("INSERT INTO [iInventoryMove] ([InventoryMoveDate], [InventoryMoveUserName], [InventoryMoveInventoryID], [InventoryMoveQty], [inventoryMoveSiteName], [InventoryMoveLocationName]) VALUES (@InventoryMoveDate, @InventoryMoveUserName, @InventoryMoveInventoryID, @InventoryMoveQty, @inventoryMoveSiteName, @InventoryMoveLocationName); SELECT SCOPE_IDENTITY()", False)
        ' Parameters are added only when the command has none, so a command already carrying them
        ' does not get duplicates. Their order matches both the placeholders and the SetParameter
        ' indexes below.
        If (cmdInsert.IDbCommand.Parameters.Count = 0) Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveDate", DbType.Date))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveUserName", DbType.String, 50))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveInventoryID", DbType.Int32))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveQty", DbType.Int32))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@inventoryMoveSiteName", DbType.String, 50))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveLocationName", DbType.String, 50))
        End If
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
        cmdInsert.SetParameterDateObject(0, Me.rowiInventoryMove("InventoryMoveDate"))
        cmdInsert.SetParameter(1, Me.rowiInventoryMove("InventoryMoveUserName"))
        cmdInsert.SetParameter(2, Me.rowiInventoryMove("InventoryMoveInventoryID"))
        cmdInsert.SetParameter(3, Me.rowiInventoryMove("InventoryMoveQty"))
        cmdInsert.SetParameter(4, Me.rowiInventoryMove("inventoryMoveSiteName"))
        cmdInsert.SetParameter(5, Me.rowiInventoryMove("InventoryMoveLocationName"))

        Dim scopeDr As IDataReader = cmdInsert.FetchData()
        ' SCOPE_IDENTITY() returns a decimal, hence GetDecimal before the conversion to Int64.
        Me.rowiInventoryMove.InventoryMoveID = Convert.ToInt64(scopeDr.GetDecimal(0))
        scopeDr.Close()
        ' Updated is raised after the statement has run, while Updating (through
        ' AfterConfirmIinventorymove) is raised before it.
        Me.OniInventoryMoveUpdated(New iInventoryMoveEventArgs(Me.rowiInventoryMove, StatementType.Insert))
        Me.EndLevelIinventorymove()
    End Sub

    ''' <summary>
    ''' Runs the concurrency check and raises Updating, then writes all six data columns for the
    ''' key. The key itself is parameter 6, used in the WHERE clause.
    ''' </summary>
    Private Sub UpdateIinventorymove()
        CheckOptimisticConcurrencyIinventorymove()
        AfterConfirmIinventorymove()
        Dim cmdUpdate As ReadWriteCommand
        cmdUpdate = connDefault.GetCommand("UPDATE [iInventoryMove] SET [InventoryMoveDate]=@InventoryMoveDate, [InventoryMoveUserName]=@InventoryMoveUserName, [InventoryMoveInventoryID]=@InventoryMoveInventoryID, [InventoryMoveQty]=@InventoryMoveQty, [inventoryMoveSiteName]=@inventoryMoveSiteName, [InventoryMoveLocationName]=@InventoryMoveLocationName  WHERE [InventoryMoveID] = @InventoryMoveID", False)

        If (cmdUpdate.IDbCommand.Parameters.Count = 0) Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveDate", DbType.Date))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveUserName", DbType.String, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveInventoryID", DbType.Int32))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveQty", DbType.Int32))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@inventoryMoveSiteName", DbType.String, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveLocationName", DbType.String, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
        End If

        cmdUpdate.SetParameterDateObject(0, Me.rowiInventoryMove("InventoryMoveDate"))
        cmdUpdate.SetParameter(1, Me.rowiInventoryMove("InventoryMoveUserName"))
        cmdUpdate.SetParameter(2, Me.rowiInventoryMove("InventoryMoveInventoryID"))
        cmdUpdate.SetParameter(3, Me.rowiInventoryMove("InventoryMoveQty"))
        cmdUpdate.SetParameter(4, Me.rowiInventoryMove("inventoryMoveSiteName"))
        cmdUpdate.SetParameter(5, Me.rowiInventoryMove("InventoryMoveLocationName"))
        cmdUpdate.SetParameter(6, Me.rowiInventoryMove("InventoryMoveID"))
        cmdUpdate.ExecuteStmt()
        Me.OniInventoryMoveUpdated(New iInventoryMoveEventArgs(Me.rowiInventoryMove, StatementType.Update))
        Me.EndLevelIinventorymove()
    End Sub

    ''' <summary>
    ''' Gx_mode is set to Delete first, so the concurrency check runs and the Updating event reports
    ''' a delete.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIinventorymove()
        AfterConfirmIinventorymove()
        Dim cmdDelete As ReadWriteCommand
        cmdDelete = connDefault.GetCommand("DELETE FROM [iInventoryMove]  WHERE [InventoryMoveID] = @InventoryMoveID", False)

        If (cmdDelete.IDbCommand.Parameters.Count = 0) Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
        End If
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdDelete.SetParameter(0, Me.rowiInventoryMove("InventoryMoveID"))
        cmdDelete.ExecuteStmt()

        Me.OniInventoryMoveUpdated(New iInventoryMoveEventArgs(Me.rowiInventoryMove, StatementType.Delete))
        ' Delete is called on the copy made in ReadRowIinventorymove, after the Updated event has
        ' received the row.
        Me.rowiInventoryMove.Delete()
        Me.sMode121 = Me.Gx_mode
        Me.Gx_mode = System.Data.StatementType.Delete
        Me.EndLevelIinventorymove()
        Me.Gx_mode = Me.sMode121
    End Sub

#End Region

#Region "Level Methods"

    ''' <summary>
    ''' Clears the modified flag once a row's statement has completed.
    ''' </summary>
    Private Sub EndLevelIinventorymove()
        Me.IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds the same query shapes as ScanStartIinventorymove, but filtered by the InventoryMoveID
    ''' value held in rowiInventoryMove.
    ''' </summary>
    Private Sub ScanByInventoryMoveID(ByVal startRow As Integer,
            ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[InventoryMoveID] = @InventoryMoveID"

        ' A negative maxRows means no limit. With startRow 0 a TOP clause is enough; otherwise
        ' ROW_NUMBER numbers rows from 1 and BETWEEN keeps startRow+1 to startRow+maxRows, so 20
        ' and 10 give BETWEEN 21 AND 30.
        If (Not (maxRows < 0)) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString121 +
                    "  FROM [iInventoryMove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryMoveID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString121 + ", ROW_NUMBER() OVER  (" +
                    "  ORDER BY TM1.[InventoryMoveID] ) AS DK_PAGENUM  " +
                    " FROM [iInventoryMove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " +
                    (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString121 +
                " FROM [iInventoryMove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryMoveID] "
        End If

        Me.cmiInventoryMoveSelect4 = connDefault.GetCommand(scmdbuf, False)

        If (cmiInventoryMoveSelect4.IDbCommand.Parameters.Count = 0) Then
            cmiInventoryMoveSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMoveID", DbType.Int64))
        End If
        cmiInventoryMoveSelect4.SetParameter(0, Me.rowiInventoryMove("InventoryMoveID"))

        Me.iInventoryMoveSelect4 = cmiInventoryMoveSelect4.FetchData()
        Me.RcdFound121 = 0
        ' ScanLoad copies the first row into rowiInventoryMove. No Read is done first, so
        ' HasMoreRows must already describe that row after FetchData.
        Me.ScanLoadIinventorymove()
        Me.LoadDataIinventorymove(maxRows)

    End Sub

    ''' <summary>
    ''' Builds the unfiltered SELECT, opens the reader and hands off to LoadDataIinventorymove. With
    ''' m_WhereString empty, the query reads the whole table or one page of it.
    ''' </summary>
    Private Sub ScanStartIinventorymove(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = ""

        If (Not (maxRows < 0)) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString121 +
                    "  FROM [iInventoryMove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryMoveID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString121 + ", ROW_NUMBER() OVER  (" +
                    "  ORDER BY TM1.[InventoryMoveID] ) AS DK_PAGENUM  " +
                    " FROM [iInventoryMove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " +
                    (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString121 +
                " FROM [iInventoryMove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryMoveID] "
        End If

        Me.cmiInventoryMoveSelect4 = connDefault.GetCommand(scmdbuf, False)

        Me.iInventoryMoveSelect4 = Me.cmiInventoryMoveSelect4.FetchData()
        Me.RcdFound121 = 0
        Me.ScanLoadIinventorymove()
        Me.LoadDataIinventorymove(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows. RcdFound121 is cleared so that it
    ''' becomes 1 again only if a row was read.
    ''' </summary>
    Private Sub ScanNextIinventorymove()
        Me.cmiInventoryMoveSelect4.HasMoreRows = Me.iInventoryMoveSelect4.Read()
        Me.RcdFound121 = 0
        Me.ScanLoadIinventorymove()
    End Sub

    ''' <summary>
    ''' Copies the reader's seven columns into rowiInventoryMove by ordinal, in the order of
    ''' m_SelectString121. RcdFound121 is set to 1 only when the reader is on a row.
    ''' </summary>
    Private Sub ScanLoadIinventorymove()
        Me.Gx_mode = StatementType.Select
        If (Me.cmiInventoryMoveSelect4.HasMoreRows) Then
            Me.RcdFound121 = 1
            Me.rowiInventoryMove("InventoryMoveID") = dsDefault.Db.GetInt64(Me.iInventoryMoveSelect4, 0)
            Me.rowiInventoryMove("InventoryMoveDate") = dsDefault.Db.GetDateTime(Me.iInventoryMoveSelect4, 1)
            Me.rowiInventoryMove("InventoryMoveUserName") = dsDefault.Db.GetString(Me.iInventoryMoveSelect4, 2)
            Me.rowiInventoryMove("InventoryMoveInventoryID") = dsDefault.Db.GetInt32(Me.iInventoryMoveSelect4, 3)
            Me.rowiInventoryMove("InventoryMoveQty") = dsDefault.Db.GetInt32(Me.iInventoryMoveSelect4, 4)
            Me.rowiInventoryMove("inventoryMoveSiteName") = dsDefault.Db.GetString(Me.iInventoryMoveSelect4, 5)
            Me.rowiInventoryMove("InventoryMoveLocationName") = dsDefault.Db.GetString(Me.iInventoryMoveSelect4, 6)

        End If
    End Sub

    Private Sub ScanEndIinventorymove()
        Me.iInventoryMoveSelect4.Close()
    End Sub

    ''' <summary>
    ''' Raises Updating with the row and the current Gx_mode just before a statement is sent.
    ''' </summary>
    Private Sub AfterConfirmIinventorymove()
        Me.OniInventoryMoveUpdating(New iInventoryMoveEventArgs(Me.rowiInventoryMove, Me.Gx_mode))
    End Sub

    Private Sub CreateNewRowIinventorymove()
        Me.rowiInventoryMove = Me.iInventoryMoveSet.iInventoryMove.NewiInventoryMoveRow()
    End Sub

    ''' <summary>
    ''' Starts from a fresh detached row and loads with the table's notifications, index upkeep and
    ''' constraints suspended. Afterwards it restores the set's EnforceConstraints.
    ''' </summary>
    Private Sub LoadChildIinventorymove(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowIinventorymove()

        Dim enforce As Boolean = iInventoryMoveSet.EnforceConstraints
        Me.iInventoryMoveSet.iInventoryMove.BeginLoadData()
        ScanStartIinventorymove(startRow, maxRows)
        Me.iInventoryMoveSet.iInventoryMove.EndLoadData()
        Me.iInventoryMoveSet.EnforceConstraints = enforce
    End Sub

    ''' <summary>
    ''' Adds rows until the reader runs out or count reaches maxRows; with maxRows -1 the count
    ''' never matches, so every row is added. Example: maxRows 2 with five matching rows adds rows 1
    ''' and 2 and stops. A new detached row is made after each add, so the last one made is never
    ''' added.
    ''' </summary>
    Private Sub LoadDataIinventorymove(ByVal maxRows As Integer)
        Dim count As Integer = 0
        If (Not (Me.RcdFound121 = 0)) Then
            ' Copies the current reader row again, since ScanStart or ScanByInventoryMoveID
            ' already loaded it.
            Me.ScanLoadIinventorymove()
            Do While ((Not (Me.RcdFound121 = 0)) And (Not count = maxRows))
                count += 1
                Me.LoadRowIinventorymove()
                Me.CreateNewRowIinventorymove()
                Me.ScanNextIinventorymove()
            Loop
        End If

        ' When the reader runs out, the loop ends with RcdFound121 at 0, so it is set back to 1 to
        ' tell FillByInventoryMoveID that rows were found.
        If (count > 0) Then
            Me.RcdFound121 = 1
        End If
        Me.ScanEndIinventorymove()
        ' Afterwards rowiInventoryMove points at the last row in the table instead of the unused
        ' detached row; with an empty table it is left unchanged.
        If Me.iInventoryMoveSet.iInventoryMove.Count > 0 Then
            Me.rowiInventoryMove = iInventoryMoveSet.iInventoryMove(Me.iInventoryMoveSet.iInventoryMove.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Unlike LoadChildIinventorymove, this does not create a new row, because
    ''' FillByInventoryMoveID has already prepared rowiInventoryMove with the key the query needs.
    ''' </summary>
    Private Sub LoadByInventoryMoveID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforce As Boolean = iInventoryMoveSet.EnforceConstraints
        Me.iInventoryMoveSet.iInventoryMove.BeginLoadData()
        ScanByInventoryMoveID(startRow, maxRows)
        Me.iInventoryMoveSet.iInventoryMove.EndLoadData()
        Me.iInventoryMoveSet.EnforceConstraints = enforce
        If Me.iInventoryMoveSet.iInventoryMove.Count > 0 Then
            Me.rowiInventoryMove = iInventoryMoveSet.iInventoryMove(Me.iInventoryMoveSet.iInventoryMove.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Adds the working row to the typed table. The row must be detached, which is why
    ''' LoadDataIinventorymove creates a new one after each add.
    ''' </summary>
    Private Sub AddRowIinventorymove()
        Me.iInventoryMoveSet.iInventoryMove.AddiInventoryMoveRow(Me.rowiInventoryMove)
    End Sub
#End Region

#Region "Generated Events"
#Region "iInventoryMoveUpdate"

    ''' <summary>
    ''' Passed to Updating and Updated handlers; it carries the row being saved and whether it is an
    ''' insert, update or delete.
    ''' </summary>
    Public Class iInventoryMoveEventArgs
        Inherits EventArgs
        Public Sub New(ByVal row As iInventoryMoveDataSet.iInventoryMoveRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Private m_statementType As StatementType

        Public Property Row() As iInventoryMoveDataSet.iInventoryMoveRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As iInventoryMoveDataSet.iInventoryMoveRow)
                m_dataRow = value
            End Set
        End Property
        Private m_dataRow As iInventoryMoveDataSet.iInventoryMoveRow

    End Class
    ''' <summary>
    ''' Thrown by Fill when the requested key has no row. The protected constructor lets the
    ''' exception be rebuilt after serialization.
    ''' </summary>
    <Serializable()>
    Public Class iInventoryMoveNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
        End Sub 'New
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub 'New
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub 'New
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class 'iInventoryMoveNotFoundException

    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <Serializable()>
    Public Class iInventoryMoveDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
        End Sub 'New
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub 'New
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub 'New
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class 'iInventoryMoveDataLockedException

    ''' <summary>
    ''' Thrown when the stored row is missing or differs from the values the caller loaded.
    ''' </summary>
    <Serializable()>
    Public Class iInventoryMoveDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
        End Sub 'New
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub 'New
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub 'New
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class 'iInventoryMoveDataChangedException

    Public Delegate Sub iInventoryMoveUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryMoveEventArgs)


    ''' <summary>
    ''' Raised for each saved row after its statement runs.
    ''' </summary>
    Public Event iInventoryMoveUpdated As iInventoryMoveUpdateEventHandler
    Private Sub OniInventoryMoveUpdated(ByVal e As iInventoryMoveEventArgs)
        If (Not (Me.iInventoryMoveUpdatedEvent Is Nothing)) Then
            RaiseEvent iInventoryMoveUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each row's statement. A handler that throws stops Update and rolls the
    ''' transaction back.
    ''' </summary>
    Public Event iInventoryMoveUpdating As iInventoryMoveUpdateEventHandler
    Private Sub OniInventoryMoveUpdating(ByVal e As iInventoryMoveEventArgs)
        If (Not (Me.iInventoryMoveUpdatingEvent Is Nothing)) Then
            RaiseEvent iInventoryMoveUpdating(Me, e)
        End If
    End Sub
#End Region
#End Region

#Region "Data Members"


    ''' <summary>
    ''' 1 when the last read found a row and 0 otherwise; FillByInventoryMoveID returns False when
    ''' it is 0.
    ''' </summary>
    Private RcdFound121 As Int16
    Private IsModified As Int16
    Private recordCount As Integer

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the current row is a deletion; set by ReadRowIinventorymove.
    ''' </summary>
    Private _Gxremove As Boolean

    Private _Condition As Boolean

    ''' <summary>
    ''' Created for each call by InitializeMembers and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As DataStore


    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager

    Private connDefault As ReadWriteConnection

#Region "Statements"
    Private cmiInventoryMoveSelect1 As ReadWriteCommand
    Private iInventoryMoveSelect1 As IDataReader

    Private cmiInventoryMoveSelect4 As ReadWriteCommand
    Private iInventoryMoveSelect4 As IDataReader

#End Region

    ''' <summary>
    ''' Statement kind for the current row, read by both the concurrency check and the Updating
    ''' event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode121 As System.Data.StatementType


    ''' <summary>
    ''' Column values as the row was loaded. ReadRowIinventorymove captures them, and
    ''' CheckOptimisticConcurrencyIinventorymove compares them against the database.
    ''' </summary>
    Private m__InventoryMoveDateOriginal As Object
    Private m__InventoryMoveUserNameOriginal As Object
    Private m__InventoryMoveInventoryIDOriginal As Object
    Private m__InventoryMoveQtyOriginal As Object
    Private m__inventoryMoveSiteNameOriginal As Object
    Private m__InventoryMoveLocationNameOriginal As Object

#End Region

#Region "Cleanup Methods"


    ''' <summary>
    ''' Disposes the DataStore, so each operation has to call InitializeMembers again before
    ''' touching the database.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call fields and resolves which transaction the next connection uses.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

        RcdFound121 = 0

        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__InventoryMoveDateOriginal = New Object
        m__InventoryMoveUserNameOriginal = New Object
        m__InventoryMoveInventoryIDOriginal = New Object
        m__InventoryMoveQtyOriginal = New Object
        m__inventoryMoveSiteNameOriginal = New Object
        m__InventoryMoveLocationNameOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' A transaction the caller set through Transaction is kept. Otherwise the thread's named
        ' slot is read on each call, so a transaction placed there by other code is picked up.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' Assigning through Transaction clears daTransactionFromSlot, so the next line sets
            ' the flag back to True.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

#End Region
End Class
