#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads xCompanies rows into an xCompaniesDataSet and writes its pending changes back. Each public
''' operation runs InitializeMembers, gets a connection from the data store, and ends in Cleanup.
''' The private scan and write steps pass their state through the fields below.
''' </summary>
Public Class xCompaniesDataAdapter
	Implements System.Data.IDataAdapter, IxCompaniesDataAdapter

	''' <summary>
	''' Target set of the current call. InitializeMembers replaces it, then each public method
	''' points it at the caller's set.
	''' </summary>
	Private xCompaniesSet As xCompaniesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction was taken from the thread's named data slot in Initialize, so it
	''' is looked up again on every call. The Transaction setter clears it, so a caller-supplied
	''' transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xCompaniesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xCompaniesDataSet.xCompaniesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xCompaniesDataSet.xCompaniesRow
		Public Property Row() As xCompaniesDataSet.xCompaniesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xCompaniesUpdateEventHandler(ByVal sender As Object, ByVal e As xCompaniesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Working row. During loads it is a detached new row that ScanLoadXcompanies fills before it
	''' is added. During Update it is the row currently being written.
	''' </summary>
	Private rowxCompanies As xCompaniesDataSet.xCompaniesRow
	''' <summary>
	''' Created only by GetFillParameters. A value placed in its first parameter turns Fill(dataSet)
	''' into a single-company fill.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order 0 to 6 here is the order that ScanLoadXcompanies and
	''' CheckOptimisticConcurrencyXcompanies read by ordinal, so all three must change together.
	''' </summary>
	Private ReadOnly m_SelectString124 As String = "TM1.[CompanyID], TM1.[CompanyTypeID], TM1.[CompanyIsActive], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyCode], TM1.[CompanyShow]"

	''' <summary>
	''' Set to 1 once a reader row has been loaded or a page added, and 0 otherwise. FillByCompanyID
	''' returns its result from this flag.
	''' </summary>
	Private RcdFound124 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	''' <summary>
	''' Recreated by InitializeMembers on every call and disposed in Cleanup.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Select1 runs the COUNT queries. Select4 holds the reader that the row scans walk through.
	''' </summary>
	Private cmxCompaniesSelect1 As ReadWriteCommand
	Private xCompaniesSelect1 As IDataReader
	Private cmxCompaniesSelect4 As ReadWriteCommand
	Private xCompaniesSelect4 As IDataReader

	''' <summary>
	''' Statement type of the row being processed. It is passed to the Updating event and decides
	''' whether the concurrency check runs.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode124 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Replaces the target set with an empty one, resets the per-call fields, then builds a data
	''' store for SqlClient from the configured connection string and the transaction slot name.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xCompaniesSet = New xCompaniesDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning a value marks the transaction as caller-owned, so Initialize stops replacing it
	''' with the thread slot's value.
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
	''' Always reports Passthrough. Assigned values are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore. Assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Returns a new empty collection on each read, so mappings added to it have no effect.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Returns a copy of the set's current table array without changing the schema, and schemaType
	''' is not used. An empty set gives Tables.Count - 1 = -1, which yields a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxCompaniesDataAdapter Interface "

	''' <summary>
	''' The return value is the row-count growth of the table. For example, 3 rows before and 4
	''' after gives 1. If no row matches, a not-found exception is thrown with a resource message
	''' naming the table.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Integer Implements IxCompaniesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
		If FillByCompanyID(dataSet, companyID) = False Then
			Throw New xCompaniesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
		End If
		Return dataSet.xCompanies.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer Implements IxCompaniesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
		' Applies only after GetFillParameters has been called and the caller set the first
		' parameter's Value. The value's text is parsed as Long, so non-numeric text throws a
		' FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xCompaniesSet = dataSet
				' A start row of 0 and a maxRows of -1 select every row with no paging.
				Me.LoadChildXcompanies(0, -1)
				' Marks the loaded rows as Unchanged, so a later Update does not treat them as
				' inserts.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xCompanies.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByCompanyID(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Boolean Implements IxCompaniesDataAdapter.FillByCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompaniesSet = dataSet
		' The detached row only carries the key into ScanByCompanyID's parameter. Rows are added
		' to the table as they are read.
		Me.rowxCompanies = Me.xCompaniesSet.xCompanies.NewxCompaniesRow
		Me.rowxCompanies.CompanyID = companyID
		Try
			Me.LoadByCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' LoadDataXcompanies sets the flag to 1 whenever at least one row was added.
		If RcdFound124 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function FillByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long) As Integer Implements IxCompaniesDataAdapter.FillByCompanyTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompaniesSet = dataSet
		Me.rowxCompanies = Me.xCompaniesSet.xCompanies.NewxCompaniesRow
		' The filter value travels on the working row, because ScanByCompanyTypeID reads its
		' parameter from there.
		Me.rowxCompanies("CompanyTypeID") = companyTypeID
		Try
			Me.LoadByCompanyTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' Returns 0 however many rows were loaded. Callers count rows through
		' GetRecordCountByCompanyTypeID or the table itself.
		Return 0
	End Function

	Public Overridable Function FillPageByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPageByCompanyTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompaniesSet = dataSet
		Me.rowxCompanies = Me.xCompaniesSet.xCompanies.NewxCompaniesRow
		Me.rowxCompanies("CompanyTypeID") = companyTypeID
		Try
			' startRow is the number of matching rows to skip in CompanyID order, and maxRows is
			' the page size.
			Me.LoadByCompanyTypeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer Implements IxCompaniesDataAdapter.GetRecordCountByCompanyTypeID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByCompanyTypeID(companyTypeID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Gets its own connection because it is called straight after InitializeMembers. A DBNull
	''' count is reported as 0.
	''' </summary>
	Private Function GetInternalRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxCompaniesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyTypeID] = @CompanyTypeID ", False)
		' The parameter is added only when the command has none yet, so a command that already
		' holds it is not given a second one.
		If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmxCompaniesSelect1.SetParameter(0, companyTypeID)
		Me.xCompaniesSelect1 = Me.cmxCompaniesSelect1.FetchData
		If Me.xCompaniesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xCompaniesSelect1.GetInt32(0)
		End If
		Me.xCompaniesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' A typed set is filled in place. Any other set receives a freshly filled typed set through
	''' Merge, and the call returns that set's row count rather than a difference.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCompaniesDataAdapter.Fill
		Me.xCompaniesSet = TryCast(dataSet, xCompaniesDataSet)
		If Not Me.xCompaniesSet Is Nothing Then
			Return Me.Fill(Me.xCompaniesSet)
		End If
		Me.xCompaniesSet = New xCompaniesDataSet
		Me.Fill(Me.xCompaniesSet)
		dataSet.Merge(Me.xCompaniesSet)
		Return xCompaniesSet.xCompanies.Rows.Count
	End Function

	''' <summary>
	''' Pages over all rows ordered by CompanyID and returns 0 whatever the page held.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xCompaniesSet = dataSet
		Try
			Me.LoadChildXcompanies(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxCompaniesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts every xCompanies row with a NOLOCK read on a fresh connection. A DBNull result gives
	''' 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxCompaniesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanies] WITH (NOLOCK) ", False)
		Me.xCompaniesSelect1 = Me.cmxCompaniesSelect1.FetchData
		If Me.xCompaniesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xCompaniesSelect1.GetInt32(0)
		End If
		Me.xCompaniesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Built once through the SqlClient provider factory as a single Int64 parameter named
	''' CompanyID with no value. Until a caller sets Value, Fill(dataSet) keeps loading all rows.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterCompanyID As DbParameter = factory.CreateParameter
			selectCommandParameterCompanyID.ParameterName = "CompanyID"
			selectCommandParameterCompanyID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterCompanyID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxCompaniesDataAdapter.Update
		Dim xCompanies As xCompaniesDataSet.xCompaniesRow

		' Implicit conversion: a set that is not an xCompaniesDataSet throws an
		' InvalidCastException here, while Nothing passes through to the ArgumentException branch.
		Dim typedSet As xCompaniesDataSet = dataSet
		Me.InitializeMembers()
		Me.xCompaniesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xCompaniesSet Is Nothing Then
			Try
				' One transaction covers every changed row. Any exception rolls back all of them
				' and is rethrown, leaving the row states untouched so the caller can retry.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xCompanies
				For Each xCompanies In Me.xCompaniesSet.xCompanies
					Me.rowxCompanies = xCompanies
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxCompanies) Then
						' Must run before the branch below. It sets Gx_mode, captures the original
						' values for the concurrency check, and for deleted rows sets _Gxremove
						' and swaps in a readable clone.
						ReadRowXcompanies()
						If Me.rowxCompanies.RowState = DataRowState.Added Then
							Me.InsertXcompanies()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcompanies()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Runs only after Commit. Deleted rows leave the table, and added or modified rows
				' become Unchanged.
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

	Private Sub LoadRowXcompanies()
		AddRowXcompanies()
	End Sub

	''' <summary>
	''' Snapshot of the row's values as last loaded. CheckOptimisticConcurrencyXcompanies compares
	''' them with the stored row.
	''' </summary>
	Private m__CompanyTypeIDOriginal As Object
	Private m__CompanyIsActiveOriginal As Object
	Private m__CompanyNameOriginal As Object
	Private m__CompanyABNOriginal As Object
	Private m__CompanyCodeOriginal As Object
	Private m__CompanyShowOriginal As Object

	Private Sub ReadRowXcompanies()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxCompanies.RowState)
		' Added rows have no Original version, so their current values are captured instead.
		' Deleted rows only have an Original version, which is why that version is read here.
		If Me.rowxCompanies.RowState <> DataRowState.Added Then
			Me.m__CompanyTypeIDOriginal = Me.rowxCompanies("CompanyTypeID", DataRowVersion.Original)
			Me.m__CompanyIsActiveOriginal = Me.rowxCompanies("CompanyIsActive", DataRowVersion.Original)
			Me.m__CompanyNameOriginal = Me.rowxCompanies("CompanyName", DataRowVersion.Original)
			Me.m__CompanyABNOriginal = Me.rowxCompanies("CompanyABN", DataRowVersion.Original)
			Me.m__CompanyCodeOriginal = Me.rowxCompanies("CompanyCode", DataRowVersion.Original)
			Me.m__CompanyShowOriginal = Me.rowxCompanies("CompanyShow", DataRowVersion.Original)
		Else
			Me.m__CompanyTypeIDOriginal = Me.rowxCompanies("CompanyTypeID")
			Me.m__CompanyIsActiveOriginal = Me.rowxCompanies("CompanyIsActive")
			Me.m__CompanyNameOriginal = Me.rowxCompanies("CompanyName")
			Me.m__CompanyABNOriginal = Me.rowxCompanies("CompanyABN")
			Me.m__CompanyCodeOriginal = Me.rowxCompanies("CompanyCode")
			Me.m__CompanyShowOriginal = Me.rowxCompanies("CompanyShow")
		End If
		Me._Gxremove = (Me.rowxCompanies.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' Later steps read rowxCompanies("CompanyID") without a version, which a deleted row
			' cannot supply, so a clone built from the original values is used instead.
			Me.rowxCompanies = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxCompanies)
		End If
	End Sub

	''' <summary>
	''' Skipped for inserts. It reads the stored row WITH (UPDLOCK) inside the Update transaction. A
	''' lock reported by the command raises DataLocked. A missing row, or any column differing from
	''' the captured originals, raises DataChanged.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcompanies()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [CompanyID], [CompanyTypeID], [CompanyIsActive], [CompanyName], [CompanyABN], [CompanyCode], [CompanyShow] FROM [xCompanies] WITH (UPDLOCK) WHERE [CompanyID] = @CompanyID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxCompanies("CompanyID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xCompaniesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xCompanies")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Me.m__CompanyTypeIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 1)) _
					AndAlso Me.m__CompanyIsActiveOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 2)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CompanyNameOriginal, Me.dsDefault.Db.GetString(reader, 3)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CompanyABNOriginal, Me.dsDefault.Db.GetString(reader, 4)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__CompanyCodeOriginal, Me.dsDefault.Db.GetString(reader, 5)) _
					AndAlso Me.m__CompanyShowOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 6))) Then
				reader.Close()
				Throw New xCompaniesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xCompanies")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The Updating event fires before the parameters are read, so handler edits to the row are
	''' written. The concurrency check returns at once here because Gx_mode is Insert.
	''' </summary>
	Private Sub InsertXcompanies()
		Me.CheckOptimisticConcurrencyXcompanies()
		Me.AfterConfirmXcompanies()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xCompanies] ([CompanyTypeID], [CompanyIsActive], [CompanyName], [CompanyABN], [CompanyCode], [CompanyShow]) VALUES (@CompanyTypeID, @CompanyIsActive, @CompanyName, @CompanyABN, @CompanyCode, @CompanyShow); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyIsActive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyABN", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyShow", DbType.Boolean))
		End If
		' SetParameter is positional, so the indexes must follow the order in which the parameters
		' were added above.
		cmd.SetParameter(0, Me.rowxCompanies("CompanyTypeID"))
		cmd.SetParameter(1, Me.rowxCompanies("CompanyIsActive"))
		cmd.SetParameter(2, Me.rowxCompanies("CompanyName"))
		cmd.SetParameter(3, Me.rowxCompanies("CompanyABN"))
		cmd.SetParameter(4, Me.rowxCompanies("CompanyCode"))
		cmd.SetParameter(5, Me.rowxCompanies("CompanyShow"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY comes back as a decimal and replaces the row's local key. For example,
		' 42D becomes CompanyID 42.
		Me.rowxCompanies.CompanyID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxCompaniesUpdated(New xCompaniesEventArgs(Me.rowxCompanies, StatementType.Insert))
		Me.EndLevelXcompanies()
	End Sub

	Private Sub UpdateXcompanies()
		Me.CheckOptimisticConcurrencyXcompanies()
		Me.AfterConfirmXcompanies()
		' CompanyID is added last, so index 6 feeds the WHERE clause.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xCompanies] SET [CompanyTypeID]=@CompanyTypeID, [CompanyIsActive]=@CompanyIsActive, [CompanyName]=@CompanyName, [CompanyABN]=@CompanyABN, [CompanyCode]=@CompanyCode, [CompanyShow]=@CompanyShow  WHERE [CompanyID] = @CompanyID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyIsActive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyABN", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyShow", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxCompanies("CompanyTypeID"))
		cmd.SetParameter(1, Me.rowxCompanies("CompanyIsActive"))
		cmd.SetParameter(2, Me.rowxCompanies("CompanyName"))
		cmd.SetParameter(3, Me.rowxCompanies("CompanyABN"))
		cmd.SetParameter(4, Me.rowxCompanies("CompanyCode"))
		cmd.SetParameter(5, Me.rowxCompanies("CompanyShow"))
		cmd.SetParameter(6, Me.rowxCompanies("CompanyID"))
		' The affected row count is not read; the UPDLOCK check above is what detects a changed or
		' missing row.
		cmd.ExecuteStmt()
		Me.OnxCompaniesUpdated(New xCompaniesEventArgs(Me.rowxCompanies, StatementType.Update))
		Me.EndLevelXcompanies()
	End Sub

	Private Sub Delete()
		' Set explicitly so the concurrency check runs and the Updating event reports Delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcompanies()
		Me.AfterConfirmXcompanies()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xCompanies]  WHERE [CompanyID] = @CompanyID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		' Adds ForeignKeyError to the mask, so the violation can be read from cmd.ForeignKeyError,
		' which is checked next.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowxCompanies("CompanyID"))
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckDeleteErrorsXcompanies()
		End If
		Me.OnxCompaniesUpdated(New xCompaniesEventArgs(Me.rowxCompanies, StatementType.Delete))
		' Acts on the clone that ReadRowXcompanies made, not on the caller's row.
		Me.rowxCompanies.Delete
		' Gx_mode is saved and restored around EndLevelXcompanies.
		sMode124 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcompanies()
		Me.Gx_mode = sMode124
	End Sub

	''' <summary>
	''' Probes iPurchaseOrder by supplier and then iSaleOrder by customer, and the first match
	''' throws its table's invalid-delete exception. If neither has a referencing row, it returns
	''' and the delete continues.
	''' </summary>
	Private Sub CheckDeleteErrorsXcompanies()
		Dim cmiPurchaseOrder As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [PurchaseOrderID] FROM [iPurchaseOrder] WITH (NOLOCK) WHERE [iSupplierCompanyID] = @CompanyID ", False)
		If cmiPurchaseOrder.IDbCommand.Parameters.Count = 0 Then
			cmiPurchaseOrder.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmiPurchaseOrder.SetParameter(0, Me.rowxCompanies("CompanyID"))
		Dim iPurchaseOrderReader As IDataReader = cmiPurchaseOrder.FetchData()
		If cmiPurchaseOrder.HasMoreRows Then
			iPurchaseOrderReader.Close()
			Throw New iPurchaseOrderInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPurchaseOrder"))
		End If
		iPurchaseOrderReader.Close()

		Dim cmiSaleOrder As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [SaleOrderID] FROM [iSaleOrder] WITH (NOLOCK) WHERE [iCustomerCompanyID] = @CompanyID ", False)
		If cmiSaleOrder.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrder.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmiSaleOrder.SetParameter(0, Me.rowxCompanies("CompanyID"))
		Dim iSaleOrderReader As IDataReader = cmiSaleOrder.FetchData()
		If cmiSaleOrder.HasMoreRows Then
			iSaleOrderReader.Close()
			Throw New iSaleOrderInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iSaleOrder"))
		End If
		iSaleOrderReader.Close()

	End Sub

	Private Sub EndLevelXcompanies()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three queries. A negative maxRows selects all matching rows. A maxRows of 0 or
	''' more with startRow 0 uses TOP maxRows. Otherwise ROW_NUMBER picks rows startRow+1 to
	''' startRow+maxRows; for example, 20 and 10 give rows 21 to 30. Only integers are concatenated
	''' in, and the key is passed as a parameter.
	''' </summary>
	Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString124 & "  FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString124 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM   FROM [xCompanies] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString124 & " FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID] "
		End If
		cmxCompaniesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxCompaniesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmxCompaniesSelect4.SetParameter(0, Me.rowxCompanies("CompanyID"))
		Me.xCompaniesSelect4 = cmxCompaniesSelect4.FetchData
		' ScanLoadXcompanies raises the flag to 1 if the reader is positioned on a row.
		Me.RcdFound124 = 0
		Me.ScanLoadXcompanies()
		Me.LoadDataXcompanies(maxRows)
	End Sub

	''' <summary>
	''' Same three query shapes as ScanByCompanyID, filtered by the CompanyTypeID held on the
	''' working row.
	''' </summary>
	Private Sub ScanByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CompanyTypeID] = @CompanyTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString124 & "  FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString124 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM   FROM [xCompanies] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString124 & " FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID] "
		End If
		cmxCompaniesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxCompaniesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmxCompaniesSelect4.SetParameter(0, Me.rowxCompanies("CompanyTypeID"))
		Me.xCompaniesSelect4 = cmxCompaniesSelect4.FetchData
		Me.RcdFound124 = 0
		Me.ScanLoadXcompanies()
		Me.LoadDataXcompanies(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes with an empty WHERE clause, so the command takes no parameters.
	''' </summary>
	Private Sub ScanStartXcompanies(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString124 & "  FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString124 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM   FROM [xCompanies] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString124 & " FROM [xCompanies] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[CompanyID] "
		End If
		cmxCompaniesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xCompaniesSelect4 = cmxCompaniesSelect4.FetchData
		Me.RcdFound124 = 0
		Me.ScanLoadXcompanies()
		Me.LoadDataXcompanies(maxRows)
	End Sub

	Private Sub ScanNextXcompanies()
		' The Read result becomes the command's HasMoreRows, which ScanLoadXcompanies tests next.
		cmxCompaniesSelect4.HasMoreRows = Me.xCompaniesSelect4.Read()
		Me.RcdFound124 = 0
		Me.ScanLoadXcompanies()
	End Sub

	''' <summary>
	''' Copies the reader's current row into the working row by ordinal. When no row remains, it
	''' leaves the working row untouched and RcdFound124 at 0.
	''' </summary>
	Private Sub ScanLoadXcompanies()
		Me.Gx_mode = StatementType.Select
		If cmxCompaniesSelect4.HasMoreRows Then
			Me.RcdFound124 = 1
			Me.rowxCompanies("CompanyID") = Me.dsDefault.Db.GetInt64(Me.xCompaniesSelect4, 0)
			Me.rowxCompanies("CompanyTypeID") = Me.dsDefault.Db.GetInt64(Me.xCompaniesSelect4, 1)
			Me.rowxCompanies("CompanyIsActive") = Me.dsDefault.Db.GetBoolean(Me.xCompaniesSelect4, 2)
			Me.rowxCompanies("CompanyName") = Me.dsDefault.Db.GetString(Me.xCompaniesSelect4, 3)
			Me.rowxCompanies("CompanyABN") = Me.dsDefault.Db.GetString(Me.xCompaniesSelect4, 4)
			Me.rowxCompanies("CompanyCode") = Me.dsDefault.Db.GetString(Me.xCompaniesSelect4, 5)
			Me.rowxCompanies("CompanyShow") = Me.dsDefault.Db.GetBoolean(Me.xCompaniesSelect4, 6)
		End If
	End Sub

	Private Sub ScanEndXcompanies()
		Me.xCompaniesSelect4.Close()
	End Sub

	''' <summary>
	''' Raised before any SQL is built, with the mode of the pending statement.
	''' </summary>
	Private Sub AfterConfirmXcompanies()
		Me.OnxCompaniesUpdating(New xCompaniesEventArgs(Me.rowxCompanies, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXcompanies()
		Me.rowxCompanies = Me.xCompaniesSet.xCompanies.NewxCompaniesRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends constraint checks during the bulk add. EndLoadData re-checks them and
	''' throws if the loaded rows break a constraint. Afterwards, EnforceConstraints is put back to
	''' its saved value.
	''' </summary>
	Private Sub LoadChildXcompanies(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcompanies()
		Dim enforceConstraints As Boolean = Me.xCompaniesSet.EnforceConstraints
		Me.xCompaniesSet.xCompanies.BeginLoadData()
		ScanStartXcompanies(startRow, maxRows)
		Me.xCompaniesSet.xCompanies.EndLoadData()
		Me.xCompaniesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the filled row, starts a blank one, and advances the reader. With count
	''' &lt;&gt; maxRows, a maxRows of -1 never stops the loop early, and 0 stops it at once. For
	''' example, maxRows 2 over 5 rows adds 2.
	''' </summary>
	Private Sub LoadDataXcompanies(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound124 = 0) Then
			Me.ScanLoadXcompanies()
			While (Not (Me.RcdFound124 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcompanies()
				CreateNewRowXcompanies()
				Me.ScanNextXcompanies()
			End While
		End If
		' The loop ends with the flag at 0 when the reader runs out, so a non-zero count restores
		' it.
		If count > 0 Then
			Me.RcdFound124 = 1
		End If
		Me.ScanEndXcompanies()
		' The working row ends on the table's last row, which may be a pre-existing row if nothing
		' was added.
		If Me.xCompaniesSet.xCompanies.Count > 0 Then
			Me.rowxCompanies = Me.xCompaniesSet.xCompanies(Me.xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	''' <summary>
	''' The working row must already hold the CompanyID, because ScanByCompanyID reads its parameter
	''' from it.
	''' </summary>
	Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xCompaniesSet.EnforceConstraints
		Me.xCompaniesSet.xCompanies.BeginLoadData()
		ScanByCompanyID(startRow, maxRows)
		Me.xCompaniesSet.xCompanies.EndLoadData()
		Me.xCompaniesSet.EnforceConstraints = enforceConstraints
		If Me.xCompaniesSet.xCompanies.Count > 0 Then
			Me.rowxCompanies = Me.xCompaniesSet.xCompanies(Me.xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	Private Sub LoadByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xCompaniesSet.EnforceConstraints
		Me.xCompaniesSet.xCompanies.BeginLoadData()
		ScanByCompanyTypeID(startRow, maxRows)
		Me.xCompaniesSet.xCompanies.EndLoadData()
		Me.xCompaniesSet.EnforceConstraints = enforceConstraints
		If Me.xCompaniesSet.xCompanies.Count > 0 Then
			Me.rowxCompanies = Me.xCompaniesSet.xCompanies(Me.xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	Private Sub AddRowXcompanies()
		Me.xCompaniesSet.xCompanies.AddxCompaniesRow(Me.rowxCompanies)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised once per written row after its SQL runs, still inside the open transaction.
	''' </summary>
	Public Event xCompaniesUpdated As xCompaniesUpdateEventHandler
	Private Sub OnxCompaniesUpdated(ByVal e As xCompaniesEventArgs)
		If Not (Me.xCompaniesUpdatedEvent Is Nothing) Then
			RaiseEvent xCompaniesUpdated(Me, e)
		End If
	End Sub

	Public Event xCompaniesUpdating As xCompaniesUpdateEventHandler
	Private Sub OnxCompaniesUpdating(ByVal e As xCompaniesEventArgs)
		If Not (Me.xCompaniesUpdatingEvent Is Nothing) Then
			RaiseEvent xCompaniesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Each exception class follows the same pattern: standard constructors plus the protected
	''' serialization constructor required by the Serializable attribute.
	''' </summary>
	<Serializable()> _
	Public Class xCompaniesNotFoundException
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
	Public Class xCompaniesDataLockedException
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
	Public Class xCompaniesDataChangedException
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


	<Serializable()> _
	Public Class iPurchaseOrderInvalidDeleteException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class iSaleOrderInvalidDeleteException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

#End Region
#Region " Base Class Methods "

	''' <summary>
	''' Disposes the data store created by InitializeMembers. Every public operation ends here,
	''' including on exceptions thrown inside its Try block.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound124 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Placeholder objects. ReadRowXcompanies overwrites them before any concurrency check
		' reads them.
		Me.m__CompanyTypeIDOriginal = New Object()
		Me.m__CompanyIsActiveOriginal = New Object()
		Me.m__CompanyNameOriginal = New Object()
		Me.m__CompanyABNOriginal = New Object()
		Me.m__CompanyCodeOriginal = New Object()
		Me.m__CompanyShowOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' Re-reads the thread's named slot unless the caller set Transaction explicitly. An empty
		' slot yields Nothing, so the data store works without a transaction.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Set after the property assignment, because the Transaction setter itself clears the
			' flag.
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
