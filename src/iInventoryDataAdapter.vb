' Moves rows of the iInventory table between SQL Server and a typed iInventoryDataSet,
' implementing IDataAdapter on top of a DeKlarit DataStore. Each public fill, count or Update call
' first builds a fresh DataStore and per-call state through InitializeMembers, then works through
' the shared connDefault, and disposes the store in Cleanup, mostly from a Finally block. Reads
' flow from a Fill method into a LoadBy or LoadChild method, then a Scan method that builds the
' SELECT, then LoadDataIinventory, which copies each reader row into the buffer row rowiInventory
' and appends it to the table. Update writes every changed row inside one transaction, checking
' optimistic concurrency against the original values captured by ReadRowIinventory and raising
' iInventoryUpdating before and iInventoryUpdated after each write.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.Threading
Imports DeKlarit
Imports DeKlarit.Data
Imports DeKlarit.Utils
Imports DeKlarit.Security

''' <summary>
''' Instance fields carry the state of one call: the target data set, the buffer row, the open
''' readers and the mode flags are reset by InitializeMembers and read by the private helpers, so
''' the private methods only work in the order the public methods call them.
''' </summary>
Public Class iInventoryDataAdapter

	Implements IDataAdapter
	Implements IiInventoryDataAdapter

	''' <summary>
	''' Data set the current call reads into or writes from; every public method reassigns it after
	''' InitializeMembers has replaced it with an empty one.
	''' </summary>
	Private iInventorySet As iInventoryDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection; Nothing here lets Initialize take the
	''' transaction stored in the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter,
	''' so Initialize reads the slot again on the next call instead of keeping the earlier value.
	''' </summary>
	Private daTransactionFromSlot As Boolean


    ''' <summary>
    ''' Buffer row: scans write each reader row into it before it is added to the table, the FillBy
    ''' methods put the search key in it, and Update points it at the row being written.
    ''' </summary>
    Private rowiInventory As iInventoryDataSet.iInventoryRow

    ''' <summary>
    ''' Parameter array created by GetFillParameters; once it exists, the parameterless Fill loads
    ''' only the row whose InventoryID is the first element's Value.
    ''' </summary>
    Private fillDataParameters As DbParameter()

	#Region "Constructor"
	
	Sub New()
		MyBase.New()
	End Sub
	
	#End Region

	#Region "Private members"

	''' <summary>
	''' Runs at the start of each public operation. Initialize must come first because it resolves
	''' the transaction and resets the fields the later steps read; the store is then built for the
	''' SqlClient provider with the configured connection string and the thread slot name.
	''' </summary>
	Private Sub InitializeMembers()
		iInventorySet = New iInventoryDataSet
		Initialize()
		dsDefault = New DeKlarit.Data.DataStore(New DeKlarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub
	
	#End Region

    	#Region "Public Interface"

	''' <summary>
	''' Setting this property pins the transaction for later calls; setting it to Nothing makes
	''' Initialize fall back to the thread slot again.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag keeps Initialize from replacing an explicitly set transaction with
			' the slot value.
			daTransactionFromSlot = False
		End Set
	End Property

    ''' <summary>
    ''' Always reports Passthrough and ignores assignments; the adapter reads and writes columns by
    ''' name and never consults a mapping.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Builds a new, empty collection on every read, so mappings added to the returned object are
    ''' not kept, and nothing in this class reads them.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tM As DataTableMappingCollection
            tM = New DataTableMappingCollection()
            TableMappings = tM
        End Get 
    End Property

    ''' <summary>
    ''' Returns schema information for the source DataSet, 
    ''' using the provided SchemaType.
    ''' </summary>
    ''' <param name="dataSet">The destination DataSet object</param>    
    ''' <param name="schemaType">The DataSet schema</param>   
    ''' <returns>A new DataTable array</returns>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' No query is sent: the tables already present in dataSet are copied into a new array and
		' schemaType is ignored. For a data set with no tables, i is 0 and the bound of -1 yields
		' an empty array.
		Dim arr As DataTable()
		Dim i As Integer = dataSet.Tables.Count
		arr = New DataTable(i - 1) {}
		dataSet.Tables.CopyTo(arr, 0)
		FillSchema = arr
	End Function

    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataRecord">The dataRecord.</param>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>    
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function Fill(ByVal dataSet As iInventoryDataSet, ByVal dataRecord As IDataRecord) As Int32
        ' Only the InventoryID field of the record is used and the row is reloaded from the
        ' database; CLng throws InvalidCastException when that field holds DBNull.
        Return Fill(dataSet, CLng(dataRecord("InventoryID")))     
    End Function

     ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataRecord">The dataRecord.</param>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>    
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function Fill(ByVal dataSet As iInventoryDataSet, ByVal dataRecord As DataRow) As Int32
        ' As with the IDataRecord overload, the other columns of the row are ignored and the key
        ' alone drives the reload.
        Return Fill(dataSet, CLng(dataRecord("InventoryID")))     
    
    End Function

    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="inventoryID">The Inventory ID.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function Fill(ByVal dataSet As iInventoryDataSet, ByVal inventoryID As Long) As Int32 Implements IiInventoryDataAdapter.Fill
        ' Try to fill by primary key.
        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        ' FillByInventoryID returns False when the scan added no row, which this overload turns
        ' into iInventoryNotFoundException, so a missing key never produces a result of 0.
        If Not FillByInventoryID(dataSet, inventoryID) Then
            Throw New iInventoryNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventory")))
        End If
        ' The result is the growth of the iInventory table, so rows already in dataSet are not
        ' counted; 4 rows before and 5 after returns 1.
        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function
    
    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>    
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function Fill(ByVal dataSet As iInventoryDataSet) As Int32 Implements IiInventoryDataAdapter.Fill
        ' Once GetFillParameters has been called, this overload becomes a single-row fill keyed by
        ' the first parameter's Value. A Value of Nothing makes ToString fail, and text that is
        ' not a whole number makes Long.Parse throw FormatException.
        If Not (Me.fillDataParameters Is Nothing) Then
            Return Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
        End If
        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        Try
            ' InitializeMembers replaces iInventorySet, so the caller's data set is assigned after
            ' it and before LoadChildIinventory reads the field.
            Me.InitializeMembers()
            Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            iInventorySet = dataSet
            ' Start row 0 with maxRows -1 selects every row of the table with no TOP or paging
            ' clause.
            LoadChildIinventory(0, -1)
            ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not try to
            ' insert them.
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        ' Counts only the rows added by this call, as in the keyed overload.
        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="inventoryID">The Inventory ID.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function FillByInventoryID(ByVal dataSet As iInventoryDataSet, ByVal inventoryID As Long) As Boolean Implements IiInventoryDataAdapter.FillByInventoryID
		' The row made here is not added to the table yet; it carries the key that
		' ScanByInventoryID sends as @InventoryID and is then overwritten by the first row read.
		Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
		rowiInventory.InventoryID = inventoryID
		Try
			' maxRows -1 loads every match; for a primary key that is at most one row.
			LoadByInventoryID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		' After LoadDataIinventory, RcdFound66 is 1 when at least one row was added and 0
		' otherwise, which decides the Boolean result.
		If Me.RcdFound66 = 0 Then
			Return False
		End If
		Return True
	End Function

    
    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="itemID">The Item ID.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function FillByItemID(ByVal dataSet As iInventoryDataSet, ByVal itemID As Long) As Int32 Implements IiInventoryDataAdapter.FillByItemID
		' Same pattern as FillByInventoryID with ItemID as the key; the result is the constant
		' NoErrors, 0, whatever number of rows was loaded, so the row count has to be taken from
		' the table.
		Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
		rowiInventory.ItemID = itemID
		Try
			' Loads every iInventory row with this ItemID, ordered by InventoryID.
			LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		Return NoErrors
	End Function

    ''' <summary>
    ''' Provides paging capabilities.  Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="itemID">The Item ID.</param>
    ''' <param name="startRow">Start row index.</param>
    ''' <param name="maxRows">Maximum rows to retrieve.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function FillPageByItemID(ByVal dataSet As iInventoryDataSet, ByVal itemID As Long, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiInventoryDataAdapter.FillPageByItemID
		' Paged form of FillByItemID; ScanByItemID picks the paging clause from startRow and
		' maxRows.
		Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
		rowiInventory.ItemID = itemID
		Try
			' With startRow 20 and maxRows 10, ScanByItemID keeps rows numbered 21 through 30 of
			' the ItemID matches in InventoryID order; with startRow 0 it uses TOP 10 instead.
			LoadByItemID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		Return NoErrors
	End Function

    ''' <summary>
    ''' Returns total number of rows corresponding to ItemID.
    ''' </summary>
    ''' <param name="itemID">The ItemID.</param>    
    ''' <returns>The number of rows in iInventory.</returns> 
    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Int32 Implements IiInventoryDataAdapter.GetRecordCountByItemID
        ' Cleanup in the Finally block disposes the DataStore even when the count query throws.
        Try
            InitializeMembers()
            GetRecordCountByItemID = GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try		
	End Function
	
	Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Int32	    
	    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without taking shared locks, so the count can include rows from
		' transactions that have not committed.
		cmiInventorySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventory] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' it does not get a second copy; SetParameter then fills slot 0.
		If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiInventorySelect1.SetParameter(0, itemID)
					
		iInventorySelect1 = cmiInventorySelect1.FetchData()			
		' COUNT(*) yields 0 for no matches; the DBNull branch maps any null result to 0 as well.
		If iInventorySelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = (iInventorySelect1.GetInt32(0))
		End If
			
		iInventorySelect1.Close()
		Return recordCount	
	End Function
	
    ''' <summary>
    ''' Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="locationID">The Location ID.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function FillByLocationID(ByVal dataSet As iInventoryDataSet, ByVal locationID As Long) As Int32 Implements IiInventoryDataAdapter.FillByLocationID
		' Mirror of FillByItemID keyed on LocationID; it also returns NoErrors rather than a row
		' count.
		Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
		rowiInventory.LocationID = locationID
		Try
			LoadByLocationID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		Return NoErrors
	End Function

    ''' <summary>
    ''' Provides paging capabilities.  Fills a destination iInventoryDataSet with the database fields 
    ''' passed as an argument. Each field is mapped to the corresponding 
    ''' data column in the destination iInventoryDataSet.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object</param>
    ''' <param name="locationID">The Location ID.</param>
    ''' <param name="startRow">Start row index.</param>
    ''' <param name="maxRows">Maximum rows to retrieve.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet</returns>    
    Public Overridable Function FillPageByLocationID(ByVal dataSet As iInventoryDataSet, ByVal locationID As Long, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiInventoryDataAdapter.FillPageByLocationID
		' Paged form of FillByLocationID; startRow counts from 0 and a negative maxRows turns
		' paging off in ScanByLocationID.
		Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
		rowiInventory.LocationID = locationID
		Try
			LoadByLocationID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		Return NoErrors
	End Function

    ''' <summary>
    ''' Returns total number of rows corresponding to LocationID.
    ''' </summary>
    ''' <param name="locationID">The LocationID.</param>    
    ''' <returns>The number of rows in iInventory.</returns> 
    Public Overridable Function GetRecordCountByLocationID(ByVal locationID As Long) As Int32 Implements IiInventoryDataAdapter.GetRecordCountByLocationID
        Try
            InitializeMembers()
            GetRecordCountByLocationID = GetInternalRecordCountByLocationID(locationID)
        Finally
            Cleanup()
        End Try		
	End Function
	
	Private Function GetInternalRecordCountByLocationID(ByVal locationID As Long) As Int32	    
	    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same COUNT pattern as the ItemID version, with its own command and reader fields so the
		' two never share state.
		cmiInventorySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventory] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
		If cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiInventorySelect2.SetParameter(0, locationID)
					
		iInventorySelect2 = cmiInventorySelect2.FetchData()			
		If iInventorySelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = (iInventorySelect2.GetInt32(0))
		End If
			
		iInventorySelect2.Close()
		Return recordCount	
	End Function
	
    ''' <summary>
    ''' Fills the rows of iInventoryDataSet, including the related data from the database.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet.</param>         
    ''' <returns>The number of rows successfully added or refreshed in iInventoryDataSet.</returns>    
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Int32 Implements IDataAdapter.Fill, IiInventoryDataAdapter.Fill			
		' TryCast yields Nothing for any data set that is not an iInventoryDataSet, which selects
		' the merge path below.
		iInventorySet = TryCast(dataSet, iInventoryDataSet)
        If Not (iInventorySet Is Nothing) Then
            Return Fill(iInventorySet)
        Else
            ' For a plain DataSet the rows are loaded into a temporary typed set and merged in, so
            ' the caller's set receives the iInventory table along with its rows.
            iInventorySet = New iInventoryDataSet
            Fill(iInventorySet)
            dataSet.Merge(iInventorySet)
            ' Returns every row of the temporary set, which equals the rows merged because that
            ' set started empty.
            Return iInventorySet.iInventory.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Provides paging capabilities.  Fills the rows of iInventoryDataSet including the related data from the database.
    ''' </summary>
    ''' <param name="dataSet">The destination iInventoryDataSet object.</param>
    ''' <param name="startRow">Start row index.</param>
    ''' <param name="maxRows">Maximum rows to retrieve.</param>
    ''' <returns>The number of rows successfully added to or refreshed in the iInventoryDataSet.</returns>    
    Public Overridable Function FillPage(ByVal dataSet As iInventoryDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiInventoryDataAdapter.FillPage
        ' Walks the whole table rather than one key, with the same paging rules as the keyed
        ' scans, and returns NoErrors rather than a count.
        Me.InitializeMembers()
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iInventorySet = dataSet
		Try
			LoadChildIinventory(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
        Return NoErrors
    End Function

    ''' <summary>
    ''' Returns total number of records for the given dataset.
    ''' </summary>    
    ''' <returns>The total number of records for this dataset.</returns>
    Public Overridable Function GetRecordCount() As Int32 Implements IiInventoryDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			GetRecordCount = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try		
	End Function

	Private Function GetInternalRecordCount() As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)			
		' Counts the whole table with NOLOCK and no filter, so no parameter setup is needed.
		cmiInventorySelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventory] WITH (NOLOCK) ", False)			
		iInventorySelect3 = cmiInventorySelect3.FetchData()			
		If iInventorySelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = (iInventorySelect3.GetInt32(0))
		End If
                     
		iInventorySelect3.Close()
		Return recordCount	
	End Function
      
        
    ''' <summary>
	''' Get Fill Parameters.
	''' </summary>    
    ''' <returns>IDataParameter.</returns>		
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters 
        ' Created once and cached, so callers get the same array each time and can set Value on
        ' its single element before calling the parameterless Fill.
        If Me.fillDataParameters Is Nothing Then
            ' The factory is looked up by the SqlClient invariant name, which must be registered
            ' with DbProviderFactories for this call to succeed.
            Dim fa As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim fp As DbParameter = fa.CreateParameter
            fp.ParameterName = "InventoryID"
            fp.DbType = System.Data.DbType.Int64
            Me.fillDataParameters = New DbParameter() {fp}
        End If
        Return Me.fillDataParameters
    End Function

   
  
     ''' <summary>
    ''' Updates the Inventory database.
    ''' </summary>
    ''' <param name="dataSet">The source iInventoryDataSet object.</param>         
    ''' <returns>The number of rows successfully updated</returns>    
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Int32 Implements System.Data.IDataAdapter.Update, IiInventoryDataAdapter.Update		
		' InitializeMembers runs before the Try, and the cast has its own handler so the new
		' DataStore is disposed when the argument is not an iInventoryDataSet.
		InitializeMembers()
		Try
			' DirectCast throws InvalidCastException for other DataSet types; a Nothing argument
			' passes the cast and reaches the ArgumentException branch further down.
			iInventorySet = DirectCast(dataSet, iInventoryDataSet)
		Catch
			Cleanup()
			Throw
		End Try
		Dim rowiInventory As iInventoryDataSet.iInventoryRow
		Dim exp As Exception
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				
		If Not (iInventorySet Is Nothing) Then
			Try
				' All inserts, updates and deletes of this call share one database transaction, so
				' a failure on any row also undoes the rows written before it.
				connDefault.BeginTransaction()
				
				For Each rowiInventory In iInventorySet.iInventory
					Me.rowiInventory = rowiInventory
					' Rows that Helpers.IsRowChanged does not report are skipped without any
					' database work.
					If Helpers.IsRowChanged(Me.rowiInventory) Then		
						' ReadRowIinventory must run before the write: it sets Gx_mode, captures
						' the original values for the concurrency check and, for deleted rows,
						' swaps in a copy built from the original values.
						ReadRowIinventory()
		
						' Added rows are inserted; other changed rows are deleted when
						' ReadRowIinventory marked them removed and updated otherwise.
						If Me.rowiInventory.RowState = DataRowState.Added Then   
							InsertIinventory()
					    Else
							If Me._Gxremove Then 
								Delete()
							Else 
								UpdateIinventory()
							End If
						End If
					End If				
				Next
				' The commit comes before AcceptChanges, so the data set keeps its pending changes
				' when the commit throws.
				connDefault.Commit()
				dataSet.AcceptChanges()
				
			Catch exp
				' An exception from any row write, concurrency check or the commit rolls back the
				' whole transaction and is rethrown; Cleanup still runs in Finally.
				connDefault.Rollback()
				Throw exp
				
			Finally
				Cleanup()
				
			End Try			 
		Else
			Cleanup()
			' A Nothing data set never opens a transaction; the store is disposed before the
			' ArgumentException is raised.
			throw new ArgumentException(resourceManager.GetString("nulldset"))
        
		End If
		' Returns NoErrors, 0, rather than the number of rows written.
		Return NoErrors
	End Function
	
    #End Region 

    #Region "CRUD Methods"
	
	' Insert, Update, Delete Methods

' <summary>
    ' Loads a new row of iInventory.
    ' </summary>
	
    Private Sub LoadRowIinventory()    
    
		' Adding to the table is the last step for each scanned row; LoadDataIinventory replaces
		' the buffer with a fresh row right after.
		AddRowIinventory()
    
	End Sub

    ' <summary>
    ' Reads a row of iInventory.
    ' </summary>
	
    Private Sub ReadRowIinventory()    
        ' Gx_mode comes from the row state and later decides whether
        ' CheckOptimisticConcurrencyIinventory compares anything and which statement type the
        ' events report.
        Gx_mode =  Deklarit.Utils.Mode.FromRowState(rowiInventory.RowState)
        ' Rows other than Added have an Original version holding the values last loaded from the
        ' database, which the concurrency check compares with the locked database row.
        If rowiInventory.RowState <> DataRowState.Added Then
            m__InventoryInStockQtyOriginal = rowiInventory("InventoryInStockQty", DataRowVersion.Original)
			m__InventoryMinStockQtyOriginal = rowiInventory("InventoryMinStockQty", DataRowVersion.Original)
			m__InventoryMaxStockQtyOriginal = rowiInventory("InventoryMaxStockQty", DataRowVersion.Original)
			m__InventoryReorderStockQtyOriginal = rowiInventory("InventoryReorderStockQty", DataRowVersion.Original)
			m__InventoryPackedQtyOriginal = rowiInventory("InventoryPackedQty", DataRowVersion.Original)
			m__InventoryItemTrackingSelectOriginal = rowiInventory("InventoryItemTrackingSelect", DataRowVersion.Original)
			m__ItemIDOriginal = rowiInventory("ItemID", DataRowVersion.Original)
			m__LocationIDOriginal = rowiInventory("LocationID", DataRowVersion.Original)
        Else		
		    ' An Added row has no Original version, so its current values are captured instead.
		    m__InventoryInStockQtyOriginal = rowiInventory("InventoryInStockQty")
		    m__InventoryMinStockQtyOriginal = rowiInventory("InventoryMinStockQty")
		    m__InventoryMaxStockQtyOriginal = rowiInventory("InventoryMaxStockQty")
		    m__InventoryReorderStockQtyOriginal = rowiInventory("InventoryReorderStockQty")
		    m__InventoryPackedQtyOriginal = rowiInventory("InventoryPackedQty")
		    m__InventoryItemTrackingSelectOriginal = rowiInventory("InventoryItemTrackingSelect")
		    m__ItemIDOriginal = rowiInventory("ItemID")
		    m__LocationIDOriginal = rowiInventory("LocationID")
		End If
		' A Deleted row cannot be read through its default version, so it is replaced by a copy
		' built from its original values before Delete reads InventoryID from it.
		_Gxremove = (rowiInventory.RowState = DataRowState.Deleted)
		If _Gxremove Then
			rowiInventory = DirectCast(DataSetUtil.CloneOriginalDataRow(rowiInventory), iInventoryDataSet.iInventoryRow)		
		End If
	End Sub

    ' <summary>
    ' Generates error on foreign key constraint.
    ' </summary>
	
    Private Sub CheckIntegrityErrorsIinventory()
		' Runs only after a write reported a foreign-key error. The iItem parent is looked up
		' first, so when both parents are missing the iItem exception is the one raised.
		Dim cmi1 As ReadWriteCommand
		cmi1 = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmi1.IDbCommand.Parameters.Count = 0 Then
			cmi1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
		End If		
		cmi1.SetParameter(0, rowiInventory("ItemID"))		
		
		Dim iItemSelect1 As System.Data.IDataReader
		iItemSelect1 = cmi1.FetchData()		
		' HasMoreRows False means no iItem row has this ItemID, reported through the specific
		' iItemForeignKeyNotFoundException.
		If Not cmi1.HasMoreRows Then			
			iItemSelect1.Close()
			Throw New iItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
		End If
		iItemSelect1.Close()
		
		Dim cmi2 As ReadWriteCommand
		cmi2 = connDefault.GetCommand("SELECT [LocationID] FROM [iLocation] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
		If cmi2.IDbCommand.Parameters.Count = 0 Then
			cmi2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", System.Data.DbType.Int64))
		End If		
		cmi2.SetParameter(0, rowiInventory("LocationID"))		
		
		Dim iLocationSelect2 As System.Data.IDataReader
		iLocationSelect2 = cmi2.FetchData()		
		If Not cmi2.HasMoreRows Then			
			iLocationSelect2.Close()
			Throw New iLocationForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iLocation")))
		End If
		iLocationSelect2.Close()		
		
		' Reaching this line means both parents exist although the statement failed on a foreign
		' key, so the ForeignKeyNotFoundException nested in this class is thrown; every path
		' through the method ends in an exception.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

    ' <summary>
    ' Loads iInventory row based on the primary key.
    ' </summary>
	
    Private Sub GetByPrimaryKey()		
		' Reads one iInventory row by the InventoryID already held in rowiInventory, copying the
		' columns by ordinal in SELECT-list order, and sets RcdFound66 to 1 or 0.
		Dim cmi As ReadWriteCommand
		Dim iInventorySelect As System.Data.IDataReader
		cmi = connDefault.GetCommand("SELECT [InventoryID], [InventoryInStockQty], [InventoryMinStockQty], [InventoryMaxStockQty], [InventoryReorderStockQty], [InventoryPackedQty], [InventoryItemTrackingSelect], [ItemID], [LocationID] FROM [iInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)

		If cmi.IDbCommand.Parameters.Count = 0 Then
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
		End If		
		
		cmi.SetParameter(0, rowiInventory("InventoryID"))		
		
		iInventorySelect = cmi.FetchData()
		
		If cmi.HasMoreRows Then
			RcdFound66 = 1
			rowiInventory("InventoryID") = (dsDefault.Db.GetInt64(iInventorySelect, 0))
			rowiInventory("InventoryInStockQty") = (dsDefault.Db.GetInt32(iInventorySelect, 1))
			rowiInventory("InventoryMinStockQty") = (dsDefault.Db.GetInt32(iInventorySelect, 2))
			rowiInventory("InventoryMaxStockQty") = (dsDefault.Db.GetInt32(iInventorySelect, 3))
			rowiInventory("InventoryReorderStockQty") = (dsDefault.Db.GetInt32(iInventorySelect, 4))
			rowiInventory("InventoryPackedQty") = (dsDefault.Db.GetInt32(iInventorySelect, 5))
			rowiInventory("InventoryItemTrackingSelect") = (dsDefault.Db.GetBoolean(iInventorySelect, 6))
			rowiInventory("ItemID") = (dsDefault.Db.GetInt64(iInventorySelect, 7))
			rowiInventory("LocationID") = (dsDefault.Db.GetInt64(iInventorySelect, 8))
			' Gx_Mode is saved and restored around the Select assignment, so it leaves with the
			' value it had on entry.
			sMode66 = Gx_Mode
			Gx_Mode = StatementType.Select
			Gx_Mode = sMode66
		Else
			RcdFound66 = 0
		End If
		iInventorySelect.Close()		
	End Sub

    ' <summary>
    ' Generates an error if concurrent insert, update or delete has been made.
    ' </summary>
	
    Private Sub CheckOptimisticConcurrencyIinventory()	
    
        ' An insert has no database row to compare, so the check runs only in other modes; Delete
        ' sets Gx_Mode before calling here so deletes are checked as well.
        If Not Gx_mode = StatementType.Insert Then        
            Dim cmi As ReadWriteCommand
            ' UPDLOCK takes an update lock on the row inside the open transaction and holds it
            ' until the transaction ends, so no other writer can change the row between this check
            ' and the following UPDATE or DELETE.
            cmi = connDefault.GetCommand("SELECT [InventoryID], [InventoryInStockQty], [InventoryMinStockQty], [InventoryMaxStockQty], [InventoryReorderStockQty], [InventoryPackedQty], [InventoryItemTrackingSelect], [ItemID], [LocationID] FROM [iInventory] WITH (UPDLOCK) WHERE [InventoryID] = @InventoryID ", False)
            If cmi.IDbCommand.Parameters.Count = 0 Then
                cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
            End If
            
            cmi.SetParameter(0, rowiInventory("InventoryID"))
		
            Dim dr As IDataReader
            dr = cmi.FetchData()
            ' When the row is locked by another session, the reader is closed and
            ' iInventoryDataLockedException is raised before any value is compared.
            If cmi.Locked Then           
                dr.Close()
                Throw New iInventoryDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventory")))
	        End If
		
            _Condition = False
	        ' _Condition becomes True when the row no longer exists or any of the five quantity
	        ' columns differs from its captured original. Equals compares boxed values, so an
	        ' original of 5 against a current 7 sets it, and a captured DBNull never equals an
	        ' Int32.
	        If Not (cmi.HasMoreRows AndAlso Me.m__InventoryInStockQtyOriginal.Equals(dsDefault.Db.GetInt32(dr, 1)) AndAlso Me.m__InventoryMinStockQtyOriginal.Equals(dsDefault.Db.GetInt32(dr, 2)) AndAlso Me.m__InventoryMaxStockQtyOriginal.Equals(dsDefault.Db.GetInt32(dr, 3)) AndAlso Me.m__InventoryReorderStockQtyOriginal.Equals(dsDefault.Db.GetInt32(dr, 4)) AndAlso Me.m__InventoryPackedQtyOriginal.Equals(dsDefault.Db.GetInt32(dr, 5))) Then
                _Condition = True		
		    End If	
		
            ' OrElse stops at a True _Condition, so the remaining columns are not read when the
            ' row is missing; otherwise the tracking flag, ItemID and LocationID are compared too,
            ' and any difference raises iInventoryDataChangedException.
            If _Condition OrElse Not Me.m__InventoryItemTrackingSelectOriginal.Equals(dsDefault.Db.GetBoolean(dr, 6)) OrElse Not Me.m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 7)) OrElse Not Me.m__LocationIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 8)) Then
		        dr.Close()
		        Throw New iInventoryDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventory")))
            End If
            dr.Close()
        End If        
    End Sub

    ' <summary>
    ' Inserts a row of data in iInventory.
    ' </summary>
	
    Private Sub InsertIinventory()		
    
		' In Insert mode this check returns at once; AfterConfirmIinventory raises
		' iInventoryUpdating before the parameters are read, so values a handler sets on the row
		' are the ones inserted.
		CheckOptimisticConcurrencyIinventory()
		AfterConfirmIinventory()
		Dim cmi As ReadWriteCommand		
		Dim returnValue As IDataReader
        ' The batch returns SCOPE_IDENTITY(), the identity created by this INSERT in the current
        ' scope, so the database assigns InventoryID and it is not sent as a parameter.
        cmi = connDefault.GetCommand("INSERT INTO [iInventory] ([InventoryInStockQty], [InventoryMinStockQty], [InventoryMaxStockQty], [InventoryReorderStockQty], [InventoryPackedQty], [InventoryItemTrackingSelect], [ItemID], [LocationID]) VALUES (@InventoryInStockQty, @InventoryMinStockQty, @InventoryMaxStockQty, @InventoryReorderStockQty, @InventoryPackedQty, @InventoryItemTrackingSelect, @ItemID, @LocationID); SELECT SCOPE_IDENTITY()", False)		
		
		If cmi.IDbCommand.Parameters.Count = 0 Then
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryInStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMinStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMaxStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReorderStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryPackedQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingSelect", DbType.Boolean))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))		
		 End If		
		
        ' With these bits set, the code below reads ForeignKeyError and DupKey from the command
        ' after the fetch to decide how to report a failed insert.
        cmi.ErrorMask = cmi.ErrorMask Or ErrorMask.ForeignKey
        cmi.ErrorMask = cmi.ErrorMask Or ErrorMask.Violation
		' Parameter slots 0 to 7 follow the order of the Add calls above and of the VALUES list.
		cmi.SetParameter(0, rowiInventory("InventoryInStockQty"))
		cmi.SetParameter(1, rowiInventory("InventoryMinStockQty"))
		cmi.SetParameter(2, rowiInventory("InventoryMaxStockQty"))
		cmi.SetParameter(3, rowiInventory("InventoryReorderStockQty"))
		cmi.SetParameter(4, rowiInventory("InventoryPackedQty"))
		cmi.SetParameter(5, rowiInventory("InventoryItemTrackingSelect"))
		cmi.SetParameter(6, rowiInventory("ItemID"))
		cmi.SetParameter(7, rowiInventory("LocationID"))
		
		returnValue = cmi.FetchData()

		If (Not cmi.ForeignKeyError AndAlso Not cmi.DupKey) Then	
		    ' SCOPE_IDENTITY() comes back as a decimal, hence GetDecimal and Convert.ToInt64; an
		    ' identity of 42 becomes InventoryID 42, and the key is written only when neither
		    ' error flag is set.
		    rowiInventory.InventoryID = Convert.ToInt64(returnValue.GetDecimal(0))
		End If
		returnValue.Close()
		
		' A duplicate key becomes a ConstraintException naming the table, raised after the reader
		' is closed.
		If cmi.DupKey Then
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iInventory")))
		End If
		
		' CheckIntegrityErrorsIinventory always throws, so the Updated event below is reached only
		' after a successful insert.
		If cmi.ForeignKeyError Then
			CheckIntegrityErrorsIinventory()
		End If
	
        ' iInventoryUpdated is raised after the row holds its new InventoryID, so handlers can
        ' read the key.
        OniInventoryUpdated(New iInventoryEventArgs(rowiInventory, StatementType.Insert))  
		EndLevelIinventory()
	End Sub

    ' <summary>
    ' Updates a row in iInventory.
    ' </summary>
	
    Private Sub UpdateIinventory()
		' Runs before the UPDATE is sent, so the row is locked and compared with its captured
		' originals first.
		CheckOptimisticConcurrencyIinventory()
		AfterConfirmIinventory()
		Dim cmi As ReadWriteCommand
		' All eight data columns are written whether or not they changed, and InventoryID in slot
		' 8 selects the row.
		cmi = connDefault.GetCommand("UPDATE [iInventory] SET [InventoryInStockQty]=@InventoryInStockQty, [InventoryMinStockQty]=@InventoryMinStockQty, [InventoryMaxStockQty]=@InventoryMaxStockQty, [InventoryReorderStockQty]=@InventoryReorderStockQty, [InventoryPackedQty]=@InventoryPackedQty, [InventoryItemTrackingSelect]=@InventoryItemTrackingSelect, [ItemID]=@ItemID, [LocationID]=@LocationID  WHERE [InventoryID] = @InventoryID", False)		
		
		If cmi.IDbCommand.Parameters.Count = 0 Then
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryInStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMinStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMaxStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryReorderStockQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryPackedQty", DbType.Int32))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingSelect", DbType.Boolean))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))		
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))		
		End If		
		
        ' Only foreign-key failures are flagged here; the UPDATE never changes InventoryID, and a
        ' foreign-key failure is turned into a specific exception by
        ' CheckIntegrityErrorsIinventory.
        cmi.ErrorMask = cmi.ErrorMask Or ErrorMask.ForeignKey			
		cmi.SetParameter(0, rowiInventory("InventoryInStockQty"))
		cmi.SetParameter(1, rowiInventory("InventoryMinStockQty"))
		cmi.SetParameter(2, rowiInventory("InventoryMaxStockQty"))
		cmi.SetParameter(3, rowiInventory("InventoryReorderStockQty"))
		cmi.SetParameter(4, rowiInventory("InventoryPackedQty"))
		cmi.SetParameter(5, rowiInventory("InventoryItemTrackingSelect"))
		cmi.SetParameter(6, rowiInventory("ItemID"))
		cmi.SetParameter(7, rowiInventory("LocationID"))
		cmi.SetParameter(8, rowiInventory("InventoryID"))
		
		cmi.ExecuteStmt()
		
		If cmi.ForeignKeyError Then
			CheckIntegrityErrorsIinventory()
		End If
		
        OniInventoryUpdated(New iInventoryEventArgs(rowiInventory, StatementType.Update))  
		EndLevelIinventory()
	End Sub

    ' <summary>
    ' Deletes a row in iInventory
    ' </summary>
	
    Private Sub Delete()
		' ReadRowIinventory set Gx_Mode from the row state; forcing Delete here makes the
		' concurrency check compare the row and makes the events report a delete.
		Gx_Mode = StatementType.Delete
		CheckOptimisticConcurrencyIinventory()
		AfterConfirmIinventory()
		Dim cmi As ReadWriteCommand
		cmi = connDefault.GetCommand("DELETE FROM [iInventory]  WHERE [InventoryID] = @InventoryID", False)
		If cmi.IDbCommand.Parameters.Count = 0 Then
			cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
		End If
        
        ' Flagging foreign-key failures lets the ForeignKeyError test below report which dependent
        ' table still refers to the row.
        cmi.ErrorMask = cmi.ErrorMask Or errormask.ForeignKey
		
		cmi.SetParameter(0, rowiInventory("InventoryID"))
		
		cmi.ExecuteStmt()   
        
        If cmi.ForeignKeyError Then
		    ' CheckDeleteErrorsIinventory names the first dependent table found that still refers
		    ' to the row.
		    CheckDeleteErrorsIinventory()
		End If
        
		' The Updated event is raised before rowiInventory.Delete(), so handlers still see the
		' row's values rather than a deleted row.
		OniInventoryUpdated(New iInventoryEventArgs(rowiInventory, StatementType.Delete))  
		rowiInventory.Delete()
		' Gx_mode is saved, forced to Delete for EndLevelIinventory and restored, so it leaves as
		' it was after the concurrency check.
		sMode66 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelIinventory()		
		Gx_Mode = sMode66
	End Sub

    ' <summary>
    ' Generates error if foreign key constraint on delete.
    ' </summary>
	
    Private Sub CheckDeleteErrorsIinventory()

        ' Probes the four tables that reference iInventory in a fixed order: iStockTakeLevel,
        ' iTempInventory, iInventoryItemTracking, then iItemTracking. The first that holds a row
        ' with this InventoryID raises its own InvalidDeleteException; when none holds one, the
        ' method returns without throwing.
        Dim cmi1 As ReadWriteCommand
        Dim cmi2 As ReadWriteCommand
        Dim cmi3 As ReadWriteCommand
        Dim cmi4 As ReadWriteCommand

        ' TOP 1 is enough because only the existence of a referencing row matters, and NOLOCK
        ' reads it without waiting on other transactions.
        cmi1 = connDefault.GetCommand("SELECT TOP 1 [StockTakeLevelID] FROM [iStockTakeLevel] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmi1.IDbCommand.Parameters.Count = 0 Then
            cmi1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
        End If
        cmi1.SetParameter(0, rowiInventory("InventoryID"))
        Dim iStockTakeLevelSelect1 As System.Data.IDataReader
        iStockTakeLevelSelect1 = cmi1.FetchData()
        If cmi1.HasMoreRows Then
            iStockTakeLevelSelect1.Close()
            ' The child table name goes into the message as a literal, not through
            ' resourceManagerTables as in the foreign-key messages.
            Throw New iStockTakeLevelInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iStockTakeLevel"))
        End If
        iStockTakeLevelSelect1.Close()


        cmi2 = connDefault.GetCommand("SELECT TOP 1 [TempInventoryID] FROM [iTempInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmi2.IDbCommand.Parameters.Count = 0 Then
            cmi2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
        End If
        cmi2.SetParameter(0, rowiInventory("InventoryID"))
        Dim iTempInventorySelect2 As System.Data.IDataReader
        iTempInventorySelect2 = cmi2.FetchData()
        If cmi2.HasMoreRows Then
            iTempInventorySelect2.Close()
            Throw New iTempInventoryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iTempInventory"))
        End If
        iTempInventorySelect2.Close()


        cmi3 = connDefault.GetCommand("SELECT TOP 1 [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmi3.IDbCommand.Parameters.Count = 0 Then
            cmi3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
        End If
        cmi3.SetParameter(0, rowiInventory("InventoryID"))
        Dim iInventoryItemTrackingSelect3 As System.Data.IDataReader
        iInventoryItemTrackingSelect3 = cmi3.FetchData()
        If cmi3.HasMoreRows Then
            iInventoryItemTrackingSelect3.Close()
            Throw New iInventoryItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iInventoryItemTracking"))
        End If
        iInventoryItemTrackingSelect3.Close()


        cmi4 = connDefault.GetCommand("SELECT TOP 1 [ItemTrackingID] FROM [iItemTracking] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmi4.IDbCommand.Parameters.Count = 0 Then
            cmi4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.Int64))
        End If
        cmi4.SetParameter(0, rowiInventory("InventoryID"))
        Dim iItemTrackingSelect4 As System.Data.IDataReader
        iItemTrackingSelect4 = cmi4.FetchData()
        If cmi4.HasMoreRows Then
            iItemTrackingSelect4.Close()
            Throw New iItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemTracking"))
        End If
        iItemTrackingSelect4.Close()
    End Sub

    ' <summary>
    ' Finalizes the update of the row.
    ' </summary>
	
    Private Sub EndLevelIinventory()
		' Resets IsModified to 0 once the row's write and its events are done.
		IsModified = 0
	End Sub

    ' <summary>
    ' Scan for optimized multiple rows fetching
    ' </summary>
	
    Private Sub ScanByInventoryID(ByVal startRow As Int32, ByVal maxRows As Int32)
			
		' Builds one of three SELECT shapes, all ordered by InventoryID. A negative maxRows loads
		' every match and ignores startRow; otherwise startRow 0 uses TOP, and a positive startRow
		' numbers the rows with ROW_NUMBER and keeps the range startRow+1 to startRow+maxRows.
		m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				' Only the integers maxRows and startRow are spliced into the text; the key
				' travels as the @InventoryID parameter. TOP 0 returns no rows.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [iInventory] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryID]"
			Else
				' With startRow 40 and maxRows 20 the outer query keeps DK_PAGENUM 41 through 60;
				' SELECT * also returns DK_PAGENUM after the nine data columns, and
				' ScanLoadIinventory reads only ordinals 0 to 8.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryID] ) AS DK_PAGENUM   FROM [iInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString66 & " FROM [iInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
		End If
			
		cmiInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiInventorySelect6.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
		End If
		' The key is read from the buffer row, which the calling Fill method prepared before
		' LoadByInventoryID.
		cmiInventorySelect6.SetParameter(0, rowiInventory("InventoryID"))
		' ScanLoadIinventory reads columns straight after FetchData without calling Read, so the
		' first row is positioned by FetchData and reported through HasMoreRows.
		iInventorySelect6 = cmiInventorySelect6.FetchData()			
		' RcdFound66 is cleared so it reflects only this scan; ScanLoadIinventory sets it to 1
		' when a first row exists.
		RcdFound66 = 0	
	
		ScanLoadIinventory()
        LoadDataIinventory(maxRows)
	
	End Sub

    ' <summary>
    ' Scan for optimized multiple rows fetching
    ' </summary>
	
    Private Sub ScanByLocationID(ByVal startRow As Int32, ByVal maxRows As Int32)
			
		' Same three query shapes as ScanByInventoryID, filtered on LocationID and still ordered
		' by InventoryID so each page is taken from one fixed order.
		m_WhereString = " WHERE TM1.[LocationID] = @LocationID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [iInventory] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryID] ) AS DK_PAGENUM   FROM [iInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString66 & " FROM [iInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
		End If
			
		cmiInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiInventorySelect6.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiInventorySelect6.SetParameter(0, rowiInventory("LocationID"))
		iInventorySelect6 = cmiInventorySelect6.FetchData()			
		RcdFound66 = 0	
	
		ScanLoadIinventory()
        LoadDataIinventory(maxRows)
	
	End Sub

    ' <summary>
    ' Scan for optimized multiple rows fetching
    ' </summary>
	
    Private Sub ScanByItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
			
		' Same three query shapes again, filtered on ItemID and ordered by InventoryID.
		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [iInventory] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryID] ) AS DK_PAGENUM   FROM [iInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString66 & " FROM [iInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
		End If
			
		' The shared cmiInventorySelect6 and iInventorySelect6 fields hold the command and reader
		' so ScanNextIinventory and ScanEndIinventory can reach them later.
		cmiInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
		If cmiInventorySelect6.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiInventorySelect6.SetParameter(0, rowiInventory("ItemID"))
		iInventorySelect6 = cmiInventorySelect6.FetchData()			
		RcdFound66 = 0	
	
		ScanLoadIinventory()
        LoadDataIinventory(maxRows)
	
	End Sub

    ' <summary>
    ' Starts the scan
    ' </summary>
	
    Private Sub ScanStartIinventory(ByVal startRow As Int32, ByVal maxRows As Int32)
	
		' Whole-table scan: the empty where string gives the same query shapes as the keyed scans
		' with no filter and no parameter.
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [iInventory] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryID] ) AS DK_PAGENUM   FROM [iInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString66 & " FROM [iInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
		End If
			
		' No parameter is added because this query has none.
		cmiInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
		iInventorySelect6 = cmiInventorySelect6.FetchData()			
		RcdFound66 = 0	
	
		ScanLoadIinventory()
        LoadDataIinventory(maxRows)
	
	End Sub

    ' <summary>
    ' Scans the next row.
    ' </summary>
	
    Private Sub ScanNextIinventory()
	
		' Read advances the reader and its result becomes HasMoreRows, so the next
		' ScanLoadIinventory sees False once the last row has been consumed.
		cmiInventorySelect6.HasMoreRows = iInventorySelect6.Read()			
		RcdFound66 = 0	
		ScanLoadIinventory()
		
	End Sub

    ' <summary>
    ' Loads the row.
    ' </summary>
	
    Private Sub ScanLoadIinventory()
	
		' Each load marks the mode as Select; the concurrency check is called only from the write
		' methods.
		Gx_Mode = StatementType.Select
	
		If cmiInventorySelect6.HasMoreRows Then
		
			RcdFound66 = 1		
					
			' Ordinals 0 to 8 follow the column order of m_SelectString66; changing that list
			' requires changing these indexes.
			rowiInventory("InventoryID") = (dsDefault.Db.GetInt64(iInventorySelect6, 0))
			rowiInventory("InventoryInStockQty") = (dsDefault.Db.GetInt32(iInventorySelect6, 1))
			rowiInventory("InventoryMinStockQty") = (dsDefault.Db.GetInt32(iInventorySelect6, 2))
			rowiInventory("InventoryMaxStockQty") = (dsDefault.Db.GetInt32(iInventorySelect6, 3))
			rowiInventory("InventoryReorderStockQty") = (dsDefault.Db.GetInt32(iInventorySelect6, 4))
			rowiInventory("InventoryPackedQty") = (dsDefault.Db.GetInt32(iInventorySelect6, 5))
			rowiInventory("InventoryItemTrackingSelect") = (dsDefault.Db.GetBoolean(iInventorySelect6, 6))
			rowiInventory("ItemID") = (dsDefault.Db.GetInt64(iInventorySelect6, 7))
			rowiInventory("LocationID") = (dsDefault.Db.GetInt64(iInventorySelect6, 8))
		End If
	
	End Sub

    ' <summary>
    ' Ends the scan
    ' </summary>
	
    Private Sub ScanEndIinventory()	
	 
		' Closing the reader ends the scan; LoadDataIinventory calls this once, after its loop.
		iInventorySelect6.Close()			
	End Sub

    ' <summary>
    ' Confirms the Update, Add or Delete operation
    ' </summary>
	
    Private Sub AfterConfirmIinventory()	
		' Raises iInventoryUpdating with the current row and mode before any SQL is sent for that
		' row.
		OniInventoryUpdating(New iInventoryEventArgs(rowiInventory, Gx_mode))  
	End Sub

    ' <summary>
    ' Creates a new row.
    ' </summary>
	
    Private Sub CreateNewRowIinventory()	
		' A new detached row from the table's factory; it joins the table only when
		' AddRowIinventory adds it.
		rowiInventory = iInventorySet.iInventory.NewiInventoryRow()
	End Sub

    ' <summary>
    ' Scans the table and fills iInventoryDataSet structure.
    ' </summary>
	
    Private Sub LoadChildIinventory(ByVal startRow As Int32, ByVal maxRows As Int32)
        ' A whole-table scan gets its buffer here because no Fill method prepared one with a key.
        CreateNewRowIinventory()			
		' verify if is Constraint Enable
		Dim iEnable As Boolean = iInventorySet.EnforceConstraints
		' BeginLoadData turns off notifications, index maintenance and constraints while rows are
		' added; EndLoadData turns them back on, and EnforceConstraints is then reset to the value
		' saved before the load.
		iInventorySet.iInventory.BeginLoadData()
		ScanStartIinventory(startRow, maxRows)
		iInventorySet.iInventory.EndLoadData()
		iInventorySet.EnforceConstraints = iEnable

	End Sub

    ' <summary>
    ' Loads the data
    ' </summary>
    ' <param name="maxRows">The maxRows.</param>
    
    Private Sub LoadDataIinventory(ByVal maxRows As Int32)
        ' With three matching rows and maxRows -1: the first row is already in the buffer, the
        ' loop adds it (i=1), takes a new buffer and reads row two, adds it (i=2), reads row
        ' three, adds it (i=3), then Read returns False, RcdFound66 drops to 0 and the loop ends.
        Dim i As Int32 = 0
        If RcdFound66 <> 0 Then		
	        ' Loading the first row again writes the same values into the same buffer, so nothing
	        ' changes.
	        ScanLoadIinventory()
	        ' A negative maxRows never equals i, which starts at 0 and only grows, so -1 means no
	        ' limit. With maxRows 2 and three rows, row three is read into a fresh buffer that is
	        ' never added.
	        While (RcdFound66 <> 0 AndAlso i <> maxRows)
	            			
		        i = i + 1
		        LoadRowIinventory()
                CreateNewRowIinventory()			
                ScanNextIinventory()
		
	        End While       	
        End If
        ' RcdFound66 ends as 1 when at least one row was added and stays 0 when the query found
        ' none.
        If (i > 0) Then
            RcdFound66 = 1
        End If 	     	
		ScanEndIinventory()
        ' The buffer is pointed at the table's last row, which is the last one added when the scan
        ' found rows, or a row already in the table when it found none.
        If (iInventorySet.iInventory.Count > 0) Then
            rowiInventory = iInventorySet.iInventory(iInventorySet.iInventory.Count -1)
        End If	
	End Sub	

    ' <summary>
    ' Scans based on the primary key.
    ' </summary>
	
    Private Sub LoadByInventoryID(ByVal startRow As Int32, ByVal maxRows As Int32)
        		
		' verify if is Constraint Enable
		Dim iEnable As Boolean = iInventorySet.EnforceConstraints
		' No buffer is created here: the one made by FillByInventoryID carries the key into
		' ScanByInventoryID.
		iInventorySet.iInventory.BeginLoadData()			            
		
		ScanByInventoryID(startRow, maxRows)	
		iInventorySet.iInventory.EndLoadData()
		iInventorySet.EnforceConstraints = iEnable
		If iInventorySet.iInventory.Count > 0 Then
            rowiInventory = iInventorySet.iInventory(iInventorySet.iInventory.Count -1)
		End If		
			
	End Sub


  ' <summary>
    ' Scans based on the foreign key.
    ' </summary>
	
    Private Sub LoadByItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
        		
		' verify if is Constraint Enable
		Dim iEnable As Boolean = iInventorySet.EnforceConstraints
		' The buffer built by FillByItemID or FillPageByItemID supplies the ItemID parameter.
		iInventorySet.iInventory.BeginLoadData()			            
		
		ScanByItemID(startRow, maxRows)	
		iInventorySet.iInventory.EndLoadData()
		iInventorySet.EnforceConstraints = iEnable
		If iInventorySet.iInventory.Count > 0 Then
            rowiInventory = iInventorySet.iInventory(iInventorySet.iInventory.Count -1)
		End If		
			
	End Sub


  ' <summary>
    ' Scans based on the foreign key.
    ' </summary>
	
    Private Sub LoadByLocationID(ByVal startRow As Int32, ByVal maxRows As Int32)
        		
		' verify if is Constraint Enable
		Dim iEnable As Boolean = iInventorySet.EnforceConstraints
		' The buffer built by FillByLocationID or FillPageByLocationID supplies the LocationID
		' parameter.
		iInventorySet.iInventory.BeginLoadData()			            
		
		ScanByLocationID(startRow, maxRows)	
		iInventorySet.iInventory.EndLoadData()
		iInventorySet.EnforceConstraints = iEnable
		If iInventorySet.iInventory.Count > 0 Then
            rowiInventory = iInventorySet.iInventory(iInventorySet.iInventory.Count -1)
		End If		
			
	End Sub


    ' <summary>
    ' Adds the iInventory row.
    ' </summary>
	
    Private Sub AddRowIinventory()	
		' The typed add method attaches the buffer row to iInventory, so each scanned row needs
		' its own buffer, which is why a new one is created after every add.
		iInventorySet.iInventory.AddiInventoryRow(rowiInventory)
	End Sub	
	
   ' <summary>
    ' Occurs when RowUpdated method is called.
    ' </summary>
    Public Event iInventoryUpdated As iInventoryUpdateEventHandler

    ''' <summary>
    ''' Raises iInventoryUpdated only when a handler is attached; the arguments object is not read
    ''' back afterwards.
    ''' </summary>
    Private Sub OniInventoryUpdated(ByVal e As iInventoryEventArgs)
        If Not (iInventoryUpdatedEvent Is Nothing) Then
            RaiseEvent iInventoryUpdated(Me, e)			
		End If
	End Sub
	
    ' <summary>
    ' Occurs when RowUpdating method is called.
    ' </summary>
    Public Event iInventoryUpdating As iInventoryUpdateEventHandler

    ''' <summary>
    ''' Handlers run before the SQL for the row is sent; since the parameters are read from the row
    ''' afterwards, values a handler changes on the row are the ones written.
    ''' </summary>
    Private Sub OniInventoryUpdating(ByVal e As iInventoryEventArgs)
        If Not (iInventoryUpdatingEvent Is Nothing) Then
            RaiseEvent iInventoryUpdating(Me, e)			
		End If
	End Sub
    
    #End Region 

    #Region "Utility Methods"
    
    ' Utility Methods ' 
    
    ' <summary>
    ' Calls the dsDefault.Dispose method.
    ' </summary>
	Protected Sub Cleanup()
		' Disposes the DataStore built by InitializeMembers for the current call; each public
		' method calls this once it is done.
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
	' Resets every per-call field so no value from an earlier call carries into this one.
	resourceManager = Deklarit.Utils.ResourceManager.Instance
	resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound66 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		' Each original-value holder starts as a fresh Object, which equals no database value,
		' until ReadRowIinventory fills it.
		m__InventoryInStockQtyOriginal = New Object()
		m__InventoryMinStockQtyOriginal = New Object()
		m__InventoryMaxStockQtyOriginal = New Object()
		m__InventoryReorderStockQtyOriginal = New Object()
		m__InventoryPackedQtyOriginal = New Object()
		m__InventoryItemTrackingSelectOriginal = New Object()
		m__ItemIDOriginal = New Object()
		m__LocationIDOriginal = New Object()
		_Condition = False
		IsModified = 0
		m_WhereString = ""
		
		' The transaction in the thread slot is used only when none was set. It is read again on
		' each call.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' Going through the Transaction setter clears daTransactionFromSlot, so the flag has
			' to be set to True on the next line to mark the value as taken from the slot.
			Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeKlaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If					
	End Sub
	
	#End Region    

    #Region "Table Data"
        
    ' Table data ' 
    Private dsDefault As DeKlarit.Data.DataStore
	''' <summary>
	''' Message formats looked up by key for the exceptions thrown in this class.
	''' </summary>
	Private resourceManager As System.Resources.ResourceManager
	''' <summary>
	''' Resource set named Tables in this assembly, used to turn table names into the display names
	''' placed in messages.
	''' </summary>
	Private resourceManagerTables As System.Resources.ResourceManager


    ' iInventory tables ' 
	Private RcdFound66 As Short
    ''' <summary>
    ''' Connection of the current call, fetched from dsDefault with the current transaction; every
    ''' command in the class is created from it.
    ''' </summary>
    Private connDefault As DeKlarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Each count query has its own command and reader pair, while pair 6 serves every row scan and
    ''' is shared by the Scan methods.
    ''' </summary>
    Private cmiInventorySelect1 As DeKlarit.Data.ReadWriteCommand
    Private iInventorySelect1 As System.Data.IDataReader
    Private cmiInventorySelect2 As DeKlarit.Data.ReadWriteCommand
    Private iInventorySelect2 As System.Data.IDataReader
    Private cmiInventorySelect3 As DeKlarit.Data.ReadWriteCommand
    Private iInventorySelect3 As System.Data.IDataReader
    Private cmiInventorySelect6 As DeKlarit.Data.ReadWriteCommand
    Private iInventorySelect6 As System.Data.IDataReader
	''' <summary>
	''' SQL text of the latest scan, rebuilt by each Scan method.
	''' </summary>
	Private scmdbuf As String
	Private recordCount As Int32
	''' <summary>
	''' Value returned by the fill, page and Update methods that do not report a row count.
	''' </summary>
	Const NoErrors As Int32 = 0
    ''' <summary>
    ''' True while the row being written was Deleted; Update uses it to choose Delete.
    ''' </summary>
    Private _Gxremove As Boolean
	''' <summary>
	''' Statement type of the current row, set from the row state or forced by Delete and
	''' ScanLoadIinventory, and passed to the Updating event.
	''' </summary>
	Dim Gx_mode As StatementType
	Private sMode66 As StatementType
	''' <summary>
	''' Values the row held when loaded, captured by ReadRowIinventory and compared with the locked
	''' database row before each update or delete.
	''' </summary>
	Private m__InventoryInStockQtyOriginal As Object
	Private m__InventoryMinStockQtyOriginal As Object
	Private m__InventoryMaxStockQtyOriginal As Object
	Private m__InventoryReorderStockQtyOriginal As Object
	Private m__InventoryPackedQtyOriginal As Object
	Private m__InventoryItemTrackingSelectOriginal As Object
	Private m__ItemIDOriginal As Object
	Private m__LocationIDOriginal As Object
	''' <summary>
	''' Holds the result of the row-exists and quantity comparisons so the concurrency check can
	''' split its test into two conditions.
	''' </summary>
	Dim _Condition As Boolean
	Private IsModified As Short
	Private m_WhereString As String
	''' <summary>
	''' Nine columns in the ordinal order ScanLoadIinventory reads; the TM1 alias must match the
	''' FROM clause of every Scan method.
	''' </summary>
	Private ReadOnly m_SelectString66 As String = "TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], TM1.[InventoryItemTrackingSelect], TM1.[ItemID], TM1.[LocationID]"

    ''' <summary>
    ''' Carries the affected row and the statement type to iInventoryUpdating and iInventoryUpdated
    ''' handlers.
    ''' </summary>
    Public Class iInventoryEventArgs
        Inherits EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iInventoryDataSet.iInventoryRow

        Public Sub New(ByVal row As iInventoryDataSet.iInventoryRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                StatementType = m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, but the adapter never reads the value back after raising an event, so
        ''' replacing it does not change what is written.
        ''' </summary>
        Public Property Row() As iInventoryDataSet.iInventoryRow
            Get
                Row = m_dataRow
            End Get
            Set(ByVal Value As iInventoryDataSet.iInventoryRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

   
    ''' <summary>
    ''' Thrown by the keyed Fill overload when no iInventory row has the requested InventoryID.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNotFoundException
        Inherits DataNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		''' <summary>
		''' The protected constructor rebuilds the exception from serialized data, as the
		''' Serializable attribute needs; the same four constructors appear on each exception below.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
    End Class

   
    ''' <summary>
    ''' Thrown when an insert or update fails on a foreign key and no iItem row has the row's
    ''' ItemID.
    ''' </summary>
    <Serializable()> _
    Public Class iItemForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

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
    ''' Thrown when the ItemID exists but no iLocation row has the row's LocationID.
    ''' </summary>
    <Serializable()> _
    Public Class iLocationForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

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
    ''' Declared under the same name as the DeKlarit base type, so the unqualified name inside this
    ''' class refers to this one; thrown when both parent rows exist but the write still failed on a
    ''' foreign key.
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

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
    End Class

 
    ''' <summary>
    ''' Thrown by the concurrency check when another session holds a lock on the row.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryDataLockedException
        Inherits DataLockedException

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
    ''' Thrown when the database row is gone or any compared column differs from the captured
    ''' original.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryDataChangedException
        Inherits DataChangedException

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
    ''' Thrown when deleting a row that iStockTakeLevel still refers to; the next three types cover
    ''' the other dependent tables.
    ''' </summary>
    <Serializable()> _
    Public Class iStockTakeLevelInvalidDeleteException
        Inherits InvalidDeleteException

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
    ''' Thrown when deleting a row that iTempInventory still refers to.
    ''' </summary>
    <Serializable()> _
    Public Class iTempInventoryInvalidDeleteException
        Inherits InvalidDeleteException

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
    ''' Thrown when deleting a row that iInventoryItemTracking still refers to.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryItemTrackingInvalidDeleteException
        Inherits InvalidDeleteException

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
    ''' Thrown when deleting a row that iItemTracking still refers to, the last table probed.
    ''' </summary>
    <Serializable()> _
    Public Class iItemTrackingInvalidDeleteException
        Inherits InvalidDeleteException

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
    ''' Signature shared by both row events; sender is the adapter raising them.
    ''' </summary>
    Public Delegate Sub iInventoryUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryEventArgs)
   
    #End Region 
    
End Class
