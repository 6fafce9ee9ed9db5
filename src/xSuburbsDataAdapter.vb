#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xSuburbsDataAdapter
	Implements System.Data.IDataAdapter, IxSuburbsDataAdapter

	''' <summary>
	''' The typed set of the current call; InitializeMembers replaces it, and each public method
	''' then points it at the caller's set.
	''' </summary>
	Private xSuburbsSet As xSuburbsDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Marks a transaction that was read from the thread's named slot, as opposed to one assigned
	''' through Transaction, which Initialize must not overwrite.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xSuburbsEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xSuburbsDataSet.xSuburbsRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xSuburbsDataSet.xSuburbsRow
		Public Property Row() As xSuburbsDataSet.xSuburbsRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xSuburbsUpdateEventHandler(ByVal sender As Object, ByVal e As xSuburbsEventArgs)

#End Region
#Region " Variables "

	Private rowxSuburbs As xSuburbsDataSet.xSuburbsRow
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT below; ScanLoadXsuburbs reads SuburbID at ordinal 0 and
	''' SuburbName at ordinal 1, so the order must not change.
	''' </summary>
	Private ReadOnly m_SelectString141 As String = "TM1.[SuburbID], TM1.[SuburbName]"

	''' <summary>
	''' Is 1 when the reader sits on a row and 0 otherwise; FillBySuburbID returns False when it is
	''' 0.
	''' </summary>
	Private RcdFound141 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxSuburbsSelect1 As ReadWriteCommand
	Private xSuburbsSelect1 As IDataReader
	Private cmxSuburbsSelect4 As ReadWriteCommand
	Private xSuburbsSelect4 As IDataReader

	Private Gx_mode As StatementType
	Private sMode141 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Each public operation calls this first and Cleanup last; the DataStore created here is
	''' disposed in Cleanup, so it lives for one call only.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xSuburbsSet = New xSuburbsDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Setting a transaction clears daTransactionFromSlot so that Initialize leaves it in place;
	''' setting Nothing lets the next call read the thread slot again.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The getter always gives Passthrough, and the setter does nothing.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always gives Ignore, and the setter does nothing.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each read returns a new empty collection, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Performs no database work and ignores schemaType: it copies the set's existing tables into
	''' an array, which is empty for a set with no tables.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxSuburbsDataAdapter Interface "

	''' <summary>
	''' The result is the number of rows added, for example 1 when the table goes from 5 to 6 rows;
	''' when the key does not exist, xSuburbsNotFoundException is thrown rather than returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer Implements IxSuburbsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xSuburbs.Rows.Count
		If FillBySuburbID(dataSet, suburbID) = False Then
			Throw New xSuburbsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xSuburbs")))
		End If
		Return dataSet.xSuburbs.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer Implements IxSuburbsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xSuburbs.Rows.Count
		' A value placed on the parameter from GetFillParameters turns this into a keyed fill;
		' text that is not an integer makes Long.Parse throw a FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xSuburbsSet = dataSet
				' Offset 0 with maxRows -1 loads the whole table without TOP or ROW_NUMBER paging.
				Me.LoadChildXsuburbs(0, -1)
				' Loaded rows are marked Unchanged, so Update writes nothing for them until they
				' are edited.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xSuburbs.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean Implements IxSuburbsDataAdapter.FillBySuburbID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xSuburbsSet = dataSet
		' The key travels in a detached row, which ScanBySuburbID reads for @SuburbID and which,
		' on a match, is filled and added to the table.
		Me.rowxSuburbs = Me.xSuburbsSet.xSuburbs.NewxSuburbsRow
		Me.rowxSuburbs.SuburbID = suburbID
		Try
			Me.LoadBySuburbID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound141 survives Cleanup; LoadDataXsuburbs leaves it at 1 only when a row was
		' loaded.
		If RcdFound141 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxSuburbsDataAdapter.Fill
		' A typed set is filled directly; for any other DataSet the rows go into a temporary typed
		' set and are merged in, and the count returned is that temporary table's row count.
		Me.xSuburbsSet = TryCast(dataSet, xSuburbsDataSet)
		If Not Me.xSuburbsSet Is Nothing Then
			Return Me.Fill(Me.xSuburbsSet)
		End If
		Me.xSuburbsSet = New xSuburbsDataSet
		Me.Fill(Me.xSuburbsSet)
		dataSet.Merge(Me.xSuburbsSet)
		Return xSuburbsSet.xSuburbs.Rows.Count
	End Function

	''' <summary>
	''' startRow counts from 0 and maxRows is the page size; the method returns 0 regardless of how
	''' many rows it loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxSuburbsDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xSuburbsSet = dataSet
		Try
			Me.LoadChildXsuburbs(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxSuburbsDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Runs COUNT(*) with NOLOCK, so the count can include uncommitted rows; a null result becomes
	''' 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxSuburbsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xSuburbs] WITH (NOLOCK) ", False)
		Me.xSuburbsSelect1 = Me.cmxSuburbsSelect1.FetchData
		If Me.xSuburbsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xSuburbsSelect1.GetInt32(0)
		End If
		Me.xSuburbsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Created only on the first call, the single Int64 SuburbID parameter is the same object on
	''' every later call, so a Value assigned to it affects later Fill(dataSet) calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterSuburbID As DbParameter = factory.CreateParameter
			selectCommandParameterSuburbID.ParameterName = "SuburbID"
			selectCommandParameterSuburbID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterSuburbID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxSuburbsDataAdapter.Update
		Dim xSuburbs As xSuburbsDataSet.xSuburbsRow

		' A DataSet of another type fails this implicit conversion with an InvalidCastException,
		' whereas Nothing reaches the ArgumentException branch below.
		Dim typedSet As xSuburbsDataSet = dataSet
		Me.InitializeMembers()
		Me.xSuburbsSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xSuburbsSet Is Nothing Then
			Try
				' All row writes share one transaction: the first exception rolls back everything
				' written so far and is rethrown, and AcceptChanges follows Commit only, so rows
				' that were not saved keep their state.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xSuburbs
				For Each xSuburbs In Me.xSuburbsSet.xSuburbs
					Me.rowxSuburbs = xSuburbs
					' Rows with no changes are skipped; ReadRowXsuburbs has to run before the
					' branch because it decides the statement type and _Gxremove.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxSuburbs) Then
						ReadRowXsuburbs()
						If Me.rowxSuburbs.RowState = DataRowState.Added Then
							Me.InsertXsuburbs()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXsuburbs()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			Me.Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		' Always returns 0, not the number of rows written.
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXsuburbs()
		AddRowXsuburbs()
	End Sub

	Private m__SuburbNameOriginal As Object

	''' <summary>
	''' Captures the row's statement type and the SuburbName it was loaded with for the concurrency
	''' check; Added rows have no Original version, so their current name is used.
	''' </summary>
	Private Sub ReadRowXsuburbs()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxSuburbs.RowState)
		If Me.rowxSuburbs.RowState <> DataRowState.Added Then
			Me.m__SuburbNameOriginal = Me.rowxSuburbs("SuburbName", DataRowVersion.Original)
		Else
			Me.m__SuburbNameOriginal = Me.rowxSuburbs("SuburbName")
		End If
		Me._Gxremove = (Me.rowxSuburbs.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row cannot be read through its current version, so the remaining steps use
			' a copy of its original version, which still holds SuburbID.
			Me.rowxSuburbs = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxSuburbs)
		End If
	End Sub

	''' <summary>
	''' For updates and deletes, reads the stored row again under UPDLOCK inside the transaction,
	''' which keeps it locked until the transaction ends; inserts skip this.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXsuburbs()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [SuburbID], [SuburbName] FROM [xSuburbs] WITH (UPDLOCK) WHERE [SuburbID] = @SuburbID ", False)
			' The parameter is added only to a command that has none yet, which keeps it from
			' being added twice.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxSuburbs("SuburbID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xSuburbsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xSuburbs")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__SuburbNameOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xSuburbsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xSuburbs")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXsuburbs()
		Me.CheckOptimisticConcurrencyXsuburbs()
		' xSuburbsUpdating is raised before any SQL is sent, so a handler that throws prevents the
		' write.
		Me.AfterConfirmXsuburbs()
		' The INSERT and SCOPE_IDENTITY run as one batch, returning the identity created by this
		' insert, which replaces the row's negative placeholder SuburbID.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xSuburbs] ([SuburbName]) VALUES (@SuburbName); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbName", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxSuburbs("SuburbName"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY yields a decimal, hence GetDecimal followed by conversion to Int64.
		Me.rowxSuburbs.SuburbID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxSuburbsUpdated(New xSuburbsEventArgs(Me.rowxSuburbs, StatementType.Insert))
		Me.EndLevelXsuburbs()
	End Sub

	Private Sub UpdateXsuburbs()
		Me.CheckOptimisticConcurrencyXsuburbs()
		Me.AfterConfirmXsuburbs()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xSuburbs] SET [SuburbName]=@SuburbName  WHERE [SuburbID] = @SuburbID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
		End If
		' Ordinal 0 is @SuburbName and ordinal 1 is @SuburbID, matching the order in which they
		' were added.
		cmd.SetParameter(0, Me.rowxSuburbs("SuburbName"))
		cmd.SetParameter(1, Me.rowxSuburbs("SuburbID"))
		cmd.ExecuteStmt()
		Me.OnxSuburbsUpdated(New xSuburbsEventArgs(Me.rowxSuburbs, StatementType.Update))
		Me.EndLevelXsuburbs()
	End Sub

	Private Sub Delete()
		' Forcing Delete here makes the concurrency check run and makes xSuburbsUpdating report a
		' delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXsuburbs()
		Me.AfterConfirmXsuburbs()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xSuburbs]  WHERE [SuburbID] = @SuburbID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxSuburbs("SuburbID"))
		cmd.ExecuteStmt()
		Me.OnxSuburbsUpdated(New xSuburbsEventArgs(Me.rowxSuburbs, StatementType.Delete))
		Me.rowxSuburbs.Delete
		' The mode is saved before EndLevelXsuburbs and restored after it, leaving Gx_mode as it
		' was.
		sMode141 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXsuburbs()
		Me.Gx_mode = sMode141
	End Sub

	Private Sub EndLevelXsuburbs()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' maxRows -1 gives an unlimited query; startRow 0 with maxRows 5 gives TOP 5; startRow 10 with
	''' maxRows 5 numbers rows by SuburbID and keeps rows 11 through 15.
	''' </summary>
	Private Sub ScanBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[SuburbID] = @SuburbID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString141 & "  FROM [xSuburbs] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SuburbID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString141 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SuburbID] ) AS DK_PAGENUM   FROM [xSuburbs] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString141 & " FROM [xSuburbs] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SuburbID] "
		End If
		cmxSuburbsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxSuburbsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxSuburbsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
		End If
		cmxSuburbsSelect4.SetParameter(0, Me.rowxSuburbs("SuburbID"))
		Me.xSuburbsSelect4 = cmxSuburbsSelect4.FetchData
		' Cleared first so that ScanLoadXsuburbs sets it to 1 only when the reader has a row.
		Me.RcdFound141 = 0
		Me.ScanLoadXsuburbs()
		Me.LoadDataXsuburbs(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanBySuburbID but without a filter or a parameter, so it pages over
	''' every suburb.
	''' </summary>
	Private Sub ScanStartXsuburbs(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString141 & "  FROM [xSuburbs] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SuburbID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString141 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SuburbID] ) AS DK_PAGENUM   FROM [xSuburbs] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString141 & " FROM [xSuburbs] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SuburbID] "
		End If
		cmxSuburbsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xSuburbsSelect4 = cmxSuburbsSelect4.FetchData
		Me.RcdFound141 = 0
		Me.ScanLoadXsuburbs()
		Me.LoadDataXsuburbs(maxRows)
	End Sub

	Private Sub ScanNextXsuburbs()
		' Whether Read found another row is stored in HasMoreRows, which ScanLoadXsuburbs tests.
		cmxSuburbsSelect4.HasMoreRows = Me.xSuburbsSelect4.Read()
		Me.RcdFound141 = 0
		Me.ScanLoadXsuburbs()
	End Sub

	''' <summary>
	''' Copies the reader's current record into rowxSuburbs by ordinal when one exists, and
	''' otherwise leaves RcdFound141 at 0.
	''' </summary>
	Private Sub ScanLoadXsuburbs()
		Me.Gx_mode = StatementType.Select
		If cmxSuburbsSelect4.HasMoreRows Then
			Me.RcdFound141 = 1
			Me.rowxSuburbs("SuburbID") = Me.dsDefault.Db.GetInt64(Me.xSuburbsSelect4, 0)
			Me.rowxSuburbs("SuburbName") = Me.dsDefault.Db.GetString(Me.xSuburbsSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXsuburbs()
		Me.xSuburbsSelect4.Close()
	End Sub

	Private Sub AfterConfirmXsuburbs()
		Me.OnxSuburbsUpdating(New xSuburbsEventArgs(Me.rowxSuburbs, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXsuburbs()
		Me.rowxSuburbs = Me.xSuburbsSet.xSuburbs.NewxSuburbsRow
	End Sub

	''' <summary>
	''' Starts with an empty row for the first record and restores the set's EnforceConstraints
	''' setting after the bulk load.
	''' </summary>
	Private Sub LoadChildXsuburbs(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXsuburbs()
		Dim enforceConstraints As Boolean = Me.xSuburbsSet.EnforceConstraints
		Me.xSuburbsSet.xSuburbs.BeginLoadData()
		ScanStartXsuburbs(startRow, maxRows)
		Me.xSuburbsSet.xSuburbs.EndLoadData()
		Me.xSuburbsSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the filled row, makes a new empty one and reads on; count never equals
	''' maxRows -1, so that case reads to the end, maxRows 5 stops after five rows, and maxRows 0
	''' adds none.
	''' </summary>
	Private Sub LoadDataXsuburbs(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound141 = 0) Then
			Me.ScanLoadXsuburbs()
			While (Not (Me.RcdFound141 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXsuburbs()
				CreateNewRowXsuburbs()
				Me.ScanNextXsuburbs()
			End While
		End If
		If count > 0 Then
			Me.RcdFound141 = 1
		End If
		' Closing the reader ends the scan; the last empty row created in the loop is dropped.
		Me.ScanEndXsuburbs()
		If Me.xSuburbsSet.xSuburbs.Count > 0 Then
			' Points rowxSuburbs at the table's last row, which may be a row that was already in
			' the set before this call.
			Me.rowxSuburbs = Me.xSuburbsSet.xSuburbs(Me.xSuburbsSet.xSuburbs.Count - 1)
		End If
	End Sub

	Private Sub LoadBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xSuburbsSet.EnforceConstraints
		Me.xSuburbsSet.xSuburbs.BeginLoadData()
		ScanBySuburbID(startRow, maxRows)
		Me.xSuburbsSet.xSuburbs.EndLoadData()
		Me.xSuburbsSet.EnforceConstraints = enforceConstraints
		If Me.xSuburbsSet.xSuburbs.Count > 0 Then
			Me.rowxSuburbs = Me.xSuburbsSet.xSuburbs(Me.xSuburbsSet.xSuburbs.Count - 1)
		End If
	End Sub

	Private Sub AddRowXsuburbs()
		Me.xSuburbsSet.xSuburbs.AddxSuburbsRow(Me.rowxSuburbs)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xSuburbsUpdated As xSuburbsUpdateEventHandler
	Private Sub OnxSuburbsUpdated(ByVal e As xSuburbsEventArgs)
		' xSuburbsUpdatedEvent is the hidden field Visual Basic keeps for the event; when it is
		' Nothing, nobody is listening and nothing is raised.
		If Not (Me.xSuburbsUpdatedEvent Is Nothing) Then
			' Fires after each statement but before Commit, so a handler that throws rolls back
			' every row of the Update.
			RaiseEvent xSuburbsUpdated(Me, e)
		End If
	End Sub

	Public Event xSuburbsUpdating As xSuburbsUpdateEventHandler
	Private Sub OnxSuburbsUpdating(ByVal e As xSuburbsEventArgs)
		If Not (Me.xSuburbsUpdatingEvent Is Nothing) Then
			RaiseEvent xSuburbsUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xSuburbsNotFoundException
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
		''' This constructor lets the exception be rebuilt after serialization.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class xSuburbsDataLockedException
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
	Public Class xSuburbsDataChangedException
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

#End Region
#Region " Base Class Methods "

	Protected Sub Cleanup()
		' Ends the DataStore made by InitializeMembers; each call creates its own.
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Clears scan and save state left from the previous call and reloads the transaction from the
	''' thread slot unless a caller set one.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound141 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__SuburbNameOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' An explicitly set transaction is kept across calls, while one taken from the slot is
		' read again on every call, which picks up a transaction stored there later on the same
		' thread.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
