' Moves rows of the iInventoryRemove table between SQL Server and a typed iInventoryRemoveDataSet,
' implementing both IDataAdapter and the table-specific IiInventoryRemoveDataAdapter. Each public
' read or write first calls InitializeMembers, which resets per-call fields, picks up a
' thread-slot transaction and builds a fresh DataStore, and ends with Cleanup, which disposes that
' store. Reads build a SELECT, optionally paged, stream it through one shared reader, and fill one
' working row at a time before adding it to the table. Update walks the changed rows inside one
' transaction, snapshots their original values, rechecks them under UPDLOCK, then inserts, updates
' or deletes, raising the Updating and Updated events around each write.
#Region "Imports"

Imports System
Imports System.Globalization
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Deklarit.Data

Imports System.Configuration
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.Utils

#End Region

''' <summary>
''' Operations share the working row, the reader, the mode and the snapshot fields, so two calls
''' running at the same time on one instance would overwrite each other's state.
''' </summary>
Public Class iInventoryRemoveDataAdapter
    Implements System.Data.IDataAdapter
    Implements IiInventoryRemoveDataAdapter

#Region "Declarations"

    ''' <summary>
    ''' Typed dataset the current operation reads into or writes from; each Fill, FillPage and
    ''' Update replaces it with the caller's dataset after InitializeMembers has set it to an empty
    ''' one.
    ''' </summary>
    Private iInventoryRemoveSet As iInventoryRemoveDataSet
    ''' <summary>
    ''' Transaction handed to the DataStore whenever a connection is requested; Initialize may
    ''' replace it with the one stored in the thread data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter,
    ''' so Initialize re-reads the slot on every call instead of keeping the value from an earlier
    ''' call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row. During loads it is filled from the reader and then added to the table; during
    ''' Update it is the row being written, or the clone of its original values for deletions. The
    ''' scan queries also take their parameter value from it.
    ''' </summary>
    Private rowiInventoryRemove As iInventoryRemoveDataSet.iInventoryRemoveRow
    ''' <summary>
    ''' Built by GetFillParameters on first request; once it exists, Fill(dataSet) takes the id from
    ''' its first parameter instead of loading every row.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Column list shared by every scan query; its order fixes the ordinals 0 to 10 read in
    ''' ScanLoadIinventoryremove, so both must change together.
    ''' </summary>
    Private ReadOnly m_SelectString112 As String

    Public Delegate Sub iInventoryRemoveUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryRemoveEventArgs)

    ''' <summary>
    ''' Raised after each statement has run without a duplicate-key or foreign-key error.
    ''' </summary>
    Public Event iInventoryRemoveUpdated As iInventoryRemoveUpdateEventHandler
    ''' <summary>
    ''' Raised before each insert, update or delete with the working row and the statement kind;
    ''' parameters are bound after it fires, so a handler's changes to the row are what gets
    ''' written.
    ''' </summary>
    Public Event iInventoryRemoveUpdating As iInventoryRemoveUpdateEventHandler

    ''' <summary>
    ''' Found flag: 0 when the last scan or lookup produced no row, 1 when it produced at least one;
    ''' FillByInventoryRemoveID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound112 As Int16

    Private IsModified As Int16

    ''' <summary>
    ''' Written and returned by the GetInternalRecordCount functions; Initialize resets it to 0.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text assembled by the scan methods before it is handed to GetCommand.
    ''' </summary>
    Private scmdbuf As [String]
    Private m_WhereString As [String]
    ''' <summary>
    ''' True when the row being processed by Update is in the Deleted state; it makes Update call
    ''' Delete instead of UpdateIinventoryremove.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Result of the first half of the concurrency comparison, carried into the second If of
    ''' CheckOptimisticConcurrencyIinventoryremove.
    ''' </summary>
    Private _Condition As Boolean

    ''' <summary>
    ''' Rebuilt by InitializeMembers for each public call and disposed by Cleanup at its end.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Select1 counts rows for one tracking id, Select2 counts all rows, and Select5 with its
    ''' reader is the scan shared by the three Scan methods and ScanNextIinventoryremove.
    ''' </summary>
    Private cmiInventoryRemoveSelect1 As ReadWriteCommand
    Private iInventoryRemoveSelect1 As IDataReader
    Private cmiInventoryRemoveSelect2 As ReadWriteCommand
    Private iInventoryRemoveSelect2 As IDataReader
    Private cmiInventoryRemoveSelect5 As ReadWriteCommand
    Private iInventoryRemoveSelect5 As IDataReader

    ''' <summary>
    ''' Statement kind of the row being processed, taken from its RowState; reported to the Updating
    ''' event and tested by the concurrency check, which skips inserts.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType

    ''' <summary>
    ''' Keeps Gx_mode while it is temporarily overwritten so it can be put back afterwards.
    ''' </summary>
    Private sMode112 As System.Data.StatementType

    ' Original values
    Private m__InventoryRemoveDateOriginal As Object
    ''' <summary>
    ''' Initialize sets these to plain Object instances; ReadRowIinventoryremove fills them before
    ''' any write and the concurrency check compares them with the database row.
    ''' </summary>
    Private m__InventoryRemoveUserNameOriginal As Object
    Private m__InventoryRemoveQuantityOriginal As Object
    Private m__InventoryRemoveFirstNameOriginal As Object
    Private m__InventoryRemoveLastNameOriginal As Object
    Private m__InventoryRemoveSiteNameOriginal As Object
    Private m__InventoryRemoveLocationNameOriginal As Object
    Private m__InventoryRemoveJobNoOriginal As Object
    Private m__InventoryRemoveNoteOriginal As Object
    Private m__InventoryItemTrackingIDOriginal As Object

#End Region

    ''' <summary>
    ''' Only fixes the column list; connection, resources and transaction are prepared later by
    ''' InitializeMembers on every call.
    ''' </summary>
    Public Sub New()
        m_SelectString112 = "TM1.[InventoryRemoveID], TM1.[InventoryRemoveDate], TM1.[InventoryRemoveUserName], TM1.[InventoryRemoveQuantity], TM1.[InventoryRemoveFirstName], TM1.[InventoryRemoveLastName], TM1.[InventoryRemoveSiteName], TM1.[InventoryRemoveLocationName], TM1.[InventoryRemoveJobNo], TM1.[InventoryRemoveNote], TM1.[InventoryItemTrackingID]"
    End Sub

    ''' <summary>
    ''' Creates a new empty dataset, resets the per-call fields through Initialize, and builds a SQL
    ''' Server DataStore from NordaRex.Configuration.ConnectionString and the transaction slot name.
    ''' A new store is needed on each call because Cleanup disposes the previous one.
    ''' </summary>
    Private Sub InitializeMembers()
        iInventoryRemoveSet = New iInventoryRemoveDataSet()

        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", _
        NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Setting it marks the transaction as explicit, so Initialize keeps it instead of reloading
    ''' from the thread slot; assigning Nothing lets the slot be used again on the next call.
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
    ''' Always reports Passthrough; assigned values are discarded.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assigned values are discarded.
    ''' </summary>
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every access, so mappings added to it are not kept.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()

            Return mappings
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Does no database work and ignores schemaType: returns the tables already in the dataset, so
    ''' a dataset holding two tables yields a two-element array (upper bound Count - 1 = 1).
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim adapterTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(adapterTables, 0)

        Return adapterTables
    End Function

    ''' <summary>
    ''' Reads InventoryRemoveID from the record and converts it with CLng before delegating to the
    ''' id overload, which throws when no row matches.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryRemoveDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("InventoryRemoveID")))
    End Function

    ''' <summary>
    ''' DataRow counterpart of the IDataRecord overload, taking the id from the row's
    ''' InventoryRemoveID column.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryRemoveDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("InventoryRemoveID")))
    End Function

    ''' <summary>
    ''' Throws iInventoryRemoveNotFoundException when no record has the id.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryRemoveID As Long) As Integer Implements IiInventoryRemoveDataAdapter.Fill
        ' Counting before and after gives the rows this call added, e.g. 3 rows present and 1
        ' loaded returns 1.
        Dim rowsBefore As Integer = dataSet.iInventoryRemove.Rows.Count
        If Not FillByInventoryRemoveID(dataSet, inventoryRemoveID) Then
            ' Message is the "inex" resource formatted with the table's display name from the
            ' Tables resource.
            Throw New iInventoryRemoveNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryRemove")))
        End If
        Return dataSet.iInventoryRemove.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' When GetFillParameters was called earlier, the first parameter's Value is parsed as the id:
    ''' a Value of 42 routes to Fill(dataSet, 42), which throws if id 42 is absent. Otherwise every
    ''' row of the table is loaded.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryRemoveDataSet) As Integer Implements IiInventoryRemoveDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        End If

        Dim rowsBefore As Integer = dataSet.iInventoryRemove.Rows.Count
        Try
            ' FillIinventoryremove

            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            iInventoryRemoveSet = dataSet
            ' startRow 0 with maxRows -1 selects the unpaged query that returns every row.
            LoadChildIinventoryremove(0, -1)
            ' Marks the loaded rows Unchanged so a later Update does not treat them as inserts; it
            ' applies to the whole dataset, so edits already pending in it are accepted too.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return dataSet.iInventoryRemove.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Returns True when at least one row with the id was loaded; Fill(dataSet, id) uses the False
    ''' case to throw.
    ''' </summary>
    Public Overridable Function FillByInventoryRemoveID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryRemoveID As Long) As Boolean Implements IiInventoryRemoveDataAdapter.FillByInventoryRemoveID
        ' FillByInventoryRemoveIDIinventoryremove

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryRemoveSet = dataSet
        ' This detached row first carries the id for the query parameter; the scan then overwrites
        ' it with the fetched columns and adds it as the first result.
        rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.NewiInventoryRemoveRow()
        rowiInventoryRemove.InventoryRemoveID = inventoryRemoveID
        Try
            LoadByInventoryRemoveID(0, -1)      ' 0-based starting row, -1 for all rows
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound112 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads every row with the given tracking id into the dataset; the result is 0 whatever the
    ''' number of rows loaded.
    ''' </summary>
    Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryRemoveDataAdapter.FillByInventoryItemTrackingID
        ' FillByInventoryItemTrackingIDIinventoryremove

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryRemoveSet = dataSet
        rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.NewiInventoryRemoveRow()
        ' The tracking id is placed on the working row because ScanByInventoryItemTrackingID reads
        ' its parameter from there.
        rowiInventoryRemove.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(0, -1)      ' 0-based starting row, -1 for all rows
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByInventoryItemTrackingID: startRow is 0-based, maxRows caps the rows and
    ''' a negative maxRows means no cap; also returns 0.
    ''' </summary>
    Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryRemoveDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryRemoveDataAdapter.FillPageByInventoryItemTrackingID
        ' FillByInventoryItemTrackingIDIinventoryremove

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryRemoveSet = dataSet
        rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.NewiInventoryRemoveRow()
        rowiInventoryRemove.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Opens and disposes its own DataStore, so it can be called on its own without a preceding
    ''' fill.
    ''' </summary>
    Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryRemoveDataAdapter.GetRecordCountByInventoryItemTrackingID
        ' GetRecordCountIinventoryremove
        Dim recordCount As Integer

        Try
            InitializeMembers()
            recordCount = GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)

        Finally
            Cleanup()
        End Try
        Return recordCount

    End Function

    Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
        ' GetRecordCountIinventoryremove

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting for row locks, so the count can include rows other
        ' transactions have not committed.
        cmiInventoryRemoveSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryRemove] WITH (NOLOCK) " & "WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second copy.
        If cmiInventoryRemoveSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryRemoveSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryRemoveSelect1.SetParameter(0, inventoryItemTrackingID)
        iInventoryRemoveSelect1 = cmiInventoryRemoveSelect1.FetchData()
        ' COUNT(*) yields one row; a null value in it is mapped to 0.
        If iInventoryRemoveSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryRemoveSelect1.GetInt32(0)
        End If
        iInventoryRemoveSelect1.Close()
        Return recordCount

    End Function


    ''' <summary>
    ''' A typed dataset is filled directly; any other DataSet gets a temporary typed one that is
    ''' filled and merged in, and the result is the row count of that temporary table.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
        iInventoryRemoveSet = TryCast(dataSet, iInventoryRemoveDataSet)
        If Not iInventoryRemoveSet Is Nothing Then
            Return Fill(iInventoryRemoveSet)
        Else
            iInventoryRemoveSet = New iInventoryRemoveDataSet()
            Fill(iInventoryRemoveSet)
            dataSet.Merge(iInventoryRemoveSet)
            Return iInventoryRemoveSet.iInventoryRemove.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Routes the IiInventoryRemoveDataAdapter Fill(DataSet) overload to the IDataAdapter one.
    ''' </summary>
    Private Function FillIIinventoryremove(ByVal dataSet As System.Data.DataSet) As Integer Implements IiInventoryRemoveDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' Pages across all rows ordered by InventoryRemoveID: startRow 20 with maxRows 10 fetches rows
    ''' 21 to 30. Returns 0 regardless of rows loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryRemoveDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryRemoveDataAdapter.FillPage
        ' FillPageIinventoryremove

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryRemoveSet = dataSet
        Try
            LoadChildIinventoryremove(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryRemoveDataAdapter.GetRecordCount
        ' GetRecordCountIinventoryremove
        Dim recordCount As Integer

        Try
            InitializeMembers()
            recordCount = GetInternalRecordCount()

        Finally
            Cleanup()
        End Try
        Return recordCount

    End Function

    Private Function GetInternalRecordCount() As Integer
        ' GetRecordCountIinventoryremove

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts the whole table, again read with NOLOCK.
        cmiInventoryRemoveSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryRemove] WITH (NOLOCK) ", False)
        iInventoryRemoveSelect2 = cmiInventoryRemoveSelect2.FetchData()
        If iInventoryRemoveSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryRemoveSelect2.GetInt32(0)
        End If
        iInventoryRemoveSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Created once through the SqlClient provider factory and cached, so a caller can set Value on
    ''' the returned array and then call Fill(dataSet) to load that one id.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parm0 As DbParameter = factory.CreateParameter()
            parm0.ParameterName = "InventoryRemoveID"
            parm0.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {parm0}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' CType fails with InvalidCastException for a DataSet that is not the typed one; a null
    ''' dataset reaches the Else branch below.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

        Dim typedSet As iInventoryRemoveDataSet = CType(dataSet, iInventoryRemoveDataSet)
        InitializeMembers()

        iInventoryRemoveSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not iInventoryRemoveSet Is Nothing Then
            Try
                ' All writes share one transaction: either every changed row is written and
                ' committed, or the first exception rolls them all back.
                connDefault.BeginTransaction()

                Dim row As iInventoryRemoveDataSet.iInventoryRemoveRow
                For Each row In iInventoryRemoveSet.iInventoryRemove
                    rowiInventoryRemove = row
                    ' Rows Helpers.IsRowChanged does not report as changed are skipped without any
                    ' database work.
                    If Helpers.IsRowChanged(rowiInventoryRemove) Then
                        ' Must run before the write: it sets Gx_mode, snapshots original values
                        ' and, for deleted rows, swaps in a clone that the write methods then
                        ' read.
                        ReadRowIinventoryremove()

                        ' Added rows are inserted; other changed rows are deleted when ReadRow set
                        ' _Gxremove, and updated otherwise.
                        If rowiInventoryRemove.RowState = DataRowState.Added Then
                            InsertIinventoryremove()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIinventoryremove()
                            End If
                        End If
                    End If
                Next

                connDefault.Commit()

                ' Runs only when every row was written and committed; it makes deletions final and
                ' turns inserted and updated rows Unchanged. On failure the rows keep their
                ' pending state.
                dataSet.AcceptChanges()

            Catch e As Exception
                connDefault.Rollback()

                Throw e
            Finally
                Cleanup()
            End Try
        Else
            ' A null dataset still disposes the store built above before the ArgumentException
            ' with the "nulldset" message is thrown.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        ' Returns 0 rather than the number of rows written.
        Return 0
    End Function

    ''' <summary>
    ''' Routes the IiInventoryRemoveDataAdapter Update overload to the IDataAdapter one.
    ''' </summary>
    Private Function UpdateIIinventoryremove(ByVal dataSet As System.Data.DataSet) As Integer Implements IiInventoryRemoveDataAdapter.Update
        Return Update(dataSet)
    End Function


#End Region

#Region "Row Functions"
    ''' <summary>
    ''' Adds the working row to the table; the caller then replaces the working row with a new one.
    ''' </summary>
    Private Sub LoadRowIinventoryremove()
        AddRowIinventoryremove()
    End Sub

    Private Sub ReadRowIinventoryremove()
        ' ReadRowIinventoryremove
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiInventoryRemove.RowState)

        ' A deleted row's current values cannot be read or written, so date normalization is
        ' skipped for it.
        If rowiInventoryRemove.RowState <> DataRowState.Deleted Then
            ' The date passes through DateTimeUtil.ResetTimeObject before being bound to the
            ' Date-typed parameters and compared in the concurrency check.
            rowiInventoryRemove.Item("InventoryRemoveDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowiInventoryRemove.Item("InventoryRemoveDate"))
        End If

        ' Modified and deleted rows snapshot the Original version, the values last loaded; added
        ' rows have no Original version, so their current values are stored instead.
        If rowiInventoryRemove.RowState <> DataRowState.Added Then
            ' Save original values for optimistic concurrency control checking
            m__InventoryRemoveDateOriginal = rowiInventoryRemove.Item("InventoryRemoveDate", DataRowVersion.Original)
            m__InventoryRemoveUserNameOriginal = rowiInventoryRemove.Item("InventoryRemoveUserName", DataRowVersion.Original)
            m__InventoryRemoveQuantityOriginal = rowiInventoryRemove.Item("InventoryRemoveQuantity", DataRowVersion.Original)
            m__InventoryRemoveFirstNameOriginal = rowiInventoryRemove.Item("InventoryRemoveFirstName", DataRowVersion.Original)
            m__InventoryRemoveLastNameOriginal = rowiInventoryRemove.Item("InventoryRemoveLastName", DataRowVersion.Original)
            m__InventoryRemoveSiteNameOriginal = rowiInventoryRemove.Item("InventoryRemoveSiteName", DataRowVersion.Original)
            m__InventoryRemoveLocationNameOriginal = rowiInventoryRemove.Item("InventoryRemoveLocationName", DataRowVersion.Original)
            m__InventoryRemoveJobNoOriginal = rowiInventoryRemove.Item("InventoryRemoveJobNo", DataRowVersion.Original)
            m__InventoryRemoveNoteOriginal = rowiInventoryRemove.Item("InventoryRemoveNote", DataRowVersion.Original)
            m__InventoryItemTrackingIDOriginal = rowiInventoryRemove.Item("InventoryItemTrackingID", DataRowVersion.Original)

        Else
            ' Save original values for optimistic concurrency control checking
            m__InventoryRemoveDateOriginal = rowiInventoryRemove.Item("InventoryRemoveDate")
            m__InventoryRemoveUserNameOriginal = rowiInventoryRemove.Item("InventoryRemoveUserName")
            m__InventoryRemoveQuantityOriginal = rowiInventoryRemove.Item("InventoryRemoveQuantity")
            m__InventoryRemoveFirstNameOriginal = rowiInventoryRemove.Item("InventoryRemoveFirstName")
            m__InventoryRemoveLastNameOriginal = rowiInventoryRemove.Item("InventoryRemoveLastName")
            m__InventoryRemoveSiteNameOriginal = rowiInventoryRemove.Item("InventoryRemoveSiteName")
            m__InventoryRemoveLocationNameOriginal = rowiInventoryRemove.Item("InventoryRemoveLocationName")
            m__InventoryRemoveJobNoOriginal = rowiInventoryRemove.Item("InventoryRemoveJobNo")
            m__InventoryRemoveNoteOriginal = rowiInventoryRemove.Item("InventoryRemoveNote")
            m__InventoryItemTrackingIDOriginal = rowiInventoryRemove.Item("InventoryItemTrackingID")
        End If
        ' _Gxremove later steers Update to Delete for this row.
        _Gxremove = (rowiInventoryRemove.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Make sure that the original row is cloned when delete is performed.
            rowiInventoryRemove = CType(DataSetUtil.CloneOriginalDataRow(rowiInventoryRemove), iInventoryRemoveDataSet.iInventoryRemoveRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after an insert or update reported a foreign-key error, and always ends in an
    ''' exception: if no iInventoryItemTracking row has the row's InventoryItemTrackingID it throws
    ''' iInventoryItemTrackingForeignKeyNotFoundException; if that parent row exists it throws the
    ''' nested ForeignKeyNotFoundException with the "refinterror" message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIinventoryremove()
        ' CheckIntegrityErrorIinventoryremove
        Dim cmi As ReadWriteCommand
        Dim idr As IDataReader
        cmi = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) " & "WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
        If cmi.IDbCommand.Parameters.Count = 0 Then
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmi.SetParameter(0, rowiInventoryRemove.Item("InventoryItemTrackingID"))
        idr = cmi.FetchData()
        If Not cmi.HasMoreRows Then
            idr.Close()
            Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
        End If
        idr.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub
    ''' <summary>
    ''' Reloads every column of the working row by InventoryRemoveID and sets RcdFound112 to 1 or 0;
    ''' Gx_mode is saved and then restored unchanged around the Select assignment.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        ' GetByPrimaryKeyIinventoryremove
        Dim Cmi0 As ReadWriteCommand
        Dim Dr0 As IDataReader
        Cmi0 = connDefault.GetCommand("SELECT [InventoryRemoveID], [InventoryRemoveDate], [InventoryRemoveUserName], [InventoryRemoveQuantity], [InventoryRemoveFirstName], [InventoryRemoveLastName], [InventoryRemoveSiteName], [InventoryRemoveLocationName], [InventoryRemoveJobNo], [InventoryRemoveNote], [InventoryItemTrackingID] FROM [iInventoryRemove] WITH (NOLOCK) " & "WHERE [InventoryRemoveID] = @InventoryRemoveID ", False)
        If Cmi0.IDbCommand.Parameters.Count = 0 Then
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))

        End If
        Cmi0.SetParameter(0, rowiInventoryRemove.Item("InventoryRemoveID"))
        Dr0 = Cmi0.FetchData()
        If Cmi0.HasMoreRows Then
            RcdFound112 = 1
            rowiInventoryRemove.Item("InventoryRemoveID") = dsDefault.Db.GetInt64(Dr0, 0)
            rowiInventoryRemove.Item("InventoryRemoveDate") = dsDefault.Db.GetDateTime(Dr0, 1)
            rowiInventoryRemove.Item("InventoryRemoveUserName") = dsDefault.Db.GetString(Dr0, 2)
            rowiInventoryRemove.Item("InventoryRemoveQuantity") = dsDefault.Db.GetInt32(Dr0, 3)
            rowiInventoryRemove.Item("InventoryRemoveFirstName") = dsDefault.Db.GetString(Dr0, 4)
            rowiInventoryRemove.Item("InventoryRemoveLastName") = dsDefault.Db.GetString(Dr0, 5)
            rowiInventoryRemove.Item("InventoryRemoveSiteName") = dsDefault.Db.GetString(Dr0, 6)
            rowiInventoryRemove.Item("InventoryRemoveLocationName") = dsDefault.Db.GetString(Dr0, 7)
            rowiInventoryRemove.Item("InventoryRemoveJobNo") = dsDefault.Db.GetString(Dr0, 8)
            rowiInventoryRemove.Item("InventoryRemoveNote") = dsDefault.Db.GetString(Dr0, 9)
            rowiInventoryRemove.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(Dr0, 10)
            sMode112 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode112
        Else
            RcdFound112 = 0
        End If
        Dr0.Close()
    End Sub
    ''' <summary>
    ''' Skipped for inserts. For updates and deletes it re-reads the row with UPDLOCK inside the
    ''' Update transaction; SQL Server holds that lock until commit or rollback, so no other writer
    ''' can change the row between this check and the write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIinventoryremove()
        ' CheckOptimisticConcurrencyIinventoryremove

        If Gx_mode <> System.Data.StatementType.Insert Then
            ' Code to do read with UPDLOCK 
            Dim Cmi0 As ReadWriteCommand
            Dim Dr0 As IDataReader
            Cmi0 = connDefault.GetCommand("SELECT [InventoryRemoveID], [InventoryRemoveDate], [InventoryRemoveUserName], [InventoryRemoveQuantity], [InventoryRemoveFirstName], [InventoryRemoveLastName], [InventoryRemoveSiteName], [InventoryRemoveLocationName], [InventoryRemoveJobNo], [InventoryRemoveNote], [InventoryItemTrackingID] FROM [iInventoryRemove] WITH (UPDLOCK) " & "WHERE [InventoryRemoveID] = @InventoryRemoveID ", False)
            If Cmi0.IDbCommand.Parameters.Count = 0 Then
                Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))

            End If
            Cmi0.SetParameter(0, rowiInventoryRemove.Item("InventoryRemoveID"))
            Dr0 = Cmi0.FetchData()
            ' Locked reports that the row could not be read because of a lock; the reader is
            ' closed before the "lock" exception is thrown.
            If Cmi0.Locked Then
                Dr0.Close()
                Throw New iInventoryRemoveDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryRemove")))
            End If

            ' The comparison is split across two Ifs, with _Condition carrying the first half. A
            ' missing row short-circuits both through OrElse, so no column getter runs on an empty
            ' reader. Example: quantity read as 5 while the snapshot holds 4 sets _Condition and
            ' leads to DataChangedException.
            _Condition = False
            If (Not Cmi0.HasMoreRows) OrElse (Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__InventoryRemoveDateOriginal, dsDefault.Db.GetDateTime(Dr0, 1))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveUserNameOriginal, dsDefault.Db.GetString(Dr0, 2))) OrElse (Not m__InventoryRemoveQuantityOriginal.Equals(dsDefault.Db.GetInt32(Dr0, 3))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveFirstNameOriginal, dsDefault.Db.GetString(Dr0, 4))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveLastNameOriginal, dsDefault.Db.GetString(Dr0, 5))) Then
                _Condition = True
            End If

            ' A difference in site, location, job number, note or tracking id also raises the
            ' "waschg" DataChangedException. Equals on the boxed snapshots requires the same CLR
            ' type, Int32 for quantity and Int64 for the tracking id.
            If _Condition OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveSiteNameOriginal, dsDefault.Db.GetString(Dr0, 6)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveLocationNameOriginal, dsDefault.Db.GetString(Dr0, 7)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveJobNoOriginal, dsDefault.Db.GetString(Dr0, 8)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__InventoryRemoveNoteOriginal, dsDefault.Db.GetString(Dr0, 9)) OrElse Not m__InventoryItemTrackingIDOriginal.Equals(dsDefault.Db.GetInt64(Dr0, 10)) Then
                Dr0.Close()
                Throw New iInventoryRemoveDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryRemove")))
            End If
            Dr0.Close()
        End If
    End Sub
    ''' <summary>
    ''' Order: concurrency check (a no-op because Gx_mode is Insert), Updating event, INSERT, then
    ''' the Updated event. The batch ends with SELECT SCOPE_IDENTITY(), so the reader returns the
    ''' identity value generated by this insert.
    ''' </summary>
    Private Sub InsertIinventoryremove()
        ' RdCheckOptimisticConcurrencyIinventoryremove
        CheckOptimisticConcurrencyIinventoryremove()
        AfterConfirmIinventoryremove()
        Dim Cmi0 As ReadWriteCommand
        Dim Dr0 As IDataReader
        Cmi0 = connDefault.GetCommand("INSERT INTO [iInventoryRemove] ([InventoryRemoveDate], [InventoryRemoveUserName], [InventoryRemoveQuantity], [InventoryRemoveFirstName], [InventoryRemoveLastName], [InventoryRemoveSiteName], [InventoryRemoveLocationName], [InventoryRemoveJobNo], [InventoryRemoveNote], [InventoryItemTrackingID]) VALUES (@InventoryRemoveDate, @InventoryRemoveUserName, @InventoryRemoveQuantity, @InventoryRemoveFirstName, @InventoryRemoveLastName, @InventoryRemoveSiteName, @InventoryRemoveLocationName, @InventoryRemoveJobNo, @InventoryRemoveNote, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)
        If Cmi0.IDbCommand.Parameters.Count = 0 Then
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveDate", DbType.Date))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveUserName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveQuantity", DbType.Int32))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveFirstName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveLastName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveSiteName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveLocationName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveJobNo", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveNote", DbType.String, 500))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' Adds NoUpdate and DupKey to the command's ErrorMask; the DupKey and ForeignKeyError
        ' properties are examined after the fetch.
        Cmi0.ErrorMask = Cmi0.ErrorMask Or ErrorMask.NoUpdate Or ErrorMask.DupKey
        ' Ordinals 0 to 9 follow the order in which the parameters were added above; the date goes
        ' through SetParameterDateObject.
        Cmi0.SetParameterDateObject(0, rowiInventoryRemove.Item("InventoryRemoveDate"))
        Cmi0.SetParameter(1, rowiInventoryRemove.Item("InventoryRemoveUserName"))
        Cmi0.SetParameter(2, rowiInventoryRemove.Item("InventoryRemoveQuantity"))
        Cmi0.SetParameter(3, rowiInventoryRemove.Item("InventoryRemoveFirstName"))
        Cmi0.SetParameter(4, rowiInventoryRemove.Item("InventoryRemoveLastName"))
        Cmi0.SetParameter(5, rowiInventoryRemove.Item("InventoryRemoveSiteName"))
        Cmi0.SetParameter(6, rowiInventoryRemove.Item("InventoryRemoveLocationName"))
        Cmi0.SetParameter(7, rowiInventoryRemove.Item("InventoryRemoveJobNo"))
        Cmi0.SetParameter(8, rowiInventoryRemove.Item("InventoryRemoveNote"))
        Cmi0.SetParameter(9, rowiInventoryRemove.Item("InventoryItemTrackingID"))
        Dr0 = Cmi0.FetchData()
        ' SCOPE_IDENTITY arrives as a decimal and is converted to Int64, e.g. 1234.0 becomes 1234,
        ' then written to the row so the dataset holds the server-generated key. Skipped when the
        ' insert reported an error.
        If Not (Cmi0.ForeignKeyError OrElse Cmi0.DupKey) Then
            rowiInventoryRemove.InventoryRemoveID = Convert.ToInt64(Dr0.GetDecimal(0))
        End If
        Dr0.Close()
        ' A duplicate key becomes a ConstraintException naming the table's display name.
        If Cmi0.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iInventoryRemove")))
        End If
        If Cmi0.ForeignKeyError Then
            CheckIntegrityErrorsIinventoryremove()
        End If
        ' Updated carries StatementType.Insert and the row, which by now holds the new key.
        OniInventoryRemoveUpdated(New iInventoryRemoveEventArgs(rowiInventoryRemove, System.Data.StatementType.Insert))
        EndLevelIinventoryremove()
    End Sub
    ''' <summary>
    ''' Same order as the insert. The WHERE clause uses only InventoryRemoveID because the column
    ''' comparison already ran under UPDLOCK; the key is parameter 10, added last to match the
    ''' statement.
    ''' </summary>
    Private Sub UpdateIinventoryremove()
        ' ConUpdWhClauseIinventoryremove
        CheckOptimisticConcurrencyIinventoryremove()
        AfterConfirmIinventoryremove()
        Dim Cmi0 As ReadWriteCommand
        Cmi0 = connDefault.GetCommand("UPDATE [iInventoryRemove] SET [InventoryRemoveDate]=@InventoryRemoveDate, [InventoryRemoveUserName]=@InventoryRemoveUserName, [InventoryRemoveQuantity]=@InventoryRemoveQuantity, [InventoryRemoveFirstName]=@InventoryRemoveFirstName, [InventoryRemoveLastName]=@InventoryRemoveLastName, [InventoryRemoveSiteName]=@InventoryRemoveSiteName, [InventoryRemoveLocationName]=@InventoryRemoveLocationName, [InventoryRemoveJobNo]=@InventoryRemoveJobNo, [InventoryRemoveNote]=@InventoryRemoveNote, [InventoryItemTrackingID]=@InventoryItemTrackingID  " & "WHERE [InventoryRemoveID] = @InventoryRemoveID", False)
        If Cmi0.IDbCommand.Parameters.Count = 0 Then
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveDate", DbType.Date))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveUserName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveQuantity", DbType.Int32))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveFirstName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveLastName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveSiteName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveLocationName", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveJobNo", DbType.String, 50))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveNote", DbType.String, 500))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))

        End If
        Cmi0.ErrorMask = Cmi0.ErrorMask Or ErrorMask.NoUpdate
        Cmi0.SetParameterDateObject(0, rowiInventoryRemove.Item("InventoryRemoveDate"))
        Cmi0.SetParameter(1, rowiInventoryRemove.Item("InventoryRemoveUserName"))
        Cmi0.SetParameter(2, rowiInventoryRemove.Item("InventoryRemoveQuantity"))
        Cmi0.SetParameter(3, rowiInventoryRemove.Item("InventoryRemoveFirstName"))
        Cmi0.SetParameter(4, rowiInventoryRemove.Item("InventoryRemoveLastName"))
        Cmi0.SetParameter(5, rowiInventoryRemove.Item("InventoryRemoveSiteName"))
        Cmi0.SetParameter(6, rowiInventoryRemove.Item("InventoryRemoveLocationName"))
        Cmi0.SetParameter(7, rowiInventoryRemove.Item("InventoryRemoveJobNo"))
        Cmi0.SetParameter(8, rowiInventoryRemove.Item("InventoryRemoveNote"))
        Cmi0.SetParameter(9, rowiInventoryRemove.Item("InventoryItemTrackingID"))
        Cmi0.SetParameter(10, rowiInventoryRemove.Item("InventoryRemoveID"))
        ' Runs without a reader; afterwards only a foreign-key error is examined.
        Cmi0.ExecuteStmt()
        If Cmi0.ForeignKeyError Then
            CheckIntegrityErrorsIinventoryremove()
        End If
        OniInventoryRemoveUpdated(New iInventoryRemoveEventArgs(rowiInventoryRemove, System.Data.StatementType.Update))
        EndLevelIinventoryremove()
    End Sub

    ''' <summary>
    ''' Sets Gx_mode to Delete before the concurrency check so the check runs and the Updating event
    ''' reports Delete. The key is read from the row that ReadRow left in rowiInventoryRemove.
    ''' </summary>
    Private Sub Delete()
        ' DelIinventoryremove
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyIinventoryremove()
        AfterConfirmIinventoryremove()
        Dim Cmi0 As ReadWriteCommand
        Cmi0 = connDefault.GetCommand("DELETE FROM [iInventoryRemove]  WHERE [InventoryRemoveID] = @InventoryRemoveID", False)
        If Cmi0.IDbCommand.Parameters.Count = 0 Then
            Cmi0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))

        End If
        Cmi0.ErrorMask = Cmi0.ErrorMask Or ErrorMask.NoUpdate
        Cmi0.SetParameter(0, rowiInventoryRemove.Item("InventoryRemoveID"))
        Cmi0.ExecuteStmt()
        OniInventoryRemoveUpdated(New iInventoryRemoveEventArgs(rowiInventoryRemove, System.Data.StatementType.Delete))
        ' rowiInventoryRemove here is what CloneOriginalDataRow returned in ReadRow; the dataset's
        ' own deleted row is removed when Update calls AcceptChanges.
        rowiInventoryRemove.Delete()
        ' Gx_mode is saved, forced to Delete for EndLevel and then restored.
        sMode112 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelIinventoryremove()
        Gx_mode = sMode112
    End Sub

    ''' <summary>
    ''' Resets IsModified to 0 at the end of each write.
    ''' </summary>
    Private Sub EndLevelIinventoryremove()
        ' EndLevelIinventoryremove
        IsModified = 0
    End Sub

#End Region

#Region "Scan Methods"
    Private Sub ScanByInventoryRemoveID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryRemoveID] = @InventoryRemoveID"
        ' Three query shapes: maxRows >= 0 with startRow 0 uses TOP maxRows; maxRows >= 0 with
        ' startRow > 0 numbers rows by InventoryRemoveID and keeps BETWEEN startRow+1 and
        ' startRow+maxRows (20 and 10 give 21 to 30); negative maxRows returns all matches and
        ' ignores startRow.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString112 + "  FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID]"
            Else
                ' Only the integer paging values are turned into SQL text; the id itself is passed
                ' as a parameter. The extra DK_PAGENUM column comes after the 11 read columns, so
                ' ordinals 0 to 10 still match.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString112 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[InventoryRemoveID] ) AS DK_PAGENUM  " + " FROM [iInventoryRemove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString112 + " FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID] "
        End If
        cmiInventoryRemoveSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryRemoveSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryRemoveSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryRemoveID", DbType.Int64))
        End If
        cmiInventoryRemoveSelect5.SetParameter(0, rowiInventoryRemove.Item("InventoryRemoveID"))
        iInventoryRemoveSelect5 = cmiInventoryRemoveSelect5.FetchData()
        ' RcdFound112 is cleared here and then set by ScanLoad from the reader's first row.
        RcdFound112 = 0
        ScanLoadIinventoryremove()
        LoadDataIinventoryremove(maxRows)
    End Sub
    ''' <summary>
    ''' Like ScanByInventoryRemoveID, but a negative maxRows still honours startRow: DK_PAGENUM &gt;
    ''' startRow, so startRow 5 returns rows 6 onward, ordered by DK_PAGENUM.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString112 + "  FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString112 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[InventoryRemoveID] ) AS DK_PAGENUM  " + " FROM [iInventoryRemove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " + m_SelectString112 + " FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID] "
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString112 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryRemoveID] ) AS DK_PAGENUM   FROM [iInventoryRemove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM > " + startRow.ToString() + " ORDER BY DK_PAGENUM"
            End If
        End If
        cmiInventoryRemoveSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryRemoveSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryRemoveSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryRemoveSelect5.SetParameter(0, rowiInventoryRemove.Item("InventoryItemTrackingID"))
        iInventoryRemoveSelect5 = cmiInventoryRemoveSelect5.FetchData()
        RcdFound112 = 0
        ScanLoadIinventoryremove()
        LoadDataIinventoryremove(maxRows)
    End Sub
    ''' <summary>
    ''' Whole-table variant with an empty WHERE and no parameters; a negative maxRows ignores
    ''' startRow, as in ScanByInventoryRemoveID.
    ''' </summary>
    Private Sub ScanStartIinventoryremove(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString112 + "  FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString112 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[InventoryRemoveID] ) AS DK_PAGENUM  " + " FROM [iInventoryRemove] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString112 + " FROM [iInventoryRemove] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryRemoveID] "
        End If
        cmiInventoryRemoveSelect5 = connDefault.GetCommand(scmdbuf, False)
        iInventoryRemoveSelect5 = cmiInventoryRemoveSelect5.FetchData()
        RcdFound112 = 0
        ScanLoadIinventoryremove()
        LoadDataIinventoryremove(maxRows)
    End Sub
    ''' <summary>
    ''' Advances the shared reader and stores in HasMoreRows whether a row was read, which ScanLoad
    ''' then checks.
    ''' </summary>
    Private Sub ScanNextIinventoryremove()
        cmiInventoryRemoveSelect5.HasMoreRows = iInventoryRemoveSelect5.Read()
        RcdFound112 = 0

        ScanLoadIinventoryremove()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into the working row by ordinal, matching m_SelectString112;
    ''' when HasMoreRows is False the row and RcdFound112 are left as they were.
    ''' </summary>
    Private Sub ScanLoadIinventoryremove()
        Gx_mode = System.Data.StatementType.Select
        If cmiInventoryRemoveSelect5.HasMoreRows Then
            RcdFound112 = 1
            rowiInventoryRemove.Item("InventoryRemoveID") = dsDefault.Db.GetInt64(iInventoryRemoveSelect5, 0)
            rowiInventoryRemove.Item("InventoryRemoveDate") = dsDefault.Db.GetDateTime(iInventoryRemoveSelect5, 1)
            rowiInventoryRemove.Item("InventoryRemoveUserName") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 2)
            rowiInventoryRemove.Item("InventoryRemoveQuantity") = dsDefault.Db.GetInt32(iInventoryRemoveSelect5, 3)
            rowiInventoryRemove.Item("InventoryRemoveFirstName") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 4)
            rowiInventoryRemove.Item("InventoryRemoveLastName") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 5)
            rowiInventoryRemove.Item("InventoryRemoveSiteName") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 6)
            rowiInventoryRemove.Item("InventoryRemoveLocationName") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 7)
            rowiInventoryRemove.Item("InventoryRemoveJobNo") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 8)
            rowiInventoryRemove.Item("InventoryRemoveNote") = dsDefault.Db.GetString(iInventoryRemoveSelect5, 9)
            rowiInventoryRemove.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iInventoryRemoveSelect5, 10)

        End If
    End Sub
    ''' <summary>
    ''' Closes the shared scan reader; LoadDataIinventoryremove calls it after its loop.
    ''' </summary>
    Private Sub ScanEndIinventoryremove()
        iInventoryRemoveSelect5.Close()
    End Sub
#End Region

#Region "Confirm Methods"
    ''' <summary>
    ''' Called after the concurrency check and before parameters are bound, so the Updating event
    ''' sees the row in its final form and any handler change is written.
    ''' </summary>
    Private Sub AfterConfirmIinventoryremove()
        ' AfterConfirmIinventoryremove
        OniInventoryRemoveUpdating(New iInventoryRemoveEventArgs(rowiInventoryRemove, Gx_mode))
    End Sub
#End Region

    ''' <summary>
    ''' Fresh detached row from the typed table; it is only added when LoadRowIinventoryremove runs
    ''' on it.
    ''' </summary>
    Private Sub CreateNewRowIinventoryremove()
        rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.NewiInventoryRemoveRow()
    End Sub

#Region "Data Load Methods"

    ''' <summary>
    ''' Full-table load: creates the first working row, runs the scan between BeginLoadData and
    ''' EndLoadData, which suspend notifications, index upkeep and constraints, then restores
    ''' EnforceConstraints to its earlier value.
    ''' </summary>
    Private Sub LoadChildIinventoryremove(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim hasConstraints As Boolean
        CreateNewRowIinventoryremove()
        hasConstraints = iInventoryRemoveSet.EnforceConstraints
        iInventoryRemoveSet.iInventoryRemove.BeginLoadData()
        ScanStartIinventoryremove(startRow, maxRows)
        iInventoryRemoveSet.iInventoryRemove.EndLoadData()
        iInventoryRemoveSet.EnforceConstraints = hasConstraints
    End Sub

    ''' <summary>
    ''' Loop: add the filled row, create a new one, advance the reader and fill it, until the reader
    ''' runs out or loopCnt reaches maxRows. With maxRows -1 the count never matches, so all rows
    ''' load; maxRows 3 stops after three adds, and maxRows 0 adds none.
    ''' </summary>
    Private Sub LoadDataIinventoryremove(ByVal maxRows As Integer)
        Dim loopCnt As Integer = 0

        If RcdFound112 <> 0 Then
            ' Copies the reader's current row into the working row again; the Scan method has
            ' already done so once.
            ScanLoadIinventoryremove()

            Do While (RcdFound112 <> 0) AndAlso (loopCnt <> maxRows)
                loopCnt = loopCnt + 1
                LoadRowIinventoryremove()
                CreateNewRowIinventoryremove()
                ScanNextIinventoryremove()
            Loop
        End If

        If loopCnt > 0 Then
            ' At least one row was loaded, so RcdFound112 is set to one.
            RcdFound112 = 1
        End If

        ' The reader is closed here for every scan; afterwards the working row points at the last
        ' row of the table, if the table has any.
        ScanEndIinventoryremove()
        If iInventoryRemoveSet.iInventoryRemove.Count > 0 Then
            rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.Item(iInventoryRemoveSet.iInventoryRemove.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Single-id load between BeginLoadData and EndLoadData, restoring EnforceConstraints
    ''' afterwards and leaving the working row on the table's last row.
    ''' </summary>
    Private Sub LoadByInventoryRemoveID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim hasConstraints As Boolean
        hasConstraints = iInventoryRemoveSet.EnforceConstraints
        iInventoryRemoveSet.iInventoryRemove.BeginLoadData()
        ScanByInventoryRemoveID(startRow, maxRows)

        iInventoryRemoveSet.iInventoryRemove.EndLoadData()
        iInventoryRemoveSet.EnforceConstraints = hasConstraints
        If iInventoryRemoveSet.iInventoryRemove.Count > 0 Then
            rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.Item(iInventoryRemoveSet.iInventoryRemove.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Same shape as LoadByInventoryRemoveID, with the query filtered by tracking id and honouring
    ''' the paging arguments.
    ''' </summary>
    Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim hasConstraints As Boolean
        hasConstraints = iInventoryRemoveSet.EnforceConstraints
        iInventoryRemoveSet.iInventoryRemove.BeginLoadData()
        ScanByInventoryItemTrackingID(startRow, maxRows)

        iInventoryRemoveSet.iInventoryRemove.EndLoadData()
        iInventoryRemoveSet.EnforceConstraints = hasConstraints
        If iInventoryRemoveSet.iInventoryRemove.Count > 0 Then
            rowiInventoryRemove = iInventoryRemoveSet.iInventoryRemove.Item(iInventoryRemoveSet.iInventoryRemove.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds the working row through the typed table's add method.
    ''' </summary>
    Private Sub AddRowIinventoryremove()
        iInventoryRemoveSet.iInventoryRemove.AddiInventoryRemoveRow(rowiInventoryRemove)
    End Sub
#End Region

#Region "Event Methods"

    ''' <summary>
    ''' Raises iInventoryRemoveUpdated with this adapter as sender.
    ''' </summary>
    Private Sub OniInventoryRemoveUpdated(ByVal e As iInventoryRemoveEventArgs)
        RaiseEvent iInventoryRemoveUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raises iInventoryRemoveUpdating with this adapter as sender.
    ''' </summary>
    Private Sub OniInventoryRemoveUpdating(ByVal e As iInventoryRemoveEventArgs)
        RaiseEvent iInventoryRemoveUpdating(Me, e)
    End Sub

#End Region

#Region "Inner Classes"

    ' Inner Class
    Public Class iInventoryRemoveEventArgs
        Inherits EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iInventoryRemoveDataSet.iInventoryRemoveRow

        Public Sub New(ByVal row As iInventoryRemoveDataSet.iInventoryRemoveRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Row is writable, so a handler can swap the row object carried by these args; the adapter
        ''' builds new args for each event and does not read this value back.
        ''' </summary>
        Public Property Row() As iInventoryRemoveDataSet.iInventoryRemoveRow
            Get
                Return m_dataRow
            End Get


            Set(ByVal Value As iInventoryRemoveDataSet.iInventoryRemoveRow)
                m_dataRow = Value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, id) when no row has the requested id.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryRemoveNotFoundException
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

        ''' <summary>
        ''' Serialization constructor that hands the stored state to the base class.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsIinventoryremove when the referenced iInventoryItemTracking
    ''' row does not exist.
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

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Nested class with the same name as its base Deklarit.ForeignKeyNotFoundException; inside
    ''' this adapter the unqualified name refers to this nested type.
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryRemoveDataLockedException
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

    ''' <summary>
    ''' Thrown by the concurrency check when the row is missing or any column differs from the saved
    ''' snapshot.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryRemoveDataChangedException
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

#End Region

#Region "Cleanup Methods"
    ' Cleanup
    Protected Sub Cleanup()
        ' Disposes the DataStore built by InitializeMembers; every public operation calls it in
        ' Finally, so a new store is built before the next call.
        dsDefault.Dispose()
    End Sub

#End Region

#Region "Utilities Methods"
    ''' <summary>
    ''' Resets every per-call field so nothing from an earlier operation carries over; the snapshot
    ''' fields become plain Object instances, and the table display names come from the "Tables"
    ''' resource in this assembly.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound112 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__InventoryRemoveDateOriginal = New Object()
        m__InventoryRemoveUserNameOriginal = New Object()
        m__InventoryRemoveQuantityOriginal = New Object()
        m__InventoryRemoveFirstNameOriginal = New Object()
        m__InventoryRemoveLastNameOriginal = New Object()
        m__InventoryRemoveSiteNameOriginal = New Object()
        m__InventoryRemoveLocationNameOriginal = New Object()
        m__InventoryRemoveJobNoOriginal = New Object()
        m__InventoryRemoveNoteOriginal = New Object()
        m__InventoryItemTrackingIDOriginal = New Object()

        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' Loads the transaction from the named thread slot when none was set explicitly or the
        ' current one came from the slot; an explicitly assigned transaction is kept across calls.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the next line sets
            ' it back to True; an empty slot yields Nothing.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If


    End Sub

#End Region

End Class
