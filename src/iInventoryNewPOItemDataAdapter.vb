' Loads rows of the iInventoryNewPOItem SQL Server table into the typed dataset and writes changed
' rows back to it. Each public entry point first calls InitializeMembers to build a fresh
' DataStore and reset shared fields, takes a connection for the current transaction, and ends with
' Cleanup, which disposes that store. Reads run one scan query whose reader fills a single
' reusable row object; each filled row is added to the table and replaced by a fresh one, and
' RcdFound126 carries the found or not-found result back to the caller. Update goes through every
' changed row inside one transaction. For each row it captures the original values, re-reads the
' stored row under an update lock to compare them, raises Updating, runs INSERT, UPDATE or DELETE,
' and raises Updated.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Implements IDataAdapter so it can be used where a standard adapter is expected, but its mapping
''' and schema members return fixed values and ignore what is assigned to them.
''' </summary>
Public Class iInventoryNewPOItemDataAdapter
    Implements System.Data.IDataAdapter
    Implements IiInventoryNewPOItemDataAdapter


    ''' <summary>
    ''' The typed set that the load and write steps read and fill. InitializeMembers replaces it
    ''' with an empty set, and each entry point then points it at the caller's set.
    ''' </summary>
    Dim iInventoryNewPOItemSet As iInventoryNewPOItemDataSet
    ''' <summary>
    ''' Handed to GetReadWriteConnection on every call. It is either set by the caller or taken from
    ''' the thread data slot in Initialize.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction was taken from the thread slot; Initialize then reads the slot
    ''' again on every call instead of keeping a stale value.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean

    ''' <summary>
    ''' The one row object that scanning, loading and writing all act on. Scans fill it, loads add
    ''' it to the table and then replace it, and Update points it at each changed row in turn.
    ''' </summary>
    Dim rowiInventoryNewPOItem As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow
    ''' <summary>
    ''' Created by GetFillParameters. Once it exists, Fill(dataSet) loads only the ID held in its
    ''' first parameter instead of the whole table.
    ''' </summary>
    Dim fillDataParameters() As DbParameter

    ''' <summary>
    ''' Called at the start of every public operation, because Cleanup disposes the DataStore
    ''' created here and the previous one cannot be reused.
    ''' </summary>
    Private Sub InitializeMembers()
        iInventoryNewPOItemSet = New iInventoryNewPOItemDataSet
        Me.Initialize()
        ' The same slot name that Initialize reads for the ambient transaction is also passed to
        ' the store.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub



    ''' <summary>
    ''' Assigning a transaction clears the from-slot flag, so Initialize keeps the caller's value.
    ''' Assigning Nothing still lets Initialize replace it from the thread slot.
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
    ''' Always Passthrough; assignments are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'Do Nothing
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; assignments are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'Do Nothing
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType. It returns the tables already
    ''' present in the set; an empty set gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dtArray(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dtArray, 0)
        Return dtArray
    End Function


    ''' <summary>
    ''' CInt converts the record's ID column; a DBNull there makes the conversion throw before any
    ''' query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CInt(dataRecord("InventoryNewPOItemID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CInt(dataRecord("InventoryNewPOItemID")))
    End Function

    ''' <summary>
    ''' Returns the number of rows this call added. For example, a table holding 3 rows that gains
    ''' the found row returns 4 - 3 = 1.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet, _
                                     ByVal inventoryNewPOItemID As Integer) As Integer Implements IiInventoryNewPOItemDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryNewPOItem.Rows.Count
        If FillByInventoryNewPOItemID(dataSet, inventoryNewPOItemID) Then
        Else
            ' A missing ID is reported as an exception rather than a return value.
            Throw New iInventoryNewPOItemNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryNewPOItem")))
        End If

        Return dataSet.iInventoryNewPOItem.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Without fill parameters, loads the whole table: startRow 0 and maxRows -1 give an unbounded
    ''' SELECT. With fill parameters, it defers to the by-ID overload, which throws when the ID is
    ''' absent.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iInventoryNewPOItemDataSet) As Integer Implements IiInventoryNewPOItemDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryNewPOItem.Rows.Count
        If fillDataParameters Is Nothing Then
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iInventoryNewPOItemSet = dataSet
                LoadChildIinventorynewpoitem(0, -1)
                ' Accepting changes leaves the loaded rows Unchanged rather than Added, so a
                ' following Update does not insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        Else
            ' The parameter's value is parsed from its text form, so any value whose ToString is
            ' an integer works.
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()))
        End If

        Return dataSet.iInventoryNewPOItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Builds a detached row that carries only the ID. ScanByInventoryNewPOItemID reads its query
    ''' parameter from that row, and the same row then receives the fetched columns and is added to
    ''' the table. Returns True only when LoadDataIinventorynewpoitem loaded at least one row.
    ''' </summary>
    Public Overridable Function FillByInventoryNewPOItemID(ByVal dataSet As iInventoryNewPOItemDataSet, ByVal inventoryNewPOItemID As Integer) As Boolean Implements IiInventoryNewPOItemDataAdapter.FillByInventoryNewPOItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryNewPOItemSet = dataSet
        rowiInventoryNewPOItem = iInventoryNewPOItemSet.iInventoryNewPOItem.NewiInventoryNewPOItemRow
        rowiInventoryNewPOItem.InventoryNewPOItemID = inventoryNewPOItemID
        Try
            LoadByInventoryNewPOItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound126 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other set gets a fresh typed set filled and merged into
    ''' it, and the result is the number of rows in that fresh set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryNewPOItemDataAdapter.Fill
        iInventoryNewPOItemSet = TryCast(dataSet, iInventoryNewPOItemDataSet)
        If Not (iInventoryNewPOItemSet Is Nothing) Then
            Return Fill(iInventoryNewPOItemSet)
        Else
            iInventoryNewPOItemSet = New iInventoryNewPOItemDataSet
            Fill(iInventoryNewPOItemSet)
            dataSet.Merge(iInventoryNewPOItemSet)
            Return iInventoryNewPOItemSet.iInventoryNewPOItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Set to 1 while the scan reader is positioned on a row or after a load added rows, and to 0
    ''' otherwise. FillByInventoryNewPOItemID reads it after the scan to decide found or not found.
    ''' </summary>
    Dim RcdFound126 As Short
    Dim IsModified As Short


    Dim recordCount As Integer
    ''' <summary>
    ''' SQL text built by the scan methods before the command is created.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowIinventorynewpoitem for rows in the Deleted state; Update uses it to choose
    ''' Delete over UPDATE.
    ''' </summary>
    Private _Gxremove As Boolean


    ''' <summary>
    ''' Created anew by InitializeMembers and disposed by Cleanup, so it lives for one public call.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim resourceManager As Resources.ResourceManager
    ''' <summary>
    ''' Supplies the table-name string that is formatted into exception messages.
    ''' </summary>
    Dim resourceManagerTables As Resources.ResourceManager


    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmiInventoryNewPOItemSelect1 As Deklarit.Data.ReadWriteCommand
    Dim iInventoryNewPOItemSelect1 As IDataReader


    ''' <summary>
    ''' Command and reader shared by the scan methods: ScanStart or ScanBy opens them, ScanNext
    ''' advances the reader, and ScanEnd closes it.
    ''' </summary>
    Dim cmiInventoryNewPOItemSelect4 As Deklarit.Data.ReadWriteCommand
    Dim iInventoryNewPOItemSelect4 As IDataReader


    ''' <summary>
    ''' Statement type of the row being written. It is passed to the Updating event, and an Insert
    ''' value makes the concurrency check skip its query.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType
    Dim sMode126 As System.Data.StatementType

    ''' <summary>
    ''' Column values captured by ReadRowIinventorynewpoitem before a write; the concurrency check
    ''' compares them with the values in the database.
    ''' </summary>
    Dim m__InventoryNewPOItemDateOriginal As Object
    Dim m__InventoryNewPOItemUserNameOriginal As Object
    Dim m__NewPONoOriginal As Object
    Dim m__NewPOItemNoOriginal As Object
    Dim m__InventoryNewPOItemQtyOriginal As Object
    ''' <summary>
    ''' Column list used by every scan query. Its order fixes the reader indexes 0 to 5 that
    ''' ScanLoadIinventorynewpoitem reads by position.
    ''' </summary>
    Private ReadOnly m_SelectString126 As String = "TM1.[InventoryNewPOItemID], TM1.[InventoryNewPOItemDate], TM1.[InventoryNewPOItemUserName], TM1.[NewPONo], TM1.[NewPOItemNo], TM1.[InventoryNewPOItemQty]"




    ''' <summary>
    ''' Needs its own InitializeMembers and Cleanup because it is a separate entry point with its
    ''' own connection.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryNewPOItemDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' NOLOCK reads without waiting on other transactions' locks, so the count can include rows
        ' that are not yet committed.
        cmiInventoryNewPOItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryNewPOItem] WITH (NOLOCK) ", False)

        iInventoryNewPOItemSelect1 = cmiInventoryNewPOItemSelect1.FetchData

        ' A null first column is reported as zero.
        If iInventoryNewPOItemSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryNewPOItemSelect1.GetInt32(0)
        End If
        iInventoryNewPOItemSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Creates the parameter array once, using the SqlClient provider factory, and returns the same
    ''' array afterwards. A caller who sets its Value changes what Fill(dataSet) loads; after the
    ''' first call, Fill(dataSet) always takes the by-ID path.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dpf As DbProviderFactory
            dpf = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As DbParameter
            param = dpf.CreateParameter()
            param.ParameterName = "InventoryNewPOItemID"
            param.DbType = DbType.Int32
            fillDataParameters = New DbParameter() {param}
        End If
        Return fillDataParameters
    End Function


    ''' <summary>
    ''' A Nothing set reaches the ArgumentException branch; resourceManager is already loaded there
    ''' because InitializeMembers ran first.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryNewPOItemDataAdapter.Update
        Dim typedSet As iInventoryNewPOItemDataSet = dataSet
        Me.InitializeMembers()
        iInventoryNewPOItemSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        If Not (iInventoryNewPOItemSet Is Nothing) Then
            Try
                ' All rows are written in one transaction, so a failure on any row undoes the
                ' writes already made for earlier rows.
                connDefault.BeginTransaction()
                ' Iterating the table also yields rows in the Deleted state;
                ' ReadRowIinventorynewpoitem works from their original values.
                For Each row As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow In iInventoryNewPOItemSet.iInventoryNewPOItem
                    rowiInventoryNewPOItem = row
                    If (Helpers.IsRowChanged(rowiInventoryNewPOItem)) Then
                        ReadRowIinventorynewpoitem()
                        If (rowiInventoryNewPOItem.RowState = DataRowState.Added) Then
                            InsertIinventorynewpoitem()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIinventorynewpoitem()
                            End If
                        End If
                    End If

                Next
                connDefault.Commit()
                ' AcceptChanges runs after Commit, so saved rows lose their pending state only
                ' once they are stored. The generated IDs stay on the rows.
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' Rolls back before the exception propagates; the Finally block still disposes the
                ' store.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try

        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        ' The result is 0 however many rows were written.
        Return 0
    End Function

    ''' <summary>
    ''' startRow is the number of rows to skip and maxRows the page size. For example, startRow 20
    ''' and maxRows 10 select ROW_NUMBER values 21 to 30 in ID order. Returns 0 rather than a row
    ''' count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryNewPOItemDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IiInventoryNewPOItemDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iInventoryNewPOItemSet = dataSet
        Try
            LoadChildIinventorynewpoitem(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

#Region "Data Reading"

    ''' <summary>
    ''' Adds the filled current row to the table; the caller then swaps in a fresh row.
    ''' </summary>
    Private Sub LoadRowIinventorynewpoitem()
        AddRowIinventorynewpoitem()
    End Sub

    ''' <summary>
    ''' Prepares the current row for writing: it sets Gx_mode from the row state, records the values
    ''' to check against the database, and marks deletes.
    ''' </summary>
    Private Sub ReadRowIinventorynewpoitem()
        Gx_mode = Utils.Mode.FromRowState(rowiInventoryNewPOItem.RowState)

        If Not (rowiInventoryNewPOItem.RowState = DataRowState.Deleted) Then
            ' The date goes through ResetTimeObject before the compare and the write. Deleted rows
            ' are skipped because their current values cannot be read or set.
            rowiInventoryNewPOItem.Item("InventoryNewPOItemDate") = Utils.DateTimeUtil.ResetTimeObject(rowiInventoryNewPOItem.Item("InventoryNewPOItemDate"))
        End If

        ' Added rows have no Original version, and reading one would throw, so they record their
        ' current values instead.
        If Not (rowiInventoryNewPOItem.RowState = DataRowState.Added) Then
            m__InventoryNewPOItemDateOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemDate", DataRowVersion.Original)

            m__InventoryNewPOItemUserNameOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName", DataRowVersion.Original)

            m__NewPONoOriginal = rowiInventoryNewPOItem.Item("NewPONo", DataRowVersion.Original)

            m__NewPOItemNoOriginal = rowiInventoryNewPOItem.Item("NewPOItemNo", DataRowVersion.Original)

            m__InventoryNewPOItemQtyOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemQty", DataRowVersion.Original)

        Else
            m__InventoryNewPOItemDateOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemDate")

            m__InventoryNewPOItemUserNameOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName")

            m__NewPONoOriginal = rowiInventoryNewPOItem.Item("NewPONo")

            m__NewPOItemNoOriginal = rowiInventoryNewPOItem.Item("NewPOItemNo")

            m__InventoryNewPOItemQtyOriginal = rowiInventoryNewPOItem.Item("InventoryNewPOItemQty")

        End If


        _Gxremove = (rowiInventoryNewPOItem.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' From here on, Delete and the concurrency check work on a copy built from the
            ' original values, because the deleted row's current values cannot be read.
            rowiInventoryNewPOItem = Utils.DataSetUtil.CloneOriginalDataRow(rowiInventoryNewPOItem)
        End If
    End Sub

#End Region

#Region "SELECT CRUD"

    Private Sub GetByPrimaryKey()
        Dim cmdSel As ReadWriteCommand

        cmdSel = connDefault.GetCommand("SELECT [InventoryNewPOItemID], [InventoryNewPOItemDate], [InventoryNewPOItemUserName], [NewPONo], [NewPOItemNo], [InventoryNewPOItemQty] FROM [iInventoryNewPOItem] WITH (NOLOCK) WHERE [InventoryNewPOItemID] = @InventoryNewPOItemID ", False)
        If cmdSel.IDbCommand.Parameters.Count = 0 Then
            cmdSel.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))
        End If
        cmdSel.SetParameter(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemID"))

        Dim iInventoryNewPOItemReader As IDataReader
        iInventoryNewPOItemReader = cmdSel.FetchData
        If cmdSel.HasMoreRows Then
            RcdFound126 = 1

            rowiInventoryNewPOItem.Item("InventoryNewPOItemID") = dsDefault.Db.GetInt32(iInventoryNewPOItemReader, 0)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemDate") = dsDefault.Db.GetDateTime(iInventoryNewPOItemReader, 1)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName") = dsDefault.Db.GetString(iInventoryNewPOItemReader, 2)

            rowiInventoryNewPOItem.Item("NewPONo") = dsDefault.Db.GetString(iInventoryNewPOItemReader, 3)

            rowiInventoryNewPOItem.Item("NewPOItemNo") = dsDefault.Db.GetString(iInventoryNewPOItemReader, 4)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemQty") = dsDefault.Db.GetInt32(iInventoryNewPOItemReader, 5)

            Me.sMode126 = Gx_mode
            Gx_mode = System.Data.StatementType.Select


            Gx_mode = sMode126

        Else
            RcdFound126 = 0
        End If
        iInventoryNewPOItemReader.Close()
    End Sub

#End Region

#Region "SELECT STMT CRUD"


    ''' <summary>
    ''' Runs inside the Update transaction. UPDLOCK holds the row until commit, so it cannot change
    ''' between this check and the write. Throws the locked exception when the command reports a
    ''' lock, and the changed exception when the row is gone or any column differs. For example, a
    ''' row loaded with quantity 5 that now holds 7 throws, and the whole Update rolls back.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIinventorynewpoitem()
        Dim cmdSel As ReadWriteCommand
        If Not (Gx_mode = System.Data.StatementType.Insert) Then

            cmdSel = connDefault.GetCommand("SELECT [InventoryNewPOItemID], [InventoryNewPOItemDate], [InventoryNewPOItemUserName], [NewPONo], [NewPOItemNo], [InventoryNewPOItemQty] FROM [iInventoryNewPOItem] WITH (UPDLOCK) WHERE [InventoryNewPOItemID] = @InventoryNewPOItemID ", False)
            If cmdSel.IDbCommand.Parameters.Count = 0 Then
                cmdSel.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))
            End If
            cmdSel.SetParameter(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemID"))

            Dim iInventoryNewPOItemReader As IDataReader
            iInventoryNewPOItemReader = cmdSel.FetchData
            If cmdSel.Locked Then
                iInventoryNewPOItemReader.Close()
                Throw New iInventoryNewPOItemDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryNewPOItem")))
            End If
            ' OrElse stops at the first mismatch, so when no row came back the columns are never
            ' read. The quantity is compared with Equals, which matches a boxed 5 with the stored
            ' Int32 5.
            If Not ((cmdSel.HasMoreRows)) OrElse (Not (Utils.DateTimeUtil.ObjectDateEquals(m__InventoryNewPOItemDateOriginal, dsDefault.Db.GetDateTime(iInventoryNewPOItemReader, 1)))) OrElse (Not (Utils.StringUtil.ObjectStringEquals(m__InventoryNewPOItemUserNameOriginal, dsDefault.Db.GetString(iInventoryNewPOItemReader, 2)))) OrElse (Not (Utils.StringUtil.ObjectStringEquals(m__NewPONoOriginal, dsDefault.Db.GetString(iInventoryNewPOItemReader, 3)))) OrElse (Not (Utils.StringUtil.ObjectStringEquals(m__NewPOItemNoOriginal, dsDefault.Db.GetString(iInventoryNewPOItemReader, 4)))) OrElse (Not (m__InventoryNewPOItemQtyOriginal.Equals(dsDefault.Db.GetInt32(iInventoryNewPOItemReader, 5)))) Then
                iInventoryNewPOItemReader.Close()
                Throw New iInventoryNewPOItemDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryNewPOItem")))
            End If
            iInventoryNewPOItemReader.Close()
        End If
    End Sub

#End Region

#Region "INSERT STMT CRUD"
    ''' <summary>
    ''' When Gx_mode is Insert the concurrency check returns at once. The batch ends with SELECT
    ''' SCOPE_IDENTITY(), whose result is written back to the row's ID.
    ''' </summary>
    Private Sub InsertIinventorynewpoitem()
        CheckOptimisticConcurrencyIinventorynewpoitem()
        AfterConfirmIinventorynewpoitem()
        Dim cmdIns As ReadWriteCommand
        cmdIns = connDefault.GetCommand("INSERT INTO [iInventoryNewPOItem] ([InventoryNewPOItemDate], [InventoryNewPOItemUserName], [NewPONo], [NewPOItemNo], [InventoryNewPOItemQty]) VALUES (@InventoryNewPOItemDate, @InventoryNewPOItemUserName, @NewPONo, @NewPOItemNo, @InventoryNewPOItemQty); SELECT SCOPE_IDENTITY()", False)
        ' Parameters are added only when the command has none, so a command that comes back with
        ' its parameters already in place is used as is.
        If cmdIns.IDbCommand.Parameters.Count = 0 Then
            cmdIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemDate", DbType.Date))
            cmdIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemUserName", DbType.String, 50))
            cmdIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewPONo", DbType.String, 50))
            cmdIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewPOItemNo", DbType.String, 50))
            cmdIns.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemQty", DbType.Int32))
        End If
        cmdIns.ErrorMask = cmdIns.ErrorMask Or ErrorMask.UniqueKey

        ' Parameter indexes must follow the order in which the parameters were added above: date,
        ' user name, two strings, then quantity.
        cmdIns.SetParameterDateObject(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemDate"))

        cmdIns.SetParameter(1, rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName"))

        cmdIns.SetParameter(2, rowiInventoryNewPOItem.Item("NewPONo"))

        cmdIns.SetParameter(3, rowiInventoryNewPOItem.Item("NewPOItemNo"))

        cmdIns.SetParameter(4, rowiInventoryNewPOItem.Item("InventoryNewPOItemQty"))

        Dim iInventoryNewPOItemReader As IDataReader
        iInventoryNewPOItemReader = cmdIns.FetchData
        ' SCOPE_IDENTITY returns a decimal, so it is read with GetDecimal and converted to Int32.
        rowiInventoryNewPOItem.InventoryNewPOItemID = Convert.ToInt32(iInventoryNewPOItemReader.GetDecimal(0))
        iInventoryNewPOItemReader.Close()
        ' Updated fires after the row has its new ID, so handlers see the stored key.
        OniInventoryNewPOItemUpdated(New iInventoryNewPOItemEventArgs(rowiInventoryNewPOItem, StatementType.Insert))
        EndLevelIinventorynewpoitem()
    End Sub
#End Region

#Region "UPDATE STMT CRUD"
    ''' <summary>
    ''' The same check-then-event order as insert. The ID is the sixth parameter (index 5), matching
    ''' the WHERE clause placed last in the SQL.
    ''' </summary>
    Private Sub UpdateIinventorynewpoitem()
        CheckOptimisticConcurrencyIinventorynewpoitem()
        AfterConfirmIinventorynewpoitem()
        Dim cmdUpd As ReadWriteCommand
        cmdUpd = connDefault.GetCommand("UPDATE [iInventoryNewPOItem] SET [InventoryNewPOItemDate]=@InventoryNewPOItemDate, [InventoryNewPOItemUserName]=@InventoryNewPOItemUserName, [NewPONo]=@NewPONo, [NewPOItemNo]=@NewPOItemNo, [InventoryNewPOItemQty]=@InventoryNewPOItemQty  WHERE [InventoryNewPOItemID] = @InventoryNewPOItemID", False)
        If cmdUpd.IDbCommand.Parameters.Count = 0 Then
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemDate", DbType.Date))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemUserName", DbType.String, 50))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewPONo", DbType.String, 50))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NewPOItemNo", DbType.String, 50))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemQty", DbType.Int32))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))
        End If
        cmdUpd.SetParameterDateObject(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemDate"))

        cmdUpd.SetParameter(1, rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName"))

        cmdUpd.SetParameter(2, rowiInventoryNewPOItem.Item("NewPONo"))

        cmdUpd.SetParameter(3, rowiInventoryNewPOItem.Item("NewPOItemNo"))

        cmdUpd.SetParameter(4, rowiInventoryNewPOItem.Item("InventoryNewPOItemQty"))

        cmdUpd.SetParameter(5, rowiInventoryNewPOItem.Item("InventoryNewPOItemID"))
        cmdUpd.ExecuteStmt()
        OniInventoryNewPOItemUpdated(New iInventoryNewPOItemEventArgs(rowiInventoryNewPOItem, StatementType.Update))
        EndLevelIinventorynewpoitem()
    End Sub
#End Region

#Region "DELETE STMT CRUD"
    ''' <summary>
    ''' Gx_mode is set to Delete here, so the concurrency check runs and the Updating event reports
    ''' a delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyIinventorynewpoitem()

        AfterConfirmIinventorynewpoitem()

        Dim cmdDel As ReadWriteCommand
        cmdDel = connDefault.GetCommand("DELETE FROM [iInventoryNewPOItem]  WHERE [InventoryNewPOItemID] = @InventoryNewPOItemID", False)
        If cmdDel.IDbCommand.Parameters.Count = 0 Then
            cmdDel.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))
        End If
        cmdDel.ErrorMask = cmdDel.ErrorMask Or ErrorMask.ForeignKey
        cmdDel.SetParameter(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemID"))
        cmdDel.ExecuteStmt()
        ' Updated is raised before the local row is deleted, so handlers still see its values.
        OniInventoryNewPOItemUpdated(New iInventoryNewPOItemEventArgs(rowiInventoryNewPOItem, StatementType.Delete))
        rowiInventoryNewPOItem.Delete()
        Me.sMode126 = Gx_mode

        Gx_mode = StatementType.Delete
        EndLevelIinventorynewpoitem()
        Gx_mode = sMode126
    End Sub
#End Region

#Region "Level Methods"
    Private Sub EndLevelIinventorynewpoitem()
        IsModified = 0
    End Sub
#End Region

#Region "Scan Methods Enhanced"

    ''' <summary>
    ''' Builds one of three query shapes. With maxRows below zero there is no limit and startRow is
    ''' ignored. With startRow 0 it uses TOP, for example maxRows 5 gives SELECT TOP 5. Otherwise it
    ''' wraps the query in a ROW_NUMBER page. The ID filter is the same in all three.
    ''' </summary>
    Private Sub ScanByInventoryNewPOItemID(startRow As Integer, maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryNewPOItemID] = @InventoryNewPOItemID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString126 + "  FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewPOItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString126 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[InventoryNewPOItemID] ) AS DK_PAGENUM  " + " FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else : scmdbuf = "SELECT " + m_SelectString126 + " FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewPOItemID] "
        End If
        cmiInventoryNewPOItemSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryNewPOItemSelect4.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewPOItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOItemID", DbType.Int32))
        End If
        ' Takes the ID from the current row, which FillByInventoryNewPOItemID filled before this
        ' call.
        cmiInventoryNewPOItemSelect4.SetParameter(0, rowiInventoryNewPOItem.Item("InventoryNewPOItemID"))
        iInventoryNewPOItemSelect4 = cmiInventoryNewPOItemSelect4.FetchData
        ' Reset so that RcdFound126 reflects only what ScanLoadIinventorynewpoitem finds on the
        ' first row.
        RcdFound126 = 0
        ScanLoadIinventorynewpoitem()
        LoadDataIinventorynewpoitem(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as the by-ID scan but without a filter and without parameters; used for
    ''' full and paged loads.
    ''' </summary>
    Private Sub ScanStartIinventorynewpoitem(startRow As Integer, maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString126 + "  FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewPOItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString126 + ", ROW_NUMBER() OVER " + " (  ORDER BY TM1.[InventoryNewPOItemID] ) AS DK_PAGENUM  " + " FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else : scmdbuf = "SELECT " + m_SelectString126 + " FROM [iInventoryNewPOItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[InventoryNewPOItemID] "
        End If
        cmiInventoryNewPOItemSelect4 = connDefault.GetCommand(scmdbuf, False)
        iInventoryNewPOItemSelect4 = cmiInventoryNewPOItemSelect4.FetchData
        RcdFound126 = 0
        ScanLoadIinventorynewpoitem()
        LoadDataIinventorynewpoitem(maxRows)
    End Sub


    ''' <summary>
    ''' Stores the result of Read in HasMoreRows, so that ScanLoadIinventorynewpoitem sees the end
    ''' of the results and leaves RcdFound126 at 0.
    ''' </summary>
    Private Sub ScanNextIinventorynewpoitem()
        cmiInventoryNewPOItemSelect4.HasMoreRows = iInventoryNewPOItemSelect4.Read
        RcdFound126 = 0
        ScanLoadIinventorynewpoitem()
    End Sub

    ''' <summary>
    ''' Copies reader columns 0 to 5 into the current row by position. In the paged query, the added
    ''' page-number column comes seventh and is never read.
    ''' </summary>
    Private Sub ScanLoadIinventorynewpoitem()
        Gx_mode = System.Data.StatementType.Select
        If cmiInventoryNewPOItemSelect4.HasMoreRows Then
            RcdFound126 = 1
            rowiInventoryNewPOItem.Item("InventoryNewPOItemID") = dsDefault.Db.GetInt32(iInventoryNewPOItemSelect4, 0)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemDate") = dsDefault.Db.GetDateTime(iInventoryNewPOItemSelect4, 1)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemUserName") = dsDefault.Db.GetString(iInventoryNewPOItemSelect4, 2)

            rowiInventoryNewPOItem.Item("NewPONo") = dsDefault.Db.GetString(iInventoryNewPOItemSelect4, 3)

            rowiInventoryNewPOItem.Item("NewPOItemNo") = dsDefault.Db.GetString(iInventoryNewPOItemSelect4, 4)

            rowiInventoryNewPOItem.Item("InventoryNewPOItemQty") = dsDefault.Db.GetInt32(iInventoryNewPOItemSelect4, 5)

        End If
    End Sub

    Private Sub ScanEndIinventorynewpoitem()
        iInventoryNewPOItemSelect4.Close()
    End Sub
#End Region

#Region "After Confirm Methods"
    ''' <summary>
    ''' Raises Updating before the statement's parameters are read from the row, so handler changes
    ''' to the row are what get written. An exception thrown by a handler rolls back the whole
    ''' Update.
    ''' </summary>
    Private Sub AfterConfirmIinventorynewpoitem()

        OniInventoryNewPOItemUpdating(New iInventoryNewPOItemEventArgs(rowiInventoryNewPOItem, Gx_mode))
    End Sub
#End Region

#Region "Create New Row Methods"

    ''' <summary>
    ''' The new row stays detached until LoadRowIinventorynewpoitem adds it.
    ''' </summary>
    Private Sub CreateNewRowIinventorynewpoitem()
        rowiInventoryNewPOItem = iInventoryNewPOItemSet.iInventoryNewPOItem.NewiInventoryNewPOItemRow
    End Sub
#End Region

#Region "Load Methods"
    ''' <summary>
    ''' Creates the first target row, then scans with loading mode on. BeginLoadData suspends
    ''' notifications, index upkeep and constraints until EndLoadData, and the set's
    ''' EnforceConstraints value is put back afterwards.
    ''' </summary>
    Private Sub LoadChildIinventorynewpoitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIinventorynewpoitem()
        Dim enforceConstraintsState As Boolean = iInventoryNewPOItemSet.EnforceConstraints
        iInventoryNewPOItemSet.iInventoryNewPOItem.BeginLoadData()
        ScanStartIinventorynewpoitem(startRow, maxRows)
        iInventoryNewPOItemSet.iInventoryNewPOItem.EndLoadData()
        iInventoryNewPOItemSet.EnforceConstraints = enforceConstraintsState
    End Sub

    ''' <summary>
    ''' The current row already holds the first result, and ScanLoad copies it again. Each loop pass
    ''' adds the row, makes a new one and advances the reader. For example, 3 results with maxRows
    ''' -1 add 3 rows: counter never equals -1, and the loop stops when Read returns false. maxRows
    ''' 2 stops after 2 rows.
    ''' </summary>
    Private Sub LoadDataIinventorynewpoitem(ByVal maxRows As Integer)
        Dim counter As Integer = 0
        If RcdFound126 <> 0 Then
            ScanLoadIinventorynewpoitem()
            Do While Not (RcdFound126 = 0) AndAlso Not (counter = maxRows)
                counter = (counter + 1)

                LoadRowIinventorynewpoitem()
                CreateNewRowIinventorynewpoitem()

                ScanNextIinventorynewpoitem()

            Loop
        End If
        ' The last ScanNext leaves RcdFound126 at 0, so it is set back to 1 when any row was
        ' added; callers read it as found.
        If counter > 0 Then
            RcdFound126 = 1
        End If
        ScanEndIinventorynewpoitem()
        ' After the load, the current row points at the last row of the table, not at the detached
        ' spare row.
        If iInventoryNewPOItemSet.iInventoryNewPOItem.Count > 0 Then
            rowiInventoryNewPOItem = iInventoryNewPOItemSet.iInventoryNewPOItem(iInventoryNewPOItemSet.iInventoryNewPOItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildIinventorynewpoitem, it creates no row first, because
    ''' FillByInventoryNewPOItemID already put the ID-carrying row in place.
    ''' </summary>
    Private Sub LoadByInventoryNewPOItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraintsState As Boolean = iInventoryNewPOItemSet.EnforceConstraints
        iInventoryNewPOItemSet.iInventoryNewPOItem.BeginLoadData()
        ScanByInventoryNewPOItemID(startRow, maxRows)
        iInventoryNewPOItemSet.iInventoryNewPOItem.EndLoadData()
        iInventoryNewPOItemSet.EnforceConstraints = enforceConstraintsState
        If iInventoryNewPOItemSet.iInventoryNewPOItem.Count > 0 Then
            rowiInventoryNewPOItem = iInventoryNewPOItemSet.iInventoryNewPOItem(iInventoryNewPOItemSet.iInventoryNewPOItem.Count - 1)
        End If
    End Sub

#End Region

#Region "Add To Collection Methods"
    Private Sub AddRowIinventorynewpoitem()
        iInventoryNewPOItemSet.iInventoryNewPOItem.AddiInventoryNewPOItemRow(rowiInventoryNewPOItem)
    End Sub
#End Region

#Region "Update Events"
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE has run, within the still-open transaction.
    ''' </summary>
    Public Event iInventoryNewPOItemUpdated As iInventoryNewPOItemUpdateEventHandler

    Private Sub OniInventoryNewPOItemUpdated(ByVal e As iInventoryNewPOItemEventArgs)
        RaiseEvent iInventoryNewPOItemUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each write statement, with the row and its Gx_mode.
    ''' </summary>
    Public Event iInventoryNewPOItemUpdating As iInventoryNewPOItemUpdateEventHandler

    Private Sub OniInventoryNewPOItemUpdating(ByVal e As iInventoryNewPOItemEventArgs)
        RaiseEvent iInventoryNewPOItemUpdating(Me, e)
    End Sub

#End Region

#Region "iInventoryNewPOItemUpdateEventHandler"
    Public Delegate Sub iInventoryNewPOItemUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryNewPOItemEventArgs)
#End Region

#Region "iInventoryNewPOItemEventArgs"
    ''' <summary>
    ''' Passes the affected row and statement type to handlers of both events; Row can be replaced
    ''' by a handler.
    ''' </summary>
    Public Class iInventoryNewPOItemEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow
#Region "Constructors"
        Public Sub New(ByVal row As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As iInventoryNewPOItemDataSet.iInventoryNewPOItemRow)
                m_dataRow = value
            End Set
        End Property
#End Region

    End Class
#End Region

#Region "Cleanup"
    ''' <summary>
    ''' Disposes the store made by InitializeMembers; every public operation calls it last.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region "Member Variables Initialization"
    ''' <summary>
    ''' Resets per-call state. The original-value fields start as placeholder objects until
    ''' ReadRowIinventorynewpoitem fills them.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        RcdFound126 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__InventoryNewPOItemDateOriginal = New System.Object
        m__InventoryNewPOItemUserNameOriginal = New System.Object
        m__NewPONoOriginal = New System.Object
        m__NewPOItemNoOriginal = New System.Object
        m__InventoryNewPOItemQtyOriginal = New System.Object

        IsModified = 0

        m_WhereString = ""
        ' The slot is read again when the caller never set a transaction or when the last one came
        ' from the slot; a transaction set explicitly by the caller is left alone.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment, because the Transaction setter has just cleared it.
            daTransactionFromSlot = True
        End If


    End Sub
#End Region
#Region "Exceptions"

    ''' <summary>
    ''' Thrown by the by-ID Fill when no row has the requested ID.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPOItemNotFoundException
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

        ''' <summary>
        ''' Serialization constructor that lets the exception be rebuilt after it is serialized.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPOItemDataLockedException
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
    ''' Thrown by the concurrency check when the stored row is missing or any column differs from
    ''' the captured original.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPOItemDataChangedException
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

End Class
