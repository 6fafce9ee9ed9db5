' Moves rows between the iInventoryCheckOut table of a SQL Server database and the
' iInventoryCheckOut table of a typed iInventoryCheckOutDataSet, through Deklarit DataStore
' connections and commands, and also offers the plain IDataAdapter contract. Each Fill variant
' calls InitializeMembers, gets a connection, builds a SELECT that may be filtered or paged, and
' then the scan methods copy each reader record into the shared rowiInventoryCheckOut and add it
' to the table before AcceptChanges and Cleanup. Update walks the changed rows inside one
' transaction. For each row it snapshots the original values, re-reads the stored row under
' UPDLOCK to detect concurrent edits, runs the INSERT, UPDATE or DELETE, and raises the Updating
' and Updated events. The current row, reader, command, mode and original values are all fields
' rewritten by every call, so the members depend on running one call at a time in the order
' InitializeMembers, connection, then scan or write.
Option Explicit On 

Imports Deklarit.EnterpriseLibrary.Security
Imports System
Imports System.Data
Imports Deklarit.Data

Public Class iInventoryCheckOutDataAdapter
   Implements System.Data.IDataAdapter, IiInventoryCheckOutDataAdapter

  ''' <summary>
  ''' Typed data set that the scan and write helpers read from and add rows to. InitializeMembers
  ''' replaces it with an empty set, so every public method assigns the caller's set after calling
  ''' InitializeMembers, never before.
  ''' </summary>
  Private iInventoryCheckOutSet As iInventoryCheckOutDataSet

  ''' <summary>
  ''' The getter always returns Passthrough, and any value assigned is discarded, so table mappings
  ''' never change how rows are loaded.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' The getter always returns Ignore, and the setter stores nothing.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' Each call builds a new, empty collection, so mappings added through this property are not kept
  ''' and have no effect on Fill.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      Dim tableMaps As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()
      Return tableMaps
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables the data set already contains, copied into an array of exactly Tables.Count
  ''' slots; schemaType is not used and no schema is read from the database.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim arr(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(arr, 0)

    Return arr
  End Function

  ''' <summary>
  ''' Takes the key from the InventoryCheckOutID column of a data reader record and delegates to the
  ''' key-based Fill; CType throws if that column holds DBNull or cannot be converted to Long.
  ''' </summary>
  Public Overridable Function Fill( ByVal dataSet As iInventoryCheckOutDataSet, ByVal dataRecord As IDataRecord ) As Integer
    Return Fill(dataSet, CType( dataRecord("InventoryCheckOutID" ), Long ))
  End Function

  ''' <summary>
  ''' Same as the IDataRecord overload, but reads the key from an existing DataRow, for example a
  ''' row of another table that references this one.
  ''' </summary>
  Public Overridable Function Fill( ByVal dataSet As iInventoryCheckOutDataSet, ByVal dataRecord As DataRow ) As Integer
    Return Fill(dataSet, CType( dataRecord("InventoryCheckOutID" ), Long ))
  End Function

  ''' <summary>
  ''' Returns the number of rows the call added, measured as the row count after minus the row count
  ''' before. For example, 3 rows before and 4 after returns 1.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As iInventoryCheckOutDataSet, ByVal inventoryCheckOutID As Long) As Integer Implements IiInventoryCheckOutDataAdapter.Fill
    ' A missing key is reported by exception, not by the return value.
    Dim rowsBefore As Integer = dataSet.iInventoryCheckOut.Rows.Count
    ' FillByInventoryCheckOutID reports False when RcdFound109 is 0, which this overload turns
    ' into a not-found exception whose message is formatted from the "inex" resource with the
    ' localized table name.
    If( Not FillByInventoryCheckOutID( dataSet, inventoryCheckOutID ) ) Then Throw new iInventoryCheckOutNotFoundException( String.Format( System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString( "inex" ), resourceManagerTables.GetString( "iInventoryCheckOut" ) ) )
    Return dataSet.iInventoryCheckOut.Rows.Count - rowsBefore
  End Function

  ''' <summary>
  ''' Loads every row of the table unless GetFillParameters has been called. Once fillDataParameters
  ''' exists, this overload always fills by the key held in its first parameter instead.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As iInventoryCheckOutDataSet) As Integer Implements IiInventoryCheckOutDataAdapter.Fill
    Dim rowsBefore As Integer = dataSet.iInventoryCheckOut.Rows.Count
    ' fillDataParameters is Nothing until GetFillParameters creates it, so by default this branch,
    ' the full-table load, runs.
    If (fillDataParameters Is Nothing) Then
    Try
      InitializeMembers()
      ' The connection is taken after InitializeMembers because that call creates dsDefault;
      ' daCurrentTransaction, set in Initialize, lets the read join a caller's or the thread's
      ' transaction.
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      iInventoryCheckOutSet = dataSet

      ' startRow 0 with maxRows -1 asks ScanStartIinventorycheckout for an unpaged SELECT and
      ' makes the load loop run until the reader is exhausted.
      LoadChildIinventorycheckout( 0, -1 )

      ' Marks the loaded rows Unchanged, so a later Update sends none of them back unless they are
      ' edited.
      dataSet.AcceptChanges()
    Finally
      ' Disposes the DataStore even when the load throws; Cleanup depends on InitializeMembers
      ' having run first.
      Cleanup()
    End Try
  Else
    ' Uses the string form of the first fill parameter's Value as the key. For example, a Value of
    ' 42 becomes Fill(dataSet, 42), which throws if no such row exists; long.Parse throws if the
    ' text is not an integer.
    Return Fill(dataSet, long.Parse(fillDataParameters(0).Value.ToString))
  End If
    Return dataSet.iInventoryCheckOut.Rows.Count - rowsBefore
  End Function

  ''' <summary>
  ''' Loads at most the one row whose key matches and returns True if it was found. The result comes
  ''' from RcdFound109, which LoadDataIinventorycheckout sets to 1 when at least one record was
  ''' read.
  ''' </summary>
  Public Overridable Function FillByInventoryCheckOutID(ByVal dataSet As iInventoryCheckOutDataSet, ByVal inventoryCheckOutID As Long ) As Boolean Implements IiInventoryCheckOutDataAdapter.FillByInventoryCheckOutID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    iInventoryCheckOutSet = dataSet

    ' The new row is never added to the table. It only carries the key that
    ' ScanByInventoryCheckOutID binds as its SQL parameter, and it is then overwritten with the
    ' fetched columns.
    rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.NewiInventoryCheckOutRow()
    rowiInventoryCheckOut.InventoryCheckOutID = inventoryCheckOutID

    Try
      ' maxRows -1 selects the unpaged query; with a primary-key filter the result has at most one
      ' record.
      LoadByInventoryCheckOutID(0, -1)

      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    If ( Me.RcdFound109 = 0 ) Then
      Return False
    End If
    Return true
  End Function

  ''' <summary>
  ''' Appends every row that references the given tracking ID. The return value is always 0, not the
  ''' number of rows loaded; callers must count the table's rows themselves.
  ''' </summary>
  Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryCheckOutDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryCheckOutDataAdapter.FillByInventoryItemTrackingID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    iInventoryCheckOutSet = dataSet

    ' As in FillByInventoryCheckOutID, this detached row only holds the filter value that
    ' ScanByInventoryItemTrackingID reads back as its parameter.
    rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.NewiInventoryCheckOutRow()
    rowiInventoryCheckOut.InventoryItemTrackingID = inventoryItemTrackingID

    Try
      LoadByInventoryItemTrackingID(0, -1)

      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged form of FillByInventoryItemTrackingID. Rows are ordered by InventoryCheckOutID, and
  ''' startRow is the zero-based count of rows skipped. For example, startRow 20 with maxRows 10
  ''' loads rows 21 to 30 of that ordering. The return value is always 0.
  ''' </summary>
  Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryCheckOutDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryCheckOutDataAdapter.FillPageByInventoryItemTrackingID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    iInventoryCheckOutSet = dataSet

    rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.NewiInventoryCheckOutRow()
    rowiInventoryCheckOut.InventoryItemTrackingID = inventoryItemTrackingID

    Try
      LoadByInventoryItemTrackingID(startRow, maxRows)

      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts the rows that reference a tracking ID without loading them. InitializeMembers must run
  ''' first because the helper uses dsDefault, and the Finally disposes the store even if the query
  ''' fails.
  ''' </summary>
  Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryCheckOutDataAdapter.GetRecordCountByInventoryItemTrackingID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK reads without taking shared locks, so the count can include rows from transactions
    ' that have not committed.
    cmiInventoryCheckOutSelect1 = connDefault.GetCommand( "SELECT COUNT(*) FROM [iInventoryCheckOut] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ",  False)

    ' The parameter is added only when the command has none, so a command that already carries its
    ' parameter list keeps it rather than gaining a duplicate.
    If (cmiInventoryCheckOutSelect1.IDbCommand.Parameters.Count = 0) Then cmiInventoryCheckOutSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))

    cmiInventoryCheckOutSelect1.SetParameter(0, inventoryItemTrackingID)

    iInventoryCheckOutSelect1 = cmiInventoryCheckOutSelect1.FetchData()
    ' The DBNull check maps a missing value in the first column to 0 before the reader is closed.
    If (iInventoryCheckOutSelect1.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = iInventoryCheckOutSelect1.GetInt32(0)
    End If
    iInventoryCheckOutSelect1.Close()

    Return recordCount
  End Function

  ''' <summary>
  ''' IDataAdapter entry point. A typed set is filled in place and the full-table or parameter-based
  ''' Fill result is returned. Any other DataSet gets a fresh typed set filled and then merged into
  ''' it.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiInventoryCheckOutDataAdapter.Fill
    iInventoryCheckOutSet = TryCast(dataSet, iInventoryCheckOutDataSet)
    If (Not iInventoryCheckOutSet Is Nothing) Then
      Return Fill(iInventoryCheckOutSet)
    Else
      ' A plain DataSet has no typed iInventoryCheckOut table, so the rows are loaded into a
      ' temporary typed set first.
      iInventoryCheckOutSet = New iInventoryCheckOutDataSet()

      Fill(iInventoryCheckOutSet)

      dataSet.Merge(iInventoryCheckOutSet)
      ' Returns every row in the temporary set, which is the number of rows merged into the
      ' caller's set by this call.
      Return iInventoryCheckOutSet.iInventoryCheckOut.Rows.Count
    End If
  End Function

  ''' <summary>
  ''' Pages through the whole table in InventoryCheckOutID order. For example, startRow 0 with
  ''' maxRows 25 uses SELECT TOP 25, and startRow 25 with maxRows 25 uses ROW_NUMBER BETWEEN 26 AND
  ''' 50. The return value is always 0.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As iInventoryCheckOutDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryCheckOutDataAdapter.FillPage
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    iInventoryCheckOutSet = dataSet

    Try
      LoadChildIinventorycheckout( startRow, maxRows )

      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts all rows of the table with the same Initialize and Cleanup pairing as
  ''' GetRecordCountByInventoryItemTrackingID.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IiInventoryCheckOutDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()  
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmiInventoryCheckOutSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryCheckOut] WITH (NOLOCK) ", False)
    iInventoryCheckOutSelect2 = cmiInventoryCheckOutSelect2.FetchData()

    If (iInventoryCheckOutSelect2.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = iInventoryCheckOutSelect2.GetInt32(0)
    End If
    iInventoryCheckOutSelect2.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Creates a single Int64 parameter named InventoryCheckOutID through the SqlClient provider
  ''' factory on the first call and returns the same array afterwards. Once this has run,
  ''' Fill(dataSet) uses the parameter's Value as a key instead of loading the whole table.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If ( fillDataParameters Is Nothing )
      Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory( "System.Data.SqlClient" )
      Dim param1 as System.Data.Common.DbParameter = factory.CreateParameter()

      param1.ParameterName = "InventoryCheckOutID"
      param1.DbType = DbType.Int64
      fillDataParameters = new System.Data.Common.DbParameter() { param1 }
    End If
    Return fillDataParameters

  End Function

  ''' <summary>
  ''' Writes every changed row of the typed set in one transaction and returns 0. Any failure rolls
  ''' back all rows written so far and rethrows; on success the set's changes are accepted. CType
  ''' throws InvalidCastException before any work if dataSet is not an iInventoryCheckOutDataSet.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiInventoryCheckOutDataAdapter.Update
    Dim typedSet As iInventoryCheckOutDataSet = CType(dataSet, iInventoryCheckOutDataSet)
    InitializeMembers()
    iInventoryCheckOutSet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' A Nothing argument reaches this branch, because CType of Nothing yields Nothing; the store
    ' is disposed before the ArgumentException is thrown.
    If (Not iInventoryCheckOutSet Is Nothing) Then
      Try
        ' BeginTransaction, Commit and Rollback are all called on connDefault, so every statement
        ' for every row shares one transaction.
        connDefault.BeginTransaction()
        Dim row As iInventoryCheckOutDataSet.iInventoryCheckOutRow
        For Each row In iInventoryCheckOutSet.iInventoryCheckOut
          rowiInventoryCheckOut = row
          ' Unchanged rows are skipped; only rows that IsRowChanged reports as changed are
          ' snapshotted and written.
          If Deklarit.Data.Helpers.IsRowChanged(rowiInventoryCheckOut) Then
            ' Must run before the write helpers: it sets Gx_mode and the original values used by
            ' the concurrency check, and _Gxremove, which picks Delete below.
            ReadRowIinventorycheckout()

            If (rowiInventoryCheckOut.RowState = System.Data.DataRowState.Added) Then
              InsertIinventorycheckout()
            Else
              ' A row that is neither Added nor Deleted, in practice a Modified row, falls through
              ' to UpdateIinventorycheckout.
              If (_Gxremove) Then
                Delete()
              Else
                UpdateIinventorycheckout()
              End If
            End If

          End If
        Next row
        connDefault.Commit()
        ' AcceptChanges runs only after Commit succeeds, so after a rollback the rows keep their
        ' Added, Modified or Deleted states and the same call can be retried.
        dataSet.AcceptChanges()
      Catch allExceptions As Exception
        connDefault.Rollback()
        Throw allExceptions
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
  ''' Adds the row that ScanLoadIinventorycheckout has just filled to the typed table; it is the
  ''' only place loaded rows join the table.
  ''' </summary>
  Private Sub LoadRowIinventorycheckout()
    AddRowIinventorycheckout()
  End Sub

  ''' <summary>
  ''' Prepares the current row for writing. It sets Gx_mode from the row state, strips the time part
  ''' from both date columns, records the values to compare in the concurrency check, and flags
  ''' deleted rows.
  ''' </summary>
  Private Sub ReadRowIinventorycheckout()
      Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiInventoryCheckOut.RowState)

    ' A deleted DataRow throws when its current values are read or written, so the date
    ' normalisation is applied only to rows that are not Deleted.
    If (Not (rowiInventoryCheckOut.RowState = System.Data.DataRowState.Deleted)) Then
      rowiInventoryCheckOut.Item("InventoryCheckOutDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowiInventoryCheckOut("InventoryCheckOutDate"))
      rowiInventoryCheckOut.Item("InventoryCheckOutDueDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowiInventoryCheckOut("InventoryCheckOutDueDate"))
    End If
    ' Modified and Deleted rows are compared against their Original version, which is what was
    ' read from the database. An Added row has no Original version, so its current values are
    ' stored; they are not used, because the concurrency check is skipped on insert.
    If (Not (rowiInventoryCheckOut.RowState = System.Data.DataRowState.Added)) Then
      m__InventoryCheckOutDateOriginal = rowiInventoryCheckOut("InventoryCheckOutDate", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutUserNameOriginal = rowiInventoryCheckOut("InventoryCheckOutUserName", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutQuantityOriginal = rowiInventoryCheckOut("InventoryCheckOutQuantity", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutFirstNameOriginal = rowiInventoryCheckOut("InventoryCheckOutFirstName", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutLastNameOriginal = rowiInventoryCheckOut("InventoryCheckOutLastName", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutSiteNameOriginal = rowiInventoryCheckOut("InventoryCheckOutSiteName", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutLocationNameOriginal = rowiInventoryCheckOut("InventoryCheckOutLocationName", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutJobNoOriginal = rowiInventoryCheckOut("InventoryCheckOutJobNo", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutDueDateOriginal = rowiInventoryCheckOut("InventoryCheckOutDueDate", System.Data.DataRowVersion.Original)
      m__InventoryCheckOutNoteOriginal = rowiInventoryCheckOut("InventoryCheckOutNote", System.Data.DataRowVersion.Original)
      m__InventoryItemTrackingIDOriginal = rowiInventoryCheckOut("InventoryItemTrackingID", System.Data.DataRowVersion.Original)
    Else
      m__InventoryCheckOutDateOriginal = rowiInventoryCheckOut("InventoryCheckOutDate")
      m__InventoryCheckOutUserNameOriginal = rowiInventoryCheckOut("InventoryCheckOutUserName")
      m__InventoryCheckOutQuantityOriginal = rowiInventoryCheckOut("InventoryCheckOutQuantity")
      m__InventoryCheckOutFirstNameOriginal = rowiInventoryCheckOut("InventoryCheckOutFirstName")
      m__InventoryCheckOutLastNameOriginal = rowiInventoryCheckOut("InventoryCheckOutLastName")
      m__InventoryCheckOutSiteNameOriginal = rowiInventoryCheckOut("InventoryCheckOutSiteName")
      m__InventoryCheckOutLocationNameOriginal = rowiInventoryCheckOut("InventoryCheckOutLocationName")
      m__InventoryCheckOutJobNoOriginal = rowiInventoryCheckOut("InventoryCheckOutJobNo")
      m__InventoryCheckOutDueDateOriginal = rowiInventoryCheckOut("InventoryCheckOutDueDate")
      m__InventoryCheckOutNoteOriginal = rowiInventoryCheckOut("InventoryCheckOutNote")
      m__InventoryItemTrackingIDOriginal = rowiInventoryCheckOut("InventoryItemTrackingID")
    End If
    ' _Gxremove is what Update tests to choose Delete over UpdateIinventorycheckout.
    _Gxremove = rowiInventoryCheckOut.RowState = System.Data.DataRowState.Deleted
    If (_Gxremove) Then
      ' Replaces the deleted row with a copy built from its Original version, so the DELETE and
      ' the concurrency check can read the key and column values that a deleted row would not
      ' give.
      rowiInventoryCheckOut = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiInventoryCheckOut), iInventoryCheckOutDataSet.iInventoryCheckOutRow)
    End If

  End Sub

  ''' <summary>
  ''' Runs after an INSERT or UPDATE reports a foreign-key error. If no iInventoryItemTracking row
  ''' has the row's InventoryItemTrackingID, it throws the tracking-specific exception. Otherwise it
  ''' throws the nested ForeignKeyNotFoundException with the "refinterror" message. In both cases it
  ''' ends with an exception, which Update's Catch turns into a rollback.
  ''' </summary>
  Private Sub CheckIntegrityErrorsIinventorycheckout()
    Dim cmdCheck As Deklarit.Data.ReadWriteCommand
    Dim drCheck As IDataReader

    cmdCheck = connDefault.GetCommand( "SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ",  False)
    If (cmdCheck.IDbCommand.Parameters.Count = 0) Then cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
    cmdCheck.SetParameter(0, rowiInventoryCheckOut("InventoryItemTrackingID"))

    drCheck = cmdCheck.FetchData()
    If (Not cmdCheck.HasMoreRows) Then
      drCheck.Close()
      Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"),resourceManagerTables.GetString("iInventoryItemTracking")))
    End If
    drCheck.Close()

    ' ForeignKeyNotFoundException here resolves to the class nested in this adapter, not the
    ' Deklarit base class of the same name.
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub

  ''' <summary>
  ''' Reads one row by the key in rowiInventoryCheckOut into that same row and sets RcdFound109 to 1
  ''' if found and 0 if not; the reader column ordinals 0 to 11 follow the order of the SELECT list.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim cmdNew As Deklarit.Data.ReadWriteCommand
    Dim drNew As IDataReader

    cmdNew = connDefault.GetCommand( "SELECT [InventoryCheckOutID], [InventoryCheckOutDate], [InventoryCheckOutUserName], [InventoryCheckOutQuantity], [InventoryCheckOutFirstName], [InventoryCheckOutLastName], [InventoryCheckOutSiteName], [InventoryCheckOutLocationName], [InventoryCheckOutJobNo], [InventoryCheckOutDueDate], [InventoryCheckOutNote], [InventoryItemTrackingID] FROM [iInventoryCheckOut] WITH (NOLOCK) WHERE [InventoryCheckOutID] = @InventoryCheckOutID ",  False)
    If (cmdNew.IDbCommand.Parameters.Count = 0) Then cmdNew.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", DbType.Int64))
    cmdNew.SetParameter(0, rowiInventoryCheckOut("InventoryCheckOutID"))

    drNew = cmdNew.FetchData()
    If (cmdNew.HasMoreRows) Then
      RcdFound109 = 1
      rowiInventoryCheckOut("InventoryCheckOutID") = dsDefault.Db.GetInt64(drNew, 0)
      rowiInventoryCheckOut("InventoryCheckOutDate") = dsDefault.Db.GetDateTime(drNew, 1)
      rowiInventoryCheckOut("InventoryCheckOutUserName") = dsDefault.Db.GetString(drNew, 2)
      rowiInventoryCheckOut("InventoryCheckOutQuantity") = dsDefault.Db.GetInt32(drNew, 3)
      rowiInventoryCheckOut("InventoryCheckOutFirstName") = dsDefault.Db.GetString(drNew, 4)
      rowiInventoryCheckOut("InventoryCheckOutLastName") = dsDefault.Db.GetString(drNew, 5)
      rowiInventoryCheckOut("InventoryCheckOutSiteName") = dsDefault.Db.GetString(drNew, 6)
      rowiInventoryCheckOut("InventoryCheckOutLocationName") = dsDefault.Db.GetString(drNew, 7)
      rowiInventoryCheckOut("InventoryCheckOutJobNo") = dsDefault.Db.GetString(drNew, 8)
      rowiInventoryCheckOut("InventoryCheckOutDueDate") = dsDefault.Db.GetDateTime(drNew, 9)
      rowiInventoryCheckOut("InventoryCheckOutNote") = dsDefault.Db.GetString(drNew, 10)
      rowiInventoryCheckOut("InventoryItemTrackingID") = dsDefault.Db.GetInt64(drNew, 11)
      ' Gx_mode is saved, set to Select and then restored from sMode109, so after this method it
      ' holds the same value as before.
      sMode109 = Gx_mode
      Gx_mode = StatementType.Select

      Gx_mode = sMode109
    Else
      RcdFound109 = 0
    End If

    drNew.Close()
  End Sub

  ''' <summary>
  ''' Optimistic concurrency check for update and delete. It re-reads the stored row with UPDLOCK
  ''' inside the current transaction. It throws DataLocked if the command reports a lock, and
  ''' DataChanged if the row is gone or any of the eleven non-key columns differs from the values
  ''' saved by ReadRowIinventorycheckout.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyIinventorycheckout()
    Dim cmdLock As Deklarit.Data.ReadWriteCommand
    Dim drLock As IDataReader

    ' An inserted row has no stored version to compare, so in Insert mode no query is run.
    If Not Gx_mode = StatementType.Insert Then
      ' UPDLOCK holds an update lock on the row until the transaction ends, so the row cannot
      ' change between this check and the write that follows.
      cmdLock = connDefault.GetCommand( "SELECT [InventoryCheckOutID], [InventoryCheckOutDate], [InventoryCheckOutUserName], [InventoryCheckOutQuantity], [InventoryCheckOutFirstName], [InventoryCheckOutLastName], [InventoryCheckOutSiteName], [InventoryCheckOutLocationName], [InventoryCheckOutJobNo], [InventoryCheckOutDueDate], [InventoryCheckOutNote], [InventoryItemTrackingID] FROM [iInventoryCheckOut] WITH (UPDLOCK) WHERE [InventoryCheckOutID] = @InventoryCheckOutID ",  False)
      If (cmdLock.IDbCommand.Parameters.Count = 0) Then cmdLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", DbType.Int64))
      cmdLock.SetParameter(0, rowiInventoryCheckOut("InventoryCheckOutID"))

      drLock = cmdLock.FetchData()
      If ( cmdLock.Locked()) Then
        drLock.Close()
        Throw New iInventoryCheckOutDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"),resourceManagerTables.GetString("iInventoryCheckOut")))
      End If
      _Condition = false
      ' The comparison is split over three If statements that accumulate into _Condition. The
      ' HasMoreRows test comes first and OrElse short-circuits, so a missing row sets _Condition
      ' without reading any column. Dates are compared with ObjectDateEquals and strings with
      ' ObjectStringEquals.
      If ((Not cmdLock.HasMoreRows) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__InventoryCheckOutDateOriginal, dsDefault.Db.GetDateTime(drLock, 1))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutUserNameOriginal, dsDefault.Db.GetString(drLock, 2))) OrElse (Not (m__InventoryCheckOutQuantityOriginal.Equals( dsDefault.Db.GetInt32(drLock, 3)))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutFirstNameOriginal, dsDefault.Db.GetString(drLock, 4))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutLastNameOriginal, dsDefault.Db.GetString(drLock, 5)))) Then
        _Condition = true
      End If
      If (_Condition OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutSiteNameOriginal, dsDefault.Db.GetString(drLock, 6))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutLocationNameOriginal, dsDefault.Db.GetString(drLock, 7))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutJobNoOriginal, dsDefault.Db.GetString(drLock, 8))) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__InventoryCheckOutDueDateOriginal, dsDefault.Db.GetDateTime(drLock, 9))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryCheckOutNoteOriginal, dsDefault.Db.GetString(drLock, 10)))) Then
        _Condition = true
      End If
      ' One final test on _Condition and the tracking ID decides the exception. For example, if
      ' another user changed InventoryCheckOutNote after this row was loaded, the second If sets
      ' _Condition and this one throws DataChanged.
      If (_Condition OrElse (Not (m__InventoryItemTrackingIDOriginal.Equals( dsDefault.Db.GetInt64(drLock, 11))))) Then
        drLock.Close()
        Throw New iInventoryCheckOutDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"),resourceManagerTables.GetString("iInventoryCheckOut")))
      End If
      drLock.Close()
    End If
  End Sub

  ''' <summary>
  ''' Inserts the current row and writes the new identity into its key. The steps run in a fixed
  ''' order: the concurrency call, which does nothing in Insert mode; the Updating event; the
  ''' INSERT; the error checks; the Updated event; EndLevel.
  ''' </summary>
  Private Sub InsertIinventorycheckout()
    CheckOptimisticConcurrencyIinventorycheckout()
    AfterConfirmIinventorycheckout()

    Dim cmdInsert As Deklarit.Data.ReadWriteCommand
    Dim drInsert As IDataReader

    ' The key column is not listed, so the database generates it. The SELECT SCOPE_IDENTITY() in
    ' the same batch returns the identity created by this statement in this scope.
    cmdInsert = connDefault.GetCommand( "INSERT INTO [iInventoryCheckOut] ([InventoryCheckOutDate], [InventoryCheckOutUserName], [InventoryCheckOutQuantity], [InventoryCheckOutFirstName], [InventoryCheckOutLastName], [InventoryCheckOutSiteName], [InventoryCheckOutLocationName], [InventoryCheckOutJobNo], [InventoryCheckOutDueDate], [InventoryCheckOutNote], [InventoryItemTrackingID]) VALUES (@InventoryCheckOutDate, @InventoryCheckOutUserName, @InventoryCheckOutQuantity, @InventoryCheckOutFirstName, @InventoryCheckOutLastName, @InventoryCheckOutSiteName, @InventoryCheckOutLocationName, @InventoryCheckOutJobNo, @InventoryCheckOutDueDate, @InventoryCheckOutNote, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()",  False)
    If (cmdInsert.IDbCommand.Parameters.Count = 0) Then

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutDate", DbType.Date))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutUserName", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutQuantity", DbType.Int32))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutFirstName", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutLastName", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutSiteName", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutLocationName", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutJobNo", DbType.String,50))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutDueDate", DbType.Date))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutNote", DbType.String,500))

      cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
    End If

    ' Adding ForeignKey and DuplicateKey to ErrorMask lets those failures be read afterwards
    ' through ForeignKeyError and DupKey, which the code tests below.
    cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
    cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey


    ' Parameter indexes 0 to 10 must match the order in which the parameters were added above. The
    ' date columns use SetParameterDateObject, the rest SetParameter.
    cmdInsert.SetParameterDateObject(0,rowiInventoryCheckOut("InventoryCheckOutDate"))


    cmdInsert.SetParameter(1, rowiInventoryCheckOut("InventoryCheckOutUserName"))


    cmdInsert.SetParameter(2, rowiInventoryCheckOut("InventoryCheckOutQuantity"))


    cmdInsert.SetParameter(3, rowiInventoryCheckOut("InventoryCheckOutFirstName"))


    cmdInsert.SetParameter(4, rowiInventoryCheckOut("InventoryCheckOutLastName"))


    cmdInsert.SetParameter(5, rowiInventoryCheckOut("InventoryCheckOutSiteName"))


    cmdInsert.SetParameter(6, rowiInventoryCheckOut("InventoryCheckOutLocationName"))


    cmdInsert.SetParameter(7, rowiInventoryCheckOut("InventoryCheckOutJobNo"))

 
    cmdInsert.SetParameterDateObject(8,rowiInventoryCheckOut("InventoryCheckOutDueDate"))


    cmdInsert.SetParameter(9, rowiInventoryCheckOut("InventoryCheckOutNote"))


    cmdInsert.SetParameter(10, rowiInventoryCheckOut("InventoryItemTrackingID"))



    drInsert = cmdInsert.FetchData()
    If (Not cmdInsert.ForeignKeyError() AndAlso Not cmdInsert.DupKey()) Then
      ' SCOPE_IDENTITY() comes back as a decimal, so it is converted to Int64. For example, 1234D
      ' becomes 1234 and is stored as the row's InventoryCheckOutID. No identity is read when the
      ' insert failed.
      rowiInventoryCheckOut.InventoryCheckOutID = Convert.ToInt64( drInsert.GetDecimal(0) )
    End If
    drInsert.Close()
    ' The duplicate-key test runs after the reader is closed and before the foreign-key test, so a
    ' row failing both reports the duplicate key.
    If (cmdInsert.DupKey()) Then
      Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iInventoryCheckOut")))
    End If
    If (cmdInsert.ForeignKeyError()) Then
      CheckIntegrityErrorsIinventorycheckout()
    End If
    ' Updated is raised only after the checks above pass, so handlers see the row with its
    ' generated key.
    OniInventoryCheckOutUpdated(New iInventoryCheckOutEventArgs(rowiInventoryCheckOut, StatementType.Insert))
    EndLevelIinventorycheckout()
  End Sub

  ''' <summary>
  ''' Writes all non-key columns of the current row, matched by InventoryCheckOutID. The concurrency
  ''' check and the Updating event run first, and the UPDLOCK they rely on is still held when the
  ''' UPDATE runs.
  ''' </summary>
  Private Sub UpdateIinventorycheckout()
    CheckOptimisticConcurrencyIinventorycheckout()
    AfterConfirmIinventorycheckout()
    Dim cmdUpdate As Deklarit.Data.ReadWriteCommand
    cmdUpdate = connDefault.GetCommand( "UPDATE [iInventoryCheckOut] SET [InventoryCheckOutDate]=@InventoryCheckOutDate, [InventoryCheckOutUserName]=@InventoryCheckOutUserName, [InventoryCheckOutQuantity]=@InventoryCheckOutQuantity, [InventoryCheckOutFirstName]=@InventoryCheckOutFirstName, [InventoryCheckOutLastName]=@InventoryCheckOutLastName, [InventoryCheckOutSiteName]=@InventoryCheckOutSiteName, [InventoryCheckOutLocationName]=@InventoryCheckOutLocationName, [InventoryCheckOutJobNo]=@InventoryCheckOutJobNo, [InventoryCheckOutDueDate]=@InventoryCheckOutDueDate, [InventoryCheckOutNote]=@InventoryCheckOutNote, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [InventoryCheckOutID] = @InventoryCheckOutID" , False)
    If (cmdUpdate.IDbCommand.Parameters.Count = 0) Then

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutDate", DbType.Date))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutUserName", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutQuantity", DbType.Int32))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutFirstName", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutLastName", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutSiteName", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutLocationName", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutJobNo", DbType.String,50))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutDueDate", DbType.Date))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutNote", DbType.String,500))

      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))

      ' The key parameter is added last, so it sits at index 11, which is the index SetParameter
      ' uses for the WHERE clause below.
      cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", DbType.Int64))
    End If

    ' Only the foreign-key bit is added here; a foreign-key failure is then passed to
    ' CheckIntegrityErrorsIinventorycheckout.
    cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey

    cmdUpdate.SetParameterDateObject(0, rowiInventoryCheckOut("InventoryCheckOutDate"))

    cmdUpdate.SetParameter(1, rowiInventoryCheckOut("InventoryCheckOutUserName"))

    cmdUpdate.SetParameter(2, rowiInventoryCheckOut("InventoryCheckOutQuantity"))

    cmdUpdate.SetParameter(3, rowiInventoryCheckOut("InventoryCheckOutFirstName"))

    cmdUpdate.SetParameter(4, rowiInventoryCheckOut("InventoryCheckOutLastName"))

    cmdUpdate.SetParameter(5, rowiInventoryCheckOut("InventoryCheckOutSiteName"))

    cmdUpdate.SetParameter(6, rowiInventoryCheckOut("InventoryCheckOutLocationName"))

    cmdUpdate.SetParameter(7, rowiInventoryCheckOut("InventoryCheckOutJobNo"))


    cmdUpdate.SetParameterDateObject(8, rowiInventoryCheckOut("InventoryCheckOutDueDate"))

    cmdUpdate.SetParameter(9, rowiInventoryCheckOut("InventoryCheckOutNote"))

    cmdUpdate.SetParameter(10, rowiInventoryCheckOut("InventoryItemTrackingID"))

    cmdUpdate.SetParameter(11, rowiInventoryCheckOut("InventoryCheckOutID"))


    ' The affected-row count is not checked; a vanished row has already been caught by the
    ' concurrency check.
    cmdUpdate.ExecuteStmt()
    If (cmdUpdate.ForeignKeyError()) Then
      CheckIntegrityErrorsIinventorycheckout()
    End If
    OniInventoryCheckOutUpdated(New iInventoryCheckOutEventArgs(rowiInventoryCheckOut, StatementType.Update))
    EndLevelIinventorycheckout()
  End Sub

  ''' <summary>
  ''' Deletes the stored row for the current key. Gx_mode is set to Delete first so that both the
  ''' concurrency check and the Updating event see Delete mode.
  ''' </summary>
  Private Sub Delete()
    Gx_mode = StatementType.Delete
    Dim cmdDelete As Deklarit.Data.ReadWriteCommand

    CheckOptimisticConcurrencyIinventorycheckout()
    AfterConfirmIinventorycheckout()

    cmdDelete = connDefault.GetCommand( "DELETE FROM [iInventoryCheckOut]  WHERE [InventoryCheckOutID] = @InventoryCheckOutID", False)
    If (cmdDelete.IDbCommand.Parameters.Count = 0) Then

      cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", DbType.Int64))
    End If
    cmdDelete.ErrorMask = cmdDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey

    ' rowiInventoryCheckOut is the copy made in ReadRowIinventorycheckout, so its key is readable
    ' even though the source row is Deleted.
    cmdDelete.SetParameter(0, rowiInventoryCheckOut("InventoryCheckOutID"))

    cmdDelete.ExecuteStmt()
    OniInventoryCheckOutUpdated(New iInventoryCheckOutEventArgs(rowiInventoryCheckOut, StatementType.Delete))

    ' Marks the copy Deleted after the Updated event. Handlers therefore receive the row while its
    ' values can still be read.
    rowiInventoryCheckOut.Delete()
    ' Gx_mode is saved and set to Delete around EndLevel and restored afterwards, so after this
    ' call it holds Delete, the value set at the top.
    sMode109 = Gx_mode
    Gx_mode = StatementType.Delete

    EndLevelIinventorycheckout()
    Gx_mode = sMode109
  End Sub

  ''' <summary>
  ''' Resets IsModified to 0 at the end of each row's write.
  ''' </summary>
  Private Sub EndLevelIinventorycheckout()
    IsModified = 0

  End Sub

  ''' <summary>
  ''' Builds and opens the key-filtered SELECT, then loads its records. Whatever startRow and
  ''' maxRows are, the WHERE clause keeps at most one row.
  ''' </summary>
  Private Sub ScanByInventoryCheckOutID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[InventoryCheckOutID] = @InventoryCheckOutID"
    ' maxRows below 0, such as the -1 the Fill methods pass, means no limit. 0 and above choose
    ' between TOP and ROW_NUMBER paging.
    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString109 + "  FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID]"
      Else
        ' The ROW_NUMBER window is 1-based while startRow is 0-based, hence startRow + 1. For
        ' example, startRow 10 with maxRows 5 gives BETWEEN 11 AND 15.
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString109 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckOutID] ) AS DK_PAGENUM   FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString109 + " FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID] "
    End If
    cmiInventoryCheckOutSelect5 = connDefault.GetCommand( scmdbuf, False)
    If (cmiInventoryCheckOutSelect5.IDbCommand.Parameters.Count = 0) Then

      cmiInventoryCheckOutSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryCheckOutID", DbType.Int64))
    End If

    ' The filter value comes from the detached row that FillByInventoryCheckOutID prepared.
    cmiInventoryCheckOutSelect5.SetParameter(0, rowiInventoryCheckOut("InventoryCheckOutID"))
    iInventoryCheckOutSelect5 = cmiInventoryCheckOutSelect5.FetchData()
    ' RcdFound109 is cleared before the first ScanLoad sets it to 1, so an empty result leaves 0,
    ' the value FillByInventoryCheckOutID turns into False.
    Me.RcdFound109 = 0
    ScanLoadIinventorycheckout()
    LoadDataIinventorycheckout(maxRows)
  End Sub

  ''' <summary>
  ''' Same paging rules as ScanByInventoryCheckOutID, filtered by InventoryItemTrackingID and
  ''' ordered by InventoryCheckOutID. Many rows can match here.
  ''' </summary>
  Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString109 + "  FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString109 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckOutID] ) AS DK_PAGENUM   FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString109 + " FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID] "
    End If
    cmiInventoryCheckOutSelect5 = connDefault.GetCommand( scmdbuf, False)
    If (cmiInventoryCheckOutSelect5.IDbCommand.Parameters.Count = 0) Then

      cmiInventoryCheckOutSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
    End If

    cmiInventoryCheckOutSelect5.SetParameter(0, rowiInventoryCheckOut("InventoryItemTrackingID"))
    iInventoryCheckOutSelect5 = cmiInventoryCheckOutSelect5.FetchData()
    Me.RcdFound109 = 0
    ScanLoadIinventorycheckout()
    LoadDataIinventorycheckout(maxRows)
  End Sub

  ''' <summary>
  ''' Unfiltered form of the scan: m_WhereString is empty, so the SQL covers the whole table. No
  ''' parameters are bound.
  ''' </summary>
  Private Sub ScanStartIinventorycheckout(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString109 + "  FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString109 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckOutID] ) AS DK_PAGENUM   FROM [iInventoryCheckOut] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()

      End If
    Else
      scmdbuf = "SELECT " + m_SelectString109 + " FROM [iInventoryCheckOut] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryCheckOutID] "
    End If

    cmiInventoryCheckOutSelect5 = connDefault.GetCommand( scmdbuf, False)

    iInventoryCheckOutSelect5 = cmiInventoryCheckOutSelect5.FetchData()
    Me.RcdFound109 = 0
    ScanLoadIinventorycheckout()
    LoadDataIinventorycheckout(maxRows)
  End Sub

  ''' <summary>
  ''' Advances the shared reader, records whether a record was read in the command's HasMoreRows,
  ''' and loads it. When the reader is exhausted, RcdFound109 stays 0, which ends the load loop.
  ''' </summary>
  Private Sub ScanNextIinventorycheckout()
    cmiInventoryCheckOutSelect5.HasMoreRows = iInventoryCheckOutSelect5.Read()
    Me.RcdFound109 = 0
    ScanLoadIinventorycheckout()
  End Sub

  ''' <summary>
  ''' Copies the reader's current record into rowiInventoryCheckOut and sets RcdFound109 to 1. When
  ''' HasMoreRows is False it changes nothing, so RcdFound109 keeps the 0 its callers set.
  ''' </summary>
  Private Sub ScanLoadIinventorycheckout()
    Gx_mode = StatementType.Select

    If (cmiInventoryCheckOutSelect5.HasMoreRows) Then
      Me.RcdFound109 = 1
      rowiInventoryCheckOut("InventoryCheckOutID") = dsDefault.Db.GetInt64(iInventoryCheckOutSelect5, 0)
      rowiInventoryCheckOut("InventoryCheckOutDate") = dsDefault.Db.GetDateTime(iInventoryCheckOutSelect5, 1)
      rowiInventoryCheckOut("InventoryCheckOutUserName") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 2)
      rowiInventoryCheckOut("InventoryCheckOutQuantity") = dsDefault.Db.GetInt32(iInventoryCheckOutSelect5, 3)
      rowiInventoryCheckOut("InventoryCheckOutFirstName") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 4)
      rowiInventoryCheckOut("InventoryCheckOutLastName") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 5)
      rowiInventoryCheckOut("InventoryCheckOutSiteName") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 6)
      rowiInventoryCheckOut("InventoryCheckOutLocationName") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 7)
      rowiInventoryCheckOut("InventoryCheckOutJobNo") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 8)
      rowiInventoryCheckOut("InventoryCheckOutDueDate") = dsDefault.Db.GetDateTime(iInventoryCheckOutSelect5, 9)
      rowiInventoryCheckOut("InventoryCheckOutNote") = dsDefault.Db.GetString(iInventoryCheckOutSelect5, 10)
      rowiInventoryCheckOut("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iInventoryCheckOutSelect5, 11)
    End If
  End Sub

  Private Sub ScanEndIinventorycheckout()
    iInventoryCheckOutSelect5.Close()


  End Sub

  ''' <summary>
  ''' Raises Updating with the current row and Gx_mode before the SQL statement runs. An exception
  ''' from a handler propagates into Update's Catch and rolls back the transaction.
  ''' </summary>
  Private Sub AfterConfirmIinventorycheckout()
    OniInventoryCheckOutUpdating( New iInventoryCheckOutEventArgs(rowiInventoryCheckOut, Gx_mode) )

  End Sub

  ''' <summary>
  ''' Gives the scan a fresh detached row to fill, so each loaded record becomes a separate DataRow.
  ''' </summary>
  Private Sub CreateNewRowIinventorycheckout()
    rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.NewiInventoryCheckOutRow()
  End Sub

  ''' <summary>
  ''' Full-table load into iInventoryCheckOutSet. BeginLoadData suspends notifications and
  ''' constraint checks while rows are added, and EndLoadData re-applies them.
  ''' </summary>
  Private Sub LoadChildIinventorycheckout(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowIinventorycheckout() 

    Dim enforceOld As Boolean
    ' EnforceConstraints is read before the load and written back afterwards, so the data set ends
    ' with the same setting it started with.
    enforceOld = iInventoryCheckOutSet.EnforceConstraints
    iInventoryCheckOutSet.iInventoryCheckOut.BeginLoadData()

    ScanStartIinventorycheckout(startRow, maxRows)

    iInventoryCheckOutSet.iInventoryCheckOut.EndLoadData()
    iInventoryCheckOutSet.EnforceConstraints = enforceOld
  End Sub

  ''' <summary>
  ''' Adds records to the table until the reader runs out or maxRows rows have been added. With
  ''' maxRows -1 the count never matches, so the loop runs until the reader is exhausted. For
  ''' example, with maxRows 2 and 5 matching records, rows 1 and 2 are added and the loop stops.
  ''' </summary>
  Private Sub LoadDataIinventorycheckout( ByVal maxRows As Integer)
    Dim recNum As Integer
    recNum = 0

    If Not (Me.RcdFound109 = 0) Then
      ' The scan methods already loaded the first record; this call copies the same current record
      ' into the row again, so the first row added carries the reader's first record.
      ScanLoadIinventorycheckout()
      Do While (Not (Me.RcdFound109 = 0)) And (Not (recNum = maxRows))
        recNum = recNum + 1
        ' The order inside the loop matters: add the filled row, create a new empty row, then read
        ' the next record into it. Reading before creating would overwrite the row just added.
        LoadRowIinventorycheckout()
        CreateNewRowIinventorycheckout()
        ScanNextIinventorycheckout()
      Loop
    End If

    ' RcdFound109 is set to 1 when any row was added. After the loop it is otherwise 0, so this is
    ' what tells FillByInventoryCheckOutID the key was found.
    If (recNum> 0) Then
      Me.RcdFound109 = 1
    End If

    ' Closes the reader whether or not any rows matched.
    ScanEndIinventorycheckout()

    ' Leaves rowiInventoryCheckOut pointing at the last row of the table, not at the unused empty
    ' row created by the final pass of the loop.
    If (iInventoryCheckOutSet.iInventoryCheckOut.Count > 0) Then rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.Item(iInventoryCheckOutSet.iInventoryCheckOut.Count - 1)
  End Sub

  ''' <summary>
  ''' Wraps the key scan in BeginLoadData and EndLoadData and keeps the EnforceConstraints setting,
  ''' as LoadChildIinventorycheckout does.
  ''' </summary>
  Private Sub LoadByInventoryCheckOutID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforceOld As Boolean
    enforceOld = iInventoryCheckOutSet.EnforceConstraints
    iInventoryCheckOutSet.iInventoryCheckOut.BeginLoadData()

    ScanByInventoryCheckOutID(startRow, maxRows)

    iInventoryCheckOutSet.iInventoryCheckOut.EndLoadData()
    iInventoryCheckOutSet.EnforceConstraints = enforceOld
    If (iInventoryCheckOutSet.iInventoryCheckOut.Count > 0) Then rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.Item(iInventoryCheckOutSet.iInventoryCheckOut.Count - 1)
  End Sub

  ''' <summary>
  ''' Same wrapper as LoadByInventoryCheckOutID, around the tracking-ID scan used by both
  ''' FillByInventoryItemTrackingID and its paged form.
  ''' </summary>
  Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforceOld As Boolean
    enforceOld = iInventoryCheckOutSet.EnforceConstraints
    iInventoryCheckOutSet.iInventoryCheckOut.BeginLoadData()

    ScanByInventoryItemTrackingID(startRow, maxRows)

    iInventoryCheckOutSet.iInventoryCheckOut.EndLoadData()
    iInventoryCheckOutSet.EnforceConstraints = enforceOld
    If (iInventoryCheckOutSet.iInventoryCheckOut.Count > 0) Then rowiInventoryCheckOut = iInventoryCheckOutSet.iInventoryCheckOut.Item(iInventoryCheckOutSet.iInventoryCheckOut.Count - 1)
  End Sub

  Private Sub AddRowIinventorycheckout()
    iInventoryCheckOutSet.iInventoryCheckOut.AddiInventoryCheckOutRow(rowiInventoryCheckOut)
  End Sub

  ''' <summary>
  ''' Raised after each successful insert, update or delete, with the row and the statement type.
  ''' </summary>
  Public Event iInventoryCheckOutUpdated As iInventoryCheckOutUpdateEventHandler

  ''' <summary>
  ''' Raised before each insert, update or delete SQL statement runs, from
  ''' AfterConfirmIinventorycheckout.
  ''' </summary>
  Public Event iInventoryCheckOutUpdating As iInventoryCheckOutUpdateEventHandler

  Public Delegate Sub iInventoryCheckOutUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryCheckOutDataAdapter.iInventoryCheckOutEventArgs)

  ''' <summary>
  ''' The Nothing test on the compiler-generated backing field skips building the call when no
  ''' handler is attached.
  ''' </summary>
  Private Sub OniInventoryCheckOutUpdated(ByVal e As iInventoryCheckOutEventArgs)
    If (Not iInventoryCheckOutUpdatedEvent Is Nothing) Then
      RaiseEvent iInventoryCheckOutUpdated(Me, e)
    End If
  End Sub

  Private Sub OniInventoryCheckOutUpdating(ByVal e As iInventoryCheckOutEventArgs)
    If (Not iInventoryCheckOutUpdatingEvent Is Nothing) Then
      RaiseEvent iInventoryCheckOutUpdating(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Carries the row being written and whether it is an insert, update or delete. Row is writable,
  ''' so a handler can replace the reference it holds; the adapter keeps writing its own
  ''' rowiInventoryCheckOut.
  ''' </summary>
  Public Class iInventoryCheckOutEventArgs
    Inherits System.EventArgs

    Public Sub New(ByVal row As iInventoryCheckOutDataSet.iInventoryCheckOutRow, ByVal statementType As StatementType)
      Me.m_dataRow = row
      Me.m_statementType = statementType
    End Sub


    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As iInventoryCheckOutDataSet.iInventoryCheckOutRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As iInventoryCheckOutDataSet.iInventoryCheckOutRow)
        m_dataRow = Value
      End Set
    End Property
    Private m_statementType As StatementType
    Private m_dataRow As iInventoryCheckOutDataSet.iInventoryCheckOutRow
  End Class


#Region " ErrorClasses "

    ''' <summary>
    ''' Thrown by the key-based Fill when no row has the requested InventoryCheckOutID.
    ''' </summary>
    <Serializable()> _
  Public Class iInventoryCheckOutNotFoundException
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

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub


  End Class

    ''' <summary>
    ''' Thrown when a write fails on a foreign key and no iInventoryItemTracking row has the
    ''' referenced ID.
    ''' </summary>
    <Serializable()> _
  Public Class iInventoryItemTrackingForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException

#Region " Constructors "

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region

  End Class

    ''' <summary>
    ''' Nested type with the same name as its Deklarit base. Inside this adapter the unqualified
    ''' name refers to this class, which is thrown when a foreign-key failure occurs although the
    ''' tracking row exists.
    ''' </summary>
    <Serializable()> _
  Public Class ForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException

#Region " Constructors "

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region

  End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <Serializable()> _
  Public Class iInventoryCheckOutDataLockedException
    Inherits Deklarit.DataLockedException

#Region " Constructors "

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region

  End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored row is missing or any column differs from
    ''' the value first read.
    ''' </summary>
    <Serializable()> _
  Public Class iInventoryCheckOutDataChangedException
    Inherits Deklarit.DataChangedException

#Region " Constructors "

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region

  End Class

#End Region

  ''' <summary>
  ''' Transaction that connections are taken under. It is set either by the caller through
  ''' Transaction or by Initialize from the thread's named data slot.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot. In that case Initialize reads the
  ''' slot again on each call, while a transaction set by the caller is kept.
  ''' </summary>
  Private daTransactionFromSlot As Boolean

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal value As IDbTransaction)
      ' A caller-set transaction clears the slot flag, so Initialize no longer replaces it unless
      ' it is set to Nothing.
      daCurrentTransaction = value
      daTransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' Cursor row shared by the scan, read and write helpers. The scans fill it, Update points it at
  ''' each changed row in turn, and ReadRowIinventorycheckout may swap it for a copy of a deleted
  ''' row.
  ''' </summary>
  Private rowiInventoryCheckOut As iInventoryCheckOutDataSet.iInventoryCheckOutRow
  ''' <summary>
  ''' Created lazily by GetFillParameters. Its presence switches Fill(dataSet) to the key-based
  ''' load.
  ''' </summary>
  Private fillDataParameters() As System.Data.Common.DbParameter
  ''' <summary>
  ''' Column list shared by all scan queries. Its order fixes the reader ordinals 0 to 11 that
  ''' ScanLoadIinventorycheckout reads.
  ''' </summary>
  Private ReadOnly m_SelectString109 As String = "TM1.[InventoryCheckOutID], TM1.[InventoryCheckOutDate], TM1.[InventoryCheckOutUserName], TM1.[InventoryCheckOutQuantity], TM1.[InventoryCheckOutFirstName], TM1.[InventoryCheckOutLastName], TM1.[InventoryCheckOutSiteName], TM1.[InventoryCheckOutLocationName], TM1.[InventoryCheckOutJobNo], TM1.[InventoryCheckOutDueDate], TM1.[InventoryCheckOutNote], TM1.[InventoryItemTrackingID]"
  ''' <summary>
  ''' 1 when the last scan or key lookup found a record, otherwise 0. It controls the load loop and
  ''' the result of FillByInventoryCheckOutID.
  ''' </summary>
  Private RcdFound109 As Short
  Private IsModified As Short
  Private recordCount As Integer
  ''' <summary>
  ''' SQL text built by the scan methods just before the command is created.
  ''' </summary>
  Private scmdbuf As String

    ''' <summary>
    ''' WHERE clause spliced into scmdbuf; empty for the full-table scan.
    ''' </summary>
    Private m_WhereString As String

    ''' <summary>
    ''' True while the row being written was Deleted, set in ReadRowIinventorycheckout.
    ''' </summary>
    Private _Gxremove As Boolean


  ''' <summary>
  ''' Must run before any dsDefault use. It replaces iInventoryCheckOutSet with an empty set, resets
  ''' the per-call fields, resolves the transaction, and creates the DataStore that Cleanup
  ''' disposes.
  ''' </summary>
  Private Sub InitializeMembers()
    iInventoryCheckOutSet = New iInventoryCheckOutDataSet()
    Initialize()

    dsDefault      = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

  ''' <summary>
  ''' Values a row had when it was read. ReadRowIinventorycheckout sets them and the concurrency
  ''' check compares them with the stored row.
  ''' </summary>
  Private m__InventoryCheckOutDateOriginal As Object
  Private m__InventoryCheckOutUserNameOriginal As Object
  Private m__InventoryCheckOutQuantityOriginal As Object
  Private m__InventoryCheckOutFirstNameOriginal As Object
  Private m__InventoryCheckOutLastNameOriginal As Object
  Private m__InventoryCheckOutSiteNameOriginal As Object
  Private m__InventoryCheckOutLocationNameOriginal As Object
  Private m__InventoryCheckOutJobNoOriginal As Object
  Private m__InventoryCheckOutDueDateOriginal As Object
  Private m__InventoryCheckOutNoteOriginal As Object
  Private m__InventoryItemTrackingIDOriginal As Object

    ''' <summary>
    ''' Accumulates the column mismatches across the three tests in
    ''' CheckOptimisticConcurrencyIinventorycheckout.
    ''' </summary>
    Private _Condition As Boolean

    ''' <summary>
    ''' Created in InitializeMembers and disposed in Cleanup, so it is valid only between those
    ''' calls.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

  ''' <summary>
  ''' Command and reader pairs for the tracking-ID count and the full count. Each is recreated on
  ''' every call.
  ''' </summary>
  Dim cmiInventoryCheckOutSelect1 As Deklarit.Data.ReadWriteCommand
  Dim iInventoryCheckOutSelect1 As IDataReader
  Dim cmiInventoryCheckOutSelect2 As Deklarit.Data.ReadWriteCommand
  Dim iInventoryCheckOutSelect2 As IDataReader

  ''' <summary>
  ''' Command and reader of the active scan. They stay open across ScanNextIinventorycheckout calls
  ''' until ScanEndIinventorycheckout closes the reader.
  ''' </summary>
  Dim cmiInventoryCheckOutSelect5 As Deklarit.Data.ReadWriteCommand
  ''' <summary>
  ''' Statement type of the current operation; it is passed in the Updating event and read by the
  ''' concurrency check to skip inserts.
  ''' </summary>
  Dim Gx_mode As StatementType
  ''' <summary>
  ''' Holds Gx_mode while a method changes it temporarily, so the earlier value can be restored.
  ''' </summary>
  Dim sMode109 As StatementType
  Dim iInventoryCheckOutSelect5 As IDataReader
  ''' <summary>
  ''' Resets per-call state so nothing from a previous call leaks into the next. Each original-value
  ''' field gets a fresh placeholder object until ReadRowIinventorycheckout sets it.
  ''' </summary>
  Private Sub Initialize()
    resourceManager         = Deklarit.Utils.ResourceManager.Instance
    ' Localized table names, looked up from the "Tables" resources of this assembly, fill the {0}
    ' in the messages of the exceptions.
    resourceManagerTables   = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
    RcdFound109 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove= false
    m__InventoryCheckOutDateOriginal  = New Object()
    m__InventoryCheckOutUserNameOriginal  = New Object()
    m__InventoryCheckOutQuantityOriginal  = New Object()
    m__InventoryCheckOutFirstNameOriginal  = New Object()
    m__InventoryCheckOutLastNameOriginal  = New Object()
    m__InventoryCheckOutSiteNameOriginal  = New Object()
    m__InventoryCheckOutLocationNameOriginal  = New Object()
    m__InventoryCheckOutJobNoOriginal  = New Object()
    m__InventoryCheckOutDueDateOriginal  = New Object()
    m__InventoryCheckOutNoteOriginal  = New Object()
    m__InventoryItemTrackingIDOriginal  = New Object()
    _Condition= false
    IsModified = 0
    m_WhereString = ""

    ' Takes the transaction stored in the thread's named data slot when none is set or the current
    ' one also came from the slot. A transaction set by the caller is left in place.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
        Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        Me.daTransactionFromSlot = True
    End If
  End Sub

  ''' <summary>
  ''' Disposes the DataStore created by InitializeMembers. Every public method calls it from Finally
  ''' or on its error path, so it must not be called before InitializeMembers.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub


End Class
