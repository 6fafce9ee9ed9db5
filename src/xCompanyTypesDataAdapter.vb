#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads and saves rows of the xCompanyTypes table through a Deklarit DataStore and exposes both
''' the ADO.NET IDataAdapter contract and IxCompanyTypesDataAdapter. Each public operation builds a
''' fresh store with InitializeMembers and disposes it with Cleanup, so instance fields carry state
''' only within one call.
''' </summary>
Public Class xCompanyTypesDataAdapter
	Implements System.Data.IDataAdapter, IxCompanyTypesDataAdapter

	''' <summary>
	''' Typed set for the current call. InitializeMembers replaces it with an empty set, and each
	''' entry point then points it at the caller's set.
	''' </summary>
	Private xCompanyTypesSet As xCompanyTypesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot rather than from the
	''' Transaction setter. Initialize re-reads the slot only while this is set or no transaction
	''' exists, so an explicitly assigned transaction is kept across calls.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Payload of the Updating and Updated events: the row being written and whether the write is
	''' an insert, update or delete.
	''' </summary>
	Public Class xCompanyTypesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xCompanyTypesDataSet.xCompanyTypesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xCompanyTypesDataSet.xCompanyTypesRow
		Public Property Row() As xCompanyTypesDataSet.xCompanyTypesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xCompanyTypesUpdateEventHandler(ByVal sender As Object, ByVal e As xCompanyTypesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Row currently being filled by a scan or written by Update. Scans set it column by column,
	''' and Update points it at each changed row in turn.
	''' </summary>
	Private rowxCompanyTypes As xCompanyTypesDataSet.xCompanyTypesRow
	''' <summary>
	''' Created lazily by GetFillParameters. When its first entry has a Value, the parameterless
	''' typed Fill filters by that key.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT built here. Its order fixes the ordinals that
	''' ScanLoadXcompanytypes reads: 0 for the ID and 1 for the name.
	''' </summary>
	Private ReadOnly m_SelectString125 As String = "TM1.[CompanyTypeID], TM1.[CompanyTypeName]"

	''' <summary>
	''' Set to 1 while the scan reader has a current row, and again after LoadDataXcompanytypes when
	''' at least one row was loaded. FillByCompanyTypeID turns it into its Boolean result.
	''' </summary>
	Private RcdFound125 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxCompanyTypesSelect1 As ReadWriteCommand
	Private xCompanyTypesSelect1 As IDataReader
	''' <summary>
	''' Command and reader of the active scan, shared by the ScanStart, ScanBy, ScanNext, ScanLoad
	''' and ScanEnd methods. The reader stays open from FetchData until ScanEndXcompanytypes closes
	''' it.
	''' </summary>
	Private cmxCompanyTypesSelect4 As ReadWriteCommand
	Private xCompanyTypesSelect4 As IDataReader

	''' <summary>
	''' Statement kind of the current row. It is passed to the Updating event and tested by the
	''' concurrency check so that inserts are skipped.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode125 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Resets per-call state. The placeholder set is replaced by the caller right after, Initialize
	''' refreshes resources and the transaction, and a new DataStore is needed because Cleanup
	''' disposed the previous one.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xCompanyTypesSet = New xCompanyTypesDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning here marks the transaction as explicit, so Initialize stops overwriting it from
	''' the thread slot.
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
	''' The setter discards its value, so the adapter always reports Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Fixed at Ignore; assignments have no effect.
	''' </summary>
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
	''' Adds no schema and ignores schemaType; it only copies the set's existing tables into an
	''' array. For a set with no tables the upper bound Tables.Count - 1 is -1, which gives a
	''' zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxCompanyTypesDataAdapter Interface "

	''' <summary>
	''' Loads one row by key and returns how many rows the set gained, from the row count before and
	''' after. A missing key raises xCompanyTypesNotFoundException instead of returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Integer Implements IxCompanyTypesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCompanyTypes.Rows.Count
		If FillByCompanyTypeID(dataSet, companyTypeID) = False Then
			' resourceManager is already set at this point because FillByCompanyTypeID ran
			' InitializeMembers.
			Throw New xCompanyTypesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanyTypes")))
		End If
		Return dataSet.xCompanyTypes.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Returns the number of rows added. It hands off to the keyed overload when a key value was
	''' supplied through GetFillParameters.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xCompanyTypesDataSet) As Integer Implements IxCompanyTypesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCompanyTypes.Rows.Count
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' Long.Parse throws FormatException when the value's text is not a whole number. For
			' example, "12" loads ID 12, but "12a" fails before any database work.
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xCompanyTypesSet = dataSet
				' startRow 0 with maxRows -1 selects every row without paging.
				Me.LoadChildXcompanytypes(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xCompanyTypes.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByCompanyTypeID(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Boolean Implements IxCompanyTypesDataAdapter.FillByCompanyTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompanyTypesSet = dataSet
		Me.rowxCompanyTypes = Me.xCompanyTypesSet.xCompanyTypes.NewxCompanyTypesRow
		Me.rowxCompanyTypes.CompanyTypeID = companyTypeID
		Try
			Me.LoadByCompanyTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		If RcdFound125 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' IDataAdapter entry point. A typed set is filled directly. Any other DataSet gets a temporary
	''' typed set that is filled and then merged into it, and the return value is that temporary
	''' set's full row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCompanyTypesDataAdapter.Fill
		Me.xCompanyTypesSet = TryCast(dataSet, xCompanyTypesDataSet)
		If Not Me.xCompanyTypesSet Is Nothing Then
			Return Me.Fill(Me.xCompanyTypesSet)
		End If
		Me.xCompanyTypesSet = New xCompanyTypesDataSet
		Me.Fill(Me.xCompanyTypesSet)
		dataSet.Merge(Me.xCompanyTypesSet)
		Return xCompanyTypesSet.xCompanyTypes.Rows.Count
	End Function

	''' <summary>
	''' Loads up to maxRows rows after skipping the first startRow rows in ID order. For example,
	''' startRow 20 with maxRows 10 yields rows 21 to 30. The return value is 0 however many rows
	''' were loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompanyTypesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompanyTypesSet = dataSet
		Try
			Me.LoadChildXcompanytypes(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts table rows using its own store, which is disposed in Finally even when the query
	''' throws.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxCompanyTypesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without shared locks, so the count can include rows written by transactions
		' that have not committed.
		cmxCompanyTypesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanyTypes] WITH (NOLOCK) ", False)
		Me.xCompanyTypesSelect1 = Me.cmxCompanyTypesSelect1.FetchData
		If Me.xCompanyTypesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xCompanyTypesSelect1.GetInt32(0)
		End If
		Me.xCompanyTypesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' The single Int64 parameter is created once and cached. Callers set its Value to make the
	''' parameterless Fill filter by ID.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterCompanyTypeID As DbParameter = factory.CreateParameter
			selectCommandParameterCompanyTypeID.ParameterName = "CompanyTypeID"
			selectCommandParameterCompanyTypeID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterCompanyTypeID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every changed row of the set in one database transaction: Added rows are inserted,
	''' Deleted rows removed, and other changed rows updated. Any failure, including a concurrency
	''' exception or one thrown by an event handler, rolls back all writes and is rethrown.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxCompanyTypesDataAdapter.Update
		Dim xCompanyTypes As xCompanyTypesDataSet.xCompanyTypesRow

		' A Nothing argument gives a Nothing typedSet, which leads to the ArgumentException branch
		' below.
		Dim typedSet As xCompanyTypesDataSet = dataSet
		Me.InitializeMembers()
		Me.xCompanyTypesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xCompanyTypesSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xCompanyTypes
				For Each xCompanyTypes In Me.xCompanyTypesSet.xCompanyTypes
					Me.rowxCompanyTypes = xCompanyTypes
					' Rows for which Helpers.IsRowChanged returns False are skipped entirely.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxCompanyTypes) Then
						' Must run before the branch below. It sets Gx_mode, captures the original
						' name, and for deleted rows swaps in a clone so the key stays readable.
						ReadRowXcompanytypes()
						If Me.rowxCompanyTypes.RowState = DataRowState.Added Then
							Me.InsertXcompanytypes()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcompanytypes()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' AcceptChanges runs only after Commit, so after a rollback the rows keep their
				' pending states and the same Update can be retried.
				dataSet.AcceptChanges()
			Catch ex As Exception
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			Me.Cleanup()
			' resourceManager can be used here because InitializeMembers ran before the null
			' check.
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXcompanytypes()
		AddRowXcompanytypes()
	End Sub

	''' <summary>
	''' Name as it was when the row was loaded, compared with the stored value to detect concurrent
	''' edits.
	''' </summary>
	Private m__CompanyTypeNameOriginal As Object

	Private Sub ReadRowXcompanytypes()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxCompanyTypes.RowState)
		If Me.rowxCompanyTypes.RowState <> DataRowState.Added Then
			' Added rows have no Original version, so their current value is taken instead.
			Me.m__CompanyTypeNameOriginal = Me.rowxCompanyTypes("CompanyTypeName", DataRowVersion.Original)
		Else
			Me.m__CompanyTypeNameOriginal = Me.rowxCompanyTypes("CompanyTypeName")
		End If
		Me._Gxremove = (Me.rowxCompanyTypes.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row's values can only be read through its Original version. The row is
			' therefore replaced by a clone of those values for the delete command to read.
			Me.rowxCompanyTypes = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxCompanyTypes)
		End If
	End Sub

	''' <summary>
	''' Skipped for inserts. Otherwise it selects the stored row WITH UPDLOCK inside Update's
	''' transaction. It throws DataLocked when the command reports a lock, and DataChanged when the
	''' row is gone or its name differs from the captured original, for example a row loaded as
	''' "Retail" that is now stored as "Wholesale".
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcompanytypes()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [CompanyTypeID], [CompanyTypeName] FROM [xCompanyTypes] WITH (UPDLOCK) WHERE [CompanyTypeID] = @CompanyTypeID ", False)
			' Parameters are added only when the command has none, so a command that GetCommand
			' hands back again does not collect duplicates.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxCompanyTypes("CompanyTypeID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xCompanyTypesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xCompanyTypes")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CompanyTypeNameOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xCompanyTypesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xCompanyTypes")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXcompanytypes()
		' Gx_mode is Insert here, so this call returns without querying.
		Me.CheckOptimisticConcurrencyXcompanytypes()
		' Updating is raised before the parameters are read from the row, so a handler's changes
		' to e.Row are what gets inserted.
		Me.AfterConfirmXcompanytypes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xCompanyTypes] ([CompanyTypeName]) VALUES (@CompanyTypeName); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeName", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxCompanyTypes("CompanyTypeName"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY yields a numeric value, hence GetDecimal. The server-generated key
		' replaces the row's temporary negative ID, and the row keeps it after AcceptChanges.
		Me.rowxCompanyTypes.CompanyTypeID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxCompanyTypesUpdated(New xCompanyTypesEventArgs(Me.rowxCompanyTypes, StatementType.Insert))
		Me.EndLevelXcompanytypes()
	End Sub

	Private Sub UpdateXcompanytypes()
		Me.CheckOptimisticConcurrencyXcompanytypes()
		Me.AfterConfirmXcompanytypes()
		' The ID appears only in the WHERE clause, so only the name column is written.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xCompanyTypes] SET [CompanyTypeName]=@CompanyTypeName  WHERE [CompanyTypeID] = @CompanyTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxCompanyTypes("CompanyTypeName"))
		cmd.SetParameter(1, Me.rowxCompanyTypes("CompanyTypeID"))
		cmd.ExecuteStmt()
		Me.OnxCompanyTypesUpdated(New xCompanyTypesEventArgs(Me.rowxCompanyTypes, StatementType.Update))
		Me.EndLevelXcompanytypes()
	End Sub

	Private Sub Delete()
		' Set before the check so the concurrency query also runs for deletes.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcompanytypes()
		Me.AfterConfirmXcompanytypes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xCompanyTypes]  WHERE [CompanyTypeID] = @CompanyTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxCompanyTypes("CompanyTypeID"))
		cmd.ExecuteStmt()
		Me.OnxCompanyTypesUpdated(New xCompanyTypesEventArgs(Me.rowxCompanyTypes, StatementType.Delete))
		Me.rowxCompanyTypes.Delete
		' EndLevelXcompanytypes runs in Delete mode, and the previous mode is restored afterwards.
		sMode125 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcompanytypes()
		Me.Gx_mode = sMode125
	End Sub

	Private Sub EndLevelXcompanytypes()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Scans rows whose ID equals that of rowxCompanyTypes, choosing the query shape by paging
	''' mode. maxRows below 0 selects all rows, startRow 0 uses TOP maxRows, and a positive startRow
	''' numbers rows with ROW_NUMBER and keeps startRow+1 through startRow+maxRows.
	''' </summary>
	Private Sub ScanByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CompanyTypeID] = @CompanyTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString125 & "  FROM [xCompanyTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyTypeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString125 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyTypeID] ) AS DK_PAGENUM   FROM [xCompanyTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString125 & " FROM [xCompanyTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyTypeID] "
		End If
		cmxCompanyTypesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxCompanyTypesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxCompanyTypesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		' The key is taken from the row that FillByCompanyTypeID prepared, so that row must be in
		' place before this runs.
		cmxCompanyTypesSelect4.SetParameter(0, Me.rowxCompanyTypes("CompanyTypeID"))
		Me.xCompanyTypesSelect4 = cmxCompanyTypesSelect4.FetchData
		' Cleared so that ScanLoadXcompanytypes raises it to 1 only when FetchData left a current
		' row.
		Me.RcdFound125 = 0
		Me.ScanLoadXcompanytypes()
		Me.LoadDataXcompanytypes(maxRows)
	End Sub

	''' <summary>
	''' Uses the same query shapes as ScanByCompanyTypeID with an empty WHERE, so it covers the
	''' whole table and binds no parameter.
	''' </summary>
	Private Sub ScanStartXcompanytypes(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString125 & "  FROM [xCompanyTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyTypeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString125 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyTypeID] ) AS DK_PAGENUM   FROM [xCompanyTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString125 & " FROM [xCompanyTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyTypeID] "
		End If
		cmxCompanyTypesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xCompanyTypesSelect4 = cmxCompanyTypesSelect4.FetchData
		Me.RcdFound125 = 0
		Me.ScanLoadXcompanytypes()
		Me.LoadDataXcompanytypes(maxRows)
	End Sub

	Private Sub ScanNextXcompanytypes()
		' Advances the reader and records whether a row is current, which ScanLoadXcompanytypes
		' then tests.
		cmxCompanyTypesSelect4.HasMoreRows = Me.xCompanyTypesSelect4.Read()
		Me.RcdFound125 = 0
		Me.ScanLoadXcompanytypes()
	End Sub

	''' <summary>
	''' Copies the reader's current row into rowxCompanyTypes by ordinal and sets RcdFound125. With
	''' no current row, the row is left untouched.
	''' </summary>
	Private Sub ScanLoadXcompanytypes()
		Me.Gx_mode = StatementType.Select
		If cmxCompanyTypesSelect4.HasMoreRows Then
			Me.RcdFound125 = 1
			Me.rowxCompanyTypes("CompanyTypeID") = Me.dsDefault.Db.GetInt64(Me.xCompanyTypesSelect4, 0)
			Me.rowxCompanyTypes("CompanyTypeName") = Me.dsDefault.Db.GetString(Me.xCompanyTypesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXcompanytypes()
		Me.xCompanyTypesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXcompanytypes()
		Me.OnxCompanyTypesUpdating(New xCompanyTypesEventArgs(Me.rowxCompanyTypes, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXcompanytypes()
		Me.rowxCompanyTypes = Me.xCompanyTypesSet.xCompanyTypes.NewxCompanyTypesRow
	End Sub

	''' <summary>
	''' Starts with a fresh row for the scan to fill. BeginLoadData and EndLoadData suspend
	''' constraints during the bulk load and re-check them afterwards, and EnforceConstraints is
	''' restored around them.
	''' </summary>
	Private Sub LoadChildXcompanytypes(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcompanytypes()
		Dim enforceConstraints As Boolean = Me.xCompanyTypesSet.EnforceConstraints
		Me.xCompanyTypesSet.xCompanyTypes.BeginLoadData()
		ScanStartXcompanytypes(startRow, maxRows)
		Me.xCompanyTypesSet.xCompanyTypes.EndLoadData()
		Me.xCompanyTypesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Adds the pending row, creates a new one, then advances and loads the next, until the reader
	''' runs out or count reaches maxRows. With maxRows -1 the count never equals it, so every row
	''' is read; with three rows and maxRows 2, two are added. The row left pending when the loop
	''' ends is never added.
	''' </summary>
	Private Sub LoadDataXcompanytypes(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound125 = 0) Then
			Me.ScanLoadXcompanytypes()
			While (Not (Me.RcdFound125 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcompanytypes()
				CreateNewRowXcompanytypes()
				Me.ScanNextXcompanytypes()
			End While
		End If
		If count > 0 Then
			' Reports success to FillByCompanyTypeID even though the final ScanNextXcompanytypes
			' cleared the flag.
			Me.RcdFound125 = 1
		End If
		Me.ScanEndXcompanytypes()
		If Me.xCompanyTypesSet.xCompanyTypes.Count > 0 Then
			' Leaves rowxCompanyTypes on the last row of the table, which may be a row that was
			' there before this call.
			Me.rowxCompanyTypes = Me.xCompanyTypesSet.xCompanyTypes(Me.xCompanyTypesSet.xCompanyTypes.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Keyed counterpart of LoadChildXcompanytypes. It creates no row because FillByCompanyTypeID
	''' already prepared the one carrying the key.
	''' </summary>
	Private Sub LoadByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xCompanyTypesSet.EnforceConstraints
		Me.xCompanyTypesSet.xCompanyTypes.BeginLoadData()
		ScanByCompanyTypeID(startRow, maxRows)
		Me.xCompanyTypesSet.xCompanyTypes.EndLoadData()
		Me.xCompanyTypesSet.EnforceConstraints = enforceConstraints
		If Me.xCompanyTypesSet.xCompanyTypes.Count > 0 Then
			Me.rowxCompanyTypes = Me.xCompanyTypesSet.xCompanyTypes(Me.xCompanyTypesSet.xCompanyTypes.Count - 1)
		End If
	End Sub

	Private Sub AddRowXcompanytypes()
		Me.xCompanyTypesSet.xCompanyTypes.AddxCompanyTypesRow(Me.rowxCompanyTypes)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xCompanyTypesUpdated As xCompanyTypesUpdateEventHandler
	''' <summary>
	''' Raised after each row's SQL statement succeeds, while the transaction is still open.
	''' </summary>
	Private Sub OnxCompanyTypesUpdated(ByVal e As xCompanyTypesEventArgs)
		If Not (Me.xCompanyTypesUpdatedEvent Is Nothing) Then
			RaiseEvent xCompanyTypesUpdated(Me, e)
		End If
	End Sub

	Public Event xCompanyTypesUpdating As xCompanyTypesUpdateEventHandler
	''' <summary>
	''' Raised before each write. A handler that throws stops the write, and Update then rolls back
	''' the transaction.
	''' </summary>
	Private Sub OnxCompanyTypesUpdating(ByVal e As xCompanyTypesEventArgs)
		If Not (Me.xCompanyTypesUpdatingEvent Is Nothing) Then
			RaiseEvent xCompanyTypesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by the keyed Fill when no row has the requested ID.
	''' </summary>
	<Serializable()> _
	Public Class xCompanyTypesNotFoundException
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
	''' Thrown by the concurrency check when the command reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class xCompanyTypesDataLockedException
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
	''' Thrown by the concurrency check when the stored row is missing or its name no longer
	''' matches.
	''' </summary>
	<Serializable()> _
	Public Class xCompanyTypesDataChangedException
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
	''' Disposes the store created by InitializeMembers. Every public call creates a new store, so
	''' the adapter remains usable afterwards.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets per-call fields and resolves the transaction. When none is set, or the current one
	''' came from the slot, it is re-read from the thread's named data slot, where it may be
	''' Nothing.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound125 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__CompanyTypeNameOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Must follow the assignment above, because the Transaction setter clears this flag.
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
