#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Maps the xErrorLogging table (LogId, UserID) to and from xErrorLoggingDataSet. Each load or save
''' builds fresh members with InitializeMembers, opens a connection from the new DataStore under the
''' current transaction, and disposes the store in Cleanup. Rows pass between the database and the
''' typed set through the single field rowxErrorLogging.
''' </summary>
Public Class xErrorLoggingDataAdapter
	Implements System.Data.IDataAdapter, IxErrorLoggingDataAdapter

	''' <summary>
	''' Target set of the current operation; InitializeMembers replaces it with an empty set, so
	''' callers assign the real dataset only after that call.
	''' </summary>
	Private xErrorLoggingSet As xErrorLoggingDataSet
	''' <summary>
	''' Either set by the caller through Transaction or read from the thread's named data slot by
	''' Initialize; daTransactionFromSlot records which.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xErrorLoggingEventArgs
		Inherits EventArgs

		''' <summary>
		''' Carries the affected row and the statement kind to xErrorLoggingUpdating and
		''' xErrorLoggingUpdated handlers.
		''' </summary>
		Public Sub New(ByVal row As xErrorLoggingDataSet.xErrorLoggingRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xErrorLoggingDataSet.xErrorLoggingRow
		''' <summary>
		''' The adapter never reads Row back from the args, so replacing it in a handler does not
		''' change which row is saved.
		''' </summary>
		Public Property Row() As xErrorLoggingDataSet.xErrorLoggingRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xErrorLoggingUpdateEventHandler(ByVal sender As Object, ByVal e As xErrorLoggingEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' One row plays three roles: a detached carrier for the LogId or UserID a scan filters on, the
	''' row being filled from the reader, and the row being saved during Update.
	''' </summary>
	Private rowxErrorLogging As xErrorLoggingDataSet.xErrorLoggingRow
	''' <summary>
	''' Stays Nothing until GetFillParameters creates the single LogId parameter; Fill(dataSet) only
	''' switches to a keyed load once that parameter has a Value.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order matters: ScanLoadXerrorlogging reads ordinal 0 as LogId and ordinal 1 as
	''' UserID.
	''' </summary>
	Private ReadOnly m_SelectString133 As String = "TM1.[LogId], TM1.[UserID]"

	''' <summary>
	''' 1 while the reader is positioned on a row, 0 otherwise; LoadDataXerrorlogging sets it back
	''' to 1 if any row was loaded, and FillByLogId reads it as found or not found.
	''' </summary>
	Private RcdFound133 As Short
	''' <summary>
	''' Only ever reset to 0 here.
	''' </summary>
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Select1 runs the COUNT queries; Select4 is the paged scan reader shared by the Scan methods.
	''' </summary>
	Private cmxErrorLoggingSelect1 As ReadWriteCommand
	Private xErrorLoggingSelect1 As IDataReader
	Private cmxErrorLoggingSelect4 As ReadWriteCommand
	Private xErrorLoggingSelect4 As IDataReader

	''' <summary>
	''' Statement kind of the row being processed; passed to the Updating event and tested by the
	''' concurrency check.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode133 As StatementType

#End Region
#Region " Initialize "

	Private Sub InitializeMembers()
		Me.xErrorLoggingSet = New xErrorLoggingDataSet
		Me.Initialize()
		' A new DataStore per call, bound to the SQL Server provider, the configured connection
		' string and the thread slot name used for ambient transactions; Cleanup disposes it.
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			' An explicit assignment clears the slot flag, so Initialize keeps this transaction
			' instead of re-reading the thread slot.
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Always Passthrough; values assigned are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always Ignore; values assigned are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each read, so mappings added to it are not
			' kept.
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' No database query is made and schemaType is not used; the result is just a copy of the
	''' dataset's current table array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxErrorLoggingDataAdapter Interface "

	Public Overridable Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer Implements IxErrorLoggingDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xErrorLogging.Rows.Count
		' FillByLogId returns False when no row matched, which becomes a not-found exception whose
		' message is the "inex" resource formatted with the table's display name.
		If FillByLogId(dataSet, logId) = False Then
			Throw New xErrorLoggingNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xErrorLogging")))
		End If
		' Rows added by this call, e.g. 3 rows before and 4 after gives 1.
		Return dataSet.xErrorLogging.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer Implements IxErrorLoggingDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xErrorLogging.Rows.Count
		' If a caller set a value on the parameter from GetFillParameters, the load narrows to
		' that LogId; a Value of 42 is parsed from "42" back to 42.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				' InitializeMembers sits inside the Try so Cleanup runs even if building the
				' DataStore's connection fails.
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xErrorLoggingSet = dataSet
				' Start row 0 with maxRows -1 means no TOP and no paging, so every row of the
				' table is read.
				Me.LoadChildXerrorlogging(0, -1)
				' AcceptChanges turns the loaded rows from Added into Unchanged, so a later Update
				' does not insert them again.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xErrorLogging.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean Implements IxErrorLoggingDataAdapter.FillByLogId
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xErrorLoggingSet = dataSet
		' A detached row used only to hold the key that ScanByLogId binds to @LogId.
		Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow
		Me.rowxErrorLogging.LogId = logId
		Try
			Me.LoadByLogId(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound133 is 1 after the load only if the scan produced at least one row.
		If RcdFound133 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function FillByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long) As Integer Implements IxErrorLoggingDataAdapter.FillByUserID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xErrorLoggingSet = dataSet
		Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow
		Me.rowxErrorLogging("UserID") = userID
		Try
			Me.LoadByUserID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' The result is 0 whatever was loaded; the rows themselves are in dataSet.
		Return 0
	End Function

	''' <summary>
	''' Same as FillByUserID but limited to a page, e.g. startRow 20 and maxRows 10 loads matches 21
	''' to 30 ordered by LogId.
	''' </summary>
	Public Overridable Function FillPageByUserID(ByVal dataSet As xErrorLoggingDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxErrorLoggingDataAdapter.FillPageByUserID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xErrorLoggingSet = dataSet
		Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow
		Me.rowxErrorLogging("UserID") = userID
		Try
			Me.LoadByUserID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Cleanup in Finally disposes the DataStore even if the count query fails.
	''' </summary>
	Public Overridable Function GetRecordCountByUserID(ByVal userID As Long) As Integer Implements IxErrorLoggingDataAdapter.GetRecordCountByUserID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByUserID(userID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByUserID(ByVal userID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the count read uncommitted rows, so it may differ from what a following fill
		' returns.
		cmxErrorLoggingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xErrorLogging] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
		' The parameter is created only when the command has none, so a command that already holds
		' @UserID is not given a second one.
		If cmxErrorLoggingSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxErrorLoggingSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmxErrorLoggingSelect1.SetParameter(0, userID)
		Me.xErrorLoggingSelect1 = Me.cmxErrorLoggingSelect1.FetchData
		' A null count is reported as 0.
		If Me.xErrorLoggingSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xErrorLoggingSelect1.GetInt32(0)
		End If
		Me.xErrorLoggingSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxErrorLoggingDataAdapter.Fill
		' A typed set is filled in place; any other DataSet is filled through a temporary typed
		' set that is then merged in.
		Me.xErrorLoggingSet = TryCast(dataSet, xErrorLoggingDataSet)
		If Not Me.xErrorLoggingSet Is Nothing Then
			Return Me.Fill(Me.xErrorLoggingSet)
		End If
		Me.xErrorLoggingSet = New xErrorLoggingDataSet
		Me.Fill(Me.xErrorLoggingSet)
		dataSet.Merge(Me.xErrorLoggingSet)
		' Counts every row of the temporary set, not just rows new to the target dataset.
		Return xErrorLoggingSet.xErrorLogging.Rows.Count
	End Function

	''' <summary>
	''' Paged load of all rows; e.g. startRow 0 and maxRows 5 becomes a TOP 5 query.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxErrorLoggingDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xErrorLoggingSet = dataSet
		Try
			Me.LoadChildXerrorlogging(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxErrorLoggingDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Unfiltered count of all rows, read with NOLOCK like the other counts.
		cmxErrorLoggingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xErrorLogging] WITH (NOLOCK) ", False)
		Me.xErrorLoggingSelect1 = Me.cmxErrorLoggingSelect1.FetchData
		If Me.xErrorLoggingSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xErrorLoggingSelect1.GetInt32(0)
		End If
		Me.xErrorLoggingSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Created once and then reused, so a Value set by the caller survives until the next Fill
		' reads it.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterLogId As DbParameter = factory.CreateParameter
			selectCommandParameterLogId.ParameterName = "LogId"
			selectCommandParameterLogId.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterLogId}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxErrorLoggingDataAdapter.Update
		Dim xErrorLogging As xErrorLoggingDataSet.xErrorLoggingRow

		' The untyped dataset is assigned to the typed variable; a Nothing argument becomes a
		' Nothing typedSet and is rejected below.
		Dim typedSet As xErrorLoggingDataSet = dataSet
		Me.InitializeMembers()
		Me.xErrorLoggingSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xErrorLoggingSet Is Nothing Then
			Try
				' All inserts, updates and deletes of this call run in one transaction, committed
				' only after the last row.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xErrorLogging
				For Each xErrorLogging In Me.xErrorLoggingSet.xErrorLogging
					Me.rowxErrorLogging = xErrorLogging
					' Rows the helper reports as unchanged are skipped, so no SQL is sent for
					' them.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxErrorLogging) Then
						ReadRowXerrorlogging()
						' Added rows are inserted; other changed rows are deleted when
						' ReadRowXerrorlogging flagged them as Deleted, and updated otherwise.
						If Me.rowxErrorLogging.RowState = DataRowState.Added Then
							Me.InsertXerrorlogging()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXerrorlogging()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' AcceptChanges runs only after Commit, so a failure leaves the rows' pending
				' states in place for a retry.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Any failure undoes every statement of this call before the exception is
				' rethrown.
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			' Cleanup is called here because this branch is outside the Try whose Finally would
			' dispose the store.
			Me.Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXerrorlogging()
		AddRowXerrorlogging()
	End Sub

	Private m__UserIDOriginal As Object

	Private Sub ReadRowXerrorlogging()
		' Mode, original UserID and the delete flag are all taken before any SQL runs, as the
		' concurrency check and the choice of statement depend on them.
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxErrorLogging.RowState)
		If Me.rowxErrorLogging.RowState <> DataRowState.Added Then
			' The Original version is what the concurrency check compares against the database;
			' Added rows have no Original version, so their current value is used.
			Me.m__UserIDOriginal = Me.rowxErrorLogging("UserID", DataRowVersion.Original)
		Else
			Me.m__UserIDOriginal = Me.rowxErrorLogging("UserID")
		End If
		Me._Gxremove = (Me.rowxErrorLogging.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' ADO.NET exposes only the Original version of a Deleted row, so the row is swapped
			' for what CloneOriginalDataRow returns before LogId is read from it.
			Me.rowxErrorLogging = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxErrorLogging)
		End If
	End Sub

	''' <summary>
	''' Runs only after a statement reported a foreign key error; it ends in an exception either
	''' way, xUsersForeignKeyNotFoundException when no xUsers row has this UserID and the nested
	''' ForeignKeyNotFoundException otherwise.
	''' </summary>
	Private Sub CheckIntegrityErrorsXerrorlogging()
		Dim cmxUsers As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
		If cmxUsers.IDbCommand.Parameters.Count = 0 Then
			cmxUsers.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmxUsers.SetParameter(0, Me.rowxErrorLogging("UserID"))
		Dim xUsersReader As IDataReader = cmxUsers.FetchData()
		If Not cmxUsers.HasMoreRows Then
			xUsersReader.Close()
			Throw New xUsersForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
		End If
		xUsersReader.Close()

		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	Private Sub CheckOptimisticConcurrencyXerrorlogging()
		If Not Me.Gx_mode = StatementType.Insert Then
			' UPDLOCK keeps the read row locked for the rest of the transaction, so no other
			' writer can change it between this check and the statement that follows.
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [LogId], [UserID] FROM [xErrorLogging] WITH (UPDLOCK) WHERE [LogId] = @LogId ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LogId", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxErrorLogging("LogId"))
			Dim reader As IDataReader = cmd.FetchData()
			' A locked row raises DataLocked; a missing row, or one whose UserID differs from the
			' original value, e.g. 7 read in the dataset and 9 in the database, raises
			' DataChanged.
			If cmd.Locked Then
				reader.Close()
				Throw New xErrorLoggingDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xErrorLogging")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Me.m__UserIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 1))) Then
				reader.Close()
				Throw New xErrorLoggingDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xErrorLogging")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXerrorlogging()
		' The check skips its query only when Gx_mode is Insert; the Updating event follows before
		' any SQL is sent.
		Me.CheckOptimisticConcurrencyXerrorlogging()
		Me.AfterConfirmXerrorlogging()
		' SCOPE_IDENTITY returns the new identity as a numeric value, which is why it is read with
		' GetDecimal and converted to Int64.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xErrorLogging] ([UserID]) VALUES (@UserID); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		' Adding ForeignKeyError to the mask is what lets the code below test cmd.ForeignKeyError
		' after the statement.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowxErrorLogging("UserID"))
		Dim reader As IDataReader = cmd.FetchData()
		' The generated LogId is copied into the row only when no foreign key error was flagged.
		If Not cmd.ForeignKeyError Then
			Me.rowxErrorLogging.LogId = Convert.ToInt64(reader.GetDecimal(0))
		End If
		reader.Close()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsXerrorlogging()
		End If
		Me.OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(Me.rowxErrorLogging, StatementType.Insert))
		Me.EndLevelXerrorlogging()
	End Sub

	Private Sub UpdateXerrorlogging()
		Me.CheckOptimisticConcurrencyXerrorlogging()
		Me.AfterConfirmXerrorlogging()
		' Only UserID can be changed; LogId is the key that selects the row.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xErrorLogging] SET [UserID]=@UserID  WHERE [LogId] = @LogId", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LogId", DbType.Int64))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowxErrorLogging("UserID"))
		cmd.SetParameter(1, Me.rowxErrorLogging("LogId"))
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsXerrorlogging()
		End If
		Me.OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(Me.rowxErrorLogging, StatementType.Update))
		Me.EndLevelXerrorlogging()
	End Sub

	Private Sub Delete()
		' Set here because the delete is chosen by _Gxremove rather than by the mode taken from
		' the row state.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXerrorlogging()
		Me.AfterConfirmXerrorlogging()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xErrorLogging]  WHERE [LogId] = @LogId", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LogId", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxErrorLogging("LogId"))
		cmd.ExecuteStmt()
		Me.OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(Me.rowxErrorLogging, StatementType.Delete))
		' Delete is applied to the row held in rowxErrorLogging, which for a deleted row is the
		' clone made in ReadRowXerrorlogging.
		Me.rowxErrorLogging.Delete
		' Gx_mode is saved and restored around EndLevelXerrorlogging so it is left as it was
		' before that call.
		sMode133 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXerrorlogging()
		Me.Gx_mode = sMode133
	End Sub

	Private Sub EndLevelXerrorlogging()
		Me.IsModified = 0
	End Sub

	Private Sub ScanByLogId(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[LogId] = @LogId"
		' maxRows of -1 reads every match; with startRow 0 a TOP query is enough; otherwise
		' ROW_NUMBER over LogId picks positions startRow + 1 to startRow + maxRows, e.g. startRow
		' 20 and maxRows 10 gives 21 to 30. A maxRows of 0 returns no rows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString133 & "  FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString133 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LogId] ) AS DK_PAGENUM   FROM [xErrorLogging] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString133 & " FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId] "
		End If
		cmxErrorLoggingSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxErrorLoggingSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxErrorLoggingSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LogId", DbType.Int64))
		End If
		' The key comes from the carrier row set by FillByLogId.
		cmxErrorLoggingSelect4.SetParameter(0, Me.rowxErrorLogging("LogId"))
		Me.xErrorLoggingSelect4 = cmxErrorLoggingSelect4.FetchData
		' Reset before ScanLoadXerrorlogging so it only becomes 1 if the reader has a row.
		Me.RcdFound133 = 0
		Me.ScanLoadXerrorlogging()
		Me.LoadDataXerrorlogging(maxRows)
	End Sub

	Private Sub ScanByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Same query shapes as ScanByLogId, filtered on UserID and still ordered by LogId.
		Me.m_WhereString = " WHERE TM1.[UserID] = @UserID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString133 & "  FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString133 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LogId] ) AS DK_PAGENUM   FROM [xErrorLogging] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString133 & " FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId] "
		End If
		cmxErrorLoggingSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxErrorLoggingSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxErrorLoggingSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		' The key comes from the carrier row set by FillByUserID or FillPageByUserID.
		cmxErrorLoggingSelect4.SetParameter(0, Me.rowxErrorLogging("UserID"))
		Me.xErrorLoggingSelect4 = cmxErrorLoggingSelect4.FetchData
		Me.RcdFound133 = 0
		Me.ScanLoadXerrorlogging()
		Me.LoadDataXerrorlogging(maxRows)
	End Sub

	Private Sub ScanStartXerrorlogging(ByVal startRow As Integer, ByVal maxRows As Integer)
		' An empty filter makes this the unfiltered variant of the same three query shapes, so no
		' parameter is bound.
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString133 & "  FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString133 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LogId] ) AS DK_PAGENUM   FROM [xErrorLogging] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString133 & " FROM [xErrorLogging] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LogId] "
		End If
		cmxErrorLoggingSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xErrorLoggingSelect4 = cmxErrorLoggingSelect4.FetchData
		Me.RcdFound133 = 0
		Me.ScanLoadXerrorlogging()
		Me.LoadDataXerrorlogging(maxRows)
	End Sub

	Private Sub ScanNextXerrorlogging()
		' Advancing the reader happens only here; HasMoreRows is updated so ScanLoadXerrorlogging
		' knows whether a row is available.
		cmxErrorLoggingSelect4.HasMoreRows = Me.xErrorLoggingSelect4.Read()
		Me.RcdFound133 = 0
		Me.ScanLoadXerrorlogging()
	End Sub

	Private Sub ScanLoadXerrorlogging()
		' Mode goes to Select even when the reader has no row.
		Me.Gx_mode = StatementType.Select
		If cmxErrorLoggingSelect4.HasMoreRows Then
			Me.RcdFound133 = 1
			' Values go into whichever row rowxErrorLogging currently holds, which
			' LoadDataXerrorlogging replaces after each add.
			Me.rowxErrorLogging("LogId") = Me.dsDefault.Db.GetInt64(Me.xErrorLoggingSelect4, 0)
			Me.rowxErrorLogging("UserID") = Me.dsDefault.Db.GetInt64(Me.xErrorLoggingSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXerrorlogging()
		Me.xErrorLoggingSelect4.Close()
	End Sub

	Private Sub AfterConfirmXerrorlogging()
		Me.OnxErrorLoggingUpdating(New xErrorLoggingEventArgs(Me.rowxErrorLogging, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXerrorlogging()
		Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow
	End Sub

	Private Sub LoadChildXerrorlogging(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXerrorlogging()
		' BeginLoadData suspends notifications, index maintenance and constraints on the table;
		' the dataset's EnforceConstraints is saved here and restored after EndLoadData.
		Dim enforceConstraints As Boolean = Me.xErrorLoggingSet.EnforceConstraints
		Me.xErrorLoggingSet.xErrorLogging.BeginLoadData()
		ScanStartXerrorlogging(startRow, maxRows)
		Me.xErrorLoggingSet.xErrorLogging.EndLoadData()
		Me.xErrorLoggingSet.EnforceConstraints = enforceConstraints
	End Sub

	Private Sub LoadDataXerrorlogging(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound133 = 0) Then
			Me.ScanLoadXerrorlogging()
			' The loop stops at the end of the reader or after maxRows rows; with maxRows -1 count
			' never equals it, so every row is read, while maxRows 2 stops after two.
			While (Not (Me.RcdFound133 = 0)) AndAlso count <> maxRows
				count += 1
				' Each pass adds the filled row to the table, then starts a fresh detached row for
				' the next reader row.
				LoadRowXerrorlogging()
				CreateNewRowXerrorlogging()
				Me.ScanNextXerrorlogging()
			End While
		End If
		' The last ScanNextXerrorlogging left RcdFound133 at 0 when the reader ran out, so it is
		' set back to 1 to report that rows were loaded.
		If count > 0 Then
			Me.RcdFound133 = 1
		End If
		Me.ScanEndXerrorlogging()
		If Me.xErrorLoggingSet.xErrorLogging.Count > 0 Then
			' Leaves rowxErrorLogging on the last table row rather than the spare detached row
			' made at the end of the loop.
			Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging(Me.xErrorLoggingSet.xErrorLogging.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXerrorlogging, it keeps the carrier row so ScanByLogId can read the key from
	''' it.
	''' </summary>
	Private Sub LoadByLogId(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xErrorLoggingSet.EnforceConstraints
		Me.xErrorLoggingSet.xErrorLogging.BeginLoadData()
		ScanByLogId(startRow, maxRows)
		Me.xErrorLoggingSet.xErrorLogging.EndLoadData()
		Me.xErrorLoggingSet.EnforceConstraints = enforceConstraints
		If Me.xErrorLoggingSet.xErrorLogging.Count > 0 Then
			Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging(Me.xErrorLoggingSet.xErrorLogging.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same bracketing as LoadByLogId, with the carrier row holding UserID.
	''' </summary>
	Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xErrorLoggingSet.EnforceConstraints
		Me.xErrorLoggingSet.xErrorLogging.BeginLoadData()
		ScanByUserID(startRow, maxRows)
		Me.xErrorLoggingSet.xErrorLogging.EndLoadData()
		Me.xErrorLoggingSet.EnforceConstraints = enforceConstraints
		If Me.xErrorLoggingSet.xErrorLogging.Count > 0 Then
			Me.rowxErrorLogging = Me.xErrorLoggingSet.xErrorLogging(Me.xErrorLoggingSet.xErrorLogging.Count - 1)
		End If
	End Sub

	Private Sub AddRowXerrorlogging()
		Me.xErrorLoggingSet.xErrorLogging.AddxErrorLoggingRow(Me.rowxErrorLogging)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xErrorLoggingUpdated As xErrorLoggingUpdateEventHandler
	''' <summary>
	''' Raised after each insert, update or delete statement has run, with the row and statement
	''' kind.
	''' </summary>
	Private Sub OnxErrorLoggingUpdated(ByVal e As xErrorLoggingEventArgs)
		If Not (Me.xErrorLoggingUpdatedEvent Is Nothing) Then
			RaiseEvent xErrorLoggingUpdated(Me, e)
		End If
	End Sub

	Public Event xErrorLoggingUpdating As xErrorLoggingUpdateEventHandler
	''' <summary>
	''' Raised through AfterConfirmXerrorlogging after the concurrency check and before the insert,
	''' update or delete is sent.
	''' </summary>
	Private Sub OnxErrorLoggingUpdating(ByVal e As xErrorLoggingEventArgs)
		If Not (Me.xErrorLoggingUpdatingEvent Is Nothing) Then
			RaiseEvent xErrorLoggingUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' The exception classes only pass their arguments to the Deklarit base classes, including the
	''' serialization constructor.
	''' </summary>
	<Serializable()> _
	Public Class xErrorLoggingNotFoundException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class xErrorLoggingDataLockedException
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


	<Serializable()> _
	Public Class xErrorLoggingDataChangedException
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


	<Serializable()> _
	Public Class xUsersForeignKeyNotFoundException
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
	''' Inside this class the name resolves to this nested type ahead of the imported one, so the
	''' unqualified throw in CheckIntegrityErrorsXerrorlogging raises it; it still derives from
	''' Deklarit.ForeignKeyNotFoundException.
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

#End Region
#Region " Base Class Methods "

	Protected Sub Cleanup()
		' Disposing the DataStore made by InitializeMembers ends each public operation's use of
		' its connection.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound133 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Placeholder until ReadRowXerrorlogging stores the real original UserID.
		Me.m__UserIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The slot is read again on every call unless the caller assigned a transaction
		' explicitly; the flag is set after the assignment because the Transaction setter clears
		' it.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
