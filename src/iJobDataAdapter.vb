' Moves rows of the iJob table between SQL Server and a typed iJobDataSet, implementing
' IDataAdapter over a DataStore and its ReadWriteCommand objects. Each public fill, count or
' update call runs InitializeMembers to build a fresh DataStore and resolve the transaction, and
' ends with Cleanup, which disposes it. Reads go from a Scan method that builds the SELECT,
' through ScanLoadIjob, which copies the current reader row into the shared rowiJob, to
' LoadDataIjob, which adds rows to the table. Update sends changed rows to InsertIjob, UpdateIjob
' or Delete inside one transaction, each checking concurrency and raising iJobUpdating before and
' iJobUpdated after its statement.
Option Explicit On
Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Partial Public Class iJobDataAdapter
	Implements IDataAdapter, IiJobDataAdapter
	''' <summary>
	''' Set to an empty set by InitializeMembers, so each public method assigns the caller's set
	''' only after initializing.
	''' </summary>
	Private iJobSet As iJobDataSet
	''' <summary>
	''' Passed to DataStore.GetReadWriteConnection; it is either set by the caller or taken from the
	''' thread's named data slot by Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
	''' on the next call instead of keeping the old value.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Working row shared by the load, scan and write methods: a detached key holder for keyed
	''' fills, the row being filled during scans, and the row being written during Update.
	''' </summary>
	Private rowiJob As iJobDataSet.iJobRow
	''' <summary>
	''' Created by GetFillParameters; a non-null Value on its single JobID entry narrows
	''' Fill(iJobDataSet) to one job.
	''' </summary>
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Must run before connDefault is obtained, since GetReadWriteConnection is called on the
	''' DataStore created here.
	''' </summary>
	Private Sub InitializeMembers()
		iJobSet = New iJobDataSet
		Initialize()
		dsDefault = New DataStore( _
			New SqlServer2005Handler(), _
			"System.Data.SqlClient", _
			Configuration.ConnectionString, _
			DeklaritTransaction.TransactionSlotName)
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Marks an explicitly set transaction as not coming from the thread slot, so
			' Initialize keeps it.
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Always Passthrough; assignments are ignored.
	''' </summary>
	Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always Ignore; assignments are ignored.
	''' </summary>
	Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each read, so mappings added to it are not kept.
	''' </summary>
	ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim Result As New DataTableMappingCollection
			Return Result
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in dataSet without contacting the database; schemaType is not
	''' used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)

		Return tables
	End Function

	Public Overridable Function Fill( _
		ByVal dataSet As iJobDataSet, ByVal dataRecord As IDataRecord _
	) As Integer
		' JobID is converted to Int64, so a DBNull JobID fails here with InvalidCastException.
		Return Fill(dataSet, CType(dataRecord("JobID"), Int64))
	End Function

	Public Overridable Function Fill( _
		ByVal dataSet As iJobDataSet, ByVal dataRecord As DataRow _
	) As Integer
		Return Fill(dataSet, CType(dataRecord("JobID"), Int64))
	End Function

	''' <summary>
	''' Throws iJobNotFoundException when no job has this ID.
	''' </summary>
	Public Overridable Function Fill( _
		ByVal dataSet As iJobDataSet, ByVal jobID As Int64 _
	) As Integer Implements IiJobDataAdapter.Fill
		' The result is the table's row count after the fill minus the count before.
		Dim rowsBefore As Integer = dataSet.iJob.Rows.Count
		Dim result = FillByJobID(dataSet, jobID)
		' FillByJobID returns False when no row matched; the message combines the resource text
		' under key inex with the table's display name.
		If result = False Then
			Throw New iJobNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iJob")))
		End If
		Return dataSet.iJob.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As iJobDataSet) As Integer Implements IiJobDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iJob.Rows.Count
		' When the caller has set a value on the JobID fill parameter, only that job is loaded; a
		' value that does not parse as Long makes Long.Parse throw FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				iJobSet = dataSet
				' startRow 0 with maxRows -1 means no paging: the scan issues a plain ordered
				' SELECT and the load counter can never reach -1.
				Me.LoadChildIjob(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update sends nothing
				' for them unless they are edited.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return dataSet.iJob.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByJobID( _
		ByVal dataSet As iJobDataSet, ByVal jobID As Int64 _
  ) As Boolean Implements IiJobDataAdapter.FillByJobID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iJobSet = dataSet
			' Created detached to carry the JobID that ScanByJobID passes as its parameter; when a
			' match exists this same object is filled from the reader and added to the table by
			' LoadDataIjob.
			rowiJob = iJobSet.iJob.NewiJobRow
			rowiJob.JobID = jobID
			Try
				Me.LoadByJobID(0, -1)
				dataSet.AcceptChanges()

			Finally
				Cleanup()
			End Try
		' LoadDataIjob leaves RcdFound90 at 1 only when at least one row was loaded, so 0 here
		' means no job has this ID.
		If RcdFound90 = 0 Then
			Return False
		End If
		Return True
	End Function

	Public Overridable Function FillByiEmployeeContactContactID( _
		ByVal dataSet As iJobDataSet, ByVal iEmployeeContactContactID As Int64 _
	) As Integer Implements IiJobDataAdapter.FillByiEmployeeContactContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iJobSet = dataSet
			rowiJob = iJobSet.iJob.NewiJobRow
			' The detached row carries the contact ID used as the query parameter; the return
			' value is 0 however many rows were loaded.
			rowiJob.iEmployeeContactContactID = iEmployeeContactContactID
			Try
				Me.LoadByiEmployeeContactContactID(0, -1)
				dataSet.AcceptChanges()

			Finally
				Cleanup()
			End Try
		Return 0
	End Function

	Public Overridable Function FillPageByiEmployeeContactContactID( _
		ByVal dataSet As iJobDataSet, ByVal iEmployeeContactContactID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer _
	) As Integer Implements IiJobDataAdapter.FillPageByiEmployeeContactContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iJobSet = dataSet
			rowiJob = iJobSet.iJob.NewiJobRow
			' startRow is zero-based: startRow 20 with maxRows 10 loads the 21st to 30th jobs of
			' this contact, ordered by JobID.
			rowiJob.iEmployeeContactContactID = iEmployeeContactContactID
			Try
				Me.LoadByiEmployeeContactContactID(startRow, maxRows)
				dataSet.AcceptChanges()

			Finally
				Cleanup()
			End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByiEmployeeContactContactID( _
		ByVal iEmployeeContactContactID As Int64 _
	) As Integer Implements IiJobDataAdapter.GetRecordCountByiEmployeeContactContactID
		Dim result As Integer
		Try
			InitializeMembers()
			result = GetInternalRecordCountByiEmployeeContactContactID(iEmployeeContactContactID)
		Finally
			Cleanup()
		End Try
		Return result
	End Function
	Private Function GetInternalRecordCountByiEmployeeContactContactID( _
		ByVal iEmployeeContactContactID As Int64 _
	) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' COUNT(*) with NOLOCK reads without shared locks, so the count can include rows of
		' uncommitted transactions.
		cmiJobSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iJob] WITH (NOLOCK) WHERE [iEmployeeContactContactID] = @iEmployeeContactContactID ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' it is reused as is.
		If cmiJobSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiJobSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		cmiJobSelect1.SetParameter(0, iEmployeeContactContactID)
		iJobSelect1 = cmiJobSelect1.FetchData()
		' A NULL count is read as 0.
		If iJobSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iJobSelect1.GetInt32(0)
		End If
		iJobSelect1.Close()

		Return recordCount
	End Function
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiJobDataAdapter.Fill
		' A typed set is filled directly; any other DataSet receives the rows through Merge from a
		' temporary typed set.
		iJobSet = TryCast(dataSet, iJobDataSet)
		If Not iJobSet Is Nothing Then
				Return Fill(iJobSet)
		Else
				iJobSet = New iJobDataSet
				Fill(iJobSet)
			dataSet.Merge(iJobSet)
			' Returns the iJob row count of the temporary set, which is the number of rows handed
			' to Merge.
			Return iJobSet.iJob.Rows.Count
		End If
	End Function

	Public Overridable Function FillPage( _
		ByVal dataSet As iJobDataSet, ByVal startRow As Integer, ByVal maxRows As Integer _
	) As Integer Implements IiJobDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iJobSet = dataSet
			Try
				' Same paging rules as the keyed scans, over the whole table.
				Me.LoadChildIjob(startRow, maxRows)
				dataSet.AcceptChanges()

			Finally
				Cleanup()
			End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount( _
  ) As Integer Implements IiJobDataAdapter.GetRecordCount
		Dim result As Integer
		Try
			InitializeMembers()
			result = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
		Return result
	End Function
	Private Function GetInternalRecordCount( _
  ) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' No WHERE clause, so no parameter is needed.
		cmiJobSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iJob] WITH (NOLOCK) ", False)
		iJobSelect2 = cmiJobSelect2.FetchData()
		If iJobSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iJobSelect2.GetInt32(0)
		End If
		iJobSelect2.Close()

		Return recordCount
	End Function

	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		' Created once through the SqlClient provider factory and returned as the same array
		' afterwards, so a Value the caller sets on it is seen by Fill(iJobDataSet).
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim lParameterJobID As DbParameter = factory.CreateParameter()
			lParameterJobID.ParameterName = "JobID"
			lParameterJobID.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {lParameterJobID}
		End If
		Return fillDataParameters
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiJobDataAdapter.Update
			' CType throws InvalidCastException for a DataSet that is not an iJobDataSet; only a
			' Nothing argument reaches the ArgumentException below.
			Dim typedSet As iJobDataSet = CType(dataSet, iJobDataSet)
			InitializeMembers()
			iJobSet = typedSet
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			If Not iJobSet Is Nothing Then
				Try
					' Every insert, update and delete of this call runs in one transaction,
					' committed only after all changed rows succeed.
					connDefault.BeginTransaction()

			For Each lRowiJob As iJobDataSet.iJobRow In iJobSet.iJob
				rowiJob = lRowiJob

				' Unchanged rows are skipped.
				If Helpers.IsRowChanged(rowiJob) Then
					' Must run before the branch: it sets Gx_mode, captures the original values
					' for the concurrency check, and sets _Gxremove for deleted rows.
					Me.ReadRowIjob()

					If rowiJob.RowState = DataRowState.Added Then
						Me.InsertIjob()
					Else
						' Rows that are neither Added nor Deleted reach UpdateIjob.
						If _Gxremove Then
							Me.Delete()
						Else
							Me.UpdateIjob()
						End If
					End If
				End If
			Next lRowiJob

			connDefault.Commit()

			' AcceptChanges runs only after Commit, so when any row fails all rows keep their
			' pending state and can be submitted again.
			dataSet.AcceptChanges()

				Catch e As Exception
					' A failure on any row rolls back every statement of this call before the
					' exception propagates.
					connDefault.Rollback()
					Throw e
				Finally
					Cleanup()
				End Try
			Else
				Cleanup()
				Throw New ArgumentException(resourceManager.GetString("nulldset"))
			End If

		' Returns 0 whatever number of rows was written.
		Return 0
	End Function

	Private Sub LoadRowIjob()
						Me.AddRowIjob()
	End Sub

Private Sub ReadRowIjob()
	' Gx_mode is what CheckOptimisticConcurrencyIjob tests to skip its comparison for inserts and
	' what AfterConfirmIjob passes to iJobUpdating.
	Gx_mode = Mode.FromRowState(rowiJob.RowState)

						' A deleted row's values cannot be assigned, so the date normalization is
						' limited to other rows.
						If rowiJob.RowState <> DataRowState.Deleted Then
							rowiJob("JobStartDate") = DateTimeUtil.ResetTimeObject(rowiJob("JobStartDate"))
							rowiJob("JobFinishDate") = DateTimeUtil.ResetTimeObject(rowiJob("JobFinishDate"))
						End If

						' An Added row has no Original version, so its current values form the
						' snapshot; other rows snapshot the values as loaded, which
						' CheckOptimisticConcurrencyIjob compares with the database.
						If rowiJob.RowState <> DataRowState.Added Then
							m__JobNoOriginal = rowiJob("JobNo", DataRowVersion.Original)
							m__JobStartDateOriginal = rowiJob("JobStartDate", DataRowVersion.Original)
							m__JobFinishDateOriginal = rowiJob("JobFinishDate", DataRowVersion.Original)
							m__JobDescriptionOriginal = rowiJob("JobDescription", DataRowVersion.Original)
							m__JobSiteOriginal = rowiJob("JobSite", DataRowVersion.Original)
							m__JobLocationOriginal = rowiJob("JobLocation", DataRowVersion.Original)
							m__JobCustomerNameOriginal = rowiJob("JobCustomerName", DataRowVersion.Original)
							m__JobContactOriginal = rowiJob("JobContact", DataRowVersion.Original)
							m__JobPercentageCompleteOriginal = rowiJob("JobPercentageComplete", DataRowVersion.Original)
							m__JobIsCompleteOriginal = rowiJob("JobIsComplete", DataRowVersion.Original)
							m__JobIsInactiveOriginal = rowiJob("JobIsInactive", DataRowVersion.Original)
							m__iEmployeeContactContactIDOriginal = rowiJob("iEmployeeContactContactID", DataRowVersion.Original)
						Else
							m__JobNoOriginal = rowiJob("JobNo")
							m__JobStartDateOriginal = rowiJob("JobStartDate")
							m__JobFinishDateOriginal = rowiJob("JobFinishDate")
							m__JobDescriptionOriginal = rowiJob("JobDescription")
							m__JobSiteOriginal = rowiJob("JobSite")
							m__JobLocationOriginal = rowiJob("JobLocation")
							m__JobCustomerNameOriginal = rowiJob("JobCustomerName")
							m__JobContactOriginal = rowiJob("JobContact")
							m__JobPercentageCompleteOriginal = rowiJob("JobPercentageComplete")
							m__JobIsCompleteOriginal = rowiJob("JobIsComplete")
							m__JobIsInactiveOriginal = rowiJob("JobIsInactive")
							m__iEmployeeContactContactIDOriginal = rowiJob("iEmployeeContactContactID")
						End If

						' Current values of a deleted row cannot be read, so rowiJob is replaced
						' by the result of CloneOriginalDataRow, from which Delete reads the
						' JobID.
						_Gxremove = (rowiJob.RowState = DataRowState.Deleted)

						If _Gxremove Then
							rowiJob = DataSetUtil.CloneOriginalDataRow(rowiJob)
						End If
	End Sub

	''' <summary>
	''' Called after an insert or update reports a foreign key error, and never returns normally: it
	''' throws xContactsForeignKeyNotFoundException when the row's contact ID has no match in
	''' xContacts, and ForeignKeyNotFoundException when it does.
	''' </summary>
	Private Sub CheckIntegrityErrorsIjob()
		Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] AS iEmployeeContactContactID FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @iEmployeeContactContactID ", False)
		If sqlCmd.IDbCommand.Parameters.Count = 0 Then
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		sqlCmd.SetParameter(0, rowiJob("iEmployeeContactContactID"))
		Dim xContacts = sqlCmd.FetchData()
		If Not sqlCmd.HasMoreRows Then
			xContacts.Close()
			Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
		End If
		xContacts.Close()
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Fills rowiJob from the database row with the same JobID and sets RcdFound90 to 1, or sets
	''' RcdFound90 to 0 when none exists; reads follow the SELECT column order 0 to 12.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID], [JobNo], [JobStartDate], [JobFinishDate], [JobDescription], [JobSite], [JobLocation], [JobCustomerName], [JobContact], [JobPercentageComplete], [JobIsComplete], [JobIsInactive], [iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iJob] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If sqlCmd.IDbCommand.Parameters.Count = 0 Then
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		sqlCmd.SetParameter(0, rowiJob("JobID"))
		Dim iJob2 = sqlCmd.FetchData()
		If sqlCmd.HasMoreRows Then
			Me.RcdFound90 = 1
			rowiJob.JobID = dsDefault.Db.GetInt64(iJob2, 0)
		rowiJob.JobNo = dsDefault.Db.GetString(iJob2, 1)
		rowiJob.JobStartDate = dsDefault.Db.GetDateTime(iJob2, 2)
		rowiJob.JobFinishDate = dsDefault.Db.GetDateTime(iJob2, 3)
		rowiJob.JobDescription = dsDefault.Db.GetString(iJob2, 4)
		rowiJob.JobSite = dsDefault.Db.GetString(iJob2, 5)
		rowiJob.JobLocation = dsDefault.Db.GetString(iJob2, 6)
		rowiJob.JobCustomerName = dsDefault.Db.GetString(iJob2, 7)
		rowiJob.JobContact = dsDefault.Db.GetString(iJob2, 8)
		rowiJob.JobPercentageComplete = dsDefault.Db.GetInt32(iJob2, 9)
		rowiJob.JobIsComplete = dsDefault.Db.GetBoolean(iJob2, 10)
		rowiJob.JobIsInactive = dsDefault.Db.GetBoolean(iJob2, 11)
		rowiJob.iEmployeeContactContactID = dsDefault.Db.GetInt64(iJob2, 12)
				sMode90 = Gx_mode
				Gx_mode = StatementType.Select
				Gx_mode = sMode90
		Else
			Me.RcdFound90 = 0
		End If
		iJob2.Close()
	End Sub

	Private Sub CheckOptimisticConcurrencyIjob()
		' Runs only when Gx_mode is not Insert. UPDLOCK keeps the row locked until the Update
		' transaction ends, so nothing can change it between this check and the write that
		' follows.
		If Gx_mode <> StatementType.Insert Then
			Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID], [JobNo], [JobStartDate], [JobFinishDate], [JobDescription], [JobSite], [JobLocation], [JobCustomerName], [JobContact], [JobPercentageComplete], [JobIsComplete], [JobIsInactive], [iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iJob] WITH (UPDLOCK) WHERE [JobID] = @JobID ", False)
			If sqlCmd.IDbCommand.Parameters.Count = 0 Then
				sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			End If
			sqlCmd.SetParameter(0, rowiJob("JobID"))
			Dim iJob3 = sqlCmd.FetchData()
			' Locked reports that the row could not be locked, which surfaces as
			' iJobDataLockedException.
			If sqlCmd.Locked Then
				iJob3.Close()
				Throw New iJobDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iJob")))
			End If
			' The comparison is split into three Ifs that carry their result through _Condition;
			' once it is True, OrElse skips the remaining column reads, and when no row came back
			' the first test is True, so no column is read from an empty reader.
			_Condition = False
			If (Not sqlCmd.HasMoreRows) _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobNoOriginal, dsDefault.Db.GetString(iJob3, 1))) _
				OrElse (Not DateTimeUtil.ObjectDateEquals(m__JobStartDateOriginal, dsDefault.Db.GetDateTime(iJob3, 2))) _
				OrElse (Not DateTimeUtil.ObjectDateEquals(m__JobFinishDateOriginal, dsDefault.Db.GetDateTime(iJob3, 3))) _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobDescriptionOriginal, dsDefault.Db.GetString(iJob3, 4))) _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobSiteOriginal, dsDefault.Db.GetString(iJob3, 5))) Then
				_Condition = True
			End If
			If _Condition _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobLocationOriginal, dsDefault.Db.GetString(iJob3, 6))) _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobCustomerNameOriginal, dsDefault.Db.GetString(iJob3, 7))) _
				OrElse (Not StringUtil.ObjectStringEquals(m__JobContactOriginal, dsDefault.Db.GetString(iJob3, 8))) _
				OrElse (Not m__JobPercentageCompleteOriginal.Equals(dsDefault.Db.GetInt32(iJob3, 9))) _
				OrElse (Not m__JobIsCompleteOriginal.Equals(dsDefault.Db.GetBoolean(iJob3, 10))) Then
				_Condition = True
			End If
			' If the loaded JobPercentageComplete was 40 and another session has since saved 60,
			' the Equals test on column 9 fails and iJobDataChangedException is thrown before
			' anything is written.
			If _Condition _
				OrElse (Not m__JobIsInactiveOriginal.Equals(dsDefault.Db.GetBoolean(iJob3, 11))) _
				OrElse (Not m__iEmployeeContactContactIDOriginal.Equals(dsDefault.Db.GetInt64(iJob3, 12))) Then
				iJob3.Close()
				Throw New iJobDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iJob")))
			End If
			iJob3.Close()
		End If
	End Sub

	Private Sub InsertIjob()
		' iJobUpdating is raised before the parameters are read from rowiJob, so values a handler
		' changes on the row are the ones sent.
		Me.CheckOptimisticConcurrencyIjob()
		Me.AfterConfirmIjob()
		' The batch also returns SCOPE_IDENTITY(), the identity generated by this insert, as a
		' decimal, hence GetDecimal and the conversion to Int64 below.
		Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iJob] ([JobNo], [JobStartDate], [JobFinishDate], [JobDescription], [JobSite], [JobLocation], [JobCustomerName], [JobContact], [JobPercentageComplete], [JobIsComplete], [JobIsInactive], [iEmployeeContactContactID]) VALUES (@JobNo, @JobStartDate, @JobFinishDate, @JobDescription, @JobSite, @JobLocation, @JobCustomerName, @JobContact, @JobPercentageComplete, @JobIsComplete, @JobIsInactive, @iEmployeeContactContactID); SELECT SCOPE_IDENTITY()", False)
		If sqlCmd.IDbCommand.Parameters.Count = 0 Then
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNo", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobStartDate", DbType.Date))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobFinishDate", DbType.Date))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDescription", DbType.String, 1500))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSite", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobLocation", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobCustomerName", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobContact", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPercentageComplete", DbType.Int32))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobIsComplete", DbType.Boolean))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobIsInactive", DbType.Boolean))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		' These masks make the command report duplicate-key and foreign-key violations through
		' DupKey and ForeignKeyError instead of throwing, so the checks below choose the
		' exception.
		sqlCmd.ErrorMask = sqlCmd.ErrorMask Or ErrorMask.NoErrorOnDupKey
		sqlCmd.ErrorMask = sqlCmd.ErrorMask Or ErrorMask.NoErrorOnFKey
		sqlCmd.SetParameter(0, rowiJob("JobNo"))
		sqlCmd.SetParameterDateObject(1, rowiJob("JobStartDate"))
		sqlCmd.SetParameterDateObject(2, rowiJob("JobFinishDate"))
		sqlCmd.SetParameter(3, rowiJob("JobDescription"))
		sqlCmd.SetParameter(4, rowiJob("JobSite"))
		sqlCmd.SetParameter(5, rowiJob("JobLocation"))
		sqlCmd.SetParameter(6, rowiJob("JobCustomerName"))
		sqlCmd.SetParameter(7, rowiJob("JobContact"))
		sqlCmd.SetParameter(8, rowiJob("JobPercentageComplete"))
		sqlCmd.SetParameter(9, rowiJob("JobIsComplete"))
		sqlCmd.SetParameter(10, rowiJob("JobIsInactive"))
		sqlCmd.SetParameter(11, rowiJob("iEmployeeContactContactID"))
		Dim iJob4 = sqlCmd.FetchData()
		' JobID is written back only when the insert succeeded, so after Update the caller's row
		' carries the new identity.
		If Not (sqlCmd.ForeignKeyError OrElse sqlCmd.DupKey) Then
			rowiJob.JobID = Convert.ToInt64(iJob4.GetDecimal(0))
		End If
		iJob4.Close()
		If sqlCmd.DupKey Then
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iJob")))
		End If
		If sqlCmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIjob()
		End If
		' Raised only after the statement and its error checks passed.
		OniJobUpdated(New iJobDataAdapter.iJobEventArgs(rowiJob, StatementType.Insert))
		Me.EndLevelIjob()
	End Sub

	Private Sub UpdateIjob()
  Me.CheckOptimisticConcurrencyIjob()
  Me.AfterConfirmIjob()
		' The WHERE clause matches on JobID alone; protection against lost updates comes from the
		' earlier check under UPDLOCK.
		Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [iJob] SET [JobNo]=@JobNo, [JobStartDate]=@JobStartDate, [JobFinishDate]=@JobFinishDate, [JobDescription]=@JobDescription, [JobSite]=@JobSite, [JobLocation]=@JobLocation, [JobCustomerName]=@JobCustomerName, [JobContact]=@JobContact, [JobPercentageComplete]=@JobPercentageComplete, [JobIsComplete]=@JobIsComplete, [JobIsInactive]=@JobIsInactive, [iEmployeeContactContactID]=@iEmployeeContactContactID  WHERE [JobID] = @JobID", False)
		If sqlCmd.IDbCommand.Parameters.Count = 0 Then
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNo", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobStartDate", DbType.Date))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobFinishDate", DbType.Date))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDescription", DbType.String, 1500))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSite", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobLocation", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobCustomerName", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobContact", DbType.String, 50))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPercentageComplete", DbType.Int32))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobIsComplete", DbType.Boolean))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobIsInactive", DbType.Boolean))
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
			' JobID is added last to match parameter index 12, which feeds the WHERE clause.
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		sqlCmd.ErrorMask = sqlCmd.ErrorMask Or ErrorMask.NoErrorOnDupKey
		sqlCmd.SetParameter(0, rowiJob("JobNo"))
		sqlCmd.SetParameterDateObject(1, rowiJob("JobStartDate"))
		sqlCmd.SetParameterDateObject(2, rowiJob("JobFinishDate"))
		sqlCmd.SetParameter(3, rowiJob("JobDescription"))
		sqlCmd.SetParameter(4, rowiJob("JobSite"))
		sqlCmd.SetParameter(5, rowiJob("JobLocation"))
		sqlCmd.SetParameter(6, rowiJob("JobCustomerName"))
		sqlCmd.SetParameter(7, rowiJob("JobContact"))
		sqlCmd.SetParameter(8, rowiJob("JobPercentageComplete"))
		sqlCmd.SetParameter(9, rowiJob("JobIsComplete"))
		sqlCmd.SetParameter(10, rowiJob("JobIsInactive"))
		sqlCmd.SetParameter(11, rowiJob("iEmployeeContactContactID"))
		sqlCmd.SetParameter(12, rowiJob("JobID"))
		sqlCmd.ExecuteStmt()
		' A foreign key error here means the new contact ID has no match; CheckIntegrityErrorsIjob
		' turns it into an exception.
		If sqlCmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIjob()
		End If
		OniJobUpdated(New iJobDataAdapter.iJobEventArgs(rowiJob, StatementType.Update))
		Me.EndLevelIjob()
	End Sub

	Private Sub Delete()
		' Set before the concurrency check so the check runs and iJobUpdating reports a delete.
		Gx_mode = StatementType.Delete
  Me.CheckOptimisticConcurrencyIjob()
  Me.AfterConfirmIjob()
		Dim sqlCmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iJob]  WHERE [JobID] = @JobID", False)
		If sqlCmd.IDbCommand.Parameters.Count = 0 Then
			sqlCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		sqlCmd.ErrorMask = sqlCmd.ErrorMask Or ErrorMask.NoErrorOnDupKey
		sqlCmd.SetParameter(0, rowiJob("JobID"))
		sqlCmd.ExecuteStmt()

		' A foreign key error on delete means dependent rows exist; CheckDeleteErrorsIjob searches
		' iJobItem and then iItemCheckOut and throws the exception for the first table that has
		' one.
		If sqlCmd.ForeignKeyError Then
			Me.CheckDeleteErrorsIjob()
		End If
  OniJobUpdated(New iJobDataAdapter.iJobEventArgs(rowiJob, StatementType.Delete))

		rowiJob.Delete()
  sMode90 = Gx_mode
			Gx_mode = StatementType.Delete
		Me.EndLevelIjob()
		Gx_mode = sMode90
	End Sub

	Private Sub CheckDeleteErrorsIjob()
		Dim sqlCmd1 As ReadWriteCommand
		' TOP 1 is enough, since only the existence of a dependent row matters.
		Dim sqlCmd0 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [JobItemID] FROM [iJobItem] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If sqlCmd0.IDbCommand.Parameters.Count = 0 Then
			sqlCmd0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		sqlCmd0.SetParameter(0, rowiJob("JobID"))
		Dim DeleteCheck0 = sqlCmd0.FetchData()
		If sqlCmd0.HasMoreRows Then
			DeleteCheck0.Close()
			Throw New iJobItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iJobItem"))
		End If
		DeleteCheck0.Close()

		sqlCmd1 = connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If sqlCmd1.IDbCommand.Parameters.Count = 0 Then
			sqlCmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		sqlCmd1.SetParameter(0, rowiJob("JobID"))
		Dim DeleteCheck1 = sqlCmd1.FetchData()
		If sqlCmd1.HasMoreRows Then
			DeleteCheck1.Close()
			Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))
		End If
		DeleteCheck1.Close()
	End Sub

	Private Sub EndLevelIjob()
		IsModified = 0
	End Sub

	Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
				Me.m_WhereString = " WHERE TM1.[JobID] = @JobID"

		' Builds one of three queries, all ordered by JobID: maxRows below 0 returns every match;
		' startRow 0 uses TOP maxRows; otherwise ROW_NUMBER numbers the matches and keeps numbers
		' startRow+1 to startRow+maxRows, so startRow 20 with maxRows 10 keeps 21 to 30.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString90 & "  FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString90 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " & " FROM [iJob] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString90 & " FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID] "
		End If
		Me.cmiJobSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
		If Me.cmiJobSelect5.IDbCommand.Parameters.Count = 0 Then
			Me.cmiJobSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		' The key comes from the detached row set up by FillByJobID.
		Me.cmiJobSelect5.SetParameter(0, Me.rowiJob("JobID"))
		Me.iJobSelect5 = Me.cmiJobSelect5.FetchData()
		' Reset here and set to 1 by ScanLoadIjob when the command reports a row; LoadDataIjob
		' uses it as its start condition.
		Me.RcdFound90 = 0
		Me.ScanLoadIjob()
		Me.LoadDataIjob(maxRows)
	End Sub
	Private Sub ScanByiEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
				Me.m_WhereString = " WHERE TM1.[iEmployeeContactContactID] = @iEmployeeContactContactID"

		' Same paging scheme as ScanByJobID, filtered on the contact ID.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString90 & "  FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString90 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " & " FROM [iJob] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString90 & " FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID] "
		End If
		Me.cmiJobSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
		If Me.cmiJobSelect5.IDbCommand.Parameters.Count = 0 Then
			Me.cmiJobSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
		End If
		Me.cmiJobSelect5.SetParameter(0, Me.rowiJob("iEmployeeContactContactID"))
		Me.iJobSelect5 = Me.cmiJobSelect5.FetchData()
		Me.RcdFound90 = 0
		Me.ScanLoadIjob()
		Me.LoadDataIjob(maxRows)
	End Sub

	Private Sub ScanStartIjob(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""

		' Same paging scheme with an empty WHERE, so the whole table is read.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString90 & "  FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString90 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " & " FROM [iJob] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString90 & " FROM [iJob] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[JobID] "
		End If
		Me.cmiJobSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
		Me.iJobSelect5 = Me.cmiJobSelect5.FetchData()
		Me.RcdFound90 = 0
		Me.ScanLoadIjob()
		Me.LoadDataIjob(maxRows)
	End Sub

	Private Sub ScanNextIjob()
		' Advances the reader and records whether a row is available, which ScanLoadIjob checks.
		Me.cmiJobSelect5.HasMoreRows = Me.iJobSelect5.Read()
		Me.RcdFound90 = 0
		Me.ScanLoadIjob()
	End Sub

	''' <summary>
	''' Copies the current reader row into rowiJob by position; RcdFound90 stays 0 when no row is
	''' available, which ends the load loop.
	''' </summary>
	Private Sub ScanLoadIjob()
		Gx_mode = StatementType.Select
		If Me.cmiJobSelect5.HasMoreRows Then
			Me.RcdFound90 = 1
						rowiJob.JobID = dsDefault.Db.GetInt64(Me.iJobSelect5, 0)
						rowiJob.JobNo = dsDefault.Db.GetString(Me.iJobSelect5, 1)
						rowiJob.JobStartDate = dsDefault.Db.GetDateTime(Me.iJobSelect5, 2)
						rowiJob.JobFinishDate = dsDefault.Db.GetDateTime(Me.iJobSelect5, 3)
						rowiJob.JobDescription = dsDefault.Db.GetString(Me.iJobSelect5, 4)
						rowiJob.JobSite = dsDefault.Db.GetString(Me.iJobSelect5, 5)
						rowiJob.JobLocation = dsDefault.Db.GetString(Me.iJobSelect5, 6)
						rowiJob.JobCustomerName = dsDefault.Db.GetString(Me.iJobSelect5, 7)
						rowiJob.JobContact = dsDefault.Db.GetString(Me.iJobSelect5, 8)
						rowiJob.JobPercentageComplete = dsDefault.Db.GetInt32(Me.iJobSelect5, 9)
						rowiJob.JobIsComplete = dsDefault.Db.GetBoolean(Me.iJobSelect5, 10)
						rowiJob.JobIsInactive = dsDefault.Db.GetBoolean(Me.iJobSelect5, 11)
						rowiJob.iEmployeeContactContactID = dsDefault.Db.GetInt64(Me.iJobSelect5, 12)
		End If
	End Sub

	Private Sub ScanEndIjob()
		' LoadDataIjob calls this after its loop in every case, including when nothing was found.
		Me.iJobSelect5.Close()
	End Sub

	Private Sub AfterConfirmIjob()
  ' Handlers get the working row and Gx_mode before the statement runs.
  OniJobUpdating(New iJobDataAdapter.iJobEventArgs(rowiJob, Gx_mode))
	End Sub

	Private Sub CreateNewRowIjob()
		rowiJob = iJobSet.iJob.NewiJobRow
	End Sub

		''' <summary>
		''' EnforceConstraints is saved before BeginLoadData and assigned back after EndLoadData, so
		''' the caller's setting survives the bulk load.
		''' </summary>
		Private Sub LoadChildIjob(ByVal startRow As Integer, ByVal maxRows As Integer)
			' Creates the first row to fill, since a full-table load has no key holder.
			Me.CreateNewRowIjob()
			Dim enforce As Boolean = iJobSet.EnforceConstraints
			iJobSet.iJob.BeginLoadData()
			Me.ScanStartIjob(startRow, maxRows)
			iJobSet.iJob.EndLoadData()
			iJobSet.EnforceConstraints = enforce
		End Sub

		Private Sub LoadDataIjob(ByVal maxRows As Integer)
		Dim loadedRowsCounterIjob As Integer = 0
		' Trace for three matches and maxRows -1: the current row is filled, then each pass counts
		' it, adds it, makes a fresh row and reads the next; on the third pass ScanNextIjob finds
		' no row, RcdFound90 becomes 0 and the loop ends at 3. With maxRows 2 it stops when the
		' counter reaches 2.
		If Me.RcdFound90 <> 0 Then
			Me.ScanLoadIjob()
			Do While (Me.RcdFound90 <> 0) AndAlso (loadedRowsCounterIjob <> maxRows)
				loadedRowsCounterIjob = loadedRowsCounterIjob + 1
				Me.LoadRowIjob()
				' A fresh row is needed because the one just added now belongs to the table.
				Me.CreateNewRowIjob()
				Me.ScanNextIjob()
			Loop
		End If
		' RcdFound90 is 0 when the loop ends by exhausting the reader, so it is set back to 1 to
		' tell FillByJobID that rows were loaded.
		If loadedRowsCounterIjob > 0 Then
			Me.RcdFound90 = 1
		End If
		Me.ScanEndIjob()
		' Leaves rowiJob on the table's last row instead of the unused fresh row from the final
		' pass.
		If iJobSet.iJob.Count > 0 Then
			rowiJob = iJobSet.iJob.Item(iJobSet.iJob.Count - 1)
		End If
		End Sub

	''' <summary>
	''' Creates no row, since the caller already set rowiJob with the key.
	''' </summary>
	Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
			Dim enforce As Boolean = iJobSet.EnforceConstraints
			iJobSet.iJob.BeginLoadData()
			Me.ScanByJobID(startRow, maxRows)
			iJobSet.iJob.EndLoadData()
			iJobSet.EnforceConstraints = enforce
			If iJobSet.iJob.Count > 0 Then
				rowiJob = iJobSet.iJob.Item(iJobSet.iJob.Count - 1)
			End If
	End Sub
	Private Sub LoadByiEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
			Dim enforce As Boolean = iJobSet.EnforceConstraints
			iJobSet.iJob.BeginLoadData()
			Me.ScanByiEmployeeContactContactID(startRow, maxRows)
			iJobSet.iJob.EndLoadData()
			iJobSet.EnforceConstraints = enforce
			If iJobSet.iJob.Count > 0 Then
				rowiJob = iJobSet.iJob.Item(iJobSet.iJob.Count - 1)
			End If
	End Sub

		Private Sub AddRowIjob()
			iJobSet.iJob.AddiJobRow(rowiJob)
		End Sub

  ''' <summary>
  ''' Raised after each successful insert, update or delete, with that statement type.
  ''' </summary>
  Public Event iJobUpdated As iJobUpdateEventHandler

	Private Sub OniJobUpdated(ByVal e As iJobEventArgs)
		RaiseEvent iJobUpdated(Me, e)
	End Sub
  Public Event iJobUpdating As iJobUpdateEventHandler

	Private Sub OniJobUpdating(ByVal e As iJobEventArgs)
		RaiseEvent iJobUpdating(Me, e)
	End Sub

	''' <summary>
	''' Disposes the DataStore built by InitializeMembers; the next public call builds a new one.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets per-call state so nothing from a previous call carries over; the snapshot fields hold
	''' placeholder objects until ReadRowIjob fills them.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		RcdFound90 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__JobNoOriginal = New Object()
		m__JobStartDateOriginal = New Object()
		m__JobFinishDateOriginal = New Object()
		m__JobDescriptionOriginal = New Object()
		m__JobSiteOriginal = New Object()
		m__JobLocationOriginal = New Object()
		m__JobCustomerNameOriginal = New Object()
		m__JobContactOriginal = New Object()
		m__JobPercentageCompleteOriginal = New Object()
		m__JobIsCompleteOriginal = New Object()
		m__JobIsInactiveOriginal = New Object()
		m__iEmployeeContactContactIDOriginal = New Object()
		_Condition = False
		IsModified = 0
		m_WhereString = ""
		' Takes the transaction from the thread's named data slot when none was set or the last
		' one also came from there; assigning through the Transaction property clears
		' daTransactionFromSlot, so the flag must be set after it.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
				Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
				daTransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' Carries the affected row and statement type to iJobUpdating and iJobUpdated handlers;
	''' replacing Row does not change what is written, since the adapter uses its own rowiJob.
	''' </summary>
	Public Class iJobEventArgs
		Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As iJobDataSet.iJobRow

		Public Sub New(ByVal row As iJobDataSet.iJobRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As iJobDataSet.iJobRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As iJobDataSet.iJobRow)
				m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Thrown by Fill with a JobID when no job matches.
	''' </summary>
	<Serializable()> _
 Public Class iJobNotFoundException
		Inherits DataNotFoundException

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
		''' The protected serialization constructor lets the exception be rebuilt when it is
		''' deserialized.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

  ''' <summary>
  ''' Thrown when the row's contact ID has no match in xContacts.
  ''' </summary>
  <Serializable()> _
 Public Class xContactsForeignKeyNotFoundException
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
  ''' Thrown for a foreign key error when the contact does exist; inside this class it hides the
  ''' base type of the same name.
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
	''' Thrown when the UPDLOCK read reports the row locked.
	''' </summary>
	<Serializable()> _
 Public Class iJobDataLockedException
		Inherits DataLockedException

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
	''' Thrown when the row is missing or any column differs from the loaded original.
	''' </summary>
	<Serializable()> _
 Public Class iJobDataChangedException
		Inherits DataChangedException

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
	''' Thrown on delete while iJobItem rows still reference the job.
	''' </summary>
	<Serializable()> _
 Public Class iJobItemInvalidDeleteException
		Inherits InvalidDeleteException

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
	''' Thrown on delete while iItemCheckOut rows still reference the job.
	''' </summary>
	<Serializable()> _
 Public Class iItemCheckOutInvalidDeleteException
		Inherits InvalidDeleteException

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
	''' Signature shared by iJobUpdating and iJobUpdated.
	''' </summary>
	Public Delegate Sub iJobUpdateEventHandler(ByVal sender As Object, ByVal e As iJobEventArgs)
End Class
