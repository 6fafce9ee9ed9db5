' Reads and writes rows of the iInventoryStockTake table in SQL Server through the Deklarit
' DataStore layer, loading them into a typed iInventoryStockTakeDataSet and saving that set's
' changes back. The public entry points build a fresh DataStore through InitializeMembers and
' dispose it in Cleanup, so each call opens and releases its own store. Loading runs a scan that
' fills a shared cursor row from a reader, adds it to the table, creates the next row and keeps
' reading until the rows or the page limit run out. Saving walks the table's changed rows inside
' one transaction, checks each update or delete against the values first read, raises Updating and
' Updated events around each statement, and rolls back on any failure. Per-call state lives in
' instance fields, so each call overwrites what the previous one left.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Globalization
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit
Imports System.Data.OleDb
Imports System.Configuration
Imports Deklarit.Utils

''' <summary>
''' Implements both the plain IDataAdapter contract and the typed interface; the mapping and schema
''' members of IDataAdapter return fixed values rather than configurable ones.
''' </summary>
Public Class iInventoryStockTakeDataAdapter
    Implements IDataAdapter, IiInventoryStockTakeDataAdapter
    ''' <summary>
    ''' The typed set being loaded or saved; InitializeMembers builds a new empty one, and callers
    ''' then replace it with the set they were given.
    ''' </summary>
    Dim iInventoryStockTakeSet As iInventoryStockTakeDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot, so Initialize
    ''' refreshes it on the next call while an explicitly assigned transaction is kept.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Cursor row shared by the scan, read and write methods: scans fill it and then add it to the
    ''' table, and the write methods read their parameter values from it.
    ''' </summary>
    Dim rowiInventoryStockTake As iInventoryStockTakeDataSet.iInventoryStockTakeRow
    ''' <summary>
    ''' Created only by GetFillParameters; once it exists, Fill(dataSet) stops loading the whole
    ''' table and loads only the row whose key is in its first parameter.
    ''' </summary>
    Dim fillDataParameters As DbParameter()
    Dim iInventoryStockTakeSelect1 As IDataReader
    Dim iInventoryStockTakeSelect4 As IDataReader
    ''' <summary>
    ''' Set to 1 when the last read produced a row and 0 otherwise; FillByInventoryStockTakeID turns
    ''' it into its Boolean result.
    ''' </summary>
    Dim RcdFound124 As Short
    Dim IsModified As Short
    Dim recordCount As Integer
    ''' <summary>
    ''' Holds the scan SQL text built at run time; m_WhereString is empty for a full scan or holds
    ''' the key filter for a lookup.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Column list in reader ordinal order 0 to 6, used by both scans; ScanLoadIinventorystocktake
    ''' reads by these positions, so any reordering here must be matched there.
    ''' </summary>
    ReadOnly m_SelectString124 As String = "TM1.[InventoryStockTakeID], TM1.[InventoryStockTakeDate], TM1.[InventoryStockTakeUserName], TM1.[InventoryStockTakeInventoryID], TM1.[InventoryStockTakePreviousQty], TM1.[InventoryStockTakeCurrentQty], TM1.[InventoryStockTakeDateStamp]"
    Dim _Gxremove As Boolean
    Dim _Condition As Boolean
    Dim Gx_mode As StatementType
    Dim sMode124 As StatementType
    ' Datastore and connections
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmiInventoryStockTakeSelect1 As ReadWriteCommand
    Dim cmiInventoryStockTakeSelect4 As ReadWriteCommand
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Snapshot of the row's values as they were read from the database, taken by
    ''' ReadRowIinventorystocktake and compared by the concurrency check; Initialize resets each one
    ''' to a fresh placeholder object.
    ''' </summary>
    Dim m__InventoryStockTakeDateOriginal As Object
    Dim m__InventoryStockTakeUserNameOriginal As Object
    Dim m__InventoryStockTakeInventoryIDOriginal As Object
    Dim m__InventoryStockTakePreviousQtyOriginal As Object
    Dim m__InventoryStockTakeCurrentQtyOriginal As Object
    Dim m__InventoryStockTakeDateStampOriginal As Object
    <Serializable()> _
    Public Class iInventoryStockTakeNotFoundException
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
        ''' Serialization constructor, needed so the exception can be rebuilt from serialized data.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    <Serializable()> _
    Public Class iInventoryStockTakeDataLockedException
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
    <Serializable()> _
    Public Class iInventoryStockTakeDataChangedException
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

    ''' <summary>
    ''' Carries the cursor row and the statement kind to the Updating and Updated handlers.
    ''' </summary>
    Public Class iInventoryStockTakeEventArgs
        Inherits Eventargs

        Private m_statementType As StatementType
        Private m_dataRow As iInventoryStockTakeDataSet.iInventoryStockTakeRow

        Public Sub New(ByVal row As iInventoryStockTakeDataSet.iInventoryStockTakeRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Handlers receive the adapter's cursor row itself; assigning Row replaces only this
        ''' argument's reference, and the adapter keeps reading parameter values from its own field.
        ''' </summary>
        Public Property Row() As iInventoryStockTakeDataSet.iInventoryStockTakeRow
            Get
                Return m_dataRow
            End Get

            Set(ByVal Value As iInventoryStockTakeDataSet.iInventoryStockTakeRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    Public Delegate Sub iInventoryStockTakeUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryStockTakeEventArgs)

    ''' <summary>
    ''' Builds a new empty typed set, resets the per-call state, and creates a DataStore for the
    ''' System.Data.SqlClient provider with the configured connection string. Cleanup disposes this
    ''' store, so InitializeMembers must run before any connection is requested.
    ''' </summary>
    Private Sub InitializeMembers()
        iInventoryStockTakeSet = New iInventoryStockTakeDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Assigning a transaction marks it as explicit, so Initialize will not replace it with the one
    ''' in the thread slot.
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
    ''' The getter always returns Passthrough, and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore, and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so no mappings are kept between reads.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim ret As New DataTableMappingCollection
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Copies the set's existing tables into an array without reading any schema from the database,
    ''' and schemaType is not used. A set with 2 tables gives a 2-element array; with 0 tables the
    ''' upper bound is -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim ret(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(ret, 0)
        Return ret
    End Function

    ''' <summary>
    ''' Reads the key from the record's InventoryStockTakeID column and delegates to the key
    ''' overload, so the conversion to Int64 happens before any database access.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryStockTakeDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("InventoryStockTakeID"), Int64))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iInventoryStockTakeDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("InventoryStockTakeID"), Int64))
    End Function

    ''' <summary>
    ''' Throws NotFound when no row has the key.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryStockTakeDataSet, ByVal inventoryStockTakeID As Int64) As Integer Implements IiInventoryStockTakeDataAdapter.Fill
        ' Counts the rows before the load so that the difference can be returned: a table holding
        ' 3 rows before and 4 after gives 1.
        Dim rowsBefore As Integer = dataSet.iInventoryStockTake.Rows.Count
        ' A False result means the key matched nothing, and the message is built from the "inex"
        ' resource and the localized table name.
        If Not FillByInventoryStockTakeID(dataSet, inventoryStockTakeID) Then
            Throw New iInventoryStockTakeNotFoundException( _
                String.Format(CultureInfo.InvariantCulture, _
                    resourceManager.GetString("inex"), _
                    resourceManagerTables.GetString("iInventoryStockTake")))
        End If
        Return dataSet.iInventoryStockTake.Rows.Count - rowsBefore
    End Function

    Public Overridable Function Fill(ByVal dataSet As iInventoryStockTakeDataSet) As Integer Implements IiInventoryStockTakeDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryStockTake.Rows.Count
        ' Once GetFillParameters has run, this overload loads only the row whose key is the first
        ' parameter's value, parsed from its text form.
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iInventoryStockTakeSet = dataSet
                ' startRow 0 with maxRows -1 selects every row, ordered by key.
                LoadChildIinventorystocktake(0, -1)
                ' AcceptChanges leaves the loaded rows Unchanged, so a later Update does not
                ' insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return dataSet.iInventoryStockTake.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Prepares a detached row that carries the key, because the scan reads its parameter from the
    ''' cursor row. Returns True when at least one row was read.
    ''' </summary>
    Public Overridable Function FillByInventoryStockTakeID(ByVal dataSet As iInventoryStockTakeDataSet, ByVal inventoryStockTakeID As Int64) As Boolean Implements IiInventoryStockTakeDataAdapter.FillByInventoryStockTakeID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryStockTakeSet = dataSet
        rowiInventoryStockTake = iInventoryStockTakeSet.iInventoryStockTake.NewiInventoryStockTakeRow
        rowiInventoryStockTake.InventoryStockTakeID = inventoryStockTakeID
        Try
            LoadByInventoryStockTakeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound124 is 1 here only if LoadDataIinventorystocktake read a row, because that
        ' method restores the flag after the final read of its loop clears it.
        If RcdFound124 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With a set that is not the typed one, this fills a temporary typed set and merges it in. The
    ''' count returned is the temporary set's row count, not the number of rows the merge added to
    ''' the caller's set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiInventoryStockTakeDataAdapter.Fill
        iInventoryStockTakeSet = TryCast(dataSet, iInventoryStockTakeDataSet)
        If Not (iInventoryStockTakeSet Is Nothing) Then
            Return Fill(iInventoryStockTakeSet)
        Else
            iInventoryStockTakeSet = New iInventoryStockTakeDataSet
            Fill(iInventoryStockTakeSet)
            dataSet.Merge(iInventoryStockTakeSet)
            Return iInventoryStockTakeSet.iInventoryStockTake.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Skips startRow rows and loads at most maxRows, ordered by key. The value returned is 0
    ''' however many rows were loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryStockTakeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryStockTakeDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryStockTakeSet = dataSet
        Try
            LoadChildIinventorystocktake(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryStockTakeDataAdapter.GetRecordCount
        Dim ret As Integer
        Try
            InitializeMembers()
            ' GetInternalRecordCount opens its own connection from the store created just before
            ' it.
            ret = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return ret
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hint lets the count include rows from uncommitted transactions. A NULL result
        ' is reported as 0.
        cmiInventoryStockTakeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryStockTake] WITH (NOLOCK) ", False)
        iInventoryStockTakeSelect1 = cmiInventoryStockTakeSelect1.FetchData()
        If iInventoryStockTakeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryStockTakeSelect1.GetInt32(0)
        End If
        iInventoryStockTakeSelect1.Close()
        Return recordCount
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The single Int64 parameter is created only on the first call, and the same array is
        ' returned afterward. Callers set its Value to choose the row that Fill(dataSet) loads.
        If (fillDataParameters Is Nothing) Then
            Dim dbFactory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter1 As DbParameter = dbFactory.CreateParameter
            parameter1.ParameterName = "InventoryStockTakeID"
            parameter1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {parameter1}
        End If
        Return fillDataParameters
    End Function


    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiInventoryStockTakeDataAdapter.Update
        ' A set of another type makes CType throw, while Nothing passes the cast and reaches the
        ' "nulldset" ArgumentException below. The method returns 0 however many rows were written.
        Dim typedSet As iInventoryStockTakeDataSet = CType(dataSet, iInventoryStockTakeDataSet)
        InitializeMembers()
        iInventoryStockTakeSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If iInventoryStockTakeSet Is Nothing = False Then
            '-- Transaction
            Try
                ' Every row's statement shares this transaction, so a failure on any row also
                ' undoes the rows already written in this loop.
                connDefault.BeginTransaction()

                ' For Each assigns each row into the shared cursor field, which is where the write
                ' methods read their values.
                For Each rowiInventoryStockTake In iInventoryStockTakeSet.iInventoryStockTake
                    If Helpers.IsRowChanged(rowiInventoryStockTake) Then
                        ReadRowIinventorystocktake()
                        If rowiInventoryStockTake.RowState = DataRowState.Added Then
                            InsertIinventorystocktake()
                        ElseIf _Gxremove Then
                            [Delete]()
                        Else
                            UpdateIinventorystocktake()
                        End If
                    End If
                Next

                connDefault.Commit()
                ' AcceptChanges runs only after the commit and resets the row states so the same
                ' changes are not written twice. On failure it is skipped, and the set keeps its
                ' pending changes.
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' Rolls back everything this call wrote before the exception is rethrown to the
                ' caller.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw (New ArgumentException(resourceManager.GetString("nulldset")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the filled cursor row to the table; this runs once for each row read.
    ''' </summary>
    Private Sub LoadRowIinventorystocktake()
        AddRowIinventorystocktake()
    End Sub
    Private Sub ReadRowIinventorystocktake()
        ' Derives Gx_mode from the row state. Deleted rows skip the date handling below, because a
        ' deleted DataRow cannot have its current values read or written.
        Gx_mode = Mode.FromRowState(rowiInventoryStockTake.RowState)
        If Not (rowiInventoryStockTake.RowState = DataRowState.Deleted) Then
            ' Both date columns pass through ResetTimeObject before the snapshot is taken, and
            ' both are later sent with DbType.Date.
            rowiInventoryStockTake("InventoryStockTakeDate") = DateTimeUtil.ResetTimeObject(rowiInventoryStockTake("InventoryStockTakeDate"))
            rowiInventoryStockTake("InventoryStockTakeDateStamp") = DateTimeUtil.ResetTimeObject(rowiInventoryStockTake("InventoryStockTakeDateStamp"))
        End If
        ' An Added row has no Original version in ADO.NET, so its snapshot uses the current
        ' values. The concurrency check returns at once whenever Gx_mode is Insert.
        If Not (rowiInventoryStockTake.RowState = DataRowState.Added) Then
            m__InventoryStockTakeDateOriginal = rowiInventoryStockTake("InventoryStockTakeDate", Datarowversion.Original)
            m__InventoryStockTakeUserNameOriginal = rowiInventoryStockTake("InventoryStockTakeUserName", Datarowversion.Original)
            m__InventoryStockTakeInventoryIDOriginal = rowiInventoryStockTake("InventoryStockTakeInventoryID", Datarowversion.Original)
            m__InventoryStockTakePreviousQtyOriginal = rowiInventoryStockTake("InventoryStockTakePreviousQty", Datarowversion.Original)
            m__InventoryStockTakeCurrentQtyOriginal = rowiInventoryStockTake("InventoryStockTakeCurrentQty", Datarowversion.Original)
            m__InventoryStockTakeDateStampOriginal = rowiInventoryStockTake("InventoryStockTakeDateStamp", Datarowversion.Original)
        Else
            m__InventoryStockTakeDateOriginal = rowiInventoryStockTake("InventoryStockTakeDate")
            m__InventoryStockTakeUserNameOriginal = rowiInventoryStockTake("InventoryStockTakeUserName")
            m__InventoryStockTakeInventoryIDOriginal = rowiInventoryStockTake("InventoryStockTakeInventoryID")
            m__InventoryStockTakePreviousQtyOriginal = rowiInventoryStockTake("InventoryStockTakePreviousQty")
            m__InventoryStockTakeCurrentQtyOriginal = rowiInventoryStockTake("InventoryStockTakeCurrentQty")
            m__InventoryStockTakeDateStampOriginal = rowiInventoryStockTake("InventoryStockTakeDateStamp")
        End If
        _Gxremove = (rowiInventoryStockTake.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Reading the current values of a Deleted DataRow throws, so the cursor is replaced
            ' with the row that CloneOriginalDataRow returns before Delete reads the key from it.
            rowiInventoryStockTake = CType(DataSetUtil.CloneOriginalDataRow(rowiInventoryStockTake), iInventoryStockTakeDataSet.iInventoryStockTakeRow)
        End If
    End Sub

    ''' <summary>
    ''' Reads the row whose key is in the cursor into the cursor's own columns and sets RcdFound124
    ''' to 1 or 0. Gx_mode ends with the same value it had on entry.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmiInventoryStockTakeSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryStockTakeID], [InventoryStockTakeDate], [InventoryStockTakeUserName], [InventoryStockTakeInventoryID], [InventoryStockTakePreviousQty], [InventoryStockTakeCurrentQty], [InventoryStockTakeDateStamp] FROM [iInventoryStockTake] WITH (NOLOCK) WHERE [InventoryStockTakeID] = @InventoryStockTakeID ", False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates.
        If cmiInventoryStockTakeSelect.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryStockTakeSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
        End If
        cmiInventoryStockTakeSelect.SetParameter(0, rowiInventoryStockTake("InventoryStockTakeID"))
        Dim iInventoryStockTakeSelect As IDataReader = cmiInventoryStockTakeSelect.FetchData()
        If cmiInventoryStockTakeSelect.HasMoreRows Then
            RcdFound124 = 1
            rowiInventoryStockTake("InventoryStockTakeID") = dsDefault.Db.GetInt64(iInventoryStockTakeSelect, 0)
            rowiInventoryStockTake("InventoryStockTakeDate") = dsDefault.Db.GetDateTime(iInventoryStockTakeSelect, 1)
            rowiInventoryStockTake("InventoryStockTakeUserName") = dsDefault.Db.GetString(iInventoryStockTakeSelect, 2)
            rowiInventoryStockTake("InventoryStockTakeInventoryID") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 3)
            rowiInventoryStockTake("InventoryStockTakePreviousQty") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 4)
            rowiInventoryStockTake("InventoryStockTakeCurrentQty") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 5)
            rowiInventoryStockTake("InventoryStockTakeDateStamp") = dsDefault.Db.GetDateTime(iInventoryStockTakeSelect, 6)
            sMode124 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode124
        Else
            RcdFound124 = 0
        End If
        iInventoryStockTakeSelect.Close()
    End Sub
    Private Sub CheckOptimisticConcurrencyIinventorystocktake()
        ' Returns at once when Gx_mode is Insert. Otherwise it re-reads the row with UPDLOCK
        ' inside the Update transaction, so SQL Server holds the lock until commit or rollback.
        If Gx_mode <> StatementType.Insert Then
            Dim cmiInventoryStockTakeSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [InventoryStockTakeID], [InventoryStockTakeDate], [InventoryStockTakeUserName], [InventoryStockTakeInventoryID], [InventoryStockTakePreviousQty], [InventoryStockTakeCurrentQty], [InventoryStockTakeDateStamp] FROM [iInventoryStockTake] WITH (UPDLOCK) WHERE [InventoryStockTakeID] = @InventoryStockTakeID ", False)
            If cmiInventoryStockTakeSelect.IDbCommand.Parameters.Count = 0 Then
                cmiInventoryStockTakeSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
            End If
            cmiInventoryStockTakeSelect.SetParameter(0, rowiInventoryStockTake("InventoryStockTakeID"))
            Dim iInventoryStockTakeSelect As IDataReader = cmiInventoryStockTakeSelect.FetchData()
            ' The reader is closed before the lock exception is raised.
            If cmiInventoryStockTakeSelect.Locked Then
                iInventoryStockTakeSelect.Close()
                Throw _
                (New iInventoryStockTakeDataLockedException _
                (String.Format(CultureInfo.InvariantCulture, _
                resourceManager.GetString("lock"), _
                resourceManagerTables.GetString("iInventoryStockTake"))))
            End If
            _Condition = False
            ' A missing row or any column that differs fails the check, and OrElse stops at the
            ' missing row before any column is read. Example: the snapshot holds CurrentQty 5 and
            ' the database now holds 7, so the exception below is thrown and Update rolls back.
            If Not cmiInventoryStockTakeSelect.HasMoreRows OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__InventoryStockTakeDateOriginal, dsDefault.Db.GetDateTime(iInventoryStockTakeSelect, 1)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryStockTakeUserNameOriginal, dsDefault.Db.GetString(iInventoryStockTakeSelect, 2)) OrElse Not m__InventoryStockTakeInventoryIDOriginal.Equals(dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 3)) OrElse Not m__InventoryStockTakePreviousQtyOriginal.Equals(dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 4)) OrElse Not m__InventoryStockTakeCurrentQtyOriginal.Equals(dsDefault.Db.GetInt32(iInventoryStockTakeSelect, 5)) Then
                _Condition = True
            End If
            ' The DateStamp column is compared here; when _Condition is already True, the
            ' short-circuit avoids reading from the reader.
            If _Condition OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__InventoryStockTakeDateStampOriginal, dsDefault.Db.GetDateTime(iInventoryStockTakeSelect, 6)) Then
                iInventoryStockTakeSelect.Close()
                Throw _
                (New iInventoryStockTakeDataChangedException _
                (String.Format(CultureInfo.InvariantCulture, _
                 resourceManager.GetString("waschg"), _
                resourceManagerTables.GetString("iInventoryStockTake"))))
            End If
            iInventoryStockTakeSelect.Close()
        End If
    End Sub

    Private Sub InsertIinventorystocktake()
        ' This call returns without a query when Gx_mode is Insert. Updating is raised before any
        ' parameter is read from the row.
        CheckOptimisticConcurrencyIinventorystocktake()
        AfterConfirmIinventorystocktake()
        ' The ID column is not sent; the new identity value comes back from SCOPE_IDENTITY in the
        ' same batch.
        Dim cmiInventoryStockTakeInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iInventoryStockTake] ([InventoryStockTakeDate], [InventoryStockTakeUserName], [InventoryStockTakeInventoryID], [InventoryStockTakePreviousQty], [InventoryStockTakeCurrentQty], [InventoryStockTakeDateStamp]) VALUES (@InventoryStockTakeDate, @InventoryStockTakeUserName, @InventoryStockTakeInventoryID, @InventoryStockTakePreviousQty, @InventoryStockTakeCurrentQty, @InventoryStockTakeDateStamp); SELECT SCOPE_IDENTITY()", False)
        If cmiInventoryStockTakeInsert.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeDate", DbType.Date))
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeUserName", DbType.String, 50))
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeInventoryID", DbType.Int32))
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakePreviousQty", DbType.Int32))
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeCurrentQty", DbType.Int32))
            cmiInventoryStockTakeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeDateStamp", DbType.Date))
        End If
        ' Adds the duplicate-key flag to the command's error mask before execution.
        cmiInventoryStockTakeInsert.ErrorMask = cmiInventoryStockTakeInsert.ErrorMask Or ErrorMask.errmskDuplicateKey
        cmiInventoryStockTakeInsert.SetParameterDateObject(0, rowiInventoryStockTake("InventoryStockTakeDate"))
        cmiInventoryStockTakeInsert.SetParameter(1, rowiInventoryStockTake("InventoryStockTakeUserName"))
        cmiInventoryStockTakeInsert.SetParameter(2, rowiInventoryStockTake("InventoryStockTakeInventoryID"))
        cmiInventoryStockTakeInsert.SetParameter(3, rowiInventoryStockTake("InventoryStockTakePreviousQty"))
        cmiInventoryStockTakeInsert.SetParameter(4, rowiInventoryStockTake("InventoryStockTakeCurrentQty"))
        cmiInventoryStockTakeInsert.SetParameterDateObject(5, rowiInventoryStockTake("InventoryStockTakeDateStamp"))
        Dim iInventoryStockTakeInsert As IDataReader = cmiInventoryStockTakeInsert.FetchData()
        ' SCOPE_IDENTITY is read as a Decimal, so a returned 42D becomes 42L and is written into
        ' the row. After Update calls AcceptChanges, the set therefore holds the database key.
        rowiInventoryStockTake.InventoryStockTakeID = Convert.ToInt64(iInventoryStockTakeInsert.GetDecimal(0))
        iInventoryStockTakeInsert.Close()
        OniInventoryStockTakeUpdated(New iInventoryStockTakeEventArgs(rowiInventoryStockTake, StatementType.Insert))
        EndLevelIinventorystocktake()
    End Sub
    Private Sub UpdateIinventorystocktake()
        ' Follows the same order as the insert: concurrency check, then Updating, then the
        ' statement, then Updated.
        CheckOptimisticConcurrencyIinventorystocktake()
        AfterConfirmIinventorystocktake()
        Dim cmiInventoryStockTakeUpdate As ReadWriteCommand = connDefault.GetCommand("UPDATE [iInventoryStockTake] SET [InventoryStockTakeDate]=@InventoryStockTakeDate, [InventoryStockTakeUserName]=@InventoryStockTakeUserName, [InventoryStockTakeInventoryID]=@InventoryStockTakeInventoryID, [InventoryStockTakePreviousQty]=@InventoryStockTakePreviousQty, [InventoryStockTakeCurrentQty]=@InventoryStockTakeCurrentQty, [InventoryStockTakeDateStamp]=@InventoryStockTakeDateStamp  WHERE [InventoryStockTakeID] = @InventoryStockTakeID", False)
        If cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeDate", DbType.Date))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeUserName", DbType.String, 50))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeInventoryID", DbType.Int32))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakePreviousQty", DbType.Int32))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeCurrentQty", DbType.Int32))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeDateStamp", DbType.Date))
            cmiInventoryStockTakeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
        End If
        ' Parameter indices follow the order in which the parameters were added, with the key last
        ' for the WHERE clause.
        cmiInventoryStockTakeUpdate.SetParameterDateObject(0, rowiInventoryStockTake("InventoryStockTakeDate"))
        cmiInventoryStockTakeUpdate.SetParameter(1, rowiInventoryStockTake("InventoryStockTakeUserName"))
        cmiInventoryStockTakeUpdate.SetParameter(2, rowiInventoryStockTake("InventoryStockTakeInventoryID"))
        cmiInventoryStockTakeUpdate.SetParameter(3, rowiInventoryStockTake("InventoryStockTakePreviousQty"))
        cmiInventoryStockTakeUpdate.SetParameter(4, rowiInventoryStockTake("InventoryStockTakeCurrentQty"))
        cmiInventoryStockTakeUpdate.SetParameterDateObject(5, rowiInventoryStockTake("InventoryStockTakeDateStamp"))
        cmiInventoryStockTakeUpdate.SetParameter(6, rowiInventoryStockTake("InventoryStockTakeID"))
        cmiInventoryStockTakeUpdate.ExecuteStmt()
        OniInventoryStockTakeUpdated(New iInventoryStockTakeEventArgs(rowiInventoryStockTake, StatementType.Update))
        EndLevelIinventorystocktake()
    End Sub
    Private Sub [Delete]()
        ' Forces the Delete mode so the concurrency check runs whatever mode FromRowState
        ' produced.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIinventorystocktake()
        AfterConfirmIinventorystocktake()
        Dim cmiInventoryStockTakeDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iInventoryStockTake]  WHERE [InventoryStockTakeID] = @InventoryStockTakeID", False)
        If cmiInventoryStockTakeDelete.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryStockTakeDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
        End If
        ' Adds the record-in-use flag to the command's error mask before execution.
        cmiInventoryStockTakeDelete.ErrorMask = cmiInventoryStockTakeDelete.ErrorMask Or ErrorMask.errmskRecordIsInUse
        cmiInventoryStockTakeDelete.SetParameter(0, rowiInventoryStockTake("InventoryStockTakeID"))
        cmiInventoryStockTakeDelete.ExecuteStmt()
        OniInventoryStockTakeUpdated(New iInventoryStockTakeEventArgs(rowiInventoryStockTake, StatementType.Delete))
        ' Marks the cursor row as deleted; after ReadRowIinventorystocktake, this is the row that
        ' CloneOriginalDataRow returned.
        rowiInventoryStockTake.Delete()
        ' Gx_mode is saved and restored around EndLevelIinventorystocktake so the mode seen
        ' afterward is unchanged.
        sMode124 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIinventorystocktake()
        Gx_mode = sMode124
    End Sub

    Private Sub EndLevelIinventorystocktake()

        ' Clears IsModified after each written row.
        IsModified = 0

    End Sub
    ''' <summary>
    ''' Key lookup with the same three SQL shapes as the full scan, chosen by the paging arguments;
    ''' the key is bound from the cursor row.
    ''' </summary>
    Private Sub ScanByInventoryStockTakeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryStockTakeID] = @InventoryStockTakeID"
        ' A negative maxRows means no limit, and startRow is then ignored.
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString124 & "  FROM [iInventoryStockTake] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryStockTakeID]"
            Else
                ' ROW_NUMBER starts at 1, so startRow 20 with maxRows 10 selects page rows 21 to
                ' 30.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString124 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryStockTakeID] ) AS DK_PAGENUM   FROM [iInventoryStockTake] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString124 & " FROM [iInventoryStockTake] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryStockTakeID] "
        End If
        cmiInventoryStockTakeSelect4 = connDefault.GetCommand(scmdbuf, False)

        If (cmiInventoryStockTakeSelect4.IDbCommand.Parameters.Count = 0) Then
            cmiInventoryStockTakeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
        End If
        cmiInventoryStockTakeSelect4.SetParameter(0, rowiInventoryStockTake("InventoryStockTakeID"))
        iInventoryStockTakeSelect4 = cmiInventoryStockTakeSelect4.FetchData()
        ' ScanLoadIinventorystocktake then fills the cursor from the first row whenever FetchData
        ' reported one.
        RcdFound124 = 0
        ScanLoadIinventorystocktake()
        ' LoadDataIinventorystocktake reads the remaining rows and closes the reader.
        LoadDataIinventorystocktake(maxRows)
    End Sub
    Private Sub ScanStartIinventorystocktake(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Full-table scan using the same query shapes, with no WHERE clause and no parameter.
        m_WhereString = ""
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString124 & "  FROM [iInventoryStockTake] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryStockTakeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString124 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryStockTakeID] ) AS DK_PAGENUM   FROM [iInventoryStockTake] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString124 & " FROM [iInventoryStockTake] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryStockTakeID] "
        End If
        cmiInventoryStockTakeSelect4 = connDefault.GetCommand(scmdbuf, False)
        iInventoryStockTakeSelect4 = cmiInventoryStockTakeSelect4.FetchData()
        RcdFound124 = 0
        ScanLoadIinventorystocktake()
        LoadDataIinventorystocktake(maxRows)
    End Sub
    Private Sub ScanNextIinventorystocktake()
        ' Advances the reader and reloads the cursor; RcdFound124 stays 0 once the reader has no
        ' more rows.
        cmiInventoryStockTakeSelect4.HasMoreRows = iInventoryStockTakeSelect4.Read()
        RcdFound124 = 0
        ScanLoadIinventorystocktake()
    End Sub
    Private Sub ScanLoadIinventorystocktake()
        ' Copies the reader's current row into the cursor by ordinal, matching the order of
        ' m_SelectString124.
        Gx_mode = StatementType.Select
        If cmiInventoryStockTakeSelect4.HasMoreRows Then
            RcdFound124 = 1
            rowiInventoryStockTake("InventoryStockTakeID") = dsDefault.Db.GetInt64(iInventoryStockTakeSelect4, 0)
            rowiInventoryStockTake("InventoryStockTakeDate") = dsDefault.Db.GetDateTime(iInventoryStockTakeSelect4, 1)
            rowiInventoryStockTake("InventoryStockTakeUserName") = dsDefault.Db.GetString(iInventoryStockTakeSelect4, 2)
            rowiInventoryStockTake("InventoryStockTakeInventoryID") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect4, 3)
            rowiInventoryStockTake("InventoryStockTakePreviousQty") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect4, 4)
            rowiInventoryStockTake("InventoryStockTakeCurrentQty") = dsDefault.Db.GetInt32(iInventoryStockTakeSelect4, 5)
            rowiInventoryStockTake("InventoryStockTakeDateStamp") = dsDefault.Db.GetDateTime(iInventoryStockTakeSelect4, 6)
        End If
    End Sub
    Private Sub ScanEndIinventorystocktake()
        iInventoryStockTakeSelect4.Close()
    End Sub
    Private Sub AfterConfirmIinventorystocktake()
        ' Raised after the concurrency check and before the statement, with the current mode.
        OniInventoryStockTakeUpdating(New iInventoryStockTakeEventArgs(rowiInventoryStockTake, Gx_mode))
    End Sub
    Private Sub CreateNewRowIinventorystocktake()
        rowiInventoryStockTake = iInventoryStockTakeSet.iInventoryStockTake.NewiInventoryStockTakeRow
    End Sub
    ''' <summary>
    ''' Creates the first detached row, then scans the whole table or one page of it.
    ''' </summary>
    Private Sub LoadChildIinventorystocktake(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIinventorystocktake()
        ' BeginLoadData suspends notifications, index maintenance and constraints until
        ' EndLoadData; the EnforceConstraints value is saved first and restored afterward.
        Dim enforce As Boolean = iInventoryStockTakeSet.EnforceConstraints
        iInventoryStockTakeSet.iInventoryStockTake.BeginLoadData()
        ScanStartIinventorystocktake(startRow, maxRows)
        iInventoryStockTakeSet.iInventoryStockTake.EndLoadData()
        iInventoryStockTakeSet.EnforceConstraints = enforce
    End Sub

    Private Sub LoadDataIinventorystocktake(ByVal maxRows As Integer)
        Dim recordsRead As Integer = 0
        If Not RcdFound124 = 0 Then
            ScanLoadIinventorystocktake()
            ' A maxRows of -1 never equals the count, so every row is read. With maxRows 2 and 5
            ' matching rows, 2 rows are added and the third is read into a fresh cursor row that
            ' is never added.
            Do While Not RcdFound124 = 0 AndAlso Not recordsRead = maxRows
                recordsRead = recordsRead + 1
                LoadRowIinventorystocktake()
                CreateNewRowIinventorystocktake()
                ScanNextIinventorystocktake()
            Loop
        End If
        ' The last ScanNextIinventorystocktake leaves RcdFound124 at 0 when the reader runs out,
        ' so it is set back to 1 if any row was added.
        If recordsRead > 0 Then
            RcdFound124 = 1
        End If
        ScanEndIinventorystocktake()
        If iInventoryStockTakeSet.iInventoryStockTake.Count > 0 Then
            ' Leaves the cursor on the table's last row, which may be a row that was already there
            ' before this call.
            rowiInventoryStockTake = iInventoryStockTakeSet.iInventoryStockTake.Item(iInventoryStockTakeSet.iInventoryStockTake.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the row for the key already placed in the cursor, using the same load mode and
    ''' constraint restore as LoadChildIinventorystocktake.
    ''' </summary>
    Private Sub LoadByInventoryStockTakeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce As Boolean = iInventoryStockTakeSet.EnforceConstraints
        iInventoryStockTakeSet.iInventoryStockTake.BeginLoadData()
        ScanByInventoryStockTakeID(startRow, maxRows)
        iInventoryStockTakeSet.iInventoryStockTake.EndLoadData()
        iInventoryStockTakeSet.EnforceConstraints = enforce
        If iInventoryStockTakeSet.iInventoryStockTake.Count > 0 Then
            rowiInventoryStockTake = iInventoryStockTakeSet.iInventoryStockTake.Item(iInventoryStockTakeSet.iInventoryStockTake.Count - 1)
        End If
    End Sub

    Private Sub AddRowIinventorystocktake()
        iInventoryStockTakeSet.iInventoryStockTake.AddiInventoryStockTakeRow(rowiInventoryStockTake)
    End Sub

    ''' <summary>
    ''' Raised after each insert, update or delete statement has executed; Updating is raised before
    ''' it.
    ''' </summary>
    Public Event iInventoryStockTakeUpdated As iInventoryStockTakeUpdateEventHandler

    Private Sub OniInventoryStockTakeUpdated(ByVal e As iInventoryStockTakeEventArgs)
        RaiseEvent iInventoryStockTakeUpdated(Me, e)
    End Sub
    Public Event iInventoryStockTakeUpdating As iInventoryStockTakeUpdateEventHandler

    Private Sub OniInventoryStockTakeUpdating(ByVal e As iInventoryStockTakeEventArgs)
        RaiseEvent iInventoryStockTakeUpdating(Me, e)
    End Sub


    Protected Sub Cleanup()
        ' Disposes the DataStore made by InitializeMembers; the public methods call this from
        ' Finally blocks or before throwing.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table names for exception messages come from the "Tables" resources of the executing
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound124 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__InventoryStockTakeDateOriginal = New Object
        m__InventoryStockTakeUserNameOriginal = New Object
        m__InventoryStockTakeInventoryIDOriginal = New Object
        m__InventoryStockTakePreviousQtyOriginal = New Object
        m__InventoryStockTakeCurrentQtyOriginal = New Object
        m__InventoryStockTakeDateStampOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' Uses the transaction in the thread slot only when none was assigned.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The Transaction setter has just reset this flag to False, so it must be set to True
            ' afterward for the slot transaction to be refreshed on the next call.
            daTransactionFromSlot = True
        End If
    End Sub


End Class
