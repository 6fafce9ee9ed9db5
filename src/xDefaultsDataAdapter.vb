#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads and saves rows of the xDefaults database table through the typed xDefaultsDataSet. Each
''' public operation follows the same sequence. InitializeMembers builds a fresh data store and
''' resets per-call state, a connection is taken for the current transaction, and the private scan
''' or write methods then work on the shared fields rowxDefaults and xDefaultsSet. Cleanup disposes
''' the store in a Finally block. Because these fields are instance state, two operations running at
''' once on one instance would overwrite each other's row and reader.
''' </summary>
Public Class xDefaultsDataAdapter
	Implements System.Data.IDataAdapter, IxDefaultsDataAdapter

	''' <summary>
	''' Typed set that the scan and write methods read from and add rows to; each public call
	''' replaces it with the caller's set.
	''' </summary>
	Private xDefaultsSet As xDefaultsDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection. It is either set by the caller or picked up
	''' from the thread's named data slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on
	''' every call. A transaction set by the caller clears this flag and is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Passed to xDefaultsUpdating and xDefaultsUpdated; StatementType tells the handler whether
	''' the row is being inserted, updated or deleted.
	''' </summary>
	Public Class xDefaultsEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xDefaultsDataSet.xDefaultsRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xDefaultsDataSet.xDefaultsRow
		''' <summary>
		''' Settable, but the adapter builds a new args object for every event and keeps writing its
		''' own row, so replacing Row in a handler does not change what goes to the database.
		''' </summary>
		Public Property Row() As xDefaultsDataSet.xDefaultsRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xDefaultsUpdateEventHandler(ByVal sender As Object, ByVal e As xDefaultsEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Current row: the row being filled by a scan, or the row being written during Update, which
	''' is a clone for deleted rows.
	''' </summary>
	Private rowxDefaults As xDefaultsDataSet.xDefaultsRow
	''' <summary>
	''' Created lazily by GetFillParameters. When its single value is set, the parameterless typed
	''' Fill loads only that DefaultID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT the scan methods build; the reader ordinals 0, 1 and 2 in
	''' ScanLoadXdefaults depend on this order.
	''' </summary>
	Private ReadOnly m_SelectString131 As String = "TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue]"

	''' <summary>
	''' 1 when the scan has a current record or has loaded at least one row, otherwise 0;
	''' FillByDefaultID turns it into its Boolean result.
	''' </summary>
	Private RcdFound131 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	''' <summary>
	''' Recreated by each InitializeMembers and disposed by Cleanup, so it lives for a single public
	''' call.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Command and reader for the count query in GetInternalRecordCount.
	''' </summary>
	Private cmxDefaultsSelect1 As ReadWriteCommand
	Private xDefaultsSelect1 As IDataReader
	''' <summary>
	''' Command and open reader shared by ScanStartXdefaults/ScanByDefaultID, ScanNextXdefaults and
	''' ScanLoadXdefaults; ScanEndXdefaults closes the reader.
	''' </summary>
	Private cmxDefaultsSelect4 As ReadWriteCommand
	Private xDefaultsSelect4 As IDataReader

	''' <summary>
	''' Operation in progress: Select while scanning, or Insert, Update or Delete while writing. The
	''' concurrency check skips itself for Insert, and the Updating event reports this value.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode131 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Must run before any connection is taken, because dsDefault and the resource managers exist
	''' only after it. The DataSet it creates is a placeholder that every caller overwrites with its
	''' own set.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xDefaultsSet = New xDefaultsDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Setting a transaction explicitly stops Initialize from replacing it with the one in the
	''' thread's data slot.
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
	''' Always Passthrough; assigned values are ignored.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always Ignore; assigned values are ignored.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Neither reads the database nor changes the schema. It returns the set's existing tables as
	''' an array, which has zero length when the set has no tables (upper bound -1).
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxDefaultsDataAdapter Interface "

	''' <summary>
	''' Returns how many rows this call added, found by comparing the row count before and after. A
	''' missing key throws xDefaultsNotFoundException. resourceManager can build that message only
	''' because FillByDefaultID has already run InitializeMembers.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Integer Implements IxDefaultsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xDefaults.Rows.Count
		If FillByDefaultID(dataSet, defaultID) = False Then
			Throw New xDefaultsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xDefaults")))
		End If
		Return dataSet.xDefaults.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xDefaultsDataSet) As Integer Implements IxDefaultsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xDefaults.Rows.Count
		' When a caller has set the value of the parameter from GetFillParameters, the fill is
		' narrowed to that key. The value goes through ToString and Long.Parse, so it must print
		' as a whole number.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xDefaultsSet = dataSet
				' Start row 0 with maxRows -1 loads every row with no paging.
				Me.LoadChildXdefaults(0, -1)
				' Marks the loaded rows Unchanged so that a later Update does not write them back
				' as inserts.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xDefaults.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Builds a detached row whose first job is to carry defaultID into the parameter of
	''' ScanByDefaultID. The scan then overwrites its columns with the database values and adds it
	''' to the table. Returns True when a record was found.
	''' </summary>
	Public Overridable Function FillByDefaultID(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Boolean Implements IxDefaultsDataAdapter.FillByDefaultID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xDefaultsSet = dataSet
		Me.rowxDefaults = Me.xDefaultsSet.xDefaults.NewxDefaultsRow
		Me.rowxDefaults.DefaultID = defaultID
		Try
			Me.LoadByDefaultID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		If RcdFound131 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed set is filled in place. Any other DataSet gets a temporary typed set that is filled
	''' and then merged in, and the return value is that temporary set's full row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxDefaultsDataAdapter.Fill
		Me.xDefaultsSet = TryCast(dataSet, xDefaultsDataSet)
		If Not Me.xDefaultsSet Is Nothing Then
			Return Me.Fill(Me.xDefaultsSet)
		End If
		Me.xDefaultsSet = New xDefaultsDataSet
		Me.Fill(Me.xDefaultsSet)
		dataSet.Merge(Me.xDefaultsSet)
		Return xDefaultsSet.xDefaults.Rows.Count
	End Function

	''' <summary>
	''' Pages through the table ordered by DefaultID; for example, startRow 20 with maxRows 10 loads
	''' records 21 to 30. The return value is always 0, not the number of rows loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxDefaultsDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xDefaultsSet = dataSet
		Try
			Me.LoadChildXdefaults(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' InitializeMembers must come first, because GetInternalRecordCount uses dsDefault to open its
	''' connection.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxDefaultsDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Reads one COUNT(*) value taken with NOLOCK, so rows not yet committed by other transactions
	''' can be counted. A NULL result is treated as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxDefaultsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xDefaults] WITH (NOLOCK) ", False)
		Me.xDefaultsSelect1 = Me.cmxDefaultsSelect1.FetchData
		If Me.xDefaultsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xDefaultsSelect1.GetInt32(0)
		End If
		Me.xDefaultsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Returns the same one-element array on every call after the first, so a value set on it stays
	''' in effect for later Fill calls on this instance.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterDefaultID As DbParameter = factory.CreateParameter
			selectCommandParameterDefaultID.ParameterName = "DefaultID"
			selectCommandParameterDefaultID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterDefaultID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes each changed row of the set inside one transaction, in table order, and returns 0.
	''' The first failure, including a lock or concurrency exception, rolls back everything written
	''' so far and is rethrown. AcceptChanges runs only after Commit succeeds, so after a failure
	''' the set still holds its pending changes.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxDefaultsDataAdapter.Update
		Dim xDefaults As xDefaultsDataSet.xDefaultsRow

		' A DataSet of another type fails this conversion; a Nothing argument passes through and
		' reaches the ArgumentException below.
		Dim typedSet As xDefaultsDataSet = dataSet
		Me.InitializeMembers()
		Me.xDefaultsSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xDefaultsSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xDefaults
				For Each xDefaults In Me.xDefaultsSet.xDefaults
					Me.rowxDefaults = xDefaults
					' Unchanged rows are skipped.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxDefaults) Then
						' Must run before the branch below. It sets Gx_mode, captures the original
						' values for the concurrency check, and sets _Gxremove. For a deleted row
						' it also swaps in a readable clone.
						ReadRowXdefaults()
						If Me.rowxDefaults.RowState = DataRowState.Added Then
							Me.InsertXdefaults()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXdefaults()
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

	Private Sub LoadRowXdefaults()
		AddRowXdefaults()
	End Sub

	Private m__DefaultKeyOriginal As Object
	Private m__DefaultValueOriginal As Object

	''' <summary>
	''' An Added row has no Original version, so its current values are stored instead; the
	''' concurrency check ignores them for inserts. A deleted row's current values cannot be read in
	''' ADO.NET, so the row is replaced by a copy holding its original values, which Delete then
	''' uses for the key and the events.
	''' </summary>
	Private Sub ReadRowXdefaults()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxDefaults.RowState)
		If Me.rowxDefaults.RowState <> DataRowState.Added Then
			Me.m__DefaultKeyOriginal = Me.rowxDefaults("DefaultKey", DataRowVersion.Original)
			Me.m__DefaultValueOriginal = Me.rowxDefaults("DefaultValue", DataRowVersion.Original)
		Else
			Me.m__DefaultKeyOriginal = Me.rowxDefaults("DefaultKey")
			Me.m__DefaultValueOriginal = Me.rowxDefaults("DefaultValue")
		End If
		Me._Gxremove = (Me.rowxDefaults.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxDefaults = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxDefaults)
		End If
	End Sub

	''' <summary>
	''' Re-reads the stored record under UPDLOCK so it stays locked for the rest of the transaction,
	''' then compares DefaultKey and DefaultValue with the values captured by ReadRowXdefaults.
	''' Example: a row loaded with DefaultValue "A" that was since changed to "B" fails the
	''' comparison and raises xDefaultsDataChangedException. A record that no longer exists fails
	''' the same way. The reader is closed on every path.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXdefaults()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [DefaultID], [DefaultKey], [DefaultValue] FROM [xDefaults] WITH (UPDLOCK) WHERE [DefaultID] = @DefaultID ", False)
			' Adding parameters only when the collection is empty lets a command handed back again
			' for the same SQL keep its parameters instead of gaining duplicates.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxDefaults("DefaultID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xDefaultsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xDefaults")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__DefaultKeyOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__DefaultValueOriginal, Me.dsDefault.Db.GetString(reader, 2))) Then
				reader.Close()
				Throw New xDefaultsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xDefaults")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' Raises xDefaultsUpdating, then inserts the key and value. It reads back SCOPE_IDENTITY,
	''' which SQL Server returns as a decimal, and stores it as the row's DefaultID. This replaces
	''' the temporary negative key the DataSet gave the new row.
	''' </summary>
	Private Sub InsertXdefaults()
		Me.CheckOptimisticConcurrencyXdefaults()
		Me.AfterConfirmXdefaults()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xDefaults] ([DefaultKey], [DefaultValue]) VALUES (@DefaultKey, @DefaultValue); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultKey", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultValue", DbType.String, 250))
		End If
		cmd.SetParameter(0, Me.rowxDefaults("DefaultKey"))
		cmd.SetParameter(1, Me.rowxDefaults("DefaultValue"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxDefaults.DefaultID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxDefaultsUpdated(New xDefaultsEventArgs(Me.rowxDefaults, StatementType.Insert))
		Me.EndLevelXdefaults()
	End Sub

	''' <summary>
	''' Writes both columns back by DefaultID after the concurrency check; the key itself is never
	''' changed.
	''' </summary>
	Private Sub UpdateXdefaults()
		Me.CheckOptimisticConcurrencyXdefaults()
		Me.AfterConfirmXdefaults()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xDefaults] SET [DefaultKey]=@DefaultKey, [DefaultValue]=@DefaultValue  WHERE [DefaultID] = @DefaultID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultKey", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultValue", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxDefaults("DefaultKey"))
		cmd.SetParameter(1, Me.rowxDefaults("DefaultValue"))
		cmd.SetParameter(2, Me.rowxDefaults("DefaultID"))
		cmd.ExecuteStmt()
		Me.OnxDefaultsUpdated(New xDefaultsEventArgs(Me.rowxDefaults, StatementType.Update))
		Me.EndLevelXdefaults()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete first so that the concurrency check runs against the stored
	''' record. The mode saved in sMode131 is put back after EndLevelXdefaults.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXdefaults()
		Me.AfterConfirmXdefaults()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xDefaults]  WHERE [DefaultID] = @DefaultID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxDefaults("DefaultID"))
		cmd.ExecuteStmt()
		Me.OnxDefaultsUpdated(New xDefaultsEventArgs(Me.rowxDefaults, StatementType.Delete))
		Me.rowxDefaults.Delete
		sMode131 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXdefaults()
		Me.Gx_mode = sMode131
	End Sub

	''' <summary>
	''' Resets the modified flag after each written row.
	''' </summary>
	Private Sub EndLevelXdefaults()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Loads the record whose key is in rowxDefaults("DefaultID"). A maxRows below 0 means no
	''' limit. startRow 0 with maxRows 5 becomes TOP 5. startRow 20 with maxRows 10 numbers the rows
	''' by DefaultID and keeps numbers 21 to 30. Only integers are concatenated into the SQL; the
	''' key travels as a parameter.
	''' </summary>
	Private Sub ScanByDefaultID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[DefaultID] = @DefaultID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString131 & "  FROM [xDefaults] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DefaultID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString131 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DefaultID] ) AS DK_PAGENUM   FROM [xDefaults] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString131 & " FROM [xDefaults] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DefaultID] "
		End If
		cmxDefaultsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxDefaultsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxDefaultsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		cmxDefaultsSelect4.SetParameter(0, Me.rowxDefaults("DefaultID"))
		' The record is read right after FetchData without a call to Read, so this relies on
		' FetchData leaving the reader on its first row and setting HasMoreRows.
		Me.xDefaultsSelect4 = cmxDefaultsSelect4.FetchData
		Me.RcdFound131 = 0
		Me.ScanLoadXdefaults()
		Me.LoadDataXdefaults(maxRows)
	End Sub

	''' <summary>
	''' Same paging rules as ScanByDefaultID but with an empty WHERE clause, so it walks the whole
	''' table and needs no parameter.
	''' </summary>
	Private Sub ScanStartXdefaults(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString131 & "  FROM [xDefaults] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DefaultID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString131 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DefaultID] ) AS DK_PAGENUM   FROM [xDefaults] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString131 & " FROM [xDefaults] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DefaultID] "
		End If
		cmxDefaultsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xDefaultsSelect4 = cmxDefaultsSelect4.FetchData
		Me.RcdFound131 = 0
		Me.ScanLoadXdefaults()
		Me.LoadDataXdefaults(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader and copies the next record into rowxDefaults; at the end of the results
	''' RcdFound131 stays 0.
	''' </summary>
	Private Sub ScanNextXdefaults()
		cmxDefaultsSelect4.HasMoreRows = Me.xDefaultsSelect4.Read()
		Me.RcdFound131 = 0
		Me.ScanLoadXdefaults()
	End Sub

	''' <summary>
	''' Copies the reader's current record into rowxDefaults by ordinal. When there is none, the row
	''' is untouched and RcdFound131 keeps the 0 its caller set.
	''' </summary>
	Private Sub ScanLoadXdefaults()
		Me.Gx_mode = StatementType.Select
		If cmxDefaultsSelect4.HasMoreRows Then
			Me.RcdFound131 = 1
			Me.rowxDefaults("DefaultID") = Me.dsDefault.Db.GetInt64(Me.xDefaultsSelect4, 0)
			Me.rowxDefaults("DefaultKey") = Me.dsDefault.Db.GetString(Me.xDefaultsSelect4, 1)
			Me.rowxDefaults("DefaultValue") = Me.dsDefault.Db.GetString(Me.xDefaultsSelect4, 2)
		End If
	End Sub

	Private Sub ScanEndXdefaults()
		Me.xDefaultsSelect4.Close()
	End Sub

	''' <summary>
	''' Raised before each insert, update or delete with the current Gx_mode, so handlers see the
	''' row before it is written.
	''' </summary>
	Private Sub AfterConfirmXdefaults()
		Me.OnxDefaultsUpdating(New xDefaultsEventArgs(Me.rowxDefaults, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXdefaults()
		Me.rowxDefaults = Me.xDefaultsSet.xDefaults.NewxDefaultsRow
	End Sub

	''' <summary>
	''' The first blank row must exist before the scan, because ScanLoadXdefaults writes the first
	''' record into it. EnforceConstraints is saved before BeginLoadData and assigned back after
	''' EndLoadData, so the load leaves the caller's setting as it was.
	''' </summary>
	Private Sub LoadChildXdefaults(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXdefaults()
		Dim enforceConstraints As Boolean = Me.xDefaultsSet.EnforceConstraints
		Me.xDefaultsSet.xDefaults.BeginLoadData()
		ScanStartXdefaults(startRow, maxRows)
		Me.xDefaultsSet.xDefaults.EndLoadData()
		Me.xDefaultsSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Adds up to maxRows records; each pass adds the filled row, creates a blank one and reads the
	''' next record into it. With maxRows -1 the count never matches, so the loop stops only when
	''' the reader runs out; maxRows 0 adds nothing. Example: 3 records with maxRows 2 add two rows
	''' and leave the third unread. RcdFound131 is 0 after the last read, so it is set back to 1
	''' when anything was added.
	''' </summary>
	Private Sub LoadDataXdefaults(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound131 = 0) Then
			Me.ScanLoadXdefaults()
			While (Not (Me.RcdFound131 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXdefaults()
				CreateNewRowXdefaults()
				Me.ScanNextXdefaults()
			End While
		End If
		If count > 0 Then
			Me.RcdFound131 = 1
		End If
		Me.ScanEndXdefaults()
		' rowxDefaults ends on the table's last row, which may be a row that was already there
		' before this fill.
		If Me.xDefaultsSet.xDefaults.Count > 0 Then
			Me.rowxDefaults = Me.xDefaultsSet.xDefaults(Me.xDefaultsSet.xDefaults.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXdefaults, this creates no row, because FillByDefaultID already made the one
	''' that carries the key.
	''' </summary>
	Private Sub LoadByDefaultID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xDefaultsSet.EnforceConstraints
		Me.xDefaultsSet.xDefaults.BeginLoadData()
		ScanByDefaultID(startRow, maxRows)
		Me.xDefaultsSet.xDefaults.EndLoadData()
		Me.xDefaultsSet.EnforceConstraints = enforceConstraints
		If Me.xDefaultsSet.xDefaults.Count > 0 Then
			Me.rowxDefaults = Me.xDefaultsSet.xDefaults(Me.xDefaultsSet.xDefaults.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Attaches the detached row to the table; until this call the row is not part of xDefaultsSet.
	''' </summary>
	Private Sub AddRowXdefaults()
		Me.xDefaultsSet.xDefaults.AddxDefaultsRow(Me.rowxDefaults)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xDefaultsUpdated As xDefaultsUpdateEventHandler
	''' <summary>
	''' Raised after each successful write. xDefaultsUpdatedEvent is the backing field Visual Basic
	''' generates for the event and is Nothing while no handler is attached.
	''' </summary>
	Private Sub OnxDefaultsUpdated(ByVal e As xDefaultsEventArgs)
		If Not (Me.xDefaultsUpdatedEvent Is Nothing) Then
			RaiseEvent xDefaultsUpdated(Me, e)
		End If
	End Sub

	Public Event xDefaultsUpdating As xDefaultsUpdateEventHandler
	Private Sub OnxDefaultsUpdating(ByVal e As xDefaultsEventArgs)
		If Not (Me.xDefaultsUpdatingEvent Is Nothing) Then
			RaiseEvent xDefaultsUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, defaultID) when no record has the requested key; the protected
	''' constructor is the one serialization uses to rebuild it.
	''' </summary>
	<Serializable()> _
	Public Class xDefaultsNotFoundException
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
	''' Thrown when the command reports the record as locked during the concurrency check.
	''' </summary>
	<Serializable()> _
	Public Class xDefaultsDataLockedException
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
	''' Thrown when the record is gone or its key or value no longer match what was loaded.
	''' </summary>
	<Serializable()> _
	Public Class xDefaultsDataChangedException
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
	''' Disposes the data store built by InitializeMembers; every public operation reaches it from a
	''' Finally so the store does not outlive the call.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets every per-call field so that nothing from a previous operation carries over. The
	''' thread-slot transaction replaces the current one when none is set or when the current one
	''' also came from the slot. The flag is set after the assignment because the Transaction setter
	''' clears it.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound131 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__DefaultKeyOriginal = New Object()
		Me.m__DefaultValueOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
