' Moves rows of the iPallet table between a SQL Server database and a typed iPalletDataSet through
' the IDataAdapter contract. Reads build SQL text, optionally paged with TOP or ROW_NUMBER, and
' stream results through a shared reader into the shared row field rowiPallet, adding each row to
' the table. Writes walk the changed rows inside one transaction, choosing insert, update or
' delete from each row's state, and commit or roll back as a whole. Each public operation starts
' with InitializeMembers, which builds a fresh data store and picks up a transaction, and ends
' with Cleanup, which disposes that store. Two events surround each write, and nested exceptions
' report pallets that are missing, locked, changed or still referenced.
Imports System.Reflection
Imports System.Resources
Imports System.Data.Common
Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports DeKlarit.Utils
Imports Deklarit.EnterpriseLibrary.Security.Security


''' <summary>
''' Per-call state such as the current row, reader, mode and found flag lives in fields, so calls on
''' one instance share and overwrite it.
''' </summary>
Public Class iPalletDataAdapter 
  Implements Data.IDataAdapter
  Implements IiPalletDataAdapter
  Dim iPalletSet As iPalletDataSet
  Dim daCurrentTransaction As IDbTransaction
  Dim daTransactionFromSlot As Boolean
  ''' <summary>
  ''' The row being read or written: scans fill its columns before it is added, and Update points it
  ''' at each changed row, or at a clone of a deleted one.
  ''' </summary>
  Dim rowiPallet As iPalletDataSet.iPalletRow
  ''' <summary>
  ''' Stays Nothing until GetFillParameters creates it; once set, Fill(iPalletDataSet) loads only
  ''' the pallet whose key is in its first parameter.
  ''' </summary>
  Private fillDataParameters As Data.Common.DbParameter()
  ''' <summary>
  ''' Column list shared by both scans; ScanLoadIpallet reads columns 0 and 1 by position, so this
  ''' order must match those reads.
  ''' </summary>
  Private ReadOnly m_SelectString72 As String = "TM1.[PalletID], TM1.[PalletDescription]"
  Public Event iPalletUpdated As iPalletUpdateEventHandler
  Public Event iPalletUpdating As iPalletUpdateEventHandler
  ''' <summary>
  ''' Set to 1 when a row was found or loaded and 0 otherwise; FillByPalletID turns it into its
  ''' Boolean result.
  ''' </summary>
  Dim RcdFound72 As Short
  Dim IsModified As Short
  Dim recordCount As Integer
  Dim scmdbuf As String
  Dim m_WhereString As String
  Private _Gxremove As Boolean
  Private dsDefault As Deklarit.Data.DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As Deklarit.Data.ReadWriteConnection
  Private cmiPalletSelect1 As Deklarit.Data.ReadWriteCommand
  Private iPalletSelect1 As IDataReader
  Private cmiPalletSelect4 As Deklarit.Data.ReadWriteCommand
  Private iPalletSelect4 As IDataReader
  ''' <summary>
  ''' Statement type of the current operation, passed to Updating handlers and checked so the
  ''' concurrency test skips inserts.
  ''' </summary>
  Private Gx_mode As Data.StatementType
  Private sMode72 As Data.StatementType
  ''' <summary>
  ''' Description as first read, captured by ReadRowIpallet and compared with the stored value by
  ''' CheckOptimisticConcurrencyIpallet.
  ''' </summary>
  Private m__PalletDescriptionOriginal As Object

  ''' <summary>
  ''' Runs at the start of every public operation: resets state, resolves the transaction and
  ''' creates a new data store from the configured connection string, which Cleanup later disposes.
  ''' </summary>
  Private Sub InitializeMembers()
    iPalletSet = New iPalletDataSet
    Initialize()
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub
  ''' <summary>
  ''' Setting this explicitly clears daTransactionFromSlot, so Initialize keeps the given
  ''' transaction instead of replacing it from the thread slot.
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
  ''' Fixed at Passthrough; assigned values are ignored, as they are for MissingSchemaAction below.
  ''' </summary>
  Public Property MissingMappingAction() As Data.MissingMappingAction Implements Data.IDataAdapter.MissingMappingAction
    Get
      Return Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As Data.MissingMappingAction)
    End Set
  End Property
  Public Property MissingSchemaAction() As Data.MissingSchemaAction Implements Data.IDataAdapter.MissingSchemaAction
    Get
      Return Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As Data.MissingSchemaAction)
    End Set
  End Property
  ''' <summary>
  ''' Builds a new empty collection on every read, so mappings added to it are not kept between
  ''' calls.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements Data.IDataAdapter.TableMappings
    Get
      Dim newDataTableMappingCollection As New DataTableMappingCollection
      Return newDataTableMappingCollection
    End Get
  End Property
  ''' <summary>
  ''' Returns the tables already in dataSet, in order, without touching the database. With no tables
  ''' the bound is -1, which in VB yields an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements Data.IDataAdapter.FillSchema
    Dim resultTable(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(resultTable, 0)
    Return resultTable
  End Function
  ''' <summary>
  ''' Both record overloads read PalletID and hand it to the key overload; CType throws if the field
  ''' cannot convert to Int64.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As iPalletDataSet, ByVal dataRecord As IDataRecord) As Integer
    Return fill(dataSet, CType(dataRecord("PalletID"), Int64))
  End Function
  Public Overridable Overloads Function Fill(ByVal dataSet As iPalletDataSet, ByVal dataRecord as Data.DataRow) As Integer
    Return fill(dataSet, CType(dataRecord("PalletID"), Int64))
  End Function
  ''' <summary>
  ''' Returns how many rows this call added (3 rows before and 4 after gives 1). A key with no row
  ''' throws iPalletNotFoundException instead of returning 0.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As iPalletDataSet, ByVal palletID As Int64) As Integer Implements IiPalletDataAdapter.Fill
    Dim rowsBefore As Integer = dataSet.iPallet.Rows.Count
    If Not fillByPalletID(dataSet, palletID) Then
      Throw new iPalletNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPallet")))
    End If
    Return dataSet.iPallet.Rows.Count - rowsBefore
  End Function
  ''' <summary>
  ''' With fill parameters set, loads only that key through the key overload. Otherwise it loads
  ''' every pallet unpaged (start 0, max -1), and AcceptChanges leaves the loaded rows Unchanged.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As iPalletDataSet) As Integer Implements IiPalletDataAdapter.Fill
    Dim rowsBefore As Integer = dataSet.iPallet.Rows.Count
    If Not fillDataParameters Is Nothing Then
      Return fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
    Else
      Try
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iPalletSet = dataSet
        LoadChildIpallet(0, -1)
        dataSet.AcceptChanges()
      Finally
        cleanup()
      End Try
    End If
    Return dataSet.iPallet.Rows.Count - rowsBefore
  End Function
  Public Overridable Function FillByPalletID(ByVal dataSet As iPalletDataSet, ByVal palletID As Int64) As Boolean Implements IiPalletDataAdapter.FillByPalletID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    iPalletSet = dataSet
    rowiPallet = iPalletSet.iPallet.NewiPalletRow()
    rowiPallet.PalletID = palletID
    Try
      LoadByPalletID(0, -1)
      dataSet.AcceptChanges()
    Finally
      cleanup()
    End Try
    If Not RcdFound72 = 0 Then
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' A typed set is filled directly. Any other DataSet gets a temporary typed set merged into it,
  ''' and the result is that temporary set's row count.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements Data.IDataAdapter.Fill, IiPalletDataAdapter.Fill
    iPalletSet = TryCast(dataSet, iPalletDataSet)
    If Not iPalletSet Is Nothing Then 
      Return fill(iPalletSet)
    Else
      iPalletSet = new iPalletDataSet
      fill(iPalletSet)
      dataSet.Merge(iPalletSet)
      Return iPalletSet.iPallet.Rows.Count
    End If
  End Function
  ''' <summary>
  ''' Loads rows startRow+1 to startRow+maxRows in PalletID order, so 20 and 10 load the 21st to
  ''' 30th; a negative maxRows loads all rows. Returns 0 whatever number of rows was loaded.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As iPalletDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPalletDataAdapter.FillPage
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    iPalletSet = dataSet
    Try
      LoadChildIpallet(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      cleanup()
    End Try
    Return 0
  End Function

  Public Overridable Function GetRecordCount() As Integer Implements IiPalletDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK reads without waiting on other transactions, so rows they have not yet committed can
    ' be counted.
    cmiPalletSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPallet] WITH (NOLOCK) ", False)
    iPalletSelect1 = cmiPalletSelect1.FetchData()
    ' A NULL count is read as 0.
    If iPalletSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = iPalletSelect1.GetInt32(0)
    End If
    iPalletSelect1.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Creates the single Int64 PalletID parameter once and returns the same array afterwards;
  ''' callers set its Value to put Fill into single-key mode.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements Data.IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim parameter0 As DbParameter = factory.CreateParameter()
        parameter0.ParameterName = "PalletID"
        parameter0.DbType = DbType.Int64
      fillDataParameters = New DbParameter() {parameter0 }

    End If
    Return fillDataParameters
  End Function
  ''' <summary>
  ''' Writes every changed row within one transaction on the connection. Any exception rolls back
  ''' all rows and is rethrown, and the data set's changes stay pending; changes are accepted only
  ''' after a commit. A Nothing argument throws ArgumentException, and a DataSet of another type
  ''' fails in CType before that.
  ''' </summary>
  Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements Data.IDataAdapter.Update, IiPalletDataAdapter.Update
    Dim typedSet As iPalletDataSet = CType(dataSet, iPalletDataSet)
    InitializeMembers()
    iPalletSet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    If Not iPalletSet Is Nothing Then
      Try
        connDefault.BeginTransaction()
        ' ReadRowIpallet must run before the branch because it sets the mode, original description
        ' and delete flag that the branch and the write methods use.
        For Each row As iPalletDataSet.iPalletRow In iPalletSet.iPallet
          rowiPallet = row
          If Deklarit.Data.Helpers.IsRowChanged(rowiPallet) Then
            ReadRowIpallet()
            If rowiPallet.RowState = Data.DataRowState.Added Then
              InsertIpallet()
            Else
              If _Gxremove Then
                Delete()
              Else
                UpdateIpallet()
              End If
            End If
          End If
        Next
        ' Accepting only after the commit keeps row states in step with the database; after a
        ' rollback the rows stay Added, Modified or Deleted.
        connDefault.Commit()
        dataSet.AcceptChanges()
      Catch exception As Exception
        connDefault.Rollback()
        Throw exception
      Finally
        Cleanup()
      End Try
    Else
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function
  Private Sub LoadRowIpallet()
    AddRowIpallet()
  End Sub
  ''' <summary>
  ''' A deleted row has no current values, so its original description is used, and the row is
  ''' replaced by a clone of its original values that supplies the key for the DELETE. An added row
  ''' has no original version, so its current description is stored.
  ''' </summary>
  Private Sub ReadRowIpallet()
    Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiPallet.RowState)
    if rowiPallet.RowState <> Data.DataRowState.Added Then
      m__PalletDescriptionOriginal = rowiPallet("PalletDescription", Data.DataRowVersion.Original)
      Else
        m__PalletDescriptionOriginal = rowiPallet("PalletDescription")
      End If
      _Gxremove = rowiPallet.RowState = Data.DataRowState.Deleted
    If _Gxremove Then
      rowiPallet = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiPallet), iPalletDataSet.iPalletRow)
    End If
  End Sub
  ''' <summary>
  ''' Looks up the current row's key without locking and, when found, overwrites both columns and
  ''' sets RcdFound72 to 1; the mode is saved and restored around a brief switch to Select.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim cmdPrimaryKey72 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [PalletID], [PalletDescription] FROM [iPallet] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
    ' A parameter is added only when the command has none, so a command that already carries one
    ' does not get a duplicate.
    If cmdPrimaryKey72.IDbCommand.Parameters.Count = 0 Then
      cmdPrimaryKey72.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If
    cmdPrimaryKey72.SetParameter(0, rowiPallet("PalletID"))
    Dim iPallet As IDataReader = cmdPrimaryKey72.FetchData()
      If cmdPrimaryKey72.HasMoreRows Then
        RcdFound72 = 1
        rowiPallet("PalletID") = dsDefault.Db.GetInt64(iPallet, 0)
        rowiPallet("PalletDescription") = dsDefault.Db.GetString(iPallet, 1)
        sMode72 = Gx_mode
        Gx_mode = Data.StatementType.Select
        Gx_mode = sMode72
      Else
        RcdFound72 = 0
      End If
      iPallet.Close()
  End Sub

  ''' <summary>
  ''' Skipped for inserts. Otherwise it reads the stored row WITH (UPDLOCK), which holds an update
  ''' lock until the transaction ends. It throws iPalletDataLockedException if the command reports a
  ''' lock, or iPalletDataChangedException if the row is gone or its description changed. For
  ''' example, a row read as "Crate" but now stored as "Box" fails, and Update rolls back.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyIpallet()
    If Gx_mode <> Data.StatementType.Insert Then
    Dim cmdOptimisticConcurrency72 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [PalletID], [PalletDescription] FROM [iPallet] WITH (UPDLOCK) WHERE [PalletID] = @PalletID ", False)
    If cmdOptimisticConcurrency72.IDbCommand.Parameters.Count = 0 Then
      cmdOptimisticConcurrency72.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If
      cmdOptimisticConcurrency72.SetParameter(0, rowiPallet("PalletID"))
      Dim iPallet As IDataReader = cmdOptimisticConcurrency72.FetchData()
      If cmdOptimisticConcurrency72.Locked Then
        iPallet.Close()
        Throw New iPalletDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPallet")))
      End If
      If Not (cmdOptimisticConcurrency72.HasMoreRows AndAlso _
                ( _
                Deklarit.Utils.StringUtil.ObjectStringEquals(m__PalletDescriptionOriginal, dsDefault.Db.GetString(iPallet, 1)) _
                ) _
             ) Then
        iPallet.Close()
        Throw New iPalletDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPallet")))
      End If
      iPallet.Close()
    End If
  End Sub
  ''' <summary>
  ''' Raises Updating before any SQL, then inserts only the description because the database
  ''' generates PalletID. SCOPE_IDENTITY comes back as a decimal and is converted to Int64 and
  ''' written into the row, so the caller sees the new key.
  ''' </summary>
  Private Sub InsertIpallet()
    CheckOptimisticConcurrencyIpallet()
    AfterConfirmIpallet()
    Const cmdInsert72 As String = "INSERT INTO [iPallet] ([PalletDescription]) VALUES (@PalletDescription); SELECT SCOPE_IDENTITY()"
    Dim dtcmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand(cmdInsert72, False)
    If dtcmd.IDbCommand.Parameters.Count = 0 Then
      dtcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletDescription", DbType.String, 50))
    End If
    dtcmd.ErrorMask = dtcmd.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKeyError
    dtcmd.SetParameter(0, rowiPallet("PalletDescription"))
    Dim iPallet As IDataReader = dtcmd.FetchData()
    rowiPallet.PalletID = Convert.ToInt64(iPallet.GetDecimal(0))
    iPallet.Close()
    OniPalletUpdated(New iPalletEventArgs(rowiPallet, Data.StatementType.Insert))
    EndLevelIpallet()
  End Sub
  ''' <summary>
  ''' Uses the same order as an insert: concurrency check under an update lock, the Updating event,
  ''' an UPDATE by key, then the Updated event.
  ''' </summary>
  Private Sub UpdateIpallet()
    CheckOptimisticConcurrencyIpallet()
    AfterConfirmIpallet()
    Const cmdUpdate72 As String = "UPDATE [iPallet] " & _
        "SET [PalletDescription]=@PalletDescription " & _
                              " WHERE [PalletID] = @PalletID"
    Dim dtcmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand(cmdUpdate72, False)
    If dtcmd.IDbCommand.Parameters.Count = 0 Then
      dtcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletDescription", DbType.String, 50))
      dtcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If
      dtcmd.SetParameter(0, rowiPallet("PalletDescription"))
      dtcmd.SetParameter(1, rowiPallet("PalletID"))
      dtcmd.ExecuteStmt()
    OniPalletUpdated(New iPalletEventArgs(rowiPallet, Data.StatementType.Update))
    EndLevelIpallet()
  End Sub
  ''' <summary>
  ''' Forces Delete mode so the concurrency check runs and Updating handlers see a delete. When the
  ''' command reports a foreign key error, CheckDeleteErrorsIpallet looks for the referencing table.
  ''' Updated is then raised and the cloned row is marked deleted.
  ''' </summary>
  Private Sub Delete()
    Const cmdDeleteDependent As String = "DELETE FROM [iPallet] " & _
                                  " WHERE [PalletID] = @PalletID"
    Gx_Mode = Data.StatementType.Delete
    CheckOptimisticConcurrencyIpallet()
    AfterConfirmIpallet()
    Dim dtcmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand(cmdDeleteDependent, False)
    If dtcmd.IDbCommand.Parameters.Count = 0 Then
      dtcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If
    dtcmd.ErrorMask = dtcmd.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
    dtcmd.SetParameter(0, rowiPallet("PalletID"))
    dtcmd.ExecuteStmt()
    If dtcmd.ForeignKeyError Then
      CheckDeleteErrorsIpallet()
    End If
    OniPalletUpdated(New iPalletEventArgs(rowiPallet, Data.StatementType.Delete))
    rowiPallet.Delete()
    sMode72 = Gx_mode
    Gx_Mode = Data.StatementType.Delete
    EndLevelIpallet()
    Gx_mode = sMode72
  End Sub

  ''' <summary>
  ''' Checks three tables that hold a PalletID, in a fixed order: iItemCheckOut,
  ''' iInventoryItemTracking, then iItemTracking. It throws the exception for the first one that
  ''' still has a row for this pallet and returns quietly if none does.
  ''' </summary>
  Private Sub CheckDeleteErrorsIpallet()

    Dim cmdCheckDeleteCascade72 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
    If cmdCheckDeleteCascade72.IDbCommand.Parameters.Count = 0 Then
      cmdCheckDeleteCascade72.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If

    cmdCheckDeleteCascade72.SetParameter(0, rowiPallet("PalletID"))
    Dim iItemCheckOut As IDataReader = cmdCheckDeleteCascade72.FetchData
    If cmdCheckDeleteCascade72.HasMoreRows Then
      iItemCheckOut.Close()
      Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))
    End If
    iItemCheckOut.Close()

    Dim cmdCheckDeleteCascade39 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
    If cmdCheckDeleteCascade39.IDbCommand.Parameters.Count = 0 Then
      cmdCheckDeleteCascade39.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If

    cmdCheckDeleteCascade39.SetParameter(0, rowiPallet("PalletID"))
    Dim iInventoryItemTracking As IDataReader = cmdCheckDeleteCascade39.FetchData
    If cmdCheckDeleteCascade39.HasMoreRows Then
      iInventoryItemTracking.Close()
      Throw New iInventoryItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iInventoryItemTracking"))
    End If
    iInventoryItemTracking.Close()

    Dim cmdCheckDeleteCascade26 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [ItemTrackingID] FROM [iItemTracking] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
    If cmdCheckDeleteCascade26.IDbCommand.Parameters.Count = 0 Then
      cmdCheckDeleteCascade26.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If

    cmdCheckDeleteCascade26.SetParameter(0, rowiPallet("PalletID"))
    Dim iItemTracking As IDataReader = cmdCheckDeleteCascade26.FetchData
    If cmdCheckDeleteCascade26.HasMoreRows Then
      iItemTracking.Close()
      Throw New iItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemTracking"))
    End If
    iItemTracking.Close()

  End Sub
  Private Sub EndLevelIpallet()
    IsModified = 0

  End Sub
  Private Sub ScanByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[PalletID] = @PalletID"
    If maxRows >=0  Then
      If startRow = 0 Then
        ' TOP covers the first page; later pages number rows with ROW_NUMBER over PalletID and
        ' keep numbers startRow+1 through startRow+maxRows.
        scmdbuf = "SELECT TOP " + _
         maxRows.ToString() + "  " + m_SelectString72 + "  FROM [iPallet] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PalletID]"
      Else
        scmdbuf = " SELECT * FROM ( " + _
         "SELECT  " + m_SelectString72 + ", " + _
         "ROW_NUMBER() OVER  ( " + _
          " ORDER BY TM1.[PalletID] ) AS DK_PAGENUM " + _
         "  FROM [iPallet] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString72 + " FROM [iPallet] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PalletID] "
    End If
    cmiPalletSelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmiPalletSelect4.IDbCommand.Parameters.Count = 0 Then
      cmiPalletSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
    End If
    cmiPalletSelect4.SetParameter(0, rowiPallet("PalletID"))
    iPalletSelect4 = cmiPalletSelect4.FetchData()
    RcdFound72 = 0
    ScanLoadIpallet()
    LoadDataIpallet(maxRows)      
  End Sub
  ''' <summary>
  ''' Scans the whole table with no parameters, using the same three SQL shapes as ScanByPalletID.
  ''' </summary>
  Private Sub ScanStartIpallet(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString72 + "  FROM [iPallet] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PalletID]"
      Else
        scmdbuf = " SELECT * FROM ( " + _
                  "SELECT  " + m_SelectString72 + ", " + _
                  "ROW_NUMBER() OVER  ( " + _
                   " ORDER BY TM1.[PalletID] ) AS DK_PAGENUM " + _
                  "  FROM [iPallet] TM1 WITH (NOLOCK) " + _
                  m_WhereString + _
                  " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString72 + " FROM [iPallet] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PalletID] "
    End If
    cmiPalletSelect4 = connDefault.GetCommand(scmdbuf, False)
    iPalletSelect4 = cmiPalletSelect4.FetchData()
    RcdFound72 = 0
    ScanLoadIpallet()
    LoadDataIpallet(maxRows)
  End Sub
  ''' <summary>
  ''' Stores Read's result in HasMoreRows so that ScanLoadIpallet knows whether a row is available.
  ''' </summary>
  Private Sub ScanNextIpallet()
    cmiPalletSelect4.HasMoreRows = iPalletSelect4.Read()
    RcdFound72 = 0
    ScanLoadIpallet()
  End Sub
  ''' <summary>
  ''' When a row is available, copies columns 0 and 1 into rowiPallet and sets the found flag;
  ''' otherwise RcdFound72 keeps the 0 its caller set.
  ''' </summary>
  Private Sub ScanLoadIpallet()
    gx_mode = Data.StatementType.Select
    If cmiPalletSelect4.HasMoreRows Then
      RcdFound72 = 1
      rowiPallet("PalletID") = dsDefault.Db.GetInt64(iPalletSelect4, 0)
      rowiPallet("PalletDescription") = dsDefault.Db.GetString(iPalletSelect4, 1)
    End If
  End Sub
  Private Sub ScanEndIpallet()
    iPalletSelect4.Close()
  End Sub
  Private Sub AfterConfirmIpallet()
    OniPalletUpdating(New iPalletEventArgs(rowiPallet, gx_Mode))
  End Sub
  Private Sub CreateNewRowIpallet()
    rowiPallet = iPalletSet.iPallet.NewiPalletRow()
  End Sub
  ''' <summary>
  ''' Starts from a fresh detached row for the scan to fill. BeginLoadData suspends constraints and
  ''' notifications while rows arrive, and EnforceConstraints is saved and restored around the load.
  ''' </summary>
  Private Sub LoadChildIpallet(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowIpallet()
      Dim restoreConstraints As Boolean = iPalletset.EnforceConstraints
      iPalletSet.iPallet.BeginLoadData()
      ScanStartiPallet(startRow, maxrows)
      iPalletSet.iPallet.EndLoadData()
      iPalletSet.EnforceConstraints = restoreConstraints
  End Sub
  ''' <summary>
  ''' Each pass adds the filled row, creates a new detached row and advances the reader, so the row
  ''' left after the last pass is never added. With maxRows -1 the count never matches: three
  ''' remaining rows give three passes, and the fourth Read returns False, which ends the loop. The
  ''' reader is always closed afterwards.
  ''' </summary>
  Private Sub LoadDataIpallet(ByVal maxRows As Integer)
    Dim loadedCount As Integer = 0
    If Not RcdFound72 = 0 Then
      ScanLoadiPallet()
      While Not RcdFound72 = 0 AndAlso loadedCount <> maxRows
        loadedCount = loadedCount + 1
        LoadRowiPallet()
        CreateNewRowiPallet()
        ScanNextiPallet()
      End While
    End If
    If loadedCount > 0 Then
      RcdFound72 = 1
    End If
    ScanEndiPallet()
    ' Afterwards rowiPallet refers to the table's last row, which may be an earlier row if this
    ' load added none.
    If iPalletSet.iPallet.Count > 0 Then
      rowiPallet = iPalletSet.iPallet(iPalletSet.iPallet.Count - 1)
    End If
  End Sub
  ''' <summary>
  ''' Like LoadChildIpallet, but it reuses the key row prepared by FillByPalletID instead of
  ''' creating one.
  ''' </summary>
  Private Sub LoadByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim restoreConstraints As Boolean = iPalletset.EnforceConstraints
    iPalletSet.iPallet.BeginLoadData()
    ScanByPalletID(startRow, maxrows)
    iPalletSet.iPallet.EndLoadData()
    iPalletSet.EnforceConstraints = restoreConstraints
    If iPalletSet.iPallet.Count > 0 Then
      rowiPallet = iPalletSet.iPallet(iPalletSet.iPallet.Count - 1)
    End If
  End Sub
  Private Sub AddRowIpallet()
    iPalletSet.iPallet.AddiPalletRow(rowiPallet)
  End Sub

  ''' <summary>
  ''' Raised after each write inside Update's transaction, so an exception from a handler rolls back
  ''' every row.
  ''' </summary>
  Private Sub OniPalletUpdated(ByVal e As iPalletEventArgs)
    If Not iPalletUpdatedEvent Is Nothing Then
      RaiseEvent iPalletUpdated(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Handlers run before the SQL parameters are read from the row, so changes to e.Row's values
  ''' reach the database. Assigning a different row to e.Row does not.
  ''' </summary>
  Private Sub OniPalletUpdating(ByVal e As iPalletEventArgs)
    If Not iPalletUpdatingEvent Is Nothing Then
      RaiseEvent iPalletUpdating(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Disposes the store created by InitializeMembers; each operation builds its own store.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' Clears the per-call fields and takes the transaction from the thread's named data slot unless
  ''' one was set through Transaction. The property setter clears the flag, so it is set again to
  ''' mark the transaction as coming from the slot.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

    RcdFound72 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__PalletDescriptionOriginal = New Object()
    IsModified = 0
    m_WhereString = ""
    If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      Me.daTransactionFromSlot = True
    End If
  End Sub
  ''' <summary>
  ''' Passed to both events; Row is the adapter's current row object, so handlers see the values
  ''' being written.
  ''' </summary>
  Public Class iPalletEventArgs : Inherits System.EventArgs
    Private m_statementType As Data.StatementType
    Private m_dataRow As iPalletDataSet.iPalletRow
    Sub New(ByVal row As iPalletDataSet.iPalletRow, ByVal statementType As Data.StatementType )
      m_dataRow = row
      m_statementType = statementType
    End Sub
    Public ReadOnly Property StatementType() As Data.StatementType
      Get
        Return m_statementType
      End Get
    End Property
    Public Property Row() As iPalletDataSet.iPalletRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal value As iPalletDataSet.iPalletRow)
        m_dataRow = value
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Thrown by the key Fill overload when no pallet has the key; the message comes from the "inex"
  ''' resource plus the table name.
  ''' </summary>
  <Serializable()> _
    Public Class iPalletNotFoundException : Inherits Deklarit.DataNotFoundException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class
  ''' <summary>
  ''' Thrown when the concurrency check's command reports the stored row as locked.
  ''' </summary>
  <Serializable()> _
    Public Class iPalletDataLockedException : Inherits Deklarit.DataLockedException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class
  ''' <summary>
  ''' Thrown when the stored row is missing or its description no longer matches the value first
  ''' read.
  ''' </summary>
  <Serializable()> _
    Public Class iPalletDataChangedException : Inherits Deklarit.DataChangedException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when an iItemCheckOut row still refers to the pallet being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class iItemCheckOutInvalidDeleteException : Inherits Deklarit.InvalidDeleteException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when an iInventoryItemTracking row still refers to the pallet being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class iInventoryItemTrackingInvalidDeleteException : Inherits Deklarit.InvalidDeleteException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when an iItemTracking row still refers to the pallet being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class iItemTrackingInvalidDeleteException : Inherits Deklarit.InvalidDeleteException
    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Signature shared by iPalletUpdating and iPalletUpdated; sender is the adapter raising the
  ''' event.
  ''' </summary>
  Public Delegate Sub iPalletUpdateEventHandler(ByVal sender As Object, ByVal e As iPalletEventArgs)

End Class
