' Reads and writes rows of the iAssemblyKitItem SQL Server table through the typed
' iAssemblyKitItemDataSet, and serves as its IDataAdapter. Each public call first runs
' InitializeMembers, which builds a fresh DataStore and picks the transaction from the Transaction
' property or from the thread's named data slot; Cleanup disposes that store at the end of the
' call. Reads go through the Scan methods, which build a SELECT, copy each reader row into the
' shared rowiAssemblyKitItem field, and let LoadDataIassemblykititem add those rows to the table.
' Update walks the changed rows inside one transaction, locking and comparing the stored row,
' raising Updating, running the INSERT, UPDATE or DELETE, then raising Updated; any exception
' rolls everything back. Calls share fields such as the current row, the commands, the readers and
' the found flag, so one instance serves one call at a time.
Imports Deklarit.Data
Imports System.Data.Common

Public Class iAssemblyKitItemDataAdapter : Implements IDataAdapter, IiAssemblyKitItemDataAdapter
    ''' <summary>
    ''' The typed set the current call reads into or writes from. InitializeMembers replaces it with
    ''' an empty set, and each public method then points it at the caller's set.
    ''' </summary>
    Private iAssemblyKitItemSet As iAssemblyKitItemDataSet
    ''' <summary>
    ''' The transaction handed to GetReadWriteConnection. When daTransactionFromSlot is True, the
    ''' value came from the thread's named data slot, and Initialize fetches it again on the next
    ''' call instead of keeping it.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    Dim daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The one row that every load and write step works on: scans copy reader columns into it,
    ''' Update points it at each changed row in turn, and SQL parameters are read from it.
    ''' </summary>
    Private rowiAssemblyKitItem As iAssemblyKitItemDataSet.iAssemblyKitItemRow
    ''' <summary>
    ''' Set only by GetFillParameters. Once it is set, the parameterless typed Fill loads the single
    ''' record named by its first parameter instead of the whole table.
    ''' </summary>
    Private fillDataParameters As DbParameter() 'Parameters for Fill method
    ''' <summary>
    ''' Column list shared by all three Scan methods, so reader columns always arrive as 0 key, 1
    ''' AssemblyKitID, 2 quantity, 3 ItemID, the order ScanLoadIassemblykititem reads them in.
    ''' </summary>
    Private ReadOnly m_SelectString100 As String = "TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID]"
    ''' <summary>
    ''' Found flag: 1 while a scan or key lookup has a current row, 0 otherwise.
    ''' FillByAssemblyKitItemID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound100 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiAssemblyKitItemSelect1 As ReadWriteCommand
    Private iAssemblyKitItemSelect1 As IDataReader
    Private cmiAssemblyKitItemSelect2 As ReadWriteCommand
    Private iAssemblyKitItemSelect2 As IDataReader
    Private cmiAssemblyKitItemSelect5 As ReadWriteCommand
    Private iAssemblyKitItemSelect5 As IDataReader
    ''' <summary>
    ''' Statement kind of the row being handled. It is passed to the Updating event, and it makes
    ''' CheckOptimisticConcurrencyIassemblykititem skip its check when it is Insert.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode100 As System.Data.StatementType
    ''' <summary>
    ''' These hold the three data columns as they were when the row was read into the set.
    ''' ReadRowIassemblykititem sets them, and the concurrency check compares them with the locked
    ''' row.
    ''' </summary>
    Private m__AssemblyKitIDOriginal As Object
    Private m__AssemblyKitItemQuantityOriginal As Object
    Private m__ItemIDOriginal As Object

    ''' <summary>
    ''' Gives each call a new SQL Server DataStore built from the configured connection string and
    ''' the transaction slot name. Initialize runs first, so the Transaction property is current
    ''' before any connection is requested.
    ''' </summary>
    Private Sub InitializeMembers()
        iAssemblyKitItemSet = New iAssemblyKitItemDataSet()
        Initialize()
        dsDefault = New DataStore( _
            New SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName _
            )
    End Sub

    ''' <summary>
    ''' Setting the property marks the transaction as explicit, so Initialize keeps it rather than
    ''' replacing it with the one on the thread's slot. Setting it to Nothing returns to the slot on
    ''' the next call.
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

    #Region "Data Adapter interface implementation."
    ''' <summary>
    ''' The setter drops its value, so the getter reports Passthrough whatever was assigned.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' As with MissingMappingAction, the setter drops its value and the getter reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on every get, so mappings added through it are not kept and
    ''' take no part in any Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dataTableMappingCollection As DataTableMappingCollection = New DataTableMappingCollection()
            Return dataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the set, in their order, and adds no schema whatever
    ''' schemaType is. An empty set yields a zero-length array, since the upper bound is Count - 1 =
    ''' -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim ret(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(ret, 0)
        Return ret
    End Function
    #End Region

    #Region "Method Fill overload for DeKlarit dataset and dbreader"
    ''' <summary>
    ''' Both record overloads use only the AssemblyKitItemID column and load that one record. A
    ''' missing column, or a value that cannot convert to Long, throws before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iAssemblyKitItemDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("AssemblyKitItemID"), Long))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iAssemblyKitItemDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("AssemblyKitItemID"), Long))
    End Function

    ''' <summary>
    ''' Returns how many rows the call added, taken as the change in the table's row count. A key
    ''' with no stored row throws iAssemblyKitItemNotFoundException instead of returning 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iAssemblyKitItemDataSet, ByVal assemblyKitItemID As Long) As Integer Implements IiAssemblyKitItemDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iAssemblyKitItem.Rows.Count
        If Not FillByAssemblyKitItemID(dataSet, assemblyKitItemID) Then
            Throw New iAssemblyKitItemNotFoundException( _
                 String.Format(Globalization.CultureInfo.InvariantCulture, _
                 resourceManager.GetString("inex"), _
                 resourceManagerTables.GetString("iAssemblyKitItem") _
                 ) _
            )
        End If
        Return dataSet.iAssemblyKitItem.Rows.Count - rowsBefore
    End Function
    #End Region

    #Region "Method Fill overload for system dataset"
    Public Overridable Function Fill(ByVal dataSet As iAssemblyKitItemDataSet) As Integer Implements IiAssemblyKitItemDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iAssemblyKitItem.Rows.Count
        ' With parameters from GetFillParameters, the first parameter's Value is turned into text
        ' and parsed as Long, so it must hold a whole number before this call. A Value of Nothing
        ' or non-numeric text throws.
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' Without parameters the whole table is loaded: LoadChildIassemblykititem with
                ' startRow 0 and maxRows -1 builds an unpaged SELECT of every row in key order.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iAssemblyKitItemSet = dataSet
                LoadChildIassemblykititem(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not send
                ' them back as inserts. It also accepts any edits the caller already had pending
                ' in the same set.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return dataSet.iAssemblyKitItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads at most the one row with this key. The key is set on a fresh detached row because
    ''' ScanByAssemblyKitItemID reads its parameter from rowiAssemblyKitItem; that same row is then
    ''' filled and added if found.
    ''' </summary>
    Public Overridable Function FillByAssemblyKitItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal assemblyKitItemID As Long) As Boolean Implements IiAssemblyKitItemDataAdapter.FillByAssemblyKitItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iAssemblyKitItemSet = dataSet
        rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem.NewiAssemblyKitItemRow()
        rowiAssemblyKitItem.AssemblyKitItemID = assemblyKitItemID
        Try
            LoadByAssemblyKitItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataIassemblykititem leaves RcdFound100 at 1 whenever it added a row, even though
        ' its last read cleared the flag, so this test reflects whether the key was found.
        If RcdFound100 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every row with this ItemID into the set. The return value is 0 whatever was loaded, so
    ''' callers count rows in the set or use GetRecordCountByItemID.
    ''' </summary>
    Public Overridable Function FillByItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal itemID As Long) As Integer Implements IiAssemblyKitItemDataAdapter.FillByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iAssemblyKitItemSet = dataSet
        rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem.NewiAssemblyKitItemRow()
        rowiAssemblyKitItem.ItemID = itemID

        Try
            LoadByItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Works like FillByItemID but loads one page: startRow rows are skipped in key order and up to
    ''' maxRows are kept. A maxRows below 0 loads every matching row and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPageByItemID(ByVal dataSet As iAssemblyKitItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiAssemblyKitItemDataAdapter.FillPageByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iAssemblyKitItemSet = dataSet
        rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem.NewiAssemblyKitItemRow()
        rowiAssemblyKitItem.ItemID = itemID

        Try
            LoadByItemID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows without loading any of them. The query runs on a fresh DataStore that is
    ''' disposed in the Finally block.
    ''' </summary>
    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiAssemblyKitItemDataAdapter.GetRecordCountByItemID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows that other transactions
        ' have not yet committed.
        cmiAssemblyKitItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iAssemblyKitItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second copy.
        If cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiAssemblyKitItemSelect1.SetParameter(0, itemID)
        iAssemblyKitItemSelect1 = cmiAssemblyKitItemSelect1.FetchData()
        ' A NULL count is reported as 0.
        If iAssemblyKitItemSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iAssemblyKitItemSelect1.GetInt32(0)
        End If
        iAssemblyKitItemSelect1.Close()
        Return recordCount
    End Function


    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiAssemblyKitItemDataAdapter.Fill
        iAssemblyKitItemSet = TryCast(dataSet, iAssemblyKitItemDataSet)
        ' A typed set is filled in place, and the count comes from the typed Fill.
        If Not iAssemblyKitItemSet Is Nothing Then
            Return Fill(iAssemblyKitItemSet)
        Else
            ' Any other DataSet gets a fresh typed set that is filled and then merged in. Because
            ' that set starts empty, its full row count is the number of rows this call loaded.
            iAssemblyKitItemSet = New iAssemblyKitItemDataSet()
            Fill(iAssemblyKitItemSet)
            dataSet.Merge(iAssemblyKitItemSet)
            Return iAssemblyKitItemSet.iAssemblyKitItem.Rows.Count
        End If
    End Function
    #End Region

    ''' <summary>
    ''' Pages over the whole table in key order. For example, startRow 20 with maxRows 10 keeps
    ''' ROW_NUMBER 21 to 30. The return value is 0 whatever was loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iAssemblyKitItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiAssemblyKitItemDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iAssemblyKitItemSet = dataSet
        Try
            LoadChildIassemblykititem(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row of the table, reading with NOLOCK like the ItemID count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiAssemblyKitItemDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiAssemblyKitItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iAssemblyKitItem] WITH (NOLOCK) ", False)
        iAssemblyKitItemSelect2 = cmiAssemblyKitItemSelect2.FetchData()
        If iAssemblyKitItemSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iAssemblyKitItemSelect2.GetInt32(0)
        End If
        iAssemblyKitItemSelect2.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Builds the parameter on the first call and returns the same array afterwards. Its presence
    ''' is what switches the parameterless typed Fill to single-record mode, using the Value the
    ''' caller sets on it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The SqlClient provider must be registered with DbProviderFactories; otherwise
            ' GetFactory throws.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            ' Build the parameter
            Dim parameter As DbParameter = factory.CreateParameter()
            parameter.ParameterName = "AssemblyKitItemID"
            parameter.DbType = DbType.Int64

            ' Add the parameter to the array
            fillDataParameters = New DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function


    ''' <summary>
    ''' Writes every pending row change in one database transaction and returns 0.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiAssemblyKitItemDataAdapter.Update
        ' CType throws InvalidCastException for an untyped DataSet. A Nothing argument passes
        ' through as Nothing and ends in the ArgumentException below.
        Dim typedSet As iAssemblyKitItemDataSet = CType(dataSet, iAssemblyKitItemDataSet)
        InitializeMembers()
        iAssemblyKitItemSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not iAssemblyKitItemSet Is Nothing Then
            Try
                ' All writes share this transaction, so a failure on any row also undoes the rows
                ' written before it.
                connDefault.BeginTransaction()
                Dim dr As iAssemblyKitItemDataSet.iAssemblyKitItemRow
                For Each dr In iAssemblyKitItemSet.iAssemblyKitItem
                    rowiAssemblyKitItem = dr
                    ' Rows with no pending change are skipped without a query.
                    If (Not Deklarit.Data.Helpers.IsRowChanged(rowiAssemblyKitItem)) Then
                        Continue For
                    End If
                    ' This must run before the write. It sets Gx_mode, the original values used by
                    ' the concurrency check, and _Gxremove, and it swaps a deleted row for a
                    ' readable copy.
                    ReadRowIassemblykititem()
                    ' Added rows are inserted and deleted rows are removed; every other changed
                    ' row is updated.
                    If rowiAssemblyKitItem.RowState = DataRowState.Added Then
                        InsertIassemblykititem()
                    ElseIf _Gxremove Then
                        Delete()
                    Else
                        UpdateIassemblykititem()
                    End If
                Next
                connDefault.Commit()
                ' AcceptChanges runs only after Commit succeeds. On failure the set keeps its
                ' pending changes and can be sent again.
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' The transaction is rolled back and the exception passed on; the Finally block
                ' disposes the store in both cases.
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

    Private Sub LoadRowIassemblykititem()

        AddRowIassemblykititem()

    End Sub 'LoadRowIassemblykititem

    Private Sub ReadRowIassemblykititem()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiAssemblyKitItem.RowState)

        ' Rows that already existed supply their Original version, meaning the values as last
        ' loaded or accepted. An added row has no Original version, so its current values stand in
        ' for it.
        If rowiAssemblyKitItem.RowState <> DataRowState.Added Then
            m__AssemblyKitIDOriginal = rowiAssemblyKitItem.Item("AssemblyKitID", DataRowVersion.Original)
            m__AssemblyKitItemQuantityOriginal = rowiAssemblyKitItem.Item("AssemblyKitItemQuantity", DataRowVersion.Original)
            m__ItemIDOriginal = rowiAssemblyKitItem.Item("ItemID", DataRowVersion.Original)
        Else
            m__AssemblyKitIDOriginal = rowiAssemblyKitItem.Item("AssemblyKitID")
            m__AssemblyKitItemQuantityOriginal = rowiAssemblyKitItem.Item("AssemblyKitItemQuantity")
            m__ItemIDOriginal = rowiAssemblyKitItem.Item("ItemID")
        End If
        _Gxremove = (rowiAssemblyKitItem.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Reading current values from a deleted row throws, so the work continues on a copy
            ' built from its original values. Delete later reads the key from that copy.
            rowiAssemblyKitItem = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiAssemblyKitItem), iAssemblyKitItemDataSet.iAssemblyKitItemRow)
        End If

    End Sub 'ReadRowIassemblykititem

    ''' <summary>
    ''' Runs after a write reports a foreign key error, to tell which reference failed. Every path
    ''' through it ends by throwing.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIassemblykititem()

        Dim cmCheckIItem As ReadWriteCommand
        Dim r As IDataReader
        cmCheckIItem = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)

        If cmCheckIItem.IDbCommand.Parameters.Count = 0 Then
            cmCheckIItem.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        cmCheckIItem.SetParameter(0, rowiAssemblyKitItem.Item("ItemID"))

        r = cmCheckIItem.FetchData()
        ' There is no iItem row with this ItemID, so the item reference is the broken one.
        If Not cmCheckIItem.HasMoreRows Then
            r.Close()
            Throw New iItemForeignKeyNotFoundException( _
                 String.Format(Globalization.CultureInfo.InvariantCulture, _
                 resourceManager.GetString("inex"), _
                 resourceManagerTables.GetString("iItem") _
                 ) _
            )
        End If
        r.Close()

        ' The item exists, so the error is reported with the general ForeignKeyNotFoundException
        ' and the refinterror message.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub 'CheckIntegrityErrorsIassemblykititem

    ''' <summary>
    ''' Reloads rowiAssemblyKitItem from the table by its key, setting RcdFound100 to 1 when the row
    ''' is found and 0 otherwise. Gx_mode ends with the value it had on entry.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cpkIassemblykititem2 As ReadWriteCommand
        Dim rpkIassemblykititem2 As IDataReader
        cpkIassemblykititem2 = connDefault.GetCommand("SELECT [AssemblyKitItemID], [AssemblyKitID], [AssemblyKitItemQuantity], [ItemID] FROM [iAssemblyKitItem] WITH (NOLOCK) WHERE [AssemblyKitItemID] = @AssemblyKitItemID ", False)
        If cpkIassemblykititem2.IDbCommand.Parameters.Count = 0 Then
            cpkIassemblykititem2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
        End If
        cpkIassemblykititem2.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitItemID"))
        rpkIassemblykititem2 = cpkIassemblykititem2.FetchData()
        If cpkIassemblykititem2.HasMoreRows Then
            RcdFound100 = 1
            rowiAssemblyKitItem.Item("AssemblyKitItemID") = dsDefault.Db.GetInt64(rpkIassemblykititem2, 0)
            rowiAssemblyKitItem.Item("AssemblyKitID") = dsDefault.Db.GetInt32(rpkIassemblykititem2, 1)
            rowiAssemblyKitItem.Item("AssemblyKitItemQuantity") = dsDefault.Db.GetInt32(rpkIassemblykititem2, 2)
            rowiAssemblyKitItem.Item("ItemID") = dsDefault.Db.GetInt64(rpkIassemblykititem2, 3)
            sMode100 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode100
        Else
            RcdFound100 = 0
        End If
        rpkIassemblykititem2.Close()

    End Sub 'GetByPrimaryKey

    Private Sub CheckOptimisticConcurrencyIassemblykititem()

        If Not Gx_mode = Global.System.Data.StatementType.Insert Then
            Dim cdIassemblykititem3 As ReadWriteCommand
            Dim rdIassemblykititem3 As IDataReader
            ' UPDLOCK holds an update lock on the row until the transaction ends, so the row
            ' cannot change between this comparison and the write that follows.
            cdIassemblykititem3 = connDefault.GetCommand("SELECT [AssemblyKitItemID], [AssemblyKitID], [AssemblyKitItemQuantity], [ItemID] FROM [iAssemblyKitItem] WITH (UPDLOCK) WHERE [AssemblyKitItemID] = @AssemblyKitItemID ", False)
            If cdIassemblykititem3.IDbCommand.Parameters.Count = 0 Then
                cdIassemblykititem3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
            End If
            cdIassemblykititem3.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitItemID"))
            rdIassemblykititem3 = cdIassemblykititem3.FetchData()
            ' A row that the command reports as locked by another session ends the whole Update
            ' with a lock exception.
            If cdIassemblykititem3.Locked Then
                rdIassemblykititem3.Close()
                Throw New iAssemblyKitItemDataLockedException( _
                     String.Format(Globalization.CultureInfo.InvariantCulture, _
                     resourceManager.GetString("lock"),
                     resourceManagerTables.GetString("iAssemblyKitItem") _
                     ) _
                )
            End If
            ' The write goes ahead only if the row still exists and all three data columns equal
            ' the originals. Example: quantity loaded as 5 and edited to 7 in the set, but stored
            ' meanwhile as 6. The original 5 differs from 6, so DataChanged is thrown and nothing
            ' is written.
            If (Not cdIassemblykititem3.HasMoreRows) _
                OrElse (Not (m__AssemblyKitIDOriginal.Equals(dsDefault.Db.GetInt32(rdIassemblykititem3, 1)))) _
                OrElse (Not (m__AssemblyKitItemQuantityOriginal.Equals(dsDefault.Db.GetInt32(rdIassemblykititem3, 2)))) _
                OrElse (Not (m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(rdIassemblykititem3, 3)))) Then
                rdIassemblykititem3.Close()
                Throw New iAssemblyKitItemDataChangedException( _
                     String.Format(Globalization.CultureInfo.InvariantCulture, _
                     resourceManager.GetString("waschg"),
                     resourceManagerTables.GetString("iAssemblyKitItem") _
                     ) _
                )
            End If
            rdIassemblykititem3.Close()
        End If

    End Sub 'CheckOptimisticConcurrencyIassemblykititem

    Private Sub InsertIassemblykititem()

        ' This check does nothing when Gx_mode is Insert. The Updating event follows, and only
        ' after it are parameters read from the row, so values a handler writes into the row are
        ' the ones inserted.
        CheckOptimisticConcurrencyIassemblykititem()
        AfterConfirmIassemblykititem()
        Dim cmIassemblykititem4 As ReadWriteCommand
        Dim rmIassemblykititem4 As IDataReader
        cmIassemblykititem4 = connDefault.GetCommand("INSERT INTO [iAssemblyKitItem] ([AssemblyKitID], [AssemblyKitItemQuantity], [ItemID]) VALUES (@AssemblyKitID, @AssemblyKitItemQuantity, @ItemID); SELECT SCOPE_IDENTITY()", False)
        If cmIassemblykititem4.IDbCommand.Parameters.Count = 0 Then
            cmIassemblykititem4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitID", DbType.Int32))
            cmIassemblykititem4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemQuantity", DbType.Int32))
            cmIassemblykititem4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        ' The FK and NM flags are added to whatever mask the command already has. ForeignKeyError
        ' and DupKey are checked after the fetch.
        cmIassemblykititem4.ErrorMask = cmIassemblykititem4.ErrorMask Or ErrorMask.FK
        cmIassemblykititem4.ErrorMask = cmIassemblykititem4.ErrorMask Or ErrorMask.NM
        cmIassemblykititem4.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitID"))
        cmIassemblykititem4.SetParameter(1, rowiAssemblyKitItem.Item("AssemblyKitItemQuantity"))
        cmIassemblykititem4.SetParameter(2, rowiAssemblyKitItem.Item("ItemID"))
        rmIassemblykititem4 = cmIassemblykititem4.FetchData()
        ' The new key is copied into the row only when the insert reported neither a foreign key
        ' error nor a duplicate key.
        If Not (cmIassemblykititem4.ForeignKeyError OrElse cmIassemblykititem4.DupKey) Then
            ' SCOPE_IDENTITY returns a decimal, so it is read as decimal and narrowed; for example
            ' 1234D becomes 1234L.
            rowiAssemblyKitItem.AssemblyKitItemID = Convert.ToInt64(rmIassemblykititem4.GetDecimal(0))
        End If
        ' The reader is closed before either exception below can be thrown.
        rmIassemblykititem4.Close()
        If cmIassemblykititem4.DupKey Then
            Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iAssemblyKitItem")))
        End If
        ' CheckIntegrityErrorsIassemblykititem always throws, so the Updated event is raised only
        ' for inserts that passed every check, and the row then carries its new key.
        If cmIassemblykititem4.ForeignKeyError Then
            CheckIntegrityErrorsIassemblykititem()
        End If
        OniAssemblyKitItemUpdated(New iAssemblyKitItemEventArgs(rowiAssemblyKitItem, Global.System.Data.StatementType.Insert))
        EndLevelIassemblykititem()

    End Sub 'InsertIassemblykititem

    ''' <summary>
    ''' Unlike the insert, this runs through ExecuteStmt with only the FK flag added, and it has no
    ''' duplicate key branch.
    ''' </summary>
    Private Sub UpdateIassemblykititem()

        CheckOptimisticConcurrencyIassemblykititem()
        AfterConfirmIassemblykititem()
        Dim cmIassemblykititem5 As ReadWriteCommand
        cmIassemblykititem5 = connDefault.GetCommand("UPDATE [iAssemblyKitItem] SET [AssemblyKitID]=@AssemblyKitID, [AssemblyKitItemQuantity]=@AssemblyKitItemQuantity, [ItemID]=@ItemID  WHERE [AssemblyKitItemID] = @AssemblyKitItemID", False)

        ' Parameter order is the three data columns and then the key for the WHERE clause. It
        ' matches SetParameter indexes 0 to 3 below.
        If cmIassemblykititem5.IDbCommand.Parameters.Count = 0 Then
            cmIassemblykititem5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitID", DbType.Int32))
            cmIassemblykititem5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemQuantity", DbType.Int32))
            cmIassemblykititem5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            cmIassemblykititem5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
        End If
        cmIassemblykititem5.ErrorMask = cmIassemblykititem5.ErrorMask Or ErrorMask.FK
        cmIassemblykititem5.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitID"))
        cmIassemblykititem5.SetParameter(1, rowiAssemblyKitItem.Item("AssemblyKitItemQuantity"))
        cmIassemblykititem5.SetParameter(2, rowiAssemblyKitItem.Item("ItemID"))
        cmIassemblykititem5.SetParameter(3, rowiAssemblyKitItem.Item("AssemblyKitItemID"))
        cmIassemblykititem5.ExecuteStmt()
        If cmIassemblykititem5.ForeignKeyError Then
            CheckIntegrityErrorsIassemblykititem()
        End If
        OniAssemblyKitItemUpdated(New iAssemblyKitItemEventArgs(rowiAssemblyKitItem, Global.System.Data.StatementType.Update))
        EndLevelIassemblykititem()

    End Sub 'UpdateIassemblykititem

    Private Sub Delete()

        ' Gx_mode is forced to Delete, so the concurrency check runs and the Updating event
        ' reports a delete.
        Gx_mode = Global.System.Data.StatementType.Delete
        CheckOptimisticConcurrencyIassemblykititem()
        AfterConfirmIassemblykititem()
        Dim cmIassemblykititem6 As ReadWriteCommand
        cmIassemblykititem6 = connDefault.GetCommand("DELETE FROM [iAssemblyKitItem]  WHERE [AssemblyKitItemID] = @AssemblyKitItemID", False)

        If cmIassemblykititem6.IDbCommand.Parameters.Count = 0 Then
            cmIassemblykititem6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
        End If
        cmIassemblykititem6.ErrorMask = cmIassemblykititem6.ErrorMask Or ErrorMask.FK
        cmIassemblykititem6.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitItemID"))
        cmIassemblykititem6.ExecuteStmt()
        OniAssemblyKitItemUpdated(New iAssemblyKitItemEventArgs(rowiAssemblyKitItem, Global.System.Data.StatementType.Delete))
        ' The row here is the copy made by ReadRowIassemblykititem, marked deleted after the
        ' Updated event has been raised.
        rowiAssemblyKitItem.Delete()
        ' Gx_mode is already Delete, so it is still Delete after this save and restore.
        sMode100 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelIassemblykititem()
        Gx_mode = sMode100

    End Sub 'Delete

    ''' <summary>
    ''' Runs at the end of each row's write and resets IsModified to 0.
    ''' </summary>
    Private Sub EndLevelIassemblykititem()

        IsModified = 0

    End Sub 'EndLevelIassemblykititem

    Private Sub ScanByAssemblyKitItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[AssemblyKitItemID] = @AssemblyKitItemID"

        ' There are three query shapes. A maxRows below 0 gives every match; startRow 0 gives TOP
        ' maxRows; otherwise ROW_NUMBER in key order keeps startRow+1 to startRow+maxRows. For
        ' example, startRow 10 with maxRows 5 gives BETWEEN 11 AND 15. Only these integers go into
        ' the text; the key goes in as a parameter.
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString100 + "  FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString100 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AssemblyKitItemID] ) AS DK_PAGENUM   FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString100 + " FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID] "
        End If

        cmiAssemblyKitItemSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiAssemblyKitItemSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssemblyKitItemID", DbType.Int64))
        End If
        ' The key is read from rowiAssemblyKitItem, so the caller must set it on that row before
        ' the scan.
        cmiAssemblyKitItemSelect5.SetParameter(0, rowiAssemblyKitItem.Item("AssemblyKitItemID"))
        iAssemblyKitItemSelect5 = cmiAssemblyKitItemSelect5.FetchData()
        ' ScanLoadIassemblykititem reads columns straight after FetchData with no Read call, so
        ' when HasMoreRows is True the first row is already current. It sets RcdFound100 back to 1
        ' in that case.
        Me.RcdFound100 = 0
        ScanLoadIassemblykititem()
        LoadDataIassemblykititem(maxRows)

    End Sub 'ScanByAssemblyKitItemID

    ''' <summary>
    ''' Same query shapes as ScanByAssemblyKitItemID, filtered on ItemID, whose value is also read
    ''' from rowiAssemblyKitItem.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString100 + "  FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString100 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AssemblyKitItemID] ) AS DK_PAGENUM   FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString100 + " FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID] "
        End If

        cmiAssemblyKitItemSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiAssemblyKitItemSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiAssemblyKitItemSelect5.SetParameter(0, rowiAssemblyKitItem.Item("ItemID"))
        iAssemblyKitItemSelect5 = cmiAssemblyKitItemSelect5.FetchData()
        Me.RcdFound100 = 0
        ScanLoadIassemblykititem()
        LoadDataIassemblykititem(maxRows)

    End Sub 'ScanByItemID

    ''' <summary>
    ''' Same query shapes over the whole table. The WHERE string is empty, so no parameter is bound.
    ''' </summary>
    Private Sub ScanStartIassemblykititem(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + Me.m_SelectString100 + "  FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + Me.m_SelectString100 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AssemblyKitItemID] ) AS DK_PAGENUM   FROM [iAssemblyKitItem] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + Me.m_SelectString100 + " FROM [iAssemblyKitItem] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[AssemblyKitItemID] "
        End If

        cmiAssemblyKitItemSelect5 = connDefault.GetCommand(scmdbuf, False)
        iAssemblyKitItemSelect5 = cmiAssemblyKitItemSelect5.FetchData()
        Me.RcdFound100 = 0
        ScanLoadIassemblykititem()
        LoadDataIassemblykititem(maxRows)

    End Sub 'ScanStartIassemblykititem

    Private Sub ScanNextIassemblykititem()

        ' The result of Read becomes HasMoreRows, which ScanLoadIassemblykititem tests. At the end
        ' of the data the flag stays 0.
        cmiAssemblyKitItemSelect5.HasMoreRows = iAssemblyKitItemSelect5.Read()
        Me.RcdFound100 = 0
        ScanLoadIassemblykititem()

    End Sub 'ScanNextIassemblykititem

    ''' <summary>
    ''' Copies columns 0 to 3 into rowiAssemblyKitItem only when a row is current; at the end of the
    ''' data the row is left untouched.
    ''' </summary>
    Private Sub ScanLoadIassemblykititem()

        Gx_mode = Global.System.Data.StatementType.Select
        If cmiAssemblyKitItemSelect5.HasMoreRows Then
            Me.RcdFound100 = 1
            rowiAssemblyKitItem.Item("AssemblyKitItemID") = dsDefault.Db.GetInt64(iAssemblyKitItemSelect5, 0)
            rowiAssemblyKitItem.Item("AssemblyKitID") = dsDefault.Db.GetInt32(iAssemblyKitItemSelect5, 1)
            rowiAssemblyKitItem.Item("AssemblyKitItemQuantity") = dsDefault.Db.GetInt32(iAssemblyKitItemSelect5, 2)
            rowiAssemblyKitItem.Item("ItemID") = dsDefault.Db.GetInt64(iAssemblyKitItemSelect5, 3)
        End If

    End Sub 'ScanLoadIassemblykititem

    Private Sub ScanEndIassemblykititem()

        iAssemblyKitItemSelect5.Close()

    End Sub 'ScanEndIassemblykititem

    ''' <summary>
    ''' Raises Updating before the SQL of each write runs and after the concurrency check, passing
    ''' the current Gx_mode.
    ''' </summary>
    Private Sub AfterConfirmIassemblykititem()

        OniAssemblyKitItemUpdating(New iAssemblyKitItemEventArgs(rowiAssemblyKitItem, Gx_mode))

    End Sub 'AfterConfirmIassemblykititem

    Private Sub CreateNewRowIassemblykititem()

        rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem.NewiAssemblyKitItemRow()

    End Sub 'CreateNewRowIassemblykititem

    ''' <summary>
    ''' Creates the first detached row for the scan to fill. The other load paths get theirs from
    ''' the Fill methods, with the key already set.
    ''' </summary>
    Private Sub LoadChildIassemblykititem(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowIassemblykititem()
        Dim enforce As Boolean = iAssemblyKitItemSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraints while rows are added.
        ' EndLoadData turns them back on and can throw ConstraintException if a loaded row breaks
        ' a constraint.
        iAssemblyKitItemSet.iAssemblyKitItem.BeginLoadData()
        ScanStartIassemblykititem(startRow, maxRows)
        iAssemblyKitItemSet.iAssemblyKitItem.EndLoadData()
        iAssemblyKitItemSet.EnforceConstraints = enforce

    End Sub 'LoadChildIassemblykititem

    ''' <summary>
    ''' Each pass adds the filled row, creates a fresh detached row, and reads the next record into
    ''' it. With maxRows 2 and 3 matching rows, two are added and then count equals maxRows, so the
    ''' third stays in a detached row. With maxRows -1, count never equals -1, so the loop runs
    ''' until the reader ends.
    ''' </summary>
    Private Sub LoadDataIassemblykititem(ByVal maxRows As Integer)

        Dim count As Integer = 0
        If RcdFound100 <> 0 Then
            ' Repeats the copy the Scan method already made into the same row, so the values do
            ' not change.
            ScanLoadIassemblykititem()
            Do While (RcdFound100 <> 0 AndAlso (count <> maxRows))
                count = count + 1
                LoadRowIassemblykititem()
                CreateNewRowIassemblykititem()
                ScanNextIassemblykititem()
            Loop
        End If
        ' The final read cleared RcdFound100; it is set back to 1 when anything was added, so
        ' callers see that rows were found.
        If count > 0 Then
            RcdFound100 = 1
        End If
        ' The reader is closed here for every scan path.
        ScanEndIassemblykititem()
        ' The last detached row is dropped, and rowiAssemblyKitItem points at the table's last row
        ' again. If the table is empty, it keeps the detached row.
        If iAssemblyKitItemSet.iAssemblyKitItem.Count > 0 Then
            rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem(iAssemblyKitItemSet.iAssemblyKitItem.Count - 1)
        End If

    End Sub 'LoadDataIassemblykititem

    Private Sub LoadByAssemblyKitItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforce As Boolean = iAssemblyKitItemSet.EnforceConstraints
        iAssemblyKitItemSet.iAssemblyKitItem.BeginLoadData()
        ScanByAssemblyKitItemID(startRow, maxRows)
        iAssemblyKitItemSet.iAssemblyKitItem.EndLoadData()
        iAssemblyKitItemSet.EnforceConstraints = enforce
        If iAssemblyKitItemSet.iAssemblyKitItem.Count > 0 Then
            rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem(iAssemblyKitItemSet.iAssemblyKitItem.Count - 1)
        End If

    End Sub 'LoadByAssemblyKitItemID

    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforce As Boolean = iAssemblyKitItemSet.EnforceConstraints
        iAssemblyKitItemSet.iAssemblyKitItem.BeginLoadData()
        ScanByItemID(startRow, maxRows)
        iAssemblyKitItemSet.iAssemblyKitItem.EndLoadData()
        iAssemblyKitItemSet.EnforceConstraints = enforce
        If iAssemblyKitItemSet.iAssemblyKitItem.Count > 0 Then
            rowiAssemblyKitItem = iAssemblyKitItemSet.iAssemblyKitItem(iAssemblyKitItemSet.iAssemblyKitItem.Count - 1)
        End If

    End Sub 'LoadByItemID

    ''' <summary>
    ''' Attaches the filled detached row to the table; this is the only place where loaded rows
    ''' enter the set.
    ''' </summary>
    Private Sub AddRowIassemblykititem()

        iAssemblyKitItemSet.iAssemblyKitItem.AddiAssemblyKitItemRow(rowiAssemblyKitItem)

    End Sub 'AddRowIassemblykititem

    ''' <summary>
    ''' Event data for Updating and Updated: the row being written and the kind of statement.
    ''' </summary>
    Public Class iAssemblyKitItemEventArgs
        Inherits EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iAssemblyKitItemDataSet.iAssemblyKitItemRow

        Public Sub New(ByVal row As iAssemblyKitItemDataSet.iAssemblyKitItemRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iAssemblyKitItemDataSet.iAssemblyKitItemRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iAssemblyKitItemDataSet.iAssemblyKitItemRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each nested exception here only passes its arguments to its Deklarit base. The protected
    ''' constructor rebuilds the exception from serialized data.
    ''' </summary>
    <global.System.Serializable()> _
    Public Class iAssemblyKitItemNotFoundException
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

    <global.System.Serializable()> _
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Inside this adapter this nested class hides Deklarit.ForeignKeyNotFoundException, so an
    ''' unqualified ForeignKeyNotFoundException means this type. Catching the Deklarit base catches
    ''' both this type and iItemForeignKeyNotFoundException.
    ''' </summary>
    <global.System.Serializable()> _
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    <global.System.Serializable()> _
    Public Class iAssemblyKitItemDataLockedException
        Inherits Deklarit.DataLockedException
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

    <global.System.Serializable()> _
    Public Class iAssemblyKitItemDataChangedException
        Inherits Deklarit.DataChangedException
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

    Public Delegate Sub iAssemblyKitItemUpdateEventHandler(ByVal sender As Object, ByVal e As iAssemblyKitItemEventArgs)

    ''' <summary>
    ''' Raised after each row's SQL has run without error, carrying Insert, Update or Delete.
    ''' </summary>
    Public Event iAssemblyKitItemUpdated As iAssemblyKitItemUpdateEventHandler
    Private Sub OniAssemblyKitItemUpdated(ByVal e As iAssemblyKitItemEventArgs)
        RaiseEvent iAssemblyKitItemUpdated(Me, e)
    End Sub
    ''' <summary>
    ''' Raised before each row's SQL runs; handlers may still change the row's values at this point.
    ''' </summary>
    Public Event iAssemblyKitItemUpdating As iAssemblyKitItemUpdateEventHandler
    Private Sub OniAssemblyKitItemUpdating(ByVal e As iAssemblyKitItemEventArgs)
        RaiseEvent iAssemblyKitItemUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers. Every public call ends here, and the
    ''' next call builds a new store.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub 'Cleanup

    ''' <summary>
    ''' Resets the state of each call before any query runs.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table names for exception messages come from the Tables resources embedded in this
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound100 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each New Object() equals only itself until ReadRowIassemblykititem overwrites it with a
        ' row value.
        m__AssemblyKitIDOriginal = New Object()
        m__AssemblyKitItemQuantityOriginal = New Object()
        m__ItemIDOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        ' Order matters here: the Transaction setter clears daTransactionFromSlot, so the flag is
        ' set to True only after the assignment.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Thread.GetData returns Nothing when nothing is stored in the slot, and Transaction
            ' is then Nothing.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub 'Initialize
End Class 'iAssemblyKitItemDataAdapter
