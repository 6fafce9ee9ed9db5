' Reads and writes rows of the iInventoryItemTracking SQL Server table through a typed DataSet,
' and also serves as a standard IDataAdapter. Each public call sets up its own state through
' InitializeMembers, gets a connection tied to the current transaction, and disposes the data
' store in Cleanup. The steps pass data to each other through instance fields, such as the current
' row, the shared scan reader and the found flag, rather than through arguments. Reads go from a
' Fill method to a Load wrapper, then to a Scan method that builds the SELECT with optional
' paging, and LoadData turns the reader into table rows. Update saves each changed row inside one
' transaction. For each row it snapshots the original values, checks them against the database
' under an update lock, and runs INSERT, UPDATE or DELETE. It turns constraint failures into
' specific exceptions and raises Updating and Updated around each write.
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Data.Helpers
Imports Deklarit.Utils
Imports Deklarit.EnterpriseLibrary.Security
Imports System.Globalization
Imports System.Resources

''' <summary>
''' Implements IDataAdapter, so it can stand where a standard adapter is expected. Its mapping and
''' missing-action members are fixed values, and the typed Fill, FillPage and count methods come
''' from the entity interface.
''' </summary>
Public Class iInventoryItemTrackingDataAdapter
    Implements System.Data.IDataAdapter, IiInventoryItemTrackingDataAdapter
    ''' <summary>
    ''' The typed set that the current call reads into or writes from. InitializeMembers replaces it
    ''' with a new empty set, and each public method then points it at the caller's set, so that
    ''' assignment has to come after InitializeMembers.
    ''' </summary>
    Private iInventoryItemTrackingSet As iInventoryItemTrackingDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's data slot rather than from the
    ''' Transaction setter. While it is true, Initialize refreshes the transaction from the slot on
    ''' every call; assigning Transaction sets it back to False.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The row that every step works on. Before a scan it is a detached row that carries the filter
    ''' value. During reading it is the row being filled, and during Update it is the changed row.
    ''' Scans overwrite all eight columns, so a filter value set by a Fill method is replaced by the
    ''' first result.
    ''' </summary>
    Private rowiInventoryItemTracking As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow
    Private fillDataParameters() As System.Data.Common.DbParameter ' holds data parameters fetch SELECT statement at Fill() - used to support standard Fill(DataSet) method
    ''' <summary>
    ''' Column list shared by every scan query. Its order fixes ordinals 0 to 7, which
    ''' ScanLoadIinventoryitemtracking reads by position, so a column added or moved here must be
    ''' matched there.
    ''' </summary>
    Private ReadOnly m_SelectString92 As String = "TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[InventoryID], TM1.[PalletID], TM1.[LotID]"
    Public Event iInventoryItemTrackingUpdated As iInventoryItemTrackingUpdateEventHandler
    Public Event iInventoryItemTrackingUpdating As iInventoryItemTrackingUpdateEventHandler
    ''' <summary>
    ''' Set to 1 when the last lookup or scan step produced a row, and 0 otherwise.
    ''' FillByInventoryItemTrackingID turns it into its Boolean result, and LoadData uses it to end
    ''' its loop.
    ''' </summary>
    Private RcdFound92 As Short
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the Scan methods. Paging numbers are joined in as text, while filter
    ''' values always go in as parameters.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being saved was deleted in the DataSet; Update then sends it to Delete
    ''' instead of to the UPDATE path.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Holds the result of the first five column comparisons in the concurrency check, so it can be
    ''' combined with the PalletID and LotID comparisons that follow.
    ''' </summary>
    Private _Condition As Boolean

    ''' <summary>
    ''' Created anew by InitializeMembers and disposed by Cleanup, so one data store lives only for
    ''' the length of a single public call.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader pairs for the three filtered counts, the unfiltered count and the shared
    ''' scan. Select7 is reused by every Scan method, and its reader stays open across ScanNext
    ''' calls until ScanEnd closes it.
    ''' </summary>
    Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
	Private iInventoryItemTrackingSelect1 As System.Data.IDataReader
	Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
	Private iInventoryItemTrackingSelect2 As System.Data.IDataReader
	Private cmiInventoryItemTrackingSelect3 As ReadWriteCommand
	Private iInventoryItemTrackingSelect3 As System.Data.IDataReader
	Private cmiInventoryItemTrackingSelect4 As ReadWriteCommand
	Private iInventoryItemTrackingSelect4 As System.Data.IDataReader
	Private cmiInventoryItemTrackingSelect7 As ReadWriteCommand
	Private iInventoryItemTrackingSelect7 As System.Data.IDataReader
	''' <summary>
	''' Statement kind for the row in hand. ReadRow sets it from the row state, Delete forces it to
	''' Delete, and scanning sets it to Select. It decides whether the concurrency check runs and is
	''' passed to the Updating event.
	''' </summary>
	Private Gx_mode As System.Data.StatementType
	Private sMode92 As System.Data.StatementType
    ''' <summary>
    ''' Snapshot of the values the row had when it was loaded, or its current values for added rows.
    ''' CheckOptimisticConcurrency compares them with the database. Initialize resets each one to a
    ''' new Object, so values left over from an earlier call are not compared.
    ''' </summary>
    Dim m__SerialNumberOriginal As Object
    Dim m__DateCodeOriginal As Object
    Dim m__QuantityOriginal As Object
    Dim m__CheckOutQuantityOriginal As Object
    Dim m__InventoryIDOriginal As Object
    Dim m__PalletIDOriginal As Object
    Dim m__LotIDOriginal As Object

    ''' <summary>
    ''' Opens nothing; each public method builds its own store and connection through
    ''' InitializeMembers.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Resets the state for one call. Initialize runs before the data store is built, so
    ''' Transaction is already resolved, from the thread slot when needed, for the
    ''' GetReadWriteConnection call that every caller makes next. The store is built with the SQL
    ''' Server 2005 handler and the SqlClient provider, using the configured connection string.
    ''' </summary>
    Private Sub InitializeMembers()
        Me.iInventoryItemTrackingSet = New iInventoryItemTrackingDataSet

        Initialize()

        Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
					Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

	''' <summary>
	''' A transaction assigned here is kept across calls. Assigning Nothing makes the next call fall
	''' back to the thread slot again.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Always reports Passthrough; any value assigned is discarded.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore; any value assigned is discarded.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Returns a new empty collection on every read, so mappings added to it are not kept and play
	''' no part in filling.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim Result As New Common.DataTableMappingCollection
			Return Result
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in dataSet and does not touch the database; schemaType is not
	''' used. An empty DataSet gives an upper bound of -1, which makes a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim schemaTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}

		dataSet.Tables.CopyTo(schemaTables, 0)

		Return schemaTables
	End Function

	''' <summary>
	''' Takes the key from the InventoryItemTrackingID column of a reader row. CLng converts
	''' whatever numeric type the column holds, and a DBNull there makes the conversion throw.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("InventoryItemTrackingID")))
	End Function

	''' <summary>
	''' Same as the reader overload, but takes the key from a DataRow. A row whose table lacks that
	''' column throws before any database work.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("InventoryItemTrackingID")))
	End Function

	''' <summary>
	''' Throws iInventoryItemTrackingNotFoundException when no row has this key.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.Fill
        ' Counting rows before and after makes the result the number of rows this call added. For
        ' example, 4 rows before and 5 after returns 1.
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        ' FillByInventoryItemTrackingID returns False when the scan found nothing, and that
        ' becomes the not-found exception. Its message is the inex resource, filled in with the
        ' table name from the Tables resources.
        If Not Me.FillByInventoryItemTrackingID(dataSet, inventoryItemTrackingID) Then
            Throw New iInventoryItemTrackingNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                            resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("iInventoryItemTracking")}))
        End If
        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads either the single row named by the GetFillParameters value or, if those parameters
    ''' were never requested, every row in key order.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryItemTrackingDataSet) As Integer Implements IiInventoryItemTrackingDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        ' Once GetFillParameters has created the parameter array, this path always filters by it.
        ' For example, a Value of 42 becomes Fill(dataSet, 42), which throws if no such row
        ' exists.
        If Not (fillDataParameters Is Nothing) Then
            ' Use parameters fetched at GetFillParameters as part of WHERE clause 
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()
                connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

                iInventoryItemTrackingSet = dataSet
                ' startRow 0 with maxRows -1 means no TOP and no paging, so the whole table is
                ' read.
                LoadChildIinventoryitemtracking(0, -1)

                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not try to
                ' insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' The key travels in a detached new row. ScanByInventoryItemTrackingID reads it back as the
    ''' parameter value, and that row is then overwritten with the fetched data.
    ''' </summary>
    Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Long) As Boolean Implements IiInventoryItemTrackingDataAdapter.FillByInventoryItemTrackingID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet

        ' Set Primary Key values for row to retrieve
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.InventoryItemTrackingID = inventoryItemTrackingID

        Try
            LoadByInventoryItemTrackingID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound92 is a field, so it keeps its value after Cleanup and still tells whether the
        ' scan found the key.
        If (RcdFound92 = 0) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads every row with the given LotID, in key order. The return value is 0 whatever was
    ''' loaded; GetRecordCountByLotID gives the count.
    ''' </summary>
    Public Overridable Function FillByLotID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal lotID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.FillByLotID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.LotID = lotID
        Try
            LoadByLotID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows the most to return. For example,
    ''' startRow 20 with maxRows 10 loads matches 21 to 30 in key order. The return value is 0.
    ''' </summary>
    Public Overridable Function FillPageByLotID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal lotID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryItemTrackingDataAdapter.FillPageByLotID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.LotID = lotID
        Try
            LoadByLotID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ' Support for GetRecordCount() row by row data binding
    Public Overridable Function GetRecordCountByLotID(ByVal lotID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.GetRecordCountByLotID

        Try
            InitializeMembers()
            Return GetInternalRecordCountByLotID(lotID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByLotID(ByVal lotID As Long) As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        ' COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [LotID] = @LotID
        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
        ' The Count check adds the parameter only to a command that has none, so it is never added
        ' twice if the command comes back with it already in place. SetParameter then fills
        ' position 0.
        If cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect1.SetParameter(0, lotID)

        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()

        ' The reader is read at column 0 right after FetchData, so it already sits on the single
        ' result row. COUNT(*) returns one row even when nothing matches; for example, an unknown
        ' LotID gives 0.
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If
        iInventoryItemTrackingSelect1.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' Loads every row on the given pallet, in key order, and returns 0.
    ''' </summary>
    Public Overridable Function FillByPalletID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal palletID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.FillByPalletID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.PalletID = palletID
        Try
            LoadByPalletID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Paged form of FillByPalletID. For example, startRow 0 with maxRows 50 becomes a TOP 50
    ''' query.
    ''' </summary>
    Public Overridable Function FillPageByPalletID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal palletID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryItemTrackingDataAdapter.FillPageByPalletID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.PalletID = palletID
        Try
            LoadByPalletID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ' Support for GetRecordCount() row by row data binding
    Public Overridable Function GetRecordCountByPalletID(ByVal palletID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.GetRecordCountByPalletID

        Try
            InitializeMembers()
            Return GetInternalRecordCountByPalletID(palletID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByPalletID(ByVal palletID As Long) As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        ' COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [PalletID] = @PalletID
        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect2.SetParameter(0, palletID)

        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()

        If iInventoryItemTrackingSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryItemTrackingSelect2.GetInt32(0)
        End If
        iInventoryItemTrackingSelect2.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' Loads every row for the given InventoryID, in key order, and returns 0.
    ''' </summary>
    Public Overridable Function FillByInventoryID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.FillByInventoryID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.InventoryID = inventoryID
        Try
            LoadByInventoryID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Paged form of FillByInventoryID; the page window follows the same numbering as the other
    ''' FillPage methods.
    ''' </summary>
    Public Overridable Function FillPageByInventoryID(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal inventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryItemTrackingDataAdapter.FillPageByInventoryID

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet
        rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        rowiInventoryItemTracking.InventoryID = inventoryID
        Try
            LoadByInventoryID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ' Support for GetRecordCount() row by row data binding
    Public Overridable Function GetRecordCountByInventoryID(ByVal inventoryID As Long) As Integer Implements IiInventoryItemTrackingDataAdapter.GetRecordCountByInventoryID

        Try
            InitializeMembers()
            Return GetInternalRecordCountByInventoryID(inventoryID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the LotID count, filtered on InventoryID.
    ''' </summary>
    Private Function GetInternalRecordCountByInventoryID(ByVal inventoryID As Long) As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        ' COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID
        cmiInventoryItemTrackingSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect3.SetParameter(0, inventoryID)

        iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.FetchData()

        If iInventoryItemTrackingSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryItemTrackingSelect3.GetInt32(0)
        End If
        iInventoryItemTrackingSelect3.Close()
        Return recordCount
    End Function

    ' Deprecated - Standard Framework Fill(DataSet) method for Table Adapters - uses Parameters to filter records
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryItemTrackingDataAdapter.Fill

        ' A typed set is filled directly. A DataSet of any other type gives Nothing here and is
        ' filled through the merge below.
        Me.iInventoryItemTrackingSet = TryCast(dataSet, iInventoryItemTrackingDataSet)

        If Not Me.iInventoryItemTrackingSet Is Nothing Then
            ' Normal filling based on Parameters
            Return Fill(Me.iInventoryItemTrackingSet)
        Else
            ' Standard Framework Fill(DataSet) method for Table Adapters - uses Parameters to filter records
            Me.iInventoryItemTrackingSet = New iInventoryItemTrackingDataSet
            Fill(Me.iInventoryItemTrackingSet)

            ' Merge copies the loaded rows into the caller's DataSet and adds the table there if
            ' it is missing. The result counts the rows loaded, not the total the caller's set
            ' ends up holding.
            dataSet.Merge(Me.iInventoryItemTrackingSet)

            Return iInventoryItemTrackingSet.iInventoryItemTracking.Rows.Count
        End If
    End Function
    ''' <summary>
    ''' Pages over the whole table. For example, startRow 0 with maxRows 25 gives TOP 25, and
    ''' startRow 25 with maxRows 25 gives row numbers 26 to 50. A negative maxRows loads every row
    ''' and ignores startRow. The return value is 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryItemTrackingDataAdapter.FillPage

        InitializeMembers()
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        iInventoryItemTrackingSet = dataSet

        Try
            LoadChildIinventoryitemtracking(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ' Support for GetRecordCount() row by row data binding
    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryItemTrackingDataAdapter.GetRecordCount

        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The query has no filter, so unlike the filtered counts no parameter is added to the command.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        ' COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) 
        cmiInventoryItemTrackingSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryItemTracking] WITH (NOLOCK) ", False)


        iInventoryItemTrackingSelect4 = cmiInventoryItemTrackingSelect4.FetchData()

        If iInventoryItemTrackingSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryItemTrackingSelect4.GetInt32(0)
        End If
        iInventoryItemTrackingSelect4.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' The parameter is created on the first call and reused after that, so a caller sets Value on
    ''' the returned parameter and then calls Fill(DataSet). It is made through the SqlClient
    ''' provider factory and named without the @ prefix.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then

            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim InventoryItemTrackingIDParam As System.Data.Common.DbParameter = factory.CreateParameter
            InventoryItemTrackingIDParam.ParameterName = "InventoryItemTrackingID"
            InventoryItemTrackingIDParam.DbType = DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {InventoryItemTrackingIDParam}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Saves every changed row of the typed set in one transaction, so any failure rolls them all
    ''' back. AcceptChanges runs only after Commit, so the DataSet's row states stay pending when
    ''' the save fails. The return value is 0.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryItemTrackingDataAdapter.Update

        ' This implicit conversion throws for a DataSet of another type, so only Nothing reaches
        ' the Else branch below.
        Dim typedSet As iInventoryItemTrackingDataSet = dataSet
        InitializeMembers()
        iInventoryItemTrackingSet = typedSet
        connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)

        If Not iInventoryItemTrackingSet Is Nothing Then
            Try
                ' To avoid cases where logic or triggers depend on order of reads/updates
                connDefault.BeginTransaction()

                ' Rows are visited in table order, and rows that IsRowChanged rejects are skipped
                ' without any database work.
                For Each rowiInventoryItemTracking In iInventoryItemTrackingSet.iInventoryItemTracking
                    Me.rowiInventoryItemTracking = rowiInventoryItemTracking
                    If IsRowChanged(Me.rowiInventoryItemTracking) Then
                        ' ReadRow must run first. It sets Gx_mode, captures the original values
                        ' and _Gxremove, and for a deleted row swaps in a copy whose values can
                        ' still be read.
                        ReadRowIinventoryitemtracking()
                        If Me.rowiInventoryItemTracking.RowState = DataRowState.Added Then
                            InsertIinventoryitemtracking()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateIinventoryitemtracking()
                        End If
                    End If
                Next
                connDefault.Commit()
                ' After a successful commit, deleted rows leave the table, and inserted rows keep
                ' the identity values that InsertIinventoryitemtracking wrote into them.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Exceptions thrown by Updating or Updated handlers also land here, because those
                ' events are raised inside the loop.
                connDefault.Rollback()
                Throw e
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
    ''' Attaches the current row to the table. LoadData calls it once for each fetched row before it
    ''' creates the next blank row.
    ''' </summary>
    Private Sub LoadRowIinventoryitemtracking()
        AddRowIinventoryitemtracking()
    End Sub

    ''' <summary>
    ''' A deleted row exposes only its Original version, so the snapshot reads Original for any row
    ''' that was not added. An added row has no Original version, so its current values are taken
    ''' instead.
    ''' </summary>
    Private Sub ReadRowIinventoryitemtracking()
        Gx_mode = Utils.Mode.FromRowState(rowiInventoryItemTracking.RowState)
        If rowiInventoryItemTracking.RowState <> DataRowState.Added Then
            ' Fetch original values for checking optimistic concurrency exception
            m__SerialNumberOriginal = rowiInventoryItemTracking.Item("SerialNumber", DataRowVersion.Original)
            m__DateCodeOriginal = rowiInventoryItemTracking.Item("DateCode", DataRowVersion.Original)
            m__QuantityOriginal = rowiInventoryItemTracking.Item("Quantity", DataRowVersion.Original)
            m__CheckOutQuantityOriginal = rowiInventoryItemTracking.Item("CheckOutQuantity", DataRowVersion.Original)
            m__InventoryIDOriginal = rowiInventoryItemTracking.Item("InventoryID", DataRowVersion.Original)
            m__PalletIDOriginal = rowiInventoryItemTracking.Item("PalletID", DataRowVersion.Original)
            m__LotIDOriginal = rowiInventoryItemTracking.Item("LotID", DataRowVersion.Original)
        Else
            ' Record was inserted by user
            m__SerialNumberOriginal = rowiInventoryItemTracking.Item("SerialNumber")
            m__DateCodeOriginal = rowiInventoryItemTracking.Item("DateCode")
            m__QuantityOriginal = rowiInventoryItemTracking.Item("Quantity")
            m__CheckOutQuantityOriginal = rowiInventoryItemTracking.Item("CheckOutQuantity")
            m__InventoryIDOriginal = rowiInventoryItemTracking.Item("InventoryID")
            m__PalletIDOriginal = rowiInventoryItemTracking.Item("PalletID")
            m__LotIDOriginal = rowiInventoryItemTracking.Item("LotID")
        End If

        ' Reading the default version of a deleted DataRow throws, so the current row is replaced
        ' by a copy that holds the original values. Delete and its checks then read the key from
        ' that copy.
        _Gxremove = (rowiInventoryItemTracking.RowState = DataRowState.Deleted)

        If _Gxremove Then ' Rolled back in case of GxRemove

            rowiInventoryItemTracking = DirectCast(DataSetUtil.CloneOriginalDataRow(Me.rowiInventoryItemTracking), iInventoryItemTrackingDataSet.iInventoryItemTrackingRow)

        End If
    End Sub

    ''' <summary>
    ''' Runs only after an INSERT or UPDATE reported a foreign key error, to name the missing
    ''' parent. It probes iInventory first, then iPallet and iLot, and throws for the first missing
    ''' parent. It always ends in an exception: the general ForeignKeyNotFoundException when every
    ''' probe finds its parent.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIinventoryitemtracking()

        Dim cmiBC2 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        If cmiBC2.IDbCommand.Parameters.Count = 0 Then
            cmiBC2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiBC2.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryID"))

        Dim iBC2 As IDataReader = cmiBC2.FetchData()
		If Not cmiBC2.HasMoreRows Then
        	iBC2.Close()
            Throw New iInventoryForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                            resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("iInventory")}))
		End If
		iBC2.Close()

        ' PalletID and LotID are optional. A null is not probed, and a value of 0 with no parent
        ' row is let through. For example, PalletID 0 throws nothing here, while PalletID 7 with
        ' no iPallet row throws iPalletForeignKeyNotFoundException.
        If Not Me.rowiInventoryItemTracking.IsPalletIDNull Then
            Dim cmiBC1 As ReadWriteCommand = connDefault.GetCommand("SELECT [PalletID] FROM [iPallet] WITH (NOLOCK) WHERE [PalletID] = @PalletID ", False)
            If cmiBC1.IDbCommand.Parameters.Count = 0 Then
                cmiBC1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
            End If
            cmiBC1.SetParameter(0, Me.rowiInventoryItemTracking.Item("PalletID"))

            Dim iBC1 As IDataReader = cmiBC1.FetchData()
			If Not cmiBC1.HasMoreRows Then
                If Not (0 = Me.rowiInventoryItemTracking.PalletID) Then
                    iBC1.Close()
                    Throw New iPalletForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                        resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("iPallet")}))
                End If
			End If
            iBC1.Close()
        End If

        If Not Me.rowiInventoryItemTracking.IsLotIDNull Then
            Dim cmiBC3 As ReadWriteCommand = connDefault.GetCommand("SELECT [LotID] FROM [iLot] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
            If cmiBC3.IDbCommand.Parameters.Count = 0 Then
                cmiBC3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
            End If
            cmiBC3.SetParameter(0, Me.rowiInventoryItemTracking.Item("LotID"))

            Dim iBC3 As IDataReader = cmiBC3.FetchData()
			If Not cmiBC3.HasMoreRows Then
                If Not (0 = Me.rowiInventoryItemTracking.LotID) Then
                    iBC3.Close()
                    Throw New iLotForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                        resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("iLot")}))
                End If
			End If
            iBC3.Close()
        End If

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads the row whose key is in the current row and copies its eight columns in. RcdFound92 is
    ''' set to 1 when the row exists and to 0 otherwise.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        ' [InventoryItemTrackingID], [SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID
        Dim cmiGC1 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryItemTrackingID], [SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
        If cmiGC1.IDbCommand.Parameters.Count = 0 Then
            cmiGC1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiGC1.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))

        Dim iGC1 As IDataReader = cmiGC1.FetchData()
		If cmiGC1.HasMoreRows Then
            RcdFound92 = 1
            Me.rowiInventoryItemTracking("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iGC1, 0)
            Me.rowiInventoryItemTracking("SerialNumber") = dsDefault.Db.GetString(iGC1, 1)
            Me.rowiInventoryItemTracking("DateCode") = dsDefault.Db.GetString(iGC1, 2)
            Me.rowiInventoryItemTracking("Quantity") = dsDefault.Db.GetInt32(iGC1, 3)
            Me.rowiInventoryItemTracking("CheckOutQuantity") = dsDefault.Db.GetInt32(iGC1, 4)
            Me.rowiInventoryItemTracking("InventoryID") = dsDefault.Db.GetInt64(iGC1, 5)
            Me.rowiInventoryItemTracking("PalletID") = dsDefault.Db.GetInt64(iGC1, 6)
            Me.rowiInventoryItemTracking("LotID") = dsDefault.Db.GetInt64(iGC1, 7)
            Me.sMode92 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = Me.sMode92
		Else
			RcdFound92 = 0
		End If
		iGC1.Close()
    End Sub

	''' <summary>
	''' Skipped for inserts. For updates and deletes it rereads the row WITH (UPDLOCK), which holds
	''' the lock until the surrounding transaction ends, so the row cannot change between this check
	''' and the write. A row reported as locked throws the locked exception. A missing row, or any
	''' non-key column that differs from the snapshot, throws the changed exception.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIinventoryitemtracking()
        If Not (Gx_mode = System.Data.StatementType.Insert) Then

            ' [InventoryItemTrackingID], [SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID] FROM [iInventoryItemTracking] WITH (UPDLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID
            Dim cmiOC2 As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryItemTrackingID], [SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID] FROM [iInventoryItemTracking] WITH (UPDLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
            If cmiOC2.IDbCommand.Parameters.Count = 0 Then
                cmiOC2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
            End If
            cmiOC2.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))

            Dim iOC2 As IDataReader = cmiOC2.FetchData()

            If cmiOC2.Locked Then
                iOC2.Close()
                Throw New iInventoryItemTrackingDataLockedException(String.Format(CultureInfo.InvariantCulture, _
                            resourceManager.GetString("lock"), New Object() {resourceManagerTables.GetString("iInventoryItemTracking")}))
            Else
                _Condition = False
                ' HasMoreRows is tested first and OrElse stops early, so a missing row never
                ' reaches the column reads. Strings are compared with ObjectStringEquals and
                ' numbers with boxed Equals, which needs both sides to be the same .NET type; for
                ' example, the Int32 Quantity is compared with GetInt32.
                If Not (cmiOC2.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(Me.m__SerialNumberOriginal, dsDefault.Db.GetString(iOC2, 1))) OrElse Not (StringUtil.ObjectStringEquals(Me.m__DateCodeOriginal, dsDefault.Db.GetString(iOC2, 2))) OrElse Not (Me.m__QuantityOriginal.Equals(dsDefault.Db.GetInt32(iOC2, 3))) OrElse Not (Me.m__CheckOutQuantityOriginal.Equals(dsDefault.Db.GetInt32(iOC2, 4))) OrElse Not (Me.m__InventoryIDOriginal.Equals(dsDefault.Db.GetInt64(iOC2, 5))) Then
                    _Condition = True
                End If
                If _Condition OrElse Not (Me.m__PalletIDOriginal.Equals(dsDefault.Db.GetInt64(iOC2, 6))) OrElse Not (Me.m__LotIDOriginal.Equals(dsDefault.Db.GetInt64(iOC2, 7))) Then
                    iOC2.Close()
                    Throw New iInventoryItemTrackingDataChangedException(String.Format(CultureInfo.InvariantCulture, _
                            resourceManager.GetString("waschg"), New Object() {resourceManagerTables.GetString("iInventoryItemTracking")}))
                End If
            End If
            iOC2.Close()
        End If
    End Sub

	''' <summary>
	''' The concurrency call returns at once here because Gx_mode is Insert. Updating is raised
	''' before the INSERT, and Updated after it, when the row already holds its new key.
	''' </summary>
	Private Sub InsertIinventoryitemtracking()

        CheckOptimisticConcurrencyIinventoryitemtracking()
        AfterConfirmIinventoryitemtracking()

        ' INSERT INTO [iInventoryItemTracking] ([SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID]) VALUES (@SerialNumber, @DateCode, @Quantity, @CheckOutQuantity, @InventoryID, @PalletID, @LotID) select SCOPE_IDENTITY()
        Dim cmiI1 As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iInventoryItemTracking] ([SerialNumber], [DateCode], [Quantity], [CheckOutQuantity], [InventoryID], [PalletID], [LotID]) VALUES (@SerialNumber, @DateCode, @Quantity, @CheckOutQuantity, @InventoryID, @PalletID, @LotID); SELECT SCOPE_IDENTITY()", False)
        If cmiI1.IDbCommand.Parameters.Count = 0 Then
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SerialNumber", DbType.String, 50))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCode", DbType.String, 50))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@Quantity", DbType.Int32))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CheckOutQuantity", DbType.Int32))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
            cmiI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        ' The FK and Dup bits go with the ForeignKeyError and DupKey checks below, which decide
        ' how a failed INSERT is reported.
        cmiI1.ErrorMask = cmiI1.ErrorMask Or ErrorMask.FK
        cmiI1.ErrorMask = cmiI1.ErrorMask Or ErrorMask.Dup
        cmiI1.SetParameter(0, Me.rowiInventoryItemTracking.Item("SerialNumber"))
        cmiI1.SetParameter(1, Me.rowiInventoryItemTracking.Item("DateCode"))
        cmiI1.SetParameter(2, Me.rowiInventoryItemTracking.Item("Quantity"))
        cmiI1.SetParameter(3, Me.rowiInventoryItemTracking.Item("CheckOutQuantity"))
        cmiI1.SetParameter(4, Me.rowiInventoryItemTracking.Item("InventoryID"))
        cmiI1.SetParameter(5, Me.rowiInventoryItemTracking.Item("PalletID"))
        cmiI1.SetParameter(6, Me.rowiInventoryItemTracking.Item("LotID"))

        Dim iI1 As IDataReader = cmiI1.FetchData()

        If Not cmiI1.ForeignKeyError AndAlso Not (cmiI1.DupKey) Then
            ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion; for
            ' example, 1052D becomes 1052L. The value is read only when neither error flag is set.
            rowiInventoryItemTracking.InventoryItemTrackingID = Convert.ToInt64(iI1.GetDecimal(0))
        End If
        iI1.Close()
        If cmiI1.ForeignKeyError Then
            ' CheckIntegrityErrors always throws, so a foreign key failure never reaches the
            ' duplicate check or the Updated event.
            CheckIntegrityErrorsIinventoryitemtracking()
        End If
        If cmiI1.DupKey Then
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iInventoryItemTracking")))
        End If
        OniInventoryItemTrackingUpdated(New iInventoryItemTrackingEventArgs(rowiInventoryItemTracking, System.Data.StatementType.Insert))

        EndLevelIinventoryitemtracking()

    End Sub

	''' <summary>
	''' Follows the same order as the insert: concurrency check under an update lock, Updating
	''' event, UPDATE of the seven data columns by key, foreign key mapping, then Updated event.
	''' Only foreign key errors are flagged here, and the key column itself is never written.
	''' </summary>
	Private Sub UpdateIinventoryitemtracking()

        CheckOptimisticConcurrencyIinventoryitemtracking()
        AfterConfirmIinventoryitemtracking()

        ' UPDATE [iInventoryItemTracking] SET [SerialNumber]=@SerialNumber, [DateCode]=@DateCode, [Quantity]=@Quantity, [CheckOutQuantity]=@CheckOutQuantity, [InventoryID]=@InventoryID, [PalletID]=@PalletID, [LotID]=@LotID  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID

        Dim cmiU2 As ReadWriteCommand = connDefault.GetCommand("UPDATE [iInventoryItemTracking] SET [SerialNumber]=@SerialNumber, [DateCode]=@DateCode, [Quantity]=@Quantity, [CheckOutQuantity]=@CheckOutQuantity, [InventoryID]=@InventoryID, [PalletID]=@PalletID, [LotID]=@LotID  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
        If cmiU2.IDbCommand.Parameters.Count = 0 Then
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SerialNumber", DbType.String, 50))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCode", DbType.String, 50))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@Quantity", DbType.Int32))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CheckOutQuantity", DbType.Int32))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
            cmiU2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiU2.ErrorMask = cmiU2.ErrorMask Or ErrorMask.FK
        cmiU2.SetParameter(0, Me.rowiInventoryItemTracking.Item("SerialNumber"))
        cmiU2.SetParameter(1, Me.rowiInventoryItemTracking.Item("DateCode"))
        cmiU2.SetParameter(2, Me.rowiInventoryItemTracking.Item("Quantity"))
        cmiU2.SetParameter(3, Me.rowiInventoryItemTracking.Item("CheckOutQuantity"))
        cmiU2.SetParameter(4, Me.rowiInventoryItemTracking.Item("InventoryID"))
        cmiU2.SetParameter(5, Me.rowiInventoryItemTracking.Item("PalletID"))
        cmiU2.SetParameter(6, Me.rowiInventoryItemTracking.Item("LotID"))
        ' The key is the last parameter, matching @InventoryItemTrackingID at the end of the WHERE
        ' clause.
        cmiU2.SetParameter(7, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
        cmiU2.ExecuteStmt()

        If cmiU2.ForeignKeyError Then
            CheckIntegrityErrorsIinventoryitemtracking()
        End If
        OniInventoryItemTrackingUpdated(New iInventoryItemTrackingEventArgs(rowiInventoryItemTracking, System.Data.StatementType.Update))

        EndLevelIinventoryitemtracking()

    End Sub

    Private Sub Delete()

        ' Forcing Delete makes the concurrency check run, and makes the Updating event report a
        ' delete.
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyIinventoryitemtracking()
        AfterConfirmIinventoryitemtracking()

        ' DELETE FROM [iInventoryItemTracking]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID
        Dim cmiD2 As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iInventoryItemTracking]  WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", False)
        If cmiD2.IDbCommand.Parameters.Count = 0 Then
            cmiD2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiD2.ErrorMask = cmiD2.ErrorMask Or ErrorMask.FK
        cmiD2.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
        cmiD2.ExecuteStmt()

        ' A foreign key error here means other tables still refer to this row; CheckDeleteErrors
        ' names the first such table.
        If cmiD2.ForeignKeyError Then
            CheckDeleteErrorsIinventoryitemtracking()
        End If
        OniInventoryItemTrackingUpdated(New iInventoryItemTrackingEventArgs(rowiInventoryItemTracking, System.Data.StatementType.Delete))
        rowiInventoryItemTracking.Delete()
        sMode92 = Gx_mode
		Gx_mode = System.Data.StatementType.Delete
        EndLevelIinventoryitemtracking()
        Gx_mode = sMode92

    End Sub

    ''' <summary>
    ''' Probes the nine tables that hold an InventoryItemTrackingID, in a fixed order. Each probe
    ''' uses TOP 1, since one reference is enough. It throws the matching InvalidDeleteException for
    ''' the first table that still refers to this row, with the del resource filled in with the
    ''' table name as written. If no probe finds a reference, it returns normally and Delete goes on
    ''' to raise Updated.
    ''' </summary>
    Private Sub CheckDeleteErrorsIinventoryitemtracking()

			Dim cmiRI1 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [InventoryReceiveID] FROM [iInventoryReceive] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI1.IDbCommand.Parameters.Count = 0 Then
				cmiRI1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI1.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI1 As IDataReader = cmiRI1.FetchData()
			If cmiRI1.HasMoreRows Then
				iRI1.Close()
				Throw New iInventoryReceiveInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iInventoryReceive"}))
			End If
			iRI1.Close()

			Dim cmiRI2 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [InventoryRemoveID] FROM [iInventoryRemove] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI2.IDbCommand.Parameters.Count = 0 Then
				cmiRI2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI2.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI2 As IDataReader = cmiRI2.FetchData()
			If cmiRI2.HasMoreRows Then
				iRI2.Close()
				Throw New iInventoryRemoveInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iInventoryRemove"}))
			End If
			iRI2.Close()

			Dim cmiRI3 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [InventoryCheckInID] FROM [iInventoryCheckIn] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI3.IDbCommand.Parameters.Count = 0 Then
				cmiRI3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI3.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI3 As IDataReader = cmiRI3.FetchData()
			If cmiRI3.HasMoreRows Then
				iRI3.Close()
				Throw New iInventoryCheckInInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iInventoryCheckIn"}))
			End If
			iRI3.Close()

			Dim cmiRI4 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [InventoryCheckOutID] FROM [iInventoryCheckOut] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI4.IDbCommand.Parameters.Count = 0 Then
				cmiRI4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI4.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI4 As IDataReader = cmiRI4.FetchData()
			If cmiRI4.HasMoreRows Then
				iRI4.Close()
				Throw New iInventoryCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iInventoryCheckOut"}))
			End If
			iRI4.Close()

			Dim cmiRI5 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [TempPickID] FROM [iTempPick] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI5.IDbCommand.Parameters.Count = 0 Then
				cmiRI5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI5.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI5 As IDataReader = cmiRI5.FetchData()
			If cmiRI5.HasMoreRows Then
				iRI5.Close()
				Throw New iTempPickInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iTempPick"}))
			End If
			iRI5.Close()

			Dim cmiRI6 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [iTransactionID] FROM [iTransaction] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI6.IDbCommand.Parameters.Count = 0 Then
				cmiRI6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI6.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI6 As IDataReader = cmiRI6.FetchData()
			If cmiRI6.HasMoreRows Then
				iRI6.Close()
				Throw New iTransactionInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iTransaction"}))
			End If
			iRI6.Close()

			Dim cmiRI7 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [TempItemID] FROM [iTempItem] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI7.IDbCommand.Parameters.Count = 0 Then
				cmiRI7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI7.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI7 As IDataReader = cmiRI7.FetchData()
			If cmiRI7.HasMoreRows Then
				iRI7.Close()
				Throw New iTempItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iTempItem"}))
			End If
			iRI7.Close()

			Dim cmiRI8 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [TempInventoryItemTrackingID] FROM [iTempInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI8.IDbCommand.Parameters.Count = 0 Then
				cmiRI8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI8.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI8 As IDataReader = cmiRI8.FetchData()
			If cmiRI8.HasMoreRows Then
				iRI8.Close()
				Throw New iTempInventoryItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iTempInventoryItemTracking"}))
			End If
			iRI8.Close()

			Dim cmiRI9 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [TransferID] FROM [iTransfer] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
			If cmiRI9.IDbCommand.Parameters.Count = 0 Then
				cmiRI9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			End If
			cmiRI9.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))
			Dim iRI9 As IDataReader = cmiRI9.FetchData()
			If cmiRI9.HasMoreRows Then
				iRI9.Close()
				Throw New iTransferInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"iTransfer"}))
			End If
			iRI9.Close()

    End Sub
    ''' <summary>
    ''' Clears IsModified after each row is saved.
    ''' </summary>
    Private Sub EndLevelIinventoryitemtracking()

        IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds the key lookup in one of three forms: TOP n when startRow is 0, a ROW_NUMBER window
    ''' for later pages, or a plain ordered SELECT when maxRows is negative, in which case startRow
    ''' is not used. The key parameter comes from the current row, so the caller must set
    ''' InventoryItemTrackingID on it first.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString92 + _
                          "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID]"
            Else
                ' For example, startRow 10 with maxRows 5 gives DK_PAGENUM BETWEEN 11 AND 15. The
                ' extra DK_PAGENUM column arrives ninth in the reader and is never read.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER " + _
                    " ( " + " ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM " + _
                    "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString92 + _
                      " FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID] "
        End If

        ' TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID
        cmiInventoryItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect7.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryItemTrackingID"))

        iInventoryItemTrackingSelect7 = cmiInventoryItemTrackingSelect7.FetchData()
        ' Cleared so that it reflects only this fetch; ScanLoad sets it to 1 when the reader has a
        ' first row.
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
        LoadDataIinventoryitemtracking(maxRows)
    End Sub
    ''' <summary>
    ''' Unlike the key scan and the full-table scan, a negative maxRows here still honours startRow.
    ''' For example, startRow 3 gives DK_PAGENUM &gt; 3, which skips the first three matches and
    ''' returns the rest in page order.
    ''' </summary>
    Private Sub ScanByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString92 + _
                          "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER " + _
                    " ( " + " ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM " + _
                    "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " + m_SelectString92 + _
                          " FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                                " ORDER BY TM1.[InventoryItemTrackingID] "
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM > " + startRow.ToString() + " ORDER BY DK_PAGENUM"
            End If
        End If

        ' TM1.[InventoryID] = @InventoryID
        cmiInventoryItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect7.SetParameter(0, Me.rowiInventoryItemTracking.Item("InventoryID"))

        iInventoryItemTrackingSelect7 = cmiInventoryItemTrackingSelect7.FetchData()
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
        LoadDataIinventoryitemtracking(maxRows)
    End Sub
    ''' <summary>
    ''' Uses the same four query forms as ScanByInventoryID, filtered on PalletID; rows with a null
    ''' PalletID never match.
    ''' </summary>
    Private Sub ScanByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[PalletID] = @PalletID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString92 + _
                          "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER " + _
                    " ( " + " ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM " + _
                    "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " + m_SelectString92 + _
                          " FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                                " ORDER BY TM1.[InventoryItemTrackingID] "
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM > " + startRow.ToString() + " ORDER BY DK_PAGENUM"
            End If
        End If

        ' TM1.[PalletID] = @PalletID
        cmiInventoryItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect7.SetParameter(0, Me.rowiInventoryItemTracking.Item("PalletID"))

        iInventoryItemTrackingSelect7 = cmiInventoryItemTrackingSelect7.FetchData()
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
        LoadDataIinventoryitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same four query forms as ScanByInventoryID, filtered on LotID, with the value taken
    ''' from the current row.
    ''' </summary>
    Private Sub ScanByLotID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[LotID] = @LotID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString92 + _
                          "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER " + _
                    " ( " + " ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM " + _
                    "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " + m_SelectString92 + _
                          " FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                                " ORDER BY TM1.[InventoryItemTrackingID] "
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM > " + startRow.ToString() + " ORDER BY DK_PAGENUM"
            End If
        End If

        ' TM1.[LotID] = @LotID
        cmiInventoryItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect7.SetParameter(0, Me.rowiInventoryItemTracking.Item("LotID"))

        iInventoryItemTrackingSelect7 = cmiInventoryItemTrackingSelect7.FetchData()
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
        LoadDataIinventoryitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Scans the whole table without a filter, so there is no parameter to add. As in the key
    ''' lookup, a negative maxRows ignores startRow.
    ''' </summary>
    Private Sub ScanStartIinventoryitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString92 + _
                          "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString92 + ", ROW_NUMBER() OVER " + _
                    " ( " + " ORDER BY TM1.[InventoryItemTrackingID] ) AS DK_PAGENUM " + _
                    "  FROM [iInventoryItemTracking] TM1 WITH (NOLOCK) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString92 + _
                      " FROM [iInventoryItemTracking] TM1 WITH (NOLOCK)" + m_WhereString + _
                            " ORDER BY TM1.[InventoryItemTrackingID] "
        End If

        cmiInventoryItemTrackingSelect7 = connDefault.GetCommand(scmdbuf, False)

        iInventoryItemTrackingSelect7 = cmiInventoryItemTrackingSelect7.FetchData()
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
        LoadDataIinventoryitemtracking(maxRows)
    End Sub


    ''' <summary>
    ''' Advances the shared reader and stores in HasMoreRows whether a row was read, which ScanLoad
    ''' then checks. At the end of the data RcdFound92 stays 0, which ends LoadData's loop.
    ''' </summary>
    Private Sub ScanNextIinventoryitemtracking()

        cmiInventoryItemTrackingSelect7.HasMoreRows = iInventoryItemTrackingSelect7.Read()
        RcdFound92 = 0
        ScanLoadIinventoryitemtracking()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into the current DataRow by ordinal, in m_SelectString92's
    ''' order. When no row is there it changes nothing, and RcdFound92 stays at the 0 set by the
    ''' caller.
    ''' </summary>
    Private Sub ScanLoadIinventoryitemtracking()
        Gx_mode = System.Data.StatementType.Select

        If cmiInventoryItemTrackingSelect7.HasMoreRows Then
            RcdFound92 = 1
            Me.rowiInventoryItemTracking("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect7, 0)
            Me.rowiInventoryItemTracking("SerialNumber") = dsDefault.Db.GetString(iInventoryItemTrackingSelect7, 1)
            Me.rowiInventoryItemTracking("DateCode") = dsDefault.Db.GetString(iInventoryItemTrackingSelect7, 2)
            Me.rowiInventoryItemTracking("Quantity") = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect7, 3)
            Me.rowiInventoryItemTracking("CheckOutQuantity") = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect7, 4)
            Me.rowiInventoryItemTracking("InventoryID") = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect7, 5)
            Me.rowiInventoryItemTracking("PalletID") = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect7, 6)
            Me.rowiInventoryItemTracking("LotID") = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect7, 7)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once LoadData is done with it.
    ''' </summary>
    Private Sub ScanEndIinventoryitemtracking()
        iInventoryItemTrackingSelect7.Close()
    End Sub


    ''' <summary>
    ''' Raises Updating with Gx_mode before each write, so handlers see the row while it is still
    ''' unsaved. A handler that throws stops the save, and Update then rolls back the whole
    ''' transaction.
    ''' </summary>
    Private Sub AfterConfirmIinventoryitemtracking()
        OniInventoryItemTrackingUpdating(New iInventoryItemTrackingEventArgs(rowiInventoryItemTracking, Gx_mode))
    End Sub

    ''' <summary>
    ''' Makes a detached row that joins the table only when AddRow is called.
    ''' </summary>
    Private Sub CreateNewRowIinventoryitemtracking()

        Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()

    End Sub

    ''' <summary>
    ''' BeginLoadData turns off notifications, index upkeep and constraints while rows are added;
    ''' EndLoadData turns them back on and checks the constraints then. EnforceConstraints is saved
    ''' and put back, so the caller's setting survives.
    ''' </summary>
    Private Sub LoadChildIinventoryitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowIinventoryitemtracking()

        Dim saveEnforce As Boolean = iInventoryItemTrackingSet.EnforceConstraints
        iInventoryItemTrackingSet.iInventoryItemTracking.BeginLoadData()
        ScanStartIinventoryitemtracking(startRow, maxRows)
        iInventoryItemTrackingSet.iInventoryItemTracking.EndLoadData()
        iInventoryItemTrackingSet.EnforceConstraints = saveEnforce
    End Sub

    ''' <summary>
    ''' Turns the open reader into table rows. The Scan method has already loaded the first row.
    ''' Each pass adds the current row, makes a fresh one and reads the next, until the reader ends
    ''' or maxRows rows are added. A negative maxRows never equals rowCount, so every row loads;
    ''' maxRows 2 over 5 matches adds 2.
    ''' </summary>
    Private Sub LoadDataIinventoryitemtracking(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If (RcdFound92 <> 0) Then
            ScanLoadIinventoryitemtracking()
            Do While RcdFound92 <> 0 And rowCount <> maxRows
                rowCount = rowCount + 1
                LoadRowIinventoryitemtracking()
                CreateNewRowIinventoryitemtracking()
                ScanNextIinventoryitemtracking()
            Loop
        End If
        If (rowCount > 0) Then
            RcdFound92 = 1
        End If

        ScanEndIinventoryitemtracking()
        ' After the loop the current row is the spare blank one, so it is replaced by the last
        ' table row and later code sees real data. If the table is empty, the blank detached row
        ' stays current.
        If (iInventoryItemTrackingSet.iInventoryItemTracking.Count > 0) Then
            Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.Item(iInventoryItemTrackingSet.iInventoryItemTracking.Count - 1)
        End If
    End Sub


    ''' <summary>
    ''' The filter value must already be in the current row, because the scan reads its parameter
    ''' from there.
    ''' </summary>
    Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Load exact row matching primary key values
        Dim saveEnforce As Boolean = iInventoryItemTrackingSet.EnforceConstraints
        iInventoryItemTrackingSet.iInventoryItemTracking.BeginLoadData()
        ScanByInventoryItemTrackingID(startRow, maxRows)
        iInventoryItemTrackingSet.iInventoryItemTracking.EndLoadData()
        iInventoryItemTrackingSet.EnforceConstraints = saveEnforce

        If (Me.iInventoryItemTrackingSet.iInventoryItemTracking.Count > 0) Then
            Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.Item(iInventoryItemTrackingSet.iInventoryItemTracking.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Same load wrapper as LoadByInventoryItemTrackingID, around the LotID scan.
    ''' </summary>
    Private Sub LoadByLotID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim saveEnforce As Boolean = iInventoryItemTrackingSet.EnforceConstraints
        iInventoryItemTrackingSet.iInventoryItemTracking.BeginLoadData()
        ScanByLotID(startRow, maxRows)
        iInventoryItemTrackingSet.iInventoryItemTracking.EndLoadData()
        iInventoryItemTrackingSet.EnforceConstraints = saveEnforce

        If (Me.iInventoryItemTrackingSet.iInventoryItemTracking.Count > 0) Then
            Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.Item(iInventoryItemTrackingSet.iInventoryItemTracking.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Same load wrapper as LoadByInventoryItemTrackingID, around the PalletID scan.
    ''' </summary>
    Private Sub LoadByPalletID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim saveEnforce As Boolean = iInventoryItemTrackingSet.EnforceConstraints
        iInventoryItemTrackingSet.iInventoryItemTracking.BeginLoadData()
        ScanByPalletID(startRow, maxRows)
        iInventoryItemTrackingSet.iInventoryItemTracking.EndLoadData()
        iInventoryItemTrackingSet.EnforceConstraints = saveEnforce

        If (Me.iInventoryItemTrackingSet.iInventoryItemTracking.Count > 0) Then
            Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.Item(iInventoryItemTrackingSet.iInventoryItemTracking.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Same load wrapper as LoadByInventoryItemTrackingID, around the InventoryID scan.
    ''' </summary>
    Private Sub LoadByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim saveEnforce As Boolean = iInventoryItemTrackingSet.EnforceConstraints
        iInventoryItemTrackingSet.iInventoryItemTracking.BeginLoadData()
        ScanByInventoryID(startRow, maxRows)
        iInventoryItemTrackingSet.iInventoryItemTracking.EndLoadData()
        iInventoryItemTrackingSet.EnforceConstraints = saveEnforce

        If (Me.iInventoryItemTrackingSet.iInventoryItemTracking.Count > 0) Then
            Me.rowiInventoryItemTracking = iInventoryItemTrackingSet.iInventoryItemTracking.Item(iInventoryItemTrackingSet.iInventoryItemTracking.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Adds the detached current row to the typed table. During BeginLoadData, the key uniqueness
    ''' check waits until EndLoadData.
    ''' </summary>
    Private Sub AddRowIinventoryitemtracking()

		Me.iInventoryItemTrackingSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(Me.rowiInventoryItemTracking)

    End Sub


    Private Sub OniInventoryItemTrackingUpdated(ByVal e As iInventoryItemTrackingEventArgs)
        ' iInventoryItemTrackingUpdatedEvent is the hidden delegate field that VB creates for the
        ' event; it is Nothing when no handler is attached.
        If Not iInventoryItemTrackingUpdatedEvent Is Nothing Then
            RaiseEvent iInventoryItemTrackingUpdated(Me, e)
        End If
    End Sub

    Private Sub OniInventoryItemTrackingUpdating(ByVal e As iInventoryItemTrackingEventArgs)
        ' iInventoryItemTrackingUpdatingEvent is the hidden delegate field behind the Updating
        ' event, tested the same way as the Updated one.
        If Not iInventoryItemTrackingUpdatingEvent Is Nothing Then
            RaiseEvent iInventoryItemTrackingUpdating(Me, e)
        End If
    End Sub

    ' Cleanup (close connection)
    Protected Sub Cleanup()
        ' Ends what InitializeMembers began. Every public method calls this from Finally, and
        ' Update also calls it before throwing on a Nothing set.
        Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets all per-call state. Messages come from the shared resource set, and table names come
    ''' from the Tables resources of this assembly.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        RcdFound92 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False

        m__SerialNumberOriginal = New Object
        m__DateCodeOriginal = New Object
        m__QuantityOriginal = New Object
        m__CheckOutQuantityOriginal = New Object
        m__InventoryIDOriginal = New Object
        m__PalletIDOriginal = New Object
        m__LotIDOriginal = New Object

        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' A transaction assigned to Transaction takes precedence. Otherwise the one stored in the
        ' thread's named data slot is used, so work on a thread that holds a transaction there
        ' joins it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' Passed to Updating and Updated handlers, carrying the row being saved and the statement
    ''' kind. Row can be set, but the adapter keeps working on its own reference, so replacing it
    ''' does not change what is written.
    ''' </summary>
    Public Class iInventoryItemTrackingEventArgs
        Inherits EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow
        Public Sub New(ByVal row As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iInventoryItemTrackingDataSet.iInventoryItemTrackingRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

#Region "Nested Classes"

	''' <summary>
	''' Thrown by Fill when no row has the requested key.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryItemTrackingNotFoundException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown when the row's InventoryID has no matching iInventory row after a foreign key
	''' failure.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryForeignKeyNotFoundException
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
	''' Thrown when a non-zero PalletID has no matching iPallet row.
	''' </summary>
	<Serializable()> _
	Public Class iPalletForeignKeyNotFoundException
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
	''' Thrown when a non-zero LotID has no matching iLot row.
	''' </summary>
	<Serializable()> _
	Public Class iLotForeignKeyNotFoundException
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
	''' Nested here under the same name as its base class. Inside this adapter the short name means
	''' this nested type, which is thrown when a foreign key error was reported but every parent
	''' probe found its row.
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
	''' Thrown when the update-locked reread in the concurrency check reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryItemTrackingDataLockedException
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
	''' Thrown when the row is gone, or a column differs from the snapshot taken when it was loaded.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryItemTrackingDataChangedException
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

	''' <summary>
	''' Thrown when an iInventoryReceive row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryReceiveInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iInventoryRemove row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryRemoveInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iInventoryCheckIn row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryCheckInInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iInventoryCheckOut row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iInventoryCheckOutInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iTempPick row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iTempPickInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iTransaction row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iTransactionInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iTempItem row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iTempItemInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iTempInventoryItemTracking row still refers to the row being deleted.
	''' </summary>
	<Serializable()> _
	Public Class iTempInventoryItemTrackingInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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
	''' Thrown when an iTransfer row still refers to the row being deleted; it is the last table
	''' probed.
	''' </summary>
	<Serializable()> _
	Public Class iTransferInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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

#End Region

    ''' <summary>
    ''' Signature shared by the Updating and Updated events; sender is the adapter itself.
    ''' </summary>
    Public Delegate Sub iInventoryItemTrackingUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryItemTrackingEventArgs)

End Class
