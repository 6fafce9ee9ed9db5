' Loads and saves rows of the iInventoryNewItem SQL Server table through the typed
' iInventoryNewItemDataSet, behind the IDataAdapter interface. Each data operation first calls
' InitializeMembers, which builds a fresh DataStore and resolves the transaction. It then gets a
' connection bound to that transaction, works through the shared cursor row rowiInventoryNewItem
' and the reader fields, and disposes the store in Cleanup. Reads run from Fill, FillPage or
' FillByInventoryNewItemID to LoadChild or LoadBy, then to a Scan method that builds the SQL, and
' finally to LoadData, which copies each reader row into a new table row. Update walks the changed
' rows inside one database transaction, captures their original values, re-reads each stored row
' under an update lock to detect concurrent edits, and then inserts, updates or deletes it,
' raising Updating before and Updated after each write.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Resources
Imports System.Globalization
Imports System.Threading
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit

''' <summary>
''' Per-operation state lives in instance fields that every data operation resets, so overlapping
''' calls on one instance would overwrite each other's state.
''' </summary>
Public Class iInventoryNewItemDataAdapter
  Implements IDataAdapter
  Implements IiInventoryNewItemDataAdapter

#Region " Internal Variables "

  ''' <summary>
  ''' Target dataset for the current call; each public load or save method replaces it with the
  ''' caller's set before working.
  ''' </summary>
  Private iInventoryNewItemSet As iInventoryNewItemDataSet
  ''' <summary>
  ''' Transaction passed to GetReadWriteConnection. The flag below marks one taken from the thread
  ''' data slot, which Initialize refreshes on every call; one set through the Transaction property
  ''' is kept until it is replaced.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  Private daTransactionFromSlot As Boolean
  ''' <summary>
  ''' Cursor row shared by the scan, load and write methods. During loads it is the detached row
  ''' being filled, and during Update it is the row being written, or a clone of it for deletes.
  ''' </summary>
  Private rowiInventoryNewItem As iInventoryNewItemDataSet.iInventoryNewItemRow
  ''' <summary>
  ''' Created lazily by GetFillParameters; when present, Fill(dataSet) reads the key from its first
  ''' element's Value instead of loading the whole table.
  ''' </summary>
  Private fillDataParameters As DbParameter()
  ''' <summary>
  ''' The column order here fixes the ordinals 0 to 7 read in ScanLoadIinventorynewitem, so
  ''' reordering it means changing those reads too.
  ''' </summary>
  Private ReadOnly m_SelectString123 As String = "TM1.[InventoryNewItemID], TM1.[InventoryNewItemDate], TM1.[InventoryNewItemUserName], TM1.[InventoryNewItemItemNo], TM1.[InventoryNewItemAltItemNo], TM1.[InventoryNewItemDescription], TM1.[InventoryNewItemCostPrice], TM1.[InventoryNewItemSalePrice]"
  ''' <summary>
  ''' Both events are raised inside Update's open transaction, so an exception thrown by a handler
  ''' rolls back every write of that Update.
  ''' </summary>
  Public Event iInventoryNewItemUpdated As iInventoryNewItemUpdateEventHandler
  Public Event iInventoryNewItemUpdating As iInventoryNewItemUpdateEventHandler

  ''' <summary>
  ''' 1 when the last scan produced a row and 0 otherwise; FillByInventoryNewItemID turns it into
  ''' its Boolean result.
  ''' </summary>
  Private RcdFound123 As Short
  Private IsModified As Short
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  ''' <summary>
  ''' True while the row being processed in Update is a deleted row; it selects Delete over
  ''' UpdateIinventorynewitem.
  ''' </summary>
  Private _Gxremove As Boolean
  Private _Condition As Boolean
  ''' <summary>
  ''' Created per call in InitializeMembers and disposed in Cleanup, so it does not outlive one
  ''' operation.
  ''' </summary>
  Private dsDefault As DataStore
  Private m_resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  Private cmiInventoryNewItemSelect1 As ReadWriteCommand
  Private iInventoryNewItemSelect1 As IDataReader
  ''' <summary>
  ''' Kept as fields because ScanNext and ScanEnd keep reading, and finally close, the reader opened
  ''' by the scan methods.
  ''' </summary>
  Private cmiInventoryNewItemSelect4 As ReadWriteCommand
  Private iInventoryNewItemSelect4 As IDataReader
  ''' <summary>
  ''' Statement kind of the current row, derived from its RowState in ReadRow. The concurrency check
  ''' skips Insert, and the value is passed on to Updating handlers.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode123 As StatementType
  ''' <summary>
  ''' Values the row had when loaded, or its current values for added rows, compared against the
  ''' stored row before any update or delete.
  ''' </summary>
  Private m__InventoryNewItemDateOriginal As Object
  Private m__InventoryNewItemUserNameOriginal As Object
  Private m__InventoryNewItemItemNoOriginal As Object
  Private m__InventoryNewItemAltItemNoOriginal As Object
  Private m__InventoryNewItemDescriptionOriginal As Object
  Private m__InventoryNewItemCostPriceOriginal As Object
  Private m__InventoryNewItemSalePriceOriginal As Object

#End Region

#Region " Initialization "

  ''' <summary>
  ''' Order matters: Initialize resolves the transaction before the DataStore is created, and
  ''' callers then ask dsDefault for a connection bound to that transaction.
  ''' </summary>
  Private Sub InitializeMembers()

    ' Initialize all members of the class
    Me.iInventoryNewItemSet = New iInventoryNewItemDataSet()
    Initialize()
    ' Uses the SQL Server client provider and the configured connection string, and passes the
    ' same slot name that Initialize reads the transaction from.
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

  End Sub

  ''' <summary>
  ''' Setting this pins an explicit transaction. Clearing daTransactionFromSlot stops Initialize
  ''' from replacing it with the thread-slot value on later calls.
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

#End Region

#Region " Data Adapter "


  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim mappings As New System.Data.Common.DataTableMappingCollection
      Return mappings
    End Get
  End Property

  ''' <summary>
  ''' Reads no schema from the database and ignores schemaType. It copies the dataset's existing
  ''' tables into an array: a set with 2 tables gives New DataTable(1){} holding both, and an empty
  ''' set gives a zero-length array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
    FillSchema = New DataTable(dataSet.Tables.Count - 1) {}
    dataSet.Tables.CopyTo(FillSchema, 0)
    Return FillSchema
  End Function

  ''' <summary>
  ''' Both record overloads read only the InventoryNewItemID column and delegate to the key
  ''' overload, so they throw the not-found exception when that key has no row.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewItemDataSet, ByVal dataRecord As IDataRecord) As Integer
    Return Me.Fill(dataSet, CLng(dataRecord("InventoryNewItemID")))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewItemDataSet, ByVal dataRecord As DataRow) As Integer
    Return Me.Fill(dataSet, CLng(dataRecord("InventoryNewItemID")))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewItemDataSet, ByVal inventoryNewItemID As Int64) As Integer Implements IiInventoryNewItemDataAdapter.Fill

    ' Unlike FillByInventoryNewItemID, a missing key raises a not-found exception here instead
    ' of returning False.
    Dim rowsBefore As Integer = dataSet.iInventoryNewItem.Rows.Count
    If Not (Me.FillByInventoryNewItemID(dataSet, inventoryNewItemID)) Then
      Throw New iInventoryNewItemNotFoundException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryNewItem")))
    End If
    ' Returns the rows added by this call; for example, 5 rows before and 6 after gives 1.
    Return dataSet.iInventoryNewItem.Rows.Count - rowsBefore

  End Function

  ''' <summary>
  ''' Loads the whole table unless GetFillParameters has been called. In that case it loads only the
  ''' row whose key is in the first parameter's Value, and throws if that row is absent.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewItemDataSet) As Integer Implements IiInventoryNewItemDataAdapter.Fill

    Dim rowsBefore As Integer = dataSet.iInventoryNewItem.Rows.Count
    If Not (fillDataParameters Is Nothing) Then
     ' Value is turned into text and parsed, so a value whose text is 42 loads key 42, while
     ' non-numeric text makes Int64.Parse throw FormatException.
     Return Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
    Else
      Try

        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iInventoryNewItemSet = dataSet
        ' startRow 0 with maxRows -1 builds a query with no TOP or paging clause, so every row is
        ' read.
        Me.LoadChildIinventorynewitem(0, -1)
        ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not write them
        ' back.
        dataSet.AcceptChanges()

      Finally
        ' Runs even when loading throws, so the DataStore is always disposed.
        Me.Cleanup()
      End Try
    End If
    Return dataSet.iInventoryNewItem.Rows.Count - rowsBefore

  End Function

  ''' <summary>
  ''' Looks up one key. The detached row created here only carries the key as the scan's parameter
  ''' value; the rows actually loaded are added by LoadData. Returns True when at least one row was
  ''' added and False when none matched, and unlike Fill it does not throw.
  ''' </summary>
  Public Overridable Function FillByInventoryNewItemID(ByVal dataSet As iInventoryNewItemDataSet, ByVal inventoryNewItemID As Int64) As Boolean Implements IiInventoryNewItemDataAdapter.FillByInventoryNewItemID


    Me.InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.iInventoryNewItemSet = dataSet
    rowiInventoryNewItem = Me.iInventoryNewItemSet.iInventoryNewItem.NewiInventoryNewItemRow
    rowiInventoryNewItem.InventoryNewItemID = inventoryNewItemID

    Try

      Me.LoadByInventoryNewItemID(0, -1)
      dataSet.AcceptChanges()

    Finally
      Me.Cleanup()
    End Try
    If Me.RcdFound123 = 0 Then
      Return False
    Else
      Return True
    End If

  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryNewItemDataAdapter.Fill

    ' A typed set is filled directly. Any other DataSet gets a temporary typed set filled and
    ' merged into it.
    Me.iInventoryNewItemSet = TryCast(dataSet, iInventoryNewItemDataSet)
    If Not (Me.iInventoryNewItemSet Is Nothing) Then
      Return Me.Fill(Me.iInventoryNewItemSet)
    Else
      Me.iInventoryNewItemSet = New iInventoryNewItemDataSet()
      Me.Fill(Me.iInventoryNewItemSet)
      ' Merge copies the rows into the caller's untyped set; the count returned is that of the
      ' temporary typed set.
      dataSet.Merge(Me.iInventoryNewItemSet)
      Return iInventoryNewItemSet.iInventoryNewItem.Rows.Count
    End If

  End Function

  ''' <summary>
  ''' startRow is zero-based. startRow 20 with maxRows 10 loads ROW_NUMBER 21 to 30, startRow 0 with
  ''' maxRows 10 uses TOP 10, and a negative maxRows loads every row.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As iInventoryNewItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryNewItemDataAdapter.FillPage

    Me.InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.iInventoryNewItemSet = dataSet
    Try

      Me.LoadChildIinventorynewitem(startRow, maxRows)
      dataSet.AcceptChanges()

    Finally
      Me.Cleanup()
    End Try
    Return 0

  End Function

  ''' <summary>
  ''' Counts the table's rows without loading them; the DataStore is disposed in Finally even when
  ''' the query fails.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IiInventoryNewItemDataAdapter.GetRecordCount

    Try
      Me.InitializeMembers()
      Return Me.GetInternalRecordCount()
    Finally
      Me.Cleanup()
    End Try

  End Function

  Private Function GetInternalRecordCount() As Integer

    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    ' NOLOCK reads without shared locks, so the count can include rows written by transactions
    ' that have not committed.
    cmiInventoryNewItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryNewItem] WITH (NOLOCK) ", False)
    iInventoryNewItemSelect1 = cmiInventoryNewItemSelect1.FetchData()
    ' COUNT(*) returns a single row; a null there is read as 0.
    If iInventoryNewItemSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = iInventoryNewItemSelect1.GetInt32(0)
    End If
    iInventoryNewItemSelect1.Close()
    Return recordCount

  End Function

  ''' <summary>
  ''' Creates the Int64 key parameter once and returns the same array on later calls. Callers set
  ''' its Value, which the parameterless typed Fill then uses as the key.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

    If Me.fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim parameter123 As DbParameter = factory.CreateParameter()
      parameter123.ParameterName = "InventoryNewItemID"
      parameter123.DbType = DbType.Int64
      Me.fillDataParameters = New DbParameter() {parameter123}
    End If
    Return Me.fillDataParameters

  End Function

  ''' <summary>
  ''' Writes every changed row of the table in one transaction: added rows are inserted, deleted
  ''' rows deleted, and other changed rows updated. A failure rolls back all writes and rethrows;
  ''' success commits and then calls AcceptChanges.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryNewItemDataAdapter.Update

    Dim detailRow As iInventoryNewItemDataSet.iInventoryNewItemRow
    ' CType throws InvalidCastException for a DataSet that is not an iInventoryNewItemDataSet,
    ' while Nothing passes the cast and reaches the ArgumentException branch below.
    Dim typedSet As iInventoryNewItemDataSet = CType(dataSet, iInventoryNewItemDataSet)
    Me.InitializeMembers()
    Me.iInventoryNewItemSet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    If Not (Me.iInventoryNewItemSet Is Nothing) Then
      Try

        connDefault.BeginTransaction()

        For Each detailRow In Me.iInventoryNewItemSet.iInventoryNewItem
          Me.rowiInventoryNewItem = detailRow
          ' Unchanged rows are skipped. ReadRow must run before the write so that Gx_mode, the
          ' captured originals and _Gxremove all describe this row.
          If Deklarit.Data.Helpers.IsRowChanged(Me.rowiInventoryNewItem) Then

            Me.ReadRowIinventorynewitem()

            If (Me.rowiInventoryNewItem.RowState = DataRowState.Added) Then
              Me.InsertIinventorynewitem()
            Else
              If Me._Gxremove Then
                Me.Delete()
              Else
                Me.UpdateIinventorynewitem()
              End If
            End If
          End If

        Next detailRow

        connDefault.Commit()
        ' AcceptChanges runs only after Commit. After a rollback the rows therefore keep their
        ' Added, Modified or Deleted states, and the same Update can be attempted again.
        dataSet.AcceptChanges()

      Catch except As Exception
        connDefault.Rollback()
        Throw except
      Finally
        Me.Cleanup()
      End Try
    Else
      Me.Cleanup()
      Throw New System.ArgumentException(m_resourceManager.GetString("nulldset"))
    End If
    Return 0

  End Function

  ''' <summary>
  ''' Adds the filled cursor row to the table; LoadData calls it once per record read.
  ''' </summary>
  Private Sub LoadRowIinventorynewitem()

    Me.AddRowIinventorynewitem()

  End Sub

  ''' <summary>
  ''' Prepares the current row for writing by setting the mode, capturing the values to compare, and
  ''' flagging deletions.
  ''' </summary>
  Private Sub ReadRowIinventorynewitem()

    Gx_mode = [Deklarit].Utils.Mode.FromRowState(Me.rowiInventoryNewItem.RowState)
    ' A deleted row's current values cannot be read, so only other rows have their date passed
    ' through ResetTimeObject before it is captured and written.
    If Me.rowiInventoryNewItem.RowState <> DataRowState.Deleted Then
      Me.rowiInventoryNewItem("InventoryNewItemDate") = DateTimeUtil.ResetTimeObject(rowiInventoryNewItem("InventoryNewItemDate"))
    End If

    ' For existing rows the Original version holds what was loaded, which is what the concurrency
    ' check compares. Added rows have no Original version, so their current values are taken
    ' instead.
    If Me.rowiInventoryNewItem.RowState <> DataRowState.Added Then
      Me.m__InventoryNewItemDateOriginal = Me.rowiInventoryNewItem("InventoryNewItemDate", DataRowVersion.Original)
      Me.m__InventoryNewItemUserNameOriginal = Me.rowiInventoryNewItem("InventoryNewItemUserName", DataRowVersion.Original)
      Me.m__InventoryNewItemItemNoOriginal = Me.rowiInventoryNewItem("InventoryNewItemItemNo", DataRowVersion.Original)
      Me.m__InventoryNewItemAltItemNoOriginal = Me.rowiInventoryNewItem("InventoryNewItemAltItemNo", DataRowVersion.Original)
      Me.m__InventoryNewItemDescriptionOriginal = Me.rowiInventoryNewItem("InventoryNewItemDescription", DataRowVersion.Original)
      Me.m__InventoryNewItemCostPriceOriginal = Me.rowiInventoryNewItem("InventoryNewItemCostPrice", DataRowVersion.Original)
      Me.m__InventoryNewItemSalePriceOriginal = Me.rowiInventoryNewItem("InventoryNewItemSalePrice", DataRowVersion.Original)
    Else
      Me.m__InventoryNewItemDateOriginal = Me.rowiInventoryNewItem("InventoryNewItemDate")
      Me.m__InventoryNewItemUserNameOriginal = Me.rowiInventoryNewItem("InventoryNewItemUserName")
      Me.m__InventoryNewItemItemNoOriginal = Me.rowiInventoryNewItem("InventoryNewItemItemNo")
      Me.m__InventoryNewItemAltItemNoOriginal = Me.rowiInventoryNewItem("InventoryNewItemAltItemNo")
      Me.m__InventoryNewItemDescriptionOriginal = Me.rowiInventoryNewItem("InventoryNewItemDescription")
      Me.m__InventoryNewItemCostPriceOriginal = Me.rowiInventoryNewItem("InventoryNewItemCostPrice")
      Me.m__InventoryNewItemSalePriceOriginal = Me.rowiInventoryNewItem("InventoryNewItemSalePrice")
    End If
    Me._Gxremove = (Me.rowiInventoryNewItem.RowState = DataRowState.Deleted)
    If (_Gxremove) Then
      ' A deleted row's values are readable only in its Original version, so the events and the
      ' delete work on a clone built from it.
      rowiInventoryNewItem = CType(DataSetUtil.CloneOriginalDataRow(rowiInventoryNewItem), iInventoryNewItemDataSet.iInventoryNewItemRow)
    End If

  End Sub

  ''' <summary>
  ''' Reads one row by key into the cursor row without an update lock, and sets RcdFound123 to 1 or
  ''' 0.
  ''' </summary>
  Private Sub GetByPrimaryKey()

    Dim cmiInventoryNewItemSelect0 As ReadWriteCommand
    Dim iInventoryNewItemSelect0 As IDataReader

    cmiInventoryNewItemSelect0 = connDefault.GetCommand("SELECT [InventoryNewItemID], [InventoryNewItemDate], [InventoryNewItemUserName], [InventoryNewItemItemNo], [InventoryNewItemAltItemNo], [InventoryNewItemDescription], [InventoryNewItemCostPrice], [InventoryNewItemSalePrice] FROM [iInventoryNewItem] WITH (NOLOCK) WHERE [InventoryNewItemID] = @InventoryNewItemID ", False)
    If cmiInventoryNewItemSelect0.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryNewItemSelect0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
    End If
    cmiInventoryNewItemSelect0.SetParameter(0, rowiInventoryNewItem("InventoryNewItemID"))
    iInventoryNewItemSelect0 = cmiInventoryNewItemSelect0.FetchData()
    If cmiInventoryNewItemSelect0.HasMoreRows Then
      Me.RcdFound123 = 1
      Me.rowiInventoryNewItem("InventoryNewItemID") = dsDefault.Db.GetInt64(iInventoryNewItemSelect0, 0)
      Me.rowiInventoryNewItem("InventoryNewItemDate") = dsDefault.Db.GetDateTime(iInventoryNewItemSelect0, 1)
      Me.rowiInventoryNewItem("InventoryNewItemUserName") = dsDefault.Db.GetString(iInventoryNewItemSelect0, 2)
      Me.rowiInventoryNewItem("InventoryNewItemItemNo") = dsDefault.Db.GetString(iInventoryNewItemSelect0, 3)
      Me.rowiInventoryNewItem("InventoryNewItemAltItemNo") = dsDefault.Db.GetString(iInventoryNewItemSelect0, 4)
      Me.rowiInventoryNewItem("InventoryNewItemDescription") = dsDefault.Db.GetString(iInventoryNewItemSelect0, 5)
      Me.rowiInventoryNewItem("InventoryNewItemCostPrice") = dsDefault.Db.GetDecimal(iInventoryNewItemSelect0, 6)
      Me.rowiInventoryNewItem("InventoryNewItemSalePrice") = dsDefault.Db.GetDecimal(iInventoryNewItemSelect0, 7)
      sMode123 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode123
    Else
      Me.RcdFound123 = 0
    End If
    iInventoryNewItemSelect0.Close()

  End Sub

  ''' <summary>
  ''' Re-reads the stored row WITH (UPDLOCK), so that inside Update's transaction the row stays
  ''' locked from this check until the write. Throws the data-locked exception when the store
  ''' reports the row locked. Throws the data-changed exception when the row is gone or any column
  ''' differs from the captured original, for example a SalePrice captured as 10.00 but now stored
  ''' as 12.00.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyIinventorynewitem()

    Dim cmiInventoryNewItemSelect3 As ReadWriteCommand
    Dim iInventoryNewItemSelect3 As IDataReader

    ' Inserts have no stored row to compare against. Delete sets Gx_mode to Delete first, so
    ' deletions are checked.
    If Gx_mode <> StatementType.Insert Then
      cmiInventoryNewItemSelect3 = connDefault.GetCommand("SELECT [InventoryNewItemID], [InventoryNewItemDate], [InventoryNewItemUserName], [InventoryNewItemItemNo], [InventoryNewItemAltItemNo], [InventoryNewItemDescription], [InventoryNewItemCostPrice], [InventoryNewItemSalePrice] FROM [iInventoryNewItem] WITH (UPDLOCK) WHERE [InventoryNewItemID] = @InventoryNewItemID ", False)
      If cmiInventoryNewItemSelect3.IDbCommand.Parameters.Count = 0 Then
        cmiInventoryNewItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
      End If
      cmiInventoryNewItemSelect3.SetParameter(0, rowiInventoryNewItem("InventoryNewItemID"))
      iInventoryNewItemSelect3 = cmiInventoryNewItemSelect3.FetchData()
      If cmiInventoryNewItemSelect3.Locked Then
        iInventoryNewItemSelect3.Close()
        Throw New iInventoryNewItemDataLockedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryNewItem")))
      End If
      Me._Condition = False
      ' A missing row ends the OrElse chain before any column is read. The date and text columns
      ' are compared through the utility helpers, and _Condition carries that result into the
      ' price test below.
      If Not (cmiInventoryNewItemSelect3.HasMoreRows) OrElse Not (DateTimeUtil.ObjectDateEquals(Me.m__InventoryNewItemDateOriginal, dsDefault.Db.GetDateTime(iInventoryNewItemSelect3, 1))) OrElse Not (StringUtil.ObjectStringEquals(Me.m__InventoryNewItemUserNameOriginal, dsDefault.Db.GetString(iInventoryNewItemSelect3, 2))) OrElse Not (StringUtil.ObjectStringEquals(Me.m__InventoryNewItemItemNoOriginal, dsDefault.Db.GetString(iInventoryNewItemSelect3, 3))) OrElse Not (StringUtil.ObjectStringEquals(Me.m__InventoryNewItemAltItemNoOriginal, dsDefault.Db.GetString(iInventoryNewItemSelect3, 4))) OrElse Not (StringUtil.ObjectStringEquals(Me.m__InventoryNewItemDescriptionOriginal, dsDefault.Db.GetString(iInventoryNewItemSelect3, 5))) Then
        Me._Condition = True
      End If
      If Me._Condition OrElse Not (Me.m__InventoryNewItemCostPriceOriginal.Equals(dsDefault.Db.GetDecimal(iInventoryNewItemSelect3, 6))) OrElse Not (Me.m__InventoryNewItemSalePriceOriginal.Equals(dsDefault.Db.GetDecimal(iInventoryNewItemSelect3, 7))) Then
        iInventoryNewItemSelect3.Close()
        Throw New iInventoryNewItemDataChangedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryNewItem")))
      End If
      iInventoryNewItemSelect3.Close()
    End If

  End Sub

  Private Sub InsertIinventorynewitem()

    Dim cmiInventoryNewItemInsert As ReadWriteCommand
    Dim iInventoryNewItemInsert As IDataReader

    Me.CheckOptimisticConcurrencyIinventorynewitem()
    Me.AfterConfirmIinventorynewitem()
    ' SCOPE_IDENTITY returns the identity produced by this INSERT in the same scope, so identities
    ' generated elsewhere, for example by triggers, do not replace it.
    cmiInventoryNewItemInsert = connDefault.GetCommand("INSERT INTO [iInventoryNewItem] ([InventoryNewItemDate], [InventoryNewItemUserName], [InventoryNewItemItemNo], [InventoryNewItemAltItemNo], [InventoryNewItemDescription], [InventoryNewItemCostPrice], [InventoryNewItemSalePrice]) VALUES (@InventoryNewItemDate, @InventoryNewItemUserName, @InventoryNewItemItemNo, @InventoryNewItemAltItemNo, @InventoryNewItemDescription, @InventoryNewItemCostPrice, @InventoryNewItemSalePrice); SELECT SCOPE_IDENTITY()", False)
    If cmiInventoryNewItemInsert.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemDate", DbType.Date))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemUserName", DbType.String, 50))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemItemNo", DbType.String, 50))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemAltItemNo", DbType.String, 50))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemDescription", DbType.String, 500))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemCostPrice", DbType.Currency))
      cmiInventoryNewItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemSalePrice", DbType.Currency))
    End If
    cmiInventoryNewItemInsert.ErrorMask = cmiInventoryNewItemInsert.ErrorMask Or ErrorMask.RetrieveIdentity
    ' Parameters are set by position, so their order must match the Add calls above and the
    ' placeholders in the SQL.
    cmiInventoryNewItemInsert.SetParameterDateObject(0, rowiInventoryNewItem("InventoryNewItemDate"))
    cmiInventoryNewItemInsert.SetParameter(1, rowiInventoryNewItem("InventoryNewItemUserName"))
    cmiInventoryNewItemInsert.SetParameter(2, rowiInventoryNewItem("InventoryNewItemItemNo"))
    cmiInventoryNewItemInsert.SetParameter(3, rowiInventoryNewItem("InventoryNewItemAltItemNo"))
    cmiInventoryNewItemInsert.SetParameter(4, rowiInventoryNewItem("InventoryNewItemDescription"))
    cmiInventoryNewItemInsert.SetParameter(5, rowiInventoryNewItem("InventoryNewItemCostPrice"))
    cmiInventoryNewItemInsert.SetParameter(6, rowiInventoryNewItem("InventoryNewItemSalePrice"))
    iInventoryNewItemInsert = cmiInventoryNewItemInsert.FetchData()
    ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the Int64 conversion. Writing
    ' it to the row gives the caller the new key after Update.
    Me.rowiInventoryNewItem.InventoryNewItemID = Convert.ToInt64(iInventoryNewItemInsert.GetDecimal(0))
    iInventoryNewItemInsert.Close()
    Me.OniInventoryNewItemUpdated(New iInventoryNewItemEventArgs(Me.rowiInventoryNewItem, StatementType.Insert))
    Me.EndLevelIinventorynewitem()

  End Sub

  ''' <summary>
  ''' Sends every column of the row, keyed by its ID, after the concurrency check and the Updating
  ''' event.
  ''' </summary>
  Private Sub UpdateIinventorynewitem()

    Dim cmiInventoryNewItemUpdate As ReadWriteCommand

    Me.CheckOptimisticConcurrencyIinventorynewitem()
    Me.AfterConfirmIinventorynewitem()
    ' The WHERE clause uses only the key; protection against lost updates comes from the check
    ' above, done under an update lock in the same transaction.
    cmiInventoryNewItemUpdate = connDefault.GetCommand("UPDATE [iInventoryNewItem] SET [InventoryNewItemDate]=@InventoryNewItemDate, [InventoryNewItemUserName]=@InventoryNewItemUserName, [InventoryNewItemItemNo]=@InventoryNewItemItemNo, [InventoryNewItemAltItemNo]=@InventoryNewItemAltItemNo, [InventoryNewItemDescription]=@InventoryNewItemDescription, [InventoryNewItemCostPrice]=@InventoryNewItemCostPrice, [InventoryNewItemSalePrice]=@InventoryNewItemSalePrice  WHERE [InventoryNewItemID] = @InventoryNewItemID", False)
    If cmiInventoryNewItemUpdate.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemDate", DbType.Date))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemUserName", DbType.String, 50))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemItemNo", DbType.String, 50))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemAltItemNo", DbType.String, 50))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemDescription", DbType.String, 500))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemCostPrice", DbType.Currency))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemSalePrice", DbType.Currency))
      cmiInventoryNewItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
    End If
    cmiInventoryNewItemUpdate.SetParameterDateObject(0, rowiInventoryNewItem("InventoryNewItemDate"))
    cmiInventoryNewItemUpdate.SetParameter(1, rowiInventoryNewItem("InventoryNewItemUserName"))
    cmiInventoryNewItemUpdate.SetParameter(2, rowiInventoryNewItem("InventoryNewItemItemNo"))
    cmiInventoryNewItemUpdate.SetParameter(3, rowiInventoryNewItem("InventoryNewItemAltItemNo"))
    cmiInventoryNewItemUpdate.SetParameter(4, rowiInventoryNewItem("InventoryNewItemDescription"))
    cmiInventoryNewItemUpdate.SetParameter(5, rowiInventoryNewItem("InventoryNewItemCostPrice"))
    cmiInventoryNewItemUpdate.SetParameter(6, rowiInventoryNewItem("InventoryNewItemSalePrice"))
    ' Index 7 is the key, last because @InventoryNewItemID is last in both the Add calls and the
    ' SQL.
    cmiInventoryNewItemUpdate.SetParameter(7, rowiInventoryNewItem("InventoryNewItemID"))
    cmiInventoryNewItemUpdate.ExecuteStmt()
    Me.OniInventoryNewItemUpdated(New iInventoryNewItemEventArgs(Me.rowiInventoryNewItem, StatementType.Update))
    Me.EndLevelIinventorynewitem()

  End Sub

  ''' <summary>
  ''' Deletes the stored row by key after the concurrency check and the Updating event, then marks
  ''' the cloned row deleted.
  ''' </summary>
  Private Sub Delete()

    Dim cmiInventoryNewItemDelete As ReadWriteCommand

    ' Setting Delete mode first makes the concurrency check run and tells Updating handlers what
    ' is about to happen.
    Gx_mode = StatementType.Delete
    Me.CheckOptimisticConcurrencyIinventorynewitem()
    Me.AfterConfirmIinventorynewitem()
    cmiInventoryNewItemDelete = connDefault.GetCommand("DELETE FROM [iInventoryNewItem]  WHERE [InventoryNewItemID] = @InventoryNewItemID", False)
    If cmiInventoryNewItemDelete.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryNewItemDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
    End If
    cmiInventoryNewItemDelete.ErrorMask = cmiInventoryNewItemDelete.ErrorMask Or ErrorMask.IgnoreIntegrity
    cmiInventoryNewItemDelete.SetParameter(0, rowiInventoryNewItem("InventoryNewItemID"))
    cmiInventoryNewItemDelete.ExecuteStmt()
    Me.OniInventoryNewItemUpdated(New iInventoryNewItemEventArgs(Me.rowiInventoryNewItem, StatementType.Delete))
    ' Runs only after the database delete succeeded, so a failed statement leaves the row's state
    ' alone.
    Me.rowiInventoryNewItem.Delete()
    Me.sMode123 = Gx_mode
    Gx_mode = StatementType.Delete
    Me.EndLevelIinventorynewitem()
    Gx_mode = Me.sMode123

  End Sub

  Private Sub EndLevelIinventorynewitem()

    IsModified = 0

  End Sub

  ''' <summary>
  ''' Builds the key-filtered query with the same TOP and ROW_NUMBER paging as ScanStart, binds the
  ''' key taken from the cursor row, and hands the reader to ScanLoad and LoadData. The key must
  ''' therefore be set on rowiInventoryNewItem before the call.
  ''' </summary>
  Private Sub ScanByInventoryNewItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE TM1.[InventoryNewItemID] = @InventoryNewItemID"
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString123 + "  FROM [iInventoryNewItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewItemID]"
      Else
        ' For startRow 20 and maxRows 10 this keeps DK_PAGENUM 21 to 30, numbered in key order.
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString123 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewItemID] ) AS DK_PAGENUM   FROM [iInventoryNewItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString123 + " FROM [iInventoryNewItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewItemID] "
    End If
    cmiInventoryNewItemSelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmiInventoryNewItemSelect4.IDbCommand.Parameters.Count = 0 Then
      cmiInventoryNewItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewItemID", DbType.Int64))
    End If
    cmiInventoryNewItemSelect4.SetParameter(0, rowiInventoryNewItem("InventoryNewItemID"))
    iInventoryNewItemSelect4 = cmiInventoryNewItemSelect4.FetchData()
    Me.RcdFound123 = 0
    ScanLoadIinventorynewitem()
    LoadDataIinventorynewitem(maxRows)

  End Sub

  ''' <summary>
  ''' Same query shapes as ScanByInventoryNewItemID but with an empty WHERE and no parameter, so it
  ''' reads the whole table in key order.
  ''' </summary>
  Private Sub ScanStartIinventorynewitem(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = ""
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString123 + "  FROM [iInventoryNewItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewItemID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString123 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewItemID] ) AS DK_PAGENUM   FROM [iInventoryNewItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString123 + " FROM [iInventoryNewItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewItemID] "
    End If
    cmiInventoryNewItemSelect4 = connDefault.GetCommand(scmdbuf, False)
    iInventoryNewItemSelect4 = cmiInventoryNewItemSelect4.FetchData()
    Me.RcdFound123 = 0
    ScanLoadIinventorynewitem()
    LoadDataIinventorynewitem(maxRows)

  End Sub

  ''' <summary>
  ''' Advances the reader and records whether a row exists; RcdFound123 is reset so ScanLoad sets it
  ''' only when another row was read.
  ''' </summary>
  Private Sub ScanNextIinventorynewitem()

    cmiInventoryNewItemSelect4.HasMoreRows = Me.iInventoryNewItemSelect4.Read
    Me.RcdFound123 = 0
    ScanLoadIinventorynewitem()

  End Sub

  ''' <summary>
  ''' Copies the current reader row into the cursor row by ordinal, relying on FetchData or ScanNext
  ''' to have positioned the reader and set HasMoreRows.
  ''' </summary>
  Private Sub ScanLoadIinventorynewitem()

    Me.Gx_mode = StatementType.Select
    If cmiInventoryNewItemSelect4.HasMoreRows Then
      Me.RcdFound123 = 1
      Me.rowiInventoryNewItem("InventoryNewItemID") = dsDefault.Db.GetInt64(iInventoryNewItemSelect4, 0)
      Me.rowiInventoryNewItem("InventoryNewItemDate") = dsDefault.Db.GetDateTime(iInventoryNewItemSelect4, 1)
      Me.rowiInventoryNewItem("InventoryNewItemUserName") = dsDefault.Db.GetString(iInventoryNewItemSelect4, 2)
      Me.rowiInventoryNewItem("InventoryNewItemItemNo") = dsDefault.Db.GetString(iInventoryNewItemSelect4, 3)
      Me.rowiInventoryNewItem("InventoryNewItemAltItemNo") = dsDefault.Db.GetString(iInventoryNewItemSelect4, 4)
      Me.rowiInventoryNewItem("InventoryNewItemDescription") = dsDefault.Db.GetString(iInventoryNewItemSelect4, 5)
      Me.rowiInventoryNewItem("InventoryNewItemCostPrice") = dsDefault.Db.GetDecimal(iInventoryNewItemSelect4, 6)
      Me.rowiInventoryNewItem("InventoryNewItemSalePrice") = dsDefault.Db.GetDecimal(iInventoryNewItemSelect4, 7)
    End If

  End Sub

  Private Sub ScanEndIinventorynewitem()

    Me.iInventoryNewItemSelect4.Close()

  End Sub

  ''' <summary>
  ''' Parameters are read from the row after this event, so Updating handlers can still change the
  ''' column values that get written.
  ''' </summary>
  Private Sub AfterConfirmIinventorynewitem()

    Me.OniInventoryNewItemUpdating(New iInventoryNewItemEventArgs(Me.rowiInventoryNewItem, Me.Gx_mode))

  End Sub

  Private Sub CreateNewRowIinventorynewitem()

    Me.rowiInventoryNewItem = Me.iInventoryNewItemSet.iInventoryNewItem.NewiInventoryNewItemRow()

  End Sub

  ''' <summary>
  ''' Starts from a fresh detached row and loads the table with change notifications suspended.
  ''' </summary>
  Private Sub LoadChildIinventorynewitem(ByVal startRow As Integer, ByVal maxRows As Integer)

    Me.CreateNewRowIinventorynewitem()
    Dim oldEnforceConstraints As Boolean = Me.iInventoryNewItemSet.EnforceConstraints
    ' BeginLoadData turns off notifications, index maintenance and constraints on the table until
    ' EndLoadData, which then applies them once.
    Me.iInventoryNewItemSet.iInventoryNewItem.BeginLoadData()
    Me.ScanStartIinventorynewitem(startRow, maxRows)
    Me.iInventoryNewItemSet.iInventoryNewItem.EndLoadData()
    Me.iInventoryNewItemSet.EnforceConstraints = oldEnforceConstraints

  End Sub

  ''' <summary>
  ''' Adds the current row and each following one until the reader runs out or maxRows rows are
  ''' added. With maxRows -1 the counter never equals it, so every row is loaded; with maxRows 3 and
  ''' 5 rows read, the loop stops after the third. RcdFound123 ends as 1 when any row was added.
  ''' </summary>
  Private Sub LoadDataIinventorynewitem(ByVal maxRows As Integer)

    Dim rowCount As Integer = 0
    If Me.RcdFound123 <> 0 Then
      ' The scan method already called ScanLoad; this call copies the same reader row into the
      ' cursor row again.
      ScanLoadIinventorynewitem()
      While (Me.RcdFound123 <> 0 AndAlso rowCount <> maxRows)
        rowCount = rowCount + 1
        LoadRowIinventorynewitem()
        ' Each record needs a new detached row, because the previous one now belongs to the table.
        CreateNewRowIinventorynewitem()
        Me.ScanNextIinventorynewitem()
      End While

    End If
    If rowCount > 0 Then
      Me.RcdFound123 = 1
    End If
    ScanEndIinventorynewitem()
    If iInventoryNewItemSet.iInventoryNewItem.Count > 0 Then
      ' After the loop the cursor points at an empty detached row, so it is moved to the table's
      ' last row, which is the last one loaded whenever this call added any.
      Me.rowiInventoryNewItem = iInventoryNewItemSet.iInventoryNewItem.Item(iInventoryNewItemSet.iInventoryNewItem.Count - 1)
    End If

  End Sub

  ''' <summary>
  ''' Key lookup counterpart of LoadChild: it uses the cursor row already holding the key, and also
  ''' saves and restores EnforceConstraints around the load.
  ''' </summary>
  Private Sub LoadByInventoryNewItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim oldEnforceConstraints As Boolean = Me.iInventoryNewItemSet.EnforceConstraints
    Me.iInventoryNewItemSet.iInventoryNewItem.BeginLoadData()
    Me.ScanByInventoryNewItemID(startRow, maxRows)
    Me.iInventoryNewItemSet.iInventoryNewItem.EndLoadData()
    Me.iInventoryNewItemSet.EnforceConstraints = oldEnforceConstraints
    If iInventoryNewItemSet.iInventoryNewItem.Count > 0 Then
      Me.rowiInventoryNewItem = iInventoryNewItemSet.iInventoryNewItem.Item(iInventoryNewItemSet.iInventoryNewItem.Count - 1)
    End If

  End Sub

  Private Sub AddRowIinventorynewitem()

    Me.iInventoryNewItemSet.iInventoryNewItem.AddiInventoryNewItemRow(Me.rowiInventoryNewItem)

  End Sub

  ''' <summary>
  ''' Raises the event only when at least one handler is attached.
  ''' </summary>
  Private Sub OniInventoryNewItemUpdated(ByVal e As iInventoryNewItemEventArgs)

    If Not (Me.iInventoryNewItemUpdatedEvent Is Nothing) Then
      RaiseEvent iInventoryNewItemUpdated(Me, e)
    End If

  End Sub

  Private Sub OniInventoryNewItemUpdating(ByVal e As iInventoryNewItemEventArgs)

    If Not (Me.iInventoryNewItemUpdatingEvent Is Nothing) Then
      RaiseEvent iInventoryNewItemUpdating(Me, e)
    End If

  End Sub

  ''' <summary>
  ''' Each data operation ends here; the next one builds a new DataStore in InitializeMembers.
  ''' </summary>
  Protected Sub Cleanup()

    dsDefault.Dispose()

  End Sub

  ''' <summary>
  ''' Resets the per-call state and resolves which transaction the next connection joins.
  ''' </summary>
  Private Sub Initialize()

    m_resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
    RcdFound123 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    ' Placeholders until ReadRow captures the real originals for the row being written.
    m__InventoryNewItemDateOriginal = New Object
    m__InventoryNewItemUserNameOriginal = New Object
    m__InventoryNewItemItemNoOriginal = New Object
    m__InventoryNewItemAltItemNoOriginal = New Object
    m__InventoryNewItemDescriptionOriginal = New Object
    m__InventoryNewItemCostPriceOriginal = New Object
    m__InventoryNewItemSalePriceOriginal = New Object
    _Condition = False
    IsModified = 0
    m_WhereString = ""
    ' Refreshes the transaction from the thread's named data slot when none is set or the current
    ' one came from the slot. Thread.GetData returns Nothing for an empty slot, which leaves the
    ' adapter without a transaction.
    If ((Me.Transaction Is Nothing) OrElse Me.daTransactionFromSlot) Then
      ' The setter clears daTransactionFromSlot, so the next line sets it back to True.
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      Me.daTransactionFromSlot = True
    End If
  End Sub

  ''' <summary>
  ''' Passed to Updating and Updated handlers. It carries the row being written, or the clone for
  ''' deletes, and whether the statement is an Insert, Update or Delete.
  ''' </summary>
  Public Class iInventoryNewItemEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As iInventoryNewItemDataSet.iInventoryNewItemRow

    Public Sub New(ByVal row As iInventoryNewItemDataSet.iInventoryNewItemRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    ''' <summary>
    ''' The adapter keeps its own reference to the row, so assigning a different row here does not
    ''' change what is written.
    ''' </summary>
    Public Property Row() As iInventoryNewItemDataSet.iInventoryNewItemRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As iInventoryNewItemDataSet.iInventoryNewItemRow)
        m_dataRow = Value
      End Set
    End Property

  End Class

#End Region

#Region " Exceptions "

  ''' <summary>
  ''' Thrown by the key overloads of Fill when no stored row has the requested key.
  ''' </summary>
  <Serializable()> _
  Public Class iInventoryNewItemNotFoundException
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
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown by the concurrency check when the store reports the row locked by another transaction.
  ''' </summary>
  <Serializable()> _
  Public Class iInventoryNewItemDataLockedException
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
  ''' Thrown by the concurrency check when the stored row is missing or differs from the originals
  ''' captured in ReadRow.
  ''' </summary>
  <Serializable()> _
  Public Class iInventoryNewItemDataChangedException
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


#End Region

#Region " Transition Methods And Properties "

  ''' <summary>
  ''' Does no setup; state is prepared by InitializeMembers at the start of each data operation.
  ''' </summary>
  Public sub New()
    MyBase.New()
  End Sub

#End Region

  ''' <summary>
  ''' Handler signature shared by the Updating and Updated events.
  ''' </summary>
  Public Delegate Sub iInventoryNewItemUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryNewItemEventArgs)

End Class
