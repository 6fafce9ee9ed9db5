#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads xStates rows into an xStatesDataSet and writes changes back. Each database operation first
''' calls InitializeMembers, which creates a new DataStore, then takes a connection, does its work
''' and calls Cleanup to dispose the store.
''' </summary>
Public Class xStatesDataAdapter
	Implements System.Data.IDataAdapter, IxStatesDataAdapter

	Private xStatesSet As xStatesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot; Initialize then
	''' reloads it on every call, while a value set explicitly through Transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xStatesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xStatesDataSet.xStatesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xStatesDataSet.xStatesRow
		Public Property Row() As xStatesDataSet.xStatesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xStatesUpdateEventHandler(ByVal sender As Object, ByVal e As xStatesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' The current row, shared by the scan, load and write methods; each step reads or replaces it,
	''' so their call order matters.
	''' </summary>
	Private rowxStates As xStatesDataSet.xStatesRow
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order matches the ordinals 0 and 1 that ScanLoadXstates reads.
	''' </summary>
	Private ReadOnly m_SelectString139 As String = "TM1.[StateID], TM1.[StateName]"

	''' <summary>
	''' Set to 1 while a reader row has been loaded and 0 once the reader is exhausted;
	''' FillByStateID turns it into its result.
	''' </summary>
	Private RcdFound139 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxStatesSelect1 As ReadWriteCommand
	Private xStatesSelect1 As IDataReader
	Private cmxStatesSelect4 As ReadWriteCommand
	Private xStatesSelect4 As IDataReader

	Private Gx_mode As StatementType
	Private sMode139 As StatementType

#End Region
#Region " Initialize "

	Private Sub InitializeMembers()
		Me.xStatesSet = New xStatesDataSet
		Me.Initialize()
		' Initialize runs first and settles Transaction from the thread slot; the store created
		' here is disposed by Cleanup.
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
			' Clearing the flag keeps this transaction, so Initialize does not replace it with the
			' thread-slot value.
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The setter discards its value, and the getter always returns Passthrough.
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

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Returns the tables already in dataSet without querying, and schemaType is not used; for
		' a dataset with no tables the bound is -1, giving an empty array.
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxStatesDataAdapter Interface "

	Public Overridable Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer Implements IxStatesDataAdapter.Fill
		' The result is the growth of the table, for example 3 rows before and 4 after returns 1.
		Dim rowsBefore As Integer = dataSet.xStates.Rows.Count
		If FillByStateID(dataSet, stateID) = False Then
			Throw New xStatesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xStates")))
		End If
		Return dataSet.xStates.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xStatesDataSet) As Integer Implements IxStatesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xStates.Rows.Count
		' Once GetFillParameters has been called and its StateID value set, a whole-table fill
		' becomes a single-key fill; the value is parsed through ToString, so 42 and "42" both
		' load key 42.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xStatesSet = dataSet
				' A start of 0 and maxRows of -1 select every row with no TOP or paging clause.
				Me.LoadChildXstates(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xStates.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean Implements IxStatesDataAdapter.FillByStateID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xStatesSet = dataSet
		' A detached row that only carries the key; ScanByStateID reads its StateID for the
		' @StateID parameter.
		Me.rowxStates = Me.xStatesSet.xStates.NewxStatesRow
		Me.rowxStates.StateID = stateID
		Try
			Me.LoadByStateID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' LoadDataXstates sets RcdFound139 to 1 when it loaded at least one row, so True means the
		' key exists.
		If RcdFound139 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxStatesDataAdapter.Fill
		' A typed dataset is filled directly; any other dataset gets a fresh typed set that is
		' filled and then merged in, and the result is that set's row count.
		Me.xStatesSet = TryCast(dataSet, xStatesDataSet)
		If Not Me.xStatesSet Is Nothing Then
			Return Me.Fill(Me.xStatesSet)
		End If
		Me.xStatesSet = New xStatesDataSet
		Me.Fill(Me.xStatesSet)
		dataSet.Merge(Me.xStatesSet)
		Return xStatesSet.xStates.Rows.Count
	End Function

	''' <summary>
	''' startRow is a zero-based offset and maxRows the page size, as used by ScanStartXstates.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xStatesSet = dataSet
		Try
			Me.LoadChildXstates(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxStatesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Column 0 is read straight after FetchData, as ScanLoadXstates also does right after
		' FetchData; a NULL result is returned as 0.
		cmxStatesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xStates] WITH (NOLOCK) ", False)
		Me.xStatesSelect1 = Me.cmxStatesSelect1.FetchData
		If Me.xStatesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xStatesSelect1.GetInt32(0)
		End If
		Me.xStatesSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The single StateID parameter is created once and cached; setting its Value makes
		' Fill(dataSet) load only that state.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterStateID As DbParameter = factory.CreateParameter
			selectCommandParameterStateID.ParameterName = "StateID"
			selectCommandParameterStateID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterStateID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxStatesDataAdapter.Update
		Dim xStates As xStatesDataSet.xStatesRow

		' A Nothing dataSet passes this conversion and reaches the ArgumentException branch below.
		Dim typedSet As xStatesDataSet = dataSet
		Me.InitializeMembers()
		Me.xStatesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xStatesSet Is Nothing Then
			Try
				' All inserts, updates and deletes run in one transaction: any exception rolls it
				' back and is rethrown, so either every changed row is written or none is.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xStates
				For Each xStates In Me.xStatesSet.xStates
					Me.rowxStates = xStates
					' Rows the helper reports as unchanged are skipped; for the rest
					' ReadRowXstates sets the mode, the original StateName and the delete flag
					' before dispatch.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxStates) Then
						ReadRowXstates()
						If Me.rowxStates.RowState = DataRowState.Added Then
							Me.InsertXstates()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXstates()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' AcceptChanges runs only after Commit, so after a failure the row states are left
				' as they were.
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

	Private Sub LoadRowXstates()
		AddRowXstates()
	End Sub

	Private m__StateNameOriginal As Object

	''' <summary>
	''' Captures what the concurrency check needs: the original StateName for existing rows and the
	''' current value for added rows, which have no original version.
	''' </summary>
	Private Sub ReadRowXstates()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxStates.RowState)
		If Me.rowxStates.RowState <> DataRowState.Added Then
			Me.m__StateNameOriginal = Me.rowxStates("StateName", DataRowVersion.Original)
		Else
			Me.m__StateNameOriginal = Me.rowxStates("StateName")
		End If
		Me._Gxremove = (Me.rowxStates.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' The values of a deleted row can only be read through its original version, so that
			' version is cloned into rowxStates for the delete.
			Me.rowxStates = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxStates)
		End If
	End Sub

	''' <summary>
	''' For updates and deletes, re-reads the row with UPDLOCK inside the transaction, so it stays
	''' locked until commit, and compares it with the original StateName. For example, original
	''' "Ohio" against a stored "OH", or a row that no longer exists, raises
	''' xStatesDataChangedException.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXstates()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [StateID], [StateName] FROM [xStates] WITH (UPDLOCK) WHERE [StateID] = @StateID ", False)
			' The parameter is added only when the command has none, so the command carries
			' exactly one @StateID however often it is fetched.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxStates("StateID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xStatesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xStates")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__StateNameOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xStatesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xStates")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXstates()
		' Gx_mode is Insert here, so the check makes no query.
		Me.CheckOptimisticConcurrencyXstates()
		Me.AfterConfirmXstates()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xStates] ([StateName]) VALUES (@StateName); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateName", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxStates("StateName"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY returns a decimal, hence GetDecimal and then conversion; the generated
		' key replaces the key the row had in memory.
		Me.rowxStates.StateID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		' Raised after the statement but before Commit, so a handler still runs inside the
		' transaction.
		Me.OnxStatesUpdated(New xStatesEventArgs(Me.rowxStates, StatementType.Insert))
		Me.EndLevelXstates()
	End Sub

	Private Sub UpdateXstates()
		Me.CheckOptimisticConcurrencyXstates()
		Me.AfterConfirmXstates()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xStates] SET [StateName]=@StateName  WHERE [StateID] = @StateID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxStates("StateName"))
		cmd.SetParameter(1, Me.rowxStates("StateID"))
		cmd.ExecuteStmt()
		Me.OnxStatesUpdated(New xStatesEventArgs(Me.rowxStates, StatementType.Update))
		Me.EndLevelXstates()
	End Sub

	Private Sub Delete()
		' The mode is forced to Delete so the concurrency check runs and the Updating event
		' reports Delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXstates()
		Me.AfterConfirmXstates()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xStates]  WHERE [StateID] = @StateID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxStates("StateID"))
		cmd.ExecuteStmt()
		Me.OnxStatesUpdated(New xStatesEventArgs(Me.rowxStates, StatementType.Delete))
		Me.rowxStates.Delete
		sMode139 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXstates()
		Me.Gx_mode = sMode139
	End Sub

	Private Sub EndLevelXstates()
		Me.IsModified = 0
	End Sub

	Private Sub ScanByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[StateID] = @StateID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString139 & "  FROM [xStates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StateID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString139 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StateID] ) AS DK_PAGENUM   FROM [xStates] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString139 & " FROM [xStates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StateID] "
		End If
		cmxStatesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxStatesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxStatesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
		End If
		cmxStatesSelect4.SetParameter(0, Me.rowxStates("StateID"))
		Me.xStatesSelect4 = cmxStatesSelect4.FetchData
		' Reset before ScanLoadXstates sets it from HasMoreRows.
		Me.RcdFound139 = 0
		Me.ScanLoadXstates()
		Me.LoadDataXstates(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanByStateID, without a WHERE clause or parameter.
	''' </summary>
	Private Sub ScanStartXstates(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString139 & "  FROM [xStates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StateID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString139 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StateID] ) AS DK_PAGENUM   FROM [xStates] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString139 & " FROM [xStates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StateID] "
		End If
		cmxStatesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xStatesSelect4 = cmxStatesSelect4.FetchData
		Me.RcdFound139 = 0
		Me.ScanLoadXstates()
		Me.LoadDataXstates(maxRows)
	End Sub

	Private Sub ScanNextXstates()
		' Stores the result of Read in HasMoreRows, which ScanLoadXstates tests next.
		cmxStatesSelect4.HasMoreRows = Me.xStatesSelect4.Read()
		Me.RcdFound139 = 0
		Me.ScanLoadXstates()
	End Sub

	''' <summary>
	''' Copies columns 0 and 1 of the current reader row into rowxStates; when the reader is
	''' exhausted, RcdFound139 stays 0 and the row is left untouched.
	''' </summary>
	Private Sub ScanLoadXstates()
		Me.Gx_mode = StatementType.Select
		If cmxStatesSelect4.HasMoreRows Then
			Me.RcdFound139 = 1
			Me.rowxStates("StateID") = Me.dsDefault.Db.GetInt64(Me.xStatesSelect4, 0)
			Me.rowxStates("StateName") = Me.dsDefault.Db.GetString(Me.xStatesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXstates()
		Me.xStatesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXstates()
		Me.OnxStatesUpdating(New xStatesEventArgs(Me.rowxStates, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXstates()
		Me.rowxStates = Me.xStatesSet.xStates.NewxStatesRow
	End Sub

	Private Sub LoadChildXstates(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Gives the first scanned record an empty row to fill, since ScanStartXstates writes into
		' rowxStates.
		CreateNewRowXstates()
		' BeginLoadData suspends constraints while loading; the caller's EnforceConstraints
		' setting is saved and restored afterwards.
		Dim enforceConstraints As Boolean = Me.xStatesSet.EnforceConstraints
		Me.xStatesSet.xStates.BeginLoadData()
		ScanStartXstates(startRow, maxRows)
		Me.xStatesSet.xStates.EndLoadData()
		Me.xStatesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Adds one table row per reader record until the reader ends or count reaches maxRows. With -1
	''' the count never matches, so everything is read; with maxRows 2 and 5 matching records, 2
	''' rows are added.
	''' </summary>
	Private Sub LoadDataXstates(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound139 = 0) Then
			Me.ScanLoadXstates()
			While (Not (Me.RcdFound139 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXstates()
				' Each added row gets a fresh row for the next record; the row created after the
				' last record is never added.
				CreateNewRowXstates()
				Me.ScanNextXstates()
			End While
		End If
		If count > 0 Then
			Me.RcdFound139 = 1
		End If
		Me.ScanEndXstates()
		' Points rowxStates at the last table row instead of the unused fresh row.
		If Me.xStatesSet.xStates.Count > 0 Then
			Me.rowxStates = Me.xStatesSet.xStates(Me.xStatesSet.xStates.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXstates it creates no row first, because it relies on the keyed row
	''' FillByStateID put in rowxStates.
	''' </summary>
	Private Sub LoadByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xStatesSet.EnforceConstraints
		Me.xStatesSet.xStates.BeginLoadData()
		ScanByStateID(startRow, maxRows)
		Me.xStatesSet.xStates.EndLoadData()
		Me.xStatesSet.EnforceConstraints = enforceConstraints
		If Me.xStatesSet.xStates.Count > 0 Then
			Me.rowxStates = Me.xStatesSet.xStates(Me.xStatesSet.xStates.Count - 1)
		End If
	End Sub

	Private Sub AddRowXstates()
		Me.xStatesSet.xStates.AddxStatesRow(Me.rowxStates)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised once per inserted, updated or deleted row after its statement runs.
	''' </summary>
	Public Event xStatesUpdated As xStatesUpdateEventHandler
	Private Sub OnxStatesUpdated(ByVal e As xStatesEventArgs)
		If Not (Me.xStatesUpdatedEvent Is Nothing) Then
			RaiseEvent xStatesUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write statement, after the concurrency check, with the row and its
	''' statement type.
	''' </summary>
	Public Event xStatesUpdating As xStatesUpdateEventHandler
	Private Sub OnxStatesUpdating(ByVal e As xStatesEventArgs)
		If Not (Me.xStatesUpdatingEvent Is Nothing) Then
			RaiseEvent xStatesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xStatesNotFoundException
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
	Public Class xStatesDataLockedException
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
	Public Class xStatesDataChangedException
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
		' Disposes the DataStore that InitializeMembers created for the current operation; each
		' database operation creates a new one before use.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Message templates come from the shared resource manager and table display names from the
		' assembly's "Tables" resources; both are formatted into the exception messages.
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound139 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__StateNameOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' With no transaction set, or one that came from the slot, the thread slot's current value
		' is taken each call; a transaction set through the property is kept.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
