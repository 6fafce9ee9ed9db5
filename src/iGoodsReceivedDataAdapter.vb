' Loads and saves rows of the iGoodsReceived SQL Server table through a typed
' iGoodsReceivedDataSet, implementing IDataAdapter plus a typed adapter interface. Each read entry
' point builds a fresh DataStore and connection and seeds the shared working row rowiGoodsReceived
' with the filter value. A Scan method then builds the SELECT, optionally paged, and
' LoadDataIgoodsreceived copies each reader row into the working row and appends it to the table;
' AcceptChanges then marks the whole set unchanged. Update walks the changed rows inside one
' database transaction, captures their original values, checks them against the locked database
' row, then inserts, updates or deletes and raises the Updating and Updated events. All per-call
' state lives in instance fields shared between these steps, so calls on one instance must run one
' at a time, and Cleanup disposes the DataStore after each call.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' The nested event-args, exception and delegate types at the end are the ones this adapter raises
''' and throws. Most public methods are Overridable, so a subclass can replace a single fill, count
''' or update operation.
''' </summary>
Public Class iGoodsReceivedDataAdapter
    Implements IDataAdapter, IiGoodsReceivedDataAdapter


    ''' <summary>
    ''' Holds the target set for the current operation. Every private helper reaches the table
    ''' through this field rather than a parameter, so each public method assigns it after
    ''' InitializeMembers and before calling them.
    ''' </summary>
    Private iGoodsReceivedSet As iGoodsReceivedDataSet
    ''' <summary>
    ''' This is the transaction handed to GetReadWriteConnection. daTransactionFromSlot is True when
    ''' Initialize took it from the thread's named data slot rather than a caller setting it, which
    ''' lets Initialize refresh it on the next call.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Runs at the start of each public operation. It replaces iGoodsReceivedSet with an empty set,
    ''' which callers then overwrite with their own. It resets per-call fields through Initialize
    ''' and creates a new DataStore, which Cleanup disposes when the operation ends.
    ''' </summary>
    Private Sub InitializeMembers()
        iGoodsReceivedSet = New iGoodsReceivedDataSet()
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Transaction As IDbTransaction)
            daCurrentTransaction = Transaction
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' This is fixed at Passthrough; the setter discards any value assigned.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' This is fixed at Ignore; as with MissingMappingAction, assignments are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is built on every get, so mappings a caller adds to it are neither
    ''' kept nor used by this adapter.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' This is the working row shared by the load and save steps. Fill methods seed it with the
    ''' filter value, ScanLoad overwrites its columns from the reader, and Update points it at each
    ''' changed row in turn.
    ''' </summary>
    Private rowiGoodsReceived As iGoodsReceivedDataSet.iGoodsReceivedRow

#Region "Constants and Member Variables Declarations"
    ''' <summary>
    ''' GetFillParameters creates this lazily. Fill(dataSet) checks parameter 0's Value to choose
    ''' between loading one record and loading all of them.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()

    ''' <summary>
    ''' This is the column list for every scan query. The order matters because
    ''' ScanLoadIgoodsreceived reads the columns by ordinal 0 to 6, in exactly this sequence.
    ''' </summary>
    Private ReadOnly m_SelectString87 As String = "TM1.[GoodsReceivedID], TM1.[GoodsReceivedQty], TM1.[GoodsReceivedDateTime], TM1.[GoodsReceivedNote], TM1.[PurchaseOrderID], TM1.[ItemID], TM1.[iEmployeeContactContactID] AS iEmployeeContactContactID"

    Public Event iGoodsReceivedUpdated As iGoodsReceivedUpdateEventHandler
    Public Event iGoodsReceivedUpdating As iGoodsReceivedUpdateEventHandler
    ''' <summary>
    ''' Set to 1 when the last scan step found a current row and 0 otherwise. After LoadData it is 1
    ''' if any row was loaded, and FillByGoodsReceivedID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound87 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String

#Region "Update & Delete Flags"

#Region "Original Values Variables"
    ''' <summary>
    ''' ReadRowIgoodsreceived captures these values before each write.
    ''' CheckOptimisticConcurrencyIgoodsreceived compares them against the locked database row.
    ''' </summary>
    Private m__GoodsReceivedQtyOriginal As Object
    Private m__GoodsReceivedDateTimeOriginal As Object
    Private m__GoodsReceivedNoteOriginal As Object
    Private m__PurchaseOrderIDOriginal As Object
    Private m__ItemIDOriginal As Object
    Private m__iEmployeeContactContactIDOriginal As Object
#End Region

    ''' <summary>
    ''' _Gxremove marks the current row as deleted for Update's dispatch. _Condition collects the
    ''' result of the first group of concurrency comparisons.
    ''' </summary>
    Private _Gxremove As Boolean
    Private _Condition As Boolean
#End Region

    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmiGoodsReceivedSelect1 As ReadWriteCommand
    Private iGoodsReceivedSelect1 As IDataReader

    Private cmiGoodsReceivedSelect2 As ReadWriteCommand
    Private iGoodsReceivedSelect2 As IDataReader

    Private cmiGoodsReceivedSelect3 As ReadWriteCommand
    Private iGoodsReceivedSelect3 As IDataReader

    Private cmiGoodsReceivedSelect4 As ReadWriteCommand
    Private iGoodsReceivedSelect4 As IDataReader

    ''' <summary>
    ''' This command and reader are shared by the ScanBy and ScanStart methods, ScanNext, ScanLoad
    ''' and ScanEnd. The reader stays open across those calls until ScanEndIgoodsreceived closes it.
    ''' </summary>
    Private cmiGoodsReceivedSelect7 As ReadWriteCommand
    Private iGoodsReceivedSelect7 As IDataReader

    ''' <summary>
    ''' Gx_mode is the statement kind for the current row. It is passed to the Updating event, and
    ''' when it is Insert the concurrency check is skipped. sMode87 holds a saved value while
    ''' Gx_mode is changed temporarily.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode87 As StatementType
#End Region

#Region "Data Access Methods"

	''' <summary>
	''' Copies the set's existing tables into an array and returns it, without querying the database
	''' or looking at schemaType. For an empty set the upper bound is Tables.Count - 1 = -1, which
	''' VB turns into a zero-length array.
	''' </summary>
	Public Overloads Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		
        Dim arrayOfDataTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(arrayOfDataTable, 0)
        Return arrayOfDataTable
		
	End Function

    ''' <summary>
    ''' Reads GoodsReceivedID from the record and delegates to the key-based Fill, so it throws
    ''' iGoodsReceivedNotFoundException when no row matches. The value must convert with CLng; a
    ''' DBNull value makes CLng throw InvalidCastException.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iGoodsReceivedDataSet, ByVal dataRecord As IDataRecord) As Integer
		
        Return Fill(dataSet, CLng(dataRecord("GoodsReceivedID")))
		
    End Function


    ''' <summary>
    ''' Works like the IDataRecord overload, taking the key from the DataRow's default version of
    ''' the GoodsReceivedID column.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iGoodsReceivedDataSet, ByVal dataRecord As DataRow) As Integer

        Return Fill(dataSet, CLng(dataRecord("GoodsReceivedID")))

    End Function
    ''' <summary>
    ''' Returns how many rows the table gained, as the count after minus the count before; a table
    ''' holding 3 rows that receives the fetched record returns 1. A key with no row raises
    ''' iGoodsReceivedNotFoundException, whose text is the "inex" resource formatted with the
    ''' localized table name.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iGoodsReceivedDataSet, ByVal goodsReceivedID As Long) As Integer Implements IiGoodsReceivedDataAdapter.Fill
		
        Dim rowsBefore As Integer = dataSet.iGoodsReceived.Rows.Count
        If (Not FillByGoodsReceivedID(dataSet, goodsReceivedID)) Then
            Throw New iGoodsReceivedNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iGoodsReceived")))
        End If
        
        Return dataSet.iGoodsReceived.Rows.Count - rowsBefore
		
	End Function 'Fill


    ''' <summary>
    ''' Loads every row of the table (maxRows -1 means no limit) unless a fill parameter selects a
    ''' single record. Returns the number of rows added to the typed table.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As iGoodsReceivedDataSet) As Integer Implements IiGoodsReceivedDataAdapter.Fill

        ' Once GetFillParameters has been called and parameter 0's Value set, this overload loads
        ' only the single record whose id is in it. It throws not-found when no such record exists.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' The value goes through ToString and Long.Parse, so a value whose text is not an
            ' integer throws FormatException.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))


        End If
        Dim rowsBefore As Integer = dataSet.iGoodsReceived.Rows.Count
        Try
            ' Setup is inside the Try, so Cleanup disposes the DataStore even when the connection
            ' request or the load throws.
            InitializeMembers()


            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' The caller's set replaces the empty one that InitializeMembers made, so loaded rows
            ' go straight into it.
            iGoodsReceivedSet = dataSet
            LoadChildIgoodsreceived(0, -1)


            ' AcceptChanges makes the loaded rows Unchanged, so a later Update sends nothing for
            ' them. It applies to the whole set, so any edits the caller already had pending in it
            ' are accepted as well and will not be written by a later Update.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return dataSet.iGoodsReceived.Rows.Count - rowsBefore
    End Function 'Fill

    ''' <summary>
    ''' Seeds a new detached row with the key so that ScanByGoodsReceivedID can read its parameter
    ''' from it, then loads with no row limit. Returns True only when at least one row was loaded,
    ''' which is when LoadData leaves RcdFound87 at 1.
    ''' </summary>
    Public Overridable Function FillByGoodsReceivedID(ByVal dataSet As iGoodsReceivedDataSet, ByVal goodsReceivedID As Long) As Boolean Implements IiGoodsReceivedDataAdapter.FillByGoodsReceivedID

        InitializeMembers()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        iGoodsReceivedSet = dataSet
        ' The row is created but not added. It only carries the filter value until the scan
        ' overwrites its columns and LoadRowIgoodsreceived adds it to the table.
        rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
        rowiGoodsReceived.GoodsReceivedID = goodsReceivedID

        Try
            LoadByGoodsReceivedID(0, -1)


            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound87 is still valid after Cleanup, because Cleanup disposes only the DataStore.
        If RcdFound87 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function 'FillByGoodsReceivedID

	''' <summary>
	''' Loads all rows whose PurchaseOrderID matches, ordered by GoodsReceivedID. It always returns
	''' 0 rather than a row count; GetRecordCountByPurchaseOrderID gives the count.
	''' </summary>
	Public Overloads Overridable Function FillByPurchaseOrderID(ByVal dataSet As iGoodsReceivedDataSet, ByVal purchaseOrderID As Long) As Integer Implements IiGoodsReceivedDataAdapter.FillByPurchaseOrderID
		InitializeMembers()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        iGoodsReceivedSet = dataSet
		rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
		rowiGoodsReceived.PurchaseOrderID = purchaseOrderID

		Try
			LoadByPurchaseOrderID(0, -1)


			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0

	End Function 'FillByPurchaseOrderID

	''' <summary>
	''' Loads one page, with startRow as a zero-based offset and maxRows as the page size. For
	''' example, startRow 20 and maxRows 10 fetch rows numbered 21 to 30 in GoodsReceivedID order,
	''' while startRow 0 uses SELECT TOP instead. Returns 0.
	''' </summary>
	Public Overridable Function FillPageByPurchaseOrderID(ByVal dataSet As iGoodsReceivedDataSet, ByVal purchaseOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiGoodsReceivedDataAdapter.FillPageByPurchaseOrderID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		iGoodsReceivedSet = dataSet
		rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
		rowiGoodsReceived.PurchaseOrderID = purchaseOrderID

		Try
			LoadByPurchaseOrderID(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0

	End Function 'FillPageByPurchaseOrderID

	''' <summary>
	''' Opens and disposes its own DataStore for each call. The count comes from the database and
	''' ignores rows already held in any data set.
	''' </summary>
	Public Overridable Function GetRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer Implements IiGoodsReceivedDataAdapter.GetRecordCountByPurchaseOrderID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPurchaseOrderID(purchaseOrderID)
        Finally
            Cleanup()
        End Try
    End Function

	Private Function GetInternalRecordCountByPurchaseOrderID(ByVal purchaseOrderID As Long) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' NOLOCK lets the count read uncommitted rows from other transactions, so it can differ
        ' from what a later fill returns.
        cmiGoodsReceivedSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iGoodsReceived] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", False)
        ' The parameter is added only when the command has none, so a command that comes back with
        ' its parameter already attached is not given a second copy.
        If cmiGoodsReceivedSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect1.SetParameter(0, purchaseOrderID)

		iGoodsReceivedSelect1 = cmiGoodsReceivedSelect1.FetchData()

		If iGoodsReceivedSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iGoodsReceivedSelect1.GetInt32(0)
		End If
		iGoodsReceivedSelect1.Close()

		Return recordCount

	End Function

    ''' <summary>
    ''' Follows the same pattern as FillByPurchaseOrderID, filtering on ItemID, and always returns
    ''' 0.
    ''' </summary>
    Public Overridable Function FillByItemID(ByVal dataSet As iGoodsReceivedDataSet, ByVal itemID As Long) As Integer Implements IiGoodsReceivedDataAdapter.FillByItemID
        InitializeMembers()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iGoodsReceivedSet = dataSet
        rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
        rowiGoodsReceived.ItemID = itemID

        Try
            LoadByItemID(0, -1)


            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0

    End Function 'FillByItemID

    ''' <summary>
    ''' This is the paged form of FillByItemID; startRow and maxRows work as in
    ''' FillPageByPurchaseOrderID, and it returns 0.
    ''' </summary>
    Public Overridable Function FillPageByItemID(ByVal dataSet As iGoodsReceivedDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiGoodsReceivedDataAdapter.FillPageByItemID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iGoodsReceivedSet = dataSet
        rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
        rowiGoodsReceived.ItemID = itemID

        Try
            LoadByItemID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0

    End Function 'FillPageByItemID

    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiGoodsReceivedDataAdapter.GetRecordCountByItemID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts matching rows with the same NOLOCK read and one-time parameter setup as the
    ''' purchase-order count.
    ''' </summary>
    Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmiGoodsReceivedSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iGoodsReceived] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        If cmiGoodsReceivedSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect2.SetParameter(0, itemID)

        iGoodsReceivedSelect2 = cmiGoodsReceivedSelect2.FetchData()

        If iGoodsReceivedSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iGoodsReceivedSelect2.GetInt32(0)
        End If
        iGoodsReceivedSelect2.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' Loads all rows for one iEmployeeContactContactID value, ordered by GoodsReceivedID, and
    ''' returns 0.
    ''' </summary>
    Public Overridable Function FillByiEmployeeContactContactID(ByVal dataSet As iGoodsReceivedDataSet, ByVal iEmployeeContactContactID As Long) As Integer Implements IiGoodsReceivedDataAdapter.FillByiEmployeeContactContactID
        InitializeMembers()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iGoodsReceivedSet = dataSet
        rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
        rowiGoodsReceived.iEmployeeContactContactID = iEmployeeContactContactID

        Try
            LoadByiEmployeeContactContactID(0, -1)


            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0

    End Function 'FillByiEmployeeContactContactID

    ''' <summary>
    ''' This is the paged form of FillByiEmployeeContactContactID, using the same startRow and
    ''' maxRows rules as the other page methods.
    ''' </summary>
    Public Overridable Function FillPageByiEmployeeContactContactID(ByVal dataSet As iGoodsReceivedDataSet, ByVal iEmployeeContactContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiGoodsReceivedDataAdapter.FillPageByiEmployeeContactContactID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iGoodsReceivedSet = dataSet
        rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow
        rowiGoodsReceived.iEmployeeContactContactID = iEmployeeContactContactID

        Try
            LoadByiEmployeeContactContactID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0

    End Function 'FillPageByiEmployeeContactContactID

    Public Overridable Function GetRecordCountByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer Implements IiGoodsReceivedDataAdapter.GetRecordCountByiEmployeeContactContactID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByiEmployeeContactContactID(iEmployeeContactContactID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts rows for one contact id; the NOLOCK read can include uncommitted rows.
    ''' </summary>
    Private Function GetInternalRecordCountByiEmployeeContactContactID(ByVal iEmployeeContactContactID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmiGoodsReceivedSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iGoodsReceived] WITH (NOLOCK) WHERE [iEmployeeContactContactID] = @iEmployeeContactContactID ", False)
        If cmiGoodsReceivedSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect3.SetParameter(0, iEmployeeContactContactID)

        iGoodsReceivedSelect3 = cmiGoodsReceivedSelect3.FetchData()

        If iGoodsReceivedSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iGoodsReceivedSelect3.GetInt32(0)
        End If
        iGoodsReceivedSelect3.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' A typed set is filled in place. Any other DataSet gets a temporary typed set that is filled
    ''' and then merged into it, and the result is the temporary set's row count, not the number of
    ''' rows the target gained.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiGoodsReceivedDataAdapter.Fill


        iGoodsReceivedSet = TryCast(dataSet, iGoodsReceivedDataSet)

        If iGoodsReceivedSet IsNot Nothing Then

            Return Fill(iGoodsReceivedSet)
        End If


        iGoodsReceivedSet = New iGoodsReceivedDataSet()
        Fill(iGoodsReceivedSet)
        dataSet.Merge(iGoodsReceivedSet)
        Return iGoodsReceivedSet.iGoodsReceived.Rows.Count

    End Function


    ''' <summary>
    ''' Pages over the whole table; startRow 0 with maxRows 25 gives SELECT TOP 25 ordered by
    ''' GoodsReceivedID. A maxRows below 0 loads everything, and the method returns 0.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As iGoodsReceivedDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiGoodsReceivedDataAdapter.FillPage


        InitializeMembers()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        iGoodsReceivedSet = dataSet


        Try

            LoadChildIgoodsreceived(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return 0

    End Function


    Public Overloads Overridable Function GetRecordCount() As Integer Implements IiGoodsReceivedDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the whole table with NOLOCK and takes no parameter, so no parameter setup is needed.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmiGoodsReceivedSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [iGoodsReceived] WITH (NOLOCK) ", False)

        iGoodsReceivedSelect4 = cmiGoodsReceivedSelect4.FetchData()

        If iGoodsReceivedSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iGoodsReceivedSelect4.GetInt32(0)
        End If
        iGoodsReceivedSelect4.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' Creates the single GoodsReceivedID parameter once through the SqlClient provider factory and
    ''' returns the same array afterwards, so a caller that sets its Value changes what
    ''' Fill(dataSet) loads. GetFactory throws when the System.Data.SqlClient provider is not
    ''' registered with DbProviderFactories.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim daFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramiGoodsReceivedID As System.Data.Common.DbParameter = daFactory.CreateParameter
            paramiGoodsReceivedID.ParameterName = "GoodsReceivedID"
            paramiGoodsReceivedID.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() _
            {paramiGoodsReceivedID}
        End If
        Return fillDataParameters
    End Function

	''' <summary>
	''' Writes each changed row of the typed set inside one transaction on the connection. Added
	''' rows are inserted, deleted rows are deleted, and other changed rows are updated. Any
	''' exception, including concurrency, lock, duplicate-key and foreign-key errors or one thrown
	''' by an event handler, rolls back everything written so far and is rethrown. The method always
	''' returns 0.
	''' </summary>
	Public Overloads Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiGoodsReceivedDataAdapter.Update
		' CType throws InvalidCastException for a DataSet of another type. A Nothing argument
		' passes through and is rejected below with ArgumentException.
		Dim typedSet As iGoodsReceivedDataSet = CType(dataSet, iGoodsReceivedDataSet)
		InitializeMembers()
		iGoodsReceivedSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not iGoodsReceivedSet Is Nothing Then
			Try
				' All statements for all rows share this transaction, so the rows are written all
				' or nothing.
				connDefault.BeginTransaction()


				For Each changedRow As iGoodsReceivedDataSet.iGoodsReceivedRow In iGoodsReceivedSet.iGoodsReceived
                    rowiGoodsReceived = changedRow
                    ' Rows for which Helpers.IsRowChanged is false are left alone and send no SQL.
                    If Helpers.IsRowChanged(rowiGoodsReceived) Then
                        ' ReadRow must run first. It sets Gx_mode, captures the originals the
                        ' concurrency check compares against, and sets _Gxremove for the branch
                        ' below.
                        ReadRowIgoodsreceived()
                        If rowiGoodsReceived.RowState = DataRowState.Added Then
                            InsertIgoodsreceived()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIgoodsreceived()
                            End If
                        End If
                    End If
				Next
				' Changes are accepted only after the commit. If the commit itself fails, the
				' rollback below runs and the set still shows its pending changes.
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
		Return 0
	End Function 'Update


	''' <summary>
	''' Adds the working row to the table. LoadDataIgoodsreceived then creates a fresh row, so the
	''' next reader row does not overwrite this one.
	''' </summary>
	Private Sub LoadRowIgoodsreceived()
		AddRowIgoodsreceived()
	End Sub

	''' <summary>
	''' Prepares the working row for a write: it sets Gx_mode from the row state, captures the
	''' original values, and flags deletions.
	''' </summary>
	Private Sub ReadRowIgoodsreceived()

        Gx_mode = Mode.FromRowState(rowiGoodsReceived.RowState)

		' ADO.NET does not allow reading the current values of a deleted row, so the date/time
		' pass through DateTimeUtil.ResetMillisecondsObject is skipped for deleted rows.
		If rowiGoodsReceived.RowState <> DataRowState.Deleted Then
            rowiGoodsReceived("GoodsReceivedDateTime") = DateTimeUtil.ResetMillisecondsObject(rowiGoodsReceived("GoodsReceivedDateTime"))
		End If
		' An Added row has no Original version, so its current values stand in as originals. The
		' concurrency check compares them only when Gx_mode is not Insert.
		If rowiGoodsReceived.RowState <> DataRowState.Added Then
			m__GoodsReceivedQtyOriginal = rowiGoodsReceived("GoodsReceivedQty", DataRowVersion.Original)
			m__GoodsReceivedDateTimeOriginal = rowiGoodsReceived("GoodsReceivedDateTime", DataRowVersion.Original)
			m__GoodsReceivedNoteOriginal = rowiGoodsReceived("GoodsReceivedNote", DataRowVersion.Original)
			m__PurchaseOrderIDOriginal = rowiGoodsReceived("PurchaseOrderID", DataRowVersion.Original)
			m__ItemIDOriginal = rowiGoodsReceived("ItemID", DataRowVersion.Original)
			m__iEmployeeContactContactIDOriginal = rowiGoodsReceived("iEmployeeContactContactID", DataRowVersion.Original)
        Else
            m__GoodsReceivedQtyOriginal = rowiGoodsReceived("GoodsReceivedQty")
            m__GoodsReceivedDateTimeOriginal = rowiGoodsReceived("GoodsReceivedDateTime")
            m__GoodsReceivedNoteOriginal = rowiGoodsReceived("GoodsReceivedNote")
            m__PurchaseOrderIDOriginal = rowiGoodsReceived("PurchaseOrderID")
            m__ItemIDOriginal = rowiGoodsReceived("ItemID")
            m__iEmployeeContactContactIDOriginal = rowiGoodsReceived("iEmployeeContactContactID")

        End If

		_Gxremove = (rowiGoodsReceived.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' For deletions the working row becomes the row returned by
            ' DataSetUtil.CloneOriginalDataRow, so that Delete can read GoodsReceivedID and pass a
            ' row to event handlers while the table row is in the Deleted state.
            rowiGoodsReceived = CType(DataSetUtil.CloneOriginalDataRow(rowiGoodsReceived), iGoodsReceivedDataSet.iGoodsReceivedRow)
        End If

	End Sub

	''' <summary>
	''' Called only after an insert or update reports a foreign-key error, and it throws in every
	''' case. It looks up the purchase order, item and contact the row refers to, in that order, and
	''' throws the specific exception for the first one missing. If all three exist, it throws the
	''' nested general ForeignKeyNotFoundException with the "refinterror" message. For example, a
	''' valid PurchaseOrderID with an ItemID absent from iItem gives
	''' iItemForeignKeyNotFoundException.
	''' </summary>
	Private Sub CheckIntegrityErrorsIgoodsreceived()
        Dim cmiGoodsReceivedSelect5 As ReadWriteCommand = connDefault.GetCommand("SELECT [PurchaseOrderID] FROM [iPurchaseOrder] WITH (NOLOCK) WHERE [PurchaseOrderID] = @PurchaseOrderID ", False)

        If cmiGoodsReceivedSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect5.SetParameter(0, rowiGoodsReceived("PurchaseOrderID"))

        Dim iGoodsReceivedSelect5 As IDataReader = cmiGoodsReceivedSelect5.FetchData()
        ' HasMoreRows is False when the lookup returned no row, meaning the referenced purchase
        ' order does not exist; the reader is closed before throwing.
        If Not cmiGoodsReceivedSelect5.HasMoreRows Then
            iGoodsReceivedSelect5.Close()
            Throw New iPurchaseOrderForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPurchaseOrder")))
        End If
        iGoodsReceivedSelect5.Close()

        Dim cmiGoodsReceivedSelect6 As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)

        If cmiGoodsReceivedSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect6.SetParameter(0, rowiGoodsReceived("ItemID"))

        Dim iGoodsReceivedSelect6 As IDataReader = cmiGoodsReceivedSelect6.FetchData()
        If Not cmiGoodsReceivedSelect6.HasMoreRows Then
            iGoodsReceivedSelect6.Close()
            Throw New iItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
        End If
        iGoodsReceivedSelect6.Close()

        ' The contact reference is checked against ContactID in xContacts.
        Dim cmiGoodsReceivedSelect8 As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] AS iEmployeeContactContactID FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @iEmployeeContactContactID ", False)

        If cmiGoodsReceivedSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect8.SetParameter(0, rowiGoodsReceived("iEmployeeContactContactID"))

        Dim iGoodsReceivedSelect8 As IDataReader = cmiGoodsReceivedSelect8.FetchData()
        If Not cmiGoodsReceivedSelect8.HasMoreRows Then
            iGoodsReceivedSelect8.Close()
            Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
        End If
        iGoodsReceivedSelect8.Close()

        ' The nested ForeignKeyNotFoundException is the type used here, because inside this class
        ' it shadows the Deklarit type of the same name.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub

	''' <summary>
	''' Reads one row by GoodsReceivedID into the working row and sets RcdFound87 to 1 or 0. Unlike
	''' the scan path, it does not add the row to the table.
	''' </summary>
	Private Sub GetByPrimaryKey()

        Dim cmiGoodsReceivedSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [GoodsReceivedID], [GoodsReceivedQty], [GoodsReceivedDateTime], [GoodsReceivedNote], [PurchaseOrderID], [ItemID], [iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] WITH (NOLOCK) WHERE [GoodsReceivedID] = @GoodsReceivedID ", False)

        If cmiGoodsReceivedSelect.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect.SetParameter(0, rowiGoodsReceived("GoodsReceivedID"))

        Dim iGoodsReceivedSelect As IDataReader = cmiGoodsReceivedSelect.FetchData()
        If cmiGoodsReceivedSelect.HasMoreRows Then
            RcdFound87 = 1

            ' The ordinals follow the SELECT list above: 0 is the key, 1 the quantity, 2 the
            ' date/time, 3 the note, and 4 to 6 are the three foreign ids.
            rowiGoodsReceived("GoodsReceivedID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect, 0)

            rowiGoodsReceived("GoodsReceivedQty") = dsDefault.Db.GetInt32(iGoodsReceivedSelect, 1)

            rowiGoodsReceived("GoodsReceivedDateTime") = dsDefault.Db.GetDateTime(iGoodsReceivedSelect, 2)

            rowiGoodsReceived("GoodsReceivedNote") = dsDefault.Db.GetString(iGoodsReceivedSelect, 3)

            rowiGoodsReceived("PurchaseOrderID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect, 4)

            rowiGoodsReceived("ItemID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect, 5)

            rowiGoodsReceived("iEmployeeContactContactID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect, 6)

            sMode87 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode87
        Else
            RcdFound87 = 0
        End If
        iGoodsReceivedSelect.Close()

	End Sub

	''' <summary>
	''' Rereads the stored row under UPDLOCK, which keeps an update lock on it until the Update
	''' transaction ends, and compares each column with the captured originals. A missing row or any
	''' difference throws iGoodsReceivedDataChangedException. For example, if the row was loaded
	''' with GoodsReceivedQty 5 and someone has since saved 7, then 5 does not equal 7 and the whole
	''' Update rolls back.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIgoodsreceived()
		If Gx_mode <> StatementType.Insert Then
            Dim cmiGoodsReceivedSelect7 As ReadWriteCommand = connDefault.GetCommand("SELECT [GoodsReceivedID], [GoodsReceivedQty], [GoodsReceivedDateTime], [GoodsReceivedNote], [PurchaseOrderID], [ItemID], [iEmployeeContactContactID] AS iEmployeeContactContactID FROM [iGoodsReceived] WITH (UPDLOCK) WHERE [GoodsReceivedID] = @GoodsReceivedID ", False)

            If cmiGoodsReceivedSelect7.IDbCommand.Parameters.Count = 0 Then
                cmiGoodsReceivedSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
            End If
            cmiGoodsReceivedSelect7.SetParameter(0, rowiGoodsReceived("GoodsReceivedID"))

            Dim iGoodsReceivedSelect7 As IDataReader = cmiGoodsReceivedSelect7.FetchData()

            ' A Locked command surfaces as iGoodsReceivedDataLockedException with the "lock"
            ' message, and the reader is closed before throwing.
            If cmiGoodsReceivedSelect7.Locked Then
                iGoodsReceivedSelect7.Close()
                Throw New iGoodsReceivedDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iGoodsReceived")))
            End If
            _Condition = False

            ' OrElse short-circuits, so when no row came back none of the later comparisons read
            ' from the reader. Dates and strings are compared through DateTimeUtil and StringUtil.
            ' Numbers are compared as boxed values with Equals, so an original must have the same
            ' type as the reader value: Int32 for the quantity and Int64 for the ids.
            If Not cmiGoodsReceivedSelect7.HasMoreRows OrElse Not m__GoodsReceivedQtyOriginal.Equals(dsDefault.Db.GetInt32(iGoodsReceivedSelect7, 1)) OrElse Not DateTimeUtil.ObjectDateTimeEquals(m__GoodsReceivedDateTimeOriginal, dsDefault.Db.GetDateTime(iGoodsReceivedSelect7, 2)) OrElse Not StringUtil.ObjectStringEquals(m__GoodsReceivedNoteOriginal, dsDefault.Db.GetString(iGoodsReceivedSelect7, 3)) OrElse Not m__PurchaseOrderIDOriginal.Equals(dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 4)) OrElse Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 5)) Then
                _Condition = True
            End If
            ' The last column is tested separately but is still short-circuited by _Condition, so
            ' both groups throw the same exception.
            If _Condition OrElse Not m__iEmployeeContactContactIDOriginal.Equals(dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 6)) Then
                iGoodsReceivedSelect7.Close()
                Throw New iGoodsReceivedDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iGoodsReceived")))
            End If

            iGoodsReceivedSelect7.Close()
        End If
	End Sub

	''' <summary>
	''' Runs the concurrency check, raises Updating, and inserts the six non-key columns.
	''' SCOPE_IDENTITY() in the same batch returns the key the server generated.
	''' </summary>
	Private Sub InsertIgoodsreceived()
        CheckOptimisticConcurrencyIgoodsreceived()
        AfterConfirmIgoodsreceived()
        Dim cmiGoodsReceivedInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iGoodsReceived] ([GoodsReceivedQty], [GoodsReceivedDateTime], [GoodsReceivedNote], [PurchaseOrderID], [ItemID], [iEmployeeContactContactID]) VALUES (@GoodsReceivedQty, @GoodsReceivedDateTime, @GoodsReceivedNote, @PurchaseOrderID, @ItemID, @iEmployeeContactContactID); SELECT SCOPE_IDENTITY()", False)

        If cmiGoodsReceivedInsert.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedQty", DbType.Int32))
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedDateTime", DbType.DateTime))
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedNote", DbType.String, 200))
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            cmiGoodsReceivedInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        ' The ErrorMask bits are ORed in, keeping any bits already set. The command's
        ' ForeignKeyError and DupKey flags, checked after execution, are how this method detects
        ' those failures.
        cmiGoodsReceivedInsert.ErrorMask = cmiGoodsReceivedInsert.ErrorMask Or ErrorMask.InvalidForeignKeyValue
        cmiGoodsReceivedInsert.ErrorMask = cmiGoodsReceivedInsert.ErrorMask Or ErrorMask.ForeignKeyUpdateToNullValue
        cmiGoodsReceivedInsert.SetParameter(0, rowiGoodsReceived("GoodsReceivedQty"))
        cmiGoodsReceivedInsert.SetParameterDateTimeObject(1, rowiGoodsReceived("GoodsReceivedDateTime"))
        cmiGoodsReceivedInsert.SetParameter(2, rowiGoodsReceived("GoodsReceivedNote"))
        cmiGoodsReceivedInsert.SetParameter(3, rowiGoodsReceived("PurchaseOrderID"))
        cmiGoodsReceivedInsert.SetParameter(4, rowiGoodsReceived("ItemID"))
        cmiGoodsReceivedInsert.SetParameter(5, rowiGoodsReceived("iEmployeeContactContactID"))

        Dim iGoodsReceivedInsert As IDataReader = cmiGoodsReceivedInsert.FetchData()
        ' SCOPE_IDENTITY() comes back as a decimal, so it is read with GetDecimal and narrowed to
        ' Int64; for example, 1042D becomes 1042 and is written into the row, so the data set
        ' carries the server-assigned key. The read is skipped when the insert failed.
        If Not (cmiGoodsReceivedInsert.ForeignKeyError OrElse cmiGoodsReceivedInsert.DupKey) Then
            rowiGoodsReceived.GoodsReceivedID = Convert.ToInt64(iGoodsReceivedInsert.GetDecimal(0))
        End If
        iGoodsReceivedInsert.Close()
        ' A duplicate key or a foreign-key failure aborts before the Updated event, since
        ' CheckIntegrityErrors always throws.
        If cmiGoodsReceivedInsert.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iGoodsReceived")))
        End If
        If cmiGoodsReceivedInsert.ForeignKeyError Then
            CheckIntegrityErrorsIgoodsreceived()
        End If
        OniGoodsReceivedUpdated(New iGoodsReceivedEventArgs(rowiGoodsReceived, StatementType.Insert))
        EndLevelIgoodsreceived()
	End Sub

	''' <summary>
	''' Uses the same sequence as the insert without reading back a key: concurrency check, Updating
	''' event, an UPDATE by GoodsReceivedID setting all six data columns, then Updated. Only
	''' InvalidForeignKeyValue is added to the error mask here.
	''' </summary>
	Private Sub UpdateIgoodsreceived()
		CheckOptimisticConcurrencyIgoodsreceived()
		AfterConfirmIgoodsreceived()
        Dim cmiGoodsReceivedUpdate As ReadWriteCommand = connDefault.GetCommand("UPDATE [iGoodsReceived] SET [GoodsReceivedQty]=@GoodsReceivedQty, [GoodsReceivedDateTime]=@GoodsReceivedDateTime, [GoodsReceivedNote]=@GoodsReceivedNote, [PurchaseOrderID]=@PurchaseOrderID, [ItemID]=@ItemID, [iEmployeeContactContactID]=@iEmployeeContactContactID  WHERE [GoodsReceivedID] = @GoodsReceivedID", False)

        If cmiGoodsReceivedUpdate.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedQty", DbType.Int32))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedDateTime", DbType.DateTime))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedNote", DbType.String, 200))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
            cmiGoodsReceivedUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
        End If
        cmiGoodsReceivedUpdate.ErrorMask = cmiGoodsReceivedUpdate.ErrorMask Or ErrorMask.InvalidForeignKeyValue
        cmiGoodsReceivedUpdate.SetParameter(0, rowiGoodsReceived("GoodsReceivedQty"))
        cmiGoodsReceivedUpdate.SetParameterDateTimeObject(1, rowiGoodsReceived("GoodsReceivedDateTime"))
        cmiGoodsReceivedUpdate.SetParameter(2, rowiGoodsReceived("GoodsReceivedNote"))
        cmiGoodsReceivedUpdate.SetParameter(3, rowiGoodsReceived("PurchaseOrderID"))
        cmiGoodsReceivedUpdate.SetParameter(4, rowiGoodsReceived("ItemID"))
        cmiGoodsReceivedUpdate.SetParameter(5, rowiGoodsReceived("iEmployeeContactContactID"))
        ' The key is set last because parameters are set by index and @GoodsReceivedID was added
        ' seventh.
        cmiGoodsReceivedUpdate.SetParameter(6, rowiGoodsReceived("GoodsReceivedID"))
        cmiGoodsReceivedUpdate.ExecuteStmt()
        If cmiGoodsReceivedUpdate.ForeignKeyError Then
            CheckIntegrityErrorsIgoodsreceived()
        End If
        OniGoodsReceivedUpdated(New iGoodsReceivedEventArgs(rowiGoodsReceived, StatementType.Update))
        EndLevelIgoodsreceived()
    End Sub

	''' <summary>
	''' Gx_mode is forced to Delete first, so the concurrency check runs and the Updating event
	''' reports a delete. The row is marked deleted with rowiGoodsReceived.Delete() only after the
	''' SQL DELETE and the Updated event have run.
	''' </summary>
	Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIgoodsreceived()
        AfterConfirmIgoodsreceived()
        Dim cmiGoodsReceivedDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iGoodsReceived]  WHERE [GoodsReceivedID] = @GoodsReceivedID", False)

        If cmiGoodsReceivedDelete.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
        End If
        cmiGoodsReceivedDelete.ErrorMask = cmiGoodsReceivedDelete.ErrorMask Or ErrorMask.InvalidForeignKeyValue
        cmiGoodsReceivedDelete.SetParameter(0, rowiGoodsReceived("GoodsReceivedID"))
        cmiGoodsReceivedDelete.ExecuteStmt()

        OniGoodsReceivedUpdated(New iGoodsReceivedEventArgs(rowiGoodsReceived, StatementType.Delete))

        rowiGoodsReceived.Delete()

        sMode87 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIgoodsreceived()
        Gx_mode = sMode87
    End Sub

	Private Sub EndLevelIgoodsreceived()
		IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three queries from startRow and maxRows, binds the key taken from the working
	''' row, opens the reader, and hands it to LoadDataIgoodsreceived. Only the integers startRow
	''' and maxRows are concatenated into the SQL; the filter value always goes in as a parameter.
	''' </summary>
	Private Sub ScanByGoodsReceivedID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[GoodsReceivedID] = @GoodsReceivedID"

		' A maxRows below 0 means no limit. A maxRows of 0 with startRow 0 produces SELECT TOP 0
		' and loads nothing.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
					"  " & Me.m_SelectString87 & _
					"  FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[GoodsReceivedID]"
			Else
				' ROW_NUMBER numbers the rows in GoodsReceivedID order, and the query keeps
				' numbers startRow+1 through startRow+maxRows; startRow 5 with maxRows 5 keeps 6
				' to 10. The extra DK_PAGENUM column comes after the seven listed columns and is
				' not read.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString87 _
					& ", ROW_NUMBER() OVER  (  ORDER BY TM1.[GoodsReceivedID] ) AS DK_PAGENUM  " _
					& " FROM [iGoodsReceived] TM1 WITH (NOLOCK) " & m_WhereString _
					& " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()

			End If
		Else
            Me.scmdbuf = "SELECT " & m_SelectString87 & " FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                " ORDER BY TM1.[GoodsReceivedID] "
		End If

        cmiGoodsReceivedSelect7 = connDefault.GetCommand(scmdbuf, False)

        If cmiGoodsReceivedSelect7.IDbCommand.Parameters.Count = 0 Then
			cmiGoodsReceivedSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@GoodsReceivedID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect7.SetParameter(0, rowiGoodsReceived("GoodsReceivedID"))

        iGoodsReceivedSelect7 = cmiGoodsReceivedSelect7.FetchData()

        ' RcdFound87 is cleared so that ScanLoad alone decides whether a first row exists.
        Me.RcdFound87 = 0

        Me.ScanLoadIgoodsreceived()
        LoadDataIgoodsreceived(maxRows)

	End Sub

    ''' <summary>
    ''' Uses the same three-way query building as ScanByGoodsReceivedID, filtered on
    ''' iEmployeeContactContactID, which is read from the working row.
    ''' </summary>
    Private Sub ScanByiEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[iEmployeeContactContactID] = @iEmployeeContactContactID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  " & Me.m_SelectString87 & _
                    "  FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[GoodsReceivedID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString87 _
                    & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[GoodsReceivedID] ) AS DK_PAGENUM  " _
                    & " FROM [iGoodsReceived] TM1 WITH (NOLOCK) " & m_WhereString _
                    & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()

            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString87 & " FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                " ORDER BY TM1.[GoodsReceivedID] "
        End If

        cmiGoodsReceivedSelect7 = connDefault.GetCommand(scmdbuf, False)

        If cmiGoodsReceivedSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iEmployeeContactContactID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect7.SetParameter(0, rowiGoodsReceived("iEmployeeContactContactID"))

        iGoodsReceivedSelect7 = cmiGoodsReceivedSelect7.FetchData()

        Me.RcdFound87 = 0

        Me.ScanLoadIgoodsreceived()
        LoadDataIgoodsreceived(maxRows)

    End Sub

    ''' <summary>
    ''' Uses the same three-way query building as ScanByGoodsReceivedID, filtered on the ItemID held
    ''' in the working row.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  " & Me.m_SelectString87 & _
                    "  FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[GoodsReceivedID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString87 _
                    & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[GoodsReceivedID] ) AS DK_PAGENUM  " _
                    & " FROM [iGoodsReceived] TM1 WITH (NOLOCK) " & m_WhereString _
                    & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()

            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString87 & " FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                " ORDER BY TM1.[GoodsReceivedID] "
        End If

        cmiGoodsReceivedSelect7 = connDefault.GetCommand(scmdbuf, False)

        If cmiGoodsReceivedSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect7.SetParameter(0, rowiGoodsReceived("ItemID"))

        iGoodsReceivedSelect7 = cmiGoodsReceivedSelect7.FetchData()

        Me.RcdFound87 = 0

        Me.ScanLoadIgoodsreceived()
        LoadDataIgoodsreceived(maxRows)

    End Sub

    ''' <summary>
    ''' Uses the same three-way query building as ScanByGoodsReceivedID, filtered on the
    ''' PurchaseOrderID held in the working row.
    ''' </summary>
    Private Sub ScanByPurchaseOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[PurchaseOrderID] = @PurchaseOrderID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  " & Me.m_SelectString87 & _
                    "  FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[GoodsReceivedID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString87 _
                    & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[GoodsReceivedID] ) AS DK_PAGENUM  " _
                    & " FROM [iGoodsReceived] TM1 WITH (NOLOCK) " & m_WhereString _
                    & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()

            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString87 & " FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                " ORDER BY TM1.[GoodsReceivedID] "
        End If

        cmiGoodsReceivedSelect7 = connDefault.GetCommand(scmdbuf, False)

        If cmiGoodsReceivedSelect7.IDbCommand.Parameters.Count = 0 Then
            cmiGoodsReceivedSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PurchaseOrderID", DbType.Int64))
        End If
        cmiGoodsReceivedSelect7.SetParameter(0, rowiGoodsReceived("PurchaseOrderID"))

        iGoodsReceivedSelect7 = cmiGoodsReceivedSelect7.FetchData()

        Me.RcdFound87 = 0


        Me.ScanLoadIgoodsreceived()
        LoadDataIgoodsreceived(maxRows)


    End Sub

    Private Sub ScanStartIgoodsreceived(ByVal startRow As Integer, ByVal maxRows As Integer)

		' An empty WHERE string makes this scan cover the whole table, and no parameter is bound.
		m_WhereString = ""

		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
					"  " & Me.m_SelectString87 & _
                    "  FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[GoodsReceivedID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString87 _
					& ", ROW_NUMBER() OVER  (  ORDER BY TM1.[GoodsReceivedID] ) AS DK_PAGENUM  " _
					& " FROM [iGoodsReceived] TM1 WITH (NOLOCK) " & m_WhereString _
					& " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()

			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString87 & " FROM [iGoodsReceived] TM1 WITH (NOLOCK)" & m_WhereString & _
                " ORDER BY TM1.[GoodsReceivedID] "
		End If

		cmiGoodsReceivedSelect7 = connDefault.GetCommand(scmdbuf, False)


		iGoodsReceivedSelect7 = cmiGoodsReceivedSelect7.FetchData()

		Me.RcdFound87 = 0

		Me.ScanLoadIgoodsreceived()

        LoadDataIgoodsreceived(maxRows)

	End Sub

	''' <summary>
	''' Advances the shared reader and stores the result in HasMoreRows, which ScanLoad checks. At
	''' the end of the data RcdFound87 stays 0, which ends LoadData's loop.
	''' </summary>
	Private Sub ScanNextIgoodsreceived()

		cmiGoodsReceivedSelect7.HasMoreRows = iGoodsReceivedSelect7.Read


		Me.RcdFound87 = 0
        Me.ScanLoadIgoodsreceived()

	End Sub

	''' <summary>
	''' Copies the reader's current row into the working row by ordinal, in the order of
	''' m_SelectString87. When there is no current row it leaves the working row and RcdFound87
	''' unchanged.
	''' </summary>
	Private Sub ScanLoadIgoodsreceived()

		Gx_mode = StatementType.Select

		If cmiGoodsReceivedSelect7.HasMoreRows Then
			RcdFound87 = 1

            rowiGoodsReceived("GoodsReceivedID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 0)

            rowiGoodsReceived("GoodsReceivedQty") = dsDefault.Db.GetInt32(iGoodsReceivedSelect7, 1)

            rowiGoodsReceived("GoodsReceivedDateTime") = dsDefault.Db.GetDateTime(iGoodsReceivedSelect7, 2)

            rowiGoodsReceived("GoodsReceivedNote") = dsDefault.Db.GetString(iGoodsReceivedSelect7, 3)

            rowiGoodsReceived("PurchaseOrderID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 4)

            rowiGoodsReceived("ItemID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 5)

            rowiGoodsReceived("iEmployeeContactContactID") = dsDefault.Db.GetInt64(iGoodsReceivedSelect7, 6)

		End If

	End Sub

	Private Sub ScanEndIgoodsreceived()

		iGoodsReceivedSelect7.Close()

	End Sub

	''' <summary>
	''' Raises iGoodsReceivedUpdating with the working row before the SQL runs. Parameters are read
	''' from that same row afterwards, so a handler's changes to its column values are written, and
	''' a handler that throws aborts the whole Update.
	''' </summary>
	Private Sub AfterConfirmIgoodsreceived()

        OniGoodsReceivedUpdating(New iGoodsReceivedEventArgs(rowiGoodsReceived, Gx_mode))

	End Sub

	Private Sub CreateNewRowIgoodsreceived()
		rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.NewiGoodsReceivedRow()
	End Sub

	''' <summary>
	''' Runs the unfiltered scan between BeginLoadData and EndLoadData, which suspend notifications,
	''' index maintenance and constraint checks while rows are added; constraint violations surface
	''' at EndLoadData. The set's EnforceConstraints value read before the load is written back
	''' afterwards.
	''' </summary>
	Private Sub LoadChildIgoodsreceived(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowIgoodsreceived()

        Dim oldEnforceConstraints As Boolean = iGoodsReceivedSet.EnforceConstraints

		iGoodsReceivedSet.iGoodsReceived.BeginLoadData()

		ScanStartIgoodsreceived(startRow, maxRows)

		iGoodsReceivedSet.iGoodsReceived.EndLoadData()

		iGoodsReceivedSet.EnforceConstraints = oldEnforceConstraints

	End Sub

    ''' <summary>
    ''' Consumes the open reader, adding rows until it runs out or recordCount reaches maxRows. With
    ''' maxRows 2 and three matching rows, rows one and two are added, the loop stops, and the third
    ''' row is never read before the reader closes. With maxRows -1, recordCount never equals
    ''' maxRows, so every row is loaded.
    ''' </summary>
    Private Sub LoadDataIgoodsreceived(ByVal maxRows As Integer)

		Dim recordCount As Integer = 0

		If RcdFound87 <> 0 Then
			' ScanLoad does not advance the reader, so this call reloads the same first row that
			' the scan method already read, and no row is skipped.
			ScanLoadIgoodsreceived()

			While RcdFound87 <> 0 AndAlso recordCount <> maxRows
				recordCount += 1
				LoadRowIgoodsreceived()
				' A fresh detached row is needed before the next read, because the previous one
				' now belongs to the table.
				CreateNewRowIgoodsreceived()
				ScanNextIgoodsreceived()
			End While
		End If

		If recordCount > 0 Then
			RcdFound87 = 1
		End If

		ScanEndIgoodsreceived()

		' Afterwards the working row points at the table's last row. When nothing new was loaded,
		' that can be a row the caller already had.
		If iGoodsReceivedSet.iGoodsReceived.Count > 0 Then
			rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.Item(iGoodsReceivedSet.iGoodsReceived.Count - 1)
		End If

	End Sub

	''' <summary>
	''' Keeps the set's EnforceConstraints setting across a bulk load of the rows matching the key.
	''' </summary>
	Private Sub LoadByGoodsReceivedID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim oldEnforceConstraints As Boolean = iGoodsReceivedSet.EnforceConstraints

		iGoodsReceivedSet.iGoodsReceived.BeginLoadData()

		ScanByGoodsReceivedID(startRow, maxRows)

		iGoodsReceivedSet.iGoodsReceived.EndLoadData()

		iGoodsReceivedSet.EnforceConstraints = oldEnforceConstraints

		If iGoodsReceivedSet.iGoodsReceived.Count > 0 Then
			rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.Item(iGoodsReceivedSet.iGoodsReceived.Count - 1)
		End If

	End Sub

	''' <summary>
	''' Wraps ScanByPurchaseOrderID in BeginLoadData and EndLoadData and restores
	''' EnforceConstraints, like LoadChildIgoodsreceived.
	''' </summary>
	Private Sub LoadByPurchaseOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim oldEnforceConstraints As Boolean = iGoodsReceivedSet.EnforceConstraints

		iGoodsReceivedSet.iGoodsReceived.BeginLoadData()

		ScanByPurchaseOrderID(startRow, maxRows)

		iGoodsReceivedSet.iGoodsReceived.EndLoadData()

		iGoodsReceivedSet.EnforceConstraints = oldEnforceConstraints

		If iGoodsReceivedSet.iGoodsReceived.Count > 0 Then
			rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.Item(iGoodsReceivedSet.iGoodsReceived.Count - 1)
		End If

	End Sub

    ''' <summary>
    ''' Wraps ScanByItemID in BeginLoadData and EndLoadData and restores EnforceConstraints, like
    ''' LoadChildIgoodsreceived.
    ''' </summary>
    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim oldEnforceConstraints As Boolean = iGoodsReceivedSet.EnforceConstraints

        iGoodsReceivedSet.iGoodsReceived.BeginLoadData()

        ScanByItemID(startRow, maxRows)

        iGoodsReceivedSet.iGoodsReceived.EndLoadData()

        iGoodsReceivedSet.EnforceConstraints = oldEnforceConstraints

        If iGoodsReceivedSet.iGoodsReceived.Count > 0 Then
            rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.Item(iGoodsReceivedSet.iGoodsReceived.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Wraps ScanByiEmployeeContactContactID in BeginLoadData and EndLoadData and restores
    ''' EnforceConstraints, like LoadChildIgoodsreceived.
    ''' </summary>
    Private Sub LoadByiEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim oldEnforceConstraints As Boolean = iGoodsReceivedSet.EnforceConstraints

        iGoodsReceivedSet.iGoodsReceived.BeginLoadData()

        ScanByiEmployeeContactContactID(startRow, maxRows)

        iGoodsReceivedSet.iGoodsReceived.EndLoadData()

        iGoodsReceivedSet.EnforceConstraints = oldEnforceConstraints

        If iGoodsReceivedSet.iGoodsReceived.Count > 0 Then
            rowiGoodsReceived = iGoodsReceivedSet.iGoodsReceived.Item(iGoodsReceivedSet.iGoodsReceived.Count - 1)
        End If

    End Sub

    Private Sub AddRowIgoodsreceived()
        iGoodsReceivedSet.iGoodsReceived.AddiGoodsReceivedRow(rowiGoodsReceived)
    End Sub

#End Region

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so updates run the same with or without
    ''' subscribers.
    ''' </summary>
    Private Sub OniGoodsReceivedUpdated(ByVal e As iGoodsReceivedEventArgs)
        RaiseEvent iGoodsReceivedUpdated(Me, e)
    End Sub

    Private Sub OniGoodsReceivedUpdating(ByVal e As iGoodsReceivedEventArgs)
        RaiseEvent iGoodsReceivedUpdating(Me, e)
    End Sub


    ''' <summary>
    ''' Disposes the DataStore that InitializeMembers created. The next public call creates a new
    ''' one, so an instance can be reused after Cleanup.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-operation state before each call. Each original-value field starts as its own new
    ''' Object, which never Equals a value read from the database.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        RcdFound87 = 0


        scmdbuf = ""
        recordCount = 0
        _Gxremove = False


        m__GoodsReceivedQtyOriginal = New Object()
        m__GoodsReceivedDateTimeOriginal = New Object()
        m__GoodsReceivedNoteOriginal = New Object()
        m__PurchaseOrderIDOriginal = New Object()
        m__ItemIDOriginal = New Object()
        m__iEmployeeContactContactIDOriginal = New Object()
        _Condition = False


        IsModified = 0
        m_WhereString = ""

        ' Takes the transaction stored in the thread's named data slot unless the caller set one
        ' explicitly. Assigning through the property clears daTransactionFromSlot, so it is set
        ' back to True right after. As a result a slot transaction is re-read on every call, while
        ' one set by a caller is kept; an empty slot leaves the transaction as Nothing.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If

    End Sub


    ''' <summary>
    ''' Carries the working row and the statement kind to the Updating and Updated handlers. The
    ''' adapter builds a new instance for each event and never reads Row back, so assigning Row in a
    ''' handler does not change which row is written.
    ''' </summary>
    Public Class iGoodsReceivedEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As iGoodsReceivedDataSet.iGoodsReceivedRow

        Public Sub New(ByVal row As iGoodsReceivedDataSet.iGoodsReceivedRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iGoodsReceivedDataSet.iGoodsReceivedRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iGoodsReceivedDataSet.iGoodsReceivedRow)
                m_dataRow = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Thrown by the key-based Fill when no row has the requested GoodsReceivedID. The protected
    ''' constructor lets the Serializable exception be rebuilt on deserialization.
    ''' </summary>
    <Serializable()> Public Class iGoodsReceivedNotFoundException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class


    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsIgoodsreceived when the row's PurchaseOrderID is not found in
    ''' iPurchaseOrder.
    ''' </summary>
    <Serializable()> Public Class iPurchaseOrderForeignKeyNotFoundException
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
    ''' Thrown by CheckIntegrityErrorsIgoodsreceived when the row's ItemID is not found in iItem,
    ''' after the purchase order was found.
    ''' </summary>
    <Serializable()> Public Class iItemForeignKeyNotFoundException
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
    ''' Thrown by CheckIntegrityErrorsIgoodsreceived when the row's iEmployeeContactContactID is not
    ''' found as a ContactID in xContacts.
    ''' </summary>
    <Serializable()> Public Class xContactsForeignKeyNotFoundException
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
    ''' Thrown by CheckIntegrityErrorsIgoodsreceived when the server reported a foreign-key error
    ''' but all three referenced rows exist.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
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
    ''' Thrown when the UPDLOCK read in the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class iGoodsReceivedDataLockedException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the stored row is gone or any column differs from the captured original values.
    ''' </summary>
    <Serializable()> Public Class iGoodsReceivedDataChangedException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' This is the signature for both iGoodsReceivedUpdating and iGoodsReceivedUpdated; sender is
    ''' always the adapter itself.
    ''' </summary>
    Public Delegate Sub iGoodsReceivedUpdateEventHandler(ByVal sender As Object, ByVal e As iGoodsReceivedEventArgs)

End Class
