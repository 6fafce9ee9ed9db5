' Moves rows of the iLocation table between SQL Server and a typed iLocationDataSet, using the
' Deklarit DataStore and ReadWriteCommand layer. Each public fill, count or update path builds a
' fresh DataStore through InitializeMembers, takes a connection bound to the current transaction,
' and disposes the store in Cleanup when it finishes. Reads go through one of three Scan methods,
' which build a paged or unpaged SELECT into scmdbuf. LoadDataIlocation then walks the reader,
' copying each record into the shared working row rowiLocation and adding it to the table. Update
' handles every changed row inside one database transaction, choosing insert, update or delete by
' row state. Each write re-reads the stored row under UPDLOCK to compare it with the original
' values, raises the Updating and Updated events around the statement, and turns key errors into
' the nested exception types.
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.EnterpriseLibrary.Security

Public Class iLocationDataAdapter
   Inherits Object
   Implements IDataAdapter
   Implements IiLocationDataAdapter

   'common member variables
   Private iLocationSet As iLocationDataSet
   ''' <summary>
   ''' Transaction handed to GetReadWriteConnection on every call; it comes from the Transaction
   ''' property or from the named thread data slot read in Initialize.
   ''' </summary>
   Private daCurrentTransaction As IDbTransaction
   ''' <summary>
   ''' True when daCurrentTransaction was taken from the thread slot, so Initialize re-reads the
   ''' slot on the next call; assigning Transaction from outside sets it to False and keeps the
   ''' caller's transaction.
   ''' </summary>
   Private daTransactionFromSlot As Boolean
   ''' <summary>
   ''' Recreated by every InitializeMembers and disposed by Cleanup, so it lives only for the length
   ''' of one public call.
   ''' </summary>
   Private dsDefault As DataStore
   ''' <summary>
   ''' Supplies message templates such as "inex", "lock", "waschg", "del", "refinterror" and
   ''' "nulldset"; resourceManagerTables supplies table display names from this assembly's "Tables"
   ''' resource.
   ''' </summary>
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager
   ''' <summary>
   ''' Connection obtained from dsDefault for the current call; all commands, BeginTransaction,
   ''' Commit and Rollback go through it.
   ''' </summary>
   Private connDefault As ReadWriteConnection

   'level member variables
   Private rowiLocation As iLocationDataSet.iLocationRow
   ''' <summary>
   ''' Stays Nothing until GetFillParameters creates it; once it exists, Fill(iLocationDataSet)
   ''' reads its first value as a LocationID and loads that single row instead of the whole table.
   ''' </summary>
   Private fillDataParameters() As DbParameter
   ''' <summary>
   ''' Commands with their readers: Select1 counts rows by site and Select2 counts all rows.
   ''' </summary>
   Private cmiLocationSelect1 As ReadWriteCommand, iLocationSelect1 As IDataReader
   Private cmiLocationSelect2 As ReadWriteCommand, iLocationSelect2 As IDataReader
   ''' <summary>
   ''' Shared by every scan; ScanNextIlocation and ScanEndIlocation work on whichever command and
   ''' reader the last Scan method stored here.
   ''' </summary>
   Private cmiLocationSelect5 As ReadWriteCommand, iLocationSelect5 As IDataReader

   'property member variables
   Private ReadOnly m_SelectString117 As String = "TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]"
   ''' <summary>
   ''' Gx_mode is the statement kind of the current row, passed to the Updating event and tested by
   ''' the concurrency check; sMode117 holds it while it is briefly overwritten.
   ''' </summary>
   Private Gx_mode As StatementType, sMode117 As StatementType
   ''' <summary>
   ''' RcdFound117 is 1 after a read that found a record and 0 otherwise; FillByLocationID turns it
   ''' into its Boolean result.
   ''' </summary>
   Private RcdFound117 As Short, IsModified As Short, recordCount As Integer
   Private scmdbuf As String, m_WhereString As String
   Private _Gxremove As Boolean
   ''' <summary>
   ''' Original LocationName and SiteID of the row being written, compared against the database copy
   ''' by CheckOptimisticConcurrencyIlocation.
   ''' </summary>
   Private m__LocationNameOriginal, m__SiteIDOriginal As Object

   ''' <summary>
   ''' Replaces iLocationSet with an empty dataset, which callers then overwrite with their own. It
   ''' runs Initialize first so the transaction is resolved, then builds a SQL Server 2005 DataStore
   ''' on the configured connection string.
   ''' </summary>
   Private Sub InitializeMembers()
      iLocationSet = New iLocationDataSet()
      Initialize()
      dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

   End Sub 'InitializeMembers

   ''' <summary>
   ''' Initialize also assigns through this setter when it reads the thread slot, then immediately
   ''' sets daTransactionFromSlot back to True.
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


   '********** IDataAdapter Interface 
   Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
      Get
         ' Always reports Passthrough; the setter discards any assigned value.
         Return MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As MissingMappingAction)
      End Set
   End Property

   ''' <summary>
   ''' Always reports Ignore; assignments are discarded.
   ''' </summary>
   Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
      Get
         Return MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As MissingSchemaAction)
      End Set
   End Property

   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
      Get
         ' A new empty collection is built on every read, so mappings a caller adds to it are not
         ' kept.
         Dim mappingCollection As New DataTableMappingCollection()

         Return mappingCollection
      End Get
   End Property
   ''' <summary>
   ''' Runs no query: it copies the tables already in the dataset into an array and ignores
   ''' schemaType.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

      ' The bound is Count - 1, so a dataset with 2 tables gives an array of 2 elements and one
      ' with 0 tables gives an empty array.
      Dim dtReturn2(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(dtReturn2, 0)
      Return dtReturn2

   End Function 'FillSchema


   '********** Level  
   Public Overridable Overloads Function Fill(ByVal dataSet As iLocationDataSet, ByVal dataRecord As IDataRecord) As Integer

      ' Takes the key from the record's LocationID column; CLng throws if the column holds DBNull.
      Return Fill(dataSet, CLng(dataRecord.Item("LocationID")))

   End Function 'Fill

   Public Overridable Overloads Function Fill(ByVal dataSet As iLocationDataSet, ByVal dataRecord As DataRow) As Integer

      Return Fill(dataSet, CLng(dataRecord.Item("LocationID")))

   End Function 'Fill

   ''' <summary>
   ''' Returns the number of rows added to the table, for example 4 before and 5 after gives 1. It
   ''' throws iLocationNotFoundException when no row has that key.
   ''' </summary>
   Public Overridable Overloads Function Fill(ByVal dataSet As iLocationDataSet, ByVal locationID As Long) As Integer Implements IiLocationDataAdapter.Fill

      Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
      If Not FillByLocationID(dataSet, locationID) Then
         ' The "inex" template is filled with the localized table name using the invariant
         ' culture.
         Throw New iLocationNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iLocation")))
      End If
      Return dataSet.iLocation.Rows.Count - rowsBefore

   End Function 'Fill

   Public Overridable Overloads Function Fill(ByVal dataSet As iLocationDataSet) As Integer Implements IiLocationDataAdapter.Fill

      Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
      ' When fill parameters were requested, the first one's Value is parsed as a LocationID. That
      ' Value must be set to an integer text, or ToString or Long.Parse throws.
      If Not fillDataParameters Is Nothing Then

         Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
      Else

         Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' The caller's dataset replaces the empty one InitializeMembers created, so rows land
            ' in the caller's table.
            iLocationSet = dataSet

            ' startRow 0 with maxRows -1 selects the unpaged query, which reads every row ordered
            ' by LocationID.
            LoadChildIlocation(0, -1)
            ' AcceptChanges marks the loaded rows Unchanged so they are not reported as Added; it
            ' applies to the whole dataset, so any edits the caller still had pending are accepted
            ' as well.
            dataSet.AcceptChanges()
         Finally
            Me.Cleanup()
         End Try
      End If

      Return dataSet.iLocation.Rows.Count - rowsBefore

   End Function 'Fill

   ''' <summary>
   ''' Returns True only if at least one row with the key was loaded. The connection is opened
   ''' before the Try, so Cleanup only runs for failures that happen after that point.
   ''' </summary>
   Public Overridable Function FillByLocationID(ByVal dataSet As iLocationDataSet, ByVal locationID As Long) As Boolean Implements IiLocationDataAdapter.FillByLocationID

      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      iLocationSet = dataSet

      ' This row is never added to the table; it only carries the key that ScanByLocationID reads
      ' as its parameter.
      rowiLocation = iLocationSet.iLocation.NewiLocationRow()

      rowiLocation.LocationID = locationID

      Try
         LoadByLocationID(0, -1)
         dataSet.AcceptChanges()
      Finally
         Me.Cleanup()
      End Try

      ' LoadDataIlocation leaves RcdFound117 at 1 when it added any row and 0 when none matched.
      If RcdFound117 = 0 Then
         Return False
      End If

      Return True

   End Function 'FillByLocationID

   ''' <summary>
   ''' Loads every location of the site into the dataset and returns 0, whatever the number of rows
   ''' added.
   ''' </summary>
   Public Overridable Function FillBySiteID(ByVal dataSet As iLocationDataSet, ByVal siteID As Long) As Integer Implements IiLocationDataAdapter.FillBySiteID

      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      iLocationSet = dataSet

      rowiLocation = iLocationSet.iLocation.NewiLocationRow()


      ' The detached row carries SiteID so that ScanBySiteID can read it as the query parameter.
      rowiLocation.SiteID = siteID

      Try
         LoadBySiteID(0, -1)
         dataSet.AcceptChanges()
      Finally
         Me.Cleanup()
      End Try
      Return 0

   End Function 'FillBySiteID

   ''' <summary>
   ''' startRow is the number of rows to skip and maxRows the page size; for example, startRow 20
   ''' with maxRows 10 loads rows numbered 21 to 30 in LocationID order. Returns 0.
   ''' </summary>
   Public Overridable Function FillPageBySiteID(ByVal dataSet As iLocationDataSet, ByVal siteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiLocationDataAdapter.FillPageBySiteID

      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      iLocationSet = dataSet

      rowiLocation = iLocationSet.iLocation.NewiLocationRow()


      rowiLocation.SiteID = siteID

      Try
         LoadBySiteID(startRow, maxRows)
         dataSet.AcceptChanges()
      Finally
         Me.Cleanup()
      End Try
      Return 0

   End Function 'FillPageBySiteID

   ''' <summary>
   ''' Opens its own DataStore and disposes it through Cleanup even when the count query throws.
   ''' </summary>
   Public Overridable Function GetRecordCountBySiteID(ByVal siteID As Long) As Integer Implements IiLocationDataAdapter.GetRecordCountBySiteID

      Try
         InitializeMembers()
         Return GetInternalRecordCountBySiteID(siteID)
      Finally
         Me.Cleanup()
      End Try
   End Function 'GetRecordCountBySiteID

   Private Function GetInternalRecordCountBySiteID(ByVal siteID As Long) As Integer
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' Counts with NOLOCK, so rows still uncommitted in other transactions can affect the number.
      cmiLocationSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iLocation] WITH (NOLOCK) WHERE [SiteID] = @SiteID ", False)
      ' The parameter is added only while the command has none; SetParameter then fills it by
      ' position 0.
      If cmiLocationSelect1.IDbCommand.Parameters.Count = 0 Then cmiLocationSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
      cmiLocationSelect1.SetParameter(0, siteID)

      iLocationSelect1 = cmiLocationSelect1.FetchData()
      ' A DBNull count is read as 0; otherwise the Int32 in column 0 is returned and the reader is
      ' closed.
      If iLocationSelect1.IsDBNull(0) Then
         recordCount = 0
      Else
         recordCount = iLocationSelect1.GetInt32(0)
      End If
      iLocationSelect1.Close()
      Return (recordCount)
   End Function 'GetInternalRecordCountBySiteID

   ''' <summary>
   ''' A typed dataset goes straight to the typed overload. Any other DataSet gets a temporary typed
   ''' set, which is filled and merged in, and the count of all rows read is returned.
   ''' </summary>
   Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiLocationDataAdapter.Fill

      iLocationSet = TryCast(dataSet, iLocationDataSet)
      If Not iLocationSet Is Nothing Then
         Return Fill(iLocationSet)
      End If
      iLocationSet = New iLocationDataSet()
      Fill(iLocationSet)
      dataSet.Merge(iLocationSet)
      Return iLocationSet.iLocation.Rows.Count
   End Function 'Fill

   ''' <summary>
   ''' Pages over the whole table with the same startRow and maxRows rules as FillPageBySiteID, and
   ''' returns 0.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As iLocationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiLocationDataAdapter.FillPage

      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      iLocationSet = dataSet

      Try
         LoadChildIlocation(startRow, maxRows)
         dataSet.AcceptChanges()
      Finally
         Me.Cleanup()
      End Try
      Return 0

   End Function 'FillPage

   ''' <summary>
   ''' Counts every row of iLocation, disposing the DataStore afterwards.
   ''' </summary>
   Public Overridable Function GetRecordCount() As Integer Implements IiLocationDataAdapter.GetRecordCount

      Try
         InitializeMembers()
         Return GetInternalRecordCount()
      Finally
         Me.Cleanup()
      End Try
   End Function 'GetRecordCount

   Private Function GetInternalRecordCount() As Integer
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' Takes no WHERE clause and no parameters, so no parameter is added.
      cmiLocationSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iLocation] WITH (NOLOCK) ", False)

      iLocationSelect2 = cmiLocationSelect2.FetchData()
      If iLocationSelect2.IsDBNull(0) Then
         recordCount = 0
      Else
         recordCount = iLocationSelect2.GetInt32(0)
      End If
      iLocationSelect2.Close()
      Return (recordCount)
   End Function 'GetInternalRecordCount

   ''' <summary>
   ''' Creates one Int64 parameter named LocationID through the SqlClient provider factory and
   ''' caches it. Callers set its Value before calling Fill, and that switches Fill to the
   ''' single-row path.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

      If fillDataParameters Is Nothing Then
         Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

         Dim paramLocationID As DbParameter = dbFactory.CreateParameter()
         paramLocationID.ParameterName = "LocationID"
         paramLocationID.DbType = DbType.Int64
         fillDataParameters = New DbParameter() {paramLocationID}
      End If

      Return fillDataParameters

   End Function 'GetFillParameters

   ''' <summary>
   ''' Writes all changed rows in one database transaction: any exception rolls everything back and
   ''' is rethrown. It returns 0, and a DataSet that is not an iLocationDataSet raises
   ''' ArgumentException.
   ''' </summary>
   Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiLocationDataAdapter.Update

      InitializeMembers()

      iLocationSet = TryCast(dataSet, iLocationDataSet)
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


      If Not iLocationSet Is Nothing Then

         Try

            ' The transaction is opened on the connection obtained with daCurrentTransaction, so
            ' Commit and Rollback below act on it.
            connDefault.BeginTransaction()

            ' Deleted rows are enumerated too; ReadRowIlocation swaps them for a copy of their
            ' original values before any column is read.
            For Each row As iLocationDataSet.iLocationRow In iLocationSet.iLocation
               rowiLocation = row

               ' Rows that Helpers.IsRowChanged does not report as changed are skipped entirely.
               If Helpers.IsRowChanged(rowiLocation) Then

                  ' Must run before the branch: it sets Gx_mode, the original values and
                  ' _Gxremove, which the choice below and the concurrency check depend on.
                  ReadRowIlocation()

                  If rowiLocation.RowState = DataRowState.Added Then
                     InsertIlocation()
                  Else
                     If _Gxremove Then
                        Delete()
                     Else
                        UpdateIlocation()
                     End If
                  End If

               End If

            Next row

            ' AcceptChanges comes only after Commit. On failure it is never reached, so the
            ' dataset's row states stay as they were while the database is rolled back.
            connDefault.Commit()
            dataSet.AcceptChanges()
         Catch e As System.Exception
            connDefault.Rollback()
            Throw e
         Finally
            Me.Cleanup()
         End Try
      Else
         ' There is no Try in this branch, so the store is disposed here before the exception
         ' leaves.
         Me.Cleanup()
         Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
      End If
      Return 0

   End Function 'Update

   ''' <summary>
   ''' Adds the filled working row to the table; LoadDataIlocation must call CreateNewRowIlocation
   ''' next so the following record does not overwrite it.
   ''' </summary>
   Private Sub LoadRowIlocation()
      AddRowIlocation()
   End Sub 'LoadRowIlocation

   ''' <summary>
   ''' Prepares the current row for writing. Added rows have no Original version in ADO.NET, so
   ''' their current values serve as the originals used by the concurrency check.
   ''' </summary>
   Private Sub ReadRowIlocation()


      Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiLocation.RowState)

      'Store Original PKs and Concurrency Columns
      If rowiLocation.RowState <> DataRowState.Added Then
         m__LocationNameOriginal = rowiLocation.Item("LocationName", DataRowVersion.Original)
         m__SiteIDOriginal = rowiLocation.Item("SiteID", DataRowVersion.Original)
      Else
         m__LocationNameOriginal = rowiLocation.Item("LocationName")
         m__SiteIDOriginal = rowiLocation.Item("SiteID")
      End If

      ' A Deleted row's current values cannot be read, so for deletes rowiLocation becomes a copy
      ' of its original values, from which Delete reads LocationID.
      _Gxremove = (rowiLocation.RowState = DataRowState.Deleted)

      If _Gxremove Then
         rowiLocation = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiLocation), iLocationDataSet.iLocationRow)
      End If

   End Sub 'ReadRowIlocation

   ''' <summary>
   ''' Runs only after a write reported a foreign-key error, and it always ends in an exception. If
   ''' SiteID is missing from iSite it throws iSiteForeignKeyNotFoundException; otherwise it throws
   ''' the generic ForeignKeyNotFoundException with the "refinterror" message. Either way the caller
   ''' never reaches its Updated event.
   ''' </summary>
   Private Sub CheckIntegrityErrorsIlocation()

      Dim iSiteTester As ReadWriteCommand
      iSiteTester = connDefault.GetCommand("SELECT [SiteID] FROM [iSite] WITH (NOLOCK) WHERE [SiteID] = @SiteID ", False)

      If iSiteTester.IDbCommand.Parameters.Count = 0 Then iSiteTester.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
      ' The site looked up is the SiteID the failed statement tried to write.
      iSiteTester.SetParameter(0, rowiLocation.Item("SiteID"))

      Dim iSiteReader As IDataReader = iSiteTester.FetchData()

      If Not iSiteTester.HasMoreRows Then
         iSiteReader.Close()

         Throw New iSiteForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iSite")))

      End If

      iSiteReader.Close()

      Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))


   End Sub 'CheckIntegrityErrorsIlocation

   ''' <summary>
   ''' Reloads rowiLocation from the database by its LocationID and sets RcdFound117 to 1 or 0;
   ''' Gx_mode is saved and restored, so it ends unchanged.
   ''' </summary>
   Private Sub GetByPrimaryKey()

      Dim caDS As ReadWriteCommand
      caDS = connDefault.GetCommand("SELECT [LocationID], [LocationName], [SiteID] FROM [iLocation] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
      If caDS.IDbCommand.Parameters.Count = 0 Then caDS.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      caDS.SetParameter(0, rowiLocation.Item("LocationID"))

      Dim iLocationReader As IDataReader = caDS.FetchData()

      If caDS.HasMoreRows Then
         RcdFound117 = 1
         rowiLocation.Item("LocationID") = dsDefault.Db.GetInt64(iLocationReader, 0)
         rowiLocation.Item("LocationName") = dsDefault.Db.GetString(iLocationReader, 1)
         rowiLocation.Item("SiteID") = dsDefault.Db.GetInt64(iLocationReader, 2)
         sMode117 = Gx_mode
         Gx_mode = StatementType.Select
         Gx_mode = sMode117
      Else
         RcdFound117 = 0
      End If
      iLocationReader.Close()


   End Sub 'GetByPrimaryKey

   ''' <summary>
   ''' Does nothing when Gx_mode is Insert. Otherwise it reads the stored row WITH (UPDLOCK) inside
   ''' the write transaction and compares it with the values the row was loaded with. For example,
   ''' if SiteID was 5 when loaded and the database now holds 7, Equals fails and
   ''' iLocationDataChangedException is thrown.
   ''' </summary>
   Private Sub CheckOptimisticConcurrencyIlocation()

      If Gx_mode <> StatementType.Insert Then

         Dim caco_DS As ReadWriteCommand

         caco_DS = connDefault.GetCommand("SELECT [LocationID], [LocationName], [SiteID] FROM [iLocation] WITH (UPDLOCK) WHERE [LocationID] = @LocationID ", False)
         If caco_DS.IDbCommand.Parameters.Count = 0 Then caco_DS.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
         caco_DS.SetParameter(0, rowiLocation.Item("LocationID"))

         Dim iLocationReader As IDataReader = caco_DS.FetchData()

         ' A row the DataStore reports as locked by another session raises
         ' iLocationDataLockedException before any comparison.
         If caco_DS.Locked Then
            iLocationReader.Close()
            Throw New iLocationDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iLocation")))
         End If

         ' OrElse stops at a missing row, so the column reads run only when the row still exists;
         ' a deleted row counts as changed.
         If Not caco_DS.HasMoreRows OrElse (StringUtil.ObjectStringEquals((m__LocationNameOriginal), dsDefault.Db.GetString(iLocationReader, 1))) = False OrElse m__SiteIDOriginal.Equals(dsDefault.Db.GetInt64(iLocationReader, 2)) = False Then
            iLocationReader.Close()
            Throw New iLocationDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iLocation")))
         End If
         iLocationReader.Close()
      End If

   End Sub 'CheckOptimisticConcurrencyIlocation

   ''' <summary>
   ''' Order: concurrency check, Updating event, INSERT, error checks, Updated event. Handlers
   ''' therefore see the row before it is written and again afterwards with its database key.
   ''' </summary>
   Private Sub InsertIlocation()

      CheckOptimisticConcurrencyIlocation()
      AfterConfirmIlocation()

      ' LocationID is not inserted; SCOPE_IDENTITY in the same batch returns the key generated for
      ' this insert, as a numeric read through GetDecimal.
      Dim iLocationCmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iLocation] ([LocationName], [SiteID]) VALUES (@LocationName, @SiteID); SELECT SCOPE_IDENTITY()", False)
      If iLocationCmd.IDbCommand.Parameters.Count = 0 Then
         iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationName", DbType.String, 250))
         iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
      End If
      ' The foreign-key and duplicate-key flags are added to the error mask; the code below then
      ' tests ForeignKeyError and DupKey on the command.
      iLocationCmd.ErrorMask = iLocationCmd.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
      iLocationCmd.ErrorMask = iLocationCmd.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey

      iLocationCmd.SetParameter(0, rowiLocation.Item("LocationName"))
      iLocationCmd.SetParameter(1, rowiLocation.Item("SiteID"))

      Dim iLocationReader As IDataReader
      iLocationReader = iLocationCmd.FetchData()

      ' The generated key is read only when neither error occurred, and it is written back into
      ' the row so the dataset holds the database's LocationID.
      If Not iLocationCmd.ForeignKeyError AndAlso Not iLocationCmd.DupKey Then
         rowiLocation.LocationID = Convert.ToInt64(iLocationReader.GetDecimal(0))
      End If
      iLocationReader.Close()

      ' A duplicate key is reported as a ConstraintException naming the table.
      If iLocationCmd.DupKey Then
         Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iLocation")))
      End If

      ' This call throws in every case, so the Updated event is not raised for a failed insert.
      If iLocationCmd.ForeignKeyError Then
         CheckIntegrityErrorsIlocation()
      End If

      OniLocationUpdated(New iLocationEventArgs(rowiLocation, StatementType.Insert))

      EndLevelIlocation()

   End Sub 'InsertIlocation

   ''' <summary>
   ''' Same order as InsertIlocation. The UPDATE matches on LocationID alone; the preceding
   ''' concurrency check is what verifies the other columns are unchanged.
   ''' </summary>
   Private Sub UpdateIlocation()

      CheckOptimisticConcurrencyIlocation()
      AfterConfirmIlocation()

      Dim iLocationCmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [iLocation] SET [LocationName]=@LocationName, [SiteID]=@SiteID  WHERE [LocationID] = @LocationID", False)
      If iLocationCmd.IDbCommand.Parameters.Count = 0 Then
         iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationName", DbType.String, 250))
         iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
         iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      End If
      iLocationCmd.ErrorMask = iLocationCmd.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
      ' Positions 0 to 2 follow the order in which the parameters were added: name, site, then
      ' key.
      iLocationCmd.SetParameter(0, rowiLocation.Item("LocationName"))
      iLocationCmd.SetParameter(1, rowiLocation.Item("SiteID"))
      iLocationCmd.SetParameter(2, rowiLocation.Item("LocationID"))

      iLocationCmd.ExecuteStmt()


      If iLocationCmd.ForeignKeyError Then
         CheckIntegrityErrorsIlocation()
      End If

      OniLocationUpdated(New iLocationEventArgs(rowiLocation, StatementType.Update))

      EndLevelIlocation()

   End Sub 'UpdateIlocation

   ''' <summary>
   ''' Gx_mode is set to Delete explicitly so the concurrency check runs and the Updating event
   ''' reports a delete.
   ''' </summary>
   Private Sub Delete()

      Gx_mode = StatementType.Delete

      CheckOptimisticConcurrencyIlocation()
      AfterConfirmIlocation()

      Dim iLocationCmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iLocation]  WHERE [LocationID] = @LocationID", False)

      If iLocationCmd.IDbCommand.Parameters.Count = 0 Then iLocationCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      iLocationCmd.ErrorMask = iLocationCmd.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
      iLocationCmd.SetParameter(0, rowiLocation.Item("LocationID"))
      iLocationCmd.ExecuteStmt()

      If iLocationCmd.ForeignKeyError Then
         ' When the DELETE hits a reference, CheckDeleteErrorsIlocation looks for the referencing
         ' table and throws for it.
         CheckDeleteErrorsIlocation()
      End If

      OniLocationUpdated(New iLocationEventArgs(rowiLocation, StatementType.Delete))

      ' rowiLocation here is the copy made in ReadRowIlocation; Gx_mode is saved and restored
      ' around EndLevelIlocation, so it ends as Delete.
      rowiLocation.Delete()
      sMode117 = Gx_mode
      Gx_mode = StatementType.Delete
      EndLevelIlocation()
      Gx_mode = sMode117

   End Sub 'Delete


   ''' <summary>
   ''' Checks iItemCheckOut first, then iInventory, for any row still pointing at this LocationID,
   ''' and throws for the first one found. If neither has a match it returns normally, and Delete
   ''' goes on to raise its Updated event.
   ''' </summary>
   Private Sub CheckDeleteErrorsIlocation()

      Dim iItemCheckOutTester As ReadWriteCommand
      iItemCheckOutTester = connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
      If iItemCheckOutTester.IDbCommand.Parameters.Count = 0 Then iItemCheckOutTester.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      iItemCheckOutTester.SetParameter(0, rowiLocation.Item("LocationID"))
      Dim iItemCheckOutReader As IDataReader = iItemCheckOutTester.FetchData()
      If iItemCheckOutTester.HasMoreRows Then
         iItemCheckOutReader.Close()

         ' The "del" template is filled with the referencing table's name.
         Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))

      End If
      iItemCheckOutReader.Close()

      Dim iInventoryTester As ReadWriteCommand
      iInventoryTester = connDefault.GetCommand("SELECT TOP 1 [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
      If iInventoryTester.IDbCommand.Parameters.Count = 0 Then iInventoryTester.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      iInventoryTester.SetParameter(0, rowiLocation.Item("LocationID"))
      Dim iInventoryReader As IDataReader = iInventoryTester.FetchData()
      If iInventoryTester.HasMoreRows Then
         iInventoryReader.Close()

         Throw New iInventoryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iInventory"))

      End If
      iInventoryReader.Close()


   End Sub 'CheckDeleteErrorsIlocation

   ''' <summary>
   ''' Resets the modified flag after each written row.
   ''' </summary>
   Private Sub EndLevelIlocation()
      IsModified = 0
   End Sub 'EndLevelIlocation

   ''' <summary>
   ''' Builds one of three SQL shapes. maxRows 10 with startRow 0 gives SELECT TOP 10; startRow 20
   ''' gives ROW_NUMBER rows BETWEEN 21 AND 30; a negative maxRows gives an unlimited query. Only
   ''' the numbers are concatenated into the text, and the key goes in as a parameter.
   ''' </summary>
   Private Sub ScanByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)

      m_WhereString = " WHERE TM1.[LocationID] = @LocationID"


      If maxRows >= 0 Then
         If startRow = 0 Then
            Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + Me.m_SelectString117 + "  FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID]"
         Else
            ' The paged form adds a DK_PAGENUM column after the three data columns;
            ' ScanLoadIlocation reads only ordinals 0 to 2, so it is ignored.
            Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString117 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LocationID] ) AS DK_PAGENUM   FROM [iLocation] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
         End If
      Else
         Me.scmdbuf = "SELECT " + Me.m_SelectString117 + " FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID] "
      End If

      cmiLocationSelect5 = connDefault.GetCommand(scmdbuf, False)

      If cmiLocationSelect5.IDbCommand.Parameters.Count = 0 Then cmiLocationSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
      cmiLocationSelect5.SetParameter(0, rowiLocation.Item("LocationID"))
      iLocationSelect5 = cmiLocationSelect5.FetchData()

      ' RcdFound117 is cleared so that ScanLoadIlocation alone decides, from HasMoreRows, whether
      ' a first record exists.
      RcdFound117 = 0

      ScanLoadIlocation()

      LoadDataIlocation(maxRows)

   End Sub 'ScanByLocationID

   ''' <summary>
   ''' Same three query shapes as ScanByLocationID, filtered on the SiteID held by rowiLocation.
   ''' </summary>
   Private Sub ScanBySiteID(ByVal startRow As Integer, ByVal maxRows As Integer)

      m_WhereString = " WHERE TM1.[SiteID] = @SiteID"


      If maxRows >= 0 Then
         If startRow = 0 Then
            Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + Me.m_SelectString117 + "  FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID]"
         Else
            Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString117 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LocationID] ) AS DK_PAGENUM   FROM [iLocation] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
         End If
      Else
         Me.scmdbuf = "SELECT " + Me.m_SelectString117 + " FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID] "
      End If

      cmiLocationSelect5 = connDefault.GetCommand(scmdbuf, False)

      If cmiLocationSelect5.IDbCommand.Parameters.Count = 0 Then cmiLocationSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
      cmiLocationSelect5.SetParameter(0, rowiLocation.Item("SiteID"))
      iLocationSelect5 = cmiLocationSelect5.FetchData()

      RcdFound117 = 0

      ScanLoadIlocation()

      LoadDataIlocation(maxRows)

   End Sub 'ScanBySiteID

   ''' <summary>
   ''' Empty filter: the same query shapes run over the whole table, with no parameters.
   ''' </summary>
   Private Sub ScanStartIlocation(ByVal startRow As Integer, ByVal maxRows As Integer)

      m_WhereString = ""


      If maxRows >= 0 Then
         If startRow = 0 Then
            Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + Me.m_SelectString117 + "  FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID]"
         Else
            Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString117 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LocationID] ) AS DK_PAGENUM   FROM [iLocation] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
         End If
      Else
         Me.scmdbuf = "SELECT " + Me.m_SelectString117 + " FROM [iLocation] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[LocationID] "
      End If

      cmiLocationSelect5 = connDefault.GetCommand(scmdbuf, False)


      iLocationSelect5 = cmiLocationSelect5.FetchData()

      RcdFound117 = 0

      ScanLoadIlocation()

      LoadDataIlocation(maxRows)

   End Sub 

   ''' <summary>
   ''' Advances the reader, stores whether a record exists in HasMoreRows, and copies it into
   ''' rowiLocation; at the end RcdFound117 stays 0, which ends the loop in LoadDataIlocation.
   ''' </summary>
   Private Sub ScanNextIlocation()
      cmiLocationSelect5.HasMoreRows = iLocationSelect5.Read()
      RcdFound117 = 0
      ScanLoadIlocation()
   End Sub 'ScanNextIlocation


   ''' <summary>
   ''' Copies the current reader record into rowiLocation only when HasMoreRows is set; otherwise
   ''' RcdFound117 keeps the 0 its caller set.
   ''' </summary>
   Private Sub ScanLoadIlocation()

      Gx_mode = StatementType.Select
      If cmiLocationSelect5.HasMoreRows Then
         RcdFound117 = 1
         rowiLocation.Item("LocationID") = dsDefault.Db.GetInt64(iLocationSelect5, 0)
         rowiLocation.Item("LocationName") = dsDefault.Db.GetString(iLocationSelect5, 1)
         rowiLocation.Item("SiteID") = dsDefault.Db.GetInt64(iLocationSelect5, 2)

      End If

   End Sub 'ScanLoadIlocation


   ''' <summary>
   ''' Closes the shared scan reader; LoadDataIlocation calls it on every path, including when no
   ''' row was found.
   ''' </summary>
   Private Sub ScanEndIlocation()
      iLocationSelect5.Close()
   End Sub 'ScanEndIlocation

   ''' <summary>
   ''' Raises Updating with the current Gx_mode before each write statement.
   ''' </summary>
   Private Sub AfterConfirmIlocation()
      OniLocationUpdating(New iLocationEventArgs(rowiLocation, Gx_mode))
   End Sub 'AfterConfirmIlocation

   ''' <summary>
   ''' A new detached row is needed for each record, because AddRowIlocation puts the previous one
   ''' into the table.
   ''' </summary>
   Private Sub CreateNewRowIlocation()
      rowiLocation = iLocationSet.iLocation.NewiLocationRow()
   End Sub 'CreateNewRowIlocation

   ''' <summary>
   ''' Loads with BeginLoadData and EndLoadData around the scan, and restores the dataset's
   ''' EnforceConstraints setting afterwards.
   ''' </summary>
   Private Sub LoadChildIlocation(ByVal startRow As Integer, ByVal maxRows As Integer)

      CreateNewRowIlocation()
      Dim wasEnforcing As Boolean = iLocationSet.EnforceConstraints
      iLocationSet.iLocation.BeginLoadData()
      ScanStartIlocation(startRow, maxRows)
      iLocationSet.iLocation.EndLoadData()
      iLocationSet.EnforceConstraints = wasEnforcing

   End Sub 

   ''' <summary>
   ''' Adds rows until the reader is exhausted or nCount equals maxRows. With maxRows -1 the count
   ''' never matches, so all rows load. For example, 3 rows with maxRows -1 add 3 rows; the final
   ''' read sets RcdFound117 to 0, and then it is set back to 1.
   ''' </summary>
   Private Sub LoadDataIlocation(ByVal maxRows As Integer)

      Dim nCount As Integer = 0

      If RcdFound117 <> 0 Then
         ScanLoadIlocation()
         Do While (RcdFound117 <> 0) AndAlso (nCount <> maxRows)

            nCount += 1
            LoadRowIlocation()
            CreateNewRowIlocation()
            ScanNextIlocation()
         Loop
      End If
      ' The loop always ends with RcdFound117 at 0, so it is set back to 1 to tell callers that
      ' rows were loaded.
      If nCount > 0 Then
         RcdFound117 = 1
      End If
      ScanEndIlocation()
      ' Leaves rowiLocation on the table's last row instead of the unused detached row made in the
      ' last pass; this may be a row that was already there if nothing was loaded.
      If iLocationSet.iLocation.Count > 0 Then
            rowiLocation = iLocationSet.iLocation.Item(iLocationSet.iLocation.Count - 1)
      End If

   End Sub 'LoadDataIlocation


   ''' <summary>
   ''' Same load wrapper as LoadChildIlocation, running the key scan that FillByLocationID uses.
   ''' </summary>
   Private Sub LoadByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)

      Dim wasEnforcing As Boolean = iLocationSet.EnforceConstraints
      iLocationSet.iLocation.BeginLoadData()
      ScanByLocationID(startRow, maxRows)
      iLocationSet.iLocation.EndLoadData()
      iLocationSet.EnforceConstraints = wasEnforcing
      If iLocationSet.iLocation.Count > 0 Then
            rowiLocation = iLocationSet.iLocation.Item(iLocationSet.iLocation.Count - 1)
      End If


   End Sub 'LoadByLocationID

   ''' <summary>
   ''' Same load wrapper, running the site scan used by FillBySiteID and FillPageBySiteID.
   ''' </summary>
   Private Sub LoadBySiteID(ByVal startRow As Integer, ByVal maxRows As Integer)

      Dim wasEnforcing As Boolean = iLocationSet.EnforceConstraints
      iLocationSet.iLocation.BeginLoadData()
      ScanBySiteID(startRow, maxRows)
      iLocationSet.iLocation.EndLoadData()
      iLocationSet.EnforceConstraints = wasEnforcing
      If iLocationSet.iLocation.Count > 0 Then
            rowiLocation = iLocationSet.iLocation.Item(iLocationSet.iLocation.Count - 1)
      End If


   End Sub 'LoadBySiteID


   Private Sub AddRowIlocation()
      iLocationSet.iLocation.AddiLocationRow(Me.rowiLocation)
   End Sub 'AddRowIlocation
   ''' <summary>
   ''' Raised after each insert, update or delete, inside the still-open transaction, so a later
   ''' failure can still roll that write back.
   ''' </summary>
   Public Event iLocationUpdated As iLocationUpdateEventHandler
   Private Sub OniLocationUpdated(ByVal e As iLocationEventArgs)
      ' iLocationUpdatedEvent is the delegate field Visual Basic creates for the event; it is
      ' Nothing while no handler is attached.
      If Not iLocationUpdatedEvent Is Nothing Then
         RaiseEvent iLocationUpdated(Me, e)
      End If
   End Sub
   ''' <summary>
   ''' Raised before each write statement and after the concurrency check, carrying the row and
   ''' Gx_mode.
   ''' </summary>
   Public Event iLocationUpdating As iLocationUpdateEventHandler
   Private Sub OniLocationUpdating(ByVal e As iLocationEventArgs)
      If Not iLocationUpdatingEvent Is Nothing Then
         RaiseEvent iLocationUpdating(Me, e)
      End If
   End Sub
   ''' <summary>
   ''' Disposes the DataStore built by InitializeMembers; each public entry point builds a new one,
   ''' so calls do not share it.
   ''' </summary>
   Protected Sub Cleanup()
      dsDefault.Dispose()
   End Sub

   ''' <summary>
   ''' Resets the per-call state and chooses the transaction used by the next
   ''' GetReadWriteConnection.
   ''' </summary>
   Private Sub Initialize()

      resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly())
      RcdFound117 = 0
      scmdbuf = ""
      recordCount = 0
      _Gxremove = False
      ' Placeholder objects stand in until ReadRowIlocation stores the real original values.
      m__LocationNameOriginal = New Object
      m__SiteIDOriginal = New Object
      IsModified = 0
      m_WhereString = ""

      ' The thread's named data slot is read when no transaction is set, or when the current one
      ' also came from the slot, so each call picks up whatever the slot holds at that time.
      If Transaction Is Nothing OrElse daTransactionFromSlot Then
         Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
         daTransactionFromSlot = True
      End If

   End Sub

   ''' <summary>
   ''' Carries the affected row and the statement kind to Updating and Updated handlers; Row can be
   ''' replaced by a handler.
   ''' </summary>
   Public Class iLocationEventArgs
      Inherits EventArgs

      Public Sub New(ByVal row As iLocationDataSet.iLocationRow, ByVal statementType As StatementType)
         m_dataRow = row
         m_statementType = statementType
      End Sub
      Public ReadOnly Property StatementType() As StatementType
         Get
            Return m_statementType
         End Get
      End Property
      Public Property Row() As iLocationDataSet.iLocationRow
         Get
            Return m_dataRow
         End Get
         Set(ByVal Value As iLocationDataSet.iLocationRow)
            m_dataRow = Value
         End Set
      End Property

      Private m_dataRow As iLocationDataSet.iLocationRow
      Private m_statementType As StatementType

   End Class

   ''' <summary>
   ''' Thrown by Fill(dataSet, locationID) when no row has the requested key; the protected
   ''' constructor supports deserialization of the serializable type.
   ''' </summary>
   <Serializable()> _
   Public Class iLocationNotFoundException
      Inherits Deklarit.DataNotFoundException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when a write fails on a foreign key and the SiteID is not found in iSite.
   ''' </summary>
   <Serializable()> _
   Public Class iSiteForeignKeyNotFoundException
      Inherits Deklarit.ForeignKeyNotFoundException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when a foreign-key error occurs even though the referenced site exists.
   ''' </summary>
   <Serializable()> _
   Public Class ForeignKeyNotFoundException
      Inherits Deklarit.ForeignKeyNotFoundException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when the concurrency read finds the row locked.
   ''' </summary>
   <Serializable()> _
   Public Class iLocationDataLockedException
      Inherits Deklarit.DataLockedException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when the stored row is gone or its LocationName or SiteID differ from the values
   ''' originally loaded.
   ''' </summary>
   <Serializable()> _
   Public Class iLocationDataChangedException
      Inherits Deklarit.DataChangedException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when a delete is blocked by rows in iItemCheckOut that reference the location.
   ''' </summary>
   <Serializable()> _
   Public Class iItemCheckOutInvalidDeleteException
      Inherits Deklarit.InvalidDeleteException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Thrown when a delete is blocked by rows in iInventory that reference the location.
   ''' </summary>
   <Serializable()> _
   Public Class iInventoryInvalidDeleteException
      Inherits Deklarit.InvalidDeleteException

      Public Sub New()
         MyBase.New()
      End Sub 'New

      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub 'New

      Public Sub New(ByVal message As String, ByVal inner As Exception)
         MyBase.New(message, inner)
      End Sub 'New

      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)
      End Sub 'New

   End Class

   ''' <summary>
   ''' Signature shared by the iLocationUpdating and iLocationUpdated events.
   ''' </summary>
   Public Delegate Sub iLocationUpdateEventHandler(ByVal sender As Object, ByVal e As iLocationEventArgs)

End Class 'iLocationDataAdapter
