#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xLicenseServerDataAdapter
	Implements System.Data.IDataAdapter, IxLicenseServerDataAdapter

	''' <summary>
	''' The typed set that the current Fill or Update works on. Each public entry point replaces it,
	''' so one adapter works on one set at a time.
	''' </summary>
	Private xLicenseServerSet As xLicenseServerDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction was taken from the thread's named data slot. Initialize then
	''' refreshes it on every call, while a transaction set through the property is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xLicenseServerEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xLicenseServerDataSet.xLicenseServerRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xLicenseServerDataSet.xLicenseServerRow
		Public Property Row() As xLicenseServerDataSet.xLicenseServerRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xLicenseServerUpdateEventHandler(ByVal sender As Object, ByVal e As xLicenseServerEventArgs)

#End Region
#Region " Variables "

	Private rowxLicenseServer As xLicenseServerDataSet.xLicenseServerRow
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' The column list shared by both scan queries. Only the key column is selected, so
	''' ScanLoadXlicenseserver reads ordinal 0.
	''' </summary>
	Private ReadOnly m_SelectString134 As String = "TM1.[LicenseServerKey]"

	''' <summary>
	''' Acts as a found flag: 0 when the scan has no current row, 1 when it has one.
	''' FillByLicenseServerKey turns it into its Boolean result.
	''' </summary>
	Private RcdFound134 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxLicenseServerSelect1 As ReadWriteCommand
	Private xLicenseServerSelect1 As IDataReader
	Private cmxLicenseServerSelect4 As ReadWriteCommand
	Private xLicenseServerSelect4 As IDataReader

	''' <summary>
	''' The statement kind of the row being processed, taken from the row state or set by the scan.
	''' It is passed to the Updating event and decides whether the concurrency check runs.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode134 As StatementType

#End Region
#Region " Initialize "

	Private Sub InitializeMembers()
		Me.xLicenseServerSet = New xLicenseServerDataSet
		Me.Initialize()
		' A new DataStore is made on every public call and disposed in Cleanup. This is why each
		' entry point calls InitializeMembers before touching the connection.
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			Me.daCurrentTransaction = value
			' Clearing the slot flag stops Initialize from replacing an explicitly set transaction
			' with the thread's slot value.
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The setter ignores its value, so the adapter always reports Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Reads no schema from the database and ignores schemaType. It returns the tables already in
	''' the given set, in order.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxLicenseServerDataAdapter Interface "

	''' <summary>
	''' Returns how many rows the call added. For example, 3 rows before plus one row found returns
	''' 1. A key with no matching row raises xLicenseServerNotFoundException instead of returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Integer Implements IxLicenseServerDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xLicenseServer.Rows.Count
		If FillByLicenseServerKey(dataSet, licenseServerKey) = False Then
			Throw New xLicenseServerNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xLicenseServer")))
		End If
		Return dataSet.xLicenseServer.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer Implements IxLicenseServerDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xLicenseServer.Rows.Count
		' If GetFillParameters was called and the caller set a value on its single parameter, the
		' fill narrows to that key. Otherwise the whole table is read.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xLicenseServerSet = dataSet
				' A start of 0 with maxRows -1 selects every row, ordered by key.
				Me.LoadChildXlicenseserver(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xLicenseServer.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Boolean Implements IxLicenseServerDataAdapter.FillByLicenseServerKey
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xLicenseServerSet = dataSet
		' This row is not yet in the table. It carries the key into the query's parameter, is then
		' overwritten with the fetched key, and is added by LoadDataXlicenseserver only if a
		' record is found.
		Me.rowxLicenseServer = Me.xLicenseServerSet.xLicenseServer.NewxLicenseServerRow
		Me.rowxLicenseServer.LicenseServerKey = licenseServerKey
		Try
			Me.LoadByLicenseServerKey(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' LoadDataXlicenseserver leaves RcdFound134 at 1 when at least one row was loaded.
		If RcdFound134 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxLicenseServerDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet gets a temporary typed set that is
		' filled and merged into it, and the count returned is the temporary set's total.
		Me.xLicenseServerSet = TryCast(dataSet, xLicenseServerDataSet)
		If Not Me.xLicenseServerSet Is Nothing Then
			Return Me.Fill(Me.xLicenseServerSet)
		End If
		Me.xLicenseServerSet = New xLicenseServerDataSet
		Me.Fill(Me.xLicenseServerSet)
		dataSet.Merge(Me.xLicenseServerSet)
		Return xLicenseServerSet.xLicenseServer.Rows.Count
	End Function

	''' <summary>
	''' maxRows rows starting after startRow, ordered by key; for example, startRow 20 and maxRows
	''' 10 gives rows 21 to 30. The return value is 0 whatever was loaded, so callers read the table
	''' to see the page.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xLicenseServerDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicenseServerDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xLicenseServerSet = dataSet
		Try
			Me.LoadChildXlicenseserver(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxLicenseServerDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxLicenseServerSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xLicenseServer] WITH (NOLOCK) ", False)
		Me.xLicenseServerSelect1 = Me.cmxLicenseServerSelect1.FetchData
		' COUNT(*) returns one row, and a DBNull there is read as 0.
		If Me.xLicenseServerSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xLicenseServerSelect1.GetInt32(0)
		End If
		Me.xLicenseServerSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Builds the single LicenseServerKey parameter once and returns the same array afterwards. A
	''' value the caller sets on it is therefore seen by Fill(dataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterLicenseServerKey As DbParameter = factory.CreateParameter
			selectCommandParameterLicenseServerKey.ParameterName = "LicenseServerKey"
			selectCommandParameterLicenseServerKey.DbType = DbType.String
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterLicenseServerKey}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' All changed rows are written inside one transaction. Any exception rolls everything back and
	''' is rethrown, and AcceptChanges runs only after a successful commit. A Nothing set raises
	''' ArgumentException.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxLicenseServerDataAdapter.Update
		Dim xLicenseServer As xLicenseServerDataSet.xLicenseServerRow

		Dim typedSet As xLicenseServerDataSet = dataSet
		Me.InitializeMembers()
		Me.xLicenseServerSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xLicenseServerSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xLicenseServer
				For Each xLicenseServer In Me.xLicenseServerSet.xLicenseServer
					Me.rowxLicenseServer = xLicenseServer
					' Unchanged rows are skipped, so only rows whose state shows a change reach
					' the database.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxLicenseServer) Then
						ReadRowXlicenseserver()
						' Added rows are inserted, deleted rows are deleted, and any other changed
						' row takes the update path. That path runs the concurrency check and both
						' events but issues no UPDATE statement.
						If Me.rowxLicenseServer.RowState = DataRowState.Added Then
							Me.InsertXlicenseserver()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXlicenseserver()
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
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXlicenseserver()
		AddRowXlicenseserver()
	End Sub


	Private Sub ReadRowXlicenseserver()
		' Maps the row state to a statement kind. The kind later tells the concurrency check
		' whether to run and is reported in the Updating event.
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxLicenseServer.RowState)
		If Me.rowxLicenseServer.RowState <> DataRowState.Added Then
		Else
		End If
		Me._Gxremove = (Me.rowxLicenseServer.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A deleted row's current values cannot be read, so a copy holding the original values
			' stands in for it. The delete statement then uses the original key.
			Me.rowxLicenseServer = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxLicenseServer)
		End If
	End Sub

	Private Sub CheckOptimisticConcurrencyXlicenseserver()
		' Inserts skip this check. Other statements lock the key row with UPDLOCK inside the open
		' transaction: a locked row raises DataLocked, and a key that is no longer found raises
		' DataChanged.
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [LicenseServerKey] FROM [xLicenseServer] WITH (UPDLOCK) WHERE [LicenseServerKey] = @LicenseServerKey ", False)
			' The command may come back with its parameter already attached, so the parameter is
			' added only when absent. The same pattern appears before each statement below.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseServerKey", DbType.String, 50))
			End If
			cmd.SetParameter(0, Me.rowxLicenseServer("LicenseServerKey"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xLicenseServerDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xLicenseServer")))
			ElseIf Not (cmd.HasMoreRows) Then
				reader.Close()
				Throw New xLicenseServerDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xLicenseServer")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXlicenseserver()
		' Gx_mode is Insert here, so the check returns without querying. The Updating event still
		' fires before the INSERT and Updated after it.
		Me.CheckOptimisticConcurrencyXlicenseserver()
		Me.AfterConfirmXlicenseserver()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xLicenseServer] ([LicenseServerKey]) VALUES (@LicenseServerKey)", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseServerKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxLicenseServer("LicenseServerKey"))
		cmd.ExecuteStmt()
		Me.OnxLicenseServerUpdated(New xLicenseServerEventArgs(Me.rowxLicenseServer, StatementType.Insert))
		Me.EndLevelXlicenseserver()
	End Sub

	Private Sub UpdateXlicenseserver()
		Me.CheckOptimisticConcurrencyXlicenseserver()
		Me.AfterConfirmXlicenseserver()
		Me.OnxLicenseServerUpdated(New xLicenseServerEventArgs(Me.rowxLicenseServer, StatementType.Update))
		Me.EndLevelXlicenseserver()
	End Sub

	Private Sub Delete()
		' The mode is forced to Delete before the check, so the lock query runs on the key taken
		' from the original values.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXlicenseserver()
		Me.AfterConfirmXlicenseserver()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xLicenseServer]  WHERE [LicenseServerKey] = @LicenseServerKey", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseServerKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxLicenseServer("LicenseServerKey"))
		cmd.ExecuteStmt()
		Me.OnxLicenseServerUpdated(New xLicenseServerEventArgs(Me.rowxLicenseServer, StatementType.Delete))
		Me.rowxLicenseServer.Delete
		' The mode is saved around EndLevelXlicenseserver and restored afterwards.
		sMode134 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXlicenseserver()
		Me.Gx_mode = sMode134
	End Sub

	Private Sub EndLevelXlicenseserver()
		Me.IsModified = 0
	End Sub

	Private Sub ScanByLicenseServerKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[LicenseServerKey] = @LicenseServerKey"
		' The paging rules: maxRows below 0 reads all rows; startRow 0 uses TOP maxRows; any other
		' start numbers the rows by key and keeps the range startRow+1 to startRow+maxRows. For
		' example, start 20 and max 10 gives BETWEEN 21 AND 30.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString134 & "  FROM [xLicenseServer] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseServerKey]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString134 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseServerKey] ) AS DK_PAGENUM   FROM [xLicenseServer] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString134 & " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseServerKey] "
		End If
		cmxLicenseServerSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxLicenseServerSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxLicenseServerSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseServerKey", DbType.String, 50))
		End If
		' The key comes from the carrier row that FillByLicenseServerKey prepared and is sent as a
		' parameter, not pasted into the SQL.
		cmxLicenseServerSelect4.SetParameter(0, Me.rowxLicenseServer("LicenseServerKey"))
		Me.xLicenseServerSelect4 = cmxLicenseServerSelect4.FetchData
		Me.RcdFound134 = 0
		Me.ScanLoadXlicenseserver()
		Me.LoadDataXlicenseserver(maxRows)
	End Sub

	Private Sub ScanStartXlicenseserver(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString134 & "  FROM [xLicenseServer] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseServerKey]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString134 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseServerKey] ) AS DK_PAGENUM   FROM [xLicenseServer] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString134 & " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseServerKey] "
		End If
		cmxLicenseServerSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		' ScanLoadXlicenseserver reads column 0 straight after FetchData. FetchData is therefore
		' relied on to place the reader on the first row and set HasMoreRows.
		Me.xLicenseServerSelect4 = cmxLicenseServerSelect4.FetchData
		Me.RcdFound134 = 0
		Me.ScanLoadXlicenseserver()
		Me.LoadDataXlicenseserver(maxRows)
	End Sub

	Private Sub ScanNextXlicenseserver()
		' Records whether another row exists, so the next ScanLoadXlicenseserver knows whether to
		' copy a key.
		cmxLicenseServerSelect4.HasMoreRows = Me.xLicenseServerSelect4.Read()
		Me.RcdFound134 = 0
		Me.ScanLoadXlicenseserver()
	End Sub

	Private Sub ScanLoadXlicenseserver()
		Me.Gx_mode = StatementType.Select
		If cmxLicenseServerSelect4.HasMoreRows Then
			Me.RcdFound134 = 1
			' Writes the fetched key into the current carrier row, which is not yet in the table.
			Me.rowxLicenseServer("LicenseServerKey") = Me.dsDefault.Db.GetString(Me.xLicenseServerSelect4, 0)
		End If
	End Sub

	Private Sub ScanEndXlicenseserver()
		Me.xLicenseServerSelect4.Close()
	End Sub

	Private Sub AfterConfirmXlicenseserver()
		Me.OnxLicenseServerUpdating(New xLicenseServerEventArgs(Me.rowxLicenseServer, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXlicenseserver()
		Me.rowxLicenseServer = Me.xLicenseServerSet.xLicenseServer.NewxLicenseServerRow
	End Sub

	''' <summary>
	''' Creates the first carrier row, then loads with notifications and index upkeep suspended. The
	''' set's EnforceConstraints value is put back afterwards.
	''' </summary>
	Private Sub LoadChildXlicenseserver(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXlicenseserver()
		Dim enforceConstraints As Boolean = Me.xLicenseServerSet.EnforceConstraints
		Me.xLicenseServerSet.xLicenseServer.BeginLoadData()
		ScanStartXlicenseserver(startRow, maxRows)
		Me.xLicenseServerSet.xLicenseServer.EndLoadData()
		Me.xLicenseServerSet.EnforceConstraints = enforceConstraints
	End Sub

	Private Sub LoadDataXlicenseserver(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound134 = 0) Then
			Me.ScanLoadXlicenseserver()
			' The loop adds the current carrier, makes a fresh one, and advances. With maxRows -1,
			' count never equals it, so every row loads. For example, with two rows found and
			' maxRows -1, both are added, count ends at 2, and the last fresh carrier is left
			' unadded.
			While (Not (Me.RcdFound134 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXlicenseserver()
				CreateNewRowXlicenseserver()
				Me.ScanNextXlicenseserver()
			End While
		End If
		If count > 0 Then
			Me.RcdFound134 = 1
		End If
		Me.ScanEndXlicenseserver()
		' Points the current row at the last row in the table so later code sees a row that is in
		' the set.
		If Me.xLicenseServerSet.xLicenseServer.Count > 0 Then
			Me.rowxLicenseServer = Me.xLicenseServerSet.xLicenseServer(Me.xLicenseServerSet.xLicenseServer.Count - 1)
		End If
	End Sub

	Private Sub LoadByLicenseServerKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xLicenseServerSet.EnforceConstraints
		Me.xLicenseServerSet.xLicenseServer.BeginLoadData()
		ScanByLicenseServerKey(startRow, maxRows)
		Me.xLicenseServerSet.xLicenseServer.EndLoadData()
		Me.xLicenseServerSet.EnforceConstraints = enforceConstraints
		If Me.xLicenseServerSet.xLicenseServer.Count > 0 Then
			Me.rowxLicenseServer = Me.xLicenseServerSet.xLicenseServer(Me.xLicenseServerSet.xLicenseServer.Count - 1)
		End If
	End Sub

	Private Sub AddRowXlicenseserver()
		Me.xLicenseServerSet.xLicenseServer.AddxLicenseServerRow(Me.rowxLicenseServer)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xLicenseServerUpdated As xLicenseServerUpdateEventHandler
	Private Sub OnxLicenseServerUpdated(ByVal e As xLicenseServerEventArgs)
		' The event is raised only when at least one handler is attached.
		If Not (Me.xLicenseServerUpdatedEvent Is Nothing) Then
			RaiseEvent xLicenseServerUpdated(Me, e)
		End If
	End Sub

	Public Event xLicenseServerUpdating As xLicenseServerUpdateEventHandler
	Private Sub OnxLicenseServerUpdating(ByVal e As xLicenseServerEventArgs)
		If Not (Me.xLicenseServerUpdatingEvent Is Nothing) Then
			RaiseEvent xLicenseServerUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xLicenseServerNotFoundException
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
	Public Class xLicenseServerDataLockedException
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
	Public Class xLicenseServerDataChangedException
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
		' Disposes the per-call DataStore. The next public call builds a new one through
		' InitializeMembers.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound134 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.IsModified = 0
		Me.m_WhereString = ""
		' With no transaction, or one that came from the slot, the adapter takes whatever
		' transaction the thread's named slot holds. Calls made within an ambient transaction on
		' the same thread therefore join it.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
