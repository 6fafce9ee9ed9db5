#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xLicensesDataAdapter
	Implements System.Data.IDataAdapter, IxLicensesDataAdapter

	''' <summary>
	''' The typed DataSet the current operation reads into or writes from. Fill, FillByLicenseKey,
	''' FillPage and Update each replace it with the caller's set.
	''' </summary>
	Private xLicensesSet As xLicensesDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection. daTransactionFromSlot is True when Initialize took this
	''' transaction from the thread data slot, which makes each later call read the slot again.
	''' Assigning Transaction clears the flag, so an explicitly set transaction is kept.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the affected row and its statement kind (Insert, Update or Delete) to
	''' xLicensesUpdating and xLicensesUpdated handlers.
	''' </summary>
	Public Class xLicensesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xLicensesDataSet.xLicensesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xLicensesDataSet.xLicensesRow
		Public Property Row() As xLicensesDataSet.xLicensesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xLicensesUpdateEventHandler(ByVal sender As Object, ByVal e As xLicensesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' The current row. During loads it is a scratch row filled from the reader; during Update it
	''' is the row being written. Most private methods read or set it instead of taking a parameter.
	''' </summary>
	Private rowxLicenses As xLicensesDataSet.xLicensesRow
	''' <summary>
	''' Built by GetFillParameters on first use. When a caller sets Value on its only element, the
	''' parameterless Fill becomes a single-key fill.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT. ScanLoadXlicenses reads reader positions 0 and 1, so the
	''' order here must match.
	''' </summary>
	Private ReadOnly m_SelectString135 As String = "TM1.[LicenseKey], TM1.[LicenseValue]"

	''' <summary>
	''' ScanLoadXlicenses sets this to 1 when the reader is on a row and the scans reset it to 0.
	''' FillByLicenseKey reports whether it is nonzero.
	''' </summary>
	Private RcdFound135 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxLicensesSelect1 As ReadWriteCommand
	Private xLicensesSelect1 As IDataReader
	Private cmxLicensesSelect4 As ReadWriteCommand
	Private xLicensesSelect4 As IDataReader

	Private Gx_mode As StatementType
	Private sMode135 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Runs at the start of each public operation. It gives a fresh default set, resets the
	''' per-call fields, re-reads the transaction and creates a new DataStore on the configured
	''' SqlClient connection string. Cleanup disposes that DataStore.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xLicensesSet = New xLicensesDataSet
		Me.Initialize()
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
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The setter is ignored; the getter returns Passthrough.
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
	''' Returns a new, empty collection on every call, so mappings a caller adds are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Reads no schema from the database; it returns the tables already in dataSet as an array. A
	''' set with no tables gives Count - 1 = -1, which is a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxLicensesDataAdapter Interface "

	''' <summary>
	''' Returns the number of rows added. For example, a set holding 3 rows that gains the matching
	''' row returns 4 - 3 = 1. If no row has that key, it throws xLicensesNotFoundException.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer Implements IxLicensesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xLicenses.Rows.Count
		If FillByLicenseKey(dataSet, licenseKey) = False Then
			Throw New xLicensesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xLicenses")))
		End If
		Return dataSet.xLicenses.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet) As Integer Implements IxLicensesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xLicenses.Rows.Count
		' Runs only after GetFillParameters was called and Value was set. The key fill then throws
		' if the key is absent.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xLicensesSet = dataSet
				' A startRow of 0 with maxRows -1 selects every row, with no TOP or paging clause.
				Me.LoadChildXlicenses(0, -1)
				' Marks the loaded rows Unchanged, so a later Update does not try to insert them
				' again.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xLicenses.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean Implements IxLicensesDataAdapter.FillByLicenseKey
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xLicensesSet = dataSet
		' This detached row only supplies the key to the query parameter in ScanByLicenseKey. It
		' is added to the table only when the query returns a match.
		Me.rowxLicenses = Me.xLicensesSet.xLicenses.NewxLicensesRow
		Me.rowxLicenses.LicenseKey = licenseKey
		Try
			Me.LoadByLicenseKey(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound135 is a field, so its value is still readable after Cleanup has run.
		If RcdFound135 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed set is filled directly, and the rows-added count is returned. Any other set receives
	''' rows through Merge from a temporary typed set, and the return value is that temporary set's
	''' full row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxLicensesDataAdapter.Fill
		Me.xLicensesSet = TryCast(dataSet, xLicensesDataSet)
		If Not Me.xLicensesSet Is Nothing Then
			Return Me.Fill(Me.xLicensesSet)
		End If
		Me.xLicensesSet = New xLicensesDataSet
		Me.Fill(Me.xLicensesSet)
		dataSet.Merge(Me.xLicensesSet)
		Return xLicensesSet.xLicenses.Rows.Count
	End Function

	''' <summary>
	''' Loads up to maxRows rows after skipping startRow rows in LicenseKey order, then returns 0
	''' whatever was loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicensesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xLicensesSet = dataSet
		Try
			Me.LoadChildXlicenses(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxLicensesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			' Cleanup in Finally disposes the DataStore even when the count query throws.
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without shared locks, so the count also includes uncommitted changes from
		' other transactions.
		cmxLicensesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xLicenses] WITH (NOLOCK) ", False)
		Me.xLicensesSelect1 = Me.cmxLicensesSelect1.FetchData
		' A NULL in the first column becomes a count of 0.
		If Me.xLicensesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xLicensesSelect1.GetInt32(0)
		End If
		Me.xLicensesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Creates the parameter once through the SqlClient provider factory and returns the same array
	''' afterwards. A Value set on it therefore persists into the next parameterless Fill.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterLicenseKey As DbParameter = factory.CreateParameter
			selectCommandParameterLicenseKey.ParameterName = "LicenseKey"
			selectCommandParameterLicenseKey.DbType = DbType.String
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterLicenseKey}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every changed row inside one transaction. An Added row is inserted, a deleted row is
	''' deleted, and any other changed row is updated. On success it commits and calls
	''' AcceptChanges. Any exception rolls back and is rethrown. The return value is 0.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxLicensesDataAdapter.Update
		Dim xLicenses As xLicensesDataSet.xLicensesRow

		' A Nothing argument leaves typedSet as Nothing, and the Else branch then throws
		' ArgumentException.
		Dim typedSet As xLicensesDataSet = dataSet
		Me.InitializeMembers()
		Me.xLicensesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xLicensesSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xLicenses
				For Each xLicenses In Me.xLicensesSet.xLicenses
					Me.rowxLicenses = xLicenses
					' Rows without pending changes are skipped.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxLicenses) Then
						' Must run before the state test. It sets Gx_mode, the original
						' LicenseValue and _Gxremove, and for a deleted row it replaces
						' rowxLicenses with a copy of its original data.
						ReadRowXlicenses()
						If Me.rowxLicenses.RowState = DataRowState.Added Then
							Me.InsertXlicenses()
						Else
							' Deleted rows are routed by _Gxremove because rowxLicenses may now be
							' the copy rather than the deleted row.
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXlicenses()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Runs only after Commit. Deleted rows leave the set, and added or modified rows
				' become Unchanged.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Rollback undoes every statement of this Update. AcceptChanges was not reached,
				' so the set keeps its pending changes for a retry.
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			' Disposes the DataStore before throwing, since the Try that would do so is skipped.
			Me.Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXlicenses()
		AddRowXlicenses()
	End Sub

	Private m__LicenseValueOriginal As Object

	''' <summary>
	''' Modified and deleted rows keep their Original LicenseValue for the concurrency check. An
	''' Added row has no original version, so its current value is used.
	''' </summary>
	Private Sub ReadRowXlicenses()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxLicenses.RowState)
		If Me.rowxLicenses.RowState <> DataRowState.Added Then
			Me.m__LicenseValueOriginal = Me.rowxLicenses("LicenseValue", DataRowVersion.Original)
		Else
			Me.m__LicenseValueOriginal = Me.rowxLicenses("LicenseValue")
		End If
		Me._Gxremove = (Me.rowxLicenses.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A deleted row's current values cannot be read, so later code uses a row built from
			' its original data, including LicenseKey.
			Me.rowxLicenses = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxLicenses)
		End If
	End Sub

	''' <summary>
	''' Skipped when Gx_mode is Insert. Re-reads the stored row WITH (UPDLOCK) inside the Update
	''' transaction. It throws xLicensesDataLockedException when the command reports a lock, and
	''' xLicensesDataChangedException when the row is gone or its LicenseValue differs. For example,
	''' if a row loaded with "A" now holds "B", the update is refused.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXlicenses()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [LicenseKey], [LicenseValue] FROM [xLicenses] WITH (UPDLOCK) WHERE [LicenseKey] = @LicenseKey ", False)
			' Adding parameters only to a command that has none keeps them from being added twice
			' if GetCommand hands back the same command object.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseKey", DbType.String, 50))
			End If
			cmd.SetParameter(0, Me.rowxLicenses("LicenseKey"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xLicensesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xLicenses")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__LicenseValueOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xLicensesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xLicenses")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXlicenses()
		' The order matters: the concurrency check comes first, then xLicensesUpdating, which runs
		' before the values are bound, so changes a handler makes to the row reach the INSERT.
		' xLicensesUpdated runs only after the statement succeeded.
		Me.CheckOptimisticConcurrencyXlicenses()
		Me.AfterConfirmXlicenses()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xLicenses] ([LicenseKey], [LicenseValue]) VALUES (@LicenseKey, @LicenseValue)", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseKey", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseValue", DbType.String, 250))
		End If
		cmd.SetParameter(0, Me.rowxLicenses("LicenseKey"))
		cmd.SetParameter(1, Me.rowxLicenses("LicenseValue"))
		cmd.ExecuteStmt()
		Me.OnxLicensesUpdated(New xLicensesEventArgs(Me.rowxLicenses, StatementType.Insert))
		Me.EndLevelXlicenses()
	End Sub

	Private Sub UpdateXlicenses()
		Me.CheckOptimisticConcurrencyXlicenses()
		Me.AfterConfirmXlicenses()
		' Parameters are added in the order LicenseValue, then LicenseKey, matching SetParameter
		' indexes 0 and 1 below.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xLicenses] SET [LicenseValue]=@LicenseValue  WHERE [LicenseKey] = @LicenseKey", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseValue", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxLicenses("LicenseValue"))
		cmd.SetParameter(1, Me.rowxLicenses("LicenseKey"))
		cmd.ExecuteStmt()
		Me.OnxLicensesUpdated(New xLicensesEventArgs(Me.rowxLicenses, StatementType.Update))
		Me.EndLevelXlicenses()
	End Sub

	Private Sub Delete()
		' Forcing Delete makes the concurrency check run and makes xLicensesUpdating report
		' Delete, whatever ReadRowXlicenses derived.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXlicenses()
		Me.AfterConfirmXlicenses()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xLicenses]  WHERE [LicenseKey] = @LicenseKey", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseKey", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxLicenses("LicenseKey"))
		cmd.ExecuteStmt()
		Me.OnxLicensesUpdated(New xLicensesEventArgs(Me.rowxLicenses, StatementType.Delete))
		' Acts on the row held in rowxLicenses, which for a deleted row is the copy made in
		' ReadRowXlicenses.
		Me.rowxLicenses.Delete
		sMode135 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXlicenses()
		Me.Gx_mode = sMode135
	End Sub

	Private Sub EndLevelXlicenses()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Selects by key. A maxRows of 0 or more uses TOP on the first page and a ROW_NUMBER window on
	''' later pages; a negative maxRows applies no limit. The key goes in as a parameter, and only
	''' the integer page bounds are concatenated into the SQL.
	''' </summary>
	Private Sub ScanByLicenseKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[LicenseKey] = @LicenseKey"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString135 & "  FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey]"
			Else
				' For example, startRow 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30. Under
				' default overflow checking, startRow + maxRows past Integer.MaxValue throws
				' OverflowException.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString135 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseKey] ) AS DK_PAGENUM   FROM [xLicenses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString135 & " FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey] "
		End If
		cmxLicensesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxLicensesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxLicensesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LicenseKey", DbType.String, 50))
		End If
		' Reads the key from the scratch row FillByLicenseKey prepared.
		cmxLicensesSelect4.SetParameter(0, Me.rowxLicenses("LicenseKey"))
		Me.xLicensesSelect4 = cmxLicensesSelect4.FetchData
		Me.RcdFound135 = 0
		' Loads the first result row, if any, into rowxLicenses before LoadDataXlicenses decides
		' whether to loop.
		Me.ScanLoadXlicenses()
		Me.LoadDataXlicenses(maxRows)
	End Sub

	Private Sub ScanStartXlicenses(ByVal startRow As Integer, ByVal maxRows As Integer)
		' No filter, so every row is scanned.
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString135 & "  FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString135 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseKey] ) AS DK_PAGENUM   FROM [xLicenses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString135 & " FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey] "
		End If
		cmxLicensesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xLicensesSelect4 = cmxLicensesSelect4.FetchData
		Me.RcdFound135 = 0
		Me.ScanLoadXlicenses()
		Me.LoadDataXlicenses(maxRows)
	End Sub

	Private Sub ScanNextXlicenses()
		' Advances the reader and records the result in HasMoreRows, which ScanLoadXlicenses tests
		' before copying columns.
		cmxLicensesSelect4.HasMoreRows = Me.xLicensesSelect4.Read()
		Me.RcdFound135 = 0
		Me.ScanLoadXlicenses()
	End Sub

	Private Sub ScanLoadXlicenses()
		Me.Gx_mode = StatementType.Select
		If cmxLicensesSelect4.HasMoreRows Then
			Me.RcdFound135 = 1
			' Positions 0 and 1 follow the column order of m_SelectString135.
			Me.rowxLicenses("LicenseKey") = Me.dsDefault.Db.GetString(Me.xLicensesSelect4, 0)
			Me.rowxLicenses("LicenseValue") = Me.dsDefault.Db.GetString(Me.xLicensesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXlicenses()
		Me.xLicensesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXlicenses()
		Me.OnxLicensesUpdating(New xLicensesEventArgs(Me.rowxLicenses, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXlicenses()
		Me.rowxLicenses = Me.xLicensesSet.xLicenses.NewxLicensesRow
	End Sub

	Private Sub LoadChildXlicenses(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXlicenses()
		' Saves EnforceConstraints and restores it after the BeginLoadData and EndLoadData bracket
		' around the row additions.
		Dim enforceConstraints As Boolean = Me.xLicensesSet.EnforceConstraints
		Me.xLicensesSet.xLicenses.BeginLoadData()
		ScanStartXlicenses(startRow, maxRows)
		Me.xLicensesSet.xLicenses.EndLoadData()
		Me.xLicensesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the current scratch row, makes a new one and advances the reader. It stops
	''' when the reader runs out or count reaches maxRows, and a maxRows of -1 never matches. With
	''' maxRows 2 and 5 result rows, two rows are added.
	''' </summary>
	Private Sub LoadDataXlicenses(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound135 = 0) Then
			Me.ScanLoadXlicenses()
			While (Not (Me.RcdFound135 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXlicenses()
				CreateNewRowXlicenses()
				Me.ScanNextXlicenses()
			End While
		End If
		' Makes RcdFound135 reflect whether this call added any row, since it is 1 after a maxRows
		' stop and 0 after the reader runs out.
		If count > 0 Then
			Me.RcdFound135 = 1
		End If
		Me.ScanEndXlicenses()
		' Points rowxLicenses at the table's last row instead of the unused scratch row. If
		' nothing was loaded, that may be a row that was there before the fill.
		If Me.xLicensesSet.xLicenses.Count > 0 Then
			Me.rowxLicenses = Me.xLicensesSet.xLicenses(Me.xLicensesSet.xLicenses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same load bracket as LoadChildXlicenses, but with no new scratch row, because the one
	''' FillByLicenseKey created carries the key.
	''' </summary>
	Private Sub LoadByLicenseKey(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xLicensesSet.EnforceConstraints
		Me.xLicensesSet.xLicenses.BeginLoadData()
		ScanByLicenseKey(startRow, maxRows)
		Me.xLicensesSet.xLicenses.EndLoadData()
		Me.xLicensesSet.EnforceConstraints = enforceConstraints
		If Me.xLicensesSet.xLicenses.Count > 0 Then
			Me.rowxLicenses = Me.xLicensesSet.xLicenses(Me.xLicensesSet.xLicenses.Count - 1)
		End If
	End Sub

	Private Sub AddRowXlicenses()
		Me.xLicensesSet.xLicenses.AddxLicensesRow(Me.rowxLicenses)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xLicensesUpdated As xLicensesUpdateEventHandler
	Private Sub OnxLicensesUpdated(ByVal e As xLicensesEventArgs)
		' xLicensesUpdatedEvent is the backing field Visual Basic creates for the event; it is
		' Nothing while no handler is attached.
		If Not (Me.xLicensesUpdatedEvent Is Nothing) Then
			RaiseEvent xLicensesUpdated(Me, e)
		End If
	End Sub

	Public Event xLicensesUpdating As xLicensesUpdateEventHandler
	Private Sub OnxLicensesUpdating(ByVal e As xLicensesEventArgs)
		If Not (Me.xLicensesUpdatingEvent Is Nothing) Then
			RaiseEvent xLicensesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xLicensesNotFoundException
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
		''' The serialization constructor lets this Serializable exception be rebuilt from
		''' SerializationInfo.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class xLicensesDataLockedException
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
	Public Class xLicensesDataChangedException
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
		' Disposes the DataStore from InitializeMembers. Each public operation creates a new one,
		' so the adapter can be used again afterwards.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound135 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__LicenseValueOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' Takes the transaction from the thread's named data slot when none is set, or when the
		' current one also came from the slot. The Transaction setter clears
		' daTransactionFromSlot, so the flag must be set True after the assignment.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
