#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads and saves rows of xConfigurations, keyed by the string ConfigurationKey, through a
''' Deklarit DataStore behind both IDataAdapter and IxConfigurationsDataAdapter. Each public call
''' creates its store in InitializeMembers and disposes it in Cleanup, so fields hold state only
''' within that call.
''' </summary>
Public Class xConfigurationsDataAdapter
	Implements System.Data.IDataAdapter, IxConfigurationsDataAdapter

	''' <summary>
	''' Typed set for the running call. InitializeMembers resets it to an empty set, and each entry
	''' point then assigns the caller's set.
	''' </summary>
	Private xConfigurationsSet As xConfigurationsDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Marks daCurrentTransaction as read from the thread's named slot. While it is True, or while
	''' no transaction exists, Initialize fetches the slot again; a transaction given through the
	''' setter stays in place.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the affected row and statement kind to handlers of the Updating and Updated events.
	''' </summary>
	Public Class xConfigurationsEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xConfigurationsDataSet.xConfigurationsRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xConfigurationsDataSet.xConfigurationsRow
		Public Property Row() As xConfigurationsDataSet.xConfigurationsRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xConfigurationsUpdateEventHandler(ByVal sender As Object, ByVal e As xConfigurationsEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Row that scans fill and Update writes. During Update it moves to each changed row in turn.
	''' </summary>
	Private rowxConfigurations As xConfigurationsDataSet.xConfigurationsRow
	''' <summary>
	''' Built on first call to GetFillParameters. A non-null Value in its first entry makes the
	''' parameterless typed Fill load just that key.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Shared column list whose order fixes the ordinals that ScanLoadXconfigurations reads: key 0,
	''' value 1, PC 2.
	''' </summary>
	Private ReadOnly m_SelectString126 As String = "TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC]"

	''' <summary>
	''' 1 while the scan reader has a current row, or after loading when at least one row was added.
	''' FillByConfigurationKey returns it as a Boolean.
	''' </summary>
	Private RcdFound126 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxConfigurationsSelect1 As ReadWriteCommand
	Private xConfigurationsSelect1 As IDataReader
	''' <summary>
	''' Command and open reader of the running scan. The reader is created by FetchData and closed
	''' only in ScanEndXconfigurations.
	''' </summary>
	Private cmxConfigurationsSelect4 As ReadWriteCommand
	Private xConfigurationsSelect4 As IDataReader

	''' <summary>
	''' Statement kind of the row being handled. The concurrency check skips inserts by testing it,
	''' and it is sent with the Updating event.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode126 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Prepares a call. The empty set is overwritten by the caller, Initialize reloads resources
	''' and the transaction, and a new DataStore replaces the one Cleanup disposed.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xConfigurationsSet = New xConfigurationsDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' An assignment here clears the slot flag, so later calls keep this transaction instead of
	''' reading the thread slot.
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
	''' Always Passthrough; the setter ignores its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always Ignore; assigned values are dropped.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each read returns a fresh empty collection, so entries added to it are lost.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Only copies the set's current tables into an array; schemaType is unused and no schema is
	''' read from the database. A set with no tables gives an array with upper bound -1, that is, no
	''' elements.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxConfigurationsDataAdapter Interface "

	''' <summary>
	''' Loads the row with the given key and returns the increase in the set's row count. When no
	''' row matches, xConfigurationsNotFoundException is thrown.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer Implements IxConfigurationsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xConfigurations.Rows.Count
		If FillByConfigurationKey(dataSet, configurationKey) = False Then
			' resourceManager was set by the InitializeMembers call inside FillByConfigurationKey.
			Throw New xConfigurationsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xConfigurations")))
		End If
		Return dataSet.xConfigurations.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Returns the rows added. When a key was set through GetFillParameters, it defers to the keyed
	''' overload.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer Implements IxConfigurationsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xConfigurations.Rows.Count
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' The value is converted with ToString, so any type is accepted as a key; an integer
			' 5, for example, searches for the key "5".
			Return Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xConfigurationsSet = dataSet
				' Start 0 and maximum -1 load the whole table unpaged.
				Me.LoadChildXconfigurations(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xConfigurations.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean Implements IxConfigurationsDataAdapter.FillByConfigurationKey
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xConfigurationsSet = dataSet
		Me.rowxConfigurations = Me.xConfigurationsSet.xConfigurations.NewxConfigurationsRow
		Me.rowxConfigurations.ConfigurationKey = configurationKey
		Try
			Me.LoadByConfigurationKey(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		If RcdFound126 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Fills a typed set directly. Any other DataSet receives the rows through Merge from a
	''' temporary typed set, and the return value is that temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxConfigurationsDataAdapter.Fill
		Me.xConfigurationsSet = TryCast(dataSet, xConfigurationsDataSet)
		If Not Me.xConfigurationsSet Is Nothing Then
			Return Me.Fill(Me.xConfigurationsSet)
		End If
		Me.xConfigurationsSet = New xConfigurationsDataSet
		Me.Fill(Me.xConfigurationsSet)
		dataSet.Merge(Me.xConfigurationsSet)
		Return xConfigurationsSet.xConfigurations.Rows.Count
	End Function

	''' <summary>
	''' Pages in key order, skipping startRow rows and keeping up to maxRows. For example, startRow
	''' 0 with maxRows 25 uses TOP 25, and startRow 50 with maxRows 25 keeps row numbers 51 to 75.
	''' It reports 0 regardless of how many rows were loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxConfigurationsDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xConfigurationsSet = dataSet
		Try
			Me.LoadChildXconfigurations(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Returns the table's row count; the store is disposed in Finally whether or not the query
	''' succeeds.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxConfigurationsDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' With NOLOCK the count is taken without shared locks and may include rows not yet
		' committed by other transactions.
		cmxConfigurationsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xConfigurations] WITH (NOLOCK) ", False)
		Me.xConfigurationsSelect1 = Me.cmxConfigurationsSelect1.FetchData
		If Me.xConfigurationsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xConfigurationsSelect1.GetInt32(0)
		End If
		Me.xConfigurationsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Builds one String parameter named ConfigurationKey on first use and returns the same array
	''' afterwards.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterConfigurationKey As DbParameter = factory.CreateParameter
			selectCommandParameterConfigurationKey.ParameterName = "ConfigurationKey"
			selectCommandParameterConfigurationKey.DbType = DbType.String
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterConfigurationKey}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Applies all pending changes in one transaction: Added rows become INSERTs, Deleted rows
	''' DELETEs, and other changed rows UPDATEs. An exception from SQL, from the concurrency check
	''' or from an event handler rolls everything back and is rethrown.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxConfigurationsDataAdapter.Update
		Dim xConfigurations As xConfigurationsDataSet.xConfigurationsRow

		' Passing Nothing yields a Nothing typedSet and leads to the ArgumentException below.
		Dim typedSet As xConfigurationsDataSet = dataSet
		Me.InitializeMembers()
		Me.xConfigurationsSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xConfigurationsSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xConfigurations
				For Each xConfigurations In Me.xConfigurationsSet.xConfigurations
					Me.rowxConfigurations = xConfigurations
					' Rows that Helpers.IsRowChanged reports as unchanged are not written.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxConfigurations) Then
						' Must precede the branch: it sets Gx_mode, records original values, and
						' for deleted rows swaps in a readable clone.
						ReadRowXconfigurations()
						If Me.rowxConfigurations.RowState = DataRowState.Added Then
							Me.InsertXconfigurations()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXconfigurations()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Runs only after a successful Commit, so a failed Update leaves every row state
				' pending for a retry.
				dataSet.AcceptChanges()
			Catch ex As Exception
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			Me.Cleanup()
			' resourceManager was loaded by InitializeMembers, which runs ahead of the null test.
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXconfigurations()
		AddRowXconfigurations()
	End Sub

	''' <summary>
	''' Values captured at load time, which the concurrency check compares with the stored columns.
	''' </summary>
	Private m__ConfigurationValueOriginal As Object
	Private m__ConfigurationPCOriginal As Object

	Private Sub ReadRowXconfigurations()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxConfigurations.RowState)
		If Me.rowxConfigurations.RowState <> DataRowState.Added Then
			' For rows that are not new, the Original version holds the values as loaded.
			Me.m__ConfigurationValueOriginal = Me.rowxConfigurations("ConfigurationValue", DataRowVersion.Original)
			Me.m__ConfigurationPCOriginal = Me.rowxConfigurations("ConfigurationPC", DataRowVersion.Original)
		Else
			' New rows have no Original version, so their current values stand in.
			Me.m__ConfigurationValueOriginal = Me.rowxConfigurations("ConfigurationValue")
			Me.m__ConfigurationPCOriginal = Me.rowxConfigurations("ConfigurationPC")
		End If
		Me._Gxremove = (Me.rowxConfigurations.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row throws when its current values are read, so a clone of its original
			' values takes its place for the DELETE.
			Me.rowxConfigurations = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxConfigurations)
		End If
	End Sub

	''' <summary>
	''' For anything but inserts, reads the stored row WITH UPDLOCK inside the transaction. It
	''' throws DataLocked when the command reports a lock, and DataChanged when the row is missing
	''' or either ConfigurationValue or ConfigurationPC differs from the captured original. Because
	''' the lookup uses the row's current key, renaming key "A" to "B" fails here unless a stored
	''' row "B" already holds matching values.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXconfigurations()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ConfigurationKey], [ConfigurationValue], [ConfigurationPC] FROM [xConfigurations] WITH (UPDLOCK) WHERE [ConfigurationKey] = @ConfigurationKey ", False)
			' Parameters are only added to a command that has none, so reuse of a command from
			' GetCommand does not duplicate them.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationKey", DbType.String, 50))
			End If
			cmd.SetParameter(0, Me.rowxConfigurations("ConfigurationKey"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xConfigurationsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xConfigurations")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ConfigurationValueOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ConfigurationPCOriginal, Me.dsDefault.Db.GetString(reader, 2))) Then
				reader.Close()
				Throw New xConfigurationsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xConfigurations")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXconfigurations()
		' A no-op here because Gx_mode is Insert.
		Me.CheckOptimisticConcurrencyXconfigurations()
		' Updating is raised before the row's values are bound, so handler edits to e.Row are
		' written.
		Me.AfterConfirmXconfigurations()
		' The key is supplied by the row itself and no identity is read back, so the row keeps the
		' key it was given.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xConfigurations] ([ConfigurationKey], [ConfigurationValue], [ConfigurationPC]) VALUES (@ConfigurationKey, @ConfigurationValue, @ConfigurationPC)", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationKey", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationValue", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationPC", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxConfigurations("ConfigurationKey"))
		cmd.SetParameter(1, Me.rowxConfigurations("ConfigurationValue"))
		cmd.SetParameter(2, Me.rowxConfigurations("ConfigurationPC"))
		cmd.ExecuteStmt()
		Me.OnxConfigurationsUpdated(New xConfigurationsEventArgs(Me.rowxConfigurations, StatementType.Insert))
		Me.EndLevelXconfigurations()
	End Sub

	Private Sub UpdateXconfigurations()
		Me.CheckOptimisticConcurrencyXconfigurations()
		Me.AfterConfirmXconfigurations()
		' The key appears only in WHERE, so only ConfigurationValue and ConfigurationPC are
		' rewritten.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xConfigurations] SET [ConfigurationValue]=@ConfigurationValue, [ConfigurationPC]=@ConfigurationPC  WHERE [ConfigurationKey] = @ConfigurationKey", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationValue", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationPC", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxConfigurations("ConfigurationValue"))
		cmd.SetParameter(1, Me.rowxConfigurations("ConfigurationPC"))
		cmd.SetParameter(2, Me.rowxConfigurations("ConfigurationKey"))
		cmd.ExecuteStmt()
		Me.OnxConfigurationsUpdated(New xConfigurationsEventArgs(Me.rowxConfigurations, StatementType.Update))
		Me.EndLevelXconfigurations()
	End Sub

	Private Sub Delete()
		' Forces Delete mode before the check so that the concurrency query runs.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXconfigurations()
		Me.AfterConfirmXconfigurations()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xConfigurations]  WHERE [ConfigurationKey] = @ConfigurationKey", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxConfigurations("ConfigurationKey"))
		cmd.ExecuteStmt()
		Me.OnxConfigurationsUpdated(New xConfigurationsEventArgs(Me.rowxConfigurations, StatementType.Delete))
		' Deletes the cloned row as well.
		Me.rowxConfigurations.Delete
		' EndLevelXconfigurations runs under Delete mode, and the prior mode is put back after it.
		sMode126 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXconfigurations()
		Me.Gx_mode = sMode126
	End Sub

	Private Sub EndLevelXconfigurations()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Scans rows with the key of rowxConfigurations. The query depends on paging: a negative
	''' maxRows has no limit, startRow 0 uses TOP maxRows, and any other start filters ROW_NUMBER
	''' between startRow+1 and startRow+maxRows.
	''' </summary>
	Private Sub ScanByConfigurationKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[ConfigurationKey] = @ConfigurationKey"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString126 & "  FROM [xConfigurations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ConfigurationKey]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString126 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConfigurationKey] ) AS DK_PAGENUM   FROM [xConfigurations] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString126 & " FROM [xConfigurations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ConfigurationKey] "
		End If
		cmxConfigurationsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxConfigurationsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxConfigurationsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ConfigurationKey", DbType.String, 50))
		End If
		' Reads the key from the row that FillByConfigurationKey prepared, which must exist before
		' the scan.
		cmxConfigurationsSelect4.SetParameter(0, Me.rowxConfigurations("ConfigurationKey"))
		Me.xConfigurationsSelect4 = cmxConfigurationsSelect4.FetchData
		' Reset so that only a current reader row sets it to 1 in ScanLoadXconfigurations.
		Me.RcdFound126 = 0
		Me.ScanLoadXconfigurations()
		Me.LoadDataXconfigurations(maxRows)
	End Sub

	''' <summary>
	''' Full-table variant of ScanByConfigurationKey; the WHERE is empty, so no parameter is bound.
	''' </summary>
	Private Sub ScanStartXconfigurations(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString126 & "  FROM [xConfigurations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ConfigurationKey]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString126 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConfigurationKey] ) AS DK_PAGENUM   FROM [xConfigurations] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString126 & " FROM [xConfigurations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ConfigurationKey] "
		End If
		cmxConfigurationsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xConfigurationsSelect4 = cmxConfigurationsSelect4.FetchData
		Me.RcdFound126 = 0
		Me.ScanLoadXconfigurations()
		Me.LoadDataXconfigurations(maxRows)
	End Sub

	Private Sub ScanNextXconfigurations()
		' Moves the reader on and stores whether a row is current, which ScanLoadXconfigurations
		' checks.
		cmxConfigurationsSelect4.HasMoreRows = Me.xConfigurationsSelect4.Read()
		Me.RcdFound126 = 0
		Me.ScanLoadXconfigurations()
	End Sub

	''' <summary>
	''' When the reader has a current row, copies its three columns by ordinal into
	''' rowxConfigurations and sets RcdFound126; otherwise the row is not touched.
	''' </summary>
	Private Sub ScanLoadXconfigurations()
		Me.Gx_mode = StatementType.Select
		If cmxConfigurationsSelect4.HasMoreRows Then
			Me.RcdFound126 = 1
			Me.rowxConfigurations("ConfigurationKey") = Me.dsDefault.Db.GetString(Me.xConfigurationsSelect4, 0)
			Me.rowxConfigurations("ConfigurationValue") = Me.dsDefault.Db.GetString(Me.xConfigurationsSelect4, 1)
			Me.rowxConfigurations("ConfigurationPC") = Me.dsDefault.Db.GetString(Me.xConfigurationsSelect4, 2)
		End If
	End Sub

	Private Sub ScanEndXconfigurations()
		Me.xConfigurationsSelect4.Close()
	End Sub

	Private Sub AfterConfirmXconfigurations()
		Me.OnxConfigurationsUpdating(New xConfigurationsEventArgs(Me.rowxConfigurations, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXconfigurations()
		Me.rowxConfigurations = Me.xConfigurationsSet.xConfigurations.NewxConfigurationsRow
	End Sub

	''' <summary>
	''' Creates the first row for the scan to fill. The bulk load sits between BeginLoadData and
	''' EndLoadData, which suspend and then re-check constraints, and the caller's
	''' EnforceConstraints is restored at the end.
	''' </summary>
	Private Sub LoadChildXconfigurations(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXconfigurations()
		Dim enforceConstraints As Boolean = Me.xConfigurationsSet.EnforceConstraints
		Me.xConfigurationsSet.xConfigurations.BeginLoadData()
		ScanStartXconfigurations(startRow, maxRows)
		Me.xConfigurationsSet.xConfigurations.EndLoadData()
		Me.xConfigurationsSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Loops adding the filled row, creating a new one and loading the next reader row, until the
	''' reader is exhausted or count reaches maxRows. A maxRows of -1 is never reached, so all rows
	''' load; five rows with maxRows 3 add three. The last row created is never added.
	''' </summary>
	Private Sub LoadDataXconfigurations(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound126 = 0) Then
			Me.ScanLoadXconfigurations()
			While (Not (Me.RcdFound126 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXconfigurations()
				CreateNewRowXconfigurations()
				Me.ScanNextXconfigurations()
			End While
		End If
		If count > 0 Then
			' Restores the found flag that the final ScanNextXconfigurations reset, so
			' FillByConfigurationKey sees success.
			Me.RcdFound126 = 1
		End If
		Me.ScanEndXconfigurations()
		If Me.xConfigurationsSet.xConfigurations.Count > 0 Then
			' Points rowxConfigurations at the table's last row, which may predate this load.
			Me.rowxConfigurations = Me.xConfigurationsSet.xConfigurations(Me.xConfigurationsSet.xConfigurations.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Keyed load that reuses the row already holding the key instead of creating one.
	''' </summary>
	Private Sub LoadByConfigurationKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xConfigurationsSet.EnforceConstraints
		Me.xConfigurationsSet.xConfigurations.BeginLoadData()
		ScanByConfigurationKey(startRow, maxRows)
		Me.xConfigurationsSet.xConfigurations.EndLoadData()
		Me.xConfigurationsSet.EnforceConstraints = enforceConstraints
		If Me.xConfigurationsSet.xConfigurations.Count > 0 Then
			Me.rowxConfigurations = Me.xConfigurationsSet.xConfigurations(Me.xConfigurationsSet.xConfigurations.Count - 1)
		End If
	End Sub

	Private Sub AddRowXconfigurations()
		Me.xConfigurationsSet.xConfigurations.AddxConfigurationsRow(Me.rowxConfigurations)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xConfigurationsUpdated As xConfigurationsUpdateEventHandler
	''' <summary>
	''' Raised once a row's SQL statement has run, before the transaction commits.
	''' </summary>
	Private Sub OnxConfigurationsUpdated(ByVal e As xConfigurationsEventArgs)
		If Not (Me.xConfigurationsUpdatedEvent Is Nothing) Then
			RaiseEvent xConfigurationsUpdated(Me, e)
		End If
	End Sub

	Public Event xConfigurationsUpdating As xConfigurationsUpdateEventHandler
	''' <summary>
	''' Raised ahead of each write; an exception from a handler ends the write, and Update rolls
	''' back.
	''' </summary>
	Private Sub OnxConfigurationsUpdating(ByVal e As xConfigurationsEventArgs)
		If Not (Me.xConfigurationsUpdatingEvent Is Nothing) Then
			RaiseEvent xConfigurationsUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by the keyed Fill when the key is not found.
	''' </summary>
	<Serializable()> _
	Public Class xConfigurationsNotFoundException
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


	''' <summary>
	''' Thrown when the concurrency query's command reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class xConfigurationsDataLockedException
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
	''' Thrown when the stored row has vanished or its value or PC no longer matches what was
	''' loaded.
	''' </summary>
	<Serializable()> _
	Public Class xConfigurationsDataChangedException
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

	''' <summary>
	''' Disposes the call's DataStore. The next public call builds a new one, so the adapter can be
	''' reused.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Clears per-call fields and picks the transaction. If none is set, or the current one came
	''' from the slot, it is taken from the thread's named data slot, which may hold Nothing.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound126 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__ConfigurationValueOriginal = New Object()
		Me.m__ConfigurationPCOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Placed after the assignment because the Transaction setter resets this flag to
			' False.
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
