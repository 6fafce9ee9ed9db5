#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Reads xCountries rows from SQL Server into an xCountriesDataSet and writes its changes back.
''' Every public operation first runs InitializeMembers, which resets the per-call fields and builds
''' a new DataStore. It then ends with Cleanup, which disposes that store. The row cursor, readers,
''' SQL text and mode are instance fields shared by all methods, so calls on one instance must not
''' overlap.
''' </summary>
Public Class xCountriesDataAdapter
	Implements System.Data.IDataAdapter, IxCountriesDataAdapter

	Private xCountriesSet As xCountriesDataSet
	''' <summary>
	''' Transaction passed to GetReadWriteConnection. When daTransactionFromSlot is True, the value
	''' came from the thread data slot and Initialize re-reads it on each call. A value set through
	''' Transaction stays until changed.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the row being written and its statement type to xCountriesUpdating and
	''' xCountriesUpdated handlers.
	''' </summary>
	Public Class xCountriesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xCountriesDataSet.xCountriesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xCountriesDataSet.xCountriesRow
		Public Property Row() As xCountriesDataSet.xCountriesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xCountriesUpdateEventHandler(ByVal sender As Object, ByVal e As xCountriesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Current row. Scans fill it from the reader before it is added, and Update points it at each
	''' changed row in turn.
	''' </summary>
	Private rowxCountries As xCountriesDataSet.xCountriesRow
	''' <summary>
	''' Created by GetFillParameters. A non-null Value on element 0 makes Fill(dataSet) load only
	''' that CountryID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order matches the reader ordinals 0, 1 and 2 used in ScanLoadXcountries. The TM1
	''' alias matches the FROM clauses built by the scan methods.
	''' </summary>
	Private ReadOnly m_SelectString130 As String = "TM1.[CountryID], TM1.[CountryName], TM1.[CountryCode]"

	''' <summary>
	''' Holds 1 while the scan reader is on a row and 0 otherwise; FillByCountryID turns it into its
	''' result.
	''' </summary>
	Private RcdFound130 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True while the row being processed by Update is Deleted, which routes it to Delete instead
	''' of UpdateXcountries.
	''' </summary>
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	''' <summary>
	''' Supplies the table's display name from the "Tables" resources for exception messages.
	''' </summary>
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxCountriesSelect1 As ReadWriteCommand
	Private xCountriesSelect1 As IDataReader
	Private cmxCountriesSelect4 As ReadWriteCommand
	Private xCountriesSelect4 As IDataReader

	''' <summary>
	''' Statement type of the operation in progress. It is passed to xCountriesUpdating and tested
	''' by CheckOptimisticConcurrencyXcountries.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode130 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Initialize resolves the transaction before callers ask dsDefault for a connection. The
	''' DataStore is rebuilt on each call because Cleanup disposed the previous one.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xCountriesSet = New xCountriesDataSet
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
			' An explicit assignment clears the slot flag, so Initialize keeps this transaction.
			' Assigning Nothing lets the next call take the thread slot's transaction again.
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Fixed at Passthrough; the setter discards its value, as does the one for
	''' MissingSchemaAction.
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
	''' A new empty collection is returned on each read, so mappings added to it do not persist.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Runs no database query. schemaType is ignored and the dataset's existing tables are
	''' returned. With no tables the array bound is -1, giving an empty array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxCountriesDataAdapter Interface "

	''' <summary>
	''' Returns the number of rows this call added; for example, 3 rows before and 4 after gives 1.
	''' A key with no database row raises xCountriesNotFoundException.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Integer Implements IxCountriesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCountries.Rows.Count
		If FillByCountryID(dataSet, countryID) = False Then
			Throw New xCountriesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCountries")))
		End If
		Return dataSet.xCountries.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xCountriesDataSet) As Integer Implements IxCountriesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCountries.Rows.Count
		' If GetFillParameters was called and its first parameter was given a value, this becomes
		' a keyed fill. The value is parsed as Long.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xCountriesSet = dataSet
				' Start row 0 with maxRows -1 reads the whole table.
				Me.LoadChildXcountries(0, -1)
				' Marks the loaded rows Unchanged so a later Update does not write them back. It
				' covers the whole dataset, so edits already pending there are accepted too.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xCountries.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByCountryID(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Boolean Implements IxCountriesDataAdapter.FillByCountryID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCountriesSet = dataSet
		' This detached row carries the key into ScanByCountryID as the query parameter. It is
		' then filled with the fetched values and added to the table.
		Me.rowxCountries = Me.xCountriesSet.xCountries.NewxCountriesRow
		Me.rowxCountries.CountryID = countryID
		Try
			Me.LoadByCountryID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound130 is read after Cleanup. LoadDataXcountries leaves it at 1 only when at least
		' one row was loaded.
		If RcdFound130 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed dataset is filled in place. Any other DataSet receives the rows through Merge from a
	''' temporary typed set, and the result is that set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCountriesDataAdapter.Fill
		Me.xCountriesSet = TryCast(dataSet, xCountriesDataSet)
		If Not Me.xCountriesSet Is Nothing Then
			Return Me.Fill(Me.xCountriesSet)
		End If
		Me.xCountriesSet = New xCountriesDataSet
		Me.Fill(Me.xCountriesSet)
		dataSet.Merge(Me.xCountriesSet)
		Return xCountriesSet.xCountries.Rows.Count
	End Function

	''' <summary>
	''' startRow is zero-based, so startRow 20 with maxRows 10 loads rows 21 to 30 in CountryID
	''' order. The return value is always 0, not the number of rows loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCountriesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCountriesSet = dataSet
		Try
			Me.LoadChildXcountries(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxCountriesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' NOLOCK reads without shared locks, so the count can include uncommitted rows. A NULL result
	''' counts as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxCountriesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCountries] WITH (NOLOCK) ", False)
		Me.xCountriesSelect1 = Me.cmxCountriesSelect1.FetchData
		If Me.xCountriesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xCountriesSelect1.GetInt32(0)
		End If
		Me.xCountriesSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Built once and cached, so a Value the caller sets on the returned parameter is seen by
		' Fill(dataSet).
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterCountryID As DbParameter = factory.CreateParameter
			selectCommandParameterCountryID.ParameterName = "CountryID"
			selectCommandParameterCountryID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterCountryID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxCountriesDataAdapter.Update
		Dim xCountries As xCountriesDataSet.xCountriesRow

		' A DataSet that is not an xCountriesDataSet fails in this conversion. Nothing passes
		' through and reaches the ArgumentException branch below.
		Dim typedSet As xCountriesDataSet = dataSet
		Me.InitializeMembers()
		Me.xCountriesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xCountriesSet Is Nothing Then
			Try
				' All writes share one transaction: any failure rolls back every row's statement,
				' and AcceptChanges runs only after Commit.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xCountries
				For Each xCountries In Me.xCountriesSet.xCountries
					Me.rowxCountries = xCountries
					' Unchanged rows are skipped. ReadRowXcountries must run before the write
					' methods because it sets Gx_mode, the original values and _Gxremove.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxCountries) Then
						ReadRowXcountries()
						If Me.rowxCountries.RowState = DataRowState.Added Then
							Me.InsertXcountries()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcountries()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' AcceptChanges removes the deleted rows and keeps the database keys written into
				' inserted rows.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' AcceptChanges is skipped on this path, so the rows keep their Added, Modified
				' and Deleted states.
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

	Private Sub LoadRowXcountries()
		AddRowXcountries()
	End Sub

	''' <summary>
	''' Values the row had when loaded, compared against the database row by the optimistic
	''' concurrency check.
	''' </summary>
	Private m__CountryNameOriginal As Object
	Private m__CountryCodeOriginal As Object

	Private Sub ReadRowXcountries()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxCountries.RowState)
		' Only non-added rows have an Original version; an added row uses its current values
		' instead.
		If Me.rowxCountries.RowState <> DataRowState.Added Then
			Me.m__CountryNameOriginal = Me.rowxCountries("CountryName", DataRowVersion.Original)
			Me.m__CountryCodeOriginal = Me.rowxCountries("CountryCode", DataRowVersion.Original)
		Else
			Me.m__CountryNameOriginal = Me.rowxCountries("CountryName")
			Me.m__CountryCodeOriginal = Me.rowxCountries("CountryCode")
		End If
		Me._Gxremove = (Me.rowxCountries.RowState = DataRowState.Deleted)
		' A Deleted row throws DeletedRowInaccessibleException on current-version reads, such as
		' rowxCountries("CountryID") in the write methods. It is therefore swapped for the row
		' returned by CloneOriginalDataRow.
		If Me._Gxremove Then
			Me.rowxCountries = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxCountries)
		End If
	End Sub

	''' <summary>
	''' Skipped for inserts. UPDLOCK holds an update lock on the row inside the transaction, so it
	''' cannot change between this check and the write. A missing row, or a name or code that
	''' differs from the loaded value, raises xCountriesDataChangedException. For example, a row
	''' loaded as "A" that someone renamed to "B" fails here. CountryID itself is not compared.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcountries()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [CountryID], [CountryName], [CountryCode] FROM [xCountries] WITH (UPDLOCK) WHERE [CountryID] = @CountryID ", False)
			' Parameters are added only when the command has none, so a command that GetCommand
			' returns again keeps exactly one.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxCountries("CountryID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xCountriesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xCountries")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CountryNameOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CountryCodeOriginal, Me.dsDefault.Db.GetString(reader, 2))) Then
				reader.Close()
				Throw New xCountriesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xCountries")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The database generates CountryID. SCOPE_IDENTITY returns a numeric value, which is read as
	''' Decimal and converted to Int64. That value replaces the row's negative local key before
	''' xCountriesUpdated is raised.
	''' </summary>
	Private Sub InsertXcountries()
		Me.CheckOptimisticConcurrencyXcountries()
		Me.AfterConfirmXcountries()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xCountries] ([CountryName], [CountryCode]) VALUES (@CountryName, @CountryCode); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryCode", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxCountries("CountryName"))
		cmd.SetParameter(1, Me.rowxCountries("CountryCode"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxCountries.CountryID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxCountriesUpdated(New xCountriesEventArgs(Me.rowxCountries, StatementType.Insert))
		Me.EndLevelXcountries()
	End Sub

	''' <summary>
	''' Overwrites name and code with the row's current values, matching on CountryID.
	''' </summary>
	Private Sub UpdateXcountries()
		Me.CheckOptimisticConcurrencyXcountries()
		Me.AfterConfirmXcountries()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xCountries] SET [CountryName]=@CountryName, [CountryCode]=@CountryCode  WHERE [CountryID] = @CountryID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxCountries("CountryName"))
		cmd.SetParameter(1, Me.rowxCountries("CountryCode"))
		cmd.SetParameter(2, Me.rowxCountries("CountryID"))
		cmd.ExecuteStmt()
		Me.OnxCountriesUpdated(New xCountriesEventArgs(Me.rowxCountries, StatementType.Update))
		Me.EndLevelXcountries()
	End Sub

	Private Sub Delete()
		' Gx_mode is set to Delete before the check so that the check runs and xCountriesUpdating
		' reports Delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcountries()
		Me.AfterConfirmXcountries()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xCountries]  WHERE [CountryID] = @CountryID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxCountries("CountryID"))
		cmd.ExecuteStmt()
		Me.OnxCountriesUpdated(New xCountriesEventArgs(Me.rowxCountries, StatementType.Delete))
		' Deletes the replacement row from ReadRowXcountries, not the table row that Update is
		' enumerating. The table row is removed by AcceptChanges after commit.
		Me.rowxCountries.Delete
		sMode130 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcountries()
		Me.Gx_mode = sMode130
	End Sub

	Private Sub EndLevelXcountries()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three query shapes. A negative maxRows reads every match. maxRows 0 or more
	''' with startRow 0 uses TOP. A later start uses ROW_NUMBER; for example, startRow 5 with
	''' maxRows 5 selects rows 6 to 10. The numbers are built into the SQL text, while the key is
	''' passed as a parameter taken from rowxCountries.
	''' </summary>
	Private Sub ScanByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CountryID] = @CountryID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString130 & "  FROM [xCountries] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CountryID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString130 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CountryID] ) AS DK_PAGENUM   FROM [xCountries] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString130 & " FROM [xCountries] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CountryID] "
		End If
		cmxCountriesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxCountriesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxCountriesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		cmxCountriesSelect4.SetParameter(0, Me.rowxCountries("CountryID"))
		Me.xCountriesSelect4 = cmxCountriesSelect4.FetchData
		' Cleared before ScanLoadXcountries so it becomes 1 only if the reader is on a row.
		Me.RcdFound130 = 0
		Me.ScanLoadXcountries()
		Me.LoadDataXcountries(maxRows)
	End Sub

	''' <summary>
	''' Uses the same query shapes as ScanByCountryID with an empty WHERE clause, so no parameter is
	''' bound.
	''' </summary>
	Private Sub ScanStartXcountries(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString130 & "  FROM [xCountries] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CountryID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString130 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CountryID] ) AS DK_PAGENUM   FROM [xCountries] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString130 & " FROM [xCountries] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CountryID] "
		End If
		cmxCountriesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xCountriesSelect4 = cmxCountriesSelect4.FetchData
		Me.RcdFound130 = 0
		Me.ScanLoadXcountries()
		Me.LoadDataXcountries(maxRows)
	End Sub

	Private Sub ScanNextXcountries()
		' Read advances the reader; for the first row, the flag comes from FetchData.
		cmxCountriesSelect4.HasMoreRows = Me.xCountriesSelect4.Read()
		Me.RcdFound130 = 0
		Me.ScanLoadXcountries()
	End Sub

	''' <summary>
	''' Copies the reader's current row into rowxCountries, which at this point is a detached row
	''' not yet in the table.
	''' </summary>
	Private Sub ScanLoadXcountries()
		Me.Gx_mode = StatementType.Select
		If cmxCountriesSelect4.HasMoreRows Then
			Me.RcdFound130 = 1
			Me.rowxCountries("CountryID") = Me.dsDefault.Db.GetInt64(Me.xCountriesSelect4, 0)
			Me.rowxCountries("CountryName") = Me.dsDefault.Db.GetString(Me.xCountriesSelect4, 1)
			Me.rowxCountries("CountryCode") = Me.dsDefault.Db.GetString(Me.xCountriesSelect4, 2)
		End If
	End Sub

	Private Sub ScanEndXcountries()
		Me.xCountriesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXcountries()
		Me.OnxCountriesUpdating(New xCountriesEventArgs(Me.rowxCountries, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXcountries()
		Me.rowxCountries = Me.xCountriesSet.xCountries.NewxCountriesRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraint checks while the scan adds
	''' rows. EndLoadData turns them back on, and EnforceConstraints is restored to the caller's
	''' setting.
	''' </summary>
	Private Sub LoadChildXcountries(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcountries()
		Dim enforceConstraints As Boolean = Me.xCountriesSet.EnforceConstraints
		Me.xCountriesSet.xCountries.BeginLoadData()
		ScanStartXcountries(startRow, maxRows)
		Me.xCountriesSet.xCountries.EndLoadData()
		Me.xCountriesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the current row, makes a new detached row and reads the next record into it.
	''' With 5 rows and maxRows 2, count goes 1, 2 and stops, leaving the last new row detached.
	''' With maxRows -1, count never equals it, so every row is read.
	''' </summary>
	Private Sub LoadDataXcountries(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound130 = 0) Then
			Me.ScanLoadXcountries()
			While (Not (Me.RcdFound130 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcountries()
				CreateNewRowXcountries()
				Me.ScanNextXcountries()
			End While
		End If
		' The loop ends with RcdFound130 at 0 once the reader runs out, so this restores 1
		' whenever a row was loaded.
		If count > 0 Then
			Me.RcdFound130 = 1
		End If
		Me.ScanEndXcountries()
		' Points the cursor at the table's last row, which may be one that was already in the
		' dataset before this call.
		If Me.xCountriesSet.xCountries.Count > 0 Then
			Me.rowxCountries = Me.xCountriesSet.xCountries(Me.xCountriesSet.xCountries.Count - 1)
		End If
	End Sub

	''' <summary>
	''' No new row is created here, because FillByCountryID already made one holding the key used as
	''' the query parameter.
	''' </summary>
	Private Sub LoadByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xCountriesSet.EnforceConstraints
		Me.xCountriesSet.xCountries.BeginLoadData()
		ScanByCountryID(startRow, maxRows)
		Me.xCountriesSet.xCountries.EndLoadData()
		Me.xCountriesSet.EnforceConstraints = enforceConstraints
		If Me.xCountriesSet.xCountries.Count > 0 Then
			Me.rowxCountries = Me.xCountriesSet.xCountries(Me.xCountriesSet.xCountries.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Runs while BeginLoadData is in effect, so the primary key is checked when EndLoadData runs.
	''' </summary>
	Private Sub AddRowXcountries()
		Me.xCountriesSet.xCountries.AddxCountriesRow(Me.rowxCountries)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each insert, update or delete statement, inside Update's transaction. An
	''' exception from a handler rolls back the whole batch.
	''' </summary>
	Public Event xCountriesUpdated As xCountriesUpdateEventHandler
	Private Sub OnxCountriesUpdated(ByVal e As xCountriesEventArgs)
		If Not (Me.xCountriesUpdatedEvent Is Nothing) Then
			RaiseEvent xCountriesUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write with Gx_mode. A handler may change the row, since insert and update
	''' read its values only after this returns.
	''' </summary>
	Public Event xCountriesUpdating As xCountriesUpdateEventHandler
	Private Sub OnxCountriesUpdating(ByVal e As xCountriesEventArgs)
		If Not (Me.xCountriesUpdatingEvent Is Nothing) Then
			RaiseEvent xCountriesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by the keyed Fill when no row matches. The protected constructor supports .NET
	''' serialization, as in the two classes below.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesNotFoundException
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
	''' Thrown by the concurrency check when the command reports the row locked.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesDataLockedException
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
	''' Thrown when the row is gone, or its name or code changed since it was loaded.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesDataChangedException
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
	''' Disposes the DataStore built by InitializeMembers. Each public operation calls this on exit,
	''' and the next call builds a new store.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call fields. The new Object() placeholders for the original values are
	''' overwritten by ReadRowXcountries before any comparison.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound130 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__CountryNameOriginal = New Object()
		Me.m__CountryCodeOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The thread data slot holds a transaction placed there by other code on the same thread,
		' or Nothing. The slot value is taken only when none was set explicitly, so an explicit
		' transaction wins.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
