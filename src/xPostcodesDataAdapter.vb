#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads the xPostcodes table into an xPostcodesDataSet by full scan, by key or by page, and writes
''' the set's changed rows back in one database transaction. Each public operation builds a fresh
''' DataStore through InitializeMembers and disposes it in Cleanup. The scan helpers pass the
''' current row, reader, command and found flag to each other through instance fields, so calls on
''' one instance must not overlap.
''' </summary>
Public Class xPostcodesDataAdapter
	Implements System.Data.IDataAdapter, IxPostcodesDataAdapter

	''' <summary>
	''' Dataset that the running operation reads into or writes from. InitializeMembers puts a
	''' throwaway set here, and each public method then replaces it with the caller's set.
	''' </summary>
	Private xPostcodesSet As xPostcodesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot rather than given
	''' through the Transaction setter. Initialize uses this flag to decide whether to read the slot
	''' again on the next call.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xPostcodesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xPostcodesDataSet.xPostcodesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xPostcodesDataSet.xPostcodesRow
		''' <summary>
		''' The row property is writable, so a handler can replace the row held by the arguments.
		''' The adapter does not read the arguments back after raising an event.
		''' </summary>
		Public Property Row() As xPostcodesDataSet.xPostcodesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xPostcodesUpdateEventHandler(ByVal sender As Object, ByVal e As xPostcodesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Row being filled during a scan or written during Update. ScanLoadXpostcodes copies reader
	''' values into it, and the load loop adds it to the table and then replaces it with a fresh
	''' detached row.
	''' </summary>
	Private rowxPostcodes As xPostcodesDataSet.xPostcodesRow
	''' <summary>
	''' Created by GetFillParameters. Once a caller gives its first element a value, the
	''' one-argument Fill loads only that PostcodeID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	Private ReadOnly m_SelectString136 As String = "TM1.[PostcodeID], TM1.[PostcodeNumber]"

	''' <summary>
	''' Found flag. It is 1 when the reader's current position produced a row and 0 otherwise, and
	''' FillByPostcodeID turns it into its Boolean result.
	''' </summary>
	Private RcdFound136 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxPostcodesSelect1 As ReadWriteCommand
	Private xPostcodesSelect1 As IDataReader
	''' <summary>
	''' Command and reader of the scan queries. ScanNextXpostcodes stores each Read result in the
	''' command's HasMoreRows, and ScanLoadXpostcodes tests that value.
	''' </summary>
	Private cmxPostcodesSelect4 As ReadWriteCommand
	Private xPostcodesSelect4 As IDataReader

	''' <summary>
	''' Statement type of the current step. It is Select while scanning, taken from the row state
	''' during Update, and forced to Delete in Delete. It is reported to Updating handlers and
	''' decides whether the concurrency check runs.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode136 As StatementType

#End Region
#Region " Initialize "

	Private Sub InitializeMembers()
		Me.xPostcodesSet = New xPostcodesDataSet
		Me.Initialize()
		' A new DataStore is created for each operation, using the SQL Server handler and the
		' configured connection string. Cleanup disposes it, so connDefault taken from it is good
		' only until the operation's Finally block.
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			' An explicitly assigned transaction clears daTransactionFromSlot, so Initialize keeps
			' it across calls instead of replacing it from the thread slot.
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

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

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new, empty collection is returned on every read, so mappings added to it are not
			' kept.
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' No schema is read from the database. The dataset's current tables are copied into an
		' array sized Tables.Count and returned.
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxPostcodesDataAdapter Interface "

	Public Overridable Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer Implements IxPostcodesDataAdapter.Fill
		' Counting rows before and after yields the number added by this call; for example, 3 rows
		' before and 4 after returns 1.
		Dim rowsBefore As Integer = dataSet.xPostcodes.Rows.Count
		' A False result means the key scan found no row. It becomes xPostcodesNotFoundException,
		' whose message is formatted from the "inex" resource and the table's display name.
		If FillByPostcodeID(dataSet, postcodeID) = False Then
			Throw New xPostcodesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xPostcodes")))
		End If
		Return dataSet.xPostcodes.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer Implements IxPostcodesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xPostcodes.Rows.Count
		' When a caller has set the value of the parameter from GetFillParameters, this call
		' becomes a fill by that key. The value is turned into text and parsed as Long, so a
		' non-numeric value throws FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xPostcodesSet = dataSet
				' startRow 0 with maxRows -1 selects every row, ordered by PostcodeID.
				Me.LoadChildXpostcodes(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
				' them as inserts.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xPostcodes.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean Implements IxPostcodesDataAdapter.FillByPostcodeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xPostcodesSet = dataSet
		' This row is not added to the table here. It only carries the PostcodeID used as the
		' query parameter; the scan then overwrites it with the fetched values and adds it to the
		' table.
		Me.rowxPostcodes = Me.xPostcodesSet.xPostcodes.NewxPostcodesRow
		Me.rowxPostcodes.PostcodeID = postcodeID
		Try
			Me.LoadByPostcodeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' The found flag is read after Cleanup. It still holds the outcome because it is a field
		' set during LoadByPostcodeID.
		If RcdFound136 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxPostcodesDataAdapter.Fill
		' A typed set is filled in place. Any other DataSet receives a merge of a temporary typed
		' set, and the return value is that temporary set's row count.
		Me.xPostcodesSet = TryCast(dataSet, xPostcodesDataSet)
		If Not Me.xPostcodesSet Is Nothing Then
			Return Me.Fill(Me.xPostcodesSet)
		End If
		Me.xPostcodesSet = New xPostcodesDataSet
		Me.Fill(Me.xPostcodesSet)
		dataSet.Merge(Me.xPostcodesSet)
		Return xPostcodesSet.xPostcodes.Rows.Count
	End Function

	Public Overridable Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPostcodesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xPostcodesSet = dataSet
		Try
			' With startRow 20 and maxRows 10, the scan selects rows numbered 21 to 30 in
			' PostcodeID order. With startRow 0, it uses TOP 10 instead.
			Me.LoadChildXpostcodes(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxPostcodesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' The count is read WITH (NOLOCK), so it can include rows from transactions that have not
		' committed.
		cmxPostcodesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xPostcodes] WITH (NOLOCK) ", False)
		' The first column is read straight after FetchData without a Read call, so the reader's
		' position is whatever FetchData leaves. A NULL result is reported as 0.
		Me.xPostcodesSelect1 = Me.cmxPostcodesSelect1.FetchData
		If Me.xPostcodesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xPostcodesSelect1.GetInt32(0)
		End If
		Me.xPostcodesSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The parameter array is built once and cached. Later Fill calls consult this same array,
		' including any value a caller has set on it.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterPostcodeID As DbParameter = factory.CreateParameter
			selectCommandParameterPostcodeID.ParameterName = "PostcodeID"
			selectCommandParameterPostcodeID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterPostcodeID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxPostcodesDataAdapter.Update
		Dim xPostcodes As xPostcodesDataSet.xPostcodesRow

		Dim typedSet As xPostcodesDataSet = dataSet
		Me.InitializeMembers()
		Me.xPostcodesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xPostcodesSet Is Nothing Then
			Try
				' All writes of this call share one database transaction. Any exception rolls
				' everything back and is rethrown. AcceptChanges runs only after Commit, so on
				' failure the rows keep their Added, Modified or Deleted states for another
				' attempt.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xPostcodes
				For Each xPostcodes In Me.xPostcodesSet.xPostcodes
					Me.rowxPostcodes = xPostcodes
					' Rows that IsRowChanged reports as unchanged are skipped. Each changed row
					' first goes through ReadRowXpostcodes, which sets the mode and the remembered
					' original value, and is then routed by state: Added rows are inserted,
					' Deleted rows are deleted, and other rows are updated.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxPostcodes) Then
						ReadRowXpostcodes()
						If Me.rowxPostcodes.RowState = DataRowState.Added Then
							Me.InsertXpostcodes()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXpostcodes()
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
			' When the dataset is Nothing, the DataStore is disposed first and then an
			' ArgumentException with the "nulldset" resource text is raised.
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXpostcodes()
		AddRowXpostcodes()
	End Sub

	''' <summary>
	''' PostcodeNumber as it stood when the row was loaded; for an added row it is the current
	''' value. The concurrency check compares it with the stored value.
	''' </summary>
	Private m__PostcodeNumberOriginal As Object

	Private Sub ReadRowXpostcodes()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxPostcodes.RowState)
		If Me.rowxPostcodes.RowState <> DataRowState.Added Then
			' The Original version is used, so the check compares the database against what was
			' read earlier and not against the user's edit.
			Me.m__PostcodeNumberOriginal = Me.rowxPostcodes("PostcodeNumber", DataRowVersion.Original)
		Else
			Me.m__PostcodeNumberOriginal = Me.rowxPostcodes("PostcodeNumber")
		End If
		Me._Gxremove = (Me.rowxPostcodes.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row's current values cannot be read. Later steps therefore work on a copy
			' that holds its original values, including the PostcodeID the DELETE uses.
			Me.rowxPostcodes = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxPostcodes)
		End If
	End Sub

	Private Sub CheckOptimisticConcurrencyXpostcodes()
		If Not Me.Gx_mode = StatementType.Insert Then
			' UPDLOCK keeps an update lock on the row until the transaction ends, so the value
			' checked here cannot change before the write that follows.
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [PostcodeID], [PostcodeNumber] FROM [xPostcodes] WITH (UPDLOCK) WHERE [PostcodeID] = @PostcodeID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxPostcodes("PostcodeID"))
			Dim reader As IDataReader = cmd.FetchData()
			' Outcomes: a lock gives DataLockedException; a missing row, or a PostcodeNumber that
			' differs from the remembered original, gives DataChangedException. Example: a row
			' loaded as "2000" and saved by someone else as "2010" makes this Update throw, and
			' the whole batch rolls back.
			If cmd.Locked Then
				reader.Close()
				Throw New xPostcodesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xPostcodes")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__PostcodeNumberOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xPostcodesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xPostcodes")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXpostcodes()
		Me.CheckOptimisticConcurrencyXpostcodes()
		Me.AfterConfirmXpostcodes()
		' The batch returns the new identity through SCOPE_IDENTITY as a decimal. It is converted
		' to Long and written into the row, replacing the negative temporary key given by the
		' dataset.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xPostcodes] ([PostcodeNumber]) VALUES (@PostcodeNumber); SELECT SCOPE_IDENTITY()", False)
		' Parameters are added only when the command has none, so a command that already carries
		' them is reused unchanged. SetParameter addresses them by position: index 0 is
		' @PostcodeNumber, sized 50.
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeNumber", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxPostcodes("PostcodeNumber"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxPostcodes.PostcodeID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		' Updating is raised before the statement through AfterConfirmXpostcodes. Updated is
		' raised after the statement succeeds, with the row that now holds the database key.
		Me.OnxPostcodesUpdated(New xPostcodesEventArgs(Me.rowxPostcodes, StatementType.Insert))
		Me.EndLevelXpostcodes()
	End Sub

	Private Sub UpdateXpostcodes()
		Me.CheckOptimisticConcurrencyXpostcodes()
		Me.AfterConfirmXpostcodes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xPostcodes] SET [PostcodeNumber]=@PostcodeNumber  WHERE [PostcodeID] = @PostcodeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeNumber", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
		End If
		' Positions follow the order in which the parameters were added: 0 is the new
		' PostcodeNumber and 1 is the key in the WHERE clause.
		cmd.SetParameter(0, Me.rowxPostcodes("PostcodeNumber"))
		cmd.SetParameter(1, Me.rowxPostcodes("PostcodeID"))
		cmd.ExecuteStmt()
		Me.OnxPostcodesUpdated(New xPostcodesEventArgs(Me.rowxPostcodes, StatementType.Update))
		Me.EndLevelXpostcodes()
	End Sub

	Private Sub Delete()
		' Delete is forced so the concurrency check runs and Updating handlers see Delete,
		' whatever FromRowState produced.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXpostcodes()
		Me.AfterConfirmXpostcodes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xPostcodes]  WHERE [PostcodeID] = @PostcodeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxPostcodes("PostcodeID"))
		cmd.ExecuteStmt()
		Me.OnxPostcodesUpdated(New xPostcodesEventArgs(Me.rowxPostcodes, StatementType.Delete))
		' This deletes the copy made by ReadRowXpostcodes, not the row being enumerated in the
		' table.
		Me.rowxPostcodes.Delete
		' The mode is saved, set to Delete for EndLevelXpostcodes, and then restored.
		sMode136 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXpostcodes()
		Me.Gx_mode = sMode136
	End Sub

	Private Sub EndLevelXpostcodes()
		Me.IsModified = 0
	End Sub

	Private Sub ScanByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[PostcodeID] = @PostcodeID"
		' Three query shapes. A negative maxRows selects every matching row. startRow 0 uses TOP
		' maxRows. Any other startRow uses a ROW_NUMBER window from startRow + 1 to startRow +
		' maxRows. The numbers are inserted into the SQL as integer text.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString136 & "  FROM [xPostcodes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PostcodeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString136 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PostcodeID] ) AS DK_PAGENUM   FROM [xPostcodes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString136 & " FROM [xPostcodes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PostcodeID] "
		End If
		cmxPostcodesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxPostcodesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxPostcodesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
		End If
		' The key comes from rowxPostcodes, whose PostcodeID FillByPostcodeID set before the scan.
		cmxPostcodesSelect4.SetParameter(0, Me.rowxPostcodes("PostcodeID"))
		Me.xPostcodesSelect4 = cmxPostcodesSelect4.FetchData
		' The flag is cleared so that the following ScanLoadXpostcodes alone decides whether the
		' first position produced a row.
		Me.RcdFound136 = 0
		Me.ScanLoadXpostcodes()
		Me.LoadDataXpostcodes(maxRows)
	End Sub

	Private Sub ScanStartXpostcodes(ByVal startRow As Integer, ByVal maxRows As Integer)
		' An empty WHERE string makes the same three query shapes cover the whole table, so this
		' command takes no parameter.
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString136 & "  FROM [xPostcodes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PostcodeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString136 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PostcodeID] ) AS DK_PAGENUM   FROM [xPostcodes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString136 & " FROM [xPostcodes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PostcodeID] "
		End If
		cmxPostcodesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xPostcodesSelect4 = cmxPostcodesSelect4.FetchData
		Me.RcdFound136 = 0
		Me.ScanLoadXpostcodes()
		Me.LoadDataXpostcodes(maxRows)
	End Sub

	Private Sub ScanNextXpostcodes()
		' The found flag is reset before the new position is loaded, so once Read returns False it
		' stays 0 and ends the load loop.
		cmxPostcodesSelect4.HasMoreRows = Me.xPostcodesSelect4.Read()
		Me.RcdFound136 = 0
		Me.ScanLoadXpostcodes()
	End Sub

	''' <summary>
	''' When the reader is on a row, its PostcodeID and PostcodeNumber are copied into the current
	''' row and the flag is set to 1. Otherwise the row and the flag are left as they were.
	''' </summary>
	Private Sub ScanLoadXpostcodes()
		Me.Gx_mode = StatementType.Select
		If cmxPostcodesSelect4.HasMoreRows Then
			Me.RcdFound136 = 1
			Me.rowxPostcodes("PostcodeID") = Me.dsDefault.Db.GetInt64(Me.xPostcodesSelect4, 0)
			Me.rowxPostcodes("PostcodeNumber") = Me.dsDefault.Db.GetString(Me.xPostcodesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXpostcodes()
		Me.xPostcodesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXpostcodes()
		Me.OnxPostcodesUpdating(New xPostcodesEventArgs(Me.rowxPostcodes, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXpostcodes()
		Me.rowxPostcodes = Me.xPostcodesSet.xPostcodes.NewxPostcodesRow
	End Sub

	Private Sub LoadChildXpostcodes(ByVal startRow As Integer, ByVal maxRows As Integer)
		' The first target row must exist before the scan, because ScanLoadXpostcodes writes
		' fetched values into it.
		CreateNewRowXpostcodes()
		' EnforceConstraints is captured before the load and written back after EndLoadData, so
		' the dataset is left with the setting it had.
		Dim enforceConstraints As Boolean = Me.xPostcodesSet.EnforceConstraints
		' BeginLoadData suspends notifications, index maintenance and constraints while rows are
		' added. EndLoadData turns them back on and checks the loaded rows.
		Me.xPostcodesSet.xPostcodes.BeginLoadData()
		ScanStartXpostcodes(startRow, maxRows)
		Me.xPostcodesSet.xPostcodes.EndLoadData()
		Me.xPostcodesSet.EnforceConstraints = enforceConstraints
	End Sub

	Private Sub LoadDataXpostcodes(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound136 = 0) Then
			Me.ScanLoadXpostcodes()
			' With maxRows -1, count never equals it, so the loop runs until the reader ends; with
			' maxRows 10, it stops after 10 rows. Each pass adds the filled row, starts a fresh
			' one and advances. The last fresh row is never added.
			While (Not (Me.RcdFound136 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXpostcodes()
				CreateNewRowXpostcodes()
				Me.ScanNextXpostcodes()
			End While
		End If
		' When the reader runs out, ScanLoadXpostcodes leaves the flag at 0. It is set back to 1
		' whenever rows were loaded, because FillByPostcodeID reports its result from this flag.
		If count > 0 Then
			Me.RcdFound136 = 1
		End If
		Me.ScanEndXpostcodes()
		' Afterwards the current row points at the table's last row, if there is one.
		If Me.xPostcodesSet.xPostcodes.Count > 0 Then
			Me.rowxPostcodes = Me.xPostcodesSet.xPostcodes(Me.xPostcodesSet.xPostcodes.Count - 1)
		End If
	End Sub

	Private Sub LoadByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xPostcodesSet.EnforceConstraints
		Me.xPostcodesSet.xPostcodes.BeginLoadData()
		ScanByPostcodeID(startRow, maxRows)
		Me.xPostcodesSet.xPostcodes.EndLoadData()
		Me.xPostcodesSet.EnforceConstraints = enforceConstraints
		If Me.xPostcodesSet.xPostcodes.Count > 0 Then
			Me.rowxPostcodes = Me.xPostcodesSet.xPostcodes(Me.xPostcodesSet.xPostcodes.Count - 1)
		End If
	End Sub

	Private Sub AddRowXpostcodes()
		Me.xPostcodesSet.xPostcodes.AddxPostcodesRow(Me.rowxPostcodes)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xPostcodesUpdated As xPostcodesUpdateEventHandler
	Private Sub OnxPostcodesUpdated(ByVal e As xPostcodesEventArgs)
		' Each event is raised only when at least one handler is attached.
		If Not (Me.xPostcodesUpdatedEvent Is Nothing) Then
			RaiseEvent xPostcodesUpdated(Me, e)
		End If
	End Sub

	Public Event xPostcodesUpdating As xPostcodesUpdateEventHandler
	Private Sub OnxPostcodesUpdating(ByVal e As xPostcodesEventArgs)
		If Not (Me.xPostcodesUpdatingEvent Is Nothing) Then
			RaiseEvent xPostcodesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Subclass specific to this table. The protected constructor that takes SerializationInfo lets
	''' a serialized instance be rebuilt.
	''' </summary>
	<Serializable()> _
	Public Class xPostcodesNotFoundException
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
	Public Class xPostcodesDataLockedException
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
	Public Class xPostcodesDataChangedException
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
		' Disposes the DataStore created by InitializeMembers. Every public operation reaches this
		' in a Finally block or just before it throws.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Table display names used in messages come from the executing assembly's "Tables"
		' resources.
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound136 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__PostcodeNumberOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
