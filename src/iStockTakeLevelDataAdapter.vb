Option Strict
Imports System.Text
Imports System.Data
Imports Microsoft.VisualBasic
Imports DeklaritLibrary
Imports System.Resources
Imports System.Reflection

 
''' <summary>
''' Besides the IDataAdapter members, it exposes typed fills by key, by InventoryID and by page,
''' along with record counts; every one of them routes through the same private scan and load
''' methods below.
''' </summary>
Public Class iStockTakeLevelDataAdapter
   Implements System.Data.IDataAdapter, IiStockTakeLevelDataAdapter

#Region "Declarations"
  

''' <summary>
''' Target data set for the current operation; the fill and update methods point it at the caller's
''' set after InitializeMembers has replaced it with a new empty one.
''' </summary>
Private iStockTakeLevelSet As iStockTakeLevelDataSet
   ''' <summary>
   ''' Transaction handed to GetReadWriteConnection; it is either set by the caller or taken from
   ''' the thread's data slot in Initialize.
   ''' </summary>
   Private daCurrentTransaction As System.Data.IDbTransaction
   ''' <summary>
   ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on every
   ''' call; an explicit set of Transaction clears it and pins the value.
   ''' </summary>
   Private daTransactionFromSlot As Boolean
   ''' <summary>
   ''' Cursor row shared by all scan, load and save methods: fill methods store query keys in it,
   ''' ScanLoad writes fetched values into it, and the save methods read it.
   ''' </summary>
   Private rowiStockTakeLevel As iStockTakeLevelDataSet.iStockTakeLevelRow
   
   ''' <summary>
   ''' Lazily built by GetFillParameters; once set, Fill(dataSet) loads by the key held in its first
   ''' parameter instead of loading the whole table.
   ''' </summary>
   Private fillDataParameters() As System.Data.Common.DbParameter
   ''' <summary>
   ''' Column list shared by every scan query; the TM1 alias must match the FROM clause, and the
   ''' column order fixes the reader indexes 0 to 4 used in ScanLoad.
   ''' </summary>
   Private ReadOnly m_SelectString122 As String = "TM1.[StockTakeLevelID], TM1.[StockTakeLevelPrevious], TM1.[StockTakeLevelCurrent], TM1.[StockTakeLevelDateStamp], TM1.[InventoryID]"
   
   Public Event iStockTakeLevelUpdated As iStockTakeLevelUpdateEventHandler
   Public Event iStockTakeLevelUpdating As iStockTakeLevelUpdateEventHandler
   
   ''' <summary>
   ''' Set to 1 when the last scan step or key lookup found a record and 0 when it did not;
   ''' FillByStockTakeLevelID turns it into its Boolean result.
   ''' </summary>
   Private RcdFound122 As Int16
   Private IsModified As Int16
   Private recordCount As Int32
   Private scmdbuf As String
   Private m_WhereString As String
   ''' <summary>
   ''' True while the row being saved is a deleted one; Update then calls Delete rather than
   ''' UpdateIstocktakelevel.
   ''' </summary>
   Private _Gxremove As Boolean
   ''' <summary>
   ''' Store created anew by each InitializeMembers and disposed by Cleanup, so it lives for only
   ''' one public call.
   ''' </summary>
   Private dsDefault As Deklarit.Data.DataStore
   
   
   Private resourceManager As System.Resources.ResourceManager
   
   Private resourceManagerTables As System.Resources.ResourceManager

   Private connDefault As Deklarit.Data.ReadWriteConnection
   ''' <summary>
   ''' The Select1, Select2 and Select5 command and reader pairs serve the count by InventoryID, the
   ''' total count and the row scans respectively.
   ''' </summary>
   Private cmiStockTakeLevelSelect1 As Deklarit.Data.ReadWriteCommand
   Private iStockTakeLevelSelect1 As System.Data.IDataReader
   Private cmiStockTakeLevelSelect2 As Deklarit.Data.ReadWriteCommand
   Private iStockTakeLevelSelect2 As System.Data.IDataReader
   Private cmiStockTakeLevelSelect5 As Deklarit.Data.ReadWriteCommand
   Private iStockTakeLevelSelect5 As System.Data.IDataReader
   ''' <summary>
   ''' Statement kind of the current row; the concurrency check is skipped when it is Insert, and it
   ''' is passed to the Updating event.
   ''' </summary>
   Private Gx_mode As System.Data.StatementType
   ''' <summary>
   ''' Holds Gx_mode while the value is swapped out temporarily, so it can be restored afterwards.
   ''' </summary>
   Private sMode122 As System.Data.StatementType
   ''' <summary>
   ''' Column values captured by ReadRowIstocktakelevel before a save; the concurrency check
   ''' compares them with the stored row.
   ''' </summary>
   Private m__StockTakeLevelPreviousOriginal As Object
   Private m__StockTakeLevelCurrentOriginal As Object
   Private m__StockTakeLevelDateStampOriginal As Object
   Private m__InventoryIDOriginal As Object
#End Region

#Region "Constructor"
   ''' <summary>
   ''' Construction does no work; all setup happens in InitializeMembers at the start of each
   ''' operation.
   ''' </summary>
   Public Sub New()
       MyBase.New()

   End Sub
#End Region

   ''' <summary>
   ''' Has to run before any connection is taken, because it creates the DataStore that
   ''' GetReadWriteConnection is called on. The store uses the SQL Server 2005 handler and
   ''' Configuration.ConnectionString.
   ''' </summary>
   Private Sub InitializeMembers()
       iStockTakeLevelSet = New iStockTakeLevelDataSet()

       Initialize()
       ' Initialize runs first so that the Transaction property already holds the slot transaction
       ' before the store is built.
       dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

   End Sub

   ''' <summary>
   ''' Setting this property pins the transaction for later calls. Setting it to Nothing makes the
   ''' next Initialize read the thread slot again.
   ''' </summary>
   Public Property Transaction() As System.Data.IDbTransaction
       Get
           Return daCurrentTransaction
       End Get
       Set(ByVal value As System.Data.IDbTransaction)
           daCurrentTransaction = value
           daTransactionFromSlot = False
       End Set
   End Property

#Region "IDataAdapter Members"
   ''' <summary>
   ''' Always reports Passthrough; assignments are accepted and then discarded.
   ''' </summary>
   Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
       Get
           Return Data.MissingMappingAction.Passthrough

       End Get
       Set(ByVal Value As System.Data.MissingMappingAction)

       End Set
   End Property
   ''' <summary>
   ''' Always reports Ignore; assignments are discarded.
   ''' </summary>
   Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
       Get
           Return Data.MissingSchemaAction.Ignore

       End Get
       Set(ByVal Value As System.Data.MissingSchemaAction)

       End Set
   End Property
   ''' <summary>
   ''' Builds a new empty collection on every call, so any mappings a caller adds to the returned
   ''' object are never kept.
   ''' </summary>
   Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
       Get
           Dim dtTableMapping As New System.Data.Common.DataTableMappingCollection()

           Return dtTableMapping

       End Get
   End Property
   ''' <summary>
   ''' Makes no schema change and ignores schemaType; it only returns the set's existing tables as
   ''' an array. For a set with no tables, the bounds run from 0 to -1 and the array is empty.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
       Dim dataArray(dataSet.Tables.Count - 1) As DataTable
       dataSet.Tables.CopyTo(dataArray, 0)
       Return dataArray
   End Function
#End Region


#Region "Fill Methods"
   ''' <summary>
   ''' Reads StockTakeLevelID from the record, converts it with CLng and delegates to the key fill,
   ''' so a missing row throws iStockTakeLevelNotFoundException.
   ''' </summary>
   Overridable Function Fill(ByVal dataSet As iStockTakeLevelDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer

       Return Fill(dataSet, CLng(dataRecord("StockTakeLevelID")))

   End Function


   ''' <summary>
   ''' Same as the IDataRecord overload, but takes the key from a DataRow column.
   ''' </summary>
   Overridable Function Fill(ByVal dataSet As iStockTakeLevelDataSet, ByVal dataRecord As System.Data.DataRow) As Integer

       Return Fill(dataSet, CLng(dataRecord("StockTakeLevelID")))

   End Function

#Region "Single Record Fill"
   ''' <summary>
   ''' Throws iStockTakeLevelNotFoundException when no row has the ID.
   ''' </summary>
   Overridable Function Fill(ByVal dataSet As iStockTakeLevelDataSet, ByVal stockTakeLevelID As Long) As Integer Implements IiStockTakeLevelDataAdapter.Fill


       ' Counting before and after gives the number of rows added. For example, with 3 rows before
       ' and 4 after, the result is 1.
       Dim rowsBefore As Integer = dataSet.iStockTakeLevel.Rows.Count
       If Not (FillByStockTakeLevelID(dataSet, stockTakeLevelID)) Then

           Throw New iStockTakeLevelNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iStockTakeLevel")))

       End If

       Return dataSet.iStockTakeLevel.Rows.Count - rowsBefore

   End Function

#End Region
   ''' <summary>
   ''' Without fill parameters, this loads the whole table; with them, it loads the single row whose
   ''' key is the first parameter's value.
   ''' </summary>
   Overridable Function Fill(ByVal dataSet As iStockTakeLevelDataSet) As Integer Implements IiStockTakeLevelDataAdapter.Fill
       Dim rowsBefore As Integer = dataSet.iStockTakeLevel.Rows.Count
       If Not (fillDataParameters Is Nothing) Then

           ' The parameter's Value must hold a number by this point, because Long.Parse reads its
           ' string form; this branch throws when no row matches.
           Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))

       Else
           'defensivo
           Try
               InitializeMembers()


               connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
               iStockTakeLevelSet = dataSet
               ' Passing 0 and -1 means no paging: every row is read.
               LoadChildIstocktakelevel(0, -1)

               ' AcceptChanges leaves the loaded rows marked Unchanged, so a later Update does not
               ' write them back.
               dataSet.AcceptChanges()


           Finally
               Cleanup()
           End Try
       End If
       Return dataSet.iStockTakeLevel.Rows.Count - rowsBefore
   End Function
   ''' <summary>
   ''' The new detached row only carries the key for ScanByStockTakeLevelID to read. When a record
   ''' is found, the same row object is filled and added to the table.
   ''' </summary>
   Overridable Function FillByStockTakeLevelID(ByVal dataSet As iStockTakeLevelDataSet, ByVal stockTakeLevelID As Long) As Boolean Implements IiStockTakeLevelDataAdapter.FillByStockTakeLevelID

       InitializeMembers()

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       iStockTakeLevelSet = dataSet
       rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.NewiStockTakeLevelRow
       rowiStockTakeLevel.StockTakeLevelID = stockTakeLevelID


       Try
           LoadByStockTakeLevelID(0, -1)

           dataSet.AcceptChanges()

       Finally
           Cleanup()
       End Try

       ' Cleanup has already run, but RcdFound122 is a field and still holds the result of the
       ' scan.
       If (RcdFound122 = 0) Then
           Return False
       Else
           Return True
       End If

   End Function
   ''' <summary>
   ''' Loads every row with the given InventoryID and always returns 0, however many rows were
   ''' added.
   ''' </summary>
   Overridable Function FillByInventoryID(ByVal dataSet As iStockTakeLevelDataSet, ByVal inventoryID As Long) As Integer Implements IiStockTakeLevelDataAdapter.FillByInventoryID

       InitializeMembers()

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       iStockTakeLevelSet = dataSet
       rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.NewiStockTakeLevelRow
       ' The detached row holds the InventoryID that ScanByInventoryID binds as its query
       ' parameter.
       rowiStockTakeLevel.InventoryID = inventoryID

       'defensivo
       Try
           LoadByInventoryID(0, -1)


           dataSet.AcceptChanges()

       Finally
           Cleanup()
       End Try
       Return 0

   End Function
   ''' <summary>
   ''' Paged form of FillByInventoryID: startRow is zero-based and maxRows limits the page size; it
   ''' returns 0.
   ''' </summary>
   Overridable Function FillPageByInventoryID(ByVal dataSet As iStockTakeLevelDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiStockTakeLevelDataAdapter.FillPageByInventoryID
       InitializeMembers()

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       iStockTakeLevelSet = dataSet
       rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.NewiStockTakeLevelRow
       rowiStockTakeLevel.InventoryID = inventoryID
       'defensivo
       Try
           LoadByInventoryID(startRow, maxRows)


           dataSet.AcceptChanges()

       Finally
           Cleanup()
       End Try
       Return 0
   End Function

   ''' <summary>
   ''' Counts the matching rows in the database without loading them; Cleanup disposes the store
   ''' even when the query fails.
   ''' </summary>
   Overridable Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer Implements IiStockTakeLevelDataAdapter.GetRecordCountByInventoryID
       Try
           InitializeMembers()
           Return GetInternalRecordCountByInventoryID(inventoryID)
       Finally
           Cleanup()
       End Try


   End Function
   Private Function GetInternalRecordCountByInventoryID(ByVal inventoryID As Long) As Integer
       '
       ' Obtiene el número de registros que tendría la grilla
       '

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

       ' NOLOCK reads without shared locks, so the count can include rows from transactions that
       ' have not committed.
       cmiStockTakeLevelSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iStockTakeLevel] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)

       ' The parameter is added only when the command has none, so a command that already carries
       ' it is used as it is.
       If (cmiStockTakeLevelSelect1.IDbCommand.Parameters.Count = 0) Then

           cmiStockTakeLevelSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", Data.DbType.Int64))


       End If

       cmiStockTakeLevelSelect1.SetParameter(0, inventoryID)


       iStockTakeLevelSelect1 = cmiStockTakeLevelSelect1.FetchData

       ' A NULL first column yields 0; otherwise the reader's first column is read as Int32.
       If (iStockTakeLevelSelect1.IsDBNull(0)) Then
           recordCount = 0
       Else
           recordCount = iStockTakeLevelSelect1.GetInt32(0)
       End If

       iStockTakeLevelSelect1.Close()

       Return recordCount

   End Function
#Region "Plain ADO.NET Fill"
   ''' <summary>
   ''' A typed set is filled directly. Any other DataSet receives a merge of a temporary typed set,
   ''' and the result is the temporary set's row count.
   ''' </summary>
   Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
       iStockTakeLevelSet = TryCast(dataSet, iStockTakeLevelDataSet)
       If Not (iStockTakeLevelSet Is Nothing) Then

           ' TryCast gives Nothing for an untyped set and no exception, which selects the merge
           ' branch below.
           Return Fill(iStockTakeLevelSet)

       Else
           iStockTakeLevelSet = New iStockTakeLevelDataSet

           Fill(iStockTakeLevelSet)
           dataSet.Merge(iStockTakeLevelSet)
           Return iStockTakeLevelSet.iStockTakeLevel.Rows.Count
       End If

   End Function
#End Region
#End Region

#Region "Fill Paged Recordset"
   ''' <summary>
   ''' Reads one page of the whole table ordered by StockTakeLevelID. It always returns 0; callers
   ''' count rows in the set themselves.
   ''' </summary>
   Overridable Function FillPage(ByVal dataSet As iStockTakeLevelDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiStockTakeLevelDataAdapter.FillPage
       InitializeMembers()

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       iStockTakeLevelSet = dataSet
       'defensivo
       Try
           LoadChildIstocktakelevel(startRow, maxRows)


           dataSet.AcceptChanges()


       Finally
           Cleanup()
       End Try
       Return 0

   End Function
#End Region

#Region "Record Count"
   ''' <summary>
   ''' Counts every row of the table without loading any, and disposes the store afterwards.
   ''' </summary>
   Overridable Function GetRecordCount() As Integer Implements IiStockTakeLevelDataAdapter.GetRecordCount
       'defensivo
       Try
           InitializeMembers()
           Return GetInternalRecordCount()


       Finally
           Cleanup()
       End Try

   End Function
#Region "Internal Record Count"
   Private Function GetInternalRecordCount() As Integer
       '
       ' Returns the total number of records that can be fetched from the database 
       '   for the dataset in its current state. No records are actually fetched.   
       '
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


	Dim cmdbuf As String



       ' No WHERE clause is used, so the count covers the whole table, read with NOLOCK like the
       ' other counts.
       cmdbuf = "SELECT COUNT(*) FROM [iStockTakeLevel] WITH (NOLOCK) "

	cmiStockTakeLevelSelect2 = connDefault.GetCommand(cmdbuf, False)
	iStockTakeLevelSelect2 = cmiStockTakeLevelSelect2.FetchData()
	If iStockTakeLevelSelect2.IsDBNull(0) Then
		recordCount = 0
	Else
		recordCount = iStockTakeLevelSelect2.GetInt32(0)
	End If

       iStockTakeLevelSelect2.Close()

	Return recordCount
   End Function
#End Region

#End Region

#Region "Fill Parameters"
   ''' <summary>
   ''' Built once and cached in fillDataParameters. After the first call, Fill(dataSet) switches to
   ''' loading the single row named by the parameter's Value.
   ''' </summary>
   Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters


       If (fillDataParameters Is Nothing) Then

           'Create the provider factory for our data source (used to create db-specific parameters)
           Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

           Dim paramStockTakeLevelID As System.Data.Common.DbParameter = dbFactory.CreateParameter
           paramStockTakeLevelID.ParameterName = "StockTakeLevelID"
           paramStockTakeLevelID.DbType = Data.DbType.Int64


           ' The array has exactly one entry, and Fill(dataSet) reads only index 0.
           fillDataParameters = New System.Data.Common.DbParameter() {paramStockTakeLevelID}
       End If


       Return fillDataParameters

   End Function
#End Region

#Region "Update"
   ''' <summary>
   ''' Saves every added, modified or deleted row in one transaction. Any exception rolls back all
   ''' statements and is rethrown. AcceptChanges runs after Commit, so on success the rows show as
   ''' unchanged.
   ''' </summary>
   Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer



       ' A DataSet of another type makes CType throw before any work is done, while Nothing passes
       ' through and reaches the ArgumentException branch.
       Dim typedSet As iStockTakeLevelDataSet = CType(dataSet, iStockTakeLevelDataSet)
       InitializeMembers()

       iStockTakeLevelSet = typedSet


       ' The connection is opened before the null check, and the Else branch calls Cleanup to
       ' dispose it.
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


       If Not (iStockTakeLevelSet Is Nothing) Then

           Try
               connDefault.BeginTransaction()

               ' The loop variable is the shared field itself, so every helper below works on the
               ' row of the current pass.
               For Each rowiStockTakeLevel In iStockTakeLevelSet.iStockTakeLevel

                   ' Rows in the Unchanged state are skipped, so no SQL is sent for them.
                   If (Deklarit.Data.Helpers.IsRowChanged(rowiStockTakeLevel)) Then
                       ' Must come before the branch, because it sets Gx_mode and _Gxremove and
                       ' may replace the deleted row with a readable copy.
                       ReadRowIstocktakelevel()

                       If (rowiStockTakeLevel.RowState = DataRowState.Added) Then

                           InsertIstocktakelevel()

                       Else

                           If _Gxremove Then
                               Delete()
                           Else
                               UpdateIstocktakelevel()
                           End If
                       End If

                   End If

               Next

               connDefault.Commit()

               dataSet.AcceptChanges()
           Catch e As Exception
               connDefault.Rollback()
               Throw e
           Finally
               Cleanup()
           End Try
       Else
           Cleanup()
           Throw New ArgumentException(resourceManager.GetString("nulldset"))
       End If

       ' Returns 0 on success, not the number of rows affected.
       Return 0
   End Function
#End Region

#Region "IDataAdapter Members"

   ''' <summary>
   ''' Explicit IDataAdapter entry point; it hands the set to the public Fill, where the
   ''' typed/untyped split is made.
   ''' </summary>
   Private Function IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
       Return Fill(dataSet)
   End Function

   Private Function IDataAdapter_Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
       Return Update(dataSet)
   End Function

#End Region

#Region "IiStockTakeLevelDataAdapter Members"

   ''' <summary>
   ''' The typed interface's Update and Fill forward to the same public methods as IDataAdapter.
   ''' </summary>
   Private Function IiStockTakeLevelDataAdapter_Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IiStockTakeLevelDataAdapter.Update
       Return Update(dataSet)
   End Function

   Private Function IiStockTakeLevelDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IiStockTakeLevelDataAdapter.Fill
       Return Fill(dataSet)
   End Function

#End Region

#Region "Data Manipulation Methods"
   ''' <summary>
   ''' Adds the row that the scan has just filled to the target table.
   ''' </summary>
   Private Sub LoadRowIstocktakelevel()
       AddRowIstocktakelevel()

   End Sub
   'Reads the data from the current row
   Private Sub ReadRowIstocktakelevel()
       ' The statement type is derived from the row state: Added rows lead to insert and Deleted
       ' rows to delete.
       Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiStockTakeLevel.RowState)

       'Map DateTime values to DateTime objects, so that they
       'are compatible with Deklarit's Time command-line switch.
       If (rowiStockTakeLevel.RowState <> DataRowState.Deleted) Then
           ' Only non-deleted rows are written to here; in ADO.NET a deleted row's current values
           ' cannot be accessed.
           rowiStockTakeLevel("StockTakeLevelDateStamp") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowiStockTakeLevel("StockTakeLevelDateStamp"))
       End If

       'OriginalValue for PK and FK columns
       If (rowiStockTakeLevel.RowState <> DataRowState.Added) Then
           ' For existing rows, the Original version is what the database should still hold, and
           ' the concurrency check compares against it.
           m__StockTakeLevelPreviousOriginal = rowiStockTakeLevel("StockTakeLevelPrevious", DataRowVersion.Original)
           m__StockTakeLevelCurrentOriginal = rowiStockTakeLevel("StockTakeLevelCurrent", DataRowVersion.Original)
           m__StockTakeLevelDateStampOriginal = rowiStockTakeLevel("StockTakeLevelDateStamp", DataRowVersion.Original)
           m__InventoryIDOriginal = rowiStockTakeLevel("InventoryID", DataRowVersion.Original)
       Else
           ' An Added row has no Original version, so the current values are stored instead; the
           ' concurrency check is skipped for inserts in any case.
           m__StockTakeLevelPreviousOriginal = rowiStockTakeLevel("StockTakeLevelPrevious")
           m__StockTakeLevelCurrentOriginal = rowiStockTakeLevel("StockTakeLevelCurrent")
           m__StockTakeLevelDateStampOriginal = rowiStockTakeLevel("StockTakeLevelDateStamp")
           m__InventoryIDOriginal = rowiStockTakeLevel("InventoryID")
       End If

       _Gxremove = (rowiStockTakeLevel.RowState = DataRowState.Deleted)
       If _Gxremove Then
           ' A deleted row can only be read through its original values, so the field is replaced
           ' with the row returned by CloneOriginalDataRow. Delete then reads the key from that
           ' row.
           rowiStockTakeLevel = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiStockTakeLevel), iStockTakeLevelDataSet.iStockTakeLevelRow)
       End If

   End Sub
   ''' <summary>
   ''' Runs after a statement has reported a foreign-key error. A missing iInventory row throws
   ''' iInventoryForeignKeyNotFoundException; every other path ends in ForeignKeyNotFoundException,
   ''' so the method never returns normally.
   ''' </summary>
   Private Sub CheckIntegrityErrorsIstocktakelevel()
       'Verify Foreign Keys

       Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)

       If (cmd.IDbCommand.Parameters.Count = 0) Then

           cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", Data.DbType.Int64))


       End If

       ' The InventoryID value comes from the row being saved, not from the database.
       cmd.SetParameter(0, rowiStockTakeLevel("InventoryID"))


       Dim r As System.Data.IDataReader = cmd.FetchData

       If Not (cmd.HasMoreRows) Then

           r.Close()

           Throw New iInventoryForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventory")))

       End If
       r.Close()

       'Verify Reflective Foreign Keys
       Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

   End Sub
   ''' <summary>
   ''' Reads one row by StockTakeLevelID into rowiStockTakeLevel and sets RcdFound122 to 1 or 0;
   ''' nothing in this class calls it.
   ''' </summary>
   Private Sub GetByPrimaryKey()
       Dim dr122 As System.Data.IDataReader

       Dim cmd122 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [StockTakeLevelID], [StockTakeLevelPrevious], [StockTakeLevelCurrent], [StockTakeLevelDateStamp], [InventoryID] FROM [iStockTakeLevel] WITH (NOLOCK) WHERE [StockTakeLevelID] = @StockTakeLevelID ", False)

       If (cmd122.IDbCommand.Parameters.Count = 0) Then

           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelID", Data.DbType.Int64))


       End If

       cmd122.SetParameter(0, rowiStockTakeLevel("StockTakeLevelID"))


       dr122 = cmd122.FetchData

       If (cmd122.HasMoreRows) Then
           RcdFound122 = 1


           ' Reader indexes 0 to 4 follow the order of the SELECT list in this query.
           rowiStockTakeLevel("StockTakeLevelID") = dsDefault.Db.GetInt64(dr122, 0)
           rowiStockTakeLevel("StockTakeLevelPrevious") = dsDefault.Db.GetInt32(dr122, 1)
           rowiStockTakeLevel("StockTakeLevelCurrent") = dsDefault.Db.GetInt32(dr122, 2)
           rowiStockTakeLevel("StockTakeLevelDateStamp") = dsDefault.Db.GetDateTime(dr122, 3)
           rowiStockTakeLevel("InventoryID") = dsDefault.Db.GetInt64(dr122, 4)

           sMode122 = Gx_mode

           Gx_mode = StatementType.Select


           Gx_mode = sMode122

       Else

           RcdFound122 = 0

       End If

       dr122.Close()

   End Sub


   ''' <summary>
   ''' Guards updates and deletes: the stored row must still exist and must match the captured
   ''' originals in every non-key column. Inserts bypass the check.
   ''' </summary>
   Private Sub CheckOptimisticConcurrencyIstocktakelevel()
       If (Me.Gx_mode <> StatementType.Insert) Then

           ' UPDLOCK holds an update lock on the row until the transaction ends, so no other
           ' writer can change it between this check and the statement that follows.
           Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [StockTakeLevelID], [StockTakeLevelPrevious], [StockTakeLevelCurrent], [StockTakeLevelDateStamp], [InventoryID] FROM [iStockTakeLevel] WITH (UPDLOCK) WHERE [StockTakeLevelID] = @StockTakeLevelID ", False)

           If (cmd.IDbCommand.Parameters.Count = 0) Then

               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelID", Data.DbType.Int64))


           End If

           cmd.SetParameter(0, rowiStockTakeLevel("StockTakeLevelID"))


           Dim r As System.Data.IDataReader = cmd.FetchData

           ' When the row is locked elsewhere, this throws iStockTakeLevelDataLockedException
           ' instead of waiting.
           If (cmd.Locked) Then
               r.Close()

               Throw New iStockTakeLevelDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iStockTakeLevel")))

           End If

           ' StockTakeLevelID is already matched by the WHERE clause, so only the other four
           ' columns are compared. For example, if the original Current value is 5 and the
           ' database now holds 7, the save throws iStockTakeLevelDataChangedException. The date
           ' column is compared with ObjectDateEquals rather than Equals.
           If Not (cmd.HasMoreRows()) OrElse (Not (m__StockTakeLevelPreviousOriginal.Equals(dsDefault.Db.GetInt32(r, 1))) OrElse Not (m__StockTakeLevelCurrentOriginal.Equals(dsDefault.Db.GetInt32(r, 2))) OrElse Not (Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__StockTakeLevelDateStampOriginal, dsDefault.Db.GetDateTime(r, 3))) OrElse Not (m__InventoryIDOriginal.Equals(dsDefault.Db.GetInt64(r, 4)))) Then
               r.Close()

               Throw New iStockTakeLevelDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iStockTakeLevel")))

           End If

           r.Close()

       End If
   End Sub
   ''' <summary>
   ''' Order of steps: concurrency check (skipped for Insert), Updating event, INSERT, copy of the
   ''' new identity into the row, error handling, Updated event.
   ''' </summary>
   Private Sub InsertIstocktakelevel()


       CheckOptimisticConcurrencyIstocktakelevel()


       AfterConfirmIstocktakelevel()

       ' SELECT SCOPE_IDENTITY() returns the identity generated by this INSERT in the same batch;
       ' the key column is therefore not part of the column list.
       Dim cmd122 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iStockTakeLevel] ([StockTakeLevelPrevious], [StockTakeLevelCurrent], [StockTakeLevelDateStamp], [InventoryID]) VALUES (@StockTakeLevelPrevious, @StockTakeLevelCurrent, @StockTakeLevelDateStamp, @InventoryID); SELECT SCOPE_IDENTITY()", False)

       If (cmd122.IDbCommand.Parameters.Count = 0) Then

           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelPrevious", Data.DbType.Int32))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelCurrent", Data.DbType.Int32))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelDateStamp", Data.DbType.Date))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", Data.DbType.Int64))

       End If

       ' With these mask flags, foreign-key and duplicate-key failures are recorded on the command
       ' instead of thrown, and they are checked below.
       cmd122.ErrorMask = cmd122.ErrorMask Or Deklarit.Data.ErrorMask.SilentForeignKey
       cmd122.ErrorMask = cmd122.ErrorMask Or Deklarit.Data.ErrorMask.SilentDupKey

       cmd122.SetParameter(0, rowiStockTakeLevel("StockTakeLevelPrevious"))
       cmd122.SetParameter(1, rowiStockTakeLevel("StockTakeLevelCurrent"))
       cmd122.SetParameterDateObject(2, rowiStockTakeLevel("StockTakeLevelDateStamp"))
       cmd122.SetParameter(3, rowiStockTakeLevel("InventoryID"))

       Dim r As System.Data.IDataReader = cmd122.FetchData

       If Not (cmd122.ForeignKeyError OrElse cmd122.DupKey) Then

           ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal followed by conversion to
           ' Int64; the row's key is updated only when the insert succeeded.
           rowiStockTakeLevel.StockTakeLevelID = Convert.ToInt64(r.GetDecimal(0))

       End If

       r.Close()

       ' A duplicate key is reported as a ConstraintException that names the table from the Tables
       ' resources.
       If (cmd122.DupKey) Then
           Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iStockTakeLevel")))
       End If

       If (cmd122.ForeignKeyError) Then
           CheckIntegrityErrorsIstocktakelevel()
       End If

       ' The Updated event receives the row after it has taken its new StockTakeLevelID.
       OniStockTakeLevelUpdated(New iStockTakeLevelEventArgs(rowiStockTakeLevel, StatementType.Insert))


       EndLevelIstocktakelevel()

   End Sub
   ''' <summary>
   ''' Same sequence as the insert, except that the row is located by its key and no identity is
   ''' read back; the UPDATE masks foreign-key errors only.
   ''' </summary>
   Private Sub UpdateIstocktakelevel()


       CheckOptimisticConcurrencyIstocktakelevel()


       AfterConfirmIstocktakelevel()

       Dim cmd122 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [iStockTakeLevel] SET [StockTakeLevelPrevious]=@StockTakeLevelPrevious, [StockTakeLevelCurrent]=@StockTakeLevelCurrent, [StockTakeLevelDateStamp]=@StockTakeLevelDateStamp, [InventoryID]=@InventoryID  WHERE [StockTakeLevelID] = @StockTakeLevelID", False)


       If (cmd122.IDbCommand.Parameters.Count = 0) Then

           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelPrevious", Data.DbType.Int32))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelCurrent", Data.DbType.Int32))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelDateStamp", Data.DbType.Date))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", Data.DbType.Int64))
           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelID", Data.DbType.Int64))

       End If

       cmd122.ErrorMask = cmd122.ErrorMask Or Deklarit.Data.ErrorMask.SilentForeignKey

       cmd122.SetParameter(0, rowiStockTakeLevel("StockTakeLevelPrevious"))
       cmd122.SetParameter(1, rowiStockTakeLevel("StockTakeLevelCurrent"))
       cmd122.SetParameterDateObject(2, rowiStockTakeLevel("StockTakeLevelDateStamp"))
       cmd122.SetParameter(3, rowiStockTakeLevel("InventoryID"))
       cmd122.SetParameter(4, rowiStockTakeLevel("StockTakeLevelID"))
       ' The affected row count is not checked here; the locked concurrency check above has
       ' already confirmed that the row exists.
       cmd122.ExecuteStmt()

       If (cmd122.ForeignKeyError) Then
           CheckIntegrityErrorsIstocktakelevel()
       End If
       OniStockTakeLevelUpdated(New iStockTakeLevelEventArgs(rowiStockTakeLevel, StatementType.Update))


       EndLevelIstocktakelevel()

   End Sub
   ''' <summary>
   ''' Gx_mode is forced to Delete before the concurrency check, so the check runs and the Updating
   ''' event reports a delete.
   ''' </summary>
   Private Sub Delete()
       '
       ' Original Delete Method
       '
       Gx_mode = StatementType.Delete

       CheckOptimisticConcurrencyIstocktakelevel()


       AfterConfirmIstocktakelevel()

       Dim cmd122 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iStockTakeLevel]  WHERE [StockTakeLevelID] = @StockTakeLevelID", False)

       If (cmd122.IDbCommand.Parameters.Count = 0) Then

           cmd122.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelID", Data.DbType.Int64))

       End If

       cmd122.ErrorMask = cmd122.ErrorMask Or Deklarit.Data.ErrorMask.SilentForeignKey

       cmd122.SetParameter(0, rowiStockTakeLevel("StockTakeLevelID"))
       cmd122.ExecuteStmt()

       ' The Updated event fires after the SQL delete but before the in-memory row is marked
       ' deleted.
       OniStockTakeLevelUpdated(New iStockTakeLevelEventArgs(rowiStockTakeLevel, StatementType.Delete))


       ' This marks the copy made in ReadRowIstocktakelevel as deleted, not the row in the
       ' caller's table.
       rowiStockTakeLevel.Delete()


       sMode122 = Gx_mode

       Gx_mode = StatementType.Delete

       EndLevelIstocktakelevel()


       Gx_mode = sMode122


   End Sub

   ''' <summary>
   ''' Resets the modified flag after each saved row.
   ''' </summary>
   Private Sub EndLevelIstocktakelevel()
       IsModified = 0
   End Sub

#End Region

#Region "Scans"
   ''' <summary>
   ''' Builds one of three SQL forms: TOP n for the first page, ROW_NUMBER between two bounds for
   ''' later pages, or a plain ordered SELECT when maxRows is negative. For example, startRow 20
   ''' with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30.
   ''' </summary>
   Private Sub ScanByStockTakeLevelID(ByVal startRow As Integer, ByVal maxRows As Integer)

       'defensivo
       m_WhereString = " WHERE TM1.[StockTakeLevelID] = @StockTakeLevelID"


       If (maxRows >= 0) Then

           If (startRow = 0) Then

               scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString122 & "  FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID]"

           Else

               scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString122 & ", ROW_NUMBER() OVER  ( " & " ORDER BY TM1.[StockTakeLevelID] ) AS DK_PAGENUM  " & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
           End If

       Else
           scmdbuf = "SELECT " & m_SelectString122 & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID] "
       End If

       ' Only integers are concatenated into the SQL; the key is always bound as a parameter.
       cmiStockTakeLevelSelect5 = connDefault.GetCommand(scmdbuf, False)


       If (cmiStockTakeLevelSelect5.IDbCommand.Parameters.Count = 0) Then


           cmiStockTakeLevelSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StockTakeLevelID", Data.DbType.Int64))


       End If

       cmiStockTakeLevelSelect5.SetParameter(0, rowiStockTakeLevel("StockTakeLevelID"))

       iStockTakeLevelSelect5 = cmiStockTakeLevelSelect5.FetchData


       ' The flag is cleared before the first load, so it shows only whether the first fetched
       ' record exists.
       RcdFound122 = 0


       ScanLoadIstocktakelevel()

       LoadDataIstocktakelevel(maxRows)

   End Sub
   ''' <summary>
   ''' Same query shapes as ScanByStockTakeLevelID, filtered on InventoryID and still ordered by
   ''' StockTakeLevelID so that pages are stable.
   ''' </summary>
   Private Sub ScanByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

       'defensivo
       m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"


       If (maxRows >= 0) Then

           If (startRow = 0) Then

               scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString122 & "  FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID]"

           Else

               scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString122 & ", ROW_NUMBER() OVER  ( " & " ORDER BY TM1.[StockTakeLevelID] ) AS DK_PAGENUM  " & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
           End If

       Else
           scmdbuf = "SELECT " & m_SelectString122 & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID] "
       End If

       cmiStockTakeLevelSelect5 = connDefault.GetCommand(scmdbuf, False)


       If (cmiStockTakeLevelSelect5.IDbCommand.Parameters.Count = 0) Then


           cmiStockTakeLevelSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", Data.DbType.Int64))


       End If

       cmiStockTakeLevelSelect5.SetParameter(0, rowiStockTakeLevel("InventoryID"))

       iStockTakeLevelSelect5 = cmiStockTakeLevelSelect5.FetchData


       RcdFound122 = 0


       ScanLoadIstocktakelevel()

       LoadDataIstocktakelevel(maxRows)

   End Sub
   ''' <summary>
   ''' Unfiltered form of the scan: with m_WhereString empty, the paged and unpaged queries cover
   ''' the whole table, and no parameter is bound.
   ''' </summary>
   Private Sub ScanStartIstocktakelevel(ByVal startRow As Integer, ByVal maxRows As Integer)

       'defensivo
       m_WhereString = ""

       If (maxRows >= 0) Then

           If (startRow = 0) Then

               scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString122 & "  FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID]"

           Else

               scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString122 & ", ROW_NUMBER() OVER  ( " & " ORDER BY TM1.[StockTakeLevelID] ) AS DK_PAGENUM  " & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
           End If

       Else
           scmdbuf = "SELECT " & m_SelectString122 & " FROM [iStockTakeLevel] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[StockTakeLevelID] "
       End If

       cmiStockTakeLevelSelect5 = connDefault.GetCommand(scmdbuf, False)

       iStockTakeLevelSelect5 = cmiStockTakeLevelSelect5.FetchData

       RcdFound122 = 0


       ScanLoadIstocktakelevel()

       LoadDataIstocktakelevel(maxRows)

   End Sub

   ''' <summary>
   ''' Moves the reader forward and records in HasMoreRows whether a record is available, then loads
   ''' it.
   ''' </summary>
   Private Sub ScanNextIstocktakelevel()

       cmiStockTakeLevelSelect5.HasMoreRows = iStockTakeLevelSelect5.Read()

       RcdFound122 = 0

       ScanLoadIstocktakelevel()
   End Sub
   ''' <summary>
   ''' Copies the reader's current record into rowiStockTakeLevel without calling Read. It relies on
   ''' FetchData or ScanNext having positioned the reader, and it leaves RcdFound122 at 0 when there
   ''' is no record.
   ''' </summary>
   Private Sub ScanLoadIstocktakelevel()

       Gx_mode = StatementType.Select

       If (cmiStockTakeLevelSelect5.HasMoreRows) Then

           RcdFound122 = 1

           rowiStockTakeLevel("StockTakeLevelID") = dsDefault.Db.GetInt64(iStockTakeLevelSelect5, 0)
           rowiStockTakeLevel("StockTakeLevelPrevious") = dsDefault.Db.GetInt32(iStockTakeLevelSelect5, 1)
           rowiStockTakeLevel("StockTakeLevelCurrent") = dsDefault.Db.GetInt32(iStockTakeLevelSelect5, 2)
           rowiStockTakeLevel("StockTakeLevelDateStamp") = dsDefault.Db.GetDateTime(iStockTakeLevelSelect5, 3)
           rowiStockTakeLevel("InventoryID") = dsDefault.Db.GetInt64(iStockTakeLevelSelect5, 4)
       End If

   End Sub
   ''' <summary>
   ''' Closes the scan reader; LoadDataIstocktakelevel calls this after its loop has finished.
   ''' </summary>
   Private Sub ScanEndIstocktakelevel()


       iStockTakeLevelSelect5.Close()

   End Sub
#End Region

#Region "Bulk Load"


   ''' <summary>
   ''' Raises the Updating event with the current row and Gx_mode, just before the SQL statement
   ''' runs.
   ''' </summary>
   Private Sub AfterConfirmIstocktakelevel()


       OniStockTakeLevelUpdating(New iStockTakeLevelEventArgs(rowiStockTakeLevel, Gx_mode))


   End Sub
   ''' <summary>
   ''' Gives ScanLoad a fresh detached row to write the next record into.
   ''' </summary>
   Private Sub CreateNewRowIstocktakelevel()
       rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.NewiStockTakeLevelRow()

   End Sub
   ''' <summary>
   ''' Full-table or paged load. A new row must exist before the scan begins, because ScanStart
   ''' already writes the first record into it.
   ''' </summary>
   Private Sub LoadChildIstocktakelevel(ByVal startRow As Integer, ByVal maxRows As Integer)
       CreateNewRowIstocktakelevel()

       ' EnforceConstraints is saved here and restored after EndLoadData, whatever the load did to
       ' it.
       Dim enfConstraints As Boolean = iStockTakeLevelSet.EnforceConstraints
       iStockTakeLevelSet.iStockTakeLevel.BeginLoadData()
       ScanStartIstocktakelevel(startRow, maxRows)
       iStockTakeLevelSet.iStockTakeLevel.EndLoadData()
       iStockTakeLevelSet.EnforceConstraints = enfConstraints

   End Sub
   ''' <summary>
   ''' The loop adds the current row, makes a new one and advances. The count check stops it at
   ''' maxRows; with maxRows at -1, rCount never matches, so every row is read. The row created by
   ''' the last pass is never added.
   ''' </summary>
   Private Sub LoadDataIstocktakelevel(ByVal maxRows As Integer)
       Dim rCount As Integer = 0

       If Not (RcdFound122 = 0) Then

           ' Writes the current record into the row once more before the loop, which is harmless
           ' because the reader has not moved.
           ScanLoadIstocktakelevel()

           Do While (RcdFound122 <> 0) AndAlso (rCount <> maxRows)

               rCount += 1

               LoadRowIstocktakelevel()
               CreateNewRowIstocktakelevel()

               ScanNextIstocktakelevel()
           Loop

       End If

       ' Marks the load as successful when at least one row was added.
       If (rCount > 0) Then
           RcdFound122 = 1
       End If


       ScanEndIstocktakelevel()


       ' Afterwards, the field points at the last row in the table, not at the extra detached row.
       If iStockTakeLevelSet.iStockTakeLevel.Count > 0 Then
           rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.Item(iStockTakeLevelSet.iStockTakeLevel.Count - 1)
       End If


   End Sub
   ''' <summary>
   ''' Unlike LoadChildIstocktakelevel, this creates no new row; the scan writes into the row that
   ''' FillByStockTakeLevelID has already set up with the key.
   ''' </summary>
   Private Sub LoadByStockTakeLevelID(ByVal startRow As Integer, ByVal maxRows As Integer)

       Dim enfConstraints As Boolean = iStockTakeLevelSet.EnforceConstraints
       iStockTakeLevelSet.iStockTakeLevel.BeginLoadData()
       ScanByStockTakeLevelID(startRow, maxRows)
       iStockTakeLevelSet.iStockTakeLevel.EndLoadData()
       iStockTakeLevelSet.EnforceConstraints = enfConstraints

       If (iStockTakeLevelSet.iStockTakeLevel.Count > 0) Then
           rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.Item(iStockTakeLevelSet.iStockTakeLevel.Count - 1)
       End If

   End Sub
   ''' <summary>
   ''' The InventoryID load also reuses the caller's prepared row, which carries the filter value.
   ''' </summary>
   Private Sub LoadByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

       Dim enfConstraints As Boolean = iStockTakeLevelSet.EnforceConstraints
       iStockTakeLevelSet.iStockTakeLevel.BeginLoadData()
       ScanByInventoryID(startRow, maxRows)
       iStockTakeLevelSet.iStockTakeLevel.EndLoadData()
       iStockTakeLevelSet.EnforceConstraints = enfConstraints

       If iStockTakeLevelSet.iStockTakeLevel.Count > 0 Then
           rowiStockTakeLevel = iStockTakeLevelSet.iStockTakeLevel.Item(iStockTakeLevelSet.iStockTakeLevel.Count - 1)
       End If

   End Sub

   ''' <summary>
   ''' Adding the row attaches it to the table; each row object is added only once, and a new one is
   ''' created after each add.
   ''' </summary>
   Private Sub AddRowIstocktakelevel()
       iStockTakeLevelSet.iStockTakeLevel.AddiStockTakeLevelRow(rowiStockTakeLevel)

   End Sub

   ''' <summary>
   ''' iStockTakeLevelUpdatedEvent is the hidden field that backs the event, and it is Nothing when
   ''' no handler is attached.
   ''' </summary>
   Private Sub OniStockTakeLevelUpdated(ByVal e As iStockTakeLevelEventArgs)
       If Not (iStockTakeLevelUpdatedEvent Is Nothing) Then
           RaiseEvent iStockTakeLevelUpdated(Me, e)
       End If
   End Sub

   Private Sub OniStockTakeLevelUpdating(ByVal e As iStockTakeLevelEventArgs)
       If Not (iStockTakeLevelUpdatingEvent Is Nothing) Then
           RaiseEvent iStockTakeLevelUpdating(Me, e)
       End If
   End Sub
   ''' <summary>
   ''' Disposes the DataStore created by InitializeMembers; the public methods call it in Finally
   ''' blocks, and subclasses may call it too.
   ''' </summary>
   Protected Sub Cleanup()
       'disconnects if needed

       dsDefault.Dispose()

   End Sub

   ''' <summary>
   ''' Resets the per-call state. The originals become fresh Object instances, which do not equal
   ''' any value read from the database.
   ''' </summary>
   Private Sub Initialize()

       resourceManager = Deklarit.Utils.ResourceManager.Instance
       resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

       RcdFound122 = 0
       scmdbuf = ""
       recordCount = 0
       _Gxremove = False

       m__StockTakeLevelPreviousOriginal = New Object
       m__StockTakeLevelCurrentOriginal = New Object
       m__StockTakeLevelDateStampOriginal = New Object
       m__InventoryIDOriginal = New Object

       
       IsModified = 0
       m_WhereString = ""


       ' When no transaction has been set, the one stored in the thread's named DeKlarit data
       ' slot is used, so calls on that thread share it.
       If Transaction Is Nothing OrElse daTransactionFromSlot Then
           ' The thread's slot value is cast to IDbTransaction. When the slot is empty, the
           ' transaction is Nothing and the connection works without one.
           Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
           ' Set after the property assignment, because the Transaction setter clears this flag.
           daTransactionFromSlot = True
       End If

   End Sub
#End Region

#Region "iStockTakeLevel Nested Classes"

#Region "Class iStockTakeLevelEventArgs"
   ''' <summary>
   ''' Carried by both events: the row being saved and the statement kind. Handlers may replace the
   ''' row through the Row setter.
   ''' </summary>
   Public Class iStockTakeLevelEventArgs
       Inherits EventArgs

       Private m_statementType As StatementType
       Private m_dataRow As iStockTakeLevelDataSet.iStockTakeLevelRow

       Sub New(ByVal row As iStockTakeLevelDataSet.iStockTakeLevelRow, ByVal statementType As StatementType)
           m_dataRow = row
           m_statementType = statementType
       End Sub

       Public ReadOnly Property StatementType() As StatementType
           Get
               Return m_statementType
           End Get
       End Property

       Public Property Row() As iStockTakeLevelDataSet.iStockTakeLevelRow
           Get
               Return m_dataRow
           End Get
           Set(ByVal Value As iStockTakeLevelDataSet.iStockTakeLevelRow)
               m_dataRow = Value
           End Set
       End Property

   End Class
#End Region

#Region "Exceptions" 

   ''' <summary>
   ''' Thrown by the key Fill when no row has the given StockTakeLevelID.
   ''' </summary>
   <Serializable()> Public Class iStockTakeLevelNotFoundException : Inherits Deklarit.DataNotFoundException
       Public Sub New()
           MyBase.new()
       End Sub
       Public Sub New(ByVal message As String)
           MyBase.new(message)
       End Sub
       Public Sub New(ByVal message As String, ByVal inner As Exception)
           MyBase.New(message, inner)
       End Sub
       ''' <summary>
       ''' The serialization constructor lets the exception be rebuilt when a serialized instance is
       ''' read back, as required for a Serializable exception.
       ''' </summary>
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           MyBase.New(info, context)
       End Sub
   End Class

   ''' <summary>
   ''' Thrown when a save refers to an InventoryID that has no row in iInventory.
   ''' </summary>
   <Serializable()> Public Class iInventoryForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
       Public Sub New()
           MyBase.new()
       End Sub
       Public Sub New(ByVal message As String)
           MyBase.new(message)
       End Sub
       Public Sub New(ByVal message As String, ByVal inner As Exception)
           MyBase.New(message, inner)
       End Sub
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           MyBase.New(info, context)
       End Sub
   End Class
   ''' <summary>
   ''' Nested class that shares its name with the DeKlarit base; it is thrown at the end of
   ''' CheckIntegrityErrorsIstocktakelevel with the refinterror message.
   ''' </summary>
   <Serializable()> Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
       Public Sub New()
           MyBase.new()
       End Sub
       Public Sub New(ByVal message As String)
           MyBase.new(message)
       End Sub
       Public Sub New(ByVal message As String, ByVal inner As Exception)
           MyBase.New(message, inner)
       End Sub
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           MyBase.New(info, context)
       End Sub
   End Class

   ''' <summary>
   ''' Thrown by the concurrency check when the command reports that the row is locked.
   ''' </summary>
   <Serializable()> Public Class iStockTakeLevelDataLockedException : Inherits Deklarit.DataLockedException
       Public Sub New()
           MyBase.new()
       End Sub
       Public Sub New(ByVal message As String)
           MyBase.new(message)
       End Sub
       Public Sub New(ByVal message As String, ByVal inner As Exception)
           MyBase.New(message, inner)
       End Sub
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           MyBase.New(info, context)
       End Sub
   End Class

   ''' <summary>
   ''' Thrown when the stored row is missing or differs from the values captured before the save.
   ''' </summary>
   <Serializable()> Public Class iStockTakeLevelDataChangedException : Inherits Deklarit.DataChangedException
       Public Sub New()
           MyBase.new()
       End Sub
       Public Sub New(ByVal message As String)
           MyBase.new(message)
       End Sub
       Public Sub New(ByVal message As String, ByVal inner As Exception)
           MyBase.New(message, inner)
       End Sub
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           MyBase.New(info, context)
       End Sub
   End Class

#End Region

   ''' <summary>
   ''' Signature shared by the Updating and Updated events; sender is the adapter itself.
   ''' </summary>
   Public Delegate Sub iStockTakeLevelUpdateEventHandler(ByVal sender As Object, ByVal e As iStockTakeLevelEventArgs)

#End Region
End Class
