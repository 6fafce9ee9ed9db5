#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Serves the xPrivileges table: it fills an xPrivilegesDataSet from full scans, pages or a single
''' PrivilegeID, and pushes added, changed and deleted rows back inside one database transaction.
''' Each public call opens its own DataStore in InitializeMembers and releases it in Cleanup. The
''' private scan and write helpers pass the current row, reader, command and found flag to one
''' another through fields, so one instance must handle only one call at a time.
''' </summary>
Public Class xPrivilegesDataAdapter
	Implements System.Data.IDataAdapter, IxPrivilegesDataAdapter

	''' <summary>
	''' Target set of the running call. InitializeMembers fills it with an empty set, and each
	''' public method then points it at the set the caller passed.
	''' </summary>
	Private xPrivilegesSet As xPrivilegesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Marks daCurrentTransaction as having been taken from the thread data slot. While it is True,
	''' Initialize fetches the slot's current value on each call.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xPrivilegesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xPrivilegesDataSet.xPrivilegesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xPrivilegesDataSet.xPrivilegesRow
		''' <summary>
		''' Handlers may replace Row on the arguments, but the adapter does not look at the
		''' arguments again after raising the event.
		''' </summary>
		Public Property Row() As xPrivilegesDataSet.xPrivilegesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xPrivilegesUpdateEventHandler(ByVal sender As Object, ByVal e As xPrivilegesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Working row shared by the helpers. Scans copy fetched values into it, and Update points it
	''' at each changed row, or at a copy of a deleted one.
	''' </summary>
	Private rowxPrivileges As xPrivilegesDataSet.xPrivilegesRow
	''' <summary>
	''' Lazily created parameter array. When its PrivilegeID value is set, the one-argument Fill
	''' loads only that privilege.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	Private ReadOnly m_SelectString137 As String = "TM1.[PrivilegeID], TM1.[PrivilegeDescription]"

	''' <summary>
	''' Set to 1 when the reader's current position produced a row and to 0 otherwise.
	''' FillByPrivilegeID returns True exactly when it is nonzero.
	''' </summary>
	Private RcdFound137 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxPrivilegesSelect1 As ReadWriteCommand
	Private xPrivilegesSelect1 As IDataReader
	''' <summary>
	''' Scan command and reader. ScanNextXprivileges writes each Read result into the command's
	''' HasMoreRows, which ScanLoadXprivileges then tests.
	''' </summary>
	Private cmxPrivilegesSelect4 As ReadWriteCommand
	Private xPrivilegesSelect4 As IDataReader

	''' <summary>
	''' Current statement type. It is Select during scans, derived from the row state in Update and
	''' set to Delete by Delete. Updating handlers receive it, and Insert skips the concurrency
	''' check.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode137 As StatementType

#End Region
#Region " Initialize "

	Private Sub InitializeMembers()
		Me.xPrivilegesSet = New xPrivilegesDataSet
		Me.Initialize()
		' A DataStore is opened for each call with the SQL Server handler and the configured
		' connection string. Its connection must not be used after Cleanup disposes it.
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
			' A transaction assigned here is kept across calls, because clearing the flag stops
			' Initialize from overwriting it with the slot value.
			Me.daTransactionFromSlot = False
		End Set
	End Property

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The value is always Passthrough, and assignments to this property have no effect.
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

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A fresh empty collection is built on every access, so nothing added to it is kept.
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Returns the DataSet's own tables as an array of length Tables.Count, without querying
		' the database for schema.
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxPrivilegesDataAdapter Interface "

	Public Overridable Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer Implements IxPrivilegesDataAdapter.Fill
		' The difference between the row counts after and before is the number of rows this call
		' added; for example, 5 rows before and 6 after returns 1.
		Dim rowsBefore As Integer = dataSet.xPrivileges.Rows.Count
		' A missing privilege raises xPrivilegesNotFoundException, whose text comes from the
		' "inex" resource and the table's display name, both formatted with the invariant culture.
		If FillByPrivilegeID(dataSet, privilegeID) = False Then
			Throw New xPrivilegesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xPrivileges")))
		End If
		Return dataSet.xPrivileges.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer Implements IxPrivilegesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xPrivileges.Rows.Count
		' A value placed on the cached parameter turns this into a fill by key. The value's text
		' is parsed as Long, so text that is not a number throws FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xPrivilegesSet = dataSet
				' Passing 0 and -1 loads the whole table, ordered by PrivilegeID.
				Me.LoadChildXprivileges(0, -1)
				' AcceptChanges resets the loaded rows to Unchanged, so they are not sent back as
				' inserts by Update.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xPrivileges.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean Implements IxPrivilegesDataAdapter.FillByPrivilegeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xPrivilegesSet = dataSet
		' A detached row is used as the holder of the key to search for. The scan fills it with
		' the fetched columns and only then adds it to the table.
		Me.rowxPrivileges = Me.xPrivilegesSet.xPrivileges.NewxPrivilegesRow
		Me.rowxPrivileges.PrivilegeID = privilegeID
		Try
			Me.LoadByPrivilegeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' Decided after Cleanup from the field that LoadByPrivilegeID left behind.
		If RcdFound137 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxPrivilegesDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet is given a merged copy of a temporary
		' typed set, and the value returned is that temporary set's row count.
		Me.xPrivilegesSet = TryCast(dataSet, xPrivilegesDataSet)
		If Not Me.xPrivilegesSet Is Nothing Then
			Return Me.Fill(Me.xPrivilegesSet)
		End If
		Me.xPrivilegesSet = New xPrivilegesDataSet
		Me.Fill(Me.xPrivilegesSet)
		dataSet.Merge(Me.xPrivilegesSet)
		Return xPrivilegesSet.xPrivileges.Rows.Count
	End Function

	Public Overridable Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPrivilegesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xPrivilegesSet = dataSet
		Try
			' For example, startRow 40 with maxRows 20 loads rows numbered 41 to 60 in PrivilegeID
			' order, while startRow 0 with maxRows 20 uses TOP 20.
			Me.LoadChildXprivileges(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxPrivilegesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the count include rows from transactions that have not committed.
		cmxPrivilegesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xPrivileges] WITH (NOLOCK) ", False)
		' The value is read immediately after FetchData without calling Read, relying on the
		' position FetchData leaves. A NULL count is returned as 0.
		Me.xPrivilegesSelect1 = Me.cmxPrivilegesSelect1.FetchData
		If Me.xPrivilegesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xPrivilegesSelect1.GetInt32(0)
		End If
		Me.xPrivilegesSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The array is built once. The same instance, together with any value set on it, is
		' examined by later Fill calls.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterPrivilegeID As DbParameter = factory.CreateParameter
			selectCommandParameterPrivilegeID.ParameterName = "PrivilegeID"
			selectCommandParameterPrivilegeID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterPrivilegeID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxPrivilegesDataAdapter.Update
		Dim xPrivileges As xPrivilegesDataSet.xPrivilegesRow

		Dim typedSet As xPrivilegesDataSet = dataSet
		Me.InitializeMembers()
		Me.xPrivilegesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xPrivilegesSet Is Nothing Then
			Try
				' Every insert, update and delete runs in one database transaction. An exception
				' rolls all of them back and is rethrown. AcceptChanges follows Commit, so after a
				' failure the rows keep their pending states.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xPrivileges
				For Each xPrivileges In Me.xPrivilegesSet.xPrivileges
					Me.rowxPrivileges = xPrivileges
					' Changed rows pass through ReadRowXprivileges, which records the mode and the
					' original description, and are then dispatched: Added rows go to insert,
					' Deleted rows to Delete, and the rest to update.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxPrivileges) Then
						ReadRowXprivileges()
						If Me.rowxPrivileges.RowState = DataRowState.Added Then
							Me.InsertXprivileges()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXprivileges()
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
			' A Nothing dataset releases the DataStore and then raises an ArgumentException with
			' the "nulldset" resource text.
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXprivileges()
		AddRowXprivileges()
	End Sub

	''' <summary>
	''' Description the row held when it was read; for a newly added row it is the current value.
	''' The concurrency check compares the database against it.
	''' </summary>
	Private m__PrivilegeDescriptionOriginal As Object

	Private Sub ReadRowXprivileges()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxPrivileges.RowState)
		If Me.rowxPrivileges.RowState <> DataRowState.Added Then
			' Taking the Original version means a user's pending edit is not compared with the
			' database, only the value loaded earlier.
			Me.m__PrivilegeDescriptionOriginal = Me.rowxPrivileges("PrivilegeDescription", DataRowVersion.Original)
		Else
			Me.m__PrivilegeDescriptionOriginal = Me.rowxPrivileges("PrivilegeDescription")
		End If
		Me._Gxremove = (Me.rowxPrivileges.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row does not expose current values, so the write steps use a copy carrying
			' its original values, including the PrivilegeID for the DELETE.
			Me.rowxPrivileges = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxPrivileges)
		End If
	End Sub

	Private Sub CheckOptimisticConcurrencyXprivileges()
		If Not Me.Gx_mode = StatementType.Insert Then
			' WITH (UPDLOCK) holds the row for the rest of the transaction, so it cannot change
			' between this check and the write that follows.
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [PrivilegeID], [PrivilegeDescription] FROM [xPrivileges] WITH (UPDLOCK) WHERE [PrivilegeID] = @PrivilegeID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxPrivileges("PrivilegeID"))
			Dim reader As IDataReader = cmd.FetchData()
			' A locked row raises DataLockedException. A vanished row, or a description that no
			' longer matches the remembered one, raises DataChangedException. Example: a
			' description read as "Admin" and changed elsewhere to "Owner" aborts the whole
			' Update.
			If cmd.Locked Then
				reader.Close()
				Throw New xPrivilegesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xPrivileges")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__PrivilegeDescriptionOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xPrivilegesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xPrivileges")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXprivileges()
		Me.CheckOptimisticConcurrencyXprivileges()
		Me.AfterConfirmXprivileges()
		' SCOPE_IDENTITY returns the generated key as a decimal. It is converted to Long and
		' stored in the row in place of the temporary negative key.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xPrivileges] ([PrivilegeDescription]) VALUES (@PrivilegeDescription); SELECT SCOPE_IDENTITY()", False)
		' Parameters are added only when the command has none yet. SetParameter works by position,
		' so index 0 is @PrivilegeDescription, with a length of 250.
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeDescription", DbType.String, 250))
		End If
		cmd.SetParameter(0, Me.rowxPrivileges("PrivilegeDescription"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxPrivileges.PrivilegeID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		' Updated follows the successful INSERT. Updating was already raised before it by
		' AfterConfirmXprivileges.
		Me.OnxPrivilegesUpdated(New xPrivilegesEventArgs(Me.rowxPrivileges, StatementType.Insert))
		Me.EndLevelXprivileges()
	End Sub

	Private Sub UpdateXprivileges()
		Me.CheckOptimisticConcurrencyXprivileges()
		Me.AfterConfirmXprivileges()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xPrivileges] SET [PrivilegeDescription]=@PrivilegeDescription  WHERE [PrivilegeID] = @PrivilegeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeDescription", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		End If
		' Positions match the order of adding: 0 is the new description and 1 is the PrivilegeID
		' in the WHERE clause.
		cmd.SetParameter(0, Me.rowxPrivileges("PrivilegeDescription"))
		cmd.SetParameter(1, Me.rowxPrivileges("PrivilegeID"))
		cmd.ExecuteStmt()
		Me.OnxPrivilegesUpdated(New xPrivilegesEventArgs(Me.rowxPrivileges, StatementType.Update))
		Me.EndLevelXprivileges()
	End Sub

	Private Sub Delete()
		' Setting Delete here makes the concurrency check run and makes Updating handlers receive
		' Delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXprivileges()
		Me.AfterConfirmXprivileges()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xPrivileges]  WHERE [PrivilegeID] = @PrivilegeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		End If
		' ForeignKeyError is added to the command's error mask, and the ForeignKeyError flag is
		' checked after the statement. When that flag is set, CheckDeleteErrorsXprivileges looks
		' for the referencing row.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowxPrivileges("PrivilegeID"))
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckDeleteErrorsXprivileges()
		End If
		Me.OnxPrivilegesUpdated(New xPrivilegesEventArgs(Me.rowxPrivileges, StatementType.Delete))
		' The copy produced by ReadRowXprivileges is deleted here, not the row the Update loop is
		' enumerating.
		Me.rowxPrivileges.Delete
		' The mode is saved, forced to Delete for EndLevelXprivileges, and then put back.
		sMode137 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXprivileges()
		Me.Gx_mode = sMode137
	End Sub

	Private Sub CheckDeleteErrorsXprivileges()
		' Looks for any xUsers row still pointing at this privilege. One match raises
		' xUsersInvalidDeleteException, formatted from the "del" resource with "xUsers". With no
		' match, the method returns and Delete continues with the Updated event.
		Dim cmxUsers As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID ", False)
		If cmxUsers.IDbCommand.Parameters.Count = 0 Then
			cmxUsers.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		End If
		cmxUsers.SetParameter(0, Me.rowxPrivileges("PrivilegeID"))
		Dim xUsersReader As IDataReader = cmxUsers.FetchData()
		If cmxUsers.HasMoreRows Then
			xUsersReader.Close()
			Throw New xUsersInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xUsers"))
		End If
		xUsersReader.Close()

	End Sub

	Private Sub EndLevelXprivileges()
		Me.IsModified = 0
	End Sub

	Private Sub ScanByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[PrivilegeID] = @PrivilegeID"
		' A negative maxRows returns every matching row. startRow 0 uses TOP maxRows. Otherwise a
		' ROW_NUMBER window from startRow + 1 to startRow + maxRows is used. The numbers are
		' placed in the SQL as integer text.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString137 & "  FROM [xPrivileges] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PrivilegeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString137 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PrivilegeID] ) AS DK_PAGENUM   FROM [xPrivileges] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString137 & " FROM [xPrivileges] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PrivilegeID] "
		End If
		cmxPrivilegesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxPrivilegesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxPrivilegesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
		End If
		' The search key comes from rowxPrivileges, whose PrivilegeID FillByPrivilegeID assigned.
		cmxPrivilegesSelect4.SetParameter(0, Me.rowxPrivileges("PrivilegeID"))
		Me.xPrivilegesSelect4 = cmxPrivilegesSelect4.FetchData
		' Cleared so that only the first fetched position decides the flag.
		Me.RcdFound137 = 0
		Me.ScanLoadXprivileges()
		Me.LoadDataXprivileges(maxRows)
	End Sub

	Private Sub ScanStartXprivileges(ByVal startRow As Integer, ByVal maxRows As Integer)
		' With no WHERE clause the same query shapes span the whole table, so no parameter is
		' added.
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString137 & "  FROM [xPrivileges] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PrivilegeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString137 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PrivilegeID] ) AS DK_PAGENUM   FROM [xPrivileges] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString137 & " FROM [xPrivileges] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PrivilegeID] "
		End If
		cmxPrivilegesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xPrivilegesSelect4 = cmxPrivilegesSelect4.FetchData
		Me.RcdFound137 = 0
		Me.ScanLoadXprivileges()
		Me.LoadDataXprivileges(maxRows)
	End Sub

	Private Sub ScanNextXprivileges()
		' The flag is reset before loading the new position, so it stays 0 once Read returns
		' False, which ends the load loop.
		cmxPrivilegesSelect4.HasMoreRows = Me.xPrivilegesSelect4.Read()
		Me.RcdFound137 = 0
		Me.ScanLoadXprivileges()
	End Sub

	''' <summary>
	''' When the reader holds a row, its PrivilegeID and PrivilegeDescription are copied into the
	''' working row and the flag becomes 1. Otherwise both the row and the flag are left unchanged.
	''' </summary>
	Private Sub ScanLoadXprivileges()
		Me.Gx_mode = StatementType.Select
		If cmxPrivilegesSelect4.HasMoreRows Then
			Me.RcdFound137 = 1
			Me.rowxPrivileges("PrivilegeID") = Me.dsDefault.Db.GetInt64(Me.xPrivilegesSelect4, 0)
			Me.rowxPrivileges("PrivilegeDescription") = Me.dsDefault.Db.GetString(Me.xPrivilegesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXprivileges()
		Me.xPrivilegesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXprivileges()
		Me.OnxPrivilegesUpdating(New xPrivilegesEventArgs(Me.rowxPrivileges, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXprivileges()
		Me.rowxPrivileges = Me.xPrivilegesSet.xPrivileges.NewxPrivilegesRow
	End Sub

	Private Sub LoadChildXprivileges(ByVal startRow As Integer, ByVal maxRows As Integer)
		' The scan writes into rowxPrivileges, so a row must exist before it starts.
		CreateNewRowXprivileges()
		' The DataSet's EnforceConstraints is remembered and restored around the load, so the load
		' does not change the setting.
		Dim enforceConstraints As Boolean = Me.xPrivilegesSet.EnforceConstraints
		' BeginLoadData pauses notifications, index upkeep and constraint checks during the load.
		' EndLoadData restores them and validates the new rows.
		Me.xPrivilegesSet.xPrivileges.BeginLoadData()
		ScanStartXprivileges(startRow, maxRows)
		Me.xPrivilegesSet.xPrivileges.EndLoadData()
		Me.xPrivilegesSet.EnforceConstraints = enforceConstraints
	End Sub

	Private Sub LoadDataXprivileges(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound137 = 0) Then
			Me.ScanLoadXprivileges()
			' A maxRows of -1 is never reached by count, so all rows are read; 20 stops after 20.
			' Each pass adds the filled row, creates the next empty one and advances the reader.
			' The final empty row stays out of the table.
			While (Not (Me.RcdFound137 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXprivileges()
				CreateNewRowXprivileges()
				Me.ScanNextXprivileges()
			End While
		End If
		' The exhausted reader leaves the flag at 0, so it is restored to 1 when any row was
		' loaded. FillByPrivilegeID's result depends on this.
		If count > 0 Then
			Me.RcdFound137 = 1
		End If
		Me.ScanEndXprivileges()
		' The working row ends up as the table's last row, if there is one.
		If Me.xPrivilegesSet.xPrivileges.Count > 0 Then
			Me.rowxPrivileges = Me.xPrivilegesSet.xPrivileges(Me.xPrivilegesSet.xPrivileges.Count - 1)
		End If
	End Sub

	Private Sub LoadByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xPrivilegesSet.EnforceConstraints
		Me.xPrivilegesSet.xPrivileges.BeginLoadData()
		ScanByPrivilegeID(startRow, maxRows)
		Me.xPrivilegesSet.xPrivileges.EndLoadData()
		Me.xPrivilegesSet.EnforceConstraints = enforceConstraints
		If Me.xPrivilegesSet.xPrivileges.Count > 0 Then
			Me.rowxPrivileges = Me.xPrivilegesSet.xPrivileges(Me.xPrivilegesSet.xPrivileges.Count - 1)
		End If
	End Sub

	Private Sub AddRowXprivileges()
		Me.xPrivilegesSet.xPrivileges.AddxPrivilegesRow(Me.rowxPrivileges)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xPrivilegesUpdated As xPrivilegesUpdateEventHandler
	Private Sub OnxPrivilegesUpdated(ByVal e As xPrivilegesEventArgs)
		' The event is raised only if a handler is attached.
		If Not (Me.xPrivilegesUpdatedEvent Is Nothing) Then
			RaiseEvent xPrivilegesUpdated(Me, e)
		End If
	End Sub

	Public Event xPrivilegesUpdating As xPrivilegesUpdateEventHandler
	Private Sub OnxPrivilegesUpdating(ByVal e As xPrivilegesEventArgs)
		If Not (Me.xPrivilegesUpdatingEvent Is Nothing) Then
			RaiseEvent xPrivilegesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xPrivilegesNotFoundException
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
	Public Class xPrivilegesDataLockedException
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
	Public Class xPrivilegesDataChangedException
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


	''' <summary>
	''' Raised by CheckDeleteErrorsXprivileges when an xUsers row still references the privilege
	''' being deleted.
	''' </summary>
	<Serializable()> _
	Public Class xUsersInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
		''' This constructor lets a serialized instance of the exception be rebuilt.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

#End Region
#Region " Base Class Methods "

	Protected Sub Cleanup()
		' Releases the DataStore of the current call. Every public method reaches this from a
		' Finally block or just before throwing.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Display names of tables used in error messages are read from the executing assembly's
		' "Tables" resources.
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound137 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__PrivilegeDescriptionOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
