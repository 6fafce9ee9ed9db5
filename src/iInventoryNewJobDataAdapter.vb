' Loads, counts, pages and saves rows of the SQL Server table iInventoryNewJob through a typed
' iInventoryNewJobDataSet, and also serves as a System.Data.IDataAdapter. Each public operation
' calls InitializeMembers to get a fresh DataStore and the thread's transaction, opens a
' connection, and ends with Cleanup. All helpers share instance fields: rowiInventoryNewJob,
' RcdFound127, Gx_mode, and the command and reader pairs. Reads build a SELECT, optionally paged
' with TOP or ROW_NUMBER, then a scan loop copies each reader row into a new typed row and adds it
' to the table. Update walks the changed rows in one transaction: it captures original values,
' compares them with the database under UPDLOCK, raises Updating, runs INSERT, UPDATE or DELETE,
' then raises Updated.
Imports Deklarit.Data
Imports NordaRex.iInventoryNewJobDataSet
Imports Deklarit.Utils
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Reflection
Imports System.Math
Imports Deklarit

Public Class iInventoryNewJobDataAdapter
	Implements System.Data.IDataAdapter, NordaRex.IiInventoryNewJobDataAdapter

#Region " Declarations "

	''' <summary>
	''' Typed set that the current operation reads into or writes from; each public call replaces it
	''' with the caller's set.
	''' </summary>
	Private iInventoryNewJobSet As iInventoryNewJobDataSet

	Private daCurrentTransaction As System.Data.IDbTransaction 'DB default transaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot, so Initialize reads
	''' the slot again on every call; False when a caller set Transaction, so that transaction is
	''' kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	''' <summary>
	''' The row every helper reads and writes. During a scan it is a detached new row filled from
	''' the reader until AddRowIinventorynewjob attaches it. During Update it is the row being
	''' saved, or its clone for deletes.
	''' </summary>
	Private rowiInventoryNewJob As iInventoryNewJobDataSet.iInventoryNewJobRow

	''' <summary>
	''' Created and cached by GetFillParameters; while it is set, Fill(dataSet) treats its first
	''' Value as the key to load.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()

	''' <summary>
	''' Column order here fixes the reader indexes 0 to 7 that ScanLoadIinventorynewjob reads, so a
	''' reordered list needs matching index changes there.
	''' </summary>
	Private ReadOnly m_SelectString127 As String = "TM1.[InventoryNewJobID], TM1.[InventoryNewJobDate], TM1.[InventoryNewJobUserName], TM1.[InventoryNewJobNo], TM1.[InventoryNewJobSite], TM1.[InventoryNewJobLocation], TM1.[InventoryNewJobStartDate], TM1.[InventoryNewJobFinishDate]"

	''' <summary>
	''' Runs at the start of each public operation. The new typed set is a placeholder that callers
	''' replace with their own set. The DataStore made here is disposed by Cleanup.
	''' </summary>
	Private Sub InitializeMembers()
		iInventoryNewJobSet = New iInventoryNewJobDataSet
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Assigning a transaction clears daTransactionFromSlot, so Initialize will not overwrite it
	''' with the thread slot's value.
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

#End Region

#Region " Interface IDataAdapter "

	''' <summary>
	''' Always reports Passthrough; the setter discards any value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction _
			Implements System.Data.IDataAdapter.MissingMappingAction

		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore; assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction _
			Implements System.Data.IDataAdapter.MissingSchemaAction

		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on every call, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection _
			Implements System.Data.IDataAdapter.TableMappings

		Get
			Dim _ITableMappingCollection As System.Data.Common.DataTableMappingCollection _
					= New System.Data.Common.DataTableMappingCollection
			Return _ITableMappingCollection
		End Get
	End Property

	''' <summary>
	''' Returns the set's existing tables and adds no schema; schemaType is not used. For a set with
	''' no tables the upper bound is 0 - 1 = -1, which gives a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) _
			As System.Data.DataTable() _
			Implements System.Data.IDataAdapter.FillSchema

		Dim _DataTable() As System.Data.DataTable = New System.Data.DataTable(dataSet.Tables.Count - 1) {}

		dataSet.Tables.CopyTo(_DataTable, 0)
		Return _DataTable
	End Function

#End Region

#Region " Overloaded Fill methods "

	''' <summary>
	''' Takes the key from the record's InventoryNewJobID column; CLng turns, for example, an
	''' Integer 42 or the string "42" into 42L.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewJobDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord("InventoryNewJobID")))
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewJobDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("InventoryNewJobID")))
	End Function

	''' <summary>
	''' Returns how many rows the keyed load added, for example 4 after - 3 before = 1. It throws
	''' iInventoryNewJobNotFoundException when no row has that key.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewJobDataSet, ByVal inventoryNewJobID As Int64) As Integer Implements IiInventoryNewJobDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iInventoryNewJob.Rows.Count
		If Not FillByInventoryNewJobID(dataSet, inventoryNewJobID) Then
			Throw New iInventoryNewJobNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryNewJob")))
		End If
		Return dataSet.iInventoryNewJob.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' After GetFillParameters has been called, the cached parameter's Value is parsed as the key
	''' and the keyed overload is used, which throws when nothing is found. Otherwise every row of
	''' the table is loaded.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewJobDataSet) As Integer Implements IiInventoryNewJobDataAdapter.Fill
		If Not fillDataParameters Is Nothing Then
			Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
		End If
		Dim rowsBefore As Integer = dataSet.iInventoryNewJob.Rows.Count
		Try
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iInventoryNewJobSet = dataSet
			' Start row 0 with maxRows -1 asks for the whole table, unpaged.
			LoadChildIinventorynewjob(0, -1)
			' Marks the loaded rows Unchanged so that a later Update does not insert them again.
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return dataSet.iInventoryNewJob.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Returns True when at least one row with the key was loaded and False otherwise, without
	''' throwing.
	''' </summary>
	Public Overridable Overloads Function FillByInventoryNewJobID(ByVal dataSet As iInventoryNewJobDataSet, ByVal inventoryNewJobID As Int64) As Boolean Implements IiInventoryNewJobDataAdapter.FillByInventoryNewJobID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventoryNewJobSet = dataSet
		' This new row only carries the key for the query parameter and is never attached. The
		' scan overwrites it with reader values before it is added.
		rowiInventoryNewJob = iInventoryNewJobSet.iInventoryNewJob.NewiInventoryNewJobRow()
		rowiInventoryNewJob.InventoryNewJobID = inventoryNewJobID
		Try
			LoadByInventoryNewJobID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' LoadDataIinventorynewjob leaves RcdFound127 at 1 whenever it added at least one row.
		If RcdFound127 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed set is filled in place. Any other DataSet gets the rows through a temporary typed
	''' set merged into it, and the return value is that temporary set's row count.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, NordaRex.IiInventoryNewJobDataAdapter.Fill
		iInventoryNewJobSet = TryCast(dataSet, iInventoryNewJobDataSet)
		If Not iInventoryNewJobSet Is Nothing Then
			Return Fill(iInventoryNewJobSet)
		End If

		iInventoryNewJobSet = New iInventoryNewJobDataSet
		Fill(iInventoryNewJobSet)

		dataSet.Merge(iInventoryNewJobSet)
		Return iInventoryNewJobSet.iInventoryNewJob.Rows.Count
	End Function
#End Region

#Region " Overloaded FillPage methods "

	''' <summary>
	''' Always returns 0; read the table's row count to learn how many rows arrived. For example,
	''' startRow 20 and maxRows 10 request rows numbered 21 to 30 in key order.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As iInventoryNewJobDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryNewJobDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventoryNewJobSet = dataSet
		Try
			LoadChildIinventorynewjob(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function



	''' <summary>
	''' SQL text most recently built by a scan method.
	''' </summary>
	Private scmdbuf As String

	''' <summary>
	''' Counts every row of the table, using its own DataStore that is disposed afterwards.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IiInventoryNewJobDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Reads COUNT(*) without taking shared locks (NOLOCK); a DBNull result is reported as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		CmiInventoryNewJobSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryNewJob] WITH (NOLOCK) ", False)
		IInventoryNewJobSelect1 = CmiInventoryNewJobSelect1.FetchData()
		If IInventoryNewJobSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = IInventoryNewJobSelect1.GetInt32(0)
		End If
		IInventoryNewJobSelect1.Close()
		Return recordCount
	End Function

	Private m_WhereString As String

	''' <summary>
	''' The single Int64 parameter is built once and cached; because the same array is returned each
	''' time, a Value set by the caller is what Fill(dataSet) later reads.
	''' </summary>
	Public Overridable Overloads Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If Not (fillDataParameters Is Nothing) Then
			Return fillDataParameters
		End If
		Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
		Dim param As DbParameter

		param = factory.CreateParameter()
		param.ParameterName = "InventoryNewJobID"
		param.DbType = System.Data.DbType.Int64
		fillDataParameters = New DbParameter() {param}
		Return fillDataParameters
	End Function

	''' <summary>
	''' resourceManager supplies message formats; resourceManagerTables supplies the table's display
	''' name. Both are set in Initialize.
	''' </summary>
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
#End Region

#Region " Overloaded Update method "


	''' <summary>
	''' CType throws InvalidCastException for a DataSet that is not iInventoryNewJobDataSet. All
	''' changed rows are written in one transaction, and any exception rolls back every statement
	''' and is rethrown. Row states are then left as they were, because AcceptChanges is not
	''' reached. The return value is always 0.
	''' </summary>
	Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, NordaRex.IiInventoryNewJobDataAdapter.Update
		Dim typedSet As iInventoryNewJobDataSet = CType(dataSet, iInventoryNewJobDataSet)
		InitializeMembers()
		iInventoryNewJobSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not iInventoryNewJobSet Is Nothing Then
			Try
				connDefault.BeginTransaction()
				' The loop variable is the rowiInventoryNewJob field itself, so
				' ReadRowIinventorynewjob and the write methods all reach the current row through
				' it.
				For Each rowiInventoryNewJob In iInventoryNewJobSet.iInventoryNewJob
					If Helpers.IsRowChanged(rowiInventoryNewJob) Then
						ReadRowIinventorynewjob()
						' Added is tested first. A row that ReadRowIinventorynewjob flagged as
						' deleted is removed; any other changed row is updated.
						If rowiInventoryNewJob.RowState = DataRowState.Added Then
							InsertIinventorynewjob()
						ElseIf _Gxremove Then
							Delete()
						Else
							UpdateIinventorynewjob()
						End If
					End If
				Next
				' Commit comes before AcceptChanges, so row states reset only after the database
				' has accepted every statement.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				connDefault.Rollback()
				Throw ex
			Finally
				Cleanup()
			End Try
		Else
			' Reached only for a Nothing dataSet, because a non-null set of the wrong type already
			' failed in CType.
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region

#Region " Basic Table Level Methods "

	Private Sub LoadRowIinventorynewjob()
		AddRowIinventorynewjob()
	End Sub

	''' <summary>
	''' Prepares the current row for writing: it derives Gx_mode from the row state, normalises the
	''' dates, records the values used by the concurrency check, and flags deletions.
	''' </summary>
	Private Sub ReadRowIinventorynewjob()
		Gx_mode = Utils.Mode.FromRowState(rowiInventoryNewJob.RowState)
		' A Deleted DataRow has no Current version, and reading one throws, so the date
		' normalisation is done only for rows that still have current values.
		If Not (rowiInventoryNewJob.RowState = DataRowState.Deleted) Then

			' Each date column goes through ResetTimeObject before any parameter is read from it.
			rowiInventoryNewJob("InventoryNewJobDate") = Utils.DateTimeUtil.ResetTimeObject(rowiInventoryNewJob("InventoryNewJobDate"))
			rowiInventoryNewJob("InventoryNewJobStartDate") = Utils.DateTimeUtil.ResetTimeObject(rowiInventoryNewJob("InventoryNewJobStartDate"))
			rowiInventoryNewJob("InventoryNewJobFinishDate") = Utils.DateTimeUtil.ResetTimeObject(rowiInventoryNewJob("InventoryNewJobFinishDate"))
		End If
		' An Added row has no Original version in ADO.NET, so its current values stand in as
		' originals; inserts skip the concurrency check anyway.
		If Not (rowiInventoryNewJob.RowState = DataRowState.Added) Then
			M_InventoryNewJobDateOriginal = rowiInventoryNewJob("InventoryNewJobDate", DataRowVersion.Original)
			M_InventoryNewJobUserNameOriginal = rowiInventoryNewJob("InventoryNewJobUserName", DataRowVersion.Original)
			M_InventoryNewJobNoOriginal = rowiInventoryNewJob("InventoryNewJobNo", DataRowVersion.Original)
			M_InventoryNewJobSiteOriginal = rowiInventoryNewJob("InventoryNewJobSite", DataRowVersion.Original)
			M_InventoryNewJobLocationOriginal = rowiInventoryNewJob("InventoryNewJobLocation", DataRowVersion.Original)
			M_InventoryNewJobStartDateOriginal = rowiInventoryNewJob("InventoryNewJobStartDate", DataRowVersion.Original)
			M_InventoryNewJobFinishDateOriginal = rowiInventoryNewJob("InventoryNewJobFinishDate", DataRowVersion.Original)
		Else
			M_InventoryNewJobDateOriginal = rowiInventoryNewJob("InventoryNewJobDate")
			M_InventoryNewJobUserNameOriginal = rowiInventoryNewJob("InventoryNewJobUserName")
			M_InventoryNewJobNoOriginal = rowiInventoryNewJob("InventoryNewJobNo")
			M_InventoryNewJobSiteOriginal = rowiInventoryNewJob("InventoryNewJobSite")
			M_InventoryNewJobLocationOriginal = rowiInventoryNewJob("InventoryNewJobLocation")
			M_InventoryNewJobStartDateOriginal = rowiInventoryNewJob("InventoryNewJobStartDate")
			M_InventoryNewJobFinishDateOriginal = rowiInventoryNewJob("InventoryNewJobFinishDate")
		End If
		_Gxremove = (rowiInventoryNewJob.RowState = DataRowState.Deleted)
		' A deleted row's columns can no longer be read by the usual indexer, so it is replaced by
		' a clone of its original values. From here on, rowiInventoryNewJob no longer refers to
		' the caller's row.
		If _Gxremove Then
			rowiInventoryNewJob = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowiInventoryNewJob), iInventoryNewJobDataSet.iInventoryNewJobRow)
		End If
	End Sub

	''' <summary>
	''' Reads one row by the key already in rowiInventoryNewJob into that same row, and sets
	''' RcdFound127 to 1 if found or 0 if not.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim CmiInventoryNewJobSelect1 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryNewJobID], [InventoryNewJobDate], [InventoryNewJobUserName], [InventoryNewJobNo], [InventoryNewJobSite], [InventoryNewJobLocation], [InventoryNewJobStartDate], [InventoryNewJobFinishDate] FROM [iInventoryNewJob] WITH (NOLOCK) WHERE [InventoryNewJobID] = @InventoryNewJobID ", False)
		Dim IInventoryNewJobSelect1 As IDataReader
		If CmiInventoryNewJobSelect1.IDbCommand.Parameters.Count = 0 Then
			CmiInventoryNewJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", System.Data.DbType.Int64))
		End If
		CmiInventoryNewJobSelect1.SetParameter(0, rowiInventoryNewJob("InventoryNewJobID"))
		IInventoryNewJobSelect1 = CmiInventoryNewJobSelect1.FetchData()
		If CmiInventoryNewJobSelect1.HasMoreRows Then
			RcdFound127 = 1
			rowiInventoryNewJob("InventoryNewJobID") = dsDefault.Db.GetInt64(IInventoryNewJobSelect1, 0)
			rowiInventoryNewJob("InventoryNewJobDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect1, 1)
			rowiInventoryNewJob("InventoryNewJobUserName") = dsDefault.Db.GetString(IInventoryNewJobSelect1, 2)
			rowiInventoryNewJob("InventoryNewJobNo") = dsDefault.Db.GetString(IInventoryNewJobSelect1, 3)
			rowiInventoryNewJob("InventoryNewJobSite") = dsDefault.Db.GetString(IInventoryNewJobSelect1, 4)
			rowiInventoryNewJob("InventoryNewJobLocation") = dsDefault.Db.GetString(IInventoryNewJobSelect1, 5)
			rowiInventoryNewJob("InventoryNewJobStartDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect1, 6)
			rowiInventoryNewJob("InventoryNewJobFinishDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect1, 7)
			sMode127 = Gx_mode
			Gx_mode = System.Data.StatementType.Select
			Gx_mode = sMode127
		Else
			RcdFound127 = 0
		End If
		IInventoryNewJobSelect1.Close()
	End Sub

	''' <summary>
	''' Skipped for inserts. It re-reads the row with UPDLOCK, so the row stays locked for the rest
	''' of the transaction, then compares every column with the values captured in
	''' ReadRowIinventorynewjob. A missing row or any difference throws
	''' iInventoryNewJobDataChangedException, and nothing is written for this row.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIinventorynewjob()
		If Not (Gx_mode = System.Data.StatementType.Insert) Then
			Dim CmiInventoryNewJobSelect2 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryNewJobID], [InventoryNewJobDate], [InventoryNewJobUserName], [InventoryNewJobNo], [InventoryNewJobSite], [InventoryNewJobLocation], [InventoryNewJobStartDate], [InventoryNewJobFinishDate] FROM [iInventoryNewJob] WITH (UPDLOCK) WHERE [InventoryNewJobID] = @InventoryNewJobID ", False)
			If CmiInventoryNewJobSelect2.IDbCommand.Parameters.Count = 0 Then
				CmiInventoryNewJobSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", System.Data.DbType.Int64))
			End If
			CmiInventoryNewJobSelect2.SetParameter(0, rowiInventoryNewJob("InventoryNewJobID"))
			Dim IInventoryNewJobSelect2 As IDataReader = CmiInventoryNewJobSelect2.FetchData()
			' A row reported locked by another session ends the save with
			' iInventoryNewJobDataLockedException.
			If (CmiInventoryNewJobSelect2.Locked) Then
				IInventoryNewJobSelect2.Close()
				Throw New iInventoryNewJobDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryNewJob")))
			End If
			_Condition = False
			' The seven comparisons are split across two conditions joined by _Condition. For
			' example, if another session changed InventoryNewJobSite from "A" to "B" after this
			' set was loaded, ObjectStringEquals fails and the change is refused.
			If Not CmiInventoryNewJobSelect2.HasMoreRows _
					OrElse Not Utils.DateTimeUtil.ObjectDateEquals(M_InventoryNewJobDateOriginal, dsDefault.Db.GetDateTime(IInventoryNewJobSelect2, 1)) _
					OrElse Not Utils.StringUtil.ObjectStringEquals(M_InventoryNewJobUserNameOriginal, dsDefault.Db.GetString(IInventoryNewJobSelect2, 2)) _
					OrElse Not Utils.StringUtil.ObjectStringEquals(M_InventoryNewJobNoOriginal, dsDefault.Db.GetString(IInventoryNewJobSelect2, 3)) _
					OrElse Not Utils.StringUtil.ObjectStringEquals(M_InventoryNewJobSiteOriginal, dsDefault.Db.GetString(IInventoryNewJobSelect2, 4)) _
					OrElse Not Utils.StringUtil.ObjectStringEquals(M_InventoryNewJobLocationOriginal, dsDefault.Db.GetString(IInventoryNewJobSelect2, 5)) Then
				_Condition = True
			End If
			If _Condition _
					OrElse Not Utils.DateTimeUtil.ObjectDateEquals(M_InventoryNewJobStartDateOriginal, dsDefault.Db.GetDateTime(IInventoryNewJobSelect2, 6)) _
					OrElse Not Utils.DateTimeUtil.ObjectDateEquals(M_InventoryNewJobFinishDateOriginal, dsDefault.Db.GetDateTime(IInventoryNewJobSelect2, 7)) Then
				IInventoryNewJobSelect2.Close()
				Throw New iInventoryNewJobDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryNewJob")))
			End If
			IInventoryNewJobSelect2.Close()
		End If
	End Sub

	''' <summary>
	''' The concurrency call is a no-op here, because Gx_mode is the insert mode taken from the
	''' Added state.
	''' </summary>
	Private Sub InsertIinventorynewjob()
		CheckOptimisticConcurrencyIinventorynewjob()

		' Updating is raised before any parameter is read, so changes a handler makes to the row
		' are the values inserted.
		AfterConfirmIinventorynewjob()
		' The identity column is left out of the column list. SCOPE_IDENTITY() returns the key
		' this statement generated as a numeric value, which the reader sees as a Decimal.
		Dim CmiInventoryNewInsert1 As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iInventoryNewJob] ([InventoryNewJobDate], [InventoryNewJobUserName], [InventoryNewJobNo], [InventoryNewJobSite], [InventoryNewJobLocation], [InventoryNewJobStartDate], [InventoryNewJobFinishDate]) VALUES (@InventoryNewJobDate, @InventoryNewJobUserName, @InventoryNewJobNo, @InventoryNewJobSite, @InventoryNewJobLocation, @InventoryNewJobStartDate, @InventoryNewJobFinishDate); SELECT SCOPE_IDENTITY()", False)
		If CmiInventoryNewInsert1.IDbCommand.Parameters.Count = 0 Then
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobDate", System.Data.DbType.Date))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobUserName", System.Data.DbType.String, 50))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobNo", System.Data.DbType.String, 50))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobSite", System.Data.DbType.String, 50))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobLocation", System.Data.DbType.String, 50))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobStartDate", System.Data.DbType.Date))
			CmiInventoryNewInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobFinishDate", System.Data.DbType.Date))
		End If
		' The mask is OR-ed in, so flags already on the command's ErrorMask are kept.
		CmiInventoryNewInsert1.ErrorMask = CmiInventoryNewInsert1.ErrorMask Or Deklarit.Data.ErrorMask.CannotInsertRecord

		' Parameter indexes 0 to 6 follow the order of the Parameters.Add calls above.
		CmiInventoryNewInsert1.SetParameterDateObject(0, rowiInventoryNewJob("InventoryNewJobDate"))
		CmiInventoryNewInsert1.SetParameter(1, rowiInventoryNewJob("InventoryNewJobUserName"))
		CmiInventoryNewInsert1.SetParameter(2, rowiInventoryNewJob("InventoryNewJobNo"))
		CmiInventoryNewInsert1.SetParameter(3, rowiInventoryNewJob("InventoryNewJobSite"))
		CmiInventoryNewInsert1.SetParameter(4, rowiInventoryNewJob("InventoryNewJobLocation"))
		CmiInventoryNewInsert1.SetParameterDateObject(5, rowiInventoryNewJob("InventoryNewJobStartDate"))
		CmiInventoryNewInsert1.SetParameterDateObject(6, rowiInventoryNewJob("InventoryNewJobFinishDate"))

		Dim IInventoryNewInsert1 As IDataReader = CmiInventoryNewInsert1.FetchData()
		' The generated key is written back into the caller's row, so it carries the database key
		' after Update.
		rowiInventoryNewJob.InventoryNewJobID = CType(IInventoryNewInsert1.GetDecimal(0), Int64)
		IInventoryNewInsert1.Close()

		OniInventoryNewJobUpdated(New iInventoryNewJobEventArgs(rowiInventoryNewJob, System.Data.StatementType.Insert))
		EndLevelIinventorynewjob()

	End Sub

	''' <summary>
	''' The WHERE clause matches on the key alone; detecting changes by other sessions depends on
	''' the concurrency check that runs first.
	''' </summary>
	Private Sub UpdateIinventorynewjob()
		CheckOptimisticConcurrencyIinventorynewjob()

		AfterConfirmIinventorynewjob()
		Dim CmiInventoryNewJobUpdate1 As ReadWriteCommand = connDefault.GetCommand("UPDATE [iInventoryNewJob] SET [InventoryNewJobDate]=@InventoryNewJobDate, [InventoryNewJobUserName]=@InventoryNewJobUserName, [InventoryNewJobNo]=@InventoryNewJobNo, [InventoryNewJobSite]=@InventoryNewJobSite, [InventoryNewJobLocation]=@InventoryNewJobLocation, [InventoryNewJobStartDate]=@InventoryNewJobStartDate, [InventoryNewJobFinishDate]=@InventoryNewJobFinishDate  WHERE [InventoryNewJobID] = @InventoryNewJobID", False)
		If CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Count = 0 Then
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobDate", System.Data.DbType.Date))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobUserName", System.Data.DbType.String, 50))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobNo", System.Data.DbType.String, 50))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobSite", System.Data.DbType.String, 50))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobLocation", System.Data.DbType.String, 50))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobStartDate", System.Data.DbType.Date))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobFinishDate", System.Data.DbType.Date))
			CmiInventoryNewJobUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", System.Data.DbType.Int64))
		End If
		CmiInventoryNewJobUpdate1.SetParameterDateObject(0, rowiInventoryNewJob("InventoryNewJobDate"))
		CmiInventoryNewJobUpdate1.SetParameter(1, rowiInventoryNewJob("InventoryNewJobUserName"))
		CmiInventoryNewJobUpdate1.SetParameter(2, rowiInventoryNewJob("InventoryNewJobNo"))
		CmiInventoryNewJobUpdate1.SetParameter(3, rowiInventoryNewJob("InventoryNewJobSite"))
		CmiInventoryNewJobUpdate1.SetParameter(4, rowiInventoryNewJob("InventoryNewJobLocation"))
		CmiInventoryNewJobUpdate1.SetParameterDateObject(5, rowiInventoryNewJob("InventoryNewJobStartDate"))
		CmiInventoryNewJobUpdate1.SetParameterDateObject(6, rowiInventoryNewJob("InventoryNewJobFinishDate"))
		' Index 7 is @InventoryNewJobID, the last parameter added.
		CmiInventoryNewJobUpdate1.SetParameter(7, rowiInventoryNewJob("InventoryNewJobID"))
		CmiInventoryNewJobUpdate1.ExecuteStmt()

		OniInventoryNewJobUpdated(New iInventoryNewJobEventArgs(rowiInventoryNewJob, System.Data.StatementType.Update))
		EndLevelIinventorynewjob()

	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete, so the concurrency check runs and the Updating and Updated
	''' events report a delete.
	''' </summary>
	Private Sub Delete()
		Gx_mode = System.Data.StatementType.Delete
		CheckOptimisticConcurrencyIinventorynewjob()

		AfterConfirmIinventorynewjob()
		Dim CmiInventoryNewJobDelete1 As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iInventoryNewJob]  WHERE [InventoryNewJobID] = @InventoryNewJobID", False)
		If CmiInventoryNewJobDelete1.IDbCommand.Parameters.Count = 0 Then
			CmiInventoryNewJobDelete1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", System.Data.DbType.Int64))
		End If
		CmiInventoryNewJobDelete1.ErrorMask = CmiInventoryNewJobDelete1.ErrorMask Or Deklarit.Data.ErrorMask.CannotDeleteRecord

		CmiInventoryNewJobDelete1.SetParameter(0, rowiInventoryNewJob("InventoryNewJobID"))
		CmiInventoryNewJobDelete1.ExecuteStmt()

		OniInventoryNewJobUpdated(New iInventoryNewJobEventArgs(rowiInventoryNewJob, System.Data.StatementType.Delete))
		' This deletes the clone made in ReadRowIinventorynewjob; the caller's row is already
		' Deleted and disappears at AcceptChanges in Update.
		rowiInventoryNewJob.Delete()
		sMode127 = Gx_mode
		Gx_mode = System.Data.StatementType.Delete
		EndLevelIinventorynewjob()
		Gx_mode = sMode127
	End Sub

#End Region

#Region " Level Methods "

	''' <summary>
	''' Called at the end of each insert, update and delete to reset the IsModified counter.
	''' </summary>
	Private Sub EndLevelIinventorynewjob()
		IsModified = 0
	End Sub

#End Region

#Region " Scan Methods "

	''' <summary>
	''' Builds the keyed query. With maxRows &gt;= 0, a startRow of 0 uses TOP and any other
	''' startRow uses ROW_NUMBER. With a negative maxRows, startRow is ignored and all matches are
	''' returned.
	''' </summary>
	Private Sub ScanByInventoryNewJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[InventoryNewJobID] = @InventoryNewJobID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString127 + "  FROM [iInventoryNewJob] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewJobID]"
			Else
				' Example: startRow 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30.
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString127 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewJobID] ) AS DK_PAGENUM   FROM [iInventoryNewJob] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString127 + " FROM [iInventoryNewJob] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewJobID] "
		End If
		CmiInventoryNewJobSelect4 = connDefault.GetCommand(scmdbuf, False)
		If (CmiInventoryNewJobSelect4.IDbCommand.Parameters.Count = 0) Then
			CmiInventoryNewJobSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobID", System.Data.DbType.Int64))
		End If
		' The key comes from the holder row created in FillByInventoryNewJobID.
		CmiInventoryNewJobSelect4.SetParameter(0, rowiInventoryNewJob("InventoryNewJobID"))
		IInventoryNewJobSelect4 = CmiInventoryNewJobSelect4.FetchData()

		' Cleared here; ScanLoadIinventorynewjob sets it to 1 if the reader is on a row.
		RcdFound127 = 0
		ScanLoadIinventorynewjob()
		LoadDataIinventorynewjob(maxRows)
	End Sub

	''' <summary>
	''' Same paging rules as the keyed scan, with no WHERE clause. A negative maxRows with a
	''' non-zero startRow returns every row after startRow.
	''' </summary>
	Private Sub ScanStartIinventorynewjob(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString127 + "  FROM [iInventoryNewJob] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewJobID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString127 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewJobID] ) AS DK_PAGENUM   FROM [iInventoryNewJob] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
			End If
		Else
			If (startRow = 0) Then
				scmdbuf = "SELECT " + m_SelectString127 + " FROM [iInventoryNewJob] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewJobID] "
			Else
				' Example: startRow 5 with maxRows -1 gives DK_PAGENUM > 5, so rows 6 onward in
				' key order.
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString127 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewJobID] ) AS DK_PAGENUM   FROM [iInventoryNewJob] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM > " + startRow.ToString + " ORDER BY DK_PAGENUM"
			End If
		End If
		CmiInventoryNewJobSelect4 = connDefault.GetCommand(scmdbuf, False)
		IInventoryNewJobSelect4 = CmiInventoryNewJobSelect4.FetchData()

		RcdFound127 = 0
		ScanLoadIinventorynewjob()
		LoadDataIinventorynewjob(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader. HasMoreRows is set from Read(), which is how the scan loop learns that
	''' the reader is exhausted.
	''' </summary>
	Private Sub ScanNextIinventorynewjob()
		CmiInventoryNewJobSelect4.HasMoreRows = IInventoryNewJobSelect4.Read()
		RcdFound127 = 0
		ScanLoadIinventorynewjob()
	End Sub

	''' <summary>
	''' Copies the reader's current row into rowiInventoryNewJob when HasMoreRows is True; otherwise
	''' it leaves both the row and RcdFound127 = 0 untouched.
	''' </summary>
	Private Sub ScanLoadIinventorynewjob()
		Gx_mode = System.Data.StatementType.Select
		If (CmiInventoryNewJobSelect4.HasMoreRows) Then
			RcdFound127 = 1
			rowiInventoryNewJob("InventoryNewJobID") = dsDefault.Db.GetInt64(IInventoryNewJobSelect4, 0)
			rowiInventoryNewJob("InventoryNewJobDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect4, 1)
			rowiInventoryNewJob("InventoryNewJobUserName") = dsDefault.Db.GetString(IInventoryNewJobSelect4, 2)
			rowiInventoryNewJob("InventoryNewJobNo") = dsDefault.Db.GetString(IInventoryNewJobSelect4, 3)
			rowiInventoryNewJob("InventoryNewJobSite") = dsDefault.Db.GetString(IInventoryNewJobSelect4, 4)
			rowiInventoryNewJob("InventoryNewJobLocation") = dsDefault.Db.GetString(IInventoryNewJobSelect4, 5)
			rowiInventoryNewJob("InventoryNewJobStartDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect4, 6)
			rowiInventoryNewJob("InventoryNewJobFinishDate") = dsDefault.Db.GetDateTime(IInventoryNewJobSelect4, 7)
		End If
	End Sub

	''' <summary>
	''' Closes the scan reader; LoadDataIinventorynewjob calls it whether or not any row was read.
	''' </summary>
	Private Sub ScanEndIinventorynewjob()
		IInventoryNewJobSelect4.Close()
	End Sub

#End Region

#Region " After Confirm Methods "

	''' <summary>
	''' Raises Updating with the current row and mode just before each INSERT, UPDATE or DELETE.
	''' </summary>
	Private Sub AfterConfirmIinventorynewjob()
		OniInventoryNewJobUpdating(New iInventoryNewJobEventArgs(rowiInventoryNewJob, Gx_mode))
	End Sub

#End Region

#Region " Load Methods "

	''' <summary>
	''' A new detached row, so each reader row is stored in its own DataRow.
	''' </summary>
	Private Sub CreateNewRowIinventorynewjob()
		rowiInventoryNewJob = iInventoryNewJobSet.iInventoryNewJob.NewiInventoryNewJobRow()
	End Sub

	''' <summary>
	''' Loads unkeyed rows between BeginLoadData and EndLoadData, and restores the set's
	''' EnforceConstraints value afterwards.
	''' </summary>
	Private Sub LoadChildIinventorynewjob(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowIinventorynewjob()
		Dim _enforceConstraints As Boolean = iInventoryNewJobSet.EnforceConstraints
		iInventoryNewJobSet.iInventoryNewJob.BeginLoadData()
		ScanStartIinventorynewjob(startRow, maxRows)
		iInventoryNewJobSet.iInventoryNewJob.EndLoadData()
		iInventoryNewJobSet.EnforceConstraints = _enforceConstraints
	End Sub

	''' <summary>
	''' Loop: add the filled row, make a fresh one, read the next record. It stops when the reader
	''' is exhausted or count reaches maxRows. For example, maxRows 2 with 5 rows available adds 2.
	''' A negative maxRows never equals count, so every row is added.
	''' </summary>
	Private Sub LoadDataIinventorynewjob(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If (Not RcdFound127 = 0) Then
			ScanLoadIinventorynewjob()
			Do While (Not (RcdFound127 = 0) AndAlso (Not (count = maxRows)))
				count = count + 1
				LoadRowIinventorynewjob()
				CreateNewRowIinventorynewjob()
				ScanNextIinventorynewjob()
			Loop
		End If
		' The last ScanNextIinventorynewjob call may have reset the flag to 0, so it is set back
		' to 1 when anything was added; FillByInventoryNewJobID relies on this.
		If (count > 0) Then
			RcdFound127 = 1
		End If
		ScanEndIinventorynewjob()
		' Leaves rowiInventoryNewJob pointing at the table's last row instead of the unused fresh
		' row.
		If (iInventoryNewJobSet.iInventoryNewJob.Count > 0) Then
			rowiInventoryNewJob = iInventoryNewJobSet.iInventoryNewJob(iInventoryNewJobSet.iInventoryNewJob.Count() - 1)
		End If
	End Sub

	''' <summary>
	''' Keyed counterpart of LoadChildIinventorynewjob, with the same BeginLoadData, EndLoadData and
	''' EnforceConstraints handling.
	''' </summary>
	Private Sub LoadByInventoryNewJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim _enforceConstraints As Boolean = iInventoryNewJobSet.EnforceConstraints
		iInventoryNewJobSet.iInventoryNewJob.BeginLoadData()
		ScanByInventoryNewJobID(startRow, maxRows)
		iInventoryNewJobSet.iInventoryNewJob.EndLoadData()
		iInventoryNewJobSet.EnforceConstraints = _enforceConstraints
		If (iInventoryNewJobSet.iInventoryNewJob.Count > 0) Then
			rowiInventoryNewJob = iInventoryNewJobSet.iInventoryNewJob(iInventoryNewJobSet.iInventoryNewJob.Count() - 1)
		End If
	End Sub

	''' <summary>
	''' Attaches the row just filled by ScanLoadIinventorynewjob; the next
	''' CreateNewRowIinventorynewjob call replaces the field, so the attached row is not
	''' overwritten.
	''' </summary>
	Private Sub AddRowIinventorynewjob()
		iInventoryNewJobSet.iInventoryNewJob.AddiInventoryNewJobRow(rowiInventoryNewJob)
	End Sub

#End Region

#Region " iInventoryNewJobEventArgs "

	''' <summary>
	''' Passed to Updating and Updated handlers. Row is the row being written, which is the clone
	''' for deletes, and StatementType is the operation.
	''' </summary>
	Public Class iInventoryNewJobEventArgs
		Inherits EventArgs

		Private m_statementType As System.Data.StatementType
		Private m_dataRow As iInventoryNewJobDataSet.iInventoryNewJobRow

		Public Sub New(ByVal row As iInventoryNewJobDataSet.iInventoryNewJobRow, ByVal statementType As System.Data.StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As System.Data.StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As iInventoryNewJobDataSet.iInventoryNewJobRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As iInventoryNewJobDataSet.iInventoryNewJobRow)
				m_dataRow = Value
			End Set
		End Property

	End Class

#End Region

#Region " Exceptions "
	''' <summary>
	''' Thrown by Fill when a keyed load finds no row.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryNewJobNotFoundException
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
		''' Deserialisation constructor, needed so the serialisable exception can be rebuilt across
		''' boundaries.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the concurrency check finds the row locked.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryNewJobDataLockedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row is missing or differs from the values originally read.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryNewJobDataChangedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

#End Region

#Region " Events "

	''' <summary>
	''' Raised after each statement succeeds but before the transaction commits, so a later failure
	''' can still roll that statement back.
	''' </summary>
	Public Event iInventoryNewJobUpdated As iInventoryNewJobUpdateEventHandler

	Private Sub OniInventoryNewJobUpdated(ByVal e As iInventoryNewJobEventArgs)
		RaiseEvent iInventoryNewJobUpdated(Me, e)
	End Sub

	''' <summary>
	''' Raised before each statement; a handler that throws aborts the whole Update and triggers the
	''' rollback.
	''' </summary>
	Public Event iInventoryNewJobUpdating As iInventoryNewJobUpdateEventHandler

	Private Sub OniInventoryNewJobUpdating(ByVal e As iInventoryNewJobEventArgs)
		RaiseEvent iInventoryNewJobUpdating(Me, e)
	End Sub

	Public Delegate Sub iInventoryNewJobUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryNewJobEventArgs)

#End Region

	''' <summary>
	''' Disposes the DataStore that InitializeMembers created; every public operation calls it, on
	''' success and on failure.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets all per-operation state and resolves the transaction.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		RcdFound127 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		M_InventoryNewJobDateOriginal = New Object
		M_InventoryNewJobUserNameOriginal = New Object
		M_InventoryNewJobNoOriginal = New Object
		M_InventoryNewJobSiteOriginal = New Object
		M_InventoryNewJobLocationOriginal = New Object
		M_InventoryNewJobStartDateOriginal = New Object
		M_InventoryNewJobFinishDateOriginal = New Object

		_Condition = False
		IsModified = 0
		m_WhereString = ""
		' The Transaction setter clears daTransactionFromSlot, so the flag is set back to True
		' afterwards; the next call will then read the thread's slot again.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub


	''' <summary>
	''' 1 when the last scan or lookup positioned on a row, 0 otherwise.
	''' </summary>
	Private RcdFound127 As Short
	Private IsModified As Short
	Private _Gxremove As Boolean
	Private _Condition As Boolean
	Private recordCount As Integer
	''' <summary>
	''' Column values captured by ReadRowIinventorynewjob and compared by
	''' CheckOptimisticConcurrencyIinventorynewjob. Initialize resets them to placeholder objects.
	''' </summary>
	Private M_InventoryNewJobDateOriginal As Object
	Private M_InventoryNewJobUserNameOriginal As Object
	Private M_InventoryNewJobNoOriginal As Object
	Private M_InventoryNewJobSiteOriginal As Object
	Private M_InventoryNewJobLocationOriginal As Object
	Private M_InventoryNewJobStartDateOriginal As Object
	Private M_InventoryNewJobFinishDateOriginal As Object

	''' <summary>
	''' Created per operation in InitializeMembers; connDefault is opened from it with the current
	''' transaction.
	''' </summary>
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private CmiInventoryNewJobSelect1 As ReadWriteCommand
	Private IInventoryNewJobSelect1 As IDataReader
	''' <summary>
	''' Command and reader shared by the scan methods; the reader stays open from FetchData until
	''' ScanEndIinventorynewjob.
	''' </summary>
	Private CmiInventoryNewJobSelect4 As ReadWriteCommand
	Private IInventoryNewJobSelect4 As IDataReader

	''' <summary>
	''' Gx_mode is the statement type of the row being handled and is passed to Updating; sMode127
	''' holds a saved mode while Delete temporarily changes it.
	''' </summary>
	Private Gx_mode, sMode127 As System.Data.StatementType
End Class
