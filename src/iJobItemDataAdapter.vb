' Loads rows of the iJobItem table from SQL Server into a typed iJobItemDataSet and writes the
' set's changes back. Every public Fill, FillPage, count and Update call first runs
' InitializeMembers, which builds a fresh DataStore and picks the transaction, then opens a
' connection, does its work and disposes the store in Cleanup. Reads go through one shared scan
' path: a Scan method builds the SELECT, ScanLoadIjobitem copies each reader row into the detached
' row held in rowiJobItem, and LoadDataIjobitem adds that row to the table and starts a new one.
' Update runs inside one transaction and sends each changed row to InsertIjobitem, UpdateIjobitem
' or Delete. Each of those first checks the row against the database and raises the Updating
' event, then runs its SQL and raises the Updated event.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Reflection
Imports System.Text
Imports System.Runtime.Serialization

''' <summary>
''' Every public call reassigns the same instance fields (iJobItemSet, rowiJobItem, connDefault,
''' dsDefault), so calls on one instance must not overlap.
''' </summary>
Public Class iJobItemDataAdapter
	Implements System.Data.IDataAdapter, IiJobItemDataAdapter

	''' <summary>
	''' The set being filled or saved. InitializeMembers replaces it with an empty set, and each
	''' public method then points it at the caller's set.
	''' </summary>
	Private iJobItemSet As iJobItemDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot rather than from the
	''' Transaction property, so Initialize reads the slot again on every call.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Working row shared by the private helpers. In the filtered fills it is a detached row that
	''' carries only the key used as the query parameter. While scanning, it receives each reader
	''' row before being added. During Update it is the row being saved.
	''' </summary>
	Private rowiJobItem As iJobItemDataSet.iJobItemRow
	''' <summary>
	''' Created lazily by GetFillParameters. Once the caller sets its first Value, the untyped Fill
	''' path filters by that JobItemID.
	''' </summary>
	Private fillDataParameters() As DbParameter
   
	''' <summary>
	''' The column order here fixes the reader ordinals that ScanLoadIjobitem reads: 0 JobItemID, 1
	''' JobItemQty, 2 JobID, 3 ItemID.
	''' </summary>
	Private Const m_SelectString120 As String = "TM1.[JobItemID], TM1.[JobItemQty], TM1.[JobID], TM1.[ItemID]"

	''' <summary>
	''' Set to 1 when the last scan or lookup produced a row and to 0 otherwise. FillByJobItemID
	''' turns it into its Boolean result.
	''' </summary>
	Private RcdFound120 As Int16
	Private IsModified As Int16
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection

	Private cmiJobItemSelect1 As ReadWriteCommand
	Private iJobItemSelect1 As IDataReader

	Private cmiJobItemSelect2 As ReadWriteCommand
	Private iJobItemSelect2 As IDataReader

	Private cmiJobItemSelect3 As ReadWriteCommand
	Private iJobItemSelect3 As IDataReader

	Private cmiJobItemSelect6 As ReadWriteCommand
	Private iJobItemSelect6 As IDataReader

	''' <summary>
	''' Statement kind for the current row. CheckOptimisticConcurrencyIjobitem skips its check when
	''' this is Insert, and it is passed to Updating handlers.
	''' </summary>
	Private Gx_mode As System.Data.StatementType
	Private sMode120 As System.Data.StatementType


	''' <summary>
	''' Column values the current row had when it was read, captured by ReadRowIjobitem. The
	''' concurrency check compares them with the database.
	''' </summary>
	Private m__JobItemQtyOriginal As Object
	Private m__JobIDOriginal As Object
	Private m__ItemIDOriginal As Object

	Public Sub New()
		MyBase.New
    
	End Sub

	''' <summary>
	''' Must run before any connection is taken: it resets per-call state and creates the DataStore
	''' that Cleanup later disposes.
	''' </summary>
	Private Sub InitializeMembers()
		iJobItemSet = New iJobItemDataSet()
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Assigning a transaction clears daTransactionFromSlot, so Initialize keeps it instead of
	''' reading the thread slot. Assigning Nothing makes Initialize fall back to the slot.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(value As System.Data.IDbTransaction)
			daCurrentTransaction = value
			daTransactionFromSlot = False
		End Set
	End Property

	Property MissingMappingAction As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(value As System.Data.MissingMappingAction)
		End Set
	End Property

	Property MissingSchemaAction As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(value As System.Data.MissingSchemaAction)
		End Set
	End Property

	ReadOnly Property TableMappings As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim collection As New System.Data.Common.DataTableMappingCollection
			Return collection
		End Get
	End Property
    
	''' <summary>
	''' Reads nothing from the database. It returns the tables the set already has, in an array
	''' sized to the table count.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

	''' <summary>
	''' Both overloads read the JobItemID column and delegate to the key lookup. A DBNull or missing
	''' column fails in the conversion before any query runs.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iJobItemDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CType(dataRecord("JobItemID"), System.Int64))
	End Function

	Public Overridable Function Fill(ByVal dataSet As iJobItemDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CType(dataRecord("JobItemID"), System.Int64))
	End Function

	''' <summary>
	''' Rows added is measured as the difference in the table's row count, so rows already in the
	''' set are not counted. When no row matches, iJobItemNotFoundException is thrown instead of
	''' returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iJobItemDataSet, ByVal jobItemID As System.Int64) As Integer Implements IiJobItemDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
		If FillByJobItemID(dataSet, jobItemID) = False Then
			Throw New iJobItemNotFoundException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("iJobItem")))
		Else
			Return dataSet.iJobItem.Rows.Count - rowsBefore
		End If
	End Function
	
	Public Overridable Function Fill(ByVal dataSet As iJobItemDataSet) As Integer Implements IiJobItemDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
		' Once GetFillParameters has been called and its Value set, this overload loads only the row
		' whose JobItemID is the first parameter's Value. It throws iJobItemNotFoundException if no row
		' matches.
		If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
			' The Value is converted through its string form, so any value whose text parses as
			' Int64 works, for example the string "42" or the Integer 42.
			Return Fill(dataSet, System.Int64.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try    
				InitializeMembers()
				connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
				iJobItemSet=dataSet
				' startRow 0 with maxRows -1 builds the unpaged SELECT with no WHERE clause, so
				' every row of the table is loaded.
				LoadChildIjobitem(0, -1)
            
				' Marks the loaded rows Unchanged so that a later Update on the same set does not
				' insert them again.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return dataSet.iJobItem.Rows.Count - rowsBefore
	End Function
	
	Public Overridable Function FillByJobItemID(ByVal dataSet As iJobItemDataSet, ByVal jobItemID As System.Int64) As Boolean Implements IiJobItemDataAdapter.FillByJobItemID
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet
		' The new row is never added to the table. It only carries the JobItemID that
		' ScanByJobItemID binds as @JobItemID, and it is then reused as the first row to receive
		' data.
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow
		rowiJobItem.JobItemID = jobItemID

		Try
			LoadByJobItemID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' LoadDataIjobitem leaves RcdFound120 at 1 when at least one row was fetched, so True
		' means the key exists.
		If RcdFound120 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function
	''' <summary>
	''' Loads every row with the given ItemID, using the same detached-row technique as
	''' FillByJobItemID but with ItemID as the bound value.
	''' </summary>
	Public Overridable Function FillByItemID(ByVal dataSet As iJobItemDataSet, ByVal itemID As System.Int64) As Integer Implements IiJobItemDataAdapter.FillByItemID
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow
		rowiJobItem.ItemID = itemID

		Try
			LoadByItemID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' startRow counts rows to skip in JobItemID order. For example, startRow 20 with maxRows 10
	''' loads the 21st through the 30th matching rows.
	''' </summary>
	Public Overridable Function FillPageByItemID(ByVal dataSet As iJobItemDataSet, ByVal itemID As System.Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiJobItemDataAdapter.FillPageByItemID
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow
		rowiJobItem.ItemID = itemID

		Try
			LoadByItemID(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function
	''' <summary>
	''' Opens its own DataStore through InitializeMembers, and Cleanup disposes it even if the query
	''' throws.
	''' </summary>
	Public Overridable Function GetRecordCountByItemID(ByVal itemID As System.Int64) As Integer Implements IiJobItemDataAdapter.GetRecordCountByItemID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByItemID(itemID)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCountByItemID(ByVal itemID As System.Int64) As Integer
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK means the count can include uncommitted rows from other transactions.
		cmiJobItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iJobItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		' The parameter is added only when the command has none, so a command returned with its
		' parameter already in place does not get a duplicate.
		If cmiJobItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID",System.Data.DbType.Int64))
		End If
		cmiJobItemSelect1.SetParameter(0, itemID)
		iJobItemSelect1=cmiJobItemSelect1.FetchData()

		' A NULL first column is treated as a count of 0.
		If iJobItemSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iJobItemSelect1.GetInt32(0)
		End If
		iJobItemSelect1.Close()

		Return recordCount
	End Function
	''' <summary>
	''' Same pattern as FillByItemID, filtering on JobID instead of ItemID.
	''' </summary>
	Public Overridable Function FillByJobID(ByVal dataSet As iJobItemDataSet, ByVal jobID As System.Int64) As Integer Implements IiJobItemDataAdapter.FillByJobID
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow
		rowiJobItem.JobID = jobID

		Try
			LoadByJobID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Function FillPageByJobID(ByVal dataSet As iJobItemDataSet, ByVal jobID As System.Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiJobItemDataAdapter.FillPageByJobID
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow
		rowiJobItem.JobID = jobID

		Try
			LoadByJobID(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function
	Public Overridable Function GetRecordCountByJobID(ByVal jobID As System.Int64) As Integer Implements IiJobItemDataAdapter.GetRecordCountByJobID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByJobID(jobID)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts the rows with the given JobID. Its command setup mirrors
	''' GetInternalRecordCountByItemID.
	''' </summary>
	Private Function GetInternalRecordCountByJobID(ByVal jobID As System.Int64) As Integer
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiJobItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iJobItem] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If cmiJobItemSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID",System.Data.DbType.Int64))
		End If
		cmiJobItemSelect2.SetParameter(0, jobID)
		iJobItemSelect2=cmiJobItemSelect2.FetchData()

		If iJobItemSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iJobItemSelect2.GetInt32(0)
		End If
		iJobItemSelect2.Close()

		Return recordCount
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IiJobItemDataAdapter.Fill, System.Data.IDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet is filled through a temporary typed
		' set and then merged in.
		iJobItemSet = TryCast(dataSet, iJobItemDataSet)
		If iJobItemSet IsNot Nothing Then
			Return Fill(iJobItemSet)
		Else
			iJobItemSet = New iJobItemDataSet
			Fill(iJobItemSet)
			' Merge copies the iJobItem table and rows into the caller's set. The return value is
			' then the temporary set's full row count.
			dataSet.Merge(iJobItemSet)
			Return iJobItemSet.iJobItem.Rows.Count
		End If
	End Function
	
	''' <summary>
	''' Unfiltered paging over the whole table in JobItemID order. See ScanStartIjobitem for how
	''' startRow and maxRows become SQL.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As iJobItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiJobItemDataAdapter.FillPage
		InitializeMembers()
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iJobItemSet=dataSet

		Try
			LoadChildIjobitem(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IiJobItemDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts every row of the table without a filter, with the same NOLOCK and NULL handling as
	''' the filtered counts.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiJobItemSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iJobItem] WITH (NOLOCK) ", False)
		iJobItemSelect3=cmiJobItemSelect3.FetchData()
		If iJobItemSelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iJobItemSelect3.GetInt32(0)
		End If
		iJobItemSelect3.Close()

		Return recordCount
	End Function

	''' <summary>
	''' Returns the same array on every call, so a Value set on the returned parameter stays visible
	''' to the next Fill(iJobItemDataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter1 As DbParameter = factory.CreateParameter()
			parameter1.ParameterName = "JobItemID"
			parameter1.DbType = System.Data.DbType.Int64
			fillDataParameters = New DbParameter() {parameter1}
		End If
		Return fillDataParameters
	End Function
	
	'The Update method must be used to save any changes in the Container.
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IiJobItemDataAdapter.Update, System.Data.IDataAdapter.Update
		' A DataSet of another type makes CType throw InvalidCastException. Only Nothing reaches
		' the ArgumentException branch.
		Dim typedSet As iJobItemDataSet = CType(dataSet, iJobItemDataSet)
		InitializeMembers()
		iJobItemSet = typedSet
		connDefault=dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not iJobItemSet Is Nothing Then
			Try
				' All inserts, updates and deletes for this call share one transaction, so a
				' failure on any row rolls back the rows saved before it.
				connDefault.BeginTransaction()
				For Each ModRow As iJobItemDataSet.iJobItemRow In iJobItemSet.iJobItem
					Me.rowiJobItem = ModRow
					' Rows that Helpers.IsRowChanged rejects are skipped without any SQL.
					If Helpers.IsRowChanged(rowiJobItem) Then
						Me.ReadRowIjobitem()
						If Me.rowiJobItem.RowState = DataRowState.Added Then
							Me.InsertIjobitem()
						Else
							' _Gxremove was set by ReadRowIjobitem from the Deleted row state, so
							' it must be read after that call.
							If _Gxremove Then
								Me.Delete()
							Else
								Me.UpdateIjobitem()
							End If
						End If
					End If
				Next 
				' AcceptChanges runs only after the commit succeeds. On failure the set keeps its
				' pending changes, so the caller can retry.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch e As Exception
				' Undoes every statement sent in this call before the exception is passed on.
				connDefault.Rollback()
				Throw e
			Finally
				Cleanup()
			End Try
		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function
	
	Private Sub LoadRowIjobitem()

		AddRowIjobitem()
	End Sub
	
	''' <summary>
	''' Captures the original values and the statement mode for the current row. It must run before
	''' the insert, update or delete path uses rowiJobItem.
	''' </summary>
	Private Sub ReadRowIjobitem()
		Gx_mode = Mode.FromRowState(rowiJobItem.RowState)
		' An Added row has no Original version, so its current values are stored as the originals.
		If rowiJobItem.RowState <> DataRowState.Added Then
			m__JobItemQtyOriginal = rowiJobItem.Item("JobItemQty", DataRowVersion.Original)
			m__JobIDOriginal = rowiJobItem.Item("JobID", DataRowVersion.Original)
			m__ItemIDOriginal = rowiJobItem.Item("ItemID", DataRowVersion.Original)
		Else
			m__JobItemQtyOriginal = rowiJobItem.Item("JobItemQty")
			m__JobIDOriginal = rowiJobItem.Item("JobID")
			m__ItemIDOriginal = rowiJobItem.Item("ItemID")
		End If
		_Gxremove = rowiJobItem.RowState = DataRowState.Deleted
		If _Gxremove Then
			' The current version of a Deleted row cannot be read. The row is swapped for the
			' clone returned by CloneOriginalDataRow, so later Item reads work.
			rowiJobItem = CType(DataSetUtil.CloneOriginalDataRow(rowiJobItem), iJobItemDataSet.iJobItemRow)
		End If
	End Sub
	
	''' <summary>
	''' Called only after the database reported a foreign-key error. It queries each parent table to
	''' find which referenced key is missing.
	''' </summary>
	Private Sub CheckIntegrityErrorsIjobitem()

		Dim cmiJobItemFobJobfromT1 As ReadWriteCommand 
		cmiJobItemFobJobfromT1 = connDefault.GetCommand("SELECT [JobID] FROM [iJob] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If cmiJobItemFobJobfromT1.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemFobJobfromT1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID",System.Data.DbType.Int64))
		End If
		cmiJobItemFobJobfromT1.SetParameter(0, rowiJobItem.Item("JobID"))
		Dim iJobItemFobJobfromT1 As IDataReader = cmiJobItemFobJobfromT1.FetchData()
		' No row for the JobID means the parent job is missing, so the iJob-specific exception is
		' thrown.
		If Not cmiJobItemFobJobfromT1.HasMoreRows Then
			iJobItemFobJobfromT1.Close()
			Throw New iJobForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("iJob")))
		End If
		iJobItemFobJobfromT1.Close()

		Dim cmiJobItemFobItemfromT1 As ReadWriteCommand 
		cmiJobItemFobItemfromT1 = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiJobItemFobItemfromT1.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemFobItemfromT1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID",System.Data.DbType.Int64))
		End If
		cmiJobItemFobItemfromT1.SetParameter(0, rowiJobItem.Item("ItemID"))
		Dim iJobItemFobItemfromT1 As IDataReader = cmiJobItemFobItemfromT1.FetchData()
		If Not cmiJobItemFobItemfromT1.HasMoreRows Then
			iJobItemFobItemfromT1.Close()
			Throw New iItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("iItem")))
		End If
		iJobItemFobItemfromT1.Close()
		
		' Reached when both parent rows exist. The reported foreign-key error is then surfaced as
		' the general ForeignKeyNotFoundException.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub

	''' <summary>
	''' Reads one row by JobItemID into rowiJobItem and sets RcdFound120 to 1 or 0 depending on
	''' whether it exists.
	''' </summary>
	Private Sub GetByPrimaryKey()

		Dim cmiJobItemSelect4 As ReadWriteCommand
		cmiJobItemSelect4 = connDefault.GetCommand("SELECT [JobItemID], [JobItemQty], [JobID], [ItemID] FROM [iJobItem] WITH (NOLOCK) WHERE [JobItemID] = @JobItemID ", False)
		If cmiJobItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID",System.Data.DbType.Int64))
		end if
		cmiJobItemSelect4.SetParameter(0, rowiJobItem.Item("JobItemID"))
		Dim iJobItemSelect4 As IDataReader = cmiJobItemSelect4.FetchData()
		If cmiJobItemSelect4.HasMoreRows Then
			RcdFound120 = 1
			rowiJobItem.Item("JobItemID") = dsDefault.Db.GetInt64(iJobItemSelect4, 0) 'int8
			rowiJobItem.Item("JobItemQty") = dsDefault.Db.GetInt32(iJobItemSelect4, 1) 'int4
			rowiJobItem.Item("JobID") = dsDefault.Db.GetInt64(iJobItemSelect4, 2) 'int8
			rowiJobItem.Item("ItemID") = dsDefault.Db.GetInt64(iJobItemSelect4, 3) 'int8
			sMode120 = Gx_mode
			Gx_mode = System.Data.StatementType.Select
			Gx_mode = sMode120
		Else
			RcdFound120 = 0
		End If
		iJobItemSelect4.Close()
	End Sub

	''' <summary>
	''' Re-reads the row with UPDLOCK inside the Update transaction and compares it with the
	''' captured originals. This holds the row against other writers until commit.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIjobitem()
		If Not (Gx_mode = System.Data.StatementType.Insert) Then
			Dim cmiJobItemSelect5 As ReadWriteCommand
			cmiJobItemSelect5 = connDefault.GetCommand("SELECT [JobItemID], [JobItemQty], [JobID], [ItemID] FROM [iJobItem] WITH (UPDLOCK) WHERE [JobItemID] = @JobItemID ", False)
			If cmiJobItemSelect5.IDbCommand.Parameters.Count = 0 Then
				cmiJobItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID",System.Data.DbType.Int64))
			end if
			cmiJobItemSelect5.SetParameter(0, rowiJobItem.Item("JobItemID"))
			Dim iJobItemSelect5 As IDataReader = cmiJobItemSelect5.FetchData()
			' Locked is checked before any column is read, so a locked row throws
			' iJobItemDataLockedException rather than a change error.
			If cmiJobItemSelect5.Locked Then
				iJobItemSelect5.Close()
				Throw New iJobItemDataLockedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("lock"),resourceManagerTables.GetString("iJobItem")))
			End If
			' If the row is missing or any column differs, another writer changed it. For example,
			' a row read with JobItemQty 5 that is now stored as 7 fails the Equals test and
			' throws iJobItemDataChangedException.
			If Not (cmiJobItemSelect5.HasMoreRows AndAlso (Me.m__JobItemQtyOriginal.Equals(dsDefault.Db.GetInt32(iJobItemSelect5, 1))) AndAlso (Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(iJobItemSelect5, 2))) AndAlso (Me.m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iJobItemSelect5, 3)))) Then
				iJobItemSelect5.Close()
				Throw New iJobItemDataChangedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("waschg"),resourceManagerTables.GetString("iJobItem")))
			End If
			iJobItemSelect5.Close()
		end if
	End Sub

	''' <summary>
	''' For an Insert mode the concurrency call does nothing. AfterConfirmIjobitem raises Updating
	''' before the parameters are read, so a handler can still change the row's values.
	''' </summary>
	Private Sub InsertIjobitem()
		Me.CheckOptimisticConcurrencyIjobitem()
		Me.AfterConfirmIjobitem()
		Dim cmiJobItemInsert0 As ReadWriteCommand
		' JobItemID is not sent. The database assigns it, and the appended SELECT returns it in
		' the same round trip.
		cmiJobItemInsert0 = connDefault.GetCommand("INSERT INTO [iJobItem] ([JobItemQty], [JobID], [ItemID]) VALUES (@JobItemQty, @JobID, @ItemID); SELECT SCOPE_IDENTITY()", False)
		If cmiJobItemInsert0.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemInsert0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemQty",System.Data.DbType.Int32))
			cmiJobItemInsert0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID",System.Data.DbType.Int64))
			cmiJobItemInsert0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID",System.Data.DbType.Int64))
		end if
		' Both masks are set before execution because ForeignKeyError and DupKey are read from
		' this command after FetchData.
		cmiJobItemInsert0.ErrorMask = cmiJobItemInsert0.ErrorMask Or ErrorMask.ForeignKey
		cmiJobItemInsert0.ErrorMask = cmiJobItemInsert0.ErrorMask Or ErrorMask.DupKey
		cmiJobItemInsert0.SetParameter(0, rowiJobItem.Item("JobItemQty"))
		cmiJobItemInsert0.SetParameter(1, rowiJobItem.Item("JobID"))
		cmiJobItemInsert0.SetParameter(2, rowiJobItem.Item("ItemID"))

		Dim iJobItemInsert0 As IDataReader = cmiJobItemInsert0.FetchData()
		If Not (cmiJobItemInsert0.ForeignKeyError OrElse cmiJobItemInsert0.DupKey) Then
			' SCOPE_IDENTITY returns a SQL numeric value, which arrives as Decimal and is narrowed
			' here to the Int64 key written back into the row.
			rowiJobItem.JobItemID = Convert.ToInt64(iJobItemInsert0.GetDecimal(0))
		End If
		iJobItemInsert0.Close()
		' The reader is closed first, because the integrity check sends further queries on the
		' same connection.
		If cmiJobItemInsert0.ForeignKeyError Then
			Me.CheckIntegrityErrorsIjobitem()
		End If
		If cmiJobItemInsert0.DupKey Then
			Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iJobItem")))
		End If

		' Updated is raised only after the key has been written back, so handlers see the
		' database-assigned JobItemID.
		Me.OniJobItemUpdated(New iJobItemEventArgs(rowiJobItem, System.Data.StatementType.Insert))
		Me.EndLevelIjobitem()
	End Sub
	
	''' <summary>
	''' Writes all three data columns, keyed by JobItemID. JobItemID is never changed here, and its
	''' value binds as the fourth parameter.
	''' </summary>
	Private Sub UpdateIjobitem()
		Me.CheckOptimisticConcurrencyIjobitem()
		Me.AfterConfirmIjobitem()

		Dim cmiJobItemUpdate0 As ReadWriteCommand
		cmiJobItemUpdate0 = connDefault.GetCommand("UPDATE [iJobItem] SET [JobItemQty]=@JobItemQty, [JobID]=@JobID, [ItemID]=@ItemID  WHERE [JobItemID] = @JobItemID", False)
		
		If cmiJobItemUpdate0.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemQty",System.Data.DbType.Int32))
			cmiJobItemUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID",System.Data.DbType.Int64))
			cmiJobItemUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID",System.Data.DbType.Int64))
			cmiJobItemUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID",System.Data.DbType.Int64))
		End If

		cmiJobItemUpdate0.ErrorMask = cmiJobItemUpdate0.ErrorMask Or ErrorMask.ForeignKey
		cmiJobItemUpdate0.SetParameter(0, rowiJobItem.Item("JobItemQty"))
		cmiJobItemUpdate0.SetParameter(1, rowiJobItem.Item("JobID"))
		cmiJobItemUpdate0.SetParameter(2, rowiJobItem.Item("ItemID"))
		cmiJobItemUpdate0.SetParameter(3, rowiJobItem.Item("JobItemID"))
		' The statement returns no rows. A foreign-key violation is reported through
		' ForeignKeyError, which is checked next.
		cmiJobItemUpdate0.ExecuteStmt()

		If cmiJobItemUpdate0.ForeignKeyError Then
			Me.CheckIntegrityErrorsIjobitem()
		End If

		Me.OniJobItemUpdated(New iJobItemEventArgs(rowiJobItem, System.Data.StatementType.Update))
		Me.EndLevelIjobitem()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete before the concurrency check so that the check runs and Updating
	''' handlers see Delete.
	''' </summary>
	Private Sub Delete()
		Gx_mode = System.Data.StatementType.Delete
		Me.CheckOptimisticConcurrencyIjobitem()
		Me.AfterConfirmIjobitem()
	
		Dim cmiJobItemDelete0 As ReadWriteCommand
		cmiJobItemDelete0 = connDefault.GetCommand("DELETE FROM [iJobItem]  WHERE [JobItemID] = @JobItemID", False)

		If cmiJobItemDelete0.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemDelete0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID",System.Data.DbType.Int64))
		end if

		cmiJobItemDelete0.ErrorMask = cmiJobItemDelete0.ErrorMask Or ErrorMask.ForeignKey
		cmiJobItemDelete0.SetParameter(0, rowiJobItem.Item("JobItemID"))
		cmiJobItemDelete0.ExecuteStmt()

		Me.OniJobItemUpdated(New iJobItemEventArgs(rowiJobItem, System.Data.StatementType.Delete))
		' Deletes the local row only after the SQL DELETE and the Updated event have run.
		Me.rowiJobItem.Delete()
		sMode120 = Gx_mode
		Gx_mode = System.Data.StatementType.Delete
		Me.EndLevelIjobitem()
		Gx_mode = sMode120
	End Sub


	Private Sub EndLevelIjobitem()

		IsModified = 0
	End Sub

	''' <summary>
	''' maxRows below 0 loads all matches. startRow 0 uses TOP, and any other start uses ROW_NUMBER
	''' in JobItemID order. For example, startRow 0 with maxRows 5 gives TOP 5, and startRow 5 with
	''' maxRows 5 gives DK_PAGENUM BETWEEN 6 AND 10. maxRows 0 with startRow 0 yields TOP 0 and no
	''' rows.
	''' </summary>
	Private Sub ScanByJobItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[JobItemID] = @JobItemID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString120 + "  FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString120 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[JobItemID] ) AS DK_PAGENUM "  + "  FROM [iJobItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString120 + " FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID] "
		End If
		cmiJobItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiJobItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobItemID",System.Data.DbType.Int64))
		end if
		' The bound key comes from rowiJobItem, so the caller must set JobItemID on it before
		' scanning.
		cmiJobItemSelect6.SetParameter(0, rowiJobItem.Item("JobItemID"))
		iJobItemSelect6=cmiJobItemSelect6.FetchData()
		' Cleared before the first row is loaded, so an empty result leaves it at 0.
		RcdFound120 = 0
		ScanLoadIjobitem()
		LoadDataIjobitem(maxRows)
	End Sub
	''' <summary>
	''' Same paging SQL as ScanByJobItemID, filtering on JobID and binding it from rowiJobItem.
	''' </summary>
	Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[JobID] = @JobID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString120 + "  FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString120 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[JobItemID] ) AS DK_PAGENUM "  + "  FROM [iJobItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString120 + " FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID] "
		End If
		cmiJobItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiJobItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID",System.Data.DbType.Int64))
		end if
		cmiJobItemSelect6.SetParameter(0, rowiJobItem.Item("JobID"))
		iJobItemSelect6=cmiJobItemSelect6.FetchData()
		RcdFound120 = 0
		ScanLoadIjobitem()
		LoadDataIjobitem(maxRows)
	End Sub
	''' <summary>
	''' Same paging SQL as ScanByJobItemID, filtering on ItemID and binding it from rowiJobItem.
	''' </summary>
	Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString120 + "  FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString120 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[JobItemID] ) AS DK_PAGENUM "  + "  FROM [iJobItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString120 + " FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID] "
		End If
		cmiJobItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiJobItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID",System.Data.DbType.Int64))
		end if
		cmiJobItemSelect6.SetParameter(0, rowiJobItem.Item("ItemID"))
		iJobItemSelect6=cmiJobItemSelect6.FetchData()
		RcdFound120 = 0
		ScanLoadIjobitem()
		LoadDataIjobitem(maxRows)
	End Sub
	''' <summary>
	''' Unfiltered version of the same paging SQL. With an empty WHERE string no parameter is added
	''' or bound.
	''' </summary>
	Private Sub ScanStartIjobitem(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString120 + "  FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString120 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[JobItemID] ) AS DK_PAGENUM "  + "  FROM [iJobItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString120 + " FROM [iJobItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobItemID] "
		End If
	
		cmiJobItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		iJobItemSelect6=cmiJobItemSelect6.FetchData()
		RcdFound120 = 0
		ScanLoadIjobitem()
		LoadDataIjobitem(maxRows)
	End Sub

	Private Sub ScanNextIjobitem()
		' Advances the reader and stores the result in HasMoreRows, which ScanLoadIjobitem tests
		' before reading columns.
		cmiJobItemSelect6.HasMoreRows=iJobItemSelect6.Read()
		RcdFound120 = 0
		ScanLoadIjobitem()
	End Sub

	''' <summary>
	''' Copies the current reader row into rowiJobItem by the ordinals fixed in m_SelectString120.
	''' When no row is available, it leaves RcdFound120 as the caller set it.
	''' </summary>
	Private Sub ScanLoadIjobitem()
		Gx_mode = System.Data.StatementType.Select
		If cmiJobItemSelect6.HasMoreRows Then
			RcdFound120 = 1

			rowiJobItem.Item("JobItemID") = dsDefault.Db.GetInt64(iJobItemSelect6, 0)
			rowiJobItem.Item("JobItemQty") = dsDefault.Db.GetInt32(iJobItemSelect6, 1)
			rowiJobItem.Item("JobID") = dsDefault.Db.GetInt64(iJobItemSelect6, 2)
			rowiJobItem.Item("ItemID") = dsDefault.Db.GetInt64(iJobItemSelect6, 3)
		End If
	End Sub

	Private Sub ScanEndIjobitem()
		iJobItemSelect6.Close() 
	End Sub

	Private Sub AfterConfirmIjobitem()
		OniJobItemUpdating(New iJobItemEventArgs(rowiJobItem, Gx_mode))
	End Sub
	Private Sub CreateNewRowIjobitem()
		rowiJobItem = iJobItemSet.iJobItem.NewiJobItemRow()
	End Sub

	''' <summary>
	''' The current EnforceConstraints value is saved and restored around BeginLoadData and
	''' EndLoadData, so the caller's setting survives the load.
	''' </summary>
	Private Sub LoadChildIjobitem(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowIjobitem()
		Dim enforceConstraints As Boolean = iJobItemSet.EnforceConstraints
		Me.iJobItemSet.iJobItem.BeginLoadData()
		ScanStartIjobitem(startRow, maxRows)
		Me.iJobItemSet.iJobItem.EndLoadData()
		iJobItemSet.EnforceConstraints = enforceConstraints
	End Sub
	
	''' <summary>
	''' Adds one row per reader record until the reader runs out or maxRows rows have been added.
	''' Then it closes the reader.
	''' </summary>
	Private Sub LoadDataIjobitem(ByVal maxRows As Integer)
		Dim fetchedRowsIjobitem As Integer = 0
		If RcdFound120 <> 0 Then
			ScanLoadIjobitem()
			' maxRows -1 never equals the counter, so all rows are read. With maxRows 3 and 10
			' matches, the loop stops after the third add.
			Do While ((RcdFound120 <> 0) AndAlso (fetchedRowsIjobitem <> maxRows))
				fetchedRowsIjobitem += 1
				LoadRowIjobitem()
				' A fresh detached row is needed for each record, because the previous one now
				' belongs to the table.
				CreateNewRowIjobitem()
				ScanNextIjobitem()
			Loop
		End If

		' The last ScanNextIjobitem call left RcdFound120 at 0 when the reader ran out. It is set
		' back to 1 here so callers can see that rows were loaded.
		If fetchedRowsIjobitem > 0 Then
			RcdFound120 = 1
		End If
		ScanEndIjobitem()
		' Points rowiJobItem at the table's last row, which may be a row the set held before this
		' fill.
		If Me.iJobItemSet.iJobItem.Count > 0 Then
			rowiJobItem = Me.iJobItemSet.iJobItem.Item(Me.iJobItemSet.iJobItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Wraps ScanByJobItemID with the same load-mode and constraint handling as LoadChildIjobitem.
	''' rowiJobItem must already hold the key.
	''' </summary>
	Private Sub LoadByJobItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = iJobItemSet.EnforceConstraints
		Me.iJobItemSet.iJobItem.BeginLoadData()
		ScanByJobItemID(startRow, maxRows)
		Me.iJobItemSet.iJobItem.EndLoadData()
		iJobItemSet.EnforceConstraints = enforceConstraints
		If Me.iJobItemSet.iJobItem.Count > 0 Then
			rowiJobItem = Me.iJobItemSet.iJobItem.Item(Me.iJobItemSet.iJobItem.Count - 1)
		End If
	End Sub
	''' <summary>
	''' Wraps ScanByItemID with the same load-mode and constraint handling. rowiJobItem must already
	''' hold the ItemID.
	''' </summary>
	Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = iJobItemSet.EnforceConstraints
		Me.iJobItemSet.iJobItem.BeginLoadData()
		ScanByItemID(startRow, maxRows)
		Me.iJobItemSet.iJobItem.EndLoadData()
		iJobItemSet.EnforceConstraints = enforceConstraints
		If Me.iJobItemSet.iJobItem.Count > 0 Then
			rowiJobItem = Me.iJobItemSet.iJobItem.Item(Me.iJobItemSet.iJobItem.Count - 1)
		End If
	End Sub
	''' <summary>
	''' Wraps ScanByJobID with the same load-mode and constraint handling. rowiJobItem must already
	''' hold the JobID.
	''' </summary>
	Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = iJobItemSet.EnforceConstraints
		Me.iJobItemSet.iJobItem.BeginLoadData()
		ScanByJobID(startRow, maxRows)
		Me.iJobItemSet.iJobItem.EndLoadData()
		iJobItemSet.EnforceConstraints = enforceConstraints
		If Me.iJobItemSet.iJobItem.Count > 0 Then
			rowiJobItem = Me.iJobItemSet.iJobItem.Item(Me.iJobItemSet.iJobItem.Count - 1)
		End If
	End Sub

	Private Sub AddRowIjobitem()

		iJobItemSet.iJobItem.AddiJobItemRow(rowiJobItem)
	End Sub

#Region "Data Adapter Events"
	''' <summary>
	''' Raised after the SQL statement for a row has run, while the Update transaction is still
	''' open.
	''' </summary>
	Private Sub OniJobItemUpdated(ByVal e As iJobItemEventArgs)
		If Not (iJobItemUpdatedEvent Is Nothing) Then
			RaiseEvent iJobItemUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before the SQL statement runs. Changes a handler makes to e.Row are what get saved,
	''' except on delete, where only the key is used.
	''' </summary>
	Private Sub OniJobItemUpdating(ByVal e As iJobItemEventArgs)

		If Not (iJobItemUpdatingEvent Is Nothing) Then
			RaiseEvent iJobItemUpdating(Me, e)
		End If
	End Sub
#End Region

	''' <summary>
	''' Every public path calls this after its work, including on exceptions, so the DataStore built
	''' by InitializeMembers does not outlive the call.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call counters, strings and captured originals, and loads the table-name
	''' resources used in exception messages.
	''' </summary>
	Private Sub Initialize()
		resourceManager=Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    
		RcdFound120 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__JobItemQtyOriginal = New [Object]()
		m__JobIDOriginal = New [Object]()
		m__ItemIDOriginal = New [Object]()
		IsModified = 0
		m_WhereString = ""
		' The slot is read again when no transaction is set or when the current one came from the
		' slot. A transaction assigned through the property is kept.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction=Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End Sub


	''' <summary>
	''' Carries the affected row and its statement kind to the Updating and Updated handlers.
	''' </summary>
	Public Class iJobItemEventArgs
		Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As iJobItemDataSet.iJobItemRow
	
		Public Sub New(ByVal row As iJobItemDataSet.iJobItemRow, ByVal statementType As StatementType)
			m_dataRow=row
			m_statementType=statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As iJobItemDataSet.iJobItemRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As iJobItemDataSet.iJobItemRow)
				m_dataRow = Value
			End Set
		End Property
	End Class


	''' <summary>
	''' Both events share this signature. Handlers attached to them run inside the Update
	''' transaction.
	''' </summary>
	Public Delegate Sub iJobItemUpdateEventHandler(sender As Object, e As iJobItemEventArgs)
	Public Event iJobItemUpdated As iJobItemUpdateEventHandler
	Public Event iJobItemUpdating As iJobItemUpdateEventHandler
  
	''' <summary>
	''' Thrown by the key lookup Fill when no row has the requested JobItemID.
	''' </summary>
	<Serializable()>
	Public Class iJobItemNotFoundException
		Inherits Deklarit.DataNotFoundException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		''' <summary>
		''' Serialization constructor, needed so the exception can be rebuilt from
		''' SerializationInfo.
		''' </summary>
		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	''' <summary>
	''' Thrown when a foreign-key error is reported and the referenced JobID has no row in iJob.
	''' </summary>
	<Serializable()>
	Public Class iJobForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	''' <summary>
	''' Thrown when a foreign-key error is reported and the referenced ItemID has no row in iItem.
	''' </summary>
	<Serializable()>
	Public Class iItemForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	''' <summary>
	''' Thrown after a foreign-key error when both the iJob and iItem parent rows exist.
	''' </summary>
	<Serializable()>
	Public Class ForeignKeyNotFoundException
	    Inherits Deklarit.ForeignKeyNotFoundException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the concurrency check finds the row locked by another session.
	''' </summary>
	<Serializable()>
	Public Class iJobItemDataLockedException
		Inherits Deklarit.DataLockedException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row is missing or its stored values differ from the captured originals.
	''' </summary>
	<Serializable()>
	Public Class iJobItemDataChangedException
		Inherits Deklarit.DataChangedException
        
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

End Class
