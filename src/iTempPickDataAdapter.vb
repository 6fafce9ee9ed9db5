' Moves rows of the iTempPick table between SQL Server and a typed iTempPickDataSet, and exposes
' this through the IDataAdapter contract. Each fill, count or update call goes through
' InitializeMembers, which builds a fresh DataStore and picks up the ambient transaction from a
' named thread data slot, and it ends with Cleanup, which disposes that store. Reads build a
' SELECT over the whole table, by TempPickID or by InventoryItemTrackingID, optionally paged. They
' walk its reader through the shared rowiTempPick buffer, adding one typed row per record. Update
' writes every changed row inside one connection transaction, checking original values under an
' update lock before each INSERT, UPDATE or DELETE, and raises Updating and Updated events around
' each write.
Imports System
Imports System.Globalization
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Resources.ResourceManager
Imports System.Runtime
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Threading
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Utils.DataSetUtil
Imports Deklarit.Data.Helpers
Imports Deklarit.Security


' Declaration / Variables
Public Class iTempPickDataAdapter
	Implements System.Data.IDataAdapter , IiTempPickDataAdapter
	
	''' <summary>
	''' Target of the current operation; InitializeMembers replaces it with an empty set, so each
	''' public method assigns the caller's dataset after calling InitializeMembers.
	''' </summary>
	Private iTempPickSet As iTempPickDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection; either set by the caller through Transaction
	''' or taken from the thread slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on
	''' every call; an explicitly assigned transaction clears this flag and is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Working row shared by the scan and write methods: it carries key parameters into queries,
	''' receives each fetched record, and holds the row being written during Update.
	''' </summary>
	Private rowiTempPick As iTempPickDataSet.iTempPickRow
	''' <summary>
	''' Created lazily by GetFillParameters; once it exists, the parameterless typed Fill loads only
	''' the row whose key is in its first parameter.
	''' </summary>
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Column order here must match the ordinals 0 to 3 read in ScanLoadItemppick and
	''' GetByPrimaryKey.
	''' </summary>
	Private ReadOnly m_SelectString108 As String = "TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID]"
	
	''' <summary>
	''' 1 while the scan cursor sits on a loaded record, 0 when exhausted; after LoadDataItemppick
	''' it is 1 when at least one row was added, which FillByTempPickID turns into its Boolean
	''' result.
	''' </summary>
	Private RcdFound108 As Short
	Private IsModified As Short
	Private recordCount As Integer
	''' <summary>
	''' SQL text built by the Scan methods before the command is created.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString as String
	Private _Gxremove As Boolean
	Dim dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As ReadWriteConnection
	Dim cmiTempPickSelect1 As ReadWriteCommand
	Dim iTempPickSelect1 As System.Data.IDataReader
	Dim cmiTempPickSelect2 As ReadWriteCommand
	Dim iTempPickSelect2 As System.Data.IDataReader
	''' <summary>
	''' Command and reader shared by the Scan, ScanNext, ScanLoad and ScanEnd steps so the cursor
	''' stays open across those calls; GetByPrimaryKey and CheckOptimisticConcurrencyItemppick
	''' declare locals of the same names instead.
	''' </summary>
	Dim cmiTempPickSelect5 As ReadWriteCommand
	Dim iTempPickSelect5 As System.Data.IDataReader
	''' <summary>
	''' Statement type of the current row's operation; CheckOptimisticConcurrencyItemppick skips its
	''' check for Insert, and AfterConfirmItemppick passes it to the Updating event.
	''' </summary>
	Dim Gx_mode As System.Data.StatementType
	Dim sMode108 As System.Data.StatementType
	''' <summary>
	''' Values captured by ReadRowItemppick and compared with the stored row under an update lock
	''' before each write.
	''' </summary>
	Private m__TempPickQtyOriginal As Object
	Private m__TempBackOrderQtyOriginal As Object
	Private m__InventoryItemTrackingIDOriginal As Object
	''' <summary>
	''' Resets per-call state and opens a new DataStore on the configured connection string; it must
	''' run before any connection or resource lookup, and Cleanup disposes the store it creates.
	''' </summary>
	Private Sub InitializeMembers()
		iTempPickSet = New iTempPickDataSet()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Assigning a transaction pins it for later calls; leaving it Nothing makes Initialize read
	''' the transaction from the thread slot each time.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			Me.daCurrentTransaction = Value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	' IDataAdapter Implementation
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Setters ignore their values, so mapping and schema behaviour stay fixed at
			' pass-through and ignore.
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' nop
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			' nop
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each get, so mappings added to it are not
			' kept.
			Dim tm As ITableMappingCollection = New System.Data.Common.DataTableMappingCollection()
			Return tm
		End Get
	End Property


	''' <summary>
	''' Builds no schema; it returns the dataset's existing tables as an array, so an empty dataset
	''' yields an empty array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dt(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dt, 0)
		Return dt
	End Function

	''' <summary>
	''' Both overloads read the TempPickID column from the given record and delegate to the
	''' key-based Fill, so the column must hold a value convertible to Long.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iTempPickDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord("TempPickID")))
	End Function

	Public Overridable Function Fill(ByVal dataSet As iTempPickDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("TempPickID")))
	End Function

	''' <summary>
	''' Throws when no row has this key.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iTempPickDataSet, ByVal tempPickID As Long) As Integer Implements IiTempPickDataAdapter.Fill
		' The return value is the number of rows added, taken as the difference in table size
		' around the load; rows already in the table are not counted.
		Dim rowsBefore As Integer = dataSet.iTempPick.Rows.Count
		' FillByTempPickID does the load and cleanup; a False result means no record matched and
		' becomes an iTempPickNotFoundException.
		If Not FillByTempPickID(dataSet, tempPickID)
			Throw New iTempPickNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTempPick")))
		End If
		return dataSet.iTempPick.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As iTempPickDataSet) As Integer Implements IiTempPickDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iTempPick.Rows.Count
		' Without fill parameters the whole table is loaded unpaged: startRow 0 and maxRows -1
		' select every row in TempPickID order.
		If fillDataParameters Is Nothing
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				iTempPickSet = dataSet
				LoadChildItemppick(0, -1)
				' AcceptChanges marks the loaded rows as unchanged, so a following Update does not
				' write them back.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		Else
			' Long.Parse on the parameter's text, so the caller must have set a numeric Value on
			' the first parameter from GetFillParameters; the key-based Fill then throws if no row
			' matches.
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		End If
		return dataSet.iTempPick.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByTempPickID(ByVal dataSet As iTempPickDataSet, ByVal tempPickID As Long) As Boolean Implements IiTempPickDataAdapter.FillByTempPickID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		' The caller's dataset is assigned after InitializeMembers, which would otherwise replace
		' it with a new empty set.
		iTempPickSet = dataSet
		' A detached row used only to carry the key into the query parameter; it is never added to
		' the table itself.
		rowiTempPick = iTempPickSet.iTempPick.NewiTempPickRow()
		rowiTempPick.TempPickID = tempPickID
		Try
			' Unpaged scan; every record with this key is added, and RcdFound108 is left at 1 when
			' any was found.
			LoadByTempPickID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		If RcdFound108 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Loads all rows for the tracking ID; the result is 0 whatever was loaded, so callers count
	''' rows in the table instead.
	''' </summary>
	Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iTempPickDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiTempPickDataAdapter.FillByInventoryItemTrackingID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		iTempPickSet = dataSet
		rowiTempPick = iTempPickSet.iTempPick.NewiTempPickRow()
		rowiTempPick.InventoryItemTrackingID = inventoryItemTrackingID
		Try
			LoadByInventoryItemTrackingID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		return 0
	End Function

	''' <summary>
	''' Paged form of the tracking-ID load; startRow is zero-based and maxRows below zero means no
	''' limit, as traced in ScanByInventoryItemTrackingID.
	''' </summary>
	Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempPickDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTempPickDataAdapter.FillPageByInventoryItemTrackingID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		iTempPickSet = dataSet
		rowiTempPick = iTempPickSet.iTempPick.NewiTempPickRow()
		rowiTempPick.InventoryItemTrackingID = inventoryItemTrackingID
		Try
			LoadByInventoryItemTrackingID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		return 0
	End Function

	''' <summary>
	''' Counting needs the DataStore from InitializeMembers, so the private count method is wrapped
	''' here with setup and Cleanup.
	''' </summary>
	Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiTempPickDataAdapter.GetRecordCountByInventoryItemTrackingID
		Try
	  		InitializeMembers()
			Return GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Only the first creation of the command gets its parameter, guarded by the parameter
		' count, so repeated use does not add duplicates.
		cmiTempPickSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempPick] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
		If cmiTempPickSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiTempPickSelect1.SetParameter(0, inventoryItemTrackingID)
		iTempPickSelect1 = cmiTempPickSelect1.FetchData()

		' A DBNull count is treated as 0.
		If iTempPickSelect1.IsDBNull(0)
			recordCount = 0
		Else
			recordCount = iTempPickSelect1.GetInt32(0)
		End If
		iTempPickSelect1.Close()
		Return recordCount
	End Function

	''' <summary>
	''' Any other DataSet type is filled through a new iTempPickDataSet that is merged into it.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTempPickDataAdapter.Fill
		' A typed set is filled in place; any other DataSet gets a temporary iTempPickDataSet that
		' is filled and then merged, and the return is that temporary table's row count.
		iTempPickSet = TryCast(dataSet, iTempPickDataSet)	  		
		If not iTempPickSet is Nothing Then
			return Fill(iTempPickSet)
		Else
			iTempPickSet = new iTempPickDataSet()
			Fill(iTempPickSet)
			dataSet.Merge(iTempPickSet)	
		End If
		return iTempPickSet.iTempPick.Rows.Count
	End Function

	''' <summary>
	''' Pages over the whole table in TempPickID order, for example startRow 20 and maxRows 10 reads
	''' rows 21 to 30; it returns 0 regardless of rows read.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As iTempPickDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTempPickDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		iTempPickSet = dataSet
		Try
			LoadChildItemppick(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		return 0
	End Function


	Public Overridable Function GetRecordCount() As Integer Implements IiTempPickDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Caller must have run InitializeMembers so dsDefault exists; NOLOCK means the count may
	''' include uncommitted rows.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		cmiTempPickSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempPick] WITH (NOLOCK) ", False)

		iTempPickSelect2 = cmiTempPickSelect2.FetchData()

		If iTempPickSelect2.IsDBNull(0)
			recordCount = 0
		Else
			recordCount = iTempPickSelect2.GetInt32(0)
		End If
		iTempPickSelect2.Close()
		Return recordCount
	End Function

	Public Overridable Function GetFillParameters() As IDataParameter() implements System.Data.IDataAdapter.GetFillParameters
		' The parameter array is built once and cached; later calls return the same array, whose
		' Value the caller sets before calling Fill.
		If fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			  
			Dim TempPickIDParam As DbParameter
			TempPickIDParam = dbFactory.CreateParameter()
			TempPickIDParam.ParameterName = "TempPickID"
			TempPickIDParam.DbType = System.Data.DbType.Int64
			fillDataParameters = New DbParameter() {TempPickIDParam}
		End If
		Return fillDataParameters
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTempPickDataAdapter.Update
		' The assignment converts the argument to the typed set; Nothing passes through and leads
		' to the ArgumentException below.
		Dim typedSet As iTempPickDataSet = dataSet
		InitializeMembers()
   
   iTempPickSet = typedSet
   connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
   If Not (iTempPickSet Is Nothing)
	   Try
		  ' All row writes share this one transaction, so a failure on any row rolls back the rows
		  ' already written in this call.
		  connDefault.BeginTransaction()
		  For Each row As iTempPickDataSet.iTempPickRow In iTempPickSet.iTempPick
			rowiTempPick = row
			' Unchanged rows are skipped; ReadRowItemppick must run before each write because it
			' sets Gx_mode, the concurrency originals and the delete flag for this row.
			If Deklarit.Data.Helpers.IsRowChanged(rowiTempPick)
			   ReadRowItemppick()
			   If rowiTempPick.RowState = DataRowState.Added Then
			'		  Record is new
					InsertItemppick()
			   
		
			   Else
			'		 Record has been modified or deleted
					 
				 If _Gxremove Then		
				   ' For a deleted row rowiTempPick is the clone made in ReadRowItemppick, since
				   ' the deleted row's current values cannot be read.
				   Delete()
				 Else
					UpdateItemppick()
				 End If
			   End If
			  End If
			Next row
			connDefault.Commit()
			' AcceptChanges runs only after a successful commit, so on failure the dataset keeps
			' its pending changes and the call can be retried.
			dataSet.AcceptChanges()
	   Catch ex as System.Exception
		  ' Any exception in the loop or commit undoes every write of this call before it is
		  ' rethrown.
		  connDefault.Rollback()
		  Throw ex
	   Finally
		  Cleanup()
	   End Try
   Else
	  Cleanup()
	  throw new ArgumentException(resourceManager.GetString("nulldset"))
   End If
   Return 0
	End Function

	''' <summary>
	''' Adds the filled buffer row to the table; called once per record by LoadDataItemppick.
	''' </summary>
	Private Sub LoadRowItemppick()
		AddRowItemppick()
	End Sub

	Private Sub ReadRowItemppick()
		' The mode is derived from the row state and later decides whether the concurrency check
		' runs.
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiTempPick.RowState)

		' Disable optimistic concurrency control for Added rows
		If Not rowiTempPick.RowState = DataRowState.Added Then
			' For modified or deleted rows the Original version is what the row held when loaded,
			' which is what the database should still contain.
			m__TempPickQtyOriginal = rowiTempPick("TempPickQty", DataRowVersion.Original)
			m__TempBackOrderQtyOriginal = rowiTempPick("TempBackOrderQty", DataRowVersion.Original)
			m__InventoryItemTrackingIDOriginal = rowiTempPick("InventoryItemTrackingID", DataRowVersion.Original)
		Else
			' Added rows have no Original version, so their current values are captured instead;
			' the concurrency check is skipped for them anyway.
			m__TempPickQtyOriginal = rowiTempPick("TempPickQty")
			m__TempBackOrderQtyOriginal = rowiTempPick("TempBackOrderQty")
			m__InventoryItemTrackingIDOriginal = rowiTempPick("InventoryItemTrackingID")
		End If
		_Gxremove = (rowiTempPick.RowState = DataRowState.Deleted)
		If _Gxremove Then
			' ADO.NET throws when current values of a deleted row are read, so a copy built from
			' the original version supplies the key for the DELETE.
			rowiTempPick = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiTempPick), iTempPickDataSet.iTempPickRow)
		End If
	End Sub

	''' <summary>
	''' Called after a write reported a foreign key error; it tells a missing parent apart from
	''' other reference failures.
	''' </summary>
	Private Sub CheckIntegrityErrorsItemppick()

		Dim cmiTempPickForeign1 As ReadWriteCommand
		Dim iTempPickForeign1 As System.Data.IDataReader
		cmiTempPickForeign1 = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
		If cmiTempPickForeign1.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickForeign1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiTempPickForeign1.SetParameter(0, rowiTempPick("InventoryItemTrackingID"))
		iTempPickForeign1 = cmiTempPickForeign1.FetchData()
		' No matching iInventoryItemTracking row means the referenced tracking record does not
		' exist, reported with its own exception type.
		If Not cmiTempPickForeign1.HasMoreRows
			iTempPickForeign1.Close()
			Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
		End If
		iTempPickForeign1.Close()

	   ' When the parent row does exist, the generic ForeignKeyNotFoundException is thrown, so
	   ' this method always ends in an exception.
	   Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Reloads the row for rowiTempPick's key into that same row and sets RcdFound108 to 1 or 0.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim cmiTempPickSelect5 As ReadWriteCommand
		Dim iTempPickSelect5 As System.Data.IDataReader

  	
		cmiTempPickSelect5 = connDefault.GetCommand("SELECT [TempPickID], [TempPickQty], [TempBackOrderQty], [InventoryItemTrackingID] FROM [iTempPick] WITH (NOLOCK) WHERE [TempPickID] = @TempPickID ", False)
		If cmiTempPickSelect5.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", DbType.Int64))
		End If
		cmiTempPickSelect5.SetParameter(0, rowiTempPick("TempPickID"))
		iTempPickSelect5 = cmiTempPickSelect5.FetchData()

		If cmiTempPickSelect5.HasMoreRows Then
			RcdFound108 = 1
			rowiTempPick("TempPickID") = dsDefault.Db.GetInt64(iTempPickSelect5, 0)
			rowiTempPick("TempPickQty") = dsDefault.Db.GetInt32(iTempPickSelect5, 1)
			rowiTempPick("TempBackOrderQty") = dsDefault.Db.GetInt32(iTempPickSelect5, 2)
			rowiTempPick("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTempPickSelect5, 3)
			sMode108 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode108
		Else
			RcdFound108 = 0
		End If
		iTempPickSelect5.Close()

	End Sub

	Private Sub CheckOptimisticConcurrencyItemppick()
		' Inserted rows have nothing stored to compare with, so only updates and deletes are
		' checked.
		If Not Gx_mode = StatementType.Insert Then
			Dim cmiTempPickSelect5 As ReadWriteCommand
			Dim iTempPickSelect5 As System.Data.IDataReader

	   
			' UPDLOCK takes an update lock on the row inside the current transaction, so no other
			' writer can change it between this check and the write that follows.
			cmiTempPickSelect5 = connDefault.GetCommand("SELECT [TempPickID], [TempPickQty], [TempBackOrderQty], [InventoryItemTrackingID] FROM [iTempPick] WITH (UPDLOCK) WHERE [TempPickID] = @TempPickID ", False)
			If cmiTempPickSelect5.IDbCommand.Parameters.Count = 0 Then
				cmiTempPickSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", DbType.Int64))
			End If
			cmiTempPickSelect5.SetParameter(0, rowiTempPick("TempPickID"))
			iTempPickSelect5 = cmiTempPickSelect5.FetchData()

			' A row already held by another transaction raises iTempPickDataLockedException
			' instead of waiting on a changed-data result.
			If cmiTempPickSelect5.Locked
				iTempPickSelect5.Close()
				Throw New iTempPickDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTempPick")))
			End If
			' A missing row or any column differing from the captured original fails the check;
			' for example, a row loaded with TempPickQty 5 that another user changed to 7 raises
			' iTempPickDataChangedException.
			If Not cmiTempPickSelect5.HasMoreRows OrElse Not m__TempPickQtyOriginal.Equals(dsDefault.Db.GetInt32(iTempPickSelect5, 1)) OrElse Not m__TempBackOrderQtyOriginal.Equals(dsDefault.Db.GetInt32(iTempPickSelect5, 2)) OrElse Not m__InventoryItemTrackingIDOriginal.Equals(dsDefault.Db.GetInt64(iTempPickSelect5, 3)) Then
				iTempPickSelect5.Close()
		        Throw New iTempPickDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTempPick")))
			End If
			iTempPickSelect5.Close()
		End If
	End Sub

	Private Sub InsertItemppick()
		' Gx_mode is Insert for added rows, so this check does nothing here; the Updating event is
		' still raised before the INSERT.
		CheckOptimisticConcurrencyItemppick()
		AfterConfirmItemppick()

		Dim cmiTempPickInsert10 As ReadWriteCommand
		Dim iTempPickInsert10 As System.Data.IDataReader

		' The identity column is not inserted; SCOPE_IDENTITY returns the value the server
		' generated in this scope.
		cmiTempPickInsert10 = connDefault.GetCommand("INSERT INTO [iTempPick] ([TempPickQty], [TempBackOrderQty], [InventoryItemTrackingID]) VALUES (@TempPickQty, @TempBackOrderQty, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)
		If cmiTempPickInsert10.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickInsert10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickQty", DbType.Int32))
			cmiTempPickInsert10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempBackOrderQty", DbType.Int32))
			cmiTempPickInsert10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		' The error masks make the command report foreign key and duplicate key failures through
		' the ForeignKeyError and DupKey flags checked below.
		cmiTempPickInsert10.ErrorMask = cmiTempPickInsert10.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		cmiTempPickInsert10.ErrorMask = cmiTempPickInsert10.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
		cmiTempPickInsert10.SetParameter(0, rowiTempPick("TempPickQty"))
		cmiTempPickInsert10.SetParameter(1, rowiTempPick("TempBackOrderQty"))
		cmiTempPickInsert10.SetParameter(2, rowiTempPick("InventoryItemTrackingID"))

		iTempPickInsert10 = cmiTempPickInsert10.FetchData()

		If Not cmiTempPickInsert10.ForeignKeyError AndAlso Not cmiTempPickInsert10.DupKey
			' SCOPE_IDENTITY comes back as a decimal, so it is read as decimal and converted; the
			' new key is written into the row so the dataset matches the database after
			' AcceptChanges.
			rowiTempPick.TempPickID = Convert.ToInt64(iTempPickInsert10.GetDecimal(0))
		End If
		iTempPickInsert10.Close()
		' The reader is closed before either error is raised so the connection is free for the
		' integrity lookup.
		If cmiTempPickInsert10.DupKey
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTempPick")))
		End If
		If cmiTempPickInsert10.ForeignKeyError
			CheckIntegrityErrorsItemppick()
		End If

		' Updated is raised only after the write succeeded, with the statement type fixed to
		' Insert.
		OniTempPickUpdated(New iTempPickEventArgs(rowiTempPick, StatementType.Insert))
		EndLevelItemppick()

	End Sub

	Private Sub UpdateItemppick()
		CheckOptimisticConcurrencyItemppick()
		AfterConfirmItemppick()

		Dim cmiTempPickUpdate9 As ReadWriteCommand

		' The key is the last parameter, matching its place in the WHERE clause.
		cmiTempPickUpdate9 = connDefault.GetCommand("UPDATE [iTempPick] SET [TempPickQty]=@TempPickQty, [TempBackOrderQty]=@TempBackOrderQty, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [TempPickID] = @TempPickID", False)
		If cmiTempPickUpdate9.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickUpdate9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickQty", DbType.Int32))
			cmiTempPickUpdate9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempBackOrderQty", DbType.Int32))
			cmiTempPickUpdate9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			cmiTempPickUpdate9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", DbType.Int64))
		End If
		cmiTempPickUpdate9.ErrorMask = cmiTempPickUpdate9.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		cmiTempPickUpdate9.SetParameter(0, rowiTempPick("TempPickQty"))
		cmiTempPickUpdate9.SetParameter(1, rowiTempPick("TempBackOrderQty"))
		cmiTempPickUpdate9.SetParameter(2, rowiTempPick("InventoryItemTrackingID"))
		cmiTempPickUpdate9.SetParameter(3, rowiTempPick("TempPickID"))
		' ExecuteStmt runs without a reader because the UPDATE returns no rows.
		cmiTempPickUpdate9.ExecuteStmt()

		' Only a foreign key error is masked here; it is then checked against the parent table,
		' which throws.
		If Not cmiTempPickUpdate9.ForeignKeyError
		Else
			CheckIntegrityErrorsItemppick()
		End If
		OniTempPickUpdated(New iTempPickEventArgs(rowiTempPick, StatementType.Update))
		EndLevelItemppick()

	End Sub

	Private Sub Delete()
		' Forcing Delete mode makes the concurrency check run and makes the Updating event report
		' a delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyItemppick()
		AfterConfirmItemppick()

		Dim cmiTempPickDelete11 As ReadWriteCommand

	
		cmiTempPickDelete11 = connDefault.GetCommand("DELETE FROM [iTempPick]  WHERE [TempPickID] = @TempPickID", False)
		If cmiTempPickDelete11.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickDelete11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", DbType.Int64))
		End If
		cmiTempPickDelete11.ErrorMask = cmiTempPickDelete11.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		cmiTempPickDelete11.SetParameter(0, rowiTempPick("TempPickID"))
		cmiTempPickDelete11.ExecuteStmt()

		OniTempPickUpdated(New iTempPickEventArgs(rowiTempPick, StatementType.Delete))
			' Marks the working row deleted after the DELETE has run.
			rowiTempPick.Delete()
		' The mode is saved and restored around EndLevelItemppick so it sees Delete while Gx_mode
		' is otherwise unchanged.
		sMode108 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelItemppick()
		Gx_mode = sMode108
	End Sub

	''' <summary>
	''' Clears the modified marker once a row's write is finished.
	''' </summary>
	Private Sub EndLevelItemppick()
		IsModified = 0
	End Sub

    Private Sub ScanByTempPickID(ByVal startRow As Integer ,ByVal maxRows As Integer)
		' The three Scan methods build the same query shapes and differ only in the filter and the
		' parameter they bind.
		m_WhereString = " WHERE TM1.[TempPickID] = @TempPickID"
		' maxRows below zero means no limit; otherwise startRow 0 uses TOP, for example TOP 10.
		If Not maxRows < 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString108 & "  FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID]" 
			Else
				' Later pages number the rows in TempPickID order and keep a one-based range;
				' startRow 20 and maxRows 10 gives BETWEEN 21 AND 30.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString108 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempPickID] ) AS DK_PAGENUM   FROM [iTempPick] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString108 & " FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID] " 
		End If

		cmiTempPickSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmiTempPickSelect5.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempPickID", DbType.Int64))
		End If
		cmiTempPickSelect5.SetParameter(0, rowiTempPick("TempPickID"))
		iTempPickSelect5 = cmiTempPickSelect5.FetchData()

		' ScanLoadItemppick sets RcdFound108 to 1 if the reader has a first record, and
		' LoadDataItemppick then copies records into the table.
		RcdFound108 = 0
		ScanLoadItemppick()
		LoadDataItemppick(maxRows)
	End Sub

    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer ,ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
		If Not maxRows < 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString108 & "  FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID]" 
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString108 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempPickID] ) AS DK_PAGENUM   FROM [iTempPick] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString108 & " FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID] " 
		End If

		cmiTempPickSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmiTempPickSelect5.IDbCommand.Parameters.Count = 0 Then
			cmiTempPickSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiTempPickSelect5.SetParameter(0, rowiTempPick("InventoryItemTrackingID"))
		iTempPickSelect5 = cmiTempPickSelect5.FetchData()

		RcdFound108 = 0
		ScanLoadItemppick()
		LoadDataItemppick(maxRows)
	End Sub

	Private Sub ScanStartItemppick(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Empty filter, so the same query templates cover the whole table; no parameters are
		' bound.
		m_WhereString = ""
		If Not maxRows < 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString108 & "  FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID]" 
			Else   
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString108 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempPickID] ) AS DK_PAGENUM   FROM [iTempPick] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

			End If
		Else
			scmdbuf = "SELECT " & m_SelectString108 & " FROM [iTempPick] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempPickID] " 
		End If

		cmiTempPickSelect5 =connDefault.GetCommand(scmdbuf,False)
		iTempPickSelect5 =cmiTempPickSelect5.FetchData()
		RcdFound108 = 0
		ScanLoadItemppick()
		LoadDataItemppick(maxRows)
	End Sub

	Private Sub ScanNextItemppick()
		' Advances the shared reader and records whether a record is available for
		' ScanLoadItemppick.
		cmiTempPickSelect5.HasMoreRows = iTempPickSelect5.Read()
		RcdFound108 = 0
		ScanLoadItemppick()
	End Sub

	Private Sub ScanLoadItemppick()
		' Loading sets Select mode, so later logic does not treat loaded rows as pending writes.
		Me.Gx_mode = System.Data.StatementType.Select
		
		' Column reads are by ordinal and rely on the order in m_SelectString108.
		If cmiTempPickSelect5.HasMoreRows Then
			RcdFound108 = 1
			rowiTempPick("TempPickID") = dsDefault.Db.GetInt64(iTempPickSelect5, 0)
			rowiTempPick("TempPickQty") = dsDefault.Db.GetInt32(iTempPickSelect5, 1)
			rowiTempPick("TempBackOrderQty") = dsDefault.Db.GetInt32(iTempPickSelect5, 2)
			rowiTempPick("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTempPickSelect5, 3)
		End If
	End Sub

	''' <summary>
	''' Closes the shared scan reader; LoadDataItemppick calls it after the last record.
	''' </summary>
	Private Sub ScanEndItemppick()
		iTempPickSelect5.Close()
	End Sub

	Private Sub AfterConfirmItemppick()
		' Raised before each write with the current mode, so handlers see the row before the
		' database is touched.
		OniTempPickUpdating(New iTempPickEventArgs(rowiTempPick, Me.Gx_mode))
	End Sub

	''' <summary>
	''' Each loaded record needs its own row object because the previous one has already been added
	''' to the table.
	''' </summary>
	Private Sub CreateNewRowItemppick()
		rowiTempPick = iTempPickSet.iTempPick.NewiTempPickRow()
	End Sub

	Private Sub LoadChildItemppick(ByVal startRow as Integer, ByVal maxRows As Integer)
		CreateNewRowItemppick()

		' The EnforceConstraints setting is saved and restored around BeginLoadData and
		' EndLoadData, which suspend index and constraint work during a bulk load.
		Dim oldValue As Boolean = iTempPickSet.EnforceConstraints		
		iTempPickSet.iTempPick.BeginLoadData()
		ScanStartItemppick(startRow, maxRows)
		iTempPickSet.iTempPick.EndLoadData()
		iTempPickSet.EnforceConstraints = oldValue
	End Sub

	''' <summary>
	''' Copies records until the reader is exhausted or maxRows rows are read; with maxRows -1 the
	''' count never matches, so all records are read, and with 0 none are.
	''' </summary>
	Private Sub LoadDataItemppick(ByVal maxRows As Integer)
		Dim readRows as Integer = 0

		If Not RcdFound108 = 0 Then
			' The first record is read into the buffer again before the loop adds it.
			ScanLoadItemppick()
			' Each pass adds the filled buffer row, allocates a fresh buffer and moves to the next
			' record, which sets RcdFound108 to 0 at the end.
			While Not (RcdFound108 = 0) AndAlso Not (readRows = maxRows)
			  readRows = readRows + 1
			  LoadRowItemppick()
		  	  CreateNewRowItemppick()
 				
			  ScanNextItemppick()
			End While
		End If

		' RcdFound108 is 0 after the loop ends on an exhausted reader, so it is set back to 1 to
		' show that rows were loaded.
		If readRows > 0 Then
			RcdFound108 = 1
		End If

		ScanEndItemppick()
		If iTempPickSet.iTempPick.Count > 0
			' Leaves rowiTempPick pointing at the table's last row instead of the unused buffer
			' created in the loop.
			rowiTempPick = iTempPickSet.iTempPick(iTempPickSet.iTempPick.Count - 1)
		End If
	End Sub
	

	''' <summary>
	''' Same load framing as LoadChildItemppick, but the key was already placed in rowiTempPick by
	''' the caller, so no new row is created first.
	''' </summary>
	Private Sub LoadByTempPickID(ByVal startRow As Integer ,ByVal maxRows As Integer)
		Dim oldValue As Boolean = iTempPickSet.EnforceConstraints
		iTempPickSet.iTempPick.BeginLoadData()
		ScanByTempPickID(startRow, maxRows)
		iTempPickSet.iTempPick.EndLoadData()
		iTempPickSet.EnforceConstraints = oldValue
		If iTempPickSet.iTempPick.Count > 0
			rowiTempPick = iTempPickSet.iTempPick(iTempPickSet.iTempPick.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Expects rowiTempPick to carry the tracking ID to filter on.
	''' </summary>
	Private Sub LoadByInventoryItemTrackingID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim oldValue As Boolean = iTempPickSet.EnforceConstraints
		iTempPickSet.iTempPick.BeginLoadData()
		ScanByInventoryItemTrackingID(startRow, maxRows)
		iTempPickSet.iTempPick.EndLoadData()
		iTempPickSet.EnforceConstraints = oldValue
		If iTempPickSet.iTempPick.Count > 0
			rowiTempPick = iTempPickSet.iTempPick(iTempPickSet.iTempPick.Count - 1)
		End If
	End Sub

	Private Sub AddRowItemppick()
		iTempPickSet.iTempPick.AddiTempPickRow(rowiTempPick)
	End Sub

	' Event Handling
    Public Event iTempPickUpdated As iTempPickUpdateEventHandler

	Private Sub OniTempPickUpdated(ByVal e As iTempPickEventArgs)
		' iTempPickUpdatedEvent is the delegate VB declares implicitly for the event; it is
		' Nothing while no handler is attached.
		If Not iTempPickUpdatedEvent Is Nothing Then
			RaiseEvent iTempPickUpdated(Me, e)
		End If
	End Sub
	Public Event iTempPickUpdating As iTempPickUpdateEventHandler

	''' <summary>
	''' Raises the pre-write event only when a handler is attached.
	''' </summary>
	Private Sub OniTempPickUpdating(ByVal e As iTempPickEventArgs)
		If Not iTempPickUpdatingEvent Is Nothing Then
			RaiseEvent iTempPickUpdating(Me, e)
		End If
	End Sub
	' Dispose Deklarit DataStore
    Protected Sub Cleanup()
		' Disposes the DataStore created by InitializeMembers; every public operation calls this
		' in a Finally block or before throwing.
		dsDefault.Dispose()
	End Sub


	Private Sub Initialize()
		' Message templates such as inex, lock and waschg come from the shared resource manager,
		' while table display names come from the Tables resources in this assembly.
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())    
		RcdFound108 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		' Distinct empty objects stand in until ReadRowItemppick captures real originals.
		m__TempPickQtyOriginal = New Object()
		m__TempBackOrderQtyOriginal = New Object()
		m__InventoryItemTrackingIDOriginal = New Object()
		IsModified = 0
		m_WhereString = ""

		' A transaction taken from the slot is refreshed on each call, while one assigned through
		' Transaction stays in place; the property setter clears the slot flag, so it is set again
		' afterwards.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot
			Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

	' Event Classes
	Public Class iTempPickEventArgs
		Inherits System.EventArgs
		''' <summary>
		''' Carries the affected row and the statement type to Updating and Updated handlers.
		''' </summary>
		Private m_statementType As StatementType
		Private m_dataRow As iTempPickDataSet.iTempPickRow

		''' <summary>
		''' The row passed is the adapter's working row, which for deletes is the clone of the
		''' original values.
		''' </summary>
		Public Sub New(ByVal row As iTempPickDataSet.iTempPickRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub
		' Get type of T-SQL statement (INSERT, UPDATE or DELETE)
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		' Get reference to inserted/updated or deleted row
		Public Property Row() As iTempPickDataSet.iTempPickRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As iTempPickDataSet.iTempPickRow)
				m_dataRow = Value
			End Set
		End Property
	End Class

	' Exception Classes
	<Serializable()> _
	Public Class iTempPickNotFoundException
		Inherits Deklarit.DataNotFoundException

		''' <summary>
		''' Raised by the key-based Fill when no row has the requested TempPickID.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		''' <summary>
		''' The protected serialization constructor lets the exception be rebuilt when deserialized.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when a write fails its foreign key and no iInventoryItemTracking row has the
	''' referenced ID.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryItemTrackingForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised after a foreign key failure when the referenced tracking row does exist.
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when the row to update or delete is locked by another transaction during the
	''' concurrency check.
	''' </summary>
	<Serializable()> _
	Public Class iTempPickDataLockedException
		Inherits Deklarit.DataLockedException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when the stored row is missing or differs from the values the dataset originally
	''' loaded.
	''' </summary>
	<Serializable()> _
	Public Class iTempPickDataChangedException
		Inherits Deklarit.DataChangedException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' Event Delegates
	Public Delegate Sub iTempPickUpdateEventHandler(ByVal sender As Object, ByVal e As iTempPickEventArgs)

End Class
