' Moves rows of the iInventoryNewJobItem table between SQL Server and a typed
' iInventoryNewJobItemDataSet: it reads all rows, one page of rows or a single row by its ID,
' counts rows, and writes back inserted, modified and deleted rows. Each public operation first
' calls InitializeMembers to reset the shared state, build a new DataStore and pick up any
' thread-slot transaction, then opens a read-write connection, works on the shared current row
' field rowiInventoryNewJobItem, and finally calls Cleanup to dispose the DataStore. On reads, a
' query is built and opened, ScanLoad copies each reader row into the current row, and LoadData
' adds it to the table and starts a new row. On Update, every changed row is copied into the
' original-value fields, checked against the database under an update lock, and then inserted,
' updated or deleted inside one transaction, with the Updating and Updated events raised around
' each statement.
Option Explicit On
Option Strict On

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' Generated DataAdapter class.
''' Can be used to fill, update, fill schema, delete and insert a strongly
''' typed DataSet of type iInventoryNewJobItemDataSet with 
''' iInventoryNewJobItemDataSet.iInventoryNewJobItemRow rows.
''' This class may be customized.
''' </summary>
Public Class iInventoryNewJobItemDataAdapter
	Implements System.Data.IDataAdapter, IiInventoryNewJobItemDataAdapter

	#Region "TableAdapter - DataAdapter"


	#Region "Declaration of other fields and properties."

	''' <summary>
	''' The typed set that the current call fills or updates. Each public method replaces it with
	''' its own argument, so it only holds meaning for the duration of one call.
	''' </summary>
	Private iInventoryNewJobItemSet As iInventoryNewJobItemDataSet

	' The current transaction value
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot rather than set
	''' through the Transaction property. Initialize uses it to decide whether to read the slot
	''' again.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	#End Region ' Declaration of other fields and properties.


	#Region "Private Fields"


	' Current dataset row
	Private rowiInventoryNewJobItem As iInventoryNewJobItemDataSet.iInventoryNewJobItemRow
	' Cached parameters
	Private fillDataParameters As DbParameter()
	#End Region

	#Region "SQL Fragments"


	' SQL Select statement to retrieve the Group
	Private ReadOnly m_SelectString128 As String = "TM1.[InventoryNewJobItemID], TM1.[InventoryNewJobItemDate], TM1.[InventoryNewJobItemUserName], TM1.[NewJobNo], TM1.[NewJobItemNo], TM1.[NewJobItemQty]"


	#End Region ' SQL Fragments

	#Region "Data Adapter event handlers"


	' Delegate for the iInventoryNewJobItemUpdated and iInventoryNewJobItemUpdating events
	Public Delegate Sub iInventoryNewJobItemUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryNewJobItemEventArgs)

	' Event raised after a row is updated - to extend the functionality / validation
	Public Event iInventoryNewJobItemUpdated As iInventoryNewJobItemUpdateEventHandler
	' Event raised before a row is updated - to extend the functionality / validation
	Public Event iInventoryNewJobItemUpdating As iInventoryNewJobItemUpdateEventHandler


	#End Region ' Data Adapter event handlers

	#Region "Cleanup"

	''' <summary>
	''' Must run after every operation that called InitializeMembers, because each of those calls
	''' creates a new DataStore that only this method disposes.
	''' </summary>
	Protected Sub Cleanup()

		' Clean up non-managed objects.
		dsDefault.Dispose()

	End Sub

	#End Region ' Cleanup

	#Region "Custom Data Adapter Methods"

#End Region

	#Region "Initialize data adapter"

	Private Sub Initialize()
		' Resource strings for error messages come from the shared ResourceManager. Table display
		' names come from the "Tables" resource of the executing assembly, and both are formatted
		' into the exception texts.
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound128 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		' These placeholders are replaced by ReadRowIinventorynewjobitem before the concurrency
		' check reads them on the Update path.
		m__InventoryNewJobItemDateOriginal = New Object()
		m__InventoryNewJobItemUserNameOriginal = New Object()
		m__NewJobNoOriginal = New Object()
		m__NewJobItemNoOriginal = New Object()
		m__NewJobItemQtyOriginal = New Object()
		IsModified = 0
		m_WhereString = ""

		' This is needed to be able to participate in a transaction.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub

	#End Region

	''' <summary>
	''' Called at the start of each public operation, so state left over from an earlier call never
	''' leaks into the next one.
	''' </summary>
	Private Sub InitializeMembers()

		' Members initialization.
		iInventoryNewJobItemSet = New iInventoryNewJobItemDataSet()
		' Initialize runs before the DataStore is created, so the transaction is already resolved
		' when GetReadWriteConnection receives daCurrentTransaction.
		Initialize()

		' Creation of the data store object.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

	#Region "IDataAdapter - DataAdapter"

	''' <summary>
	''' Setting this marks the transaction as caller-owned. Initialize then stops replacing it with
	''' the value from the thread slot.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get

		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
			daTransactionFromSlot = False
		End Set
	End Property

	#Region "Declaration of other fields and properties."

	''' <summary>
	''' Holds 1 when the last scan or key lookup positioned on a row and 0 otherwise.
	''' FillByInventoryNewJobItemID turns it into its Boolean result.
	''' </summary>
	Private RcdFound128 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean
	''' <summary>
	''' Created anew by every InitializeMembers call and disposed by Cleanup.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	''' <summary>
	''' This command and reader are used only for the row count query. The Select4 pair carries the
	''' scans that fill the table.
	''' </summary>
	Private cmiInventoryNewJobItemSelect1 As ReadWriteCommand
	Private iInventoryNewJobItemSelect1 As IDataReader
	Private cmiInventoryNewJobItemSelect4 As ReadWriteCommand
	Private iInventoryNewJobItemSelect4 As IDataReader
	''' <summary>
	''' The statement type of the row being processed: Insert, Update, Delete or Select. It decides
	''' whether the concurrency check runs and is passed to the Updating event.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode128 As StatementType
	''' <summary>
	''' These five fields hold the column values as they were when the row was read. The concurrency
	''' check compares them with the database before an update or delete.
	''' </summary>
	Private m__InventoryNewJobItemDateOriginal As Object
	Private m__InventoryNewJobItemUserNameOriginal As Object
	Private m__NewJobNoOriginal As Object
	Private m__NewJobItemNoOriginal As Object
	Private m__NewJobItemQtyOriginal As Object

	#End Region ' Declaration of other fields and properties.

	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The getter always returns Passthrough and the setter discards any value, so callers
			' cannot change the mapping behaviour.
			Return MissingMappingAction.Passthrough
		End Get
		Set
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is built on each call, so mappings added to it are not kept.
			Dim dataTableMappingCollection As New DataTableMappingCollection()

			Return dataTableMappingCollection
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Copies the tables already present in the set and returns them. No schema is read from
		' the database, whatever schemaType asks for.
		Dim dataTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}

		dataSet.Tables.CopyTo(dataTables, 0)

		' do no action yet.
		Return dataTables
	End Function

	Public Overridable Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal dataRecord As IDataRecord) As Integer
		' Reads the InventoryNewJobItemID column of the record, converts it with CLng, and fills
		' by that key. A missing row therefore throws iInventoryNewJobItemNotFoundException.
		Return Fill(dataSet, CLng(dataRecord("InventoryNewJobItemID")))
	End Function

	Public Overridable Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("InventoryNewJobItemID")))
	End Function

	Public Overridable Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal inventoryNewJobItemID As Long) As Integer _
				Implements IiInventoryNewJobItemDataAdapter.Fill
		' A missing ID is reported by throwing NotFound, never by the return value.
		Dim rowsBefore As Integer = dataSet.iInventoryNewJobItem.Rows.Count
		' Returns the number of rows added. For example, if the table held 3 rows and the ID is
		' found, the count becomes 4 and 1 is returned.
		If FillByInventoryNewJobItemID(dataSet, inventoryNewJobItemID) Then
			Return dataSet.iInventoryNewJobItem.Rows.Count - rowsBefore
		Else
			Throw New iInventoryNewJobItemNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryNewJobItem")))
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As iInventoryNewJobItemDataSet) As Integer _
				Implements IiInventoryNewJobItemDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iInventoryNewJobItem.Rows.Count
		' Once GetFillParameters has created the parameter array, this overload always fills by
		' the single ID placed in its Value. The value is converted through ToString and
		' Long.Parse.
		If Not fillDataParameters Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				' Cleanup, members initialization.
				InitializeMembers()

				' Read Write Connection.
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				iInventoryNewJobItemSet = dataSet

				' Start row 0 with maxRows -1 builds the unpaged query, so every row in the table
				' is loaded.
				LoadChildIinventorynewjobitem(0, -1)

				' Accepting the changes leaves the loaded rows Unchanged, so a later Update skips
				' them until they are edited.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If

		Return dataSet.iInventoryNewJobItem.Rows.Count - rowsBefore
	End Function

	'*************************************************************************************
	'*** Fill the Dataset with relation per primary Key
	'*************************************************************************************
	Public Overridable Function FillByInventoryNewJobItemID(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal inventoryNewJobItemID As Long) As Boolean _
				Implements IiInventoryNewJobItemDataAdapter.FillByInventoryNewJobItemID
		' Cleanup, members initialization.
		InitializeMembers()

		' Read Write Connection.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iInventoryNewJobItemSet = dataSet

		' A detached row that holds only the requested ID. ScanByInventoryNewJobItemID reads its
		' parameter from this row, ScanLoad then fills the same row, and LoadData adds it to the
		' table.
		rowiInventoryNewJobItem = iInventoryNewJobItemSet.iInventoryNewJobItem.NewiInventoryNewJobItemRow

		rowiInventoryNewJobItem.InventoryNewJobItemID = inventoryNewJobItemID
		Try
			' maxRows -1 means the keyed query runs without TOP or paging.
			LoadByInventoryNewJobItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' RcdFound128 is 1 only when LoadData added at least one row, so a missing ID gives False
		' here. The Fill(dataSet, id) overload turns that False into an exception.
		If (RcdFound128 = 0) Then
			Return False
		Else
			Return True
		End If

	End Function

	'*************************************************************************************
	'*** Fill the Merge the DataSet returned with the DataSet
	'*************************************************************************************
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer _
				Implements IDataAdapter.Fill, IiInventoryNewJobItemDataAdapter.Fill
		' A typed set is filled directly and the added-row delta is returned. Any other DataSet
		' gets a fresh typed set that is filled and then merged into it, and the total row count
		' of that fresh set is returned.
		iInventoryNewJobItemSet = TryCast(dataSet, iInventoryNewJobItemDataSet)
		If Not iInventoryNewJobItemSet Is Nothing Then
			Return Fill(iInventoryNewJobItemSet)
		Else
			iInventoryNewJobItemSet = New iInventoryNewJobItemDataSet()
			Fill(iInventoryNewJobItemSet)

			dataSet.Merge(iInventoryNewJobItemSet)
		End If

		Return iInventoryNewJobItemSet.iInventoryNewJobItem.Rows.Count
	End Function

	Public Overridable Function FillPage(ByVal dataSet As iInventoryNewJobItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
				Implements IiInventoryNewJobItemDataAdapter.FillPage
		' Cleanup, members initialization.
		InitializeMembers()

		' Read Write Connection.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iInventoryNewJobItemSet = dataSet

		Try
			' Loads rows startRow+1 through startRow+maxRows in ID order. For example, startRow 20
			' with maxRows 10 loads rows 21 to 30. A negative maxRows loads every row.
			LoadChildIinventorynewjobitem(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' Returns 0 no matter how many rows the page loaded. Callers must count the table
		' themselves.
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer _
				Implements IiInventoryNewJobItemDataAdapter.GetRecordCount
		Dim record As Integer
		Try
			InitializeMembers()
			' The count runs with its own connection, obtained inside GetInternalRecordCount.
			' Cleanup disposes the DataStore even if the query throws.
			record = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try

		Return record
	End Function

	Private Function GetInternalRecordCount() As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' The NOLOCK hint reads without shared locks, so the count can include uncommitted rows
		' from other transactions.
		cmiInventoryNewJobItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryNewJobItem] WITH (NOLOCK) ", False)

		iInventoryNewJobItemSelect1 = cmiInventoryNewJobItemSelect1.FetchData()
		' A NULL result is mapped to 0, so an empty table reports 0.
		If iInventoryNewJobItemSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iInventoryNewJobItemSelect1.GetInt32(0)
		End If
		iInventoryNewJobItemSelect1.Close()

		Return recordCount
	End Function

	'*************************************************
	'*** Used to Fill the parameters array
	'*************************************************
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		' The parameter is created once and cached. The caller sets its Value, and from then on
		' Fill(dataSet) fills by that ID instead of loading all rows.
		If fillDataParameters Is Nothing Then
			Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = dbProviderFactory.CreateParameter()
			parameter.ParameterName = "InventoryNewJobItemID"
			parameter.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {parameter}
		End If
		Return fillDataParameters
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
				Implements IDataAdapter.Update, IiInventoryNewJobItemDataAdapter.Update
		' CType throws InvalidCastException for a DataSet that is not an
		' iInventoryNewJobItemDataSet. A Nothing argument passes through and reaches the
		' ArgumentException branch.
		Dim typedSet As iInventoryNewJobItemDataSet = CType(dataSet, iInventoryNewJobItemDataSet)
		' Cleanup, members initialization.
		InitializeMembers()

		iInventoryNewJobItemSet = typedSet

		' Read Write Connection.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not iInventoryNewJobItemSet Is Nothing Then
			Try
				' All row writes of one Update call share this transaction, so a failure on any
				' row undoes the rows written before it.
				connDefault.BeginTransaction()

				' The loop variable is the shared field itself, so ReadRow, the concurrency check,
				' the SQL helpers and the events all work on the row being visited.
				For Each rowiInventoryNewJobItem In iInventoryNewJobItemSet.iInventoryNewJobItem
					If (Helpers.IsRowChanged(rowiInventoryNewJobItem)) Then
						' The Read Row is called to COPY the Null Flags, and the original values into internal data.
						ReadRowIinventorynewjobitem()

						' Added rows are inserted. Other changed rows are deleted when ReadRow
						' flagged them as Deleted, and updated otherwise.
						If rowiInventoryNewJobItem.RowState = DataRowState.Added Then
							InsertIinventorynewjobitem()
						Else
							If (_Gxremove) Then
								Delete()
							Else
								UpdateIinventorynewjobitem()
							End If
						End If
					End If
				Next rowiInventoryNewJobItem

				connDefault.Commit()

				' Changes are accepted only after the commit, so a rollback leaves every row state
				' intact and the same set can be passed to Update again.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Any failure, including a lock or changed-data exception or one thrown by an
				' event handler, rolls back the whole batch before it is rethrown.
				connDefault.Rollback()
				Throw ex
			Finally
				Cleanup()
			End Try
		Else
			' The DataStore was already created by InitializeMembers, so it is disposed here
			' before the argument error is thrown.
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		' Always returns 0 rather than the number of rows written.
		Return 0
	End Function

	#End Region ' IDataAdapter - DataAdapter


#Region "Declaration of other fields and properties."

#End Region ' Declaration of other fields and properties.


#Region "Private Methods Load and Fill Data"

#End Region ' Private Methods Load and Fill Data
#Region "Private Methods"

	''' <summary>
	''' Adds the current row to the table. LoadData then calls CreateNewRow so the next reader row
	''' gets a fresh row object.
	''' </summary>
	Private Sub LoadRowIinventorynewjobitem()
		AddRowIinventorynewjobitem()
	End Sub

	Private Sub ReadRowIinventorynewjobitem()
		' Records whether the row will be inserted, updated or deleted, based on its RowState.
		Gx_mode = Mode.FromRowState(rowiInventoryNewJobItem.RowState)

		' The current values of a Deleted row cannot be read, so the date is only passed through
		' DateTimeUtil.ResetTimeObject for rows that still have current values.
		If (rowiInventoryNewJobItem.RowState <> DataRowState.Deleted) Then
			rowiInventoryNewJobItem("InventoryNewJobItemDate") = DateTimeUtil.ResetTimeObject(rowiInventoryNewJobItem("InventoryNewJobItemDate"))
		End If

		' An Added row has no Original version, so its current values stand in as the originals.
		' The concurrency check skips Insert anyway.
		If rowiInventoryNewJobItem.RowState <> DataRowState.Added Then
			m__InventoryNewJobItemDateOriginal = rowiInventoryNewJobItem("InventoryNewJobItemDate", DataRowVersion.Original)
			m__InventoryNewJobItemUserNameOriginal = rowiInventoryNewJobItem("InventoryNewJobItemUserName", DataRowVersion.Original)
			m__NewJobNoOriginal = rowiInventoryNewJobItem("NewJobNo", DataRowVersion.Original)
			m__NewJobItemNoOriginal = rowiInventoryNewJobItem("NewJobItemNo", DataRowVersion.Original)
			m__NewJobItemQtyOriginal = rowiInventoryNewJobItem("NewJobItemQty", DataRowVersion.Original)
		Else
			m__InventoryNewJobItemDateOriginal = rowiInventoryNewJobItem("InventoryNewJobItemDate")
			m__InventoryNewJobItemUserNameOriginal = rowiInventoryNewJobItem("InventoryNewJobItemUserName")
			m__NewJobNoOriginal = rowiInventoryNewJobItem("NewJobNo")
			m__NewJobItemNoOriginal = rowiInventoryNewJobItem("NewJobItemNo")
			m__NewJobItemQtyOriginal = rowiInventoryNewJobItem("NewJobItemQty")
		End If

		_Gxremove = (rowiInventoryNewJobItem.RowState = DataRowState.Deleted)
		' So the data will exist in the Original version in case of Delete.
		If (_Gxremove) Then
			' A deleted row's values exist only in its Original version. The row is swapped for a
			' clone of those values so Delete can read the key and the events receive a readable
			' row.
			rowiInventoryNewJobItem = CType(DataSetUtil.CloneOriginalDataRow(rowiInventoryNewJobItem), iInventoryNewJobItemDataSet.iInventoryNewJobItemRow)
		End If

	End Sub

	''' <summary>
	''' Loads the current row's columns from the database by its InventoryNewJobItemID and sets
	''' RcdFound128 to 1 on a hit or 0 on a miss. It uses NOLOCK and does no locking.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim cmBC As ReadWriteCommand

		cmBC = connDefault.GetCommand("SELECT [InventoryNewJobItemID], [InventoryNewJobItemDate], [InventoryNewJobItemUserName], [NewJobNo], [NewJobItemNo], [NewJobItemQty] FROM [iInventoryNewJobItem] WITH (NOLOCK) WHERE [InventoryNewJobItemID] = @InventoryNewJobItemID ", False)

		' Parameters for Select
		If cmBC.IDbCommand.Parameters.Count = 0 Then
			' Parameters are added only when the command has none, so they are never added twice
			' to the same command.
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
		End If
		cmBC.SetParameter(0, rowiInventoryNewJobItem("InventoryNewJobItemID"))
		Dim iInventoryNewJobItemReader As IDataReader
		iInventoryNewJobItemReader = cmBC.FetchData()
		If cmBC.HasMoreRows Then
			RcdFound128 = 1

			rowiInventoryNewJobItem("InventoryNewJobItemID") = dsDefault.Db.GetInt64(iInventoryNewJobItemReader, 0)
			rowiInventoryNewJobItem("InventoryNewJobItemDate") = dsDefault.Db.GetDateTime(iInventoryNewJobItemReader, 1)
			rowiInventoryNewJobItem("InventoryNewJobItemUserName") = dsDefault.Db.GetString(iInventoryNewJobItemReader, 2)
			rowiInventoryNewJobItem("NewJobNo") = dsDefault.Db.GetString(iInventoryNewJobItemReader, 3)
			rowiInventoryNewJobItem("NewJobItemNo") = dsDefault.Db.GetString(iInventoryNewJobItemReader, 4)
			rowiInventoryNewJobItem("NewJobItemQty") = dsDefault.Db.GetInt32(iInventoryNewJobItemReader, 5)
			sMode128 = Gx_mode

			' Mode is set to Select in order to avoid the call BeforeLevel.
			Gx_mode = StatementType.Select

			' To avoid the Before Level Call set mode back to original
			Gx_mode = sMode128

		Else
			RcdFound128 = 0
		End If
		iInventoryNewJobItemReader.Close()
	End Sub

	''' <summary>
	''' Guards update and delete: it rereads the row under UPDLOCK, which holds the row until the
	''' transaction ends, and compares it with the captured originals. Inserts skip the check
	''' because no database row exists yet.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIinventorynewjobitem()
		Dim cmBC As ReadWriteCommand
		Dim iInventoryNewJobItemReader As IDataReader

		If Not Gx_mode = StatementType.Insert Then
			cmBC = connDefault.GetCommand("SELECT [InventoryNewJobItemID], [InventoryNewJobItemDate], [InventoryNewJobItemUserName], [NewJobNo], [NewJobItemNo], [NewJobItemQty] FROM [iInventoryNewJobItem] WITH (UPDLOCK) WHERE [InventoryNewJobItemID] = @InventoryNewJobItemID ", False)

			' Parameters for Select
			If cmBC.IDbCommand.Parameters.Count = 0 Then
				cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
			End If
			cmBC.SetParameter(0, rowiInventoryNewJobItem("InventoryNewJobItemID"))

			iInventoryNewJobItemReader = cmBC.FetchData()

			' The command reports that the row is locked by another session, and the lock
			' exception is raised before any value is compared.
			If cmBC.Locked Then
				iInventoryNewJobItemReader.Close()
				Throw New iInventoryNewJobItemDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryNewJobItem")))

			End If

			' A missing row or any differing column means another writer changed the row after it
			' was read. For example, if NewJobItemQty was read as 5 but the database now holds 7,
			' DataChangedException is thrown and Update rolls back the whole batch.
			If (Not cmBC.HasMoreRows) OrElse (Not DateTimeUtil.ObjectDateEquals(m__InventoryNewJobItemDateOriginal, dsDefault.Db.GetDateTime(iInventoryNewJobItemReader, 1))) OrElse (Not StringUtil.ObjectStringEquals(m__InventoryNewJobItemUserNameOriginal, dsDefault.Db.GetString(iInventoryNewJobItemReader, 2))) OrElse (Not StringUtil.ObjectStringEquals(m__NewJobNoOriginal, dsDefault.Db.GetString(iInventoryNewJobItemReader, 3))) OrElse (Not StringUtil.ObjectStringEquals(m__NewJobItemNoOriginal, dsDefault.Db.GetString(iInventoryNewJobItemReader, 4))) OrElse (Not m__NewJobItemQtyOriginal.Equals(dsDefault.Db.GetInt32(iInventoryNewJobItemReader, 5))) Then

				iInventoryNewJobItemReader.Close()
				Throw New iInventoryNewJobItemDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryNewJobItem")))

			End If

			iInventoryNewJobItemReader.Close()
		End If

	End Sub

	''' <summary>
	''' The order is concurrency check, then the Updating event, then the INSERT, then the Updated
	''' event. The key is not sent because the database assigns it.
	''' </summary>
	Private Sub InsertIinventorynewjobitem()

		CheckOptimisticConcurrencyIinventorynewjobitem()

		AfterConfirmIinventorynewjobitem()
		Dim cmBC As ReadWriteCommand

		' This code block was modified to support Select Identity.
		cmBC = connDefault.GetCommand("INSERT INTO [iInventoryNewJobItem] ([InventoryNewJobItemDate], [InventoryNewJobItemUserName], [NewJobNo], [NewJobItemNo], [NewJobItemQty]) VALUES (@InventoryNewJobItemDate, @InventoryNewJobItemUserName, @NewJobNo, @NewJobItemNo, @NewJobItemQty); SELECT SCOPE_IDENTITY()", False)
		If cmBC.IDbCommand.Parameters.Count = 0 Then
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemDate", DbType.Date))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemUserName", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobNo", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobItemNo", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobItemQty", DbType.Int32))

		End If
		cmBC.ErrorMask = cmBC.ErrorMask Or ErrorMask.ReturnIdentity
		cmBC.SetParameterDateObject(0, rowiInventoryNewJobItem("InventoryNewJobItemDate"))
		cmBC.SetParameter(1, rowiInventoryNewJobItem("InventoryNewJobItemUserName"))
		cmBC.SetParameter(2, rowiInventoryNewJobItem("NewJobNo"))
		cmBC.SetParameter(3, rowiInventoryNewJobItem("NewJobItemNo"))
		cmBC.SetParameter(4, rowiInventoryNewJobItem("NewJobItemQty"))
		Dim iInventoryNewJobItemReader As IDataReader
		iInventoryNewJobItemReader = cmBC.FetchData()
		' Writes the generated key back into the DataSet row, so the caller sees the real ID after
		' AcceptChanges.
		rowiInventoryNewJobItem.InventoryNewJobItemID = Convert.ToInt64(iInventoryNewJobItemReader.GetDecimal(0))
		iInventoryNewJobItemReader.Close()

		' Raise the RowUpdated event.
		OniInventoryNewJobItemUpdated(New iInventoryNewJobItemEventArgs(rowiInventoryNewJobItem, StatementType.Insert))

		EndLevelIinventorynewjobitem()
	End Sub

	''' <summary>
	''' Every non-key column is written from the row's current values. The row is matched by its ID,
	''' which the check before it has just confirmed still holds the original values.
	''' </summary>
	Private Sub UpdateIinventorynewjobitem()

		CheckOptimisticConcurrencyIinventorynewjobitem()

		AfterConfirmIinventorynewjobitem()
		Dim cmBC As ReadWriteCommand

		cmBC = connDefault.GetCommand("UPDATE [iInventoryNewJobItem] SET [InventoryNewJobItemDate]=@InventoryNewJobItemDate, [InventoryNewJobItemUserName]=@InventoryNewJobItemUserName, [NewJobNo]=@NewJobNo, [NewJobItemNo]=@NewJobItemNo, [NewJobItemQty]=@NewJobItemQty  WHERE [InventoryNewJobItemID] = @InventoryNewJobItemID", False)
		If cmBC.IDbCommand.Parameters.Count = 0 Then
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemDate", DbType.Date))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemUserName", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobNo", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobItemNo", DbType.String, 50))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewJobItemQty", DbType.Int32))
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
		End If
		cmBC.SetParameterDateObject(0, rowiInventoryNewJobItem("InventoryNewJobItemDate"))
		cmBC.SetParameter(1, rowiInventoryNewJobItem("InventoryNewJobItemUserName"))
		cmBC.SetParameter(2, rowiInventoryNewJobItem("NewJobNo"))
		cmBC.SetParameter(3, rowiInventoryNewJobItem("NewJobItemNo"))
		cmBC.SetParameter(4, rowiInventoryNewJobItem("NewJobItemQty"))
		cmBC.SetParameter(5, rowiInventoryNewJobItem("InventoryNewJobItemID"))
		cmBC.ExecuteStmt()

		' Raise the RowUpdated event.
		OniInventoryNewJobItemUpdated(New iInventoryNewJobItemEventArgs(rowiInventoryNewJobItem, StatementType.Update))

		'Updating row in iInventoryNewJobItem
		EndLevelIinventorynewjobitem()
	End Sub

	Private Sub Delete()
		Dim cmBC As ReadWriteCommand

		' The mode is set explicitly so the concurrency check runs and the Updating and Updated
		' events report Delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyIinventorynewjobitem()

		AfterConfirmIinventorynewjobitem()

		cmBC = connDefault.GetCommand("DELETE FROM [iInventoryNewJobItem]  WHERE [InventoryNewJobItemID] = @InventoryNewJobItemID", False)
		If cmBC.IDbCommand.Parameters.Count = 0 Then
			cmBC.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
		End If
		cmBC.ErrorMask = cmBC.ErrorMask Or ErrorMask.ReturnAffectedRows
		cmBC.SetParameter(0, rowiInventoryNewJobItem("InventoryNewJobItemID"))
		cmBC.ExecuteStmt()

		' Raise the RowUpdated event.
		OniInventoryNewJobItemUpdated(New iInventoryNewJobItemEventArgs(rowiInventoryNewJobItem, StatementType.Delete))

		' Deleting the row based on the value of the Key 

		rowiInventoryNewJobItem.Delete()

		sMode128 = Gx_mode
		' Mode is set to Delete in order to avoid the call BeforeLevel.
		Gx_mode = StatementType.Delete
		' The mode is saved into sMode128 and restored around EndLevel, which only resets
		' IsModified.
		EndLevelIinventorynewjobitem()
		' To avoid the Before Level Call set mode back to original
		Gx_mode = sMode128
	End Sub

	Private Sub EndLevelIinventorynewjobitem()

		IsModified = 0

	End Sub

	Private Sub ScanByInventoryNewJobItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Binds the ID from the current row, which FillByInventoryNewJobItemID has preset to the
		' requested key.
		m_WhereString = " WHERE TM1.[InventoryNewJobItemID] = @InventoryNewJobItemID"

		' There are three query shapes: TOP n for the first page, a ROW_NUMBER window for later
		' pages, and an unpaged ordered select when maxRows is negative.
		If maxRows >= 0 Then
			If startRow = 0 Then
				' If it is the first page, the distinct is not necessary, and the
				' performance of TOP is better.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString128 & "  FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewJobItemID]"
			Else
				' The page window is inclusive on both ends. For example, startRow 40 with maxRows
				' 20 gives DK_PAGENUM BETWEEN 41 AND 60.
				scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString128 & ", ROW_NUMBER() OVER " + " ( " & " ORDER BY TM1.[InventoryNewJobItemID] ) AS DK_PAGENUM  " + " FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK) " + m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString128 & " FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewJobItemID] "
		End If
		cmiInventoryNewJobItemSelect4 = connDefault.GetCommand(scmdbuf, False)
		' Parameters for Select
		If cmiInventoryNewJobItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryNewJobItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewJobItemID", DbType.Int64))
		End If
		cmiInventoryNewJobItemSelect4.SetParameter(0, rowiInventoryNewJobItem("InventoryNewJobItemID"))
		iInventoryNewJobItemSelect4 = cmiInventoryNewJobItemSelect4.FetchData()
		' RcdFound128 is reset before ScanLoad reports whether the reader has a first row.
		RcdFound128 = 0
		ScanLoadIinventorynewjobitem()
		LoadDataIinventorynewjobitem(maxRows)

	End Sub

	''' <summary>
	''' Builds the same three query shapes as ScanByInventoryNewJobItemID but with an empty WHERE
	''' clause and no parameters, so it spans the whole table.
	''' </summary>
	Private Sub ScanStartIinventorynewjobitem(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""

		If maxRows >= 0 Then
			If startRow = 0 Then
				' If it is the first page, the distinct is not necessary, and the
				' performance of TOP is better.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString128 & "  FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewJobItemID]"
			Else
				scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString128 & ", ROW_NUMBER() OVER " + " ( " & " ORDER BY TM1.[InventoryNewJobItemID] ) AS DK_PAGENUM  " + " FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK) " + m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString128 & " FROM [iInventoryNewJobItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewJobItemID] "
		End If
		cmiInventoryNewJobItemSelect4 = connDefault.GetCommand(scmdbuf, False)
		iInventoryNewJobItemSelect4 = cmiInventoryNewJobItemSelect4.FetchData()
		RcdFound128 = 0
		ScanLoadIinventorynewjobitem()
		LoadDataIinventorynewjobitem(maxRows)

	End Sub

	Private Sub ScanNextIinventorynewjobitem()
		' Advances the reader and stores whether a row exists in HasMoreRows, which ScanLoad reads
		' next.
		cmiInventoryNewJobItemSelect4.HasMoreRows = iInventoryNewJobItemSelect4.Read()
		RcdFound128 = 0
		ScanLoadIinventorynewjobitem()
	End Sub

	Private Sub ScanLoadIinventorynewjobitem()
		' Rows loaded by a scan are marked as Select mode.
		Gx_mode = StatementType.Select
		If cmiInventoryNewJobItemSelect4.HasMoreRows Then
			RcdFound128 = 1

			' Copies the reader's current row into the shared current row using the column order
			' of m_SelectString128: ID, date, user name, job number, item number, quantity.
			rowiInventoryNewJobItem("InventoryNewJobItemID") = dsDefault.Db.GetInt64(iInventoryNewJobItemSelect4, 0)
			rowiInventoryNewJobItem("InventoryNewJobItemDate") = dsDefault.Db.GetDateTime(iInventoryNewJobItemSelect4, 1)
			rowiInventoryNewJobItem("InventoryNewJobItemUserName") = dsDefault.Db.GetString(iInventoryNewJobItemSelect4, 2)
			rowiInventoryNewJobItem("NewJobNo") = dsDefault.Db.GetString(iInventoryNewJobItemSelect4, 3)
			rowiInventoryNewJobItem("NewJobItemNo") = dsDefault.Db.GetString(iInventoryNewJobItemSelect4, 4)
			rowiInventoryNewJobItem("NewJobItemQty") = dsDefault.Db.GetInt32(iInventoryNewJobItemSelect4, 5)

		End If
	End Sub

	Private Sub ScanEndIinventorynewjobitem()
		iInventoryNewJobItemSelect4.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current row and mode before each insert, update or delete. A
	''' handler that throws stops the statement and makes Update roll back.
	''' </summary>
	Private Sub AfterConfirmIinventorynewjobitem()
		OniInventoryNewJobItemUpdating(New iInventoryNewJobItemEventArgs(rowiInventoryNewJobItem, Gx_mode))

	End Sub

	Private Sub CreateNewRowIinventorynewjobitem()
		' New row to the dataset.
		rowiInventoryNewJobItem = iInventoryNewJobItemSet.iInventoryNewJobItem.NewiInventoryNewJobItemRow()

	End Sub

	Private Sub LoadChildIinventorynewjobitem(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowIinventorynewjobitem()

		' EnforceConstraints is saved here and restored after EndLoadData, so the load leaves the
		' set's constraint setting as the caller had it.
		Dim cec As Boolean = iInventoryNewJobItemSet.EnforceConstraints

		' BeginLoadData suspends notifications, index maintenance and constraints while the rows
		' are added, and EndLoadData restores them.
		iInventoryNewJobItemSet.iInventoryNewJobItem.BeginLoadData()
		ScanStartIinventorynewjobitem(startRow, maxRows)
		iInventoryNewJobItemSet.iInventoryNewJobItem.EndLoadData()

		iInventoryNewJobItemSet.EnforceConstraints = cec
	End Sub

	Private Sub LoadDataIinventorynewjobitem(ByVal maxRows As Integer)
		Dim count As Integer = 0
		' ScanLoad already ran once after the query opened. Calling it again reloads the same
		' reader row into the row object that is about to be added.
		If RcdFound128 <> 0 Then
			ScanLoadIinventorynewjobitem()
			' With maxRows -1 the counter never matches, so reading stops only when the reader
			' runs out. With maxRows 10 it stops after 10 rows even if more remain.
			While RcdFound128 <> 0 AndAlso count <> maxRows
				count += 1

				LoadRowIinventorynewjobitem()
				CreateNewRowIinventorynewjobitem()
				ScanNextIinventorynewjobitem()
			End While
		End If
		' RcdFound128 is forced to 1 when any row was added, because the last ScanNext left it at
		' 0 when the reader ran out.
		If count > 0 Then
			RcdFound128 = 1
		End If

		' Closes the Select4 reader. The last fresh row created by the loop is never added to the
		' table.
		ScanEndIinventorynewjobitem()

		' The current row is repointed at the last row in the table, which may be a row that was
		' already there before this load.
		If iInventoryNewJobItemSet.iInventoryNewJobItem.Count > 0 Then
			rowiInventoryNewJobItem = iInventoryNewJobItemSet.iInventoryNewJobItem(iInventoryNewJobItemSet.iInventoryNewJobItem.Count - 1)
		End If

	End Sub

	''' <summary>
	''' Same load framing as LoadChild, but it keeps the row preset with the requested ID instead of
	''' creating a new one before scanning.
	''' </summary>
	Private Sub LoadByInventoryNewJobItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		Dim cec As Boolean = iInventoryNewJobItemSet.EnforceConstraints

		iInventoryNewJobItemSet.iInventoryNewJobItem.BeginLoadData()
		ScanByInventoryNewJobItemID(startRow, maxRows)
		iInventoryNewJobItemSet.iInventoryNewJobItem.EndLoadData()
		iInventoryNewJobItemSet.EnforceConstraints = cec


		If (iInventoryNewJobItemSet.iInventoryNewJobItem.Count > 0) Then
			rowiInventoryNewJobItem = iInventoryNewJobItemSet.iInventoryNewJobItem(iInventoryNewJobItemSet.iInventoryNewJobItem.Count - 1)
		End If
	End Sub

	Private Sub AddRowIinventorynewjobitem()
		' Adds the DataRow to the DataSet.
		iInventoryNewJobItemSet.iInventoryNewJobItem.AddiInventoryNewJobItemRow(rowiInventoryNewJobItem)

	End Sub

#End Region
#Region "Generated Event Helpers"

	''' <summary>
	''' The event's backing delegate field is Nothing while no handler is attached, and then nothing
	''' is raised.
	''' </summary>
	Private Sub OniInventoryNewJobItemUpdated(ByVal e As iInventoryNewJobItemEventArgs)
		If (Not (iInventoryNewJobItemUpdatedEvent) Is Nothing) Then
			RaiseEvent iInventoryNewJobItemUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write through AfterConfirm, with the same row object that the following
	''' statement will write.
	''' </summary>
	Private Sub OniInventoryNewJobItemUpdating(ByVal e As iInventoryNewJobItemEventArgs)
		If (Not (iInventoryNewJobItemUpdatingEvent) Is Nothing) Then
			RaiseEvent iInventoryNewJobItemUpdating(Me, e)
		End If
	End Sub

#End Region
#End Region ' TableAdapter - DataAdapter
#Region "InventoryNewJobItemEventArgs Class"

	''' <summary>
	''' Carries the row and statement type to the Updating and Updated handlers. The adapter never
	''' reads Row back after raising an event, so replacing it does not change what is written.
	''' </summary>
	Public Class iInventoryNewJobItemEventArgs
		Inherits System.EventArgs
		' The data row value
		Private m_dataRow As iInventoryNewJobItemDataSet.iInventoryNewJobItemRow
		' The action responsible for the event.
		Private m_statementType As StatementType
		Public Sub New(ByVal row As iInventoryNewJobItemDataSet.iInventoryNewJobItemRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As iInventoryNewJobItemDataSet.iInventoryNewJobItemRow
			Get
				Return m_dataRow
			End Get
			Set
				m_dataRow = Value
			End Set
		End Property
	End Class

#End Region

#Region "Exceptions"

#Region "iInventoryNewJobItemNotFoundException"

	''' <summary>
	''' Thrown by Fill when no row has the requested InventoryNewJobItemID.
	''' </summary>
	<System.Serializable()>
Public Class iInventoryNewJobItemNotFoundException
		Inherits DataNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub

		''' <summary>
		''' Serialization constructor, so the exception can be rebuilt from SerializationInfo when
		''' serialized.
		''' </summary>
		Protected Sub New(info As System.Runtime.Serialization.SerializationInfo,
			context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)

		End Sub
	End Class

#End Region ' iInventoryNewJobItemNotFoundException

#Region "iInventoryNewJobItemDataLockedException"

	''' <summary>
	''' Thrown by the concurrency check when the command reports the row as locked.
	''' </summary>
	<Serializable()>
Public Class iInventoryNewJobItemDataLockedException
		Inherits DataLockedException
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(info As SerializationInfo,
			context As StreamingContext)
			MyBase.New(info, context)

		End Sub
	End Class

#End Region ' iInventoryNewJobItemDataLockedException

#Region "iInventoryNewJobItemDataChangedException"

	''' <summary>
	''' Thrown by the concurrency check when the row is gone or any of its non-key columns differs
	''' from the values captured when it was read.
	''' </summary>
	<Serializable()>
Public Class iInventoryNewJobItemDataChangedException
		Inherits DataChangedException
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(info As SerializationInfo,
			context As StreamingContext)
			MyBase.New(info, context)

		End Sub
	End Class

#End Region ' iInventoryNewJobItemDataChangedException

#End Region ' Exceptions
End Class
