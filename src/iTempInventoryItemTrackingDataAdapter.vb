' Reads and writes rows of the iTempInventoryItemTracking SQL Server table through a typed
' DataSet, and implements both IDataAdapter and the adapter's own interface. Each public method
' that reaches the database first calls InitializeMembers, which builds a fresh DataStore and
' resets per-call state, and ends with Cleanup, which disposes that store. Fill methods build a
' SELECT, then the scan methods walk the reader, copying each record into the shared field
' rowiTempInventoryItemTracking before adding it to the table, so that field, the command and
' reader fields and RcdFound102 are state the methods pass between them. Update runs every changed
' row inside one database transaction and picks insert, delete or update per row. Before updates
' and deletes it compares the row's original values with the database, and it raises the Updating
' and Updated events around each statement.
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Text
Imports Microsoft.VisualBasic


Public Class iTempInventoryItemTrackingDataAdapter
    Implements IDataAdapter, IiTempInventoryItemTrackingDataAdapter
    ''' <summary>
    ''' The typed set being filled or saved. InitializeMembers replaces it with a new empty set, so
    ''' every public method assigns the caller's set only after that call.
    ''' </summary>
    Private iTempInventoryItemTrackingSet As iTempInventoryItemTrackingDataSet
    ''' <summary>
    ''' Handed to GetReadWriteConnection on each database call; when still Nothing, Initialize fills
    ''' it from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Current row for the row-level helpers: during a scan it is a detached row that receives
    ''' reader values before it is added to the table, and during Update it is the row being saved.
    ''' </summary>
    Private rowiTempInventoryItemTracking As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow
    ''' <summary>
    ''' Created lazily by GetFillParameters. Once its single value is set, the parameterless typed
    ''' Fill loads only that ID.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Statement kind of the row being processed; it goes to the Updating event, and the
    ''' concurrency check reads it to skip inserts.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode102 As System.Data.StatementType

    ''' <summary>
    ''' Set this before calling a fill or update method so the connection is requested with that
    ''' transaction.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


#Region ".NET Compact Framework ""hack"" methods"

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards its value, so mapping
    ''' behaviour cannot be changed through IDataAdapter.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction _
        Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' As with the mapping action, the getter always reports Ignore and assignments are dropped.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction _
        Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on each get, so mappings added to the returned object are
    ''' not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection _
        Implements IDataAdapter.TableMappings
        Get
            Dim tm As New DataTableMappingCollection
            Return tm
        End Get
    End Property


    ''' <summary>
    ''' Returns the tables already present in dataSet. schemaType is not used and no schema is read
    ''' from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() _
        Implements IDataAdapter.FillSchema
        ' The array is declared with an upper bound of Count - 1, so it has one slot per table.
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)

        Return tables
    End Function

#End Region


    ''' <summary>
    ''' Reads TempInventoryItemTrackingID from the record as Int64 and delegates to the ID overload,
    ''' which throws when no row matches.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Me.Fill(dataSet, CType(dataRecord.Item("TempInventoryItemTrackingID"), Int64))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, reading the key column from a DataRow instead.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CType(dataRecord.Item("TempInventoryItemTrackingID"), Int64))
    End Function

    ''' <summary>
    ''' Returns the number of rows the call added: with 3 rows already in the table and one record
    ''' loaded, 4 - 3 = 1.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal tempInventoryItemTrackingID As Int64) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iTempInventoryItemTracking.Rows.Count
        ' FillByTempInventoryItemTrackingID returns False when the query found nothing. The
        ' message is the "inex" resource format filled with the table's display name from the
        ' Tables resources.
        If Not FillByTempInventoryItemTrackingID(dataSet, tempInventoryItemTrackingID) Then _
        Throw New iTempInventoryItemTrackingNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTempInventoryItemTracking")))
        Return dataSet.iTempInventoryItemTracking.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Loads every row of the table into dataSet unless a fill parameter value was set, and returns
    ''' how many rows were added.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryItemTrackingDataSet) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iTempInventoryItemTracking.Rows.Count
        ' Once GetFillParameters has created the parameter array and its value is set, Fill loads
        ' only the record whose ID is the first parameter's value, and throws when it is not found,
        ' instead of loading all rows.
        If Not (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing) Then
            ' A parameter Value of 42 gives ToString "42", which parses to 42L. Text that is not a
            ' whole number makes Int64.Parse throw.
            Return Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' InitializeMembers resets the set field, which is why the caller's set is
                ' assigned again after it.
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
                Me.iTempInventoryItemTrackingSet = dataSet
                ' startRow 0 with maxRows -1 selects the unbounded query, and LoadData keeps
                ' reading until the reader is exhausted.
                Me.LoadChildItempinventoryitemtracking(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
                ' them as Added and insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return dataSet.iTempInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' The detached row created here only carries the key. The scan reads the parameter from it,
    ''' then overwrites its columns with the fetched record and adds it to the table.
    ''' </summary>
    Public Overridable Function FillByTempInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal tempInventoryItemTrackingID As Int64) As Boolean _
        Implements IiTempInventoryItemTrackingDataAdapter.FillByTempInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iTempInventoryItemTrackingSet = dataSet
        Me.rowiTempInventoryItemTracking = Me.iTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow
        rowiTempInventoryItemTracking.TempInventoryItemTrackingID = tempInventoryItemTrackingID
        Try
            LoadByTempInventoryItemTrackingID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' After LoadData, RcdFound102 is 1 when at least one row was added; otherwise it keeps the
        ' 0 set before the first read.
        If (Me.RcdFound102 = 0) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Loads every row whose InventoryItemTrackingID matches, using the same carrier-row approach
    ''' as the fill by primary key. It returns 0 however many rows were loaded.
    ''' </summary>
    Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Int64) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.FillByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iTempInventoryItemTrackingSet = dataSet
        Me.rowiTempInventoryItemTracking = Me.iTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow
        rowiTempInventoryItemTracking.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Same filter as FillByInventoryItemTrackingID but paged. For example, startRow 20 with
    ''' maxRows 10 loads matches 21 through 30 in TempInventoryItemTrackingID order. It returns 0.
    ''' </summary>
    Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal inventoryItemTrackingID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.FillPageByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iTempInventoryItemTrackingSet = dataSet
        Me.rowiTempInventoryItemTracking = Me.iTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow
        rowiTempInventoryItemTracking.InventoryItemTrackingID = inventoryItemTrackingID

        Try
            LoadByInventoryItemTrackingID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Wraps the count query between InitializeMembers and Cleanup, so the DataStore is disposed
    ''' even when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.GetRecordCountByInventoryItemTrackingID
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' NOLOCK reads without shared locks, so the count can include rows other transactions have
        ' not committed.
        cmiTempInventoryItemTrackingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)

        ' The parameter is added only when the command has none, so a command that GetCommand
        ' hands back again does not collect a second one.
        If cmiTempInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then cmiTempInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        cmiTempInventoryItemTrackingSelect1.SetParameter(0, inventoryItemTrackingID)

        iTempInventoryItemTrackingSelect1 = cmiTempInventoryItemTrackingSelect1.FetchData()

        ' A NULL count is treated as 0. COUNT(*) yields an int, which is why GetInt32 is used.
        If iTempInventoryItemTrackingSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iTempInventoryItemTrackingSelect1.GetInt32(0)
        End If

        iTempInventoryItemTrackingSelect1.Close()

        Return recordCount
    End Function

#Region "Public methods"

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set filled and
    ''' merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
        Implements IDataAdapter.Fill, IiTempInventoryItemTrackingDataAdapter.Fill

        Me.iTempInventoryItemTrackingSet = TryCast(dataSet, iTempInventoryItemTrackingDataSet)
        If Not (Me.iTempInventoryItemTrackingSet Is Nothing) Then
            Return Me.Fill(Me.iTempInventoryItemTrackingSet)
        End If

        Me.iTempInventoryItemTrackingSet = New iTempInventoryItemTrackingDataSet
        Me.Fill(Me.iTempInventoryItemTrackingSet)
        ' Merge copies the table into the caller's set. The return value is the row count of the
        ' temporary set, so 5 fetched rows return 5 even if some merged onto rows the caller
        ' already had.
        dataSet.Merge(Me.iTempInventoryItemTrackingSet)
        Return iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Rows.Count

    End Function


    ''' <summary>
    ''' Pages over the whole table. startRow counts from 0, a negative maxRows means no limit, and
    ''' the return value is always 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iTempInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.FillPage

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.iTempInventoryItemTrackingSet = dataSet

        Try
            LoadChildItempinventoryitemtracking(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts every row in the table, with the same Initialize and Cleanup bracketing as the
    ''' filtered count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer _
        Implements IiTempInventoryItemTrackingDataAdapter.GetRecordCount
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return count
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' No WHERE clause, so this command needs no parameter.
        cmiTempInventoryItemTrackingSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempInventoryItemTracking] WITH (NOLOCK) ", False)


        iTempInventoryItemTrackingSelect2 = cmiTempInventoryItemTrackingSelect2.FetchData()

        If iTempInventoryItemTrackingSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iTempInventoryItemTrackingSelect2.GetInt32(0)
        End If

        iTempInventoryItemTrackingSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Returns the same array on every call, so a caller can set element 0's Value and then call
    ''' Fill(dataSet) to load just that ID. The parameter comes from the SqlClient provider factory
    ''' and its name has no @ prefix.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim tempInventoryItemTrackingIDParam As System.Data.Common.DbParameter = dbFactory.CreateParameter()
            tempInventoryItemTrackingIDParam.ParameterName = "TempInventoryItemTrackingID"
            tempInventoryItemTrackingIDParam.DbType = System.Data.DbType.Int64
            Me.fillDataParameters = New System.Data.Common.DbParameter() {tempInventoryItemTrackingIDParam}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' CType throws InvalidCastException for a DataSet that is not the typed one. Nothing falls
    ''' through to the ArgumentException branch. The return value is always 0.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
        Implements IDataAdapter.Update, IiTempInventoryItemTrackingDataAdapter.Update

        Dim typedSet As iTempInventoryItemTrackingDataSet = CType(dataSet, iTempInventoryItemTrackingDataSet)
        InitializeMembers()
        Me.iTempInventoryItemTrackingSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        If Not (Me.iTempInventoryItemTrackingSet Is Nothing) Then

            Dim rowiTempInventoryItemTracking As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow
            Try
                ' Every row's statement runs in this one transaction, so a failure on any row
                ' undoes all the earlier rows.
                connDefault.BeginTransaction()

                ' Process all rows in the iTempInventoryItemTracking table.
                For Each rowiTempInventoryItemTracking In Me.iTempInventoryItemTrackingSet.iTempInventoryItemTracking

                    ' Assigned to the field because the row-level helpers read the current row
                    ' from the field, not from the loop variable.
                    Me.rowiTempInventoryItemTracking = rowiTempInventoryItemTracking
                    If Helpers.IsRowChanged(Me.rowiTempInventoryItemTracking) Then
                        ' Must run before choosing the statement. It sets Gx_mode, stores the
                        ' original values, sets _Gxremove and, for deleted rows, swaps in the row
                        ' object the Delete path uses.
                        ReadRowItempinventoryitemtracking()

                        If Me.rowiTempInventoryItemTracking.RowState = DataRowState.Added Then
                            ' Perform Insert commands.
                            InsertItempinventoryitemtracking()
                        ElseIf _Gxremove = True Then
                            ' Perform Delete commands.
                            Delete()
                        Else
                            ' Perform Update commands.
                            UpdateItempinventoryitemtracking()
                        End If
                    End If
                Next

                ' The commit comes before AcceptChanges, so row states in memory are reset only
                ' after the database holds the changes. When an exception is thrown, the rows keep
                ' their states.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As System.Exception
                ' Undoes the statements already run for earlier rows, then rethrows.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' This branch never enters the Try, so the store is disposed here before the throw.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0
    End Function

#End Region

#Region "Row-level methods"

    ''' <summary>
    ''' True while the row being saved was deleted; set in ReadRowItempinventoryitemtracking and
    ''' read by Update to route the row to Delete.
    ''' </summary>
    Private _Gxremove As Boolean


    ''' <summary>
    ''' Appends the current detached row to the table. The scan loop creates a new row right after
    ''' this, so each added row is a separate object.
    ''' </summary>
    Private Sub LoadRowItempinventoryitemtracking()
        AddRowItempinventoryitemtracking()

    End Sub


    ''' <summary>
    ''' Prepares the current row for saving. Non-added rows supply the Original version of each
    ''' compared column, the values as loaded, which the concurrency check compares with the
    ''' database.
    ''' </summary>
    Private Sub ReadRowItempinventoryitemtracking()

        Gx_mode = Mode.FromRowState(rowiTempInventoryItemTracking.RowState)

        If Not (rowiTempInventoryItemTracking.RowState = DataRowState.Added) Then
            ' Example: a row loaded with TempInventoryItemTrackingSelected False and set to True
            ' in memory keeps False here, so the check fails only if the database no longer holds
            ' False.
            m__TempInventoryItemTrackingSelectedOriginal = rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected", _
                DataRowVersion.Original)
            m__InventoryItemTrackingIDOriginal = rowiTempInventoryItemTracking("InventoryItemTrackingID", _
                DataRowVersion.Original)

        Else
            ' Added rows have no Original version in ADO.NET, so current values are taken. The
            ' concurrency check skips inserts anyway.
            m__TempInventoryItemTrackingSelectedOriginal = rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected")
            m__InventoryItemTrackingIDOriginal = rowiTempInventoryItemTracking("InventoryItemTrackingID")


        End If

        ' true if row is deleted
        _Gxremove = (rowiTempInventoryItemTracking.RowState = DataRowState.Deleted)

        ' ADO.NET does not expose the current values of a deleted row, so the field is replaced
        ' with the object returned by DataSetUtil.CloneOriginalDataRow, and Delete reads the key
        ' from that object.
        If _Gxremove Then rowiTempInventoryItemTracking = DataSetUtil.CloneOriginalDataRow(rowiTempInventoryItemTracking)
    End Sub


    ''' <summary>
    ''' Runs only after a statement reported a foreign key error, and looks up the referenced row in
    ''' iInventoryItemTracking. A missing parent raises the specific exception; otherwise the
    ''' general ForeignKeyNotFoundException with the "refinterror" message is raised. The method
    ''' never returns normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsItempinventoryitemtracking()
        Dim cmiTempInventoryItemTrackingInventoryItemTracking As ReadWriteCommand
        Dim iTempInventoryItemTrackingInventoryItemTracking As IDataReader
        cmiTempInventoryItemTrackingInventoryItemTracking = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)

        If cmiTempInventoryItemTrackingInventoryItemTracking.IDbCommand.Parameters.Count = 0 Then cmiTempInventoryItemTrackingInventoryItemTracking.IDbCommand.Parameters. _
            Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))

        cmiTempInventoryItemTrackingInventoryItemTracking.SetParameter(0, rowiTempInventoryItemTracking("InventoryItemTrackingID"))

        iTempInventoryItemTrackingInventoryItemTracking = cmiTempInventoryItemTrackingInventoryItemTracking.FetchData

        If Not cmiTempInventoryItemTrackingInventoryItemTracking.HasMoreRows Then
            iTempInventoryItemTrackingInventoryItemTracking.Close()
            Throw New iInventoryItemTrackingForeignKeyNotFoundException( _
            String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
        End If
        iTempInventoryItemTrackingInventoryItemTracking.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub


    ''' <summary>
    ''' Reads the record whose key is in the current row and copies its three columns back into that
    ''' row. RcdFound102 is set to 1 when a record exists and 0 when none does.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmiTempInventoryItemTrackingSelect As ReadWriteCommand
        Dim iTempInventoryItemTrackingSelect As IDataReader
        cmiTempInventoryItemTrackingSelect = connDefault.GetCommand("SELECT [TempInventoryItemTrackingID], [TempInventoryItemTrackingSelected], [InventoryItemTrackingID] FROM [iTempInventoryItemTracking] WITH (NOLOCK) WHERE [TempInventoryItemTrackingID] = @TempInventoryItemTrackingID ", False)

        If cmiTempInventoryItemTrackingSelect.IDbCommand.Parameters.Count = 0 Then cmiTempInventoryItemTrackingSelect.IDbCommand.Parameters. _
            Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))

        cmiTempInventoryItemTrackingSelect.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingID"))

        iTempInventoryItemTrackingSelect = cmiTempInventoryItemTrackingSelect.FetchData

        If cmiTempInventoryItemTrackingSelect.HasMoreRows Then
            RcdFound102 = 1
            rowiTempInventoryItemTracking("TempInventoryItemTrackingID") = _
                dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect, 0)
            rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected") = _
                dsDefault.Db.GetBoolean(iTempInventoryItemTrackingSelect, 1)
            rowiTempInventoryItemTracking("InventoryItemTrackingID") = _
                dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect, 2)
            sMode102 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode102
        Else
            RcdFound102 = 0
        End If

        iTempInventoryItemTrackingSelect.Close()

    End Sub


    ''' <summary>
    ''' Skipped for inserts. For updates and deletes it locks the database row, then compares it
    ''' with the values stored by ReadRowItempinventoryitemtracking.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyItempinventoryitemtracking()
        Dim cmiTempInventoryItemTrackingOptimistic As ReadWriteCommand
        Dim iTempInventoryItemTrackingOptimistic As IDataReader


        If Not (Gx_mode = System.Data.StatementType.Insert) Then

            ' UPDLOCK holds an update lock on the row until the transaction ends, so no other
            ' writer can change it between this check and the statement that follows.
            cmiTempInventoryItemTrackingOptimistic = connDefault.GetCommand("SELECT [TempInventoryItemTrackingID], [TempInventoryItemTrackingSelected], [InventoryItemTrackingID] FROM [iTempInventoryItemTracking] WITH (UPDLOCK) WHERE [TempInventoryItemTrackingID] = @TempInventoryItemTrackingID ", False)

            If cmiTempInventoryItemTrackingOptimistic.IDbCommand.Parameters.Count = 0 Then cmiTempInventoryItemTrackingOptimistic.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))

            cmiTempInventoryItemTrackingOptimistic.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingID"))
            iTempInventoryItemTrackingOptimistic = cmiTempInventoryItemTrackingOptimistic.FetchData

            ' The Locked flag of the command leads to the data-locked exception, built from the
            ' "lock" resource format.
            If cmiTempInventoryItemTrackingOptimistic.Locked Then
                iTempInventoryItemTrackingOptimistic.Close()
                Throw New iTempInventoryItemTrackingDataLockedException( _
                String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTempInventoryItemTracking")))
            End If
            ' Fails when the row has gone or either column differs from its stored original. For
            ' example, original Selected False against a database value of True raises
            ' DataChanged.
            If Not cmiTempInventoryItemTrackingOptimistic.HasMoreRows OrElse Not m__TempInventoryItemTrackingSelectedOriginal.Equals(dsDefault.Db. _
                GetBoolean(iTempInventoryItemTrackingOptimistic, 1)) OrElse Not m__InventoryItemTrackingIDOriginal.Equals(dsDefault.Db.GetInt64(iTempInventoryItemTrackingOptimistic, _
                2)) Then
                iTempInventoryItemTrackingOptimistic.Close()
                Throw New iTempInventoryItemTrackingDataChangedException( _
                String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTempInventoryItemTracking")))
            End If
            iTempInventoryItemTrackingOptimistic.Close()
        End If
    End Sub


    ''' <summary>
    ''' Order of steps: the concurrency check, which does nothing while Gx_mode is Insert, then the
    ''' Updating event, then the INSERT, then the Updated event.
    ''' </summary>
    Private Sub InsertItempinventoryitemtracking()
        CheckOptimisticConcurrencyItempinventoryitemtracking()
        AfterConfirmItempinventoryitemtracking()
        Dim cmdLastInsertID As ReadWriteCommand
        Dim dataRecLastInsertID As IDataReader
        ' SCOPE_IDENTITY returns the identity value generated in this batch as a numeric, read
        ' with GetDecimal: 1057D becomes 1057L.
        cmdLastInsertID = connDefault.GetCommand("INSERT INTO [iTempInventoryItemTracking] ([TempInventoryItemTrackingSelected], [InventoryItemTrackingID]) VALUES (@TempInventoryItemTrackingSelected, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)

        If cmdLastInsertID.IDbCommand.Parameters.Count = 0 Then
            cmdLastInsertID.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingSelected", DbType.Boolean))
            cmdLastInsertID.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        ' Both bits are set in ErrorMask, and the code after the fetch branches on the
        ' ForeignKeyError and DupKey flags.
        cmdLastInsertID.ErrorMask = cmdLastInsertID.ErrorMask Or ErrorMask.ForeignKey
        cmdLastInsertID.ErrorMask = cmdLastInsertID.ErrorMask Or ErrorMask.DupKey


        cmdLastInsertID.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected"))
        cmdLastInsertID.SetParameter(1, rowiTempInventoryItemTracking("InventoryItemTrackingID"))
        dataRecLastInsertID = cmdLastInsertID.FetchData
        ' The generated ID is read only when neither error occurred, since no identity row is
        ' expected otherwise.
        If Not (cmdLastInsertID.ForeignKeyError OrElse cmdLastInsertID.DupKey) Then

            rowiTempInventoryItemTracking.TempInventoryItemTrackingID = Convert.ToInt64(dataRecLastInsertID.GetDecimal(0))
        End If
        dataRecLastInsertID.Close()

        ' ConstraintException propagates to Update, which rolls back the whole transaction.
        If cmdLastInsertID.DupKey Then
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTempInventoryItemTracking")))
        End If

        If cmdLastInsertID.ForeignKeyError Then
            CheckIntegrityErrorsItempinventoryitemtracking()
        End If

        ' Raised after the new ID has been written into the row, so handlers see the stored key.
        OniTempInventoryItemTrackingUpdated(New iTempInventoryItemTrackingEventArgs(rowiTempInventoryItemTracking, System.Data.StatementType.Insert))

        EndLevelItempinventoryitemtracking()

    End Sub


    ''' <summary>
    ''' Parameter indices 0 to 2 follow the order of the @ names in the SQL text: the two SET
    ''' columns first, then the key for WHERE.
    ''' </summary>
    Private Sub UpdateItempinventoryitemtracking()
        CheckOptimisticConcurrencyItempinventoryitemtracking()
        AfterConfirmItempinventoryitemtracking()
        Dim cmiTempInventoryItemTrackingUpdate As ReadWriteCommand
        cmiTempInventoryItemTrackingUpdate = connDefault.GetCommand("UPDATE [iTempInventoryItemTracking] SET [TempInventoryItemTrackingSelected]=@TempInventoryItemTrackingSelected, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [TempInventoryItemTrackingID] = @TempInventoryItemTrackingID", False)

        If cmiTempInventoryItemTrackingUpdate.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventoryItemTrackingUpdate.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingSelected", DbType.Boolean))
            cmiTempInventoryItemTrackingUpdate.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
            cmiTempInventoryItemTrackingUpdate.IDbCommand.Parameters. _
                Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))
        End If
        ' Only the foreign key bit is set here, since the key column is not changed by this
        ' statement.
        cmiTempInventoryItemTrackingUpdate.ErrorMask = cmiTempInventoryItemTrackingUpdate.ErrorMask Or ErrorMask.ForeignKey

        cmiTempInventoryItemTrackingUpdate.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected"))
        cmiTempInventoryItemTrackingUpdate.SetParameter(1, rowiTempInventoryItemTracking("InventoryItemTrackingID"))
        cmiTempInventoryItemTrackingUpdate.SetParameter(2, rowiTempInventoryItemTracking("TempInventoryItemTrackingID"))
        cmiTempInventoryItemTrackingUpdate.ExecuteStmt()
        If cmiTempInventoryItemTrackingUpdate.ForeignKeyError Then
            CheckIntegrityErrorsItempinventoryitemtracking()
        End If
        OniTempInventoryItemTrackingUpdated(New iTempInventoryItemTrackingEventArgs(rowiTempInventoryItemTracking, System.Data.StatementType.Update))

        EndLevelItempinventoryitemtracking()

    End Sub


    ''' <summary>
    ''' Gx_mode is set to Delete first, so the concurrency check is not skipped and the Updating
    ''' event reports a delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyItempinventoryitemtracking()
        AfterConfirmItempinventoryitemtracking()
        Dim cmiTempInventoryItemTrackingDelete As ReadWriteCommand
        cmiTempInventoryItemTrackingDelete = connDefault.GetCommand("DELETE FROM [iTempInventoryItemTracking]  WHERE [TempInventoryItemTrackingID] = @TempInventoryItemTrackingID", False)

        If cmiTempInventoryItemTrackingDelete.IDbCommand.Parameters.Count = 0 Then cmiTempInventoryItemTrackingDelete.IDbCommand.Parameters. _
            Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))

        cmiTempInventoryItemTrackingDelete.ErrorMask = cmiTempInventoryItemTrackingDelete.ErrorMask Or ErrorMask.ForeignKey

        cmiTempInventoryItemTrackingDelete.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingID"))

        cmiTempInventoryItemTrackingDelete.ExecuteStmt()
        OniTempInventoryItemTrackingUpdated(New iTempInventoryItemTrackingEventArgs(rowiTempInventoryItemTracking, System.Data.StatementType.Delete))

        ' Marks the current row object deleted. During Update this is the object swapped in by
        ' ReadRowItempinventoryitemtracking.
        rowiTempInventoryItemTracking.Delete()

        sMode102 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelItempinventoryitemtracking()
        Gx_mode = sMode102
    End Sub

    Private IsModified As Short
    ''' <summary>
    ''' Resets IsModified to 0 at the end of each insert, update and delete.
    ''' </summary>
    Private Sub EndLevelItempinventoryitemtracking()
        IsModified = 0
    End Sub

#End Region

#Region "Nested scan loops"

    ''' <summary>
    ''' 1 while the reader is on a record, or after LoadData has added at least one row; 0
    ''' otherwise.
    ''' </summary>
    Private RcdFound102 As Short
    ''' <summary>
    ''' Builds one of three SELECTs filtered on the primary key, binds the key from the current row
    ''' and starts reading.
    ''' </summary>
    Private Sub ScanByTempInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[TempInventoryItemTrackingID] = @TempInventoryItemTrackingID"

        ' A maxRows of 0 or more pages the result and a negative one returns all matches. Example:
        ' startRow 0, maxRows 5 gives TOP 5; startRow 10, maxRows 5 gives DK_PAGENUM BETWEEN 11
        ' AND 15, since ROW_NUMBER starts at 1.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' Get the first n records
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & [m_SelectString102] & "  FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID]"
            Else
                ' Get the records from startRow to startRow + maxRows
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString102 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & [m_SelectString102] & " FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID] "

        End If

        cmiTempInventoryItemTrackingSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiTempInventoryItemTrackingSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventoryItemTrackingSelect5. _
            IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryItemTrackingID", DbType.Int64))
        End If

        cmiTempInventoryItemTrackingSelect5.SetParameter(0, rowiTempInventoryItemTracking("TempInventoryItemTrackingID"))

        iTempInventoryItemTrackingSelect5 = cmiTempInventoryItemTrackingSelect5.FetchData

        ' Reset before ScanLoad, which sets it back to 1 only when the reader holds a first
        ' record; LoadData then consumes the records.
        RcdFound102 = 0
        ScanLoadItempinventoryitemtracking()
        LoadDataItempinventoryitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as the primary-key scan but filtered on InventoryItemTrackingID, so
    ''' several records can match.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"

        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' Get the first n records
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & [m_SelectString102] & "  FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID]"
            Else
                ' Get the records from startRow to startRow + maxRows
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString102 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & [m_SelectString102] & " FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID] "

        End If

        cmiTempInventoryItemTrackingSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiTempInventoryItemTrackingSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventoryItemTrackingSelect5. _
            IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTempInventoryItemTrackingSelect5.SetParameter(0, rowiTempInventoryItemTracking("InventoryItemTrackingID"))

        iTempInventoryItemTrackingSelect5 = cmiTempInventoryItemTrackingSelect5.FetchData

        RcdFound102 = 0
        ScanLoadItempinventoryitemtracking()
        LoadDataItempinventoryitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan used by Fill and FillPage. With an empty WHERE string there is no parameter
    ''' to bind.
    ''' </summary>
    Private Sub ScanStartItempinventoryitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' Get the first n records
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & [m_SelectString102] & "  FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID]"
            Else
                ' Get the records from startRow to startRow + maxRows
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString102 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryItemTrackingID] ) AS DK_PAGENUM   FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & [m_SelectString102] & " FROM [iTempInventoryItemTracking] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempInventoryItemTrackingID] "

        End If

        cmiTempInventoryItemTrackingSelect5 = connDefault.GetCommand(scmdbuf, False)
        iTempInventoryItemTrackingSelect5 = cmiTempInventoryItemTrackingSelect5.FetchData

        RcdFound102 = 0
        ScanLoadItempinventoryitemtracking()
        LoadDataItempinventoryitemtracking(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, so the following ScanLoad sees
    ''' when the records run out.
    ''' </summary>
    Private Sub ScanNextItempinventoryitemtracking()
        cmiTempInventoryItemTrackingSelect5.HasMoreRows = iTempInventoryItemTrackingSelect5.Read()

        RcdFound102 = 0
        ScanLoadItempinventoryitemtracking()
    End Sub
#Region ".Load method"
    ''' <summary>
    ''' Copies columns 0 to 2 into the current row in m_SelectString102 order. The paged query's
    ''' extra DK_PAGENUM column at index 3 is not read.
    ''' </summary>
    Private Sub ScanLoadItempinventoryitemtracking()
        Gx_mode = System.Data.StatementType.Select

        If cmiTempInventoryItemTrackingSelect5.HasMoreRows Then
            RcdFound102 = 1
            rowiTempInventoryItemTracking("TempInventoryItemTrackingID") = _
                dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect5, 0)
            rowiTempInventoryItemTracking("TempInventoryItemTrackingSelected") = _
                dsDefault.Db.GetBoolean(iTempInventoryItemTrackingSelect5, 1)
            rowiTempInventoryItemTracking("InventoryItemTrackingID") = _
                dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect5, 2)

        End If

    End Sub
#End Region

#End Region

#Region "Manage scan for nested scan loops"

    ''' <summary>
    ''' Closes the shared scan reader once LoadData has finished.
    ''' </summary>
    Private Sub ScanEndItempinventoryitemtracking()
        iTempInventoryItemTrackingSelect5.Close()

    End Sub


#End Region

#Region " Record events "

    ''' <summary>
    ''' Raises Updating with the current row and Gx_mode before the SQL statement runs.
    ''' </summary>
    Private Sub AfterConfirmItempinventoryitemtracking()
        OniTempInventoryItemTrackingUpdating(New iTempInventoryItemTrackingEventArgs(rowiTempInventoryItemTracking, Gx_mode))
    End Sub


#End Region


#Region ".Create new row"

    ''' <summary>
    ''' The new row stays detached until AddRowItempinventoryitemtracking puts it in the table.
    ''' </summary>
    Private Sub CreateNewRowItempinventoryitemtracking()
        rowiTempInventoryItemTracking = iTempInventoryItemTrackingSet. _
        iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow()
    End Sub
#End Region

#Region "Load multiple most recent rows"
    ''' <summary>
    ''' A detached row must exist before the scan, because ScanLoad writes the first record into it.
    ''' </summary>
    Private Sub LoadChildItempinventoryitemtracking(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowItempinventoryitemtracking()

        Dim enforce_constraints As Boolean

        ' Saved here and written back after the load.
        enforce_constraints = iTempInventoryItemTrackingSet.EnforceConstraints


        ' BeginLoadData suspends notifications, index maintenance and constraint checks while rows
        ' are added; EndLoadData turns them back on and checks the loaded rows.
        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.BeginLoadData()

        ScanStartItempinventoryitemtracking(startRow, maxRows)

        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.EndLoadData()


        iTempInventoryItemTrackingSet.EnforceConstraints = enforce_constraints

    End Sub


    ''' <summary>
    ''' Adds records until the reader ends or maxRows rows are added. With 5 matches and maxRows 2
    ''' it adds 2. A negative maxRows never equals i, so every match is added.
    ''' </summary>
    Private Sub LoadDataItempinventoryitemtracking(ByVal maxRows As Integer)
        Dim i As Integer
        i = 0

        If RcdFound102 <> 0 Then
            ' Copies the record the scan already copied into the same row again, before the first
            ' row is added.
            ScanLoadItempinventoryitemtracking()
            Do While (RcdFound102 <> 0) AndAlso (i <> maxRows)
                i = i + 1

                ' Adds a row to a DataTable.
                LoadRowItempinventoryitemtracking()

                ' A fresh row is needed before the next read, because the previous one now belongs
                ' to the table.
                CreateNewRowItempinventoryitemtracking()
                ScanNextItempinventoryitemtracking()


            Loop
        End If

        If i > 0 Then
            RcdFound102 = 1
        End If

        ScanEndItempinventoryitemtracking()

        ' Points the field at the last row in the table, so it no longer refers to the leftover
        ' detached row. An empty table leaves the field as it was.
        If iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count > 0 Then
            rowiTempInventoryItemTracking = iTempInventoryItemTrackingSet. _
            iTempInventoryItemTracking(iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count - 1)
        End If
    End Sub
#End Region

#Region "Load a single row (one to one relationship)"
    ''' <summary>
    ''' Same load bracketing as LoadChildItempinventoryitemtracking, but it reuses the carrier row
    ''' set by the caller instead of creating one.
    ''' </summary>
    Private Sub LoadByTempInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce_constraints As Boolean

        enforce_constraints = iTempInventoryItemTrackingSet.EnforceConstraints


        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.BeginLoadData()

        ScanByTempInventoryItemTrackingID(startRow, maxRows)
        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.EndLoadData()

        iTempInventoryItemTrackingSet.EnforceConstraints = enforce_constraints

        If (iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count > 0) Then
            rowiTempInventoryItemTracking = iTempInventoryItemTrackingSet. _
            iTempInventoryItemTracking(iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Identical to LoadByTempInventoryItemTrackingID except for the scan it runs, which filters on
    ''' InventoryItemTrackingID.
    ''' </summary>
    Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce_constraints As Boolean
        enforce_constraints = iTempInventoryItemTrackingSet.EnforceConstraints


        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.BeginLoadData()

        ScanByInventoryItemTrackingID(startRow, maxRows)
        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.EndLoadData()

        iTempInventoryItemTrackingSet.EnforceConstraints = enforce_constraints

        If (iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count > 0) Then
            rowiTempInventoryItemTracking = iTempInventoryItemTrackingSet. _
            iTempInventoryItemTracking(iTempInventoryItemTrackingSet.iTempInventoryItemTracking.Count - 1)
        End If
    End Sub
#End Region

#Region "Add rows to datasets without refering the database"

    ''' <summary>
    ''' Adds the current row to the typed table with the table's generated add method.
    ''' </summary>
    Private Sub AddRowItempinventoryitemtracking()
        iTempInventoryItemTrackingSet.iTempInventoryItemTracking.AddiTempInventoryItemTrackingRow(Me.rowiTempInventoryItemTracking)
    End Sub


#End Region

    ' Internal members for the optimistic concurrency control
    Private m__TempInventoryItemTrackingSelectedOriginal As Object
    ''' <summary>
    ''' Original column values of the row being saved, stored by ReadRowItempinventoryitemtracking
    ''' and compared in the concurrency check. Initialize seeds both with a bare Object.
    ''' </summary>
    Private m__InventoryItemTrackingIDOriginal As Object


#Region "Event Handlers"

    ''' <summary>
    ''' Carries the affected row and statement kind to Updating and Updated handlers. Row has a
    ''' setter, so a handler can replace the reference it holds.
    ''' </summary>
    Public Class iTempInventoryItemTrackingEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow

        Public Sub New(ByVal row As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow, _
            ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        Public Property Row() As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As iTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by the typed Fill for a single ID when no record has that key.
    ''' </summary>
    <Serializable()> Public Class iTempInventoryItemTrackingNotFoundException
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
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the integrity check when the referenced iInventoryItemTracking row does not exist.
    ''' </summary>
    <Serializable()> Public Class iInventoryItemTrackingForeignKeyNotFoundException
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
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the integrity check when the parent row exists but the statement still reported a
    ''' foreign key error.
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
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the database row as locked.
    ''' </summary>
    <Serializable()> Public Class iTempInventoryItemTrackingDataLockedException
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
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the row is missing or its values differ from the
    ''' originals.
    ''' </summary>
    <Serializable()> Public Class iTempInventoryItemTrackingDataChangedException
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
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region
#Region "Internal-use variables"

    ''' <summary>
    ''' Shared message resources for exception texts. resourceManagerTables supplies table display
    ''' names from the "Tables" resources of this assembly.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiTempInventoryItemTrackingSelect1 As ReadWriteCommand

    Private iTempInventoryItemTrackingSelect1 As IDataReader


    Private cmiTempInventoryItemTrackingSelect2 As ReadWriteCommand

    Private iTempInventoryItemTrackingSelect2 As IDataReader


    ''' <summary>
    ''' Command and reader shared by all scan methods; opened in a Scan method, advanced by ScanNext
    ''' and closed by ScanEnd.
    ''' </summary>
    Private cmiTempInventoryItemTrackingSelect5 As ReadWriteCommand

    Private iTempInventoryItemTrackingSelect5 As IDataReader

    ''' <summary>
    ''' Resets per-call state and resolves resources; InitializeMembers calls it before every
    ''' database operation.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound102 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__TempInventoryItemTrackingSelectedOriginal = New Object
        m__InventoryItemTrackingIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was assigned, one stored in the thread's named data slot is used, so
        ' these calls join a transaction that other code placed there.
        If (Me.Transaction Is Nothing) Then Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
    End Sub

#End Region

#Region "Scanning Method"

    ''' <summary>
    ''' WHERE clause of the current scan, or empty for the unfiltered scan.
    ''' </summary>
    Dim m_WhereString As String
    ''' <summary>
    ''' Column order here fixes reader indices 0, 1 and 2 used by ScanLoad and GetByPrimaryKey.
    ''' </summary>
    Private ReadOnly m_SelectString102 As String = "" + "TM1.[TempInventoryItemTrackingID], " + "TM1.[TempInventoryItemTrackingSelected], " + "TM1.[InventoryItemTrackingID]" + ""


#End Region


#Region "Update Events"


    ''' <summary>
    ''' Raised after each insert, update or delete statement with the saved row.
    ''' </summary>
    Public Event iTempInventoryItemTrackingUpdated As iTempInventoryItemTrackingUpdateEventHandler
    Public Delegate Sub iTempInventoryItemTrackingUpdateEventHandler(ByVal sender As Object, ByVal e As iTempInventoryItemTrackingEventArgs)
    Private Sub OniTempInventoryItemTrackingUpdated(ByVal e As iTempInventoryItemTrackingEventArgs)
        ' If somewhere in the code someone “ask” for the event…
        If Not iTempInventoryItemTrackingUpdatedEvent Is Nothing Then
            ' take an event reference (see thread-safe discussion). 
            Dim temp As iTempInventoryItemTrackingUpdateEventHandler = iTempInventoryItemTrackingUpdatedEvent
            'generate(raise) the event.
            If Not temp Is Nothing Then temp(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each insert, update or delete statement, after the concurrency check has
    ''' passed.
    ''' </summary>
    Public Event iTempInventoryItemTrackingUpdating As iTempInventoryItemTrackingUpdateEventHandler
    Private Sub OniTempInventoryItemTrackingUpdating(ByVal e As iTempInventoryItemTrackingEventArgs)
        ' If somewhere in the code someone “ask” for the event…
        If Not iTempInventoryItemTrackingUpdatingEvent Is Nothing Then
            ' take an event reference (see thread-safe discussion). 
            Dim temp As iTempInventoryItemTrackingUpdateEventHandler = iTempInventoryItemTrackingUpdatingEvent
            'generate(raise) the event.
            If Not temp Is Nothing Then temp(Me, e)
        End If
    End Sub


#End Region

#Region "DB connection definition"

    ''' <summary>
    ''' Created anew by each InitializeMembers call and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    ''' <summary>
    ''' Builds a SQL Server store from the configured connection string and the thread transaction
    ''' slot name. Cleanup must follow each call to dispose that store.
    ''' </summary>
    Private Sub InitializeMembers()
        iTempInventoryItemTrackingSet = New iTempInventoryItemTrackingDataSet
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
                Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    ''' <summary>
    ''' Expects InitializeMembers to have run first; without it dsDefault is still Nothing and
    ''' Dispose throws NullReferenceException.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region "Generic data members"
    ''' <summary>
    ''' Text of the last scan query built; the scan methods pass it to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Last count read by either count query; reset to 0 in Initialize.
    ''' </summary>
    Private recordCount As Integer

#End Region

End Class
