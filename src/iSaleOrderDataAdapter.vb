' Moves sale-order records between the SQL Server table iSaleOrder and a typed iSaleOrderDataSet
' through DeKlarit's DataStore, ReadWriteConnection and ReadWriteCommand. Each public entry point
' calls InitializeMembers to build a fresh DataStore, takes a connection bound to the current
' transaction, points the shared fields iSaleOrderSet and rowiSaleOrder at the caller's data, and
' ends with Cleanup, which disposes that store. Reads go through a Scan method that builds SQL
' into scmdbuf and opens the shared cmiSaleOrderSelect5 reader, then LoadDataIsaleorder copies
' each record into a new row and appends it. Update walks the changed rows inside one database
' transaction, checks each against the stored values, and raises the updating and updated events
' around each write. Call state lives in instance fields that every call overwrites.
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class iSaleOrderDataAdapter
    Implements IDataAdapter, IiSaleOrderDataAdapter
    ''' <summary>
    ''' The typed set that the current call reads into or writes from; every public entry point
    ''' replaces it with the caller's set.
    ''' </summary>
    Private iSaleOrderSet As iSaleOrderDataSet

    ''' <summary>
    ''' The transaction that connections join. Initialize copies it from the DeKlarit thread slot
    ''' whenever none was set explicitly.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so Initialize knows it may reload it from the slot on the next call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' The row being worked on. It is a detached row that carries the search key into a scan, the
    ''' row that ScanLoadIsaleorder fills, or the changed row that Update is saving.
    ''' </summary>
    Private rowiSaleOrder As iSaleOrderDataSet.iSaleOrderRow


    ''' <summary>
    ''' Stays Nothing until GetFillParameters creates it. Once it is set, Fill(iSaleOrderDataSet)
    ''' loads the single order whose key is in its first parameter instead of the whole table.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' The column list shared by all three scan queries. Its order fixes the reader ordinals 0 to 7
    ''' that ScanLoadIsaleorder reads, so a column must be added or moved in both places together.
    ''' </summary>
    Private ReadOnly m_SelectString81 As String = "TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive], TM1.[iCustomerCompanyID] AS iCustomerCompanyID"

    ''' <summary>
    ''' Resets per-call state, and builds the DataStore after Initialize because the store is
    ''' created with the transaction slot name and the configured connection string.
    ''' </summary>
    Private Sub InitializeMembers()

        ' This placeholder set is replaced by the caller's set right after this call in every
        ' entry point that uses it.
        iSaleOrderSet = New iSaleOrderDataSet()

        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub


#Region "IDataAdapter Members"
    ''' <summary>
    ''' Assigning a transaction here marks it as explicit, so Initialize will keep it instead of
    ''' replacing it from the thread slot.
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
    ''' The setter discards its value; the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every call, so mappings added to the result are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingsValue As New DataTableMappingCollection()

            Return tableMappingsValue
        End Get
    End Property


    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType; it copies the set's existing
    ''' tables into an array. For a set with no tables the array bound is -1, which gives an empty
    ''' array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function


#End Region

#Region "Fill overloads"
    ''' <summary>
    ''' Takes the key from the record's SaleOrderID column. A DBNull there makes the cast to Int64
    ''' throw before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iSaleOrderDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("SaleOrderID"), Int64))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iSaleOrderDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("SaleOrderID"), Int64))
    End Function

    ''' <summary>
    ''' Returns how many rows were added, for example 1 when the set held 3 rows before and 4 after.
    ''' If the key matched nothing it throws iSaleOrderNotFoundException rather than returning 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iSaleOrderDataSet, ByVal saleOrderID As Int64) As Integer Implements IiSaleOrderDataAdapter.Fill
        ' try to load data
        Dim rowsBefore As Integer = dataSet.iSaleOrder.Rows.Count
        If FillBySaleOrderID(dataSet, saleOrderID) Then
        Else
            ' throw exception
            Throw New iSaleOrderNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iSaleOrder")))
        End If
        Return dataSet.iSaleOrder.Rows.Count - rowsBefore
    End Function


    ''' <summary>
    ''' Loads every order when no fill parameters exist; otherwise delegates to the key lookup with
    ''' the value of the SaleOrderID parameter. That value must be set: ToString on Nothing throws,
    ''' and any text that is not an integer makes Int64.Parse throw.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iSaleOrderDataSet) As Integer Implements IiSaleOrderDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iSaleOrder.Rows.Count
        If fillDataParameters Is Nothing Then
            Try
                ' Rebuilds the DataStore for this call; the Finally block disposes it through
                ' Cleanup.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iSaleOrderSet = dataSet
                ' A start of 0 and a limit of -1 mean no paging, so the whole table is scanned.
                Me.LoadChildIsaleorder(0, -1)
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try

        Else
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))

        End If
        Return dataSet.iSaleOrder.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Puts the key into a detached row because ScanBySaleOrderID reads its parameter from
    ''' rowiSaleOrder. The Boolean result comes from RcdFound81, which LoadDataIsaleorder sets to 1
    ''' once at least one row was loaded.
    ''' </summary>
    Public Overridable Function FillBySaleOrderID(ByVal dataSet As iSaleOrderDataSet, ByVal saleOrderID As Int64) As Boolean Implements IiSaleOrderDataAdapter.FillBySaleOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iSaleOrderSet = dataSet
        Me.rowiSaleOrder = Me.iSaleOrderSet.iSaleOrder.NewiSaleOrderRow
        rowiSaleOrder.SaleOrderID = saleOrderID
        Try

            Me.LoadBySaleOrderID(0, -1)
            dataSet.AcceptChanges()

        Finally
            Me.Cleanup()
        End Try
        If (RcdFound81 = 0) Then
            Return False
        Else
            Return True

        End If
    End Function


    ''' <summary>
    ''' Loads every order of one customer company. It returns 0 whatever the number of rows loaded,
    ''' so callers must count the rows in the set themselves.
    ''' </summary>
    Public Overridable Function FillByiCustomerCompanyID(ByVal dataSet As iSaleOrderDataSet, ByVal iCustomerCompanyID As Int64) As Integer Implements IiSaleOrderDataAdapter.FillByiCustomerCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iSaleOrderSet = dataSet
        Me.rowiSaleOrder = Me.iSaleOrderSet.iSaleOrder.NewiSaleOrderRow
        rowiSaleOrder.iCustomerCompanyID = iCustomerCompanyID
        Try

            Me.LoadByiCustomerCompanyID(0, -1)
            dataSet.AcceptChanges()

        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Loads one page of a company's orders, ordered by SaleOrderID. For example, startRow 20 and
    ''' maxRows 10 fetch rows 21 to 30; like FillByiCustomerCompanyID it returns 0.
    ''' </summary>
    Public Overridable Function FillPageByiCustomerCompanyID(ByVal dataSet As iSaleOrderDataSet, ByVal iCustomerCompanyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSaleOrderDataAdapter.FillPageByiCustomerCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iSaleOrderSet = dataSet
        Me.rowiSaleOrder = Me.iSaleOrderSet.iSaleOrder.NewiSaleOrderRow
        rowiSaleOrder.iCustomerCompanyID = iCustomerCompanyID
        Try

            Me.LoadByiCustomerCompanyID(startRow, maxRows)
            dataSet.AcceptChanges()

        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts a company's orders; the DataStore built for the count is disposed in the Finally
    ''' block even when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByiCustomerCompanyID(ByVal iCustomerCompanyID As Int64) As Integer Implements IiSaleOrderDataAdapter.GetRecordCountByiCustomerCompanyID
        Dim count As Integer
        Try

            InitializeMembers()
            count = GetInternalRecordCountByiCustomerCompanyID(iCustomerCompanyID)
        Finally
            Me.Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByiCustomerCompanyID(ByVal iCustomerCompanyID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The count runs WITH (NOLOCK), so it can include rows written by transactions that have
        ' not yet committed.
        cmiSaleOrderSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iSaleOrder] WITH (NOLOCK) WHERE [iCustomerCompanyID] = @iCustomerCompanyID ", False)


        ' The parameter is added only when the command has none, so a command that GetCommand
        ' hands back already set up is not given a second parameter.
        If cmiSaleOrderSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))

        End If

        cmiSaleOrderSelect1.SetParameter(0, iCustomerCompanyID)

        iSaleOrderSelect1 = cmiSaleOrderSelect1.FetchData()

        ' Turns a NULL result into 0 instead of reading it as an integer.
        If iSaleOrderSelect1.IsDBNull(0) Then
            recordCount = 0

        Else

            recordCount = iSaleOrderSelect1.GetInt32(0)

        End If

        iSaleOrderSelect1.Close()

        Return recordCount
    End Function



    ''' <summary>
    ''' A typed set is filled in place. Any other DataSet receives the rows through Merge from a
    ''' temporary typed set, and the result is that temporary set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiSaleOrderDataAdapter.Fill

        ' TryCast gives Nothing for a DataSet that is not an iSaleOrderDataSet, so only a typed set
        ' is filled directly.
        iSaleOrderSet = TryCast(dataSet, iSaleOrderDataSet)
        If Not (iSaleOrderSet Is Nothing) Then
            Return Fill(iSaleOrderSet)
        Else
            iSaleOrderSet = New iSaleOrderDataSet
            Me.Fill(iSaleOrderSet)
            dataSet.Merge(iSaleOrderSet)
            Return iSaleOrderSet.iSaleOrder.Rows.Count
        End If


    End Function

    ''' <summary>
    ''' Loads one page of the whole table in SaleOrderID order. It returns 0, not the number of rows
    ''' loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iSaleOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSaleOrderDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iSaleOrderSet = dataSet
        Try
            Me.LoadChildIsaleorder(startRow, maxRows)
            dataSet.AcceptChanges()


        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts all rows of iSaleOrder with the same NOLOCK read as the company count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiSaleOrderDataAdapter.GetRecordCount
        Dim count As Integer
        Try

            InitializeMembers()
            count = GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iSaleOrder] WITH (NOLOCK) ", False)

        iSaleOrderSelect2 = cmiSaleOrderSelect2.FetchData()

        If iSaleOrderSelect2.IsDBNull(0) Then
            recordCount = 0

        Else

            recordCount = iSaleOrderSelect2.GetInt32(0)

        End If

        iSaleOrderSelect2.Close()

        Return recordCount
    End Function
#End Region

#Region "Fill parameters"
    ''' <summary>
    ''' Creates the single SaleOrderID parameter once and then hands back the same array. Creating
    ''' it switches Fill(iSaleOrderDataSet) to a key lookup that uses the parameter's value.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' Builds the parameter through the SqlClient provider factory so its type matches the
            ' provider that the DataStore uses.
            Dim objProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim oParam0 As DbParameter = objProviderFactory.CreateParameter
            oParam0.ParameterName = "SaleOrderID"
            oParam0.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {oParam0}

        End If
        Return fillDataParameters
    End Function

#End Region

#Region "Update"
    ''' <summary>
    ''' Saves every changed row in one database transaction: all writes are committed together, or
    ''' all are rolled back when any row throws. The CType fails with an invalid-cast error for a
    ''' DataSet that is not an iSaleOrderDataSet; a Nothing argument reaches the ArgumentException
    ''' branch instead.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiSaleOrderDataAdapter.Update
        Dim typedSet As iSaleOrderDataSet = CType(dataSet, iSaleOrderDataSet)
        InitializeMembers()
        iSaleOrderSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim row As iSaleOrderDataSet.iSaleOrderRow
        If Not (iSaleOrderSet Is Nothing) Then

            Try
                ' Opened on the connection that was taken above, so every insert, update and
                ' delete in the loop shares it.
                connDefault.BeginTransaction()


                For Each row In iSaleOrderSet.iSaleOrder
                    rowiSaleOrder = row

                    ' Skips unchanged rows, so only added, modified and deleted rows reach the
                    ' database.
                    If Helpers.IsRowChanged(rowiSaleOrder) Then

                        ' Must run before the branch: it sets Gx_mode and _Gxremove and records
                        ' the original values that the concurrency check compares.
                        Me.ReadRowIsaleorder()
                        If rowiSaleOrder.RowState = DataRowState.Added Then
                            ' If the record is added do insert
                            Me.InsertIsaleorder()
                        ElseIf _Gxremove Then
                            ' If the record is deleted do delete
                            Me.Delete()
                        Else
                            Me.UpdateIsaleorder()
                        End If

                    End If

                Next


                ' AcceptChanges runs only after a successful commit, so when a save fails the row
                ' states stay pending and the save can be retried.
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception
                ' Undoes any writes already made for earlier rows before the exception goes on to
                ' the caller.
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

#End Region

#Region "Read Data"
    ''' <summary>
    ''' Appends the filled rowiSaleOrder to the table; LoadDataIsaleorder then creates a fresh row
    ''' for the next record.
    ''' </summary>
    Private Sub LoadRowIsaleorder()

        Me.AddRowIsaleorder()


    End Sub

    ''' <summary>
    ''' Prepares the current changed row for writing: it sets the statement mode from the row state,
    ''' normalizes the date, and captures the values that the database is expected to still hold.
    ''' </summary>
    Private Sub ReadRowIsaleorder()

        Gx_mode = Utils.Mode.FromRowState(rowiSaleOrder.RowState)

        If rowiSaleOrder.RowState <> DataRowState.Deleted Then

            ' The date is passed through DateTimeUtil.ResetTimeObject before saving; deleted rows
            ' are skipped because their current values cannot be read.
            rowiSaleOrder("SaleOrderDate") = DateTimeUtil.ResetTimeObject(rowiSaleOrder("SaleOrderDate"))

        End If

        ' Added rows have no original version to read, so their current values stand in as the
        ' originals.
        If rowiSaleOrder.RowState <> DataRowState.Added Then

            m__SaleOrderNoOriginal = rowiSaleOrder("SaleOrderNo", DataRowVersion.Original)
            m__SaleOrderDateOriginal = rowiSaleOrder("SaleOrderDate", DataRowVersion.Original)
            m__SaleOrderDeliveryNoteOriginal = rowiSaleOrder("SaleOrderDeliveryNote", DataRowVersion.Original)
            m__SaleOrderGeneralNoteOriginal = rowiSaleOrder("SaleOrderGeneralNote", DataRowVersion.Original)
            m__SaleOrderIsClosedOriginal = rowiSaleOrder("SaleOrderIsClosed", DataRowVersion.Original)
            m__SaleOrderIsInactiveOriginal = rowiSaleOrder("SaleOrderIsInactive", DataRowVersion.Original)
            m__iCustomerCompanyIDOriginal = rowiSaleOrder("iCustomerCompanyID", DataRowVersion.Original)
        Else

            m__SaleOrderNoOriginal = rowiSaleOrder("SaleOrderNo")
            m__SaleOrderDateOriginal = rowiSaleOrder("SaleOrderDate")
            m__SaleOrderDeliveryNoteOriginal = rowiSaleOrder("SaleOrderDeliveryNote")
            m__SaleOrderGeneralNoteOriginal = rowiSaleOrder("SaleOrderGeneralNote")
            m__SaleOrderIsClosedOriginal = rowiSaleOrder("SaleOrderIsClosed")
            m__SaleOrderIsInactiveOriginal = rowiSaleOrder("SaleOrderIsInactive")
            m__iCustomerCompanyIDOriginal = rowiSaleOrder("iCustomerCompanyID")
        End If


        _Gxremove = (rowiSaleOrder.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A deleted row's values can only be read through its original version, so the row is
            ' swapped for a clone of those values. Delete then works on the clone, and the table
            ' row is left for the final AcceptChanges.
            rowiSaleOrder = CType(DataSetUtil.CloneOriginalDataRow(rowiSaleOrder), iSaleOrderDataSet.iSaleOrderRow)
        End If


    End Sub

    ''' <summary>
    ''' Runs after a write reports a foreign-key error and always ends by throwing. If no xCompanies
    ''' row matches iCustomerCompanyID it throws xCompaniesForeignKeyNotFoundException; if the
    ''' company does exist it throws the general ForeignKeyNotFoundException.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIsaleorder()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [CompanyID] AS iCustomerCompanyID FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @iCustomerCompanyID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowiSaleOrder("iCustomerCompanyID"))

        Dim reader As IDataReader = cmd.FetchData()

        If (Not cmd.HasMoreRows) Then
            reader.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
        End If

        reader.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub
#End Region

#Region "Methods to Manipulate Data "

    ''' <summary>
    ''' Reloads rowiSaleOrder from the table by its SaleOrderID and sets RcdFound81 to 1 when a row
    ''' was found and to 0 when none was.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [SaleOrderID], [SaleOrderNo], [SaleOrderDate], [SaleOrderDeliveryNote], [SaleOrderGeneralNote], [SaleOrderIsClosed], [SaleOrderIsInactive], [iCustomerCompanyID] AS iCustomerCompanyID FROM [iSaleOrder] WITH (NOLOCK) WHERE [SaleOrderID] = @SaleOrderID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then


            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowiSaleOrder("SaleOrderID"))

        Dim reader As IDataReader = cmd.FetchData()

        If cmd.HasMoreRows Then
            RcdFound81 = 1


            rowiSaleOrder("SaleOrderID") = dsDefault.Db.GetInt64(reader, 0)
            rowiSaleOrder("SaleOrderNo") = dsDefault.Db.GetString(reader, 1)
            rowiSaleOrder("SaleOrderDate") = dsDefault.Db.GetDateTime(reader, 2)
            rowiSaleOrder("SaleOrderDeliveryNote") = dsDefault.Db.GetString(reader, 3)
            rowiSaleOrder("SaleOrderGeneralNote") = dsDefault.Db.GetString(reader, 4)
            rowiSaleOrder("SaleOrderIsClosed") = dsDefault.Db.GetBoolean(reader, 5)
            rowiSaleOrder("SaleOrderIsInactive") = dsDefault.Db.GetBoolean(reader, 6)
            rowiSaleOrder("iCustomerCompanyID") = dsDefault.Db.GetInt64(reader, 7)


            ' Gx_mode is saved and restored around the Select mode, so the caller's mode is
            ' unchanged afterwards.
            sMode81 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode81

        Else
            RcdFound81 = 0

        End If
        reader.Close()

    End Sub


    ''' <summary>
    ''' For updates and deletes, rereads the row under UPDLOCK and compares every column with the
    ''' originals captured by ReadRowIsaleorder. Inserts skip the check because there is no stored
    ''' row yet.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIsaleorder()
        If Not (Gx_mode = StatementType.Insert) Then
            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [SaleOrderID], [SaleOrderNo], [SaleOrderDate], [SaleOrderDeliveryNote], [SaleOrderGeneralNote], [SaleOrderIsClosed], [SaleOrderIsInactive], [iCustomerCompanyID] AS iCustomerCompanyID FROM [iSaleOrder] WITH (UPDLOCK) WHERE [SaleOrderID] = @SaleOrderID ", False)
            If (cmd.IDbCommand.Parameters.Count = 0) Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))

            End If

            cmd.SetParameter(0, rowiSaleOrder("SaleOrderID"))

            Dim reader As IDataReader = cmd.FetchData()


            ' A row that another transaction holds locked raises the locked exception instead of
            ' being compared.
            If cmd.Locked Then
                reader.Close()
                Throw New iSaleOrderDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iSaleOrder")))
            Else
                _Condition = False
                ' A missing row sets _Condition because HasMoreRows is false. The OrElse on the
                ' next test then short-circuits, so the reader is never read past its end, and a
                ' deleted row is reported as changed data.
                If (Not cmd.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(m__SaleOrderNoOriginal, dsDefault.Db.GetString(reader, 1)) AndAlso (DateTimeUtil.ObjectDateEquals(m__SaleOrderDateOriginal, dsDefault.Db.GetDateTime(reader, 2))) AndAlso (StringUtil.ObjectStringEquals(m__SaleOrderDeliveryNoteOriginal, dsDefault.Db.GetString(reader, 3))) AndAlso (StringUtil.ObjectStringEquals(m__SaleOrderGeneralNoteOriginal, dsDefault.Db.GetString(reader, 4))) AndAlso (m__SaleOrderIsClosedOriginal.Equals(dsDefault.Db.GetBoolean(reader, 5)))) Then
                    _Condition = True
                End If

                ' The remaining two columns are compared here; any difference in any of the seven
                ' columns throws iSaleOrderDataChangedException. For example, an original
                ' SaleOrderIsClosed of False against True in the table throws.
                If _Condition OrElse Not ((m__SaleOrderIsInactiveOriginal.Equals(dsDefault.Db.GetBoolean(reader, 6))) AndAlso (m__iCustomerCompanyIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 7)))) Then
                    reader.Close()
                    Throw New iSaleOrderDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iSaleOrder")))
                End If

                reader.Close()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts the row and writes the identity that the database generated back into SaleOrderID.
    ''' The updating event fires before the insert and the updated event after it.
    ''' </summary>
    Private Sub InsertIsaleorder()

        ' Gx_mode is Insert for added rows here, so this check returns without querying.
        CheckOptimisticConcurrencyIsaleorder()

        AfterConfirmIsaleorder()


        ' The appended SELECT SCOPE_IDENTITY() returns the new key in the same batch, so the
        ' reader below carries the identity of this insert.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iSaleOrder] ([SaleOrderNo], [SaleOrderDate], [SaleOrderDeliveryNote], [SaleOrderGeneralNote], [SaleOrderIsClosed], [SaleOrderIsInactive], [iCustomerCompanyID]) VALUES (@SaleOrderNo, @SaleOrderDate, @SaleOrderDeliveryNote, @SaleOrderGeneralNote, @SaleOrderIsClosed, @SaleOrderIsInactive, @iCustomerCompanyID); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then

            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderNo", DbType.String, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderDeliveryNote", DbType.String, 500))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderGeneralNote", DbType.String, 500))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderIsClosed", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderIsInactive", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))

        End If


        ' These bits are set before the statement runs; the checks on ForeignKeyError and DupKey
        ' below then read the results as flags.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Foreignkey
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Duplicate
        cmd.SetParameter(0, rowiSaleOrder("SaleOrderNo"))
        cmd.SetParameterDateObject(1, rowiSaleOrder("SaleOrderDate"))
        cmd.SetParameter(2, rowiSaleOrder("SaleOrderDeliveryNote"))
        cmd.SetParameter(3, rowiSaleOrder("SaleOrderGeneralNote"))
        cmd.SetParameter(4, rowiSaleOrder("SaleOrderIsClosed"))
        cmd.SetParameter(5, rowiSaleOrder("SaleOrderIsInactive"))
        cmd.SetParameter(6, rowiSaleOrder("iCustomerCompanyID"))

        Dim reader As IDataReader = cmd.FetchData()

        If Not (cmd.ForeignKeyError OrElse cmd.DupKey) Then
            ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion to
            ' Int64. The value is read only when the insert succeeded.
            rowiSaleOrder.SaleOrderID = Convert.ToInt64(reader.GetDecimal(0))
        End If
        reader.Close()

        ' A duplicate key becomes a ConstraintException, which Update's Catch block answers by
        ' rolling back the whole save.
        If cmd.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iSaleOrder")))
        End If
        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsIsaleorder()
        End If
        OniSaleOrderUpdated(New iSaleOrderEventArgs(rowiSaleOrder, StatementType.Insert))
        EndLevelIsaleorder()
    End Sub

    ''' <summary>
    ''' Checks concurrency, raises the updating event, rewrites every column of the row matched by
    ''' SaleOrderID, and then raises the updated event.
    ''' </summary>
    Private Sub UpdateIsaleorder()
        Dim cmd As ReadWriteCommand
        CheckOptimisticConcurrencyIsaleorder()

        AfterConfirmIsaleorder()


        cmd = connDefault.GetCommand("UPDATE [iSaleOrder] SET [SaleOrderNo]=@SaleOrderNo, [SaleOrderDate]=@SaleOrderDate, [SaleOrderDeliveryNote]=@SaleOrderDeliveryNote, [SaleOrderGeneralNote]=@SaleOrderGeneralNote, [SaleOrderIsClosed]=@SaleOrderIsClosed, [SaleOrderIsInactive]=@SaleOrderIsInactive, [iCustomerCompanyID]=@iCustomerCompanyID  WHERE [SaleOrderID] = @SaleOrderID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then

            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderNo", DbType.String, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderDeliveryNote", DbType.String, 500))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderGeneralNote", DbType.String, 500))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderIsClosed", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderIsInactive", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))

        End If


        ' Only foreign-key errors are flagged here; unlike the insert, the update does not set the
        ' duplicate bit.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Foreignkey

        cmd.SetParameter(0, rowiSaleOrder("SaleOrderNo"))
        cmd.SetParameterDateObject(1, rowiSaleOrder("SaleOrderDate"))
        cmd.SetParameter(2, rowiSaleOrder("SaleOrderDeliveryNote"))
        cmd.SetParameter(3, rowiSaleOrder("SaleOrderGeneralNote"))
        cmd.SetParameter(4, rowiSaleOrder("SaleOrderIsClosed"))
        cmd.SetParameter(5, rowiSaleOrder("SaleOrderIsInactive"))
        cmd.SetParameter(6, rowiSaleOrder("iCustomerCompanyID"))
        cmd.SetParameter(7, rowiSaleOrder("SaleOrderID"))

        cmd.ExecuteStmt()

        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsIsaleorder()
        End If
        OniSaleOrderUpdated(New iSaleOrderEventArgs(rowiSaleOrder, StatementType.Update))
        EndLevelIsaleorder()

    End Sub

    ''' <summary>
    ''' Deletes the row by key after the same concurrency check and updating event as an update.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyIsaleorder()

        AfterConfirmIsaleorder()


        Dim cmd As ReadWriteCommand

        cmd = connDefault.GetCommand("DELETE FROM [iSaleOrder]  WHERE [SaleOrderID] = @SaleOrderID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Foreignkey
        cmd.SetParameter(0, rowiSaleOrder("SaleOrderID"))
        cmd.ExecuteStmt()

        ' A foreign-key failure on delete is explained by CheckDeleteErrorsIsaleorder, which
        ' throws when order items still refer to this order.
        If cmd.ForeignKeyError Then
            CheckDeleteErrorsIsaleorder()
        End If
        OniSaleOrderUpdated(New iSaleOrderEventArgs(rowiSaleOrder, StatementType.Delete))
        ' Marks the cloned row from ReadRowIsaleorder as deleted; the row in the caller's table is
        ' settled by the AcceptChanges in Update.
        rowiSaleOrder.Delete()


        ' EndLevelIsaleorder runs in Delete mode, and the mode that was in force before is
        ' restored after it.
        sMode81 = Gx_mode
        Gx_mode = StatementType.Delete


        EndLevelIsaleorder()
        Gx_mode = sMode81

    End Sub

    ''' <summary>
    ''' Throws iSaleOrderItemInvalidDeleteException when at least one iSaleOrderItem row still
    ''' carries this SaleOrderID. When none does, it returns normally and the delete flow goes on.
    ''' </summary>
    Private Sub CheckDeleteErrorsIsaleorder()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [SaleOrderItemID] FROM [iSaleOrderItem] WITH (NOLOCK) WHERE [SaleOrderID] = @SaleOrderID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then


            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowiSaleOrder("SaleOrderID"))

        Dim reader As IDataReader = cmd.FetchData()


        If cmd.HasMoreRows Then
            reader.Close()
            Throw New iSaleOrderItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iSaleOrderItem"))
        End If

        reader.Close()

    End Sub
    ''' <summary>
    ''' Clears the IsModified flag once a row's write has finished.
    ''' </summary>
    Private Sub EndLevelIsaleorder()

        IsModified = 0

    End Sub


#End Region

#Region "Scan records"
    ''' <summary>
    ''' Builds a scan filtered by SaleOrderID. A negative maxRows means no limit. A start of 0 uses
    ''' TOP n, and any other start numbers the rows with ROW_NUMBER and keeps a window; for example,
    ''' startRow 5 and maxRows 5 keep DK_PAGENUM 6 to 10.
    ''' </summary>
    Private Sub ScanBySaleOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SaleOrderID] = @SaleOrderID"

        If maxRows >= 0 Then

            ' Add TOP and sort order (PK)
            If startRow = 0 Then
                ' Only integers are concatenated into the SQL; the key value itself travels as the
                ' @SaleOrderID parameter.
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " " + m_SelectString81 + " " + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString81 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderID] ) AS DK_PAGENUM " + "  FROM [iSaleOrder] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString

            End If
        Else

            scmdbuf = "SELECT " + m_SelectString81 + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID] "

        End If

        cmiSaleOrderSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiSaleOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))

        End If

        cmiSaleOrderSelect5.SetParameter(0, rowiSaleOrder("SaleOrderID"))

        iSaleOrderSelect5 = cmiSaleOrderSelect5.FetchData()

        ' Cleared before the first load, so RcdFound81 reflects only what this scan finds.
        RcdFound81 = 0

        ' Copies the first record into rowiSaleOrder if there is one, which also sets RcdFound81
        ' for the loop in LoadDataIsaleorder.
        ScanLoadIsaleorder()
        LoadDataIsaleorder(maxRows)


    End Sub

    ''' <summary>
    ''' Same paging scheme as ScanBySaleOrderID, filtered by customer company, with the value taken
    ''' from rowiSaleOrder.
    ''' </summary>
    Private Sub ScanByiCustomerCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[iCustomerCompanyID] = @iCustomerCompanyID"

        If maxRows >= 0 Then

            ' Add TOP and sort order (PK)
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " " + m_SelectString81 + " " + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString81 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderID] ) AS DK_PAGENUM " + "  FROM [iSaleOrder] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString

            End If
        Else

            scmdbuf = "SELECT " + m_SelectString81 + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID] "

        End If

        cmiSaleOrderSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiSaleOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iCustomerCompanyID", DbType.Int64))

        End If

        cmiSaleOrderSelect5.SetParameter(0, rowiSaleOrder("iCustomerCompanyID"))

        iSaleOrderSelect5 = cmiSaleOrderSelect5.FetchData()

        RcdFound81 = 0

        ScanLoadIsaleorder()
        LoadDataIsaleorder(maxRows)


    End Sub

    ''' <summary>
    ''' Same paging scheme over the whole table with an empty WHERE clause, so this command needs no
    ''' parameters.
    ''' </summary>
    Private Sub ScanStartIsaleorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""

        If maxRows >= 0 Then

            ' Add TOP and sort order (PK)
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " " + m_SelectString81 + " " + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString81 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderID] ) AS DK_PAGENUM " + "  FROM [iSaleOrder] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString

            End If
        Else

            scmdbuf = "SELECT " + m_SelectString81 + " FROM [iSaleOrder] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SaleOrderID] "

        End If

        cmiSaleOrderSelect5 = connDefault.GetCommand(scmdbuf, False)


        iSaleOrderSelect5 = cmiSaleOrderSelect5.FetchData()

        RcdFound81 = 0

        ScanLoadIsaleorder()
        LoadDataIsaleorder(maxRows)


    End Sub

    ''' <summary>
    ''' Moves the shared reader forward and records on the command whether a record was read, so
    ''' ScanLoadIsaleorder can test HasMoreRows.
    ''' </summary>
    Private Sub ScanNextIsaleorder()

        cmiSaleOrderSelect5.HasMoreRows = iSaleOrderSelect5.Read()

        RcdFound81 = 0
        ScanLoadIsaleorder()

    End Sub

    ''' <summary>
    ''' Copies the current reader record into rowiSaleOrder by ordinal, in the order of
    ''' m_SelectString81, and sets RcdFound81 to 1. When no record is left it leaves the row as it
    ''' was and RcdFound81 at its cleared value.
    ''' </summary>
    Private Sub ScanLoadIsaleorder()

        Gx_mode = StatementType.Select


        If cmiSaleOrderSelect5.HasMoreRows Then
            RcdFound81 = 1

            rowiSaleOrder("SaleOrderID") = dsDefault.Db.GetInt64(iSaleOrderSelect5, 0)
            rowiSaleOrder("SaleOrderNo") = dsDefault.Db.GetString(iSaleOrderSelect5, 1)
            rowiSaleOrder("SaleOrderDate") = dsDefault.Db.GetDateTime(iSaleOrderSelect5, 2)
            rowiSaleOrder("SaleOrderDeliveryNote") = dsDefault.Db.GetString(iSaleOrderSelect5, 3)
            rowiSaleOrder("SaleOrderGeneralNote") = dsDefault.Db.GetString(iSaleOrderSelect5, 4)
            rowiSaleOrder("SaleOrderIsClosed") = dsDefault.Db.GetBoolean(iSaleOrderSelect5, 5)
            rowiSaleOrder("SaleOrderIsInactive") = dsDefault.Db.GetBoolean(iSaleOrderSelect5, 6)
            rowiSaleOrder("iCustomerCompanyID") = dsDefault.Db.GetInt64(iSaleOrderSelect5, 7)

        End If
    End Sub

    ''' <summary>
    ''' Closes the shared scan reader; LoadDataIsaleorder calls this on every path, including when
    ''' nothing was found.
    ''' </summary>
    Private Sub ScanEndIsaleorder()

        iSaleOrderSelect5.Close()

    End Sub
#End Region

#Region "Before Confirm, After Confirm"

    ''' <summary>
    ''' Raises the updating event with the current mode before any write, so handlers see the row
    ''' and can change it before it is sent.
    ''' </summary>
    Private Sub AfterConfirmIsaleorder()

        Me.OniSaleOrderUpdating(New iSaleOrderEventArgs(rowiSaleOrder, Gx_mode))
    End Sub


#End Region

#Region "Load Child Rows"

    Private Sub CreateNewRowIsaleorder()

        rowiSaleOrder = Me.iSaleOrderSet.iSaleOrder.NewiSaleOrderRow()

    End Sub

    ''' <summary>
    ''' Scans the whole table, or one page of it, into the set with loading mode on, and restores
    ''' EnforceConstraints to the value it had before afterwards.
    ''' </summary>
    Private Sub LoadChildIsaleorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim tmpEnforceConstraints As Boolean

        ' The scan needs a row to fill before the first record is read.
        Me.CreateNewRowIsaleorder()
        tmpEnforceConstraints = iSaleOrderSet.EnforceConstraints
        iSaleOrderSet.iSaleOrder.BeginLoadData()
        Me.ScanStartIsaleorder(startRow, maxRows)
        iSaleOrderSet.iSaleOrder.EndLoadData()


        iSaleOrderSet.EnforceConstraints = tmpEnforceConstraints
    End Sub

    ''' <summary>
    ''' Appends rows until the reader runs out or rowCount reaches maxRows. A limit of -1 never
    ''' equals rowCount, so it reads to the end; for example, 3 matches and limit 2 add 2 rows.
    ''' </summary>
    Private Sub LoadDataIsaleorder(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If Not (Me.RcdFound81 = 0) Then
            ' Copies the first record into the row again; this was already done by the Scan
            ' method, so no record is skipped or added twice.
            Me.ScanLoadIsaleorder()
            While (Not (Me.RcdFound81 = 0) AndAlso (Not (rowCount = maxRows)))
                rowCount = rowCount + 1

                Me.LoadRowIsaleorder()
                Me.CreateNewRowIsaleorder()


                Me.ScanNextIsaleorder()
            End While
        End If
        ' Leaves RcdFound81 at 1 after any successful load, even though the last ScanNext cleared
        ' it; FillBySaleOrderID depends on this.
        If (rowCount > 0) Then
            Me.RcdFound81 = 1
        End If

        Me.ScanEndIsaleorder()

        ' Points rowiSaleOrder at the last row in the table, which may be a row the caller already
        ' had when nothing new was loaded.
        If iSaleOrderSet.iSaleOrder.Count > 0 Then
            rowiSaleOrder = iSaleOrderSet.iSaleOrder(iSaleOrderSet.iSaleOrder.Count - 1)
        End If
    End Sub

#End Region

#Region "Custom methods"
    ''' <summary>
    ''' Loads the rows matching the key already placed in rowiSaleOrder, with the same loading-mode
    ''' bracket as LoadChildIsaleorder.
    ''' </summary>
    Private Sub LoadBySaleOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim tmpEnforceConstraints As Boolean

        tmpEnforceConstraints = iSaleOrderSet.EnforceConstraints
        iSaleOrderSet.iSaleOrder.BeginLoadData()
        ScanBySaleOrderID(startRow, maxRows)
        iSaleOrderSet.iSaleOrder.EndLoadData()


        iSaleOrderSet.EnforceConstraints = tmpEnforceConstraints

        If iSaleOrderSet.iSaleOrder.Count > 0 Then
            rowiSaleOrder = iSaleOrderSet.iSaleOrder(iSaleOrderSet.iSaleOrder.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the rows matching the company key already placed in rowiSaleOrder, optionally as one
    ''' page.
    ''' </summary>
    Private Sub LoadByiCustomerCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim tmpEnforceConstraints As Boolean

        tmpEnforceConstraints = iSaleOrderSet.EnforceConstraints
        iSaleOrderSet.iSaleOrder.BeginLoadData()
        ScanByiCustomerCompanyID(startRow, maxRows)
        iSaleOrderSet.iSaleOrder.EndLoadData()


        iSaleOrderSet.EnforceConstraints = tmpEnforceConstraints

        If iSaleOrderSet.iSaleOrder.Count > 0 Then
            rowiSaleOrder = iSaleOrderSet.iSaleOrder(iSaleOrderSet.iSaleOrder.Count - 1)
        End If
    End Sub
#End Region

#Region "Link With DataSet"
    ''' <summary>
    ''' Adds rowiSaleOrder to the caller's table. The row must be new from NewiSaleOrderRow, which
    ''' is why LoadDataIsaleorder creates a fresh row after each add.
    ''' </summary>
    Private Sub AddRowIsaleorder()
        iSaleOrderSet.iSaleOrder.AddiSaleOrderRow(rowiSaleOrder)
    End Sub

#End Region
#Region "Events"
    ''' <summary>
    ''' Raised after each insert, update or delete has run, with the row and the statement type.
    ''' </summary>
    Public Event iSaleOrderUpdated As iSaleOrderUpdateEventHandler
    Private Sub OniSaleOrderUpdated(ByVal e As iSaleOrderEventArgs)

        If Not (iSaleOrderUpdatedEvent Is Nothing) Then
            RaiseEvent iSaleOrderUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each write; handlers receive the row that is about to be sent.
    ''' </summary>
    Public Event iSaleOrderUpdating As iSaleOrderUpdateEventHandler
    Private Sub OniSaleOrderUpdating(ByVal e As iSaleOrderEventArgs)

        If Not (iSaleOrderUpdatingEvent Is Nothing) Then
            RaiseEvent iSaleOrderUpdating(Me, e)
        End If
    End Sub

    Public Delegate Sub iSaleOrderUpdateEventHandler(ByVal sender As Object, ByVal e As iSaleOrderEventArgs)

    ''' <summary>
    ''' Carries the affected row and the kind of statement to both events; Row can be reassigned by
    ''' a handler.
    ''' </summary>
    Public Class iSaleOrderEventArgs
        Inherits System.EventArgs

        Private m_statementType As StatementType

        Private m_dataRow As iSaleOrderDataSet.iSaleOrderRow


        Public Sub New(ByVal row As iSaleOrderDataSet.iSaleOrderRow, ByVal statementType As StatementType)
            m_dataRow = row

            m_statementType = statementType

        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iSaleOrderDataSet.iSaleOrderRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iSaleOrderDataSet.iSaleOrderRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by the key overload of Fill when no order has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class iSaleOrderNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when a write refers to a company ID that has no xCompanies row.
    ''' </summary>
    <Serializable()> _
    Public Class xCompaniesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a write reports a foreign-key error although the referenced company exists.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the row to be checked is held locked by another transaction.
    ''' </summary>
    <Serializable()> _
    Public Class iSaleOrderDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when the stored row no longer matches the values that were read, or no longer exists.
    ''' </summary>
    <Serializable()> _
    Public Class iSaleOrderDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when deleting an order that still has iSaleOrderItem rows.
    ''' </summary>
    <Serializable()> _
    Public Class iSaleOrderItemInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class


#End Region

#Region "Class specific declarations"
    ''' <summary>
    ''' 1 when the last lookup or scan found at least one record, otherwise 0.
    ''' </summary>
    Private RcdFound81 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String

#Region "Search Properties"

    ''' <summary>
    ''' True while the row being saved was deleted; it selects Delete in the Update loop.
    ''' </summary>
    Private _Gxremove As Boolean


    ''' <summary>
    ''' Holds the result of the first half of the concurrency comparison, so the check can go on to
    ''' the second half.
    ''' </summary>
    Private _Condition As Boolean

    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager

    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection


    Private cmiSaleOrderSelect1 As ReadWriteCommand
    Private iSaleOrderSelect1 As IDataReader

    Private cmiSaleOrderSelect2 As ReadWriteCommand
    Private iSaleOrderSelect2 As IDataReader

    ''' <summary>
    ''' The command and reader shared by ScanStart, ScanNext, ScanLoad and ScanEnd; a scan must be
    ''' started before it is advanced or closed.
    ''' </summary>
    Private cmiSaleOrderSelect5 As ReadWriteCommand
    Private iSaleOrderSelect5 As IDataReader

    Private sMode81 As StatementType
    ''' <summary>
    ''' The values that the database is expected to hold for the row being saved, set by
    ''' ReadRowIsaleorder.
    ''' </summary>
    Private m__SaleOrderNoOriginal As Object
    Private m__SaleOrderDateOriginal As Object
    Private m__SaleOrderDeliveryNoteOriginal As Object
    Private m__SaleOrderGeneralNoteOriginal As Object
    Private m__SaleOrderIsClosedOriginal As Object
    Private m__SaleOrderIsInactiveOriginal As Object
    Private m__iCustomerCompanyIDOriginal As Object

    ''' <summary>
    ''' The statement kind for the current row, taken from its row state and passed to the updating
    ''' event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType


    ''' <summary>
    ''' Resets every per-call field so nothing left over from an earlier call affects this one.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound81 = 0

        scmdbuf = ""

        recordCount = 0
        _Gxremove = False
        ' Fresh placeholder objects until ReadRowIsaleorder stores the real original values.
        m__SaleOrderNoOriginal = New Object()
        m__SaleOrderDateOriginal = New Object()
        m__SaleOrderDeliveryNoteOriginal = New Object()
        m__SaleOrderGeneralNoteOriginal = New Object()
        m__SaleOrderIsClosedOriginal = New Object()
        m__SaleOrderIsInactiveOriginal = New Object()
        m__iCustomerCompanyIDOriginal = New Object()
        _Condition = False
        IsModified = 0

        m_WhereString = ""


        ' When no transaction has been set, this joins the transaction that DeKlarit keeps in the
        ' named thread data slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The assignment through the property clears daTransactionFromSlot, so the flag must
            ' be set back to True afterwards, as the next line does.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' Disposes the DataStore that this call built; the next public call builds a new one through
    ''' InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

#End Region

#End Region

End Class
