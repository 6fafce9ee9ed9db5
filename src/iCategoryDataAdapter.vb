' Loads rows of the SQL Server table iCategory into a typed iCategoryDataSet and writes that set's
' changes back, implementing IDataAdapter. Every public read (Fill, FillByCategoryID, FillPage,
' GetRecordCount) first calls InitializeMembers to build a new DataStore and reset state, then
' gets a connection that joins the thread-slot transaction when one exists. It builds a SELECT,
' walks the reader through ScanLoadiCategory and ScanNextiCategory adding one row per record, and
' finally disposes the store in Cleanup. Update sends every changed row inside a single
' transaction as an insert, update or delete; updates and deletes first pass an optimistic
' concurrency check, and each write raises iCategoryUpdating before it runs and iCategoryUpdated
' after it. The private helpers share rowiCategory (the current row), Gx_mode (the current
' statement kind) and RcdFound115 (whether a record was found), so they must run in the order the
' public methods call them.
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class iCategoryDataAdapter
    Implements System.Data.IDataAdapter, NordaRex.IiCategoryDataAdapter

    ''' <summary>
    ''' The typed set being filled or saved. Each public entry point reassigns it to its argument,
    ''' and the scan helpers add rows to its iCategory table.
    ''' </summary>
    Private iCategorySet As NordaRex.iCategoryDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread data slot in Initialize rather than from the
    ''' Transaction setter. While it is true, each Initialize reloads the transaction from the slot,
    ''' so a slot transaction begun or ended between calls is picked up. A transaction set through
    ''' the property is kept instead.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' The row currently being read or written. The scan helpers fill it from the reader before it
    ''' is added to the table, and Update points it at each changed row in turn.
    ''' </summary>
    Private rowiCategory As NordaRex.iCategoryDataSet.iCategoryRow

    ''' <summary>
    ''' Built on the first call to GetFillParameters. Once it exists, Fill(dataSet) reads a
    ''' CategoryID from its first entry and fetches only that row instead of the whole table.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Column list shared by the SELECTs built in ScanByCategoryID and ScanStartiCategory.
    ''' ScanLoadiCategory depends on this order: CategoryID at ordinal 0 and the description at
    ''' ordinal 1.
    ''' </summary>
    Private ReadOnly m_SelectString115 As String = "TM1.[CategoryID], TM1.[CategoryDescription]"

    ''' <summary>
    ''' Set to 1 when the last read found a record and 0 otherwise. FillByCategoryID turns it into
    ''' its Boolean result, and LoadDataiCategory uses it as its loop condition.
    ''' </summary>
    Private RcdFound115 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager

    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiCategorySelect1 As Deklarit.Data.ReadWriteCommand
    Private iCategorySelect1 As IDataReader
    Private cmiCategorySelect4 As Deklarit.Data.ReadWriteCommand
    Private iCategorySelect4 As IDataReader

    ''' <summary>
    ''' Statement kind of the current operation. ReadRowiCategory sets it from the row state, Delete
    ''' forces it to Delete, and the scan helpers set it to Select.
    ''' CheckOptimisticConcurrencyiCategory skips its check only when it is Insert.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode115 As StatementType

    ''' <summary>
    ''' The description as it stood when the row was read. The concurrency check compares it with
    ''' the stored value. For added rows it holds the current value, because such rows have no
    ''' original version.
    ''' </summary>
    Private m__CategoryDescriptionOriginal As System.Object
    Public Sub New()



    End Sub

    ''' <summary>
    ''' Must run before any connection is requested. Cleanup disposes the DataStore, so each
    ''' operation needs a new one. This builds it with the SQL Server 2005 handler, the configured
    ''' connection string and the thread-slot name used for ambient transactions.
    ''' </summary>
    Private Sub InitializeMembers()

        iCategorySet = New NordaRex.iCategoryDataSet()

        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration. _
                ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting this clears daTransactionFromSlot, so Initialize keeps the given transaction rather
    ''' than reloading it from the thread slot. Assigning Nothing lets Initialize fall back to the
    ''' slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough; the setter discards whatever value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards whatever value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings a caller adds to the returned
    ''' object are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Runs no query and changes no schema. It copies the data set's existing tables into an array,
    ''' in the order they appear in the collection.
    ''' </summary>
    Public Overridable Function FillSchema( _
            ByVal dataSet As DataSet, _
            ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables

    End Function

    ''' <summary>
    ''' Converts the record's CategoryID with CLng, so a null or non-numeric value throws before any
    ''' query runs. It then defers to the key-based Fill.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
            ByVal dataSet As NordaRex.iCategoryDataSet, _
            ByVal dataRecord As IDataRecord) As Integer

        Return Fill(dataSet, CLng(dataRecord.Item("CategoryID")))

    End Function

    ''' <summary>
    ''' Same conversion and delegation as the IDataRecord overload, but reading the key from a
    ''' DataRow.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
            ByVal dataSet As NordaRex.iCategoryDataSet, _
            ByVal dataRecord As DataRow) As Integer

        Return Fill(dataSet, CLng(dataRecord.Item("CategoryID")))

    End Function

    ''' <summary>
    ''' Returns the number of rows the fill added to the table. For example, a table holding 3 rows
    ''' that gains the requested row gives 4 - 3 = 1.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
            ByVal dataSet As NordaRex.iCategoryDataSet, _
            ByVal categoryID As Int64) As Integer Implements IiCategoryDataAdapter.Fill

        ' Turns a missing row into iCategoryNotFoundException.
        Dim rowsBefore As Integer = dataSet.iCategory.Rows.Count
        If Not FillByCategoryID(dataSet, categoryID) Then
            Throw New iCategoryNotFoundException(String. _
                    Format( _
                        CultureInfo.InvariantCulture, _
                        resourceManager.GetString("inex"), _
                        resourceManagerTables.GetString("iCategory")
                        )
                   )
        End If

        Return dataSet.iCategory.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' With no fill parameters, loads the whole table ordered by CategoryID; maxRows -1 means no
    ''' TOP and no paging. After GetFillParameters has been called, it parses the first parameter's
    ''' value as Int64 and fetches that single row. In that mode it throws the not-found exception
    ''' when the row is missing, and a Nothing value fails at ToString.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As NordaRex.iCategoryDataSet) As Integer Implements IiCategoryDataAdapter.Fill

        Dim rowsBefore As Integer = dataSet.iCategory.Rows.Count
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else

            Try

                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                iCategorySet = dataSet
                LoadChildiCategory(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update does not send them as
                ' inserts.
                dataSet.AcceptChanges()

            Finally

                Cleanup()
            End Try
        End If

        Return dataSet.iCategory.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Returns True when a record with the key exists. The row built here is detached and holds
    ''' only the key; ScanByCategoryID reads that key as its query parameter and, on a hit, fills
    ''' the row and adds it to the table.
    ''' </summary>
    Public Overridable Overloads Function FillByCategoryID( _
            ByVal dataSet As NordaRex.iCategoryDataSet, _
            ByVal categoryID As Int64) As Boolean Implements IiCategoryDataAdapter.FillByCategoryID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iCategorySet = dataSet
        rowiCategory = iCategorySet.iCategory.NewiCategoryRow()
        rowiCategory.CategoryID = categoryID

        Try
            LoadByCategoryID(0, -1)

            dataSet.AcceptChanges()

        Finally

            Cleanup()
        End Try

        ' RcdFound115 was set by the scan before Cleanup ran, so it is still meaningful after the
        ' Finally block.
        If (RcdFound115 = 0) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set that is filled
    ''' and then merged into it. In that case the return value is the row count of the temporary
    ''' set, not the change to the caller's set.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiCategoryDataAdapter.Fill

        iCategorySet = TryCast(dataSet, NordaRex.iCategoryDataSet)

        If Not iCategorySet Is Nothing Then
            Return Fill(iCategorySet)
        End If

        iCategorySet = New NordaRex.iCategoryDataSet()


        Fill(iCategorySet)

        dataSet.Merge(iCategorySet)


        Return iCategorySet.iCategory.Rows.Count

    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows caps the number of rows; a negative maxRows loads
    ''' everything. startRow 0 uses TOP, and any other start uses ROW_NUMBER paging. The return
    ''' value is 0 whatever was loaded, so callers have to count rows themselves.
    ''' </summary>
    Public Overridable Overloads Function FillPage( _
            ByVal dataSet As NordaRex.iCategoryDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer Implements IiCategoryDataAdapter.FillPage

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iCategorySet = dataSet

        Try
            LoadChildiCategory(startRow, maxRows)


            dataSet.AcceptChanges()

        Finally

            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Each call builds and disposes its own DataStore, so the count is read on a fresh connection
    ''' or on the slot transaction.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount() As Integer Implements IiCategoryDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' COUNT(*) runs under NOLOCK, so rows that other transactions have not yet committed can be
    ''' counted. A DBNull result is mapped to 0.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiCategorySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iCategory] WITH (NOLOCK) ", False)
        iCategorySelect1 = cmiCategorySelect1.FetchData()
        If iCategorySelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iCategorySelect1.GetInt32(0)
        End If
        iCategorySelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Creates one Int64 parameter named CategoryID through the SqlClient provider factory on the
    ''' first call and returns the same array afterwards. Its Value starts unset, and callers must
    ''' set it before Fill(dataSet) parses it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim clientFactory As DbProviderFactory
            clientFactory = DbProviderFactories.GetFactory( _
                    "System.Data.SqlClient" _
                   )

            Dim catParam As DbParameter

            catParam = clientFactory.CreateParameter()
            catParam.ParameterName = "CategoryID"
            catParam.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {catParam}
        End If


        Return fillDataParameters

    End Function

    ''' <summary>
    ''' A set that is not an iCategoryDataSet fails in CType with InvalidCastException, and Nothing
    ''' reaches the Else branch and throws ArgumentException. All changed rows are written in table
    ''' order inside one transaction. Any exception rolls back the whole batch and is rethrown, and
    ''' AcceptChanges runs only after a successful commit. The return value is 0.
    ''' </summary>
    Public Overridable Overloads Function Update( _
            ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiCategoryDataAdapter.Update

        Dim typedSet As NordaRex.iCategoryDataSet = CType(dataSet, NordaRex.iCategoryDataSet)
        InitializeMembers()

        iCategorySet = typedSet

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not iCategorySet Is Nothing Then
            Try

                connDefault.BeginTransaction()
                ' Deleted rows still appear in this enumeration. ReadRowiCategory replaces each
                ' one with a clone of its original values so its key can still be read.
                For Each recordiCategory As NordaRex.iCategoryDataSet.iCategoryRow In iCategorySet.iCategory
                    rowiCategory = recordiCategory
                    If (Deklarit.Data.Helpers.IsRowChanged(rowiCategory)) Then
                        ReadRowiCategory()
                        ' The Added check comes first; deleted rows then go to Delete and modified
                        ' rows to UpdateiCategory.
                        If (rowiCategory.RowState = DataRowState.Added) Then
                            InsertiCategory()
                        Else
                            If (_Gxremove) Then
                                Delete()
                            Else
                                UpdateiCategory()
                            End If
                        End If
                    End If
                Next

                ' Commit comes before AcceptChanges. If the commit throws, the Catch block rolls
                ' back and the data set keeps its pending changes for a retry.
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try

        Else
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If


        Return 0

    End Function

    Private Sub LoadRowiCategory()

        AddRowiCategory()

    End Sub

    ''' <summary>
    ''' The order matters. The mode and the original description are captured from the real row
    ''' before a deleted row is swapped for its clone. Reading the default version of a deleted
    ''' DataRow throws, which is why non-added rows read the Original version.
    ''' </summary>
    Private Sub ReadRowiCategory()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiCategory.RowState)

        If Not (rowiCategory.RowState = DataRowState.Added) Then
            m__CategoryDescriptionOriginal = rowiCategory("CategoryDescription", DataRowVersion.Original)
        Else
            m__CategoryDescriptionOriginal = rowiCategory("CategoryDescription")
        End If

        _Gxremove = rowiCategory.RowState = DataRowState.Deleted

        If _Gxremove Then
            ' After this swap, later steps read the key and description of a deleted row through
            ' rowiCategory.
            rowiCategory = CType(DataSetUtil.CloneOriginalDataRow(rowiCategory), iCategoryDataSet.iCategoryRow)
        End If


    End Sub

    ''' <summary>
    ''' Reads the row matching rowiCategory's key under NOLOCK, copies both columns back into it and
    ''' sets RcdFound115 to 1 on a hit or 0 on a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmiCategory As ReadWriteCommand
        Dim iCategory As IDataReader

        cmiCategory = connDefault.GetCommand("SELECT [CategoryID], [CategoryDescription] FROM [iCategory] WITH (NOLOCK) WHERE [CategoryID] = @CategoryID " _
                , False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' its parameter is used as is. The same pattern appears in every command below.
        If cmiCategory.IDbCommand.Parameters.Count = 0 Then
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryID", _
                        DbType.Int64 _
                       ) _
               )
        End If

        cmiCategory.SetParameter(0, rowiCategory.Item("CategoryID"))

        iCategory = cmiCategory.FetchData()

        If cmiCategory.HasMoreRows Then
            RcdFound115 = 1
            rowiCategory.Item("CategoryID") = dsDefault.Db.GetInt64(iCategory, 0)
            rowiCategory.Item("CategoryDescription") = dsDefault.Db.GetString(iCategory, 1)


            sMode115 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode115

        Else
            RcdFound115 = 0
        End If

        iCategory.Close()
    End Sub

    ''' <summary>
    ''' For updates and deletes, rereads the stored row under UPDLOCK. It throws the locked
    ''' exception when the command reports a lock. It throws the changed exception when the row is
    ''' gone or its description differs from m__CategoryDescriptionOriginal. For example, if the row
    ''' was read as "Tools" and another user saved "Hardware", the comparison fails and Update rolls
    ''' back the whole batch.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyiCategory()
        If Not (Gx_mode = StatementType.Insert) Then
            Dim cmiCategory As ReadWriteCommand
            Dim iCategory As IDataReader


            cmiCategory = connDefault.GetCommand("SELECT [CategoryID], [CategoryDescription] FROM [iCategory] WITH (UPDLOCK) WHERE [CategoryID] = @CategoryID " _
                    , False)
            If cmiCategory.IDbCommand.Parameters.Count = 0 Then
                cmiCategory.IDbCommand.Parameters.Add( _
                        dsDefault.GetDbParameter( _
                            "@CategoryID", _
                            DbType.Int64 _
                           ) _
                   )
            End If

            cmiCategory.SetParameter(0, rowiCategory.Item("CategoryID"))

            iCategory = cmiCategory.FetchData()
            If cmiCategory.Locked Then
                iCategory.Close()
                Throw New iCategoryDataLockedException(String. _
                        Format( _
                            CultureInfo.InvariantCulture, _
                            resourceManager.GetString("lock"), _
                            resourceManagerTables.GetString("iCategory") _
                           ) _
                       )
            End If

            ' AndAlso keeps GetString from being called when the reader returned no row.
            If Not (cmiCategory.HasMoreRows AndAlso _
                StringUtil.ObjectStringEquals(m__CategoryDescriptionOriginal, dsDefault.Db.GetString(iCategory, 1))) Then
                iCategory.Close()
                Throw New iCategoryDataChangedException(String. _
                        Format( _
                            CultureInfo.InvariantCulture, _
                            resourceManager.GetString("waschg"), _
                            resourceManagerTables.GetString("iCategory") _
                           ) _
                       )
            End If

            iCategory.Close()
        End If
    End Sub


    ''' <summary>
    ''' Only the description is sent; the database assigns CategoryID. SCOPE_IDENTITY returns that
    ''' key as a decimal, which is converted with CLng and written back into the row, so after
    ''' AcceptChanges the data set holds the generated key. The Updating event fires before the
    ''' INSERT, while the row still has its pre-insert key.
    ''' </summary>
    Private Sub InsertiCategory()
        CheckOptimisticConcurrencyiCategory()
        AfterConfirmiCategory()

        Dim cmiCategory As ReadWriteCommand

        cmiCategory = connDefault.GetCommand("INSERT INTO [iCategory] ([CategoryDescription]) VALUES (@CategoryDescription); SELECT SCOPE_IDENTITY()" _
                , False)
        If cmiCategory.IDbCommand.Parameters.Count = 0 Then
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryDescription", _
                        DbType.String, _
                        100 _
                       ) _
               )
        End If

        cmiCategory.ErrorMask = cmiCategory.ErrorMask Or ErrorMask.SqlAllErrors

        cmiCategory.SetParameter(0, rowiCategory.Item("CategoryDescription"))

        Dim iCategory As IDataReader
        iCategory = cmiCategory.FetchData()

        rowiCategory.CategoryID = CLng(iCategory.GetDecimal(0))

        iCategory.Close()

        OniCategoryUpdated(New iCategoryEventArgs(Me.rowiCategory, StatementType.Insert))


        EndLeveliCategory()
    End Sub

    ''' <summary>
    ''' The concurrency check and this UPDATE run in the same transaction. Because UPDLOCK is held
    ''' until that transaction ends, no other writer can change the row between the check and the
    ''' write.
    ''' </summary>
    Private Sub UpdateiCategory()
        CheckOptimisticConcurrencyiCategory()
        AfterConfirmiCategory()

        Dim cmiCategory As ReadWriteCommand

        cmiCategory = connDefault.GetCommand("UPDATE [iCategory] SET [CategoryDescription]=@CategoryDescription  WHERE [CategoryID] = @CategoryID" _
                , False)
        If cmiCategory.IDbCommand.Parameters.Count = 0 Then
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryDescription", _
                        DbType.String, _
                        100 _
                       ) _
               )
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryID", _
                        DbType.Int64 _
                       ) _
               )
        End If

        cmiCategory.SetParameter(0, rowiCategory.Item("CategoryDescription"))
        cmiCategory.SetParameter(1, rowiCategory.Item("CategoryID"))


        cmiCategory.ExecuteStmt()


        OniCategoryUpdated(New iCategoryEventArgs(Me.rowiCategory, StatementType.Update))

        EndLeveliCategory()

    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete before the check, so both the concurrency check and the Updating
    ''' event see a delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyiCategory()
        AfterConfirmiCategory()

        Dim cmiCategory As ReadWriteCommand

        cmiCategory = connDefault.GetCommand("DELETE FROM [iCategory]  WHERE [CategoryID] = @CategoryID" _
                , False)
        If cmiCategory.IDbCommand.Parameters.Count = 0 Then
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryID", _
                        DbType.Int64 _
                       ) _
               )
        End If

        cmiCategory.ErrorMask = cmiCategory.ErrorMask Or ErrorMask.FORK7Errors

        cmiCategory.SetParameter(0, rowiCategory.Item("CategoryID"))


        cmiCategory.ExecuteStmt()


        ' When the delete reports a foreign key error, CheckDeleteErrorsiCategory looks for an
        ' iItem row that references this category and throws iItemInvalidDeleteException if it
        ' finds one.
        If cmiCategory.ForeignKeyError Then
            CheckDeleteErrorsiCategory()

        End If


        OniCategoryUpdated(New iCategoryEventArgs(Me.rowiCategory, StatementType.Delete))

        ' Acts on the row object now in rowiCategory, which for a deleted data-set row is the
        ' clone made in ReadRowiCategory.
        rowiCategory.Delete()


        sMode115 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLeveliCategory()
        Gx_mode = sMode115
    End Sub


    ''' <summary>
    ''' TOP 1 is enough here, because a single referencing iItem row decides that the delete is
    ''' blocked. The message is formatted with the current culture.
    ''' </summary>
    Private Sub CheckDeleteErrorsiCategory()
        Dim cmiCategory As ReadWriteCommand
        Dim iCategory As IDataReader


        cmiCategory = connDefault.GetCommand( _
                "SELECT TOP 1 [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [CategoryID] = @CategoryID " _
                , _
                False _
               )
        If cmiCategory.IDbCommand.Parameters.Count = 0 Then
            cmiCategory.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryID", _
                        DbType.Int64 _
                       ) _
               )
        End If

        cmiCategory.SetParameter(0, rowiCategory.Item("CategoryID"))

        iCategory = cmiCategory.FetchData()

        If cmiCategory.HasMoreRows Then
            iCategory.Close()
            Throw New iItemInvalidDeleteException(String. _
                    Format( _
                           resourceManager.GetString("del"), _
                           "iItem" _
                          ) _
                   )
        End If

        iCategory.Close()
    End Sub


    ''' <summary>
    ''' Called after each insert, update or delete to reset the modification flag.
    ''' </summary>
    Private Sub EndLeveliCategory()

        IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds one of three SELECT shapes filtered by key. For example, startRow 0 with maxRows 5
    ''' gives SELECT TOP 5; startRow 20 with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30; a
    ''' negative maxRows gives an unbounded SELECT. Only the key is passed as a parameter, and the
    ''' paging bounds are integers written into the text.
    ''' </summary>
    Private Sub ScanByCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[CategoryID] = @CategoryID"

        If Not (maxRows < 0) Then

            If startRow = 0 Then

                scmdbuf = "SELECT TOP " _
                        + maxRows.ToString() _
                        + "  " _
                        + m_SelectString115 _
                        + "  FROM [iCategory] TM1 WITH (NOLOCK)" _
                        + m_WhereString _
                        + " ORDER BY TM1.[CategoryID]"
            Else

                scmdbuf = " SELECT * FROM ( SELECT  " _
                        + m_SelectString115 _
                        + ", ROW_NUMBER() OVER " _
                        + " ( " _
                        + " ORDER BY TM1.[CategoryID] ) AS DK_PAGENUM " _
                        + "  FROM [iCategory] TM1 WITH (NOLOCK) " _
                        + m_WhereString _
                        + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                        + (startRow + 1).ToString() _
                        + " AND " _
                        + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " _
                        + m_SelectString115 _
                        + " FROM [iCategory] TM1 WITH (NOLOCK)" _
                        + m_WhereString _
                        + " ORDER BY TM1.[CategoryID] "

        End If

        cmiCategorySelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmiCategorySelect4.IDbCommand.Parameters.Count = 0 Then
            cmiCategorySelect4.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter( _
                        "@CategoryID", _
                        DbType.Int64 _
                       ) _
               )
        End If

        cmiCategorySelect4.SetParameter(0, rowiCategory.Item("CategoryID"))

        iCategorySelect4 = cmiCategorySelect4.FetchData()

        ' RcdFound115 is reset before the first ScanLoadiCategory, which checks HasMoreRows
        ' without calling Read. That check relies on FetchData having already positioned the
        ' reader on the first record.
        RcdFound115 = 0


        ScanLoadiCategory()
        LoadDataiCategory(maxRows)

    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByCategoryID, but with an empty WHERE clause and no
    ''' parameter, so it reads the whole table in CategoryID order.
    ''' </summary>
    Private Sub ScanStartiCategory(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        If Not (maxRows < 0) Then
            If startRow = 0 Then

                scmdbuf = "SELECT TOP " _
                        + maxRows.ToString() _
                        + "  " _
                        + m_SelectString115 _
                        + "  FROM [iCategory] TM1 WITH (NOLOCK)" _
                        + m_WhereString _
                        + " ORDER BY TM1.[CategoryID]"
            Else

                scmdbuf = " SELECT * FROM ( SELECT  " _
                        + m_SelectString115 _
                        + ", ROW_NUMBER() OVER " _
                        + " ( " _
                        + " ORDER BY TM1.[CategoryID] ) AS DK_PAGENUM " _
                        + "  FROM [iCategory] TM1 WITH (NOLOCK) " _
                        + m_WhereString _
                        + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                        + (startRow + 1).ToString() _
                        + " AND " _
                        + (startRow + maxRows).ToString()

            End If
        Else
            scmdbuf = "SELECT " _
                        + m_SelectString115 _
                        + " FROM [iCategory] TM1 WITH (NOLOCK)" _
                        + m_WhereString _
                        + " ORDER BY TM1.[CategoryID] "

        End If

        cmiCategorySelect4 = connDefault.GetCommand(scmdbuf, False)

        iCategorySelect4 = cmiCategorySelect4.FetchData()

        RcdFound115 = 0


        ScanLoadiCategory()
        LoadDataiCategory(maxRows)

    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, then reloads rowiCategory. At the
    ''' end of the data, RcdFound115 stays 0, which stops the loop in LoadDataiCategory.
    ''' </summary>
    Private Sub ScanNextiCategory()
        cmiCategorySelect4.HasMoreRows = iCategorySelect4.Read()

        RcdFound115 = 0

        ScanLoadiCategory()
    End Sub

    ''' <summary>
    ''' Copies the reader's current record into rowiCategory, which is the detached row created just
    ''' before, and sets RcdFound115 to 1.
    ''' </summary>
    Private Sub ScanLoadiCategory()
        Gx_mode = StatementType.Select

        If cmiCategorySelect4.HasMoreRows Then
            RcdFound115 = 1
            rowiCategory.Item("CategoryID") = dsDefault.Db.GetInt64(iCategorySelect4, 0)
            rowiCategory.Item("CategoryDescription") = dsDefault.Db.GetString(iCategorySelect4, 1)
        End If

    End Sub

    Private Sub ScanEndiCategory()
        iCategorySelect4.Close()
    End Sub

    Private Sub AfterConfirmiCategory()
        OniCategoryUpdating(New iCategoryEventArgs(Me.rowiCategory, Me.Gx_mode))
    End Sub

    Private Sub CreateNewRowiCategory()
        rowiCategory = iCategorySet.iCategory.NewiCategoryRow

    End Sub

    ''' <summary>
    ''' Starts with a fresh detached row for the scan to fill. BeginLoadData suspends notifications,
    ''' index upkeep and constraints while rows are added, and EnforceConstraints is restored
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildiCategory(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowiCategory()

        Dim enforceConstraints As Boolean

        enforceConstraints = iCategorySet.EnforceConstraints
        iCategorySet.iCategory.BeginLoadData()

        ScanStartiCategory(startRow, maxRows)

        iCategorySet.iCategory.EndLoadData()
        iCategorySet.EnforceConstraints = enforceConstraints

    End Sub

    ''' <summary>
    ''' Each pass adds the filled row to the table, creates a new detached row and reads the next
    ''' record. The loop stops when the reader runs out or rows reaches maxRows. With -1, rows never
    ''' equals maxRows, so the whole result is read. For example, maxRows 2 over 5 records adds 2
    ''' rows, and the last new row is never added.
    ''' </summary>
    Private Sub LoadDataiCategory(ByVal maxRows As Integer)
        Dim rows As Integer = 0

        If Not (RcdFound115 = 0) Then

            ScanLoadiCategory()

            While RcdFound115 <> 0 AndAlso rows <> maxRows

                rows += 1

                LoadRowiCategory()
                CreateNewRowiCategory()
                ScanNextiCategory()
            End While
        End If

        If rows > 0 Then
            RcdFound115 = 1
        End If

        ScanEndiCategory()

        ' Points rowiCategory at the last row actually in the table, rather than at the leftover
        ' detached row.
        If iCategorySet.iCategory.Count > 0 Then
            rowiCategory = iCategorySet.iCategory(iCategorySet.iCategory.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Expects rowiCategory to already hold the key to look for, as set by FillByCategoryID.
    ''' Otherwise it brackets the scan with the same load-data handling as LoadChildiCategory.
    ''' </summary>
    Private Sub LoadByCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean

        enforceConstraints = iCategorySet.EnforceConstraints
        iCategorySet.iCategory.BeginLoadData()

        ScanByCategoryID(startRow, maxRows)

        iCategorySet.iCategory.EndLoadData()
        iCategorySet.EnforceConstraints = enforceConstraints

        If iCategorySet.iCategory.Count > 0 Then
            rowiCategory = iCategorySet.iCategory(iCategorySet.iCategory.Count - 1)
        End If

    End Sub

    Private Sub AddRowiCategory()

        iCategorySet.iCategory.AddiCategoryRow(rowiCategory)

    End Sub

    ''' <summary>
    ''' Raised after each insert, update or delete, with the row and the statement kind.
    ''' </summary>
    Public Event iCategoryUpdated As iCategoryUpdateEventHandler

    Private Sub OniCategoryUpdated(ByVal e As iCategoryEventArgs)
        If Not Me.iCategoryUpdatedEvent Is Nothing Then
            RaiseEvent iCategoryUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each insert, update or delete, from AfterConfirmiCategory, inside the Update
    ''' transaction.
    ''' </summary>
    Public Event iCategoryUpdating As iCategoryUpdateEventHandler

    Private Sub OniCategoryUpdating(ByVal e As iCategoryEventArgs)
        If Not Me.iCategoryUpdatingEvent Is Nothing Then
            RaiseEvent iCategoryUpdating(Me, e)
        End If
    End Sub


    Public Delegate Sub iCategoryUpdateEventHandler(ByVal sender As Object, ByVal e As iCategoryEventArgs)

    ''' <summary>
    ''' Every public operation calls this in its Finally block or error path, so the DataStore and
    ''' the connection taken from it are not reused by a later call.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-operation state, loads the message resources and picks up the ambient
    ''' transaction when none was set explicitly.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        RcdFound115 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False

        m__CategoryDescriptionOriginal = New Object

        IsModified = 0

        m_WhereString = ""

        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            ' With no transaction assigned, the one stored in the thread's named data slot is
            ' used, so the adapter joins a transaction started earlier on the same thread.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If


    End Sub

    ''' <summary>
    ''' Carries the affected row and the statement kind to iCategoryUpdating and iCategoryUpdated
    ''' handlers.
    ''' </summary>
    Public Class iCategoryEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iCategoryDataSet.iCategoryRow

        Public Sub New(ByVal row As iCategoryDataSet.iCategoryRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iCategoryDataSet.iCategoryRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iCategoryDataSet.iCategoryRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, categoryID) when no row has the requested key.
    ''' </summary>
    <Serializable()> _
        Public Class iCategoryNotFoundException
        Inherits DataNotFoundException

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
    ''' Thrown by the concurrency check when the stored row is reported locked.
    ''' </summary>
    <Serializable()> _
        Public Class iCategoryDataLockedException
        Inherits DataLockedException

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
    ''' Thrown by the concurrency check when the stored row is missing or its description no longer
    ''' matches the value originally read.
    ''' </summary>
    <Serializable()> _
        Public Class iCategoryDataChangedException
        Inherits DataChangedException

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
    ''' Thrown when a category cannot be deleted because an iItem row still references it.
    ''' </summary>
    <Serializable()> _
        Public Class iItemInvalidDeleteException
        Inherits InvalidDeleteException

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

End Class
