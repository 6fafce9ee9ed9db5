' Loads rows of the iTransaction table from SQL Server into a typed iTransactionDataSet and writes
' changed rows back, exposing both IDataAdapter and a table-specific adapter interface. Each
' public Fill, FillPage, GetRecordCount or Update call first runs InitializeMembers, which builds
' a fresh DataStore and resets the per-call fields. It then takes a connection bound to the
' current transaction and ends by disposing the store in Cleanup. Reads go through a Load* method
' that suspends table maintenance, a Scan* method that builds the SELECT text with optional
' paging, and LoadDataItransaction, which copies each record into rowiTransaction and appends it.
' Update walks the table inside one connection transaction and chooses insert, update or delete by
' row state after checking the stored row against the original values. Because the working row,
' readers, statement mode and original-value fields are instance fields shared by these steps, one
' adapter instance serves one call at a time.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Diagnostics
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports System.Text
Imports System.Threading
Imports Deklarit
Imports Deklarit.Data

''' <summary>
''' The untyped IDataAdapter entry points forward to the typed overloads, so both interfaces end up
''' in the same load and save paths.
''' </summary>
Public Class iTransactionDataAdapter
	Implements IDataAdapter
	Implements IiTransactionDataAdapter
	
	''' <summary>
	''' Target dataset of the current call. InitializeMembers replaces it with an empty set, so each
	''' public method must assign the caller's dataset after that call, never before.
	''' </summary>
	Private iTransactionSet As iTransactionDataSet
	''' <summary>
	''' Transaction handed to every GetReadWriteConnection call. It is either given by the caller
	''' through Transaction or read from the named thread slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while the transaction came from the thread slot, which makes Initialize read the slot
	''' again on every call. The Transaction setter clears it, so a transaction the caller sets
	''' stays in use until it is replaced.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Working row shared by all steps. While loading it is a detached new row that receives reader
	''' values before being added. For FillBy calls it carries the search key. During Update it is
	''' the row being saved, or a copy of a deleted row's original values.
	''' </summary>
	Private rowiTransaction As iTransactionDataSet.iTransactionRow
	
	''' <summary>
	''' Column list shared by every scan query. Its order fixes the ordinals 0 to 6 read in
	''' ScanLoadItransaction, so a change here must be mirrored there.
	''' </summary>
	Private Const m_SelectString106 As String = "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], TM1.[ContactID], TM1.[InventoryItemTrackingID]"
	 
	''' <summary>
	''' Stays Nothing until GetFillParameters creates it. Once present, Fill(dataSet) loads the
	''' single record whose key is in the first parameter instead of the whole table.
	''' </summary>
	Private fillDataParameters () As DbParameter
	

	''' <summary>
	''' Every public call runs this first because Cleanup disposes dsDefault at the end of each
	''' call. The store therefore has to be rebuilt before the next connection is requested.
	''' </summary>
	Private Sub InitializeMembers()
		iTransactionSet = New iTransactionDataSet
		' Runs before the store is built and resolves the transaction that the later
		' GetReadWriteConnection calls receive.
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Assigning Nothing here makes Initialize fall back to the thread slot on the next call,
	''' because the flag is cleared and the property is empty.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property
	
	''' <summary>
	''' The setter discards its value, so the getter reports Passthrough whatever a caller assigns.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	
	''' <summary>
	''' Assignments are discarded, and Ignore is always reported.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property
	
	''' <summary>
	''' A new empty collection is built on every read, so mappings added by a caller are not kept
	''' and are never consulted.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim myTableMappings As New DataTableMappingCollection
			Return myTableMappings
		End Get
	End Property
	
	''' <summary>
	''' No schema is read from the database; the tables already in the dataset are copied out and
	''' schemaType is not used. Example: a dataset with 2 tables gives an upper bound of 1 and an
	''' array of 2 tables; an empty dataset gives bound -1 and a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim DtTbArr(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(DtTbArr, 0)
		Return DtTbArr
	End Function
	
	''' <summary>
	''' Only the iTransactionID field of the record is used, converted to Long. The record is then
	''' loaded through the key overload, so an absent key raises iTransactionNotFoundException.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iTransactionDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("iTransactionID")))
	End Function
	
	Public Overridable Function Fill(ByVal dataSet As iTransactionDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("iTransactionID")))
	End Function
	
	''' <summary>
	''' Returns how many rows the table gained. Example: the table holds 3 rows and the key is
	''' found, so the count becomes 4 and 1 is returned. If no record matches, the exception is
	''' thrown and nothing is returned.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iTransactionDataSet, ByVal iTransactionID As Long) As Integer Implements IiTransactionDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iTransaction.Rows.Count
		If (Not FillByiTransactionID(dataSet, iTransactionID)) Then
			' The message is the "inex" resource text formatted with the table's display name from
			' the Tables resource, using invariant culture.
			Throw New iTransactionNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTransaction")))
		End If

		Return dataSet.iTransaction.Rows.Count - rowsBefore
	End Function
	
	''' <summary>
	''' Without fill parameters this loads the whole table and returns the number of rows added.
	''' With them, the first parameter's Value is turned into text and parsed as Long, so it must
	''' hold a whole number.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iTransactionDataSet) As Integer Implements IiTransactionDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iTransaction.Rows.Count
		If Not fillDataParameters Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				' Assigned only after InitializeMembers, which would otherwise overwrite it with
				' an empty set.
				iTransactionSet = dataSet

				' Start 0 and max -1 mean no paging. A negative max selects the unbounded query,
				' and the loop counter never equals -1, so every record is read.
				LoadChildItransaction(0, -1)

				' Rows are appended in the Added state. Accepting here leaves them Unchanged, so
				' no pending insert state is carried into a later Update.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return dataSet.iTransaction.Rows.Count - rowsBefore
	End Function
	
	''' <summary>
	''' The key travels to ScanByiTransactionID inside a detached new row rather than as an
	''' argument. The result is True when LoadDataItransaction left RcdFound106 at 1, meaning at
	''' least one record was appended.
	''' </summary>
	Public Overridable Function FillByiTransactionID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionID As Long) As Boolean Implements IiTransactionDataAdapter.FillByiTransactionID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		' The row is created but never added to the table; it only holds the search value.
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.iTransactionID = iTransactionID

		Try
			LoadByiTransactionID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' RcdFound106 is still readable after Cleanup because it is a plain field, not part of the
		' disposed store.
		If 0 = RcdFound106 Then
			Return False
		End If
		Return True

	End Function

	
	''' <summary>
	''' Loads every row with the given type ID through the same detached-key pattern. The return
	''' value is 0 whatever was loaded, so callers count rows in the dataset instead.
	''' </summary>
	Public Overridable Function FillByiTransactionTypeID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionTypeID As Long) As Integer Implements IiTransactionDataAdapter.FillByiTransactionTypeID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.iTransactionTypeID = iTransactionTypeID

		Try
			LoadByiTransactionTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' startRow is a zero-based offset and maxRows the page size. Example: startRow 20 and maxRows
	''' 10 select row numbers 21 through 30 of the ID-ordered result.
	''' </summary>
	Public Overridable Function FillPageByiTransactionTypeID(ByVal dataSet As iTransactionDataSet, ByVal iTransactionTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTransactionDataAdapter.FillPageByiTransactionTypeID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.iTransactionTypeID = iTransactionTypeID

		Try
			LoadByiTransactionTypeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Cleanup sits in Finally so the store is disposed even when the count query throws.
	''' </summary>
	Public Overridable Function GetRecordCountByiTransactionTypeID(ByVal iTransactionTypeID As Long) As Integer Implements IiTransactionDataAdapter.GetRecordCountByiTransactionTypeID
		Dim rowCount As Integer
		Try
			InitializeMembers()
			rowCount = GetInternalRecordCountByiTransactionTypeID(iTransactionTypeID)
		Finally
			Cleanup()
		End Try
		Return rowCount
	End Function
	
	''' <summary>
	''' The parameter is added only when the command has none yet, so a command that already carries
	''' it is not given a second copy; only its value is set.
	''' </summary>
	Private Function GetInternalRecordCountByiTransactionTypeID(ByVal iTransactionTypeID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiTransactionSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransaction] WITH (NOLOCK) WHERE [iTransactionTypeID] = @iTransactionTypeID " , False)

		If cmiTransactionSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
		End If
		cmiTransactionSelect1.SetParameter(0, iTransactionTypeID)

		' Column 0 is read straight after FetchData, which leaves the reader on the first record.
		' COUNT(*) without GROUP BY always yields exactly one row. The DBNull check maps a null
		' result to 0.
		iTransactionSelect1 = cmiTransactionSelect1.FetchData

		If iTransactionSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iTransactionSelect1.GetInt32(0)
		End If
		iTransactionSelect1.Close()

		Return recordCount

	End Function
	
	''' <summary>
	''' Same detached-key pattern as FillByiTransactionTypeID, filtered on ContactID. It loads every
	''' match and returns 0.
	''' </summary>
	Public Overridable Function FillByContactID(ByVal dataSet As iTransactionDataSet, ByVal contactID As Long) As Integer Implements IiTransactionDataAdapter.FillByContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.ContactID = contactID

		Try
			LoadByContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Paged form of FillByContactID. Example: startRow 0 and maxRows 50 take the TOP 50 form of
	''' the query.
	''' </summary>
	Public Overridable Function FillPageByContactID(ByVal dataSet As iTransactionDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTransactionDataAdapter.FillPageByContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.ContactID = contactID

		Try
			LoadByContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Counts rows for one contact, with Cleanup run even on failure.
	''' </summary>
	Public Overridable Function GetRecordCountByContactID(ByVal contactID As Long) As Integer Implements IiTransactionDataAdapter.GetRecordCountByContactID
		Dim rowCount As Integer
		Try
			InitializeMembers()
			rowCount = GetInternalRecordCountByContactID(contactID)
		Finally
			Cleanup()
		End Try
		Return rowCount
	End Function
	
	''' <summary>
	''' Same single-row COUNT pattern as the type-ID count, filtered on ContactID. The NOLOCK hint
	''' lets the count include rows from uncommitted transactions.
	''' </summary>
	Private Function GetInternalRecordCountByContactID(ByVal contactID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiTransactionSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransaction] WITH (NOLOCK) WHERE [ContactID] = @ContactID " , False)

		If cmiTransactionSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiTransactionSelect2.SetParameter(0, contactID)

		iTransactionSelect2 = cmiTransactionSelect2.FetchData

		If iTransactionSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iTransactionSelect2.GetInt32(0)
		End If
		iTransactionSelect2.Close()

		Return recordCount

	End Function
	
	''' <summary>
	''' Loads every row referring to the given tracking ID and returns 0.
	''' </summary>
	Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iTransactionDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiTransactionDataAdapter.FillByInventoryItemTrackingID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.InventoryItemTrackingID = inventoryItemTrackingID

		Try
			LoadByInventoryItemTrackingID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Paged form of FillByInventoryItemTrackingID, with the same offset rules as the other paged
	''' methods.
	''' </summary>
	Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTransactionDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTransactionDataAdapter.FillPageByInventoryItemTrackingID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow

		rowiTransaction.InventoryItemTrackingID = inventoryItemTrackingID

		Try
			LoadByInventoryItemTrackingID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Counts rows for one tracking ID, with Cleanup run even on failure.
	''' </summary>
	Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiTransactionDataAdapter.GetRecordCountByInventoryItemTrackingID
		Dim rowCount As Integer
		Try
			InitializeMembers()
			rowCount = GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
		Finally
			Cleanup()
		End Try
		Return rowCount
	End Function
	
	''' <summary>
	''' Same single-row COUNT pattern, filtered on InventoryItemTrackingID.
	''' </summary>
	Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiTransactionSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransaction] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID " , False)

		If cmiTransactionSelect3.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiTransactionSelect3.SetParameter(0, inventoryItemTrackingID)

		iTransactionSelect3 = cmiTransactionSelect3.FetchData

		If iTransactionSelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iTransactionSelect3.GetInt32(0)
		End If
		iTransactionSelect3.Close()

		Return recordCount

	End Function

	''' <summary>
	''' A typed dataset is filled directly and the number of added rows is returned. Any other
	''' dataset receives the table through Merge, and the size of the temporary set is returned.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTransactionDataAdapter.Fill
		' A dataset of any other type gives Nothing here and is filled through a merge.
		iTransactionSet = TryCast(dataSet, iTransactionDataSet)
		If iTransactionSet Is Nothing = False Then
			Return Fill(iTransactionSet)
		Else
			iTransactionSet = New iTransactionDataSet
			Fill(iTransactionSet)
			dataSet.Merge(iTransactionSet)
			' The temporary set started empty, so its row count equals the number of rows loaded
			' and merged.
			Return iTransactionSet.iTransaction.Rows.Count
		End If
	End Function
	
	''' <summary>
	''' Paged load of the whole table. It always returns 0, so callers read the page size from the
	''' dataset.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As iTransactionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTransactionDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iTransactionSet = dataSet

		Try
			LoadChildItransaction(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
	
	''' <summary>
	''' Total row count of the table, with Cleanup in Finally.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IiTransactionDataAdapter.GetRecordCount
		Dim rowCount As Integer
		Try
			InitializeMembers()
			rowCount = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
		Return rowCount
	End Function
	
	''' <summary>
	''' No parameters are needed because the query has no filter. The NOLOCK hint means rows from
	''' uncommitted transactions are counted too.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiTransactionSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransaction] WITH (NOLOCK) " , False)

		iTransactionSelect4 = cmiTransactionSelect4.FetchData

		If iTransactionSelect4.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iTransactionSelect4.GetInt32(0)
		End If
		iTransactionSelect4.Close()

		Return recordCount

	End Function
	
	''' <summary>
	''' The same array is returned on every call. A caller that sets Value on its single Int64
	''' parameter therefore switches Fill(dataSet) from whole-table loads to single-key loads.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim paramiTransactionID As DbParameter = dbFactory.CreateParameter
			paramiTransactionID.ParameterName = "iTransactionID"
			paramiTransactionID.DbType = DbType.Int64
			Me.fillDataParameters = New DbParameter() {paramiTransactionID}
		End If
		Return Me.fillDataParameters
	End Function

	''' <summary>
	''' CType raises InvalidCastException for a dataset of another type. Nothing passes through as
	''' Nothing and reaches the ArgumentException branch after a connection has been taken. The
	''' return value is 0 regardless of how many rows were written.
	''' </summary>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTransactionDataAdapter.Update
		Dim typedSet As iTransactionDataSet = CType(dataSet, iTransactionDataSet)
		InitializeMembers()
		iTransactionSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not iTransactionSet Is Nothing Then
			Try
				' Every row write shares this one connection transaction. A failure on any row
				' rolls back all earlier rows of the same call.
				connDefault.BeginTransaction()

				' Iterate over iTransactionDataSet.iTransaction

				Dim iTransactionRow As iTransactionDataSet.iTransactionRow

				' Enumerating the rows includes rows in the Deleted state, which is how deletes
				' reach the database.
				For Each iTransactionRow In iTransactionSet.iTransaction

					rowiTransaction = iTransactionRow

					' ReadRowItransaction must run before the branch, because it sets Gx_mode and
					' _Gxremove and swaps a deleted row for its copy.
					If Helpers.IsRowChanged(rowiTransaction) Then
						ReadRowItransaction()

						If rowiTransaction.RowState = DataRowState.Added Then
							InsertItransaction()
						Else
							' A changed row that is neither Added nor Deleted is saved with an
							' UPDATE.
							If _Gxremove Then
								Delete()
							Else
								UpdateItransaction()
							End If
						End If
					End If
				Next

				connDefault.Commit()
				' Runs only after a successful commit. Deleted rows are removed and the rest
				' become Unchanged. On failure the dataset keeps its pending changes, so the same
				' Update can be retried.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' The rollback undoes every row written so far in this call, and the exception is
				' then passed on to the caller.
				connDefault.Rollback()
				Throw ex
			Finally
				Cleanup()
			End Try
		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function
	
	''' <summary>
	''' Kept as a separate step of the load loop. It only appends the working row to the table.
	''' </summary>
	Private Sub LoadRowItransaction()

		AddRowItransaction()

	End Sub
	
	''' <summary>
	''' Prepares one changed row for saving: it sets the statement mode, normalises the date and
	''' captures the values the concurrency check compares against.
	''' </summary>
	Private Sub ReadRowItransaction()
		Gx_mode = Utils.Mode.FromRowState(rowiTransaction.RowState)
		' A deleted row's current values cannot be read, so the time part is stripped only from
		' rows that still have them. This keeps the saved value a pure date matching the Date
		' parameter.
		If rowiTransaction.RowState <> DataRowState.Deleted Then
			rowiTransaction.Item("iTransactionDate") = Utils.DateTimeUtil.ResetTimeObject(rowiTransaction.Item("iTransactionDate")) 
		End If
		' Added rows have no Original version, so their current values are stored instead. The
		' concurrency check skips Insert mode, so these copies are not compared.
		If rowiTransaction.RowState <> DataRowState.Added Then
			m__iTransactionDateOriginal = rowiTransaction.Item("iTransactionDate", DataRowVersion.Original)
			m__iTransactionNoteOriginal = rowiTransaction.Item("iTransactionNote", DataRowVersion.Original)
			m__iTransactionQuantityOriginal = rowiTransaction.Item("iTransactionQuantity", DataRowVersion.Original)
			m__iTransactionTypeIDOriginal = rowiTransaction.Item("iTransactionTypeID", DataRowVersion.Original)
			m__ContactIDOriginal = rowiTransaction.Item("ContactID", DataRowVersion.Original)
			m__InventoryItemTrackingIDOriginal = rowiTransaction.Item("InventoryItemTrackingID", DataRowVersion.Original)
		Else
			m__iTransactionDateOriginal = rowiTransaction.Item("iTransactionDate")
			m__iTransactionNoteOriginal = rowiTransaction.Item("iTransactionNote")
			m__iTransactionQuantityOriginal = rowiTransaction.Item("iTransactionQuantity")
			m__iTransactionTypeIDOriginal = rowiTransaction.Item("iTransactionTypeID")
			m__ContactIDOriginal = rowiTransaction.Item("ContactID")
			m__InventoryItemTrackingIDOriginal = rowiTransaction.Item("InventoryItemTrackingID")
		End If

		' A deleted row is replaced by a copy of its original values. The delete path reads plain
		' Item values, which a deleted row cannot supply.
		_Gxremove = (rowiTransaction.RowState = DataRowState.Deleted)
		If _Gxremove Then
			rowiTransaction = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowiTransaction), iTransactionDataSet.iTransactionRow)
		End If
	End Sub
	
	''' <summary>
	''' Called only after an insert or update reported a foreign key error. It looks up each parent
	''' in turn (transaction type, contact, then inventory tracking) and throws a specific exception
	''' for the first one that is absent. If all three exist it throws the general
	''' ForeignKeyNotFoundException, so every path ends in an exception.
	''' </summary>
	Private Sub CheckIntegrityErrorsItransaction()
		Dim CheckINTCommand As ReadWriteCommand
		Dim CheckINTReader As IDataReader

		CheckINTCommand = connDefault.GetCommand("SELECT [iTransactionTypeID] FROM [iTransactionType] WITH (NOLOCK) WHERE [iTransactionTypeID] = @iTransactionTypeID " , False)

		If CheckINTCommand.IDbCommand.Parameters.Count = 0 Then
			CheckINTCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
		End If
		CheckINTCommand.SetParameter(0, rowiTransaction.Item("iTransactionTypeID"))

		CheckINTReader = CheckINTCommand.FetchData

		' No row from the lookup means the parent key does not exist. The reader is closed before
		' throwing so the connection is free for the rollback.
		If Not CheckINTCommand.HasMoreRows Then
			CheckINTReader.Close()
			Throw New iTransactionTypeForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTransactionType")))
		Else
			CheckINTReader.Close()
		End If

		Dim CheckINTCommand2 As ReadWriteCommand
		Dim CheckINTReader2 As IDataReader

		CheckINTCommand2 = connDefault.GetCommand("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID " , False)

		If CheckINTCommand2.IDbCommand.Parameters.Count = 0 Then
			CheckINTCommand2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		CheckINTCommand2.SetParameter(0, rowiTransaction.Item("ContactID"))

		CheckINTReader2 = CheckINTCommand2.FetchData

		If Not CheckINTCommand2.HasMoreRows Then
			CheckINTReader2.Close()
			Throw New xContactsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
		Else
			CheckINTReader2.Close()
		End If

		Dim CheckINTCommand1 As ReadWriteCommand
		Dim CheckINTReader1 As IDataReader

		CheckINTCommand1 = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID " , False)

		If CheckINTCommand1.IDbCommand.Parameters.Count = 0 Then
			CheckINTCommand1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		CheckINTCommand1.SetParameter(0, rowiTransaction.Item("InventoryItemTrackingID"))

		CheckINTReader1 = CheckINTCommand1.FetchData

		If Not CheckINTCommand1.HasMoreRows Then
			CheckINTReader1.Close()
			Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
		Else
			CheckINTReader1.Close()
		End If

		' This unqualified name resolves to the nested ForeignKeyNotFoundException declared in
		' this class, not to the base type of the same name.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub
	
	''' <summary>
	''' Reads one row by key into rowiTransaction and sets RcdFound106 to 1 or 0. The reader
	''' ordinals match the column order of the SELECT.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim GetCMD As ReadWriteCommand
		Dim GetReader As IDataReader
		GetCMD = connDefault.GetCommand("SELECT [iTransactionID], [iTransactionDate], [iTransactionNote], [iTransactionQuantity], [iTransactionTypeID], [ContactID], [InventoryItemTrackingID] FROM [iTransaction] WITH (NOLOCK) WHERE [iTransactionID] = @iTransactionID ", False)

		If GetCMD.IDbCommand.Parameters.Count = 0 Then
			GetCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
		End If

		GetCMD.SetParameter(0, rowiTransaction.Item("iTransactionID"))

		GetReader = GetCMD.FetchData()

		If GetCMD.HasMoreRows Then
			RcdFound106 = 1
			rowiTransaction.Item("iTransactionID") = dsDefault.Db.GetInt64(GetReader, 0)
			rowiTransaction.Item("iTransactionDate") = dsDefault.Db.GetDateTime(GetReader, 1)
			rowiTransaction.Item("iTransactionNote") = dsDefault.Db.GetString(GetReader, 2)
			rowiTransaction.Item("iTransactionQuantity") = dsDefault.Db.GetInt32(GetReader, 3)
			rowiTransaction.Item("iTransactionTypeID") = dsDefault.Db.GetInt64(GetReader, 4)
			rowiTransaction.Item("ContactID") = dsDefault.Db.GetInt64(GetReader, 5)
			rowiTransaction.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(GetReader, 6)
			' Gx_mode is saved and then restored, so its value is the same after this block as
			' before it.
			sMode106=Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode106

		Else
			RcdFound106 = 0
		End If
		GetReader.Close()
	End Sub
	
	''' <summary>
	''' Applies to updates and deletes only. The stored row is read with UPDLOCK, which in SQL
	''' Server holds an update lock until the surrounding transaction ends. No other writer can
	''' change the row between this check and the write.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyItransaction()
		If Gx_mode <> StatementType.Insert Then
			Dim CurCMD As ReadWriteCommand
			Dim CurReader As IDataReader

			CurCMD = connDefault.GetCommand("SELECT [iTransactionID], [iTransactionDate], [iTransactionNote], [iTransactionQuantity], [iTransactionTypeID], [ContactID], [InventoryItemTrackingID] FROM [iTransaction] WITH (UPDLOCK) WHERE [iTransactionID] = @iTransactionID ", False)

			If CurCMD.IDbCommand.Parameters.Count = 0 Then
				CurCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
			End If
			CurCMD.SetParameter(0, rowiTransaction.Item("iTransactionID"))

			CurReader = CurCMD.FetchData

			' A locked row raises iTransactionDataLockedException, formatted from the "lock"
			' resource.
			If CurCMD.Locked Then
				CurReader.Close()
				Throw New iTransactionDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTransaction")))
			End If

			_Condition = False

			' A missing row short-circuits the OrElse chain before any column is read. Otherwise
			' the date and note are compared through the helper methods, and the other values
			' through Equals on boxed values, which requires matching types. Example: original
			' quantity 5 against a stored 7 makes Equals false and sets _Condition.
			If Not CurCMD.HasMoreRows OrElse Not Utils.DateTimeUtil.ObjectDateEquals(m__iTransactionDateOriginal, dsDefault.Db.GetDateTime(CurReader, 1)) OrElse _
				Not Utils.StringUtil.ObjectStringEquals(m__iTransactionNoteOriginal, dsDefault.Db.GetString(CurReader, 2)) OrElse _
				Not m__iTransactionQuantityOriginal.Equals( dsDefault.Db.GetInt32(CurReader, 3) ) OrElse _
				Not m__iTransactionTypeIDOriginal.Equals( dsDefault.Db.GetInt64(CurReader, 4) ) OrElse _
				Not m__ContactIDOriginal.Equals( dsDefault.Db.GetInt64(CurReader, 5) ) Then
				_Condition = True
			End If

			' When _Condition is already True, OrElse skips reading column 6, so no column is ever
			' read from an empty reader. Any difference raises iTransactionDataChangedException.
			If _Condition OrElse Not m__InventoryItemTrackingIDOriginal.Equals( dsDefault.Db.GetInt64(CurReader, 6) ) Then
				CurReader.Close()
				Throw New iTransactionDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTransaction")))
			End If
			CurReader.Close()
		End If
	End Sub
	
	''' <summary>
	''' In Insert mode the concurrency check does nothing. Handlers of the Updating event run before
	''' the INSERT, and the new identity is written back into the row afterwards.
	''' </summary>
	Private Sub InsertItransaction()

		CheckOptimisticConcurrencyItransaction()

		AfterConfirmItransaction()

		Dim InsCMD As ReadWriteCommand
		Dim InsReader As IDataReader
		InsCMD = connDefault.GetCommand("INSERT INTO [iTransaction] ([iTransactionDate], [iTransactionNote], [iTransactionQuantity], [iTransactionTypeID], [ContactID], [InventoryItemTrackingID]) VALUES (@iTransactionDate, @iTransactionNote, @iTransactionQuantity, @iTransactionTypeID, @ContactID, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)

		' The order in which the parameters are added fixes the indices used by SetParameter
		' below, 0 for the date through 5 for the tracking ID.
		If InsCMD.IDbCommand.Parameters.Count = 0 Then
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionDate", DbType.Date))
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionNote", DbType.String, 500))
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionQuantity", DbType.Int32))
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			InsCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If

		' These bits make foreign key and duplicate key failures show up through the
		' ForeignKeyError and DupKey flags, which are tested after execution.
		InsCMD.ErrorMask = InsCMD.ErrorMask Or ErrorMask.ForeignKeyError
		InsCMD.ErrorMask = InsCMD.ErrorMask Or ErrorMask.DupKey

		' Set parameter values
		InsCMD.SetParameterDateObject(0, rowiTransaction.Item("iTransactionDate"))
		InsCMD.SetParameter(1, rowiTransaction.Item("iTransactionNote"))
		InsCMD.SetParameter(2, rowiTransaction.Item("iTransactionQuantity"))
		InsCMD.SetParameter(3, rowiTransaction.Item("iTransactionTypeID"))
		InsCMD.SetParameter(4, rowiTransaction.Item("ContactID"))
		InsCMD.SetParameter(5, rowiTransaction.Item("InventoryItemTrackingID"))

		' Execute statement
		InsReader = InsCMD.FetchData()
		' The identity is read only when neither error flag is set, because a failed insert
		' produces no identity row.
		If Not(InsCMD.ForeignKeyError OrElse InsCMD.DupKey ) Then

			' Get Last Inserted ID
			rowiTransaction.iTransactionID = Convert.ToInt64(InsReader.GetDecimal(0))
		End If
		InsReader.Close()
		' A duplicate key is reported as a ConstraintException naming the table's display name.
		If InsCMD.DupKey Then
			Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTransaction")))
		End If


		If InsCMD.ForeignKeyError Then

			' This call always throws, so the Updated event below is not raised for an insert that
			' broke a foreign key.
			CheckIntegrityErrorsItransaction()
		End If

		' Raised after the statement succeeds but before the commit. A later row failing in the
		' same Update still rolls this insert back.
		OniTransactionUpdated(New iTransactionEventArgs(rowiTransaction, StatementType.Insert))

		EndLevelItransaction()

	End Sub
	
	''' <summary>
	''' Same order as the insert: concurrency check, Updating event, statement, error diagnosis,
	''' then Updated event. Only the foreign key bit is masked because the key column is not
	''' written.
	''' </summary>
	Private Sub UpdateItransaction()

		CheckOptimisticConcurrencyItransaction()


		AfterConfirmItransaction()

		Dim UpdCMD As ReadWriteCommand
		UpdCMD = connDefault.GetCommand("UPDATE [iTransaction] SET [iTransactionDate]=@iTransactionDate, [iTransactionNote]=@iTransactionNote, [iTransactionQuantity]=@iTransactionQuantity, [iTransactionTypeID]=@iTransactionTypeID, [ContactID]=@ContactID, [InventoryItemTrackingID]=@InventoryItemTrackingID " & _
" WHERE [iTransactionID] = @iTransactionID", False)

		' The index order is columns 0 to 5 for the SET list and 6 for the WHERE key, matching the
		' SetParameter calls below.
		If UpdCMD.IDbCommand.Parameters.Count = 0 Then
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionDate", DbType.Date))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionNote", DbType.String, 500))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionQuantity", DbType.Int32))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			UpdCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
		End If

		UpdCMD.ErrorMask = UpdCMD.ErrorMask Or ErrorMask.ForeignKeyError

		UpdCMD.SetParameterDateObject(0, rowiTransaction.Item("iTransactionDate"))
		UpdCMD.SetParameter(1, rowiTransaction.Item("iTransactionNote"))
		UpdCMD.SetParameter(2, rowiTransaction.Item("iTransactionQuantity"))
		UpdCMD.SetParameter(3, rowiTransaction.Item("iTransactionTypeID"))
		UpdCMD.SetParameter(4, rowiTransaction.Item("ContactID"))
		UpdCMD.SetParameter(5, rowiTransaction.Item("InventoryItemTrackingID"))
		UpdCMD.SetParameter(6, rowiTransaction.Item("iTransactionID"))
		UpdCMD.ExecuteStmt()

		If UpdCMD.ForeignKeyError Then

			CheckIntegrityErrorsItransaction()
		End If

		OniTransactionUpdated(New iTransactionEventArgs(rowiTransaction, StatementType.Update))

		EndLevelItransaction()

	End Sub
	
	''' <summary>
	''' Sets Delete mode first, so the concurrency check runs and the Updating event reports Delete.
	''' The row here is the copy of original values made in ReadRowItransaction.
	''' </summary>
	Private Sub Delete()
		Gx_mode = StatementType.Delete

		CheckOptimisticConcurrencyItransaction()


		AfterConfirmItransaction()

		Dim DelCMD As ReadWriteCommand
		DelCMD = connDefault.GetCommand("DELETE FROM [iTransaction]  WHERE [iTransactionID] = @iTransactionID", False)

		If DelCMD.IDbCommand.Parameters.Count = 0 Then
			DelCMD.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
		End If

		DelCMD.ErrorMask = DelCMD.ErrorMask Or ErrorMask.ForeignKeyError
		DelCMD.SetParameter(0, rowiTransaction.Item("iTransactionID"))
		' Any foreign key error is flagged on the command but not examined here, so execution
		' continues to the Updated event.
		DelCMD.ExecuteStmt()

		OniTransactionUpdated(New iTransactionEventArgs(rowiTransaction, StatementType.Delete))

		' Marks the working copy deleted after handlers have seen it. The dataset's own row is
		' removed by AcceptChanges in Update.
		rowiTransaction.Delete()
		' The mode is saved and then restored around EndLevelItransaction, so Gx_mode afterwards
		' matches its value before this block.
		sMode106=Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelItransaction()
		Gx_mode = sMode106

	End Sub
	
	''' <summary>
	''' Only resets IsModified. It marks the end of one row's save.
	''' </summary>
	Private Sub EndLevelItransaction()

		IsModified = 0
	End Sub
	
	''' <summary>
	''' Builds one of three query shapes. maxRows below 0 gives an unbounded SELECT. maxRows with
	''' startRow 0 gives TOP maxRows; for example 25 gives TOP 25, and 0 gives no rows. A nonzero
	''' startRow gives a ROW_NUMBER window. Only integers are concatenated into the text; the filter
	''' value always goes through a parameter.
	''' </summary>
	Private Sub ScanByiTransactionID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[iTransactionID] = @iTransactionID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString106 & "  FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString &  " ORDER BY TM1.[iTransactionID]"
			Else
				' ROW_NUMBER starts at 1, hence the +1. Example: startRow 40 and maxRows 20 give
				' BETWEEN 41 AND 60.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString106 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[iTransactionID] ) AS DK_PAGENUM   FROM [iTransaction] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & CStr(startRow + 1) & " AND " & CStr(startRow + maxRows)
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString106 & " FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionID] "
		End If
		cmiTransactionSelect7 = connDefault.GetCommand(scmdbuf, False)

		If cmiTransactionSelect7.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
		End If
		' The value comes from the detached search row that FillByiTransactionID filled in.
		cmiTransactionSelect7.SetParameter(0, rowiTransaction.Item("iTransactionID"))

		iTransactionSelect7 = cmiTransactionSelect7.FetchData

		' The flag is cleared before the first record is loaded. ScanLoadItransaction sets it to 1
		' if the reader is on a record, and LoadDataItransaction then decides whether to loop.
		RcdFound106 = 0
		ScanLoadItransaction()
		LoadDataItransaction(maxRows)

	End Sub

	''' <summary>
	''' Same query shapes and paging rules as ScanByiTransactionID, filtered on
	''' InventoryItemTrackingID.
	''' </summary>
	Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString106 & "  FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString &  " ORDER BY TM1.[iTransactionID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString106 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[iTransactionID] ) AS DK_PAGENUM   FROM [iTransaction] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & CStr(startRow + 1) & " AND " & CStr(startRow + maxRows)
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString106 & " FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionID] "
		End If
		cmiTransactionSelect7 = connDefault.GetCommand(scmdbuf, False)

		If cmiTransactionSelect7.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiTransactionSelect7.SetParameter(0, rowiTransaction.Item("InventoryItemTrackingID"))

		iTransactionSelect7 = cmiTransactionSelect7.FetchData

		RcdFound106 = 0
		ScanLoadItransaction()
		LoadDataItransaction(maxRows)

	End Sub
	
	''' <summary>
	''' Same query shapes and paging rules as ScanByiTransactionID, filtered on ContactID.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[ContactID] = @ContactID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString106 & "  FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString &  " ORDER BY TM1.[iTransactionID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString106 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[iTransactionID] ) AS DK_PAGENUM   FROM [iTransaction] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & CStr(startRow + 1) & " AND " & CStr(startRow + maxRows)
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString106 & " FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionID] "
		End If
		cmiTransactionSelect7 = connDefault.GetCommand(scmdbuf, False)

		If cmiTransactionSelect7.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiTransactionSelect7.SetParameter(0, rowiTransaction.Item("ContactID"))

		iTransactionSelect7 = cmiTransactionSelect7.FetchData

		RcdFound106 = 0
		ScanLoadItransaction()
		LoadDataItransaction(maxRows)

	End Sub
	
	''' <summary>
	''' Same query shapes and paging rules as ScanByiTransactionID, filtered on iTransactionTypeID.
	''' </summary>
	Private Sub ScanByiTransactionTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[iTransactionTypeID] = @iTransactionTypeID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString106 & "  FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString &  " ORDER BY TM1.[iTransactionID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString106 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[iTransactionID] ) AS DK_PAGENUM   FROM [iTransaction] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & CStr(startRow + 1) & " AND " & CStr(startRow + maxRows)
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString106 & " FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionID] "
		End If
		cmiTransactionSelect7 = connDefault.GetCommand(scmdbuf, False)

		If cmiTransactionSelect7.IDbCommand.Parameters.Count = 0 Then
			cmiTransactionSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
		End If
		cmiTransactionSelect7.SetParameter(0, rowiTransaction.Item("iTransactionTypeID"))

		iTransactionSelect7 = cmiTransactionSelect7.FetchData

		RcdFound106 = 0
		ScanLoadItransaction()
		LoadDataItransaction(maxRows)

	End Sub
	
	''' <summary>
	''' Scans the whole table. With an empty WHERE string the command takes no parameters, so none
	''' are added.
	''' </summary>
	Private Sub ScanStartItransaction(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString106 & "  FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString &  " ORDER BY TM1.[iTransactionID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString106 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[iTransactionID] ) AS DK_PAGENUM   FROM [iTransaction] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & CStr(startRow + 1) & " AND " & CStr(startRow + maxRows)
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString106 & " FROM [iTransaction] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionID] "
		End If
		cmiTransactionSelect7 = connDefault.GetCommand(scmdbuf, False)

		iTransactionSelect7 = cmiTransactionSelect7.FetchData

		RcdFound106 = 0
		ScanLoadItransaction()
		LoadDataItransaction(maxRows)

	End Sub

	''' <summary>
	''' The Read result becomes HasMoreRows, which ScanLoadItransaction tests to decide whether a
	''' record was loaded.
	''' </summary>
	Private Sub ScanNextItransaction()

		cmiTransactionSelect7.HasMoreRows = iTransactionSelect7.Read()
		RcdFound106 = 0
		ScanLoadItransaction()
	End Sub
	
	''' <summary>
	''' Copies ordinals 0 to 6 into the working row and sets RcdFound106 to 1 only when the reader
	''' is on a record. At the end of the data the row is left untouched and the flag stays 0.
	''' </summary>
	Private Sub ScanLoadItransaction()
		Gx_mode = StatementType.Select
		If cmiTransactionSelect7.HasMoreRows Then
			RcdFound106 = 1

			rowiTransaction.Item("iTransactionID") = dsDefault.Db.GetInt64(iTransactionSelect7, 0)
			rowiTransaction.Item("iTransactionDate") = dsDefault.Db.GetDateTime(iTransactionSelect7, 1)
			rowiTransaction.Item("iTransactionNote") = dsDefault.Db.GetString(iTransactionSelect7, 2)
			rowiTransaction.Item("iTransactionQuantity") = dsDefault.Db.GetInt32(iTransactionSelect7, 3)
			rowiTransaction.Item("iTransactionTypeID") = dsDefault.Db.GetInt64(iTransactionSelect7, 4)
			rowiTransaction.Item("ContactID") = dsDefault.Db.GetInt64(iTransactionSelect7, 5)
			rowiTransaction.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTransactionSelect7, 6)
		End If
	End Sub

	Private Sub ScanEndItransaction()
		iTransactionSelect7.Close()
	End Sub
	
	''' <summary>
	''' Handlers receive the same row object that is written next, so values they change go into the
	''' statement. Replacing e.Row does not change what is written.
	''' </summary>
	Private Sub AfterConfirmItransaction()

		OniTransactionUpdating(New iTransactionEventArgs(rowiTransaction, Gx_mode))
	End Sub


	''' <summary>
	''' A fresh detached row is needed after every add, because the previous one now belongs to the
	''' table.
	''' </summary>
	Private Sub CreateNewRowItransaction()
		rowiTransaction = iTransactionSet.iTransaction.NewiTransactionRow
	End Sub

	
	''' <summary>
	''' Table maintenance is suspended while rows are appended and resumed afterwards. The saved
	''' EnforceConstraints value is written back unchanged.
	''' </summary>
	Private Sub LoadChildItransaction(ByVal startRow As Integer, ByVal maxRows As Integer)
		'CREATE A NEW ROW OBJECT STARTING WITH NULL VALUES
		Me.CreateNewRowItransaction()

		'DISABLE CONSTRAINTS TO IMPROVE PERFORMANCE
		Dim origEnforceConstraints As Boolean
		origEnforceConstraints = iTransactionSet.EnforceConstraints
		iTransactionSet.iTransaction.BeginLoadData()

		'PROCESS THE RECORDS OF THE SELECT STATEMENT DEFINED FOR THE LOAD
		ScanStartItransaction(startRow, maxRows)

		iTransactionSet.iTransaction.EndLoadData()
		iTransactionSet.EnforceConstraints = origEnforceConstraints

	End Sub
	
	''' <summary>
	''' Walks the open reader and appends records until the data ends or maxRows rows are added.
	''' Example: maxRows 2 with 5 matching records adds the first two and stops. A maxRows of -1 is
	''' never reached, so every record is added.
	''' </summary>
	Private Sub LoadDataItransaction(Byval maxRows As Integer)
		Dim recCount As Integer = 0
		If 0 <> RcdFound106 Then

			' Loads the current record into the working row again before the first add; the reader
			' has not moved, so it is the same record.
			ScanLoadItransaction()

			Do While Not 0 = RcdFound106 AndAlso Not recCount = maxRows

				recCount = recCount + 1

				'LOAD THE STATEMENT DEFINED FOR EACH DETAIL ROW
				LoadRowItransaction()

				'CLEAR THE COMP ROW VARIABLE TO AVOID DUPLICATE ROWS
				CreateNewRowItransaction()

				' GET NEXT RECORD
				ScanNextItransaction()
				
			Loop
		End If
	
		' When the loop ended because the data ran out, ScanNextItransaction left the flag at 0.
		' This restores it to 1 whenever at least one row was added, which FillByiTransactionID
		' relies on.
		If recCount > 0 Then
			RcdFound106 = 1
		End If
		
		ScanEndItransaction()
		
		' Leaves the working row pointing at the table's last row, which may be a row that was
		' there before this load if nothing was added.
		If iTransactionSet.iTransaction.Count > 0 Then
			rowiTransaction = iTransactionSet.iTransaction(iTransactionSet.iTransaction.Count - 1)
		End If

	End Sub
	
	''' <summary>
	''' Suspends table maintenance around the key scan and restores it afterwards, then points the
	''' working row at the last row.
	''' </summary>
	Private Sub LoadByiTransactionID(ByVal startRow As Integer, ByVal maxRows As Integer)
		'DISABLE CONSTRAINTS TO IMPROVE PERFORMANCE
		Dim origEnforceConstraints As Boolean
		origEnforceConstraints = iTransactionSet.EnforceConstraints
		iTransactionSet.iTransaction.BeginLoadData()

		'PROCESS THE RECORDS OF THE SELECT STATEMENT DEFINED FOR THE LOAD
		ScanByiTransactionID(startRow, maxRows)

		iTransactionSet.iTransaction.EndLoadData()
		iTransactionSet.EnforceConstraints = origEnforceConstraints

		If iTransactionSet.iTransaction.Count > 0 Then
			rowiTransaction = iTransactionSet.iTransaction(iTransactionSet.iTransaction.Count - 1)
		End If
	End Sub
	
	''' <summary>
	''' Same load wrapper as LoadByiTransactionID, around the type-ID scan.
	''' </summary>
	Private Sub LoadByiTransactionTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		'DISABLE CONSTRAINTS TO IMPROVE PERFORMANCE
		Dim origEnforceConstraints As Boolean
		origEnforceConstraints = iTransactionSet.EnforceConstraints
		iTransactionSet.iTransaction.BeginLoadData()

		'PROCESS THE RECORDS OF THE SELECT STATEMENT DEFINED FOR THE LOAD
		ScanByiTransactionTypeID(startRow, maxRows)

		iTransactionSet.iTransaction.EndLoadData()
		iTransactionSet.EnforceConstraints = origEnforceConstraints

		If iTransactionSet.iTransaction.Count > 0 Then
			rowiTransaction = iTransactionSet.iTransaction(iTransactionSet.iTransaction.Count - 1)
		End If
	End Sub
	
	''' <summary>
	''' Same load wrapper as LoadByiTransactionID, around the contact scan.
	''' </summary>
	Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		'DISABLE CONSTRAINTS TO IMPROVE PERFORMANCE
		Dim origEnforceConstraints As Boolean
		origEnforceConstraints = iTransactionSet.EnforceConstraints
		iTransactionSet.iTransaction.BeginLoadData()

		'PROCESS THE RECORDS OF THE SELECT STATEMENT DEFINED FOR THE LOAD
		ScanByContactID(startRow, maxRows)

		iTransactionSet.iTransaction.EndLoadData()
		iTransactionSet.EnforceConstraints = origEnforceConstraints

		If iTransactionSet.iTransaction.Count > 0 Then
			rowiTransaction = iTransactionSet.iTransaction(iTransactionSet.iTransaction.Count - 1)
		End If
	End Sub
	
	''' <summary>
	''' Same load wrapper as LoadByiTransactionID, around the tracking-ID scan.
	''' </summary>
	Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
		'DISABLE CONSTRAINTS TO IMPROVE PERFORMANCE
		Dim origEnforceConstraints As Boolean
		origEnforceConstraints = iTransactionSet.EnforceConstraints
		iTransactionSet.iTransaction.BeginLoadData()

		'PROCESS THE RECORDS OF THE SELECT STATEMENT DEFINED FOR THE LOAD
		ScanByInventoryItemTrackingID(startRow, maxRows)

		iTransactionSet.iTransaction.EndLoadData()
		iTransactionSet.EnforceConstraints = origEnforceConstraints

		If iTransactionSet.iTransaction.Count > 0 Then
			rowiTransaction = iTransactionSet.iTransaction(iTransactionSet.iTransaction.Count - 1)
		End If
	End Sub


	Private Sub AddRowItransaction()
		' Attaches the working row to the table. Adding the same row object twice raises an
		' ArgumentException, which is why the load loop creates a new row after each add.
		iTransactionSet.iTransaction.AddiTransactionRow(rowiTransaction)

	End Sub

	''' <summary>
	''' Raised once per inserted, updated or deleted row, after its statement runs and before the
	''' transaction commits.
	''' </summary>
	Public Event iTransactionUpdated As iTransactionUpdateEventHandler

	Private Sub OniTransactionUpdated(ByVal e As iTransactionEventArgs)
		RaiseEvent iTransactionUpdated(Me, e)
	End Sub

	''' <summary>
	''' Raised before each row's statement, with the mode being applied.
	''' </summary>
	Public Event iTransactionUpdating As iTransactionUpdateEventHandler

	Private Sub OniTransactionUpdating(ByVal e As iTransactionEventArgs)
		RaiseEvent iTransactionUpdating(Me, e)
	End Sub

	' iTransaction
	' Primary Key fields
	'		iTransactionID(Int64)
	' Field names
	'   iTransactionID(Int64)		iTransactionDate(Date)		iTransactionNote(String)		iTransactionQuantity(Int32)		iTransactionTypeID(Int64)		ContactID(Int64)		InventoryItemTrackingID(Int64)

	' Foreign Key fields
	'	iTransactionTypeID
	'	ContactID
	'	InventoryItemTrackingID

	Protected Sub Cleanup()

		' Disposes the store built by InitializeMembers. The public methods call this from
		' Finally, and the next call rebuilds the store.
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets every per-call field so nothing from the previous call leaks in, and loads the shared
	''' message resources and this assembly's "Tables" resource. The original-value fields start as
	''' distinct placeholder objects that are replaced before any comparison.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Utils.ResourceManager.Instance
		Dim t As [Assembly] = [Assembly].GetExecutingAssembly
		resourceManagerTables = New ResourceManager("Tables", t)
		RcdFound106 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__iTransactionDateOriginal = New System.Object
		m__iTransactionNoteOriginal = New System.Object
		m__iTransactionQuantityOriginal = New System.Object
		m__iTransactionTypeIDOriginal = New System.Object
		m__ContactIDOriginal = New System.Object
		m__InventoryItemTrackingIDOriginal = New System.Object
		_Condition = False
		IsModified = 0
		m_WhereString = ""
		' Example: a caller never sets Transaction, so it is Nothing and the slot is read on every
		' call. A caller sets one, so the flag is False and that transaction is kept.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' Thread.GetData returns Nothing for an empty slot, and DirectCast passes Nothing
			' through, so with no ambient transaction Transaction stays Nothing.
			Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub
	
	''' <summary>
	''' Carries the row and statement kind to the Updating and Updated handlers. The adapter ignores
	''' a replaced Row value.
	''' </summary>
	Public Class iTransactionEventArgs
		Inherits EventArgs
		
		Private m_statementType As StatementType
		Private m_dataRow As iTransactionDataSet.iTransactionRow
		
		Public Sub New( ByVal row As iTransactionDataSet.iTransactionRow,ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub
		
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property
		
		Public Property Row() As iTransactionDataSet.iTransactionRow
			Set
				m_dataRow=Value
			End Set
			Get
				Return m_dataRow
			End Get
		End Property
		
	End Class
	
	''' <summary>
	''' Thrown by the single-key Fill when no record matches the key.
	''' </summary>
	<Serializable()> Public Class iTransactionNotFoundException
		Inherits Deklarit.DataNotFoundException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		''' <summary>
		''' Protected constructor used when the exception is deserialized.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row's transaction type ID has no matching row in iTransactionType.
	''' </summary>
	<Serializable()> Public Class iTransactionTypeForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row's ContactID has no matching row in xContacts.
	''' </summary>
	<Serializable()> Public Class xContactsForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row's InventoryItemTrackingID has no matching row in iInventoryItemTracking.
	''' </summary>
	<Serializable()> Public Class iInventoryItemTrackingForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when a foreign key error was reported but all three parent rows exist. Within this
	''' class it hides the base type of the same name.
	''' </summary>
	<Serializable()> Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row is locked during the concurrency check.
	''' </summary>
	<Serializable()> Public Class iTransactionDataLockedException
		Inherits Deklarit.DataLockedException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the stored row is missing or differs from the original values captured before
	''' the save.
	''' </summary>
	<Serializable()> Public Class iTransactionDataChangedException
		Inherits Deklarit.DataChangedException
		Public Sub New ()
			MyBase.New()
		End Sub
		
		Public Sub New (ByVal message As String)
			MyBase.new(message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Signature shared by the iTransactionUpdating and iTransactionUpdated events.
	''' </summary>
	Public Delegate Sub iTransactionUpdateEventHandler(ByVal sender As Object, ByVal e As iTransactionEventArgs)

	''' <summary>
	''' 1 when the last lookup or scan produced a record, 0 otherwise. FillByiTransactionID reads it
	''' to decide its result.
	''' </summary>
	Private RcdFound106 As Short
	''' <summary>
	''' Reset to 0 by Initialize and EndLevelItransaction.
	''' </summary>
	Private IsModified As Short
	''' <summary>
	''' Result holder shared by the four count methods.
	''' </summary>
	Private recordCount As Integer
	''' <summary>
	''' The SELECT text last built by a Scan method.
	''' </summary>
	Private scmdbuf As String
	''' <summary>
	''' The filter clause placed between the FROM clause and the ordering in the scan queries.
	''' </summary>
	Private m_WhereString As String
	''' <summary>
	''' True while the current Update row is a delete.
	''' </summary>
	Private _Gxremove As Boolean
	''' <summary>
	''' Values from the Original row version, compared with the stored row in
	''' CheckOptimisticConcurrencyItransaction.
	''' </summary>
	Private m__iTransactionDateOriginal As Object
	Private m__iTransactionNoteOriginal As Object
	Private m__iTransactionQuantityOriginal As Object
	Private m__iTransactionTypeIDOriginal As Object
	Private m__ContactIDOriginal As Object
	Private m__InventoryItemTrackingIDOriginal As Object
	''' <summary>
	''' Holds the result of comparing the first five columns, before the last column is checked.
	''' </summary>
	Private _Condition As Boolean


	''' <summary>
	''' Rebuilt by every public call and disposed by Cleanup.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	''' <summary>
	''' Re-obtained from dsDefault inside each call, bound to daCurrentTransaction.
	''' </summary>
	Private connDefault As ReadWriteConnection

	''' <summary>
	''' Command and reader pairs 1 to 4 belong to the count queries; pair 7 is shared by every scan.
	''' </summary>
	Private cmiTransactionSelect1 As ReadWriteCommand
	Private iTransactionSelect1 As IDataReader
	Private cmiTransactionSelect2 As ReadWriteCommand
	Private iTransactionSelect2 As IDataReader
	Private cmiTransactionSelect3 As ReadWriteCommand
	Private iTransactionSelect3 As IDataReader
	Private cmiTransactionSelect4 As ReadWriteCommand
	Private iTransactionSelect4 As IDataReader
	Private cmiTransactionSelect7 As ReadWriteCommand
	Private iTransactionSelect7 As IDataReader
	''' <summary>
	''' Statement kind of the current step. It decides whether the concurrency check runs and is
	''' passed to the Updating event.
	''' </summary>
	Private Gx_mode As StatementType
	''' <summary>
	''' Temporary store for Gx_mode where a block changes it and then restores it.
	''' </summary>
	Private sMode106 As StatementType
   End Class 
