' Loads rows of the iItemTracking table into a typed iItemTrackingDataSet and writes changed rows
' back to SQL Server through Deklarit DataStore commands. Each fill, count and update method
' follows the same sequence. InitializeMembers builds a fresh DataStore and resets per-call state,
' a read-write connection is taken for the current transaction, and the work runs through shared
' fields (target data set, current row, open command and reader, found flag). Cleanup then
' disposes the store in a Finally block. Reads build a SELECT with an optional key filter and
' paging and stream reader rows into new table rows. Update walks changed rows inside one database
' transaction, checking optimistic concurrency and foreign keys and raising Updating and Updated
' events around each statement.
Imports Deklarit.Data
Imports StatementType = System.Data.StatementType
Imports DbType = System.Data.DbType
Imports IDataReader = System.Data.IDataReader

''' <summary>
''' Operations keep the current row, command, reader, connection and mode in instance fields, so one
''' call must finish before the same instance starts another.
''' </summary>
Public Class iItemTrackingDataAdapter
	Implements System.Data.IDataAdapter
	Implements IiItemTrackingDataAdapter
	
#Region "IDataAdapter Implementation"
    ''' <summary>
    ''' Always reports Passthrough; a value assigned through the setter is discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get  
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set  
    End Property

    ''' <summary>
    ''' Always reports Ignore; a value assigned through the setter is discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on each read, so mappings a caller adds are not kept for
    ''' the next read.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get  
    End Property

    ''' <summary>
    ''' Copies the tables already present in the data set into an array and returns it; no query
    ''' runs and schemaType is not consulted. For example, a data set holding one table yields a
    ''' one-element array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dtable(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dtable, 0)
        Return dtable
    End Function

    ''' <summary>
    ''' Reads the ItemTrackingID column of the record, converts it with CLng and loads that single
    ''' row through the key overload, which throws when no row matches.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemTrackingDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("ItemTrackingID")))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, taking the key from the DataRow's ItemTrackingID column.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemTrackingDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("ItemTrackingID")))
    End Function

    ''' <summary>
    ''' Returns how many rows this call added to the table, not how many the table holds. For
    ''' example, 4 rows before and a match found gives 5 after, so the result is 1.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemTrackingDataSet, ByVal itemTrackingID As Long) As Integer Implements IiItemTrackingDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iItemTracking.Rows.Count
        ' FillByItemTrackingID returns False when no row was read, and that becomes an
        ' iItemTrackingNotFoundException whose text is the "inex" resource formatted with the
        ' table's display name.
        If Not Me.FillByItemTrackingID(dataSet, itemTrackingID) Then
			Throw New iItemTrackingNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItemTracking")))
		End If
		Return dataSet.iItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Once GetFillParameters has created its parameter array, this overload loads only the record
    ''' whose key is the first parameter's value. Otherwise it loads the whole table unpaged (start
    ''' 0, max -1).
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemTrackingDataSet) As Integer Implements IiItemTrackingDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iItemTracking.Rows.Count
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' InitializeMembers must come first because it creates dsDefault, used on the next
                ' line. It also replaces iItemTrackingSet with a new set, which is why the
                ' caller's set is assigned only afterwards.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.iItemTrackingSet = dataSet

                LoadChildIitemtracking(0, -1)

                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
                ' them as inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
		Return dataSet.iItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Seeds a detached row holding only the key so the scan can take its parameter from it. The
    ''' scan then overwrites this seed with the first record read and adds it to the table, so the
    ''' seed becomes the first loaded row.
    ''' </summary>
    Public Overridable Function FillByItemTrackingID(ByVal dataSet As iItemTrackingDataSet, ByVal itemTrackingID As Long) As Boolean Implements IiItemTrackingDataAdapter.FillByItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.ItemTrackingID = itemTrackingID
        Try
            LoadByItemTrackingID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound77 is a field and survives Cleanup. LoadDataIitemtracking leaves it at 1
        ' whenever at least one row was loaded.
        If RcdFound77 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Seeds the LotID filter and loads every matching row unpaged. The return value is 0 whatever
    ''' number of rows is loaded; GetRecordCountByLotID or the table itself gives the count.
    ''' </summary>
    Public Overridable Function FillByLotID(ByVal dataSet As iItemTrackingDataSet, ByVal lotID As Long) As Integer Implements IiItemTrackingDataAdapter.FillByLotID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.LotID = lotID
        Try
            LoadByLotID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows the page size, both in ItemTrackingID order. For
    ''' example, startRow 20 and maxRows 10 load matching rows 21 to 30. This also returns 0.
    ''' </summary>
    Public Overridable Function FillPageByLotID(ByVal dataSet As iItemTrackingDataSet, ByVal lotID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemTrackingDataAdapter.FillPageByLotID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.LotID = lotID
        Try
            LoadByLotID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The count uses its own DataStore from InitializeMembers, and the Finally disposes it even
    ''' when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByLotID(ByVal lotID As Long) As Integer Implements IiItemTrackingDataAdapter.GetRecordCountByLotID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByLotID(lotID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' NOLOCK lets the count include rows from uncommitted transactions, so it can differ from what
    ''' a committed read would see.
    ''' </summary>
    Private Function GetInternalRecordCountByLotID(ByVal lotID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemTracking] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
        ' The parameter is added only when the command has none, so a command handed back with its
        ' parameter already present is not given a second one.
        If cmiItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        cmiItemTrackingSelect1.SetParameter(0, lotID)
        iItemTrackingSelect1 = cmiItemTrackingSelect1.FetchData()
        ' A NULL first column is reported as 0; otherwise the COUNT(*) value is read as a 32-bit
        ' integer.
        If iItemTrackingSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemTrackingSelect1.GetInt32(0)
        End If
        iItemTrackingSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Same pattern as FillByLotID, filtering on PalletID and loading all matches; returns 0.
    ''' </summary>
    Public Overridable Function FillByPalletID(ByVal dataSet As iItemTrackingDataSet, ByVal palletID As Long) As Integer Implements IiItemTrackingDataAdapter.FillByPalletID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.PalletID = palletID
        Try
            LoadByPalletID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged PalletID load; startRow 0 with maxRows 25, for example, becomes a TOP 25 query.
    ''' </summary>
    Public Overridable Function FillPageByPalletID(ByVal dataSet As iItemTrackingDataSet, ByVal palletID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemTrackingDataAdapter.FillPageByPalletID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.PalletID = palletID
        Try
            LoadByPalletID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts rows with the given PalletID inside its own DataStore lifetime.
    ''' </summary>
    Public Overridable Function GetRecordCountByPalletID(ByVal palletID As Long) As Integer Implements IiItemTrackingDataAdapter.GetRecordCountByPalletID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPalletID(palletID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same COUNT(*) shape as the LotID count, with one Int64 parameter bound to PalletID.
    ''' </summary>
    Private Function GetInternalRecordCountByPalletID(ByVal palletID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemTracking] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
        If cmiItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        End If
        cmiItemTrackingSelect2.SetParameter(0, palletID)
        iItemTrackingSelect2 = cmiItemTrackingSelect2.FetchData()
        If iItemTrackingSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemTrackingSelect2.GetInt32(0)
        End If
        iItemTrackingSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Same pattern as FillByLotID, filtering on InventoryID and loading all matches; returns 0.
    ''' </summary>
    Public Overridable Function FillByInventoryID(ByVal dataSet As iItemTrackingDataSet, ByVal inventoryID As Long) As Integer Implements IiItemTrackingDataAdapter.FillByInventoryID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.InventoryID = inventoryID
        Try
            LoadByInventoryID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged InventoryID load using the same offset and page-size rules as the other paged fills.
    ''' </summary>
    Public Overridable Function FillPageByInventoryID(ByVal dataSet As iItemTrackingDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemTrackingDataAdapter.FillPageByInventoryID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
        rowiItemTracking.InventoryID = inventoryID
        Try
            LoadByInventoryID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts rows with the given InventoryID inside its own DataStore lifetime.
    ''' </summary>
    Public Overridable Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer Implements IiItemTrackingDataAdapter.GetRecordCountByInventoryID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByInventoryID(inventoryID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same COUNT(*) shape as the LotID count, with one Int64 parameter bound to InventoryID.
    ''' </summary>
    Private Function GetInternalRecordCountByInventoryID(ByVal inventoryID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemTracking] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmiItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiItemTrackingSelect3.SetParameter(0, inventoryID)
        iItemTrackingSelect3 = cmiItemTrackingSelect3.FetchData()
        If iItemTrackingSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemTrackingSelect3.GetInt32(0)
        End If
        iItemTrackingSelect3.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a private typed set filled and then
    ''' merged in, and the result is the row count of that private set. For example, 12 rows in the
    ''' database give 12 after merging into a plain DataSet.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiItemTrackingDataAdapter.Fill

        Me.iItemTrackingSet = TryCast(dataSet, iItemTrackingDataSet)
        If Not iItemTrackingSet Is Nothing Then
            Return Fill(iItemTrackingSet)
        Else
            iItemTrackingSet = New iItemTrackingDataSet
            Fill(iItemTrackingSet)
            dataSet.Merge(Me.iItemTrackingSet)
            Return iItemTrackingSet.iItemTracking.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Unfiltered paged load in ItemTrackingID order; maxRows -1 loads everything from startRow
    ''' onward, and the method returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemTrackingDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iItemTrackingSet = dataSet
        Try
            LoadChildIitemtracking(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row of the table inside its own DataStore lifetime.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiItemTrackingDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' No WHERE clause, so no parameter is bound; NULL maps to 0 as in the filtered counts.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiItemTrackingSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemTracking] WITH (NOLOCK) ", False)
        iItemTrackingSelect4 = cmiItemTrackingSelect4.FetchData()
        If iItemTrackingSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemTrackingSelect4.GetInt32(0)
        End If
        iItemTrackingSelect4.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Lazily creates one SqlClient Int64 parameter named ItemTrackingID and keeps returning the
    ''' same array. A caller that sets its Value thereby makes Fill(iItemTrackingDataSet) load just
    ''' that record.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parm As System.Data.Common.DbParameter = factory.CreateParameter()
            parm.ParameterName = "ItemTrackingID"
            parm.DbType = DbType.Int64
            Me.fillDataParameters = New System.Data.Common.DbParameter() {parm}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' CType throws when the set is not an iItemTrackingDataSet. Nothing reaches the Else branch,
    ''' which disposes the store and raises ArgumentException with the "nulldset" resource text. The
    ''' return value is 0.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiItemTrackingDataAdapter.Update
		Dim typedSet As iItemTrackingDataSet = CType(dataSet, iItemTrackingDataSet)
        InitializeMembers()
		Me.iItemTrackingSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not iItemTrackingSet Is Nothing Then
			Try
				' All row statements run in one transaction, so a failure on any row also rolls
				' back the rows already written in this call.
				connDefault.BeginTransaction()

				' The loop variable is the rowiItemTracking field itself, so every helper called
				' below acts on the row being processed.
				For Each rowiItemTracking In iItemTrackingSet.iItemTracking
					If Helpers.IsRowChanged(rowiItemTracking) Then
						' Must run before the branch: it sets Gx_mode, records original values for
						' the concurrency check, and swaps a deleted row for a readable clone.
						ReadRowIitemtracking() ' Load the Mode field
						If rowiItemTracking.RowState = DataRowState.Added Then
							InsertIitemtracking()
						Else
							' _Gxremove was set by ReadRowIitemtracking when the row's state is
							' Deleted.
							If _Gxremove Then
								Delete()
							Else
								UpdateIitemtracking()
							End If
						End If
					End If
				Next

				connDefault.Commit()
				' AcceptChanges runs only after Commit, so on failure the rows keep their Added,
				' Modified or Deleted state and the same set can be submitted again.
				dataSet.AcceptChanges()
			Catch ex As System.Exception
				' Rolls back every statement of this call before the exception leaves the method;
				' the Finally still disposes the store.
				connDefault.Rollback()
				Throw ex
			Finally
				Cleanup()
			End Try
		Else
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
    End Function

    Private rowiItemTracking As iItemTrackingDataSet.iItemTrackingRow
    ''' <summary>
    ''' Setting a transaction explicitly clears daTransactionFromSlot, so Initialize keeps the
    ''' caller's transaction instead of reading the thread's named slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Business Logic Code for Level iItemTracking"
    ''' <summary>
    ''' Adds the current row to the table; the scan loop calls this for each record read.
    ''' </summary>
    Private Sub LoadRowIitemtracking()
        AddRowIitemtracking()
    End Sub

	''' <summary>
	''' Gx_mode is derived from the row's DataRowState, and the concurrency check and events read it
	''' later.
	''' </summary>
	Private Sub ReadRowIitemtracking()
		' Read the Mode field of the Transaction 
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiItemTracking.RowState)
		' Save original values 
		If rowiItemTracking.RowState <> DataRowState.Added Then
			' For Modified and Deleted rows the Original version holds the values as loaded, which
			' CheckOptimisticConcurrencyIitemtracking compares with the database.
			m__ItemTrackingSerialNumberOriginal = rowiItemTracking("ItemTrackingSerialNumber", DataRowVersion.Original)
			m__IsInInventoryOriginal = rowiItemTracking("IsInInventory", DataRowVersion.Original)
			m__PalletIDOriginal = rowiItemTracking("PalletID", DataRowVersion.Original)
			m__LotIDOriginal = rowiItemTracking("LotID", DataRowVersion.Original)
			m__InventoryIDOriginal = rowiItemTracking("InventoryID", DataRowVersion.Original)
		Else
			' Added rows have no Original version, so their current values are recorded instead.
			m__ItemTrackingSerialNumberOriginal = rowiItemTracking("ItemTrackingSerialNumber")
			m__IsInInventoryOriginal = rowiItemTracking("IsInInventory")
			m__PalletIDOriginal = rowiItemTracking("PalletID")
			m__LotIDOriginal = rowiItemTracking("LotID")
			m__InventoryIDOriginal = rowiItemTracking("InventoryID")
		End If
		' Read the Removed flag from the transaction 
		_Gxremove = (rowiItemTracking.RowState = DataRowState.Deleted)
		' Current values of a Deleted DataRow cannot be read, so a clone built from the original
		' values takes its place and Delete can still read ItemTrackingID.
		If _Gxremove Then
			' Restore the original values for Foreign Key columns
			rowiItemTracking = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiItemTracking), iItemTrackingDataSet.iItemTrackingRow)
		End If
	End Sub

    ''' <summary>
    ''' Runs only after a statement reported a foreign key error. It probes iInventory, then
    ''' iPallet, then iLot and throws the specific exception for the first parent key not found.
    ''' When all three exist it throws the generic ForeignKeyNotFoundException with the
    ''' "refinterror" text.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIitemtracking()
		Dim dscheckIitemtrackingNoaction_iInventory As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
		If dscheckIitemtrackingNoaction_iInventory.IDbCommand.Parameters.Count = 0 Then
			dscheckIitemtrackingNoaction_iInventory.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
		End If
		dscheckIitemtrackingNoaction_iInventory.SetParameter(0, rowiItemTracking("InventoryID"))

		Dim drcheckIitemtrackingNoaction_iInventory As IDataReader = dscheckIitemtrackingNoaction_iInventory.FetchData

		' No row returned means no iInventory row has this InventoryID; the reader is closed
		' before throwing.
		If Not dscheckIitemtrackingNoaction_iInventory.HasMoreRows Then
			drcheckIitemtrackingNoaction_iInventory.Close()
			Throw New iInventoryForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventory")))
		End If

		drcheckIitemtrackingNoaction_iInventory.Close()

		Dim dscheckIitemtrackingNoaction_iPallet As ReadWriteCommand = connDefault.GetCommand("SELECT [PalletID] FROM [iPallet] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
		If dscheckIitemtrackingNoaction_iPallet.IDbCommand.Parameters.Count = 0 Then
			dscheckIitemtrackingNoaction_iPallet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		dscheckIitemtrackingNoaction_iPallet.SetParameter(0, rowiItemTracking("PalletID"))

		Dim drcheckIitemtrackingNoaction_iPallet As IDataReader = dscheckIitemtrackingNoaction_iPallet.FetchData

		' Same probe for PalletID against iPallet.
		If Not dscheckIitemtrackingNoaction_iPallet.HasMoreRows Then
			drcheckIitemtrackingNoaction_iPallet.Close()
			Throw New iPalletForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPallet")))
		End If

		drcheckIitemtrackingNoaction_iPallet.Close()

		Dim dscheckIitemtrackingNoaction_iLot As ReadWriteCommand = connDefault.GetCommand("SELECT [LotID] FROM [iLot] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
		If dscheckIitemtrackingNoaction_iLot.IDbCommand.Parameters.Count = 0 Then
			dscheckIitemtrackingNoaction_iLot.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		dscheckIitemtrackingNoaction_iLot.SetParameter(0, rowiItemTracking("LotID"))

		Dim drcheckIitemtrackingNoaction_iLot As IDataReader = dscheckIitemtrackingNoaction_iLot.FetchData

		' Same probe for LotID against iLot.
		If Not dscheckIitemtrackingNoaction_iLot.HasMoreRows Then
			drcheckIitemtrackingNoaction_iLot.Close()
			Throw New iLotForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iLot")))
		End If

		drcheckIitemtrackingNoaction_iLot.Close()

		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by ItemTrackingID into the current row and sets RcdFound77 to 1 when found, or
    ''' 0 when not.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim dsgetIitemtrackingNoaction As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemTrackingID], [ItemTrackingSerialNumber], [IsInInventory], [PalletID], [LotID], [InventoryID] FROM [iItemTracking] WITH (NOLOCK) WHERE [ItemTrackingID] = @ItemTrackingID ", False)
        If dsgetIitemtrackingNoaction.IDbCommand.Parameters.Count = 0 Then
            dsgetIitemtrackingNoaction.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
        End If
        dsgetIitemtrackingNoaction.SetParameter(0, rowiItemTracking("ItemTrackingID"))

		Dim drgetIitemtrackingNoaction As IDataReader = dsgetIitemtrackingNoaction.FetchData
		If dsgetIitemtrackingNoaction.HasMoreRows Then
			RcdFound77 = 1

            rowiItemTracking("ItemTrackingID") = dsDefault.Db.GetInt64(drgetIitemtrackingNoaction, 0)
            rowiItemTracking("ItemTrackingSerialNumber") = dsDefault.Db.GetString(drgetIitemtrackingNoaction, 1)
            rowiItemTracking("IsInInventory") = dsDefault.Db.GetBoolean(drgetIitemtrackingNoaction, 2)
            rowiItemTracking("PalletID") = dsDefault.Db.GetInt64(drgetIitemtrackingNoaction, 3)
            rowiItemTracking("LotID") = dsDefault.Db.GetInt64(drgetIitemtrackingNoaction, 4)
            rowiItemTracking("InventoryID") = dsDefault.Db.GetInt64(drgetIitemtrackingNoaction, 5)
            sMode77 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode77

		Else
			RcdFound77 = 0
		End If
        drgetIitemtrackingNoaction.Close()
    End Sub

    ''' <summary>
    ''' Skipped in Insert mode, since there is no stored row to compare. UPDLOCK holds the row for
    ''' the rest of the transaction, so it cannot change between this check and the write that
    ''' follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIitemtracking()
        If Not Gx_mode = StatementType.Insert Then
            Dim ScanIitemtracking As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemTrackingID], [ItemTrackingSerialNumber], [IsInInventory], [PalletID], [LotID], [InventoryID] FROM [iItemTracking] WITH (UPDLOCK) WHERE [ItemTrackingID] = @ItemTrackingID ", False)
            If ScanIitemtracking.IDbCommand.Parameters.Count = 0 Then
                ScanIitemtracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
            End If
            ScanIitemtracking.SetParameter(0, rowiItemTracking("ItemTrackingID"))

            Dim drScanIitemtracking As IDataReader = ScanIitemtracking.FetchData()
            ' Locked reports that the UPDLOCK read could not get the row, which becomes
            ' iItemTrackingDataLockedException.
            If ScanIitemtracking.Locked Then
                drScanIitemtracking.Close()
                Throw New iItemTrackingDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iItemTracking")))
            End If
            ' The row must exist, and all five non-key columns must equal the originals from
            ' ReadRowIitemtracking. For example, if PalletID was loaded as 7 and the database now
            ' holds 9, the comparison fails and iItemTrackingDataChangedException is thrown.
            If ScanIitemtracking.HasMoreRows AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(m__ItemTrackingSerialNumberOriginal, dsDefault.Db.GetString(drScanIitemtracking, 1)) AndAlso m__IsInInventoryOriginal.Equals(dsDefault.Db.GetBoolean(drScanIitemtracking, 2)) AndAlso m__PalletIDOriginal.Equals(dsDefault.Db.GetInt64(drScanIitemtracking, 3)) AndAlso m__LotIDOriginal.Equals(dsDefault.Db.GetInt64(drScanIitemtracking, 4)) AndAlso m__InventoryIDOriginal.Equals(dsDefault.Db.GetInt64(drScanIitemtracking, 5)) Then
            Else
                drScanIitemtracking.Close()
                Throw New iItemTrackingDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iItemTracking")))
            End If
            drScanIitemtracking.Close()
        End If
    End Sub

    ''' <summary>
    ''' Insert sequence: the concurrency call returns at once in Insert mode, the Updating event
    ''' fires, the INSERT runs, and the new identity is written into the row.
    ''' </summary>
    Private Sub InsertIitemtracking()
        CheckOptimisticConcurrencyIitemtracking()
        AfterConfirmIitemtracking()

		' The trailing SELECT SCOPE_IDENTITY() returns the identity value generated by this INSERT
		' in the same scope.
		Dim dsm109_iItemTracking As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iItemTracking] ([ItemTrackingSerialNumber], [IsInInventory], [PalletID], [LotID], [InventoryID]) VALUES (@ItemTrackingSerialNumber, @IsInInventory, @PalletID, @LotID, @InventoryID); SELECT SCOPE_IDENTITY()", False)
		If dsm109_iItemTracking.IDbCommand.Parameters.Count = 0 Then
			dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingSerialNumber", DbType.String, 50))
			dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@IsInInventory", DbType.Boolean))
			dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
			dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
			dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
		End If

		' The mask is widened with ForeignKey and RowCount before execution, and the code then
		' inspects ForeignKeyError and DupKey below.
		dsm109_iItemTracking.ErrorMask = dsm109_iItemTracking.ErrorMask Or ErrorMask.ForeignKey
		dsm109_iItemTracking.ErrorMask = dsm109_iItemTracking.ErrorMask Or ErrorMask.RowCount
		' Parameter indexes follow the order in which the parameters were added above.
		dsm109_iItemTracking.SetParameter(0, rowiItemTracking("ItemTrackingSerialNumber"))
		dsm109_iItemTracking.SetParameter(1, rowiItemTracking("IsInInventory"))
		dsm109_iItemTracking.SetParameter(2, rowiItemTracking("PalletID"))
		dsm109_iItemTracking.SetParameter(3, rowiItemTracking("LotID"))
		dsm109_iItemTracking.SetParameter(4, rowiItemTracking("InventoryID"))

		Dim dr109_iItemTracking As IDataReader = dsm109_iItemTracking.FetchData
		If Not (dsm109_iItemTracking.ForeignKeyError OrElse dsm109_iItemTracking.DupKey) Then
			' SCOPE_IDENTITY returns a numeric value in SQL Server, so it is read as Decimal and
			' converted to Long. The read is skipped when a key error was reported.
			rowiItemTracking.ItemTrackingID = Convert.ToInt64(dr109_iItemTracking.GetDecimal(0))
		End If
		dr109_iItemTracking.Close()
		' A duplicate key becomes a ConstraintException naming the table; the reader is already
		' closed at this point.
		If dsm109_iItemTracking.DupKey Then
			Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iItemTracking")))
		End If
		If dsm109_iItemTracking.ForeignKeyError Then
			CheckIntegrityErrorsIitemtracking()
		End If
		' Updated fires after the row has received its database key, so handlers see the final
		' ItemTrackingID.
		OniItemTrackingUpdated(New iItemTrackingEventArgs(rowiItemTracking, System.Data.StatementType.Insert))
		EndLevelIitemtracking()
    End Sub

    ''' <summary>
    ''' Same sequence as insert, without identity retrieval. The key goes last, at index 5, to match
    ''' the WHERE clause and the Add order.
    ''' </summary>
    Private Sub UpdateIitemtracking()
        CheckOptimisticConcurrencyIitemtracking()
        AfterConfirmIitemtracking()
        Dim dsm109_iItemTracking As ReadWriteCommand = connDefault.GetCommand("UPDATE [iItemTracking] SET [ItemTrackingSerialNumber]=@ItemTrackingSerialNumber, [IsInInventory]=@IsInInventory, [PalletID]=@PalletID, [LotID]=@LotID, [InventoryID]=@InventoryID  WHERE [ItemTrackingID] = @ItemTrackingID", False)
        If dsm109_iItemTracking.IDbCommand.Parameters.Count = 0 Then
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingSerialNumber", DbType.String, 50))
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@IsInInventory", DbType.Boolean))
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
        End If
        dsm109_iItemTracking.ErrorMask = dsm109_iItemTracking.ErrorMask Or ErrorMask.ForeignKey
        dsm109_iItemTracking.SetParameter(0, rowiItemTracking("ItemTrackingSerialNumber"))
        dsm109_iItemTracking.SetParameter(1, rowiItemTracking("IsInInventory"))
        dsm109_iItemTracking.SetParameter(2, rowiItemTracking("PalletID"))
        dsm109_iItemTracking.SetParameter(3, rowiItemTracking("LotID"))
        dsm109_iItemTracking.SetParameter(4, rowiItemTracking("InventoryID"))
        dsm109_iItemTracking.SetParameter(5, rowiItemTracking("ItemTrackingID"))

        ' ExecuteStmt runs the UPDATE without a reader; a foreign key error then goes through the
        ' parent-table probes.
        dsm109_iItemTracking.ExecuteStmt()
        If dsm109_iItemTracking.ForeignKeyError Then
            CheckIntegrityErrorsIitemtracking()
        End If
        OniItemTrackingUpdated(New iItemTrackingEventArgs(rowiItemTracking, System.Data.StatementType.Update))
        EndLevelIitemtracking()
    End Sub

    Private Sub Delete()
        ' Setting Delete mode first means the concurrency check runs and the Updating event
        ' reports a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIitemtracking()
        AfterConfirmIitemtracking()
        Dim dsm109_iItemTracking As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iItemTracking]  WHERE [ItemTrackingID] = @ItemTrackingID", False)
        If dsm109_iItemTracking.IDbCommand.Parameters.Count = 0 Then
            dsm109_iItemTracking.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
        End If
        dsm109_iItemTracking.ErrorMask = dsm109_iItemTracking.ErrorMask Or ErrorMask.ForeignKey
        dsm109_iItemTracking.SetParameter(0, rowiItemTracking("ItemTrackingID"))
        dsm109_iItemTracking.ExecuteStmt()

        ' Updated is raised before the DataRow is deleted, so handlers can still read its values.
        OniItemTrackingUpdated(New iItemTrackingEventArgs(rowiItemTracking, System.Data.StatementType.Delete))
        rowiItemTracking.Delete()
        sMode77 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIitemtracking()
        Gx_mode = sMode77
    End Sub

    ''' <summary>
    ''' Clears the modified flag once a row's statement has completed.
    ''' </summary>
    Private Sub EndLevelIitemtracking()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three query shapes. maxRows -1 gives a plain ordered SELECT. startRow 0 with
    ''' maxRows 10 gives TOP 10. startRow 20 with maxRows 10 numbers rows with ROW_NUMBER and keeps
    ''' DK_PAGENUM BETWEEN 21 AND 30.
    ''' </summary>
    Private Sub ScanByItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ItemTrackingID] = @ItemTrackingID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString77 + "  FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString77 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTrackingID] ) AS DK_PAGENUM   FROM [iItemTracking] TM1 WITH (NOLOCK) " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString77 + " FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID] "
        End If
        cmiItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTrackingID", DbType.Int64))
        End If
        ' The key comes from the seed row that FillByItemTrackingID prepared.
        cmiItemTrackingSelect7.SetParameter(0, rowiItemTracking("ItemTrackingID"))
        iItemTrackingSelect7 = cmiItemTrackingSelect7.FetchData
        ' Reset so that ScanLoadIitemtracking sets it to 1 only if the reader has a first row,
        ' which it copies into the seed row.
        RcdFound77 = 0
        ScanLoadIitemtracking()
        LoadDataIitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as the key scan, filtered on InventoryID taken from the seed row.
    ''' </summary>
    Private Sub ScanByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString77 + "  FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString77 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTrackingID] ) AS DK_PAGENUM   FROM [iItemTracking] TM1 WITH (NOLOCK) " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString77 + " FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID] "
        End If
        cmiItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiItemTrackingSelect7.SetParameter(0, rowiItemTracking("InventoryID"))
        iItemTrackingSelect7 = cmiItemTrackingSelect7.FetchData
        RcdFound77 = 0
        ScanLoadIitemtracking()
        LoadDataIitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on PalletID taken from the seed row.
    ''' </summary>
    Private Sub ScanByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PalletID] = @PalletID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString77 + "  FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString77 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTrackingID] ) AS DK_PAGENUM   FROM [iItemTracking] TM1 WITH (NOLOCK) " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString77 + " FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID] "
        End If
        cmiItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        End If
        cmiItemTrackingSelect7.SetParameter(0, rowiItemTracking("PalletID"))
        iItemTrackingSelect7 = cmiItemTrackingSelect7.FetchData
        RcdFound77 = 0
        ScanLoadIitemtracking()
        LoadDataIitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on LotID taken from the seed row.
    ''' </summary>
    Private Sub ScanByLotID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[LotID] = @LotID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString77 + "  FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString77 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTrackingID] ) AS DK_PAGENUM   FROM [iItemTracking] TM1 WITH (NOLOCK) " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString77 + " FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID] "
        End If
        cmiItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        cmiItemTrackingSelect7.SetParameter(0, rowiItemTracking("LotID"))
        iItemTrackingSelect7 = cmiItemTrackingSelect7.FetchData
        RcdFound77 = 0
        ScanLoadIitemtracking()
        LoadDataIitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan; m_WhereString is empty, so no parameter is added or bound.
    ''' </summary>
    Private Sub ScanStartIitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString77 + "  FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString77 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTrackingID] ) AS DK_PAGENUM   FROM [iItemTracking] TM1 WITH (NOLOCK) " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString77 + " FROM [iItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemTrackingID] "
        End If
        cmiItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        iItemTrackingSelect7 = cmiItemTrackingSelect7.FetchData
        RcdFound77 = 0
        ScanLoadIitemtracking()
        LoadDataIitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and mirrors Read's result into HasMoreRows, which ScanLoadIitemtracking
    ''' tests next.
    ''' </summary>
    Private Sub ScanNextIitemtracking()
        cmiItemTrackingSelect7.HasMoreRows = iItemTrackingSelect7.Read
        RcdFound77 = 0
        ScanLoadIitemtracking()
    End Sub

    ''' <summary>
    ''' Copies the six columns, in the order of m_SelectString77, into the current row. RcdFound77
    ''' stays 0 when the reader is exhausted, which ends the load loop.
    ''' </summary>
    Private Sub ScanLoadIitemtracking()
        Gx_mode = StatementType.Select
        If cmiItemTrackingSelect7.HasMoreRows Then
            RcdFound77 = 1
            rowiItemTracking("ItemTrackingID") = dsDefault.Db.GetInt64(iItemTrackingSelect7, 0)
            rowiItemTracking("ItemTrackingSerialNumber") = dsDefault.Db.GetString(iItemTrackingSelect7, 1)
            rowiItemTracking("IsInInventory") = dsDefault.Db.GetBoolean(iItemTrackingSelect7, 2)
            rowiItemTracking("PalletID") = dsDefault.Db.GetInt64(iItemTrackingSelect7, 3)
            rowiItemTracking("LotID") = dsDefault.Db.GetInt64(iItemTrackingSelect7, 4)
            rowiItemTracking("InventoryID") = dsDefault.Db.GetInt64(iItemTrackingSelect7, 5)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once loading stops, whether or not every row was read.
    ''' </summary>
    Private Sub ScanEndIitemtracking()
        iItemTrackingSelect7.Close()
    End Sub

    ''' <summary>
    ''' Raised before any SQL runs and before parameters are read from the row, so handlers see the
    ''' row and the current Gx_mode.
    ''' </summary>
    Private Sub AfterConfirmIitemtracking()
        OniItemTrackingUpdating(New iItemTrackingEventArgs(rowiItemTracking, Gx_mode))
    End Sub

    ''' <summary>
    ''' A fresh detached row receives the next record read by the scan.
    ''' </summary>
    Private Sub CreateNewRowIitemtracking()
        rowiItemTracking = iItemTrackingSet.iItemTracking.NewiItemTrackingRow()
    End Sub

    ''' <summary>
    ''' Seeds a row, then loads with BeginLoadData, which suspends notifications, index maintenance
    ''' and constraints during the bulk load. EnforceConstraints is restored to its earlier value
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildIitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIitemtracking()
        Dim enforceConstrainsOriginal As Boolean = iItemTrackingSet.EnforceConstraints
        iItemTrackingSet.iItemTracking.BeginLoadData()
        ScanStartIitemtracking(startRow, maxRows)
        iItemTrackingSet.iItemTracking.EndLoadData()
        iItemTrackingSet.EnforceConstraints = enforceConstrainsOriginal
    End Sub

    ''' <summary>
    ''' maxRows -1 never equals the counter, so all rows load; maxRows 2 against 5 rows stops after
    ''' 2. Each pass adds the current row, creates the next one and advances the reader.
    ''' </summary>
    Private Sub LoadDataIitemtracking(ByVal maxRows As Integer)
        Dim nPageRowCnt As Integer = 0
        If RcdFound77 <> 0 Then
            ' Copies the reader's current row into the current row again, with the same values the
            ' scan already set.
            ScanLoadIitemtracking()
            While RcdFound77 <> 0 AndAlso nPageRowCnt <> maxRows
                nPageRowCnt = nPageRowCnt + 1
                LoadRowIitemtracking()
                CreateNewRowIitemtracking()
                ScanNextIitemtracking()
            End While
        End If
        ' The final ScanNextIitemtracking cleared RcdFound77, so it is set back to 1 when any row
        ' was loaded and FillByItemTrackingID can report a hit.
        If nPageRowCnt > 0 Then
            RcdFound77 = 1
        End If
        ScanEndIitemtracking()
        If iItemTrackingSet.iItemTracking.Count > 0 Then
            ' The row created in the last pass was never added, so the current row is pointed back
            ' at the last row the table holds.
            rowiItemTracking = iItemTrackingSet.iItemTracking(iItemTrackingSet.iItemTracking.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps the key scan in BeginLoadData and EndLoadData, restoring EnforceConstraints
    ''' afterwards.
    ''' </summary>
    Private Sub LoadByItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstrainsOriginal As Boolean = iItemTrackingSet.EnforceConstraints
        iItemTrackingSet.iItemTracking.BeginLoadData()
        ScanByItemTrackingID(startRow, maxRows)
        iItemTrackingSet.iItemTracking.EndLoadData()
        iItemTrackingSet.EnforceConstraints = enforceConstrainsOriginal

        If iItemTrackingSet.iItemTracking.Count > 0 Then
            rowiItemTracking = iItemTrackingSet.iItemTracking(iItemTrackingSet.iItemTracking.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load wrapper around the LotID scan.
    ''' </summary>
    Private Sub LoadByLotID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstrainsOriginal As Boolean = iItemTrackingSet.EnforceConstraints
        iItemTrackingSet.iItemTracking.BeginLoadData()
        ScanByLotID(startRow, maxRows)
        iItemTrackingSet.iItemTracking.EndLoadData()
        iItemTrackingSet.EnforceConstraints = enforceConstrainsOriginal

        If iItemTrackingSet.iItemTracking.Count > 0 Then
            rowiItemTracking = iItemTrackingSet.iItemTracking(iItemTrackingSet.iItemTracking.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load wrapper around the PalletID scan.
    ''' </summary>
    Private Sub LoadByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstrainsOriginal As Boolean = iItemTrackingSet.EnforceConstraints
        iItemTrackingSet.iItemTracking.BeginLoadData()
        ScanByPalletID(startRow, maxRows)
        iItemTrackingSet.iItemTracking.EndLoadData()
        iItemTrackingSet.EnforceConstraints = enforceConstrainsOriginal

        If iItemTrackingSet.iItemTracking.Count > 0 Then
            rowiItemTracking = iItemTrackingSet.iItemTracking(iItemTrackingSet.iItemTracking.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load wrapper around the InventoryID scan.
    ''' </summary>
    Private Sub LoadByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstrainsOriginal As Boolean = iItemTrackingSet.EnforceConstraints
        iItemTrackingSet.iItemTracking.BeginLoadData()
        ScanByInventoryID(startRow, maxRows)
        iItemTrackingSet.iItemTracking.EndLoadData()
        iItemTrackingSet.EnforceConstraints = enforceConstrainsOriginal

        If iItemTrackingSet.iItemTracking.Count > 0 Then
            rowiItemTracking = iItemTrackingSet.iItemTracking(iItemTrackingSet.iItemTracking.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Attaches the current row to the typed table; after this call the row is owned by the table.
    ''' </summary>
    Private Sub AddRowIitemtracking()
        iItemTrackingSet.iItemTracking.AddiItemTrackingRow(rowiItemTracking)
    End Sub
#End Region

#Region "Events Level iItemTracking"
    ''' <summary>
    ''' Shared signature of both events; the arguments carry the row and the statement type.
    ''' </summary>
    Public Delegate Sub iItemTrackingUpdateEventHandler(ByVal sender As Object, ByVal e As iItemTrackingEventArgs)
	Public Event iItemTrackingUpdated As iItemTrackingUpdateEventHandler
	''' <summary>
	''' Raised after each insert, update or delete statement.
	''' </summary>
	Private Sub OniItemTrackingUpdated(ByVal e As iItemTrackingEventArgs)
		RaiseEvent iItemTrackingUpdated(Me, e)
	End Sub

	Public Event iItemTrackingUpdating As iItemTrackingUpdateEventHandler
	''' <summary>
	''' Raised before each statement, through AfterConfirmIitemtracking.
	''' </summary>
	Private Sub OniItemTrackingUpdating(ByVal e As iItemTrackingEventArgs)
		RaiseEvent iItemTrackingUpdating(Me, e)
    End Sub
#End Region

#Region "Initialization"
    ''' <summary>
    ''' The data set the current operation reads into or saves from; callers assign it after
    ''' InitializeMembers.
    ''' </summary>
    Private iItemTrackingSet As iItemTrackingDataSet
    ''' <summary>
    ''' The transaction used when opening connections, either set by the caller or taken from the
    ''' thread slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
    ''' on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Stays Nothing until GetFillParameters runs; from then on Fill(iItemTrackingDataSet) loads a
	''' single record.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()


	''' <summary>
	''' Contains the select string for loading a row
	''' </summary>
	Private ReadOnly m_SelectString77 As String = "TM1.[ItemTrackingID], TM1.[ItemTrackingSerialNumber], TM1.[IsInInventory], TM1.[PalletID], TM1.[LotID], " + _
	"TM1.[InventoryID]"

	 
	''' <summary>
	''' This method is used to initialize the object members
	''' </summary>
	Private Sub InitializeMembers()
		' Each call gets a new DataStore on the SQL Server 2005 handler with the configured
		' connection string and the transaction slot name; Cleanup disposes it.
		Me.iItemTrackingSet = New iItemTrackingDataSet
		Me.Initialize()
		Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub	
#End Region

    ''' <summary>
    ''' 1 when the last read or scan produced a row, 0 otherwise; FillByItemTrackingID reads it
    ''' after the load.
    ''' </summary>
    Private RcdFound77 As Short
    ''' <summary>
    ''' Reset to 0 by EndLevelIitemtracking after each row's statement and by Initialize.
    ''' </summary>
    Private IsModified As Short

    ''' <summary>
    ''' Holds the last COUNT(*) result, 0 when the column was NULL.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the scan methods before the command is created.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Filter clause inserted into the scan SQL; empty for the unfiltered scan.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being saved is Deleted, steering Update to Delete.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Created per call by InitializeMembers and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	''' <summary>
	''' Read-write connection bound to daCurrentTransaction; Update begins, commits and rolls back
	''' on it.
	''' </summary>
	Private connDefault As Deklarit.Data.ReadWriteConnection
	''' <summary>
	''' Commands 1 to 3 serve the LotID, PalletID and InventoryID counts, 4 the total count, and 7
	''' all scans, each paired with its reader.
	''' </summary>
	Private cmiItemTrackingSelect1 As ReadWriteCommand
	Private iItemTrackingSelect1 As IDataReader
	Private cmiItemTrackingSelect2 As ReadWriteCommand
	Private iItemTrackingSelect2 As IDataReader
	Private cmiItemTrackingSelect3 As ReadWriteCommand
	Private iItemTrackingSelect3 As IDataReader
	Private cmiItemTrackingSelect4 As ReadWriteCommand
	Private iItemTrackingSelect4 As IDataReader
	Private cmiItemTrackingSelect7 As ReadWriteCommand
	Private iItemTrackingSelect7 As IDataReader

	''' <summary>
	''' Statement type of the current row, derived from its DataRowState or forced to Select while
	''' scanning and to Delete in Delete.
	''' </summary>
	Private Gx_mode As StatementType

	Private sMode77 As StatementType
	''' <summary>
	''' Original column values for the concurrency comparison; the placeholders set in Initialize
	''' are overwritten by ReadRowIitemtracking for each changed row.
	''' </summary>
	Private m__ItemTrackingSerialNumberOriginal As Object
	Private m__IsInInventoryOriginal As Object
	Private m__PalletIDOriginal As Object
	Private m__LotIDOriginal As Object
	Private m__InventoryIDOriginal As Object

	''' <summary>
	''' Does nothing; every operation builds its state through InitializeMembers.
	''' </summary>
	Public Sub New()
	End Sub

    ' Event arguments for events firing on saving rows
    Public Class iItemTrackingEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' Statement type reported to event handlers: Insert, Update or Delete.
        ''' </summary>
        Private m_statementType As StatementType
        Private m_dataRow As iItemTrackingDataSet.iItemTrackingRow
        ''' <summary>
        ''' Keeps the row passed in; the Row property is settable, so a handler can replace the
        ''' reference.
        ''' </summary>
        Public Sub New(ByVal row As iItemTrackingDataSet.iItemTrackingRow, ByVal statementType As StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        ' Gets the transaction statement type. See System.Data.StatementType
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iItemTrackingDataSet.iItemTrackingRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iItemTrackingDataSet.iItemTrackingRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

#Region "Private Methods"
    ''' <summary>
    ''' Disposes the per-call DataStore; each operation calls this in a Finally, and the next call
    ''' creates a new one.
    ''' </summary>
    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets every per-call field so values from an earlier operation on the same instance do not
    ''' leak into this one.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound77 = 0
        scmdbuf = ""

        recordCount = 0

        _Gxremove = False

        ' initializes the original values
		m__ItemTrackingSerialNumberOriginal = New Object()
		m__IsInInventoryOriginal = New Object()
		m__PalletIDOriginal = New Object()
		m__LotIDOriginal = New Object()
		m__InventoryIDOriginal = New Object()
        IsModified = 0

        m_WhereString = ""

		' appending transaction check for the UOW scenario
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' When no transaction is set, one stored in the thread's named slot is picked up, so
			' an enclosing unit of work on the same thread takes part in it.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the assignment, because the Transaction setter clears this flag.
			Me.daTransactionFromSlot = True
		End If
    End Sub
#End Region

#Region "Exceptions Level iItemTracking"
'<summary>
' Exception thrown if no record found on a mandatory Iitemtracking read 
'</summary>
<System.Serializable()> Public Class iItemTrackingNotFoundException
    Inherits Deklarit.DataNotFoundException
    ''' <summary>
    ''' Thrown by the key Fill when FillByItemTrackingID finds no row.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)

    End Sub

    ''' <summary>
    ''' Serialization constructor required by the ISerializable pattern, letting the exception be
    ''' rebuilt after crossing a serialization boundary.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Exception thrown if foreign key iInventory does not exist
'</summary>
<System.Serializable()> Public Class iInventoryForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    ''' <summary>
    ''' Thrown when InventoryID names no iInventory row after a foreign key error.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)

    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Exception thrown if foreign key iPallet does not exist
'</summary>
<System.Serializable()> Public Class iPalletForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    ''' <summary>
    ''' Thrown when PalletID names no iPallet row after a foreign key error.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)

    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Exception thrown if foreign key iLot does not exist
'</summary>
<System.Serializable()> Public Class iLotForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    ''' <summary>
    ''' Thrown when LotID names no iLot row after a foreign key error.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)

    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Generic exception thrown if composite foreign key relationships do not exist
'</summary>
<System.Serializable()> Public Class ForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    ''' <summary>
    ''' Thrown by the integrity check when all three parent rows were found despite the reported
    ''' foreign key error.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)

    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Exception thrown if record is locked
'</summary>
<System.Serializable()> Public Class iItemTrackingDataLockedException
    Inherits Deklarit.DataLockedException
    ''' <summary>
    ''' Thrown when the UPDLOCK read reports the row as locked.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
'<summary>
' Exception thrown if record changed
'</summary>
<System.Serializable()> Public Class iItemTrackingDataChangedException
    Inherits Deklarit.DataChangedException
    ''' <summary>
    ''' Thrown when the stored row is missing or differs from the values originally loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub

    ''' <summary>
    ''' Serialization constructor used when the exception is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
#End Region
End Class
