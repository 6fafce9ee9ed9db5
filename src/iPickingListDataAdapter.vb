' Moves rows of the iPickingList table between SQL Server and the typed iPickingListDataSet, and
' serves as an IDataAdapter. Each public Fill, FillPage and count method follows one pattern.
' InitializeMembers builds a fresh DataStore and picks up a transaction, a connection is taken
' from the store, and a Load or Scan helper builds the SELECT text and streams reader rows through
' the shared rowiPickingList buffer into the table. Cleanup then disposes the store in a Finally
' block. Update walks every changed row inside one database transaction and sends each one through
' a concurrency check, the Updating event, an INSERT, UPDATE or DELETE, and the Updated event. The
' helpers pass state through instance fields such as rowiPickingList, RcdFound80, Gx_mode and the
' command and reader fields, so calls on one instance must run one at a time.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data


''' <summary>
''' Implements both the framework IDataAdapter contract and IiPickingListDataAdapter. The
''' IDataAdapter members that have no meaning here, such as mappings and schema actions, return
''' fixed values, while Fill and Update do the real work against the iPickingList table.
''' </summary>
Public Class iPickingListDataAdapter
 Implements System.Data.IDataAdapter
 Implements IiPickingListDataAdapter

#Region "Member Variables"

 ''' <summary>
 ''' Data set that the current operation reads into or saves from. Each public method reassigns it
 ''' to the caller's set right after InitializeMembers has replaced it with an empty one.
 ''' </summary>
 Private iPickingListSet As iPickingListDataSet
 ''' <summary>
 ''' Transaction handed to GetReadWriteConnection. It is either set by the caller through
 ''' Transaction or pulled from the thread's named data slot by Initialize.
 ''' </summary>
 Private daCurrentTransaction As System.Data.IDbTransaction
 ''' <summary>
 ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on every
 ''' call. False after an explicit assignment, so the caller's transaction is kept across calls.
 ''' </summary>
 Private daTransactionFromSlot As Boolean
 ''' <summary>
 ''' Row buffer shared by the scan, load and write helpers. Scans write its columns before it is
 ''' added to the table, and the write helpers read their parameter values from it.
 ''' </summary>
 Private rowiPickingList As iPickingListDataSet.iPickingListRow
 ''' <summary>
 ''' Created on first use by GetFillParameters; while it is Nothing, Fill(dataSet) loads the whole
 ''' table instead of a single row.
 ''' </summary>
 Private fillDataParameters() As System.Data.Common.DbParameter
 ''' <summary>
 ''' Column list used by every scan query; its order must match the ordinals 0 to 4 that
 ''' ScanLoadIpickinglist reads.
 ''' </summary>
 Private ReadOnly m_SelectString80 As String = "TM1.[PickingListID], TM1.[PickingListQty], TM1.[PickingListNote], TM1.[PickingSlipID], TM1.[ItemID]"
#End Region

 ''' <summary>
 ''' This Method initializes member variables and embeds additional 
 ''' initialization logic.
 ''' </summary>
 Private Sub InitializeMembers()
   ' The empty set created here is only a placeholder, because callers overwrite iPickingListSet
   ' with their own set right after this call. A new DataStore is built on every call and released
   ' by Cleanup, so every public entry point pairs this call with Cleanup.
   iPickingListSet = New iPickingListDataSet()
   Initialize()
   dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
 End Sub

#Region "IDataAdapter Members"


 ''' <summary>
 ''' The Transaction that will be used by the DataAdapter's operations.
 ''' </summary>
 Public Property Transaction() As System.Data.IDbTransaction
   Get
     Return daCurrentTransaction
   End Get
   Set(ByVal Value As System.Data.IDbTransaction)
     ' Assigning here marks the transaction as explicit, so Initialize stops replacing it with the
     ' value from the thread slot.
     daCurrentTransaction = Value
     daTransactionFromSlot = False
   End Set
 End Property


 ''' <summary>
 ''' This property is not currently supported.
 ''' </summary>
 Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
   Get
     ' The setter discards its value, so the getter always reports Passthrough.
     Return System.Data.MissingMappingAction.Passthrough
   End Get
   Set(ByVal Value As System.Data.MissingMappingAction)

   End Set
 End Property

 ''' <summary>
 ''' This property is not currently supported.
 ''' </summary>
 Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
   Get
     ' The setter discards its value, so the getter always reports Ignore.
     Return System.Data.MissingSchemaAction.Ignore
   End Get
   Set(ByVal Value As System.Data.MissingSchemaAction)

   End Set
 End Property

 ''' <summary>
 ''' The default collection of table mappings.  This is not currently
 ''' supported.
 ''' </summary>
 Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
   Get
     ' A fresh, empty collection is returned on each read, so mappings a caller adds to it are not
     ' kept.
     Dim mappings As New System.Data.Common.DataTableMappingCollection()
     Return mappings
   End Get
 End Property

 ''' <summary>
 ''' Returns the tables of the given DataSet.
 ''' </summary>
 ''' <param name="dataSet">The DataSet that contains the tables</param>
 ''' <param name="schemaType">The schema type for the resulting columns</param>
 ''' <returns>The array of DataTables</returns>
 Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

   ' VB sizes arrays by their upper bound, so Count - 1 gives exactly Count slots; a set with no
   ' tables gives Dim(-1), a zero-length array. No schema is read from the database, and
   ' schemaType is not consulted.
   Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
   dataSet.Tables.CopyTo(dataTables, 0)
   Return dataTables
 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''         calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 Public Overridable Overloads Function Fill(ByVal dataSet As iPickingListDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
   ' Only the PickingListID column of the record is used. CLng converts it, so a DBNull there
   ' makes the conversion throw before any query runs.
   Return Fill(dataSet, CLng(dataRecord("PickingListID")))

 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''       calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 Public Overridable Overloads Function Fill(ByVal dataSet As iPickingListDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
   Return Fill(dataSet, CLng(dataRecord("PickingListID")))
 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''          calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param> 
 Public Overridable Overloads Function Fill(ByVal dataSet As iPickingListDataSet, ByVal pickingListID As Long) As Integer Implements IiPickingListDataAdapter.Fill

   ' Loads one picking list by id and throws iPickingListNotFoundException when it does not
   ' exist.
   Dim rowsBefore As Integer = dataSet.iPickingList.Rows.Count
   ' FillByPickingListID returns False when the scan added no row, and this overload turns that
   ' into a not-found exception whose message is built from the resource strings.
   If Not FillByPickingListID(dataSet, pickingListID) Then
     Throw New iPickingListNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPickingList")))
   End If

   ' Reports the rows added by this call, found by comparing counts. For example, 4 rows before
   ' and one row found gives 1.
   Return dataSet.iPickingList.Rows.Count - rowsBefore
 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''     calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 Public Overridable Overloads Function Fill(ByVal dataSet As iPickingListDataSet) As Integer Implements IiPickingListDataAdapter.Fill

   Dim rowsBefore As Integer = dataSet.iPickingList.Rows.Count
   ' Once GetFillParameters has built the parameter array, only the row whose key is the first
   ' parameter's value is loaded. That path goes through the overload that throws when the row is
   ' missing.
   If Not fillDataParameters Is Nothing Then
     Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
   Else
     Try
       ' Otherwise the whole table is loaded: startRow 0 with maxRows -1 means no offset and no
       ' row limit.
       InitializeMembers()
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       iPickingListSet = dataSet
       LoadChildIpickinglist(0, -1)
       ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat them as
       ' new inserts.
       dataSet.AcceptChanges()
     Finally
       Cleanup()
     End Try
   End If
   Return dataSet.iPickingList.Rows.Count - rowsBefore
 End Function


 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''          calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 ''' <param name="pickingListID">DataAdapter's input parameter.</param>
 ''' <returns>Returns True when the record was found.</returns>   
 Public Overridable Function FillByPickingListID(ByVal dataSet As iPickingListDataSet, ByVal pickingListID As Long) As Boolean Implements IiPickingListDataAdapter.FillByPickingListID

   ' The key goes into a detached new row that is never added to the table; ScanByPickingListID
   ' reads its query parameter from this buffer row.
   InitializeMembers()

   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
   rowiPickingList.PickingListID = pickingListID
   Try

     LoadByPickingListID(0, -1)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try


   ' LoadDataIpickinglist leaves RcdFound80 at 1 when at least one row was added and at 0
   ' otherwise, which gives the found flag returned here.
   If RcdFound80 = 0 Then
     Return False
   Else
     Return True
   End If


 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''     calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 ''' <param name="pickingSlipID">DataAdapter's input parameter.</param>
 ''' <returns>Always returns 0.</returns>
 ''' <remarks>This method calls the scan method LoadByPickingSlipID.</remarks>
 Public Overridable Overloads Function FillByPickingSlipID(ByVal dataSet As iPickingListDataSet, ByVal pickingSlipID As Long) As Integer Implements IiPickingListDataAdapter.FillByPickingSlipID

   ' Loads every row of one picking slip into the caller's set. The return value does not report
   ' how many rows were added.
   InitializeMembers()
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
   rowiPickingList.PickingSlipID = pickingSlipID
   Try


     LoadByPickingSlipID(0, -1)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try

   Return 0

 End Function

 ''' <summary>
 ''' Fills the DataSet with values that were extracted by
 ''' calling a SELECT statement.
 ''' </summary>
 ''' <param name="dataSet">The DataSet object</param>
 ''' <param name="pickingSlipID">DataAdapter's input parameter.</param>
 ''' <param name="startRow">Starting position.</param>
 ''' <param name="maxRows">Maximum number of rows.</param>
 ''' <returns>Always returns 0.</returns>
 Public Overridable Overloads Function FillPageByPickingSlipID(ByVal dataSet As iPickingListDataSet, ByVal pickingSlipID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPickingListDataAdapter.FillPageByPickingSlipID

   ' Paging works as in FillPageByItemID, filtered on PickingSlipID. For example, startRow 20 with
   ' maxRows 10 loads matches 21 to 30 in PickingListID order.
   InitializeMembers()
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
   rowiPickingList.PickingSlipID = pickingSlipID
   Try


     LoadByPickingSlipID(startRow, maxRows)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try

   Return 0

 End Function

 ''' <summary>
 ''' Calculates the number of records that would be returned by
 ''' GetByPickingSlipID
 ''' </summary>
 ''' <param name="pickingSlipID">The Foreign Key parameter</param>
 ''' <returns>The number of rows in this scan</returns>
 Public Overridable Overloads Function GetRecordCountByPickingSlipID(ByVal pickingSlipID As Long) As Integer Implements IiPickingListDataAdapter.GetRecordCountByPickingSlipID
   ' The count runs on its own DataStore, and Finally disposes it even when the query throws.
   Try
     InitializeMembers()
     Return GetInternalRecordCountByPickingSlipID(pickingSlipID)
   Finally
     Cleanup()
   End Try
 End Function
 Private Function GetInternalRecordCountByPickingSlipID(ByVal pickingSlipID As Long) As Integer
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
   ' NOLOCK reads without waiting on other sessions' locks, so the count can include rows from
   ' uncommitted transactions.
   cmiPickingListSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingList] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)
   ' Parameters are added only when the returned command has none. A command that already carries
   ' @PickingSlipID is reused as is, and SetParameter(0, ...) fills it by position.
   If cmiPickingListSelect1.IDbCommand.Parameters.Count = 0 Then
     cmiPickingListSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
   End If
   cmiPickingListSelect1.SetParameter(0, pickingSlipID)
   iPickingListSelect1 = cmiPickingListSelect1.FetchData()

   ' COUNT(*) is guarded against DBNull and mapped to 0, then read as a 32-bit integer.
   If iPickingListSelect1.IsDBNull(0) Then
     recordCount = 0
   Else
     recordCount = iPickingListSelect1.GetInt32(0)
   End If

   iPickingListSelect1.Close()
   Return recordCount
 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''     calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 ''' <param name="itemID">DataAdapter's input parameter.</param>
 ''' <returns>Always returns 0.</returns>
 ''' <remarks>This method calls the scan method LoadByItemID.</remarks>
 Public Overridable Overloads Function FillByItemID(ByVal dataSet As iPickingListDataSet, ByVal itemID As Long) As Integer Implements IiPickingListDataAdapter.FillByItemID

   ' The ItemID goes into a detached buffer row that ScanByItemID reads as its query parameter.
   ' The return value is 0 whatever was loaded.
   InitializeMembers()
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
   rowiPickingList.ItemID = itemID
   Try


     LoadByItemID(0, -1)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try

   Return 0

 End Function

 ''' <summary>
 ''' Fills the DataSet with values that were extracted by
 ''' calling a SELECT statement.
 ''' </summary>
 ''' <param name="dataSet">The DataSet object</param>
 ''' <param name="itemID">DataAdapter's input parameter.</param>
 ''' <param name="startRow">Starting position.</param>
 ''' <param name="maxRows">Maximum number of rows.</param>
 ''' <returns>Always returns 0.</returns>
 Public Overridable Overloads Function FillPageByItemID(ByVal dataSet As iPickingListDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPickingListDataAdapter.FillPageByItemID

   ' For example, startRow 0 with maxRows 10 becomes a SELECT TOP 10, and startRow 30 with maxRows
   ' 10 selects row numbers 31 to 40.
   InitializeMembers()
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
   rowiPickingList.ItemID = itemID
   Try


     LoadByItemID(startRow, maxRows)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try

   Return 0

 End Function

 ''' <summary>
 ''' Calculates the number of records that would be returned by
 ''' GetByItemID
 ''' </summary>
 ''' <param name="itemID">The Foreign Key parameter</param>
 ''' <returns>The number of rows in this scan</returns>
 Public Overridable Overloads Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiPickingListDataAdapter.GetRecordCountByItemID
   Try
     InitializeMembers()
     Return GetInternalRecordCountByItemID(itemID)
   Finally
     Cleanup()
   End Try
 End Function
 Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
   ' Same shape as the picking-slip count, filtered on ItemID and using its own command and reader
   ' field pair.
   cmiPickingListSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingList] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
   If cmiPickingListSelect2.IDbCommand.Parameters.Count = 0 Then
     cmiPickingListSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
   End If
   cmiPickingListSelect2.SetParameter(0, itemID)
   iPickingListSelect2 = cmiPickingListSelect2.FetchData()

   If iPickingListSelect2.IsDBNull(0) Then
     recordCount = 0
   Else
     recordCount = iPickingListSelect2.GetInt32(0)
   End If

   iPickingListSelect2.Close()
   Return recordCount
 End Function

 ''' <summary>
 ''' <para>Fills the DataSet with values that were extracted by
 '''             calling a SELECT statement.</para>
 ''' </summary>
 ''' <param name="dataSet">The DataSet</param>
 Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiPickingListDataAdapter.Fill
   ' A typed set goes straight to Fill(iPickingListDataSet). Any other DataSet gets a temporary
   ' typed set that is filled and then merged in, and the value returned is that temporary set's
   ' row count, not the number of rows Merge changed.
   iPickingListSet = TryCast(dataSet, iPickingListDataSet)

   If Not iPickingListSet Is Nothing Then
     Return Fill(iPickingListSet)
   Else
     iPickingListSet = New iPickingListDataSet()
     Fill(iPickingListSet)
     dataSet.Merge(iPickingListSet)
     Return iPickingListSet.iPickingList.Rows.Count
   End If
 End Function

 ''' <summary>
 ''' Fills the DataSet with values that were extracted by
 ''' calling a SELECT statement.
 ''' </summary>
 ''' <param name="dataSet">The DataSet object</param>
 Public Overridable Overloads Function FillPage(ByVal dataSet As iPickingListDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPickingListDataAdapter.FillPage

   ' Pages through the whole table without a filter, using the same startRow and maxRows rules as
   ' ScanStartIpickinglist.
   InitializeMembers()
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   iPickingListSet = dataSet
   Try

     LoadChildIpickinglist(startRow, maxRows)
     dataSet.AcceptChanges()
   Finally
     Cleanup()
   End Try

   ' Always returns 0, whatever was loaded.
   Return 0

 End Function

 ''' <summary>
 ''' Counts every row of the table on a DataStore of its own, disposed in Finally.
 ''' </summary>
 Public Overridable Overloads Function GetRecordCount() As Integer Implements IiPickingListDataAdapter.GetRecordCount
   Try
     InitializeMembers()
     Return GetInternalRecordCount()
   Finally
     Cleanup()
   End Try
 End Function

 Private Function GetInternalRecordCount() As Integer
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
   cmiPickingListSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingList] WITH (NOLOCK) ", False)
   iPickingListSelect3 = cmiPickingListSelect3.FetchData()

   If iPickingListSelect3.IsDBNull(0) Then
     recordCount = 0
   Else
     recordCount = iPickingListSelect3.GetInt32(0)
   End If

   iPickingListSelect3.Close()
   Return recordCount
 End Function

 ''' <summary>
 ''' Returns the IDataParameters used in the SELECT statement
 ''' </summary>
 ''' <returns>The IDataParameters that were used in the SELECT</returns>
 Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
   ' On the first call, builds a single Int64 parameter named PickingListID through the SqlClient
   ' provider factory. Later calls return the same array, so a value set on it reaches
   ' Fill(dataSet).
   If fillDataParameters Is Nothing Then
     Dim factory As System.Data.Common.DbProviderFactory = _
      System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
     Dim parameter0 As System.Data.Common.DbParameter = factory.CreateParameter()
     parameter0.ParameterName = "PickingListID"
     parameter0.DbType = System.Data.DbType.Int64
     fillDataParameters = New System.Data.Common.DbParameter() {parameter0}

   End If
   Return fillDataParameters
 End Function


 ''' <summary>
 ''' <para>Saves any changes that were made to the given DataSet.</para>
 ''' </summary>
 ''' <example>
 ''' The user has made changes to a DataSet and now needs to save them to
 ''' the database
 ''' <code>
 ''' adapter.Update([DataSet]);
 ''' </code>
 ''' </example>
 ''' <param name="dataSet">The DataSet with the changes to be saved</param>   
 Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiPickingListDataAdapter.Update
   ' CType throws InvalidCastException for a DataSet of another type. A Nothing argument passes
   ' through as Nothing and reaches the ArgumentException branch below.
   Dim typedSet As iPickingListDataSet = CType(dataSet, iPickingListDataSet)
   InitializeMembers()
   iPickingListSet = typedSet
   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

   If Not iPickingListSet Is Nothing Then
     Try
       ' One database transaction covers every row, so a failure on any row rolls back the writes
       ' already made for earlier rows.
       connDefault.BeginTransaction()
       Dim row As iPickingListDataSet.iPickingListRow
       For Each row In iPickingListSet.iPickingList
         rowiPickingList = row

         ' Rows that the helper reports as unchanged are skipped without any database call.
         If Helpers.IsRowChanged(rowiPickingList) Then

           ' Must run before the branch: it sets Gx_mode, captures the original column values for
           ' the concurrency check, and sets _Gxremove for deleted rows.
           ReadRowIpickinglist()
           If rowiPickingList.RowState = DataRowState.Added Then
             InsertIpickinglist()
           Else
             If _Gxremove Then
               Delete()
             Else
               UpdateIpickinglist()
             End If
           End If

         End If

       Next
       ' Commit comes before AcceptChanges, so if the commit throws, the data set still holds its
       ' pending changes.
       connDefault.Commit()
       dataSet.AcceptChanges()

     Catch e As Exception
       ' Rolls back the writes for every row and rethrows; Finally still disposes the store.
       connDefault.Rollback()
       Throw e
     Finally
       Cleanup()
     End Try
   Else
     ' The store was already created above, so it is disposed here before the argument exception
     ' is thrown.
     Cleanup()
     Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
   End If
   Return 0

 End Function

#End Region


 '''<summary>
 '''  Adds the loaded row to the data set
 '''</summary>        
 Private Sub LoadRowIpickinglist()
   AddRowIpickinglist()
 End Sub

 '''<summary>
 '''  Reads the original ipickinglist values into member variables
 '''  for the concurrency check
 '''</summary>
 Private Sub ReadRowIpickinglist()
   ' Maps the row state to a statement type; Delete later overrides it explicitly.
   Gx_mode = Utils.Mode.FromRowState(rowiPickingList.RowState)
   ' Modified and deleted rows are compared against their Original version, which holds the values
   ' as loaded. Added rows have no Original version, so their current values are stored, and the
   ' check is skipped for inserts anyway.
   If Not rowiPickingList.RowState = DataRowState.Added Then
     m__PickingListQtyOriginal = rowiPickingList("PickingListQty", DataRowVersion.Original)
     m__PickingListNoteOriginal = rowiPickingList("PickingListNote", DataRowVersion.Original)
     m__PickingSlipIDOriginal = rowiPickingList("PickingSlipID", DataRowVersion.Original)
     m__ItemIDOriginal = rowiPickingList("ItemID", DataRowVersion.Original)
   Else
     m__PickingListQtyOriginal = rowiPickingList("PickingListQty")
     m__PickingListNoteOriginal = rowiPickingList("PickingListNote")
     m__PickingSlipIDOriginal = rowiPickingList("PickingSlipID")
     m__ItemIDOriginal = rowiPickingList("ItemID")
   End If
   ' ADO.NET throws when reading a deleted row's current values, so the buffer is replaced by a
   ' clone that carries the original values. The DELETE key parameter is then read from that
   ' clone.
   _Gxremove = rowiPickingList.RowState = DataRowState.Deleted
   If _Gxremove Then
     rowiPickingList = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowiPickingList), iPickingListDataSet.iPickingListRow)
   End If

 End Sub

 '''<summary>
 '''  Checks for Foreign Key Errors on the Ipickinglist table
 '''</summary>
 Private Sub CheckIntegrityErrorsIpickinglist()
   ' Called only after a write reports a foreign-key error. It looks up each parent row in turn so
   ' that the exception names the missing one.
   Dim cmdTemp As Deklarit.Data.ReadWriteCommand
   cmdTemp = connDefault.GetCommand("SELECT [PickingSlipID] FROM [iPickingSlip] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)
   If cmdTemp.IDbCommand.Parameters.Count = 0 Then
     cmdTemp.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
   End If
   cmdTemp.SetParameter(0, rowiPickingList("PickingSlipID"))
   Dim readerPickingSlip As IDataReader = cmdTemp.FetchData()
   ' The picking slip is checked first, so when both parents are missing, the picking-slip
   ' exception is the one thrown.
   If Not cmdTemp.HasMoreRows Then
     readerPickingSlip.Close()
     Throw New iPickingSlipForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPickingSlip")))
   End If
   readerPickingSlip.Close()
   cmdTemp = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
   If cmdTemp.IDbCommand.Parameters.Count = 0 Then
     cmdTemp.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
   End If
   cmdTemp.SetParameter(0, rowiPickingList("ItemID"))
   Dim readerItem As IDataReader = cmdTemp.FetchData()
   If Not cmdTemp.HasMoreRows Then
     readerItem.Close()
     Throw New iItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
   End If
   ' When both parent rows exist, the general ForeignKeyNotFoundException is thrown, so every path
   ' through this method ends in an exception.
   readerItem.Close()

   ' No Foreign Key Found
   Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
 End Sub

 '''<summary>
 '''  Finds and reads one record of Ipickinglist table</summary>
 Private Sub GetByPrimaryKey()
   ' Reads one row by the buffer's PickingListID into the buffer, and sets RcdFound80 to 1 or 0
   ' depending on whether it was found.
   Dim cmdBuffer As Deklarit.Data.ReadWriteCommand
   Dim dataReader As IDataReader
   cmdBuffer = connDefault.GetCommand("SELECT [PickingListID], [PickingListQty], [PickingListNote], [PickingSlipID], [ItemID] FROM [iPickingList] WITH (NOLOCK) WHERE [PickingListID] = @PickingListID ", False)
   If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
     cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", DbType.Int64))
   End If
   cmdBuffer.SetParameter(0, rowiPickingList("PickingListID"))
   dataReader = cmdBuffer.FetchData()
   If cmdBuffer.HasMoreRows Then
     RcdFound80 = 1
     rowiPickingList("PickingListID") = dsDefault.Db.GetInt64(dataReader, 0)
     rowiPickingList("PickingListQty") = dsDefault.Db.GetInt32(dataReader, 1)
     rowiPickingList("PickingListNote") = dsDefault.Db.GetString(dataReader, 2)
     rowiPickingList("PickingSlipID") = dsDefault.Db.GetInt64(dataReader, 3)
     rowiPickingList("ItemID") = dsDefault.Db.GetInt64(dataReader, 4)
     sMode80 = Gx_mode
     Gx_mode = StatementType.Select
     Gx_mode = sMode80
   Else
     RcdFound80 = 0
   End If
   dataReader.Close()
 End Sub


 '''<summary>
 '''  Check for concurrency errors on this table
 '''  <remarks>This validates that the record is not locked and is unchanged
 '''  since it was retrieved.</remarks>   
 '''</summary>
 Private Sub CheckOptimisticConcurrencyIpickinglist()
   ' Skipped for inserts. For updates and deletes it re-reads the stored row and compares it with
   ' the values captured by ReadRowIpickinglist.
   Dim cmdBuffer As Deklarit.Data.ReadWriteCommand
   Dim dataReader As IDataReader
   ' Check for locked
   If Not Gx_mode = StatementType.Insert Then
     ' UPDLOCK holds an update lock on the row inside the current transaction, so no other writer
     ' can change it between this check and the write that follows.
     cmdBuffer = connDefault.GetCommand("SELECT [PickingListID], [PickingListQty], [PickingListNote], [PickingSlipID], [ItemID] FROM [iPickingList] WITH (UPDLOCK) WHERE [PickingListID] = @PickingListID ", False)
     If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
       cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", DbType.Int64))
     End If
     cmdBuffer.SetParameter(0, rowiPickingList("PickingListID"))
     dataReader = cmdBuffer.FetchData()
     ' When the command reports the row as locked, the data-locked exception is thrown before any
     ' column is compared.
     If cmdBuffer.Locked Then
       dataReader.Close()
       Throw New iPickingListDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPickingList")))
     End If
     ' The row must still exist and each non-key column must equal its captured value. For
     ' example, a quantity loaded as 5 that is now 7 in the database throws the data-changed
     ' exception. The note is compared through a string helper instead of Equals.
     If Not cmdBuffer.HasMoreRows OrElse ( _
       Not m__PickingListQtyOriginal.Equals(dsDefault.Db.GetInt32(dataReader, 1)) OrElse _
       Not Utils.StringUtil.ObjectStringEquals(m__PickingListNoteOriginal, dsDefault.Db.GetString(dataReader, 2)) OrElse _
       Not m__PickingSlipIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 3)) OrElse _
       Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 4))) Then
       dataReader.Close()
       Throw New iPickingListDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPickingList")))
     End If
     dataReader.Close()
   End If
 End Sub

 '''<summary>
 '''  insert in Ipickinglist table</summary>
 Private Sub InsertIpickinglist()
   ' Gx_mode is Insert for added rows, so this check returns without a query.
   CheckOptimisticConcurrencyIpickinglist()
   ' Raises iPickingListUpdating before any parameter is bound, so changes a handler makes to the
   ' buffer row are what gets written.
   AfterConfirmIpickinglist()
   Dim cmdInsert As Deklarit.Data.ReadWriteCommand
   ' The batch inserts the row and returns the new identity in the same reader. PickingListID is
   ' not in the column list because the database assigns it.
   cmdInsert = connDefault.GetCommand("INSERT INTO [iPickingList] ([PickingListQty], [PickingListNote], [PickingSlipID], [ItemID]) VALUES (@PickingListQty, @PickingListNote, @PickingSlipID, @ItemID); SELECT SCOPE_IDENTITY()", False)
   If cmdInsert.IDbCommand.Parameters.Count = 0 Then
     cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListQty", DbType.Int32))
     cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListNote", DbType.String, 500))
     cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
     cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
   End If
   ' Adds ForeignKey and DupKey to the mask; after the fetch, the ForeignKeyError and DupKey flags
   ' decide which path is taken.
   cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
   cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
   cmdInsert.SetParameter(0, rowiPickingList("PickingListQty"))
   cmdInsert.SetParameter(1, rowiPickingList("PickingListNote"))
   cmdInsert.SetParameter(2, rowiPickingList("PickingSlipID"))
   cmdInsert.SetParameter(3, rowiPickingList("ItemID"))
   Dim data As IDataReader = cmdInsert.FetchData()
   If Not (cmdInsert.ForeignKeyError OrElse cmdInsert.DupKey) Then
     ' SCOPE_IDENTITY returns a numeric value, so it is read as Decimal and converted. The
     ' generated key is written back into the row; for example, an identity of 42 becomes the
     ' row's PickingListID.
     rowiPickingList.PickingListID = Convert.ToInt64(data.GetDecimal(0))
   End If
   data.Close()

   ' A foreign-key failure always ends in one of the exceptions thrown by
   ' CheckIntegrityErrorsIpickinglist.
   If cmdInsert.ForeignKeyError Then
     CheckIntegrityErrorsIpickinglist()
   End If
   If cmdInsert.DupKey Then
     Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iPickingList")))
   End If
   ' Raised after the write, with the row already carrying its generated key.
   OniPickingListUpdated(New iPickingListEventArgs(rowiPickingList, StatementType.Insert))
   EndLevelIpickinglist()

 End Sub

 '''<summary>
 '''  update in Ipickinglist table</summary>
 Private Sub UpdateIpickinglist()
   CheckOptimisticConcurrencyIpickinglist()
   AfterConfirmIpickinglist()
   Dim cmdUpdate As Deklarit.Data.ReadWriteCommand
   ' The WHERE clause uses only the key; stale data has already been rejected by the concurrency
   ' check, which runs under UPDLOCK.
   cmdUpdate = connDefault.GetCommand("UPDATE [iPickingList] SET [PickingListQty]=@PickingListQty, [PickingListNote]=@PickingListNote, [PickingSlipID]=@PickingSlipID, [ItemID]=@ItemID  WHERE [PickingListID] = @PickingListID", False)
   If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
     cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListQty", DbType.Int32))
     cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListNote", DbType.String, 500))
     cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
     cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
     cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", DbType.Int64))
   End If
   cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
   cmdUpdate.SetParameter(0, rowiPickingList("PickingListQty"))
   cmdUpdate.SetParameter(1, rowiPickingList("PickingListNote"))
   cmdUpdate.SetParameter(2, rowiPickingList("PickingSlipID"))
   cmdUpdate.SetParameter(3, rowiPickingList("ItemID"))
   ' The key is bound last, matching the position of @PickingListID in the parameter list built
   ' above.
   cmdUpdate.SetParameter(4, rowiPickingList("PickingListID"))
   cmdUpdate.ExecuteStmt()
   If cmdUpdate.ForeignKeyError Then
     CheckIntegrityErrorsIpickinglist()
   End If

   OniPickingListUpdated(New iPickingListEventArgs(rowiPickingList, StatementType.Update))
   EndLevelIpickinglist()
 End Sub

 '''<summary>
 '''  delete in Ipickinglist table</summary>
 Private Sub Delete()
   ' Gx_mode is set to Delete first, so the concurrency check runs and the Updating event reports
   ' Delete.
   Gx_mode = StatementType.Delete
   CheckOptimisticConcurrencyIpickinglist()
   AfterConfirmIpickinglist()
   Dim cmdDelete As Deklarit.Data.ReadWriteCommand
   cmdDelete = connDefault.GetCommand("DELETE FROM [iPickingList]  WHERE [PickingListID] = @PickingListID", False)
   If cmdDelete.IDbCommand.Parameters.Count = 0 Then
     cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", DbType.Int64))
   End If
   cmdDelete.ErrorMask = cmdDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
   cmdDelete.SetParameter(0, rowiPickingList("PickingListID"))
   cmdDelete.ExecuteStmt()
   OniPickingListUpdated(New iPickingListEventArgs(rowiPickingList, StatementType.Delete))
   ' Updated is raised before Delete() is called on the buffer row, which is the clone made by
   ' ReadRowIpickinglist rather than the row in the caller's table.
   rowiPickingList.Delete()
   sMode80 = Gx_mode
   Gx_mode = StatementType.Delete
   EndLevelIpickinglist()
   Gx_mode = sMode80
 End Sub

 '''<summary>
 '''  EndLevel Method for Ipickinglist table</summary>
 Private Sub EndLevelIpickinglist()
   ' Clears IsModified after each row has been written.
   IsModified = 0
 End Sub

 '''<summary>
 '''  Scan through a series of records by PickingListID</summary>
 Private Sub ScanByPickingListID(ByVal startRow As Integer, ByVal maxRows As Integer)
   ' With a negative maxRows, the query has no limit and startRow is not used.
   m_WhereString = " WHERE TM1.[PickingListID] = @PickingListID"
   If maxRows >= 0 Then
     If startRow = 0 Then
       ' The first page needs no numbering; for example, maxRows 1 gives SELECT TOP 1 in key
       ' order.
       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " _
         & m_SelectString80 & "  FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID]"
     Else
       ' ROW_NUMBER numbers the matches from 1 in key order, so startRow 20 with maxRows 10 keeps
       ' rows 21 to 30.
       scmdbuf = " SELECT * FROM (" _
         & " SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER " _
         & " ( " _
         & " ORDER BY TM1.[PickingListID] " _
         & ") AS DK_PAGENUM " _
         & "  FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
     End If
   Else
     scmdbuf = "SELECT " & m_SelectString80 & " FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
       & " ORDER BY TM1.[PickingListID] "
   End If
   cmiPickingListSelect6 = connDefault.GetCommand(scmdbuf, False)
   If cmiPickingListSelect6.IDbCommand.Parameters.Count = 0 Then
     cmiPickingListSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingListID", DbType.Int64))
   End If
   cmiPickingListSelect6.SetParameter(0, rowiPickingList("PickingListID"))
   iPickingListSelect6 = cmiPickingListSelect6.FetchData()
   ' Cleared so that ScanLoadIpickinglist sets it to 1 only when the reader holds a row.
   RcdFound80 = 0
   ScanLoadIpickinglist()
   LoadDataIpickinglist(maxRows)

 End Sub

 '''<summary>
 '''  Scan through a series of records by ItemID</summary>
 Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
   ' Unlike the key and whole-table scans, a negative maxRows combined with a nonzero startRow
   ' still skips rows here.
   m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
   If maxRows >= 0 Then
     If startRow = 0 Then
       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " _
         & m_SelectString80 & "  FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID]"
     Else
       scmdbuf = " SELECT * FROM (" _
         & " SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER " _
         & " ( " _
         & " ORDER BY TM1.[PickingListID] " _
         & ") AS DK_PAGENUM " _
         & "  FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
     End If
   Else
     If startRow = 0 Then
       scmdbuf = "SELECT " & m_SelectString80 & " FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID] "
     Else
       ' With no limit but an offset, every match after the offset is returned; for example,
       ' startRow 5 gives DK_PAGENUM > 5, the sixth match onward.
       scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PickingListID] ) AS DK_PAGENUM   FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM > " & startRow.ToString & " ORDER BY DK_PAGENUM"
     End If
   End If
   cmiPickingListSelect6 = connDefault.GetCommand(scmdbuf, False)
   If cmiPickingListSelect6.IDbCommand.Parameters.Count = 0 Then
     cmiPickingListSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
   End If
   cmiPickingListSelect6.SetParameter(0, rowiPickingList("ItemID"))
   iPickingListSelect6 = cmiPickingListSelect6.FetchData()
   RcdFound80 = 0
   ScanLoadIpickinglist()
   LoadDataIpickinglist(maxRows)

 End Sub

 '''<summary>
 '''  Scan through a series of records by PickingSlipID</summary>
 Private Sub ScanByPickingSlipID(ByVal startRow As Integer, ByVal maxRows As Integer)
   ' Same query templates as ScanByItemID, filtered on PickingSlipID, which is read from the
   ' buffer row.
   m_WhereString = " WHERE TM1.[PickingSlipID] = @PickingSlipID"
   If maxRows >= 0 Then
     If startRow = 0 Then
       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " _
         & m_SelectString80 & "  FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID]"
     Else
       scmdbuf = " SELECT * FROM (" _
         & " SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER " _
         & " ( " _
         & " ORDER BY TM1.[PickingListID] " _
         & ") AS DK_PAGENUM " _
         & "  FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
     End If
   Else
     If startRow = 0 Then
       scmdbuf = "SELECT " & m_SelectString80 & " FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID] "
     Else
       scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PickingListID] ) AS DK_PAGENUM   FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM > " & startRow.ToString & " ORDER BY DK_PAGENUM"
     End If
   End If
   cmiPickingListSelect6 = connDefault.GetCommand(scmdbuf, False)
   If cmiPickingListSelect6.IDbCommand.Parameters.Count = 0 Then
     cmiPickingListSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
   End If
   cmiPickingListSelect6.SetParameter(0, rowiPickingList("PickingSlipID"))
   iPickingListSelect6 = cmiPickingListSelect6.FetchData()
   RcdFound80 = 0
   ScanLoadIpickinglist()
   LoadDataIpickinglist(maxRows)

 End Sub

 '''<summary>
 '''  Scan through a series of records</summary>
 Private Sub ScanStartIpickinglist(ByVal startRow As Integer, ByVal maxRows As Integer)
   ' The empty filter lets the shared templates read the whole table, so no parameter is added to
   ' the command.
   m_WhereString = ""
   If maxRows >= 0 Then
     If startRow = 0 Then
       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " _
         & m_SelectString80 & "  FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
         & " ORDER BY TM1.[PickingListID]"
     Else
       scmdbuf = " SELECT * FROM (" _
         & " SELECT  " & m_SelectString80 & ", ROW_NUMBER() OVER " _
         & " ( " _
         & " ORDER BY TM1.[PickingListID] " _
         & ") AS DK_PAGENUM " _
         & "  FROM [iPickingList] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
     End If
   Else
     scmdbuf = "SELECT " & m_SelectString80 & " FROM [iPickingList] TM1 WITH (NOLOCK)" & m_WhereString _
       & " ORDER BY TM1.[PickingListID] "
   End If
   cmiPickingListSelect6 = connDefault.GetCommand(scmdbuf, False)
   iPickingListSelect6 = cmiPickingListSelect6.FetchData()
   RcdFound80 = 0
   ScanLoadIpickinglist()
   LoadDataIpickinglist(maxRows)
 End Sub

 '''<summary>
 '''  Scan next Ipickinglist row</summary>
 Private Sub ScanNextIpickinglist()
   ' Advances the open reader and stores the result in HasMoreRows, which ScanLoadIpickinglist
   ' checks next.
   cmiPickingListSelect6.HasMoreRows = iPickingListSelect6.Read()
   RcdFound80 = 0
   ScanLoadIpickinglist()
 End Sub

 '''<summary>
 '''  Load columns from buffer</summary>
 Private Sub ScanLoadIpickinglist()
   Gx_mode = StatementType.Select
   ' When the reader is exhausted, the buffer is left as it was and RcdFound80 stays 0, which ends
   ' the loop in LoadDataIpickinglist.
   If cmiPickingListSelect6.HasMoreRows Then
     RcdFound80 = 1
     rowiPickingList("PickingListID") = dsDefault.Db.GetInt64(iPickingListSelect6, 0)
     rowiPickingList("PickingListQty") = dsDefault.Db.GetInt32(iPickingListSelect6, 1)
     rowiPickingList("PickingListNote") = dsDefault.Db.GetString(iPickingListSelect6, 2)
     rowiPickingList("PickingSlipID") = dsDefault.Db.GetInt64(iPickingListSelect6, 3)
     rowiPickingList("ItemID") = dsDefault.Db.GetInt64(iPickingListSelect6, 4)

   End If
 End Sub

 Private Sub ScanEndIpickinglist()
   ' Must run after the load loop, because the reader stays open across the ScanNextIpickinglist
   ' calls.
   iPickingListSelect6.Close()
 End Sub

 '''<summary>
 '''  Raises the updating event for the current Ipickinglist row</summary>
 Private Sub AfterConfirmIpickinglist()
   OniPickingListUpdating(New iPickingListEventArgs(rowiPickingList, Gx_mode))
 End Sub

 Private Sub CreateNewRowIpickinglist()
   ' Each record gets a fresh detached row, so every added row is a distinct object.
   rowiPickingList = iPickingListSet.iPickingList.NewiPickingListRow()
 End Sub

 ''' <summary>
 ''' Starts with a fresh buffer, since the whole-table scan needs no key in it.
 ''' </summary>
 Private Sub LoadChildIpickinglist(ByVal startRow As Integer, ByVal maxRows As Integer)
   CreateNewRowIpickinglist()
   ' BeginLoadData suspends notifications, index maintenance and constraints while rows are added,
   ' and EndLoadData turns them back on. EnforceConstraints is then restored to its earlier value.
   Dim prevEnforceConstraints As Boolean = iPickingListSet.EnforceConstraints
   iPickingListSet.iPickingList.BeginLoadData()
   ScanStartIpickinglist(startRow, maxRows)
   iPickingListSet.iPickingList.EndLoadData()
   iPickingListSet.EnforceConstraints = prevEnforceConstraints
 End Sub

 ''' <summary>
 ''' The Scan method has already loaded the first reader row, and the call below reloads that same
 ''' position into the buffer. The loop adds rows until the reader runs out or whileRows reaches
 ''' maxRows. For example, maxRows 3 with five matches adds 3 rows, while maxRows -1 never equals
 ''' whileRows, so every match is added.
 ''' </summary>
 Private Sub LoadDataIpickinglist(ByVal maxRows As Integer)
   Dim whileRows As Integer = 0
   If Not RcdFound80 = 0 Then
     ScanLoadIpickinglist()
     Do While Not (RcdFound80 = 0 OrElse whileRows = maxRows)
       whileRows = whileRows + 1

       LoadRowIpickinglist()

       CreateNewRowIpickinglist()
       ScanNextIpickinglist()
     Loop
   End If
   ' A loop that stops on an exhausted reader leaves RcdFound80 at 0, so it is set back to 1
   ' whenever any row was added.
   If whileRows > 0 Then
     RcdFound80 = 1
   End If
   ScanEndIpickinglist()
   ' Leaves the buffer on the table's last row, which can be a row that was already there when
   ' this call added nothing.
   If iPickingListSet.iPickingList.Count > 0 Then
     rowiPickingList = iPickingListSet.iPickingList(iPickingListSet.iPickingList.Count - 1)
   End If
 End Sub


 ''' <summary>
 ''' Unlike LoadChildIpickinglist, no new buffer row is created here; the caller's buffer must
 ''' already hold the key.
 ''' </summary>
 Private Sub LoadByPickingListID(ByVal startRow As Integer, ByVal maxRows As Integer)

   Dim prevEnforceConstraints As Boolean = iPickingListSet.EnforceConstraints
   iPickingListSet.iPickingList.BeginLoadData()
   ScanByPickingListID(startRow, maxRows)
   iPickingListSet.iPickingList.EndLoadData()
   iPickingListSet.EnforceConstraints = prevEnforceConstraints

   If iPickingListSet.iPickingList.Count > 0 Then
     rowiPickingList = iPickingListSet.iPickingList(iPickingListSet.iPickingList.Count - 1)
   End If
 End Sub

 ''' <summary>
 ''' Expects the caller's buffer row to hold PickingSlipID; the load-data bracketing works as in
 ''' LoadByPickingListID.
 ''' </summary>
 Private Sub LoadByPickingSlipID(ByVal startRow As Integer, ByVal maxRows As Integer)

   Dim prevEnforceConstraints As Boolean = iPickingListSet.EnforceConstraints
   iPickingListSet.iPickingList.BeginLoadData()
   ScanByPickingSlipID(startRow, maxRows)
   iPickingListSet.iPickingList.EndLoadData()
   iPickingListSet.EnforceConstraints = prevEnforceConstraints

   If iPickingListSet.iPickingList.Count > 0 Then
     rowiPickingList = iPickingListSet.iPickingList(iPickingListSet.iPickingList.Count - 1)
   End If
 End Sub

 ''' <summary>
 ''' Expects the caller's buffer row to hold ItemID; the load-data bracketing works as in
 ''' LoadByPickingListID.
 ''' </summary>
 Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

   Dim prevEnforceConstraints As Boolean = iPickingListSet.EnforceConstraints
   iPickingListSet.iPickingList.BeginLoadData()
   ScanByItemID(startRow, maxRows)
   iPickingListSet.iPickingList.EndLoadData()
   iPickingListSet.EnforceConstraints = prevEnforceConstraints

   If iPickingListSet.iPickingList.Count > 0 Then
     rowiPickingList = iPickingListSet.iPickingList(iPickingListSet.iPickingList.Count - 1)
   End If
 End Sub

 ''' <summary>
 ''' Adds a Row to the Data Set
 ''' </summary>
 Private Sub AddRowIpickinglist()
   ' Attaches the filled buffer row to the table.
   iPickingListSet.iPickingList.AddiPickingListRow(rowiPickingList)
 End Sub

#Region "Events"
 ''' <summary>
 ''' <para>This event is raised after the insert, update or delete of the Ipickinglist table</para>
 ''' </summary>
 Public Event iPickingListUpdated As iPickingListUpdateEventHandler
 ''' <summary>
 ''' Raised after each write, by InsertIpickinglist, UpdateIpickinglist and Delete.
 ''' </summary>
 Private Sub OniPickingListUpdated(ByVal e As iPickingListEventArgs)
   RaiseEvent iPickingListUpdated(Me, e)
 End Sub

 ''' <summary>
 ''' <para>This event is raised before the insert, update or delete of the Ipickinglist table</para>
 ''' </summary>
 Public Event iPickingListUpdating As iPickingListUpdateEventHandler
 ''' <summary>
 ''' Raised through AfterConfirmIpickinglist before each write, with the statement type taken from
 ''' Gx_mode.
 ''' </summary>
 Private Sub OniPickingListUpdating(ByVal e As iPickingListEventArgs)
   RaiseEvent iPickingListUpdating(Me, e)
 End Sub

 ''' <summary>
 ''' Handler signature shared by the Updating and Updated events.
 ''' </summary>
 Public Delegate Sub iPickingListUpdateEventHandler(ByVal sender As Object, ByVal e As iPickingListDataAdapter.iPickingListEventArgs)

 ''' <summary>
 ''' Carries the row being written and its statement type. The adapter does not read Row back after
 ''' raising an event, so replacing it affects only later handlers.
 ''' </summary>
 Public Class iPickingListEventArgs
   Inherits System.EventArgs

   Private m_statementType As System.Data.StatementType
   Private m_dataRow As iPickingListDataSet.iPickingListRow
   Public Sub New(ByVal row As iPickingListDataSet.iPickingListRow, ByVal stmtType As System.Data.StatementType)
     m_dataRow = row
     m_statementType = stmtType
   End Sub

   Public ReadOnly Property StatementType() As System.Data.StatementType
     Get
       Return m_statementType
     End Get
   End Property

   Public Property Row() As iPickingListDataSet.iPickingListRow
     Get
       Return m_dataRow
     End Get
     Set(ByVal Value As iPickingListDataSet.iPickingListRow)
       m_dataRow = Value
     End Set
   End Property
 End Class

#End Region
#Region "Exception Classes"
 ''' <summary>
 ''' Thrown by Fill(dataSet, pickingListID) when no row has the key.
 ''' </summary>
 <Serializable()> _
 Public Class iPickingListNotFoundException
   Inherits Deklarit.DataNotFoundException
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
   ''' Protected serialization constructor that, together with the Serializable attribute, lets the
   ''' exception be rebuilt when it is deserialized.
   ''' </summary>
   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

 ''' <summary>
 ''' Thrown when a written row's PickingSlipID has no matching iPickingSlip row.
 ''' </summary>
 <Serializable()> _
 Public Class iPickingSlipForeignKeyNotFoundException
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
   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

 ''' <summary>
 ''' Thrown when a written row's ItemID has no matching iItem row.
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
   Public Sub New(ByVal message As String, ByVal inner As System.Exception)
     MyBase.New(message, inner)
   End Sub
   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

 ''' <summary>
 ''' Thrown after a foreign-key error when both parent rows exist.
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

   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

 ''' <summary>
 ''' Thrown when the concurrency check finds the row locked.
 ''' </summary>
 <Serializable()> _
 Public Class iPickingListDataLockedException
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

   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

 ''' <summary>
 ''' Thrown when the stored row is missing or differs from the values as loaded.
 ''' </summary>
 <Serializable()> _
 Public Class iPickingListDataChangedException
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

   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
     MyBase.New(info, context)
   End Sub
 End Class

#End Region

#Region "Private Members"
 ''' <summary>
 ''' Cleanup used db resources.
 ''' </summary>
 Protected Sub Cleanup()

   ' Disposes the store created by InitializeMembers, from which connDefault was taken.
   dsDefault.Dispose()

 End Sub

 ''' <summary>
 ''' Resets the per-call state. The original-value fields get fresh Object placeholders until
 ''' ReadRowIpickinglist fills them.
 ''' </summary>
 Private Sub Initialize()
   resourceManager = Utils.ResourceManager.Instance
   resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
   RcdFound80 = 0
   scmdbuf = ""
   recordCount = 0
   _Gxremove = False
   m__PickingListQtyOriginal = New Object()
   m__PickingListNoteOriginal = New Object()
   m__PickingSlipIDOriginal = New Object()
   m__ItemIDOriginal = New Object()
   IsModified = 0
   m_WhereString = ""
   ' Reads the transaction from the thread's named slot when none is set or when the current one
   ' came from the slot.
   If Transaction Is Nothing OrElse daTransactionFromSlot Then
     Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
     ' The property setter cleared the flag, so it is set back here; otherwise the next call would
     ' keep this slot value instead of reading the slot again.
     daTransactionFromSlot = True
   End If
 End Sub

#End Region

#Region "Member Variables"

 ''' <summary>
 ''' 1 when the last read produced a row, and 0 otherwise.
 ''' </summary>
 Private RcdFound80 As Short
 Private IsModified As Short
 Private recordCount As Integer
 ''' <summary>
 ''' SELECT text built by the Scan methods before GetCommand.
 ''' </summary>
 Private scmdbuf As String
 Private m_WhereString As String

 Private _Gxremove As Boolean

 Private dsDefault As DataStore
 Private resourceManager, resourceManagerTables As System.Resources.ResourceManager

 Private connDefault As ReadWriteConnection
 ''' <summary>
 ''' Each count or scan query has its own command and reader pair. The pair for Select6 stays open
 ''' across ScanNextIpickinglist calls until ScanEndIpickinglist.
 ''' </summary>
 Private cmiPickingListSelect1 As ReadWriteCommand
 Private iPickingListSelect1 As IDataReader
 Private cmiPickingListSelect2 As ReadWriteCommand
 Private iPickingListSelect2 As IDataReader
 Private cmiPickingListSelect3 As ReadWriteCommand
 Private iPickingListSelect3 As IDataReader
 Private cmiPickingListSelect6 As ReadWriteCommand
 Private iPickingListSelect6 As IDataReader

 ''' <summary>
 ''' Statement type of the current operation, set from the row state, by scans and by Delete.
 ''' </summary>
 Dim Gx_mode As StatementType
 Dim sMode80 As StatementType

 ' Copy of values at loaded row
 Dim m__PickingListQtyOriginal As Object
 Dim m__PickingListNoteOriginal As Object
 Dim m__PickingSlipIDOriginal As Object
 Dim m__ItemIDOriginal As Object

#End Region
End Class
