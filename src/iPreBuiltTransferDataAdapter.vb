' Moves rows of the iPreBuiltTransfer SQL Server table between the database and a typed
' iPreBuiltTransferDataSet, implementing both IDataAdapter and IiPreBuiltTransferDataAdapter. Each
' public fill, count or update call first runs InitializeMembers to get a fresh DataStore. It then
' opens a ReadWriteConnection under the current or thread-slot transaction, works through the
' shared field rowiPreBuiltTransfer, and disposes the store in Cleanup. Reads build a SELECT, then
' a scan loop copies each reader row into a detached row and appends it to the table. Update walks
' the changed rows inside one transaction, checking optimistic concurrency before each write and
' raising Updating and Updated events around the SQL.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Resources
Imports System.Reflection
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Deklarit.Data

Imports Deklarit.EnterpriseLibrary.Security
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Public Class iPreBuiltTransferDataAdapter
    Implements IDataAdapter, IiPreBuiltTransferDataAdapter
    ''' <summary>
    ''' Target typed set of the running call; the fill and update methods point it at the caller's
    ''' set, so loaded rows land there directly.
    ''' </summary>
    Dim iPreBuiltTransferSet As iPreBuiltTransferDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; if still Nothing, Initialize takes one from
    ''' the thread data slot named by DeklaritTransaction.TransactionSlotName.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Cursor row shared by the scan, load, concurrency and write routines. During a scan it is a
    ''' detached row that ScanLoadIprebuilttransfer fills before AddRowIprebuilttransfer attaches
    ''' it. During Update it is the row being written, or a clone of its original values for a
    ''' delete.
    ''' </summary>
    Dim rowiPreBuiltTransfer As iPreBuiltTransferDataSet.iPreBuiltTransferRow
    ''' <summary>
    ''' Stays Nothing until GetFillParameters creates it; once set, the parameterless typed Fill
    ''' loads only the row whose ID is held in its first parameter.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by all three scan queries; ScanLoadIprebuilttransfer reads ordinals 0, 1
    ''' and 2, so the order here must match those reads.
    ''' </summary>
    Private ReadOnly m_SelectString101 As String = "TM1.[PreBuiltTransferID], TM1.[PreBuiltQuantity], TM1.[ItemID]"
#Region " Public Class Data "
    Public Delegate Sub iPreBuiltTransferUpdateEventHandler(ByVal sender As Object, ByVal e As iPreBuiltTransferEventArgs)
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE has run, still inside Update's open transaction,
    ''' so a handler that throws makes Update roll back every row.
    ''' </summary>
    Public Event iPreBuiltTransferUpdated As iPreBuiltTransferUpdateEventHandler
    ''' <summary>
    ''' Raised after the concurrency check and before the SQL of each write. The arguments object is
    ''' discarded afterwards, so changing e.Row does not change what gets written.
    ''' </summary>
    Public Event iPreBuiltTransferUpdating As iPreBuiltTransferUpdateEventHandler
    ''' <summary>
    ''' Carries the row and statement kind of one write; for deletes the row is the clone holding
    ''' the original values.
    ''' </summary>
    Public Class iPreBuiltTransferEventArgs
        Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As iPreBuiltTransferDataSet.iPreBuiltTransferRow

        Public Sub New(ByVal row As iPreBuiltTransferDataSet.iPreBuiltTransferRow, _
                          ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, but the adapter never reads the value back after raising an event.
        ''' </summary>
        Public Property Row() As iPreBuiltTransferDataSet.iPreBuiltTransferRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iPreBuiltTransferDataSet.iPreBuiltTransferRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, id) when no row carries the requested ID; its message is the 'inex'
    ''' resource formatted with the table's display name.
    ''' </summary>
    <Serializable()> Public Class iPreBuiltTransferNotFoundException : Inherits Deklarit.DataNotFoundException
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
        ''' Lets the Serializable exception be rebuilt from serialized data; each exception type
        ''' below repeats this constructor for the same reason.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Raised from CheckIntegrityErrorsIprebuilttransfer when a write hits a foreign key error and
    ''' no iItem row has the row's ItemID.
    ''' </summary>
    <Serializable()> Public Class iItemForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Raised with the 'refinterror' message from CheckIntegrityErrorsIprebuilttransfer when the
    ''' foreign key error is not explained by a missing iItem row.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class iPreBuiltTransferDataLockedException : Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the row has vanished or its stored quantity or item
    ''' differs from the values captured before editing.
    ''' </summary>
    <Serializable()> Public Class iPreBuiltTransferDataChangedException : Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
#End Region

#Region " Class Data "
    ''' <summary>
    ''' 1 when the last scan put a database row into rowiPreBuiltTransfer, 0 otherwise;
    ''' FillByPreBuiltTransferID turns it into its Boolean result.
    ''' </summary>
    Dim RcdFound101 As Int16

    Dim IsModified As Int16

    ''' <summary>
    ''' Holds the last COUNT(*) result; a NULL count is stored as 0.
    ''' </summary>
    Dim recordCount As Int32

    ''' <summary>
    ''' SQL text built by the scan routines just before GetCommand.
    ''' </summary>
    Dim scmdbuf As String = ""

    ''' <summary>
    ''' WHERE clause of the current scan, empty for a full-table scan; it is spliced into both the
    ''' plain and the paged query forms.
    ''' </summary>
    Dim m_WhereString As String
    ''' <summary>
    ''' True while Update processes a row in Deleted state; it decides between Delete and
    ''' UpdateIprebuilttransfer.
    ''' </summary>
    Dim _Gxremove As Boolean = False

#End Region

#Region " Class Data Access Methods "

#Region " Class Data "

    'The following fields support table access
    Dim dsDefault As DataStore

    'The following fields support exception messages
    Dim resourceManager As ResourceManager
    ''' <summary>
    ''' Table display names for messages, read from the 'Tables' resource of the executing assembly.
    ''' </summary>
    Dim resourceManagerTables As ResourceManager

#End Region

#Region " Initialization "
    ''' <summary>
    ''' Runs at the start of each public data call. It resets the per-call fields and builds a new
    ''' SQL Server DataStore from Configuration.ConnectionString, replacing the one disposed by the
    ''' previous call's Cleanup. The empty set created here is overwritten by each caller that
    ''' passes a set of its own.
    ''' </summary>
    Private Sub InitializeMembers()
        iPreBuiltTransferSet = New iPreBuiltTransferDataSet()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
#End Region

#Region " Table Data Access "

#Region " Table Reference (data source) "

    ''' <summary>
    ''' Connection for the current call, taken from dsDefault with daCurrentTransaction; it runs
    ''' every command and carries BeginTransaction, Commit and Rollback in Update.
    ''' </summary>
    Dim connDefault As ReadWriteConnection

#Region " Fill Diagram "
    ''' <summary>
    ''' Select1 serves the per-item count, Select2 the full count, and Select5 whichever scan is
    ''' running; on the normal path each reader is closed before its call returns.
    ''' </summary>
    Private cmiPreBuiltTransferSelect1 As ReadWriteCommand
    Private iPreBuiltTransferSelect1 As IDataReader
    Private cmiPreBuiltTransferSelect2 As ReadWriteCommand
    Private iPreBuiltTransferSelect2 As IDataReader
    Private cmiPreBuiltTransferSelect5 As ReadWriteCommand
    Private iPreBuiltTransferSelect5 As IDataReader
#End Region

#End Region

#Region " Table Modes "
    ''' <summary>
    ''' Statement kind of the row being processed. ReadRowIprebuilttransfer sets it from the row
    ''' state, Delete forces Delete, and scans set Select. The concurrency check skips itself when
    ''' it is Insert.
    ''' </summary>
    Dim Gx_mode As StatementType
#End Region

#End Region

#Region " Foreign Keys "
    ''' <summary>
    ''' Save slot for Gx_mode while a routine changes it temporarily.
    ''' </summary>
    Dim sMode101 As StatementType
#End Region

#Region " Concurrent Values "
    ''' <summary>
    ''' Captured by ReadRowIprebuilttransfer from the row's Original version, or from current values
    ''' for added rows, and compared with the database by the concurrency check; m__ItemIDOriginal
    ''' works the same way.
    ''' </summary>
    Dim m__PreBuiltQuantityOriginal As Object

    Dim m__ItemIDOriginal As Object

#End Region

#End Region

#Region " Override Custom Methods "

#Region " Transaction Property "
    ''' <summary>
    ''' Must be set before a fill or update call, since each call hands it to
    ''' GetReadWriteConnection.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
#End Region

#Region " IDataAdapter Implementation "

    ''' <summary>
    ''' Always reports Passthrough and discards assignments; no column mapping is applied.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore and discards assignments; fills write only into the typed table.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mc As New DataTableMappingCollection()
            Return mc
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the set without querying the database, and schemaType is
    ''' ignored. An empty set yields a zero-length array because the upper bound is Count - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        Return dt
    End Function

#End Region

#Region " Fill Methods "

    ''' <summary>
    ''' Loads by the record's PreBuiltTransferID column, whose value must convert to Int64; the
    ''' DataRow overload below works the same way.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPreBuiltTransferDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("PreBuiltTransferID"), Int64))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iPreBuiltTransferDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("PreBuiltTransferID"), Int64))
    End Function

    ''' <summary>
    ''' Returns how many rows the call added, measured as the table's row count before and after;
    ''' for example 3 rows before and 4 after returns 1. Throws iPreBuiltTransferNotFoundException
    ''' when no row has the ID.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPreBuiltTransferDataSet, ByVal preBuiltTransferID As Int64) As Integer Implements IiPreBuiltTransferDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iPreBuiltTransfer.Rows.Count
        If Not Me.FillByPreBuiltTransferID(dataSet, preBuiltTransferID) Then
            Throw New iPreBuiltTransferNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPreBuiltTransfer")))
        End If
        Return dataSet.iPreBuiltTransfer.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Without fill parameters, loads every row of the table into the set, after any rows already
    ''' there, and returns how many were added.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPreBuiltTransferDataSet) As Integer Implements IiPreBuiltTransferDataAdapter.Fill

        Dim rowsBefore As Integer = dataSet.iPreBuiltTransfer.Rows.Count
        If fillDataParameters IsNot Nothing Then
            ' GetFillParameters has been called, so only the row whose ID is the parameter's value
            ' is loaded. The value is parsed through ToString, so it must hold a whole number
            ' within Int64 range.
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.iPreBuiltTransferSet = dataSet
                LoadChildIprebuilttransfer(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not try to
                ' insert them again.
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return dataSet.iPreBuiltTransfer.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Uses a detached row only to carry the key into ScanByPreBuiltTransferID; the scan overwrites
    ''' that row from the database and attaches it. Returns True when at least one row was loaded,
    ''' as recorded in RcdFound101.
    ''' </summary>
    Public Overridable Function FillByPreBuiltTransferID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal preBuiltTransferID As Int64) As Boolean Implements IiPreBuiltTransferDataAdapter.FillByPreBuiltTransferID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iPreBuiltTransferSet = dataSet
        Me.rowiPreBuiltTransfer = Me.iPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()
        rowiPreBuiltTransfer.PreBuiltTransferID = preBuiltTransferID
        Try
            LoadByPreBuiltTransferID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If Me.RcdFound101 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads all rows with the given ItemID after any rows already in the set. The result is always
    ''' 0, so the number of loaded rows has to be read from the table.
    ''' </summary>
    Public Overridable Function FillByItemID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal itemID As Int64) As Integer Implements IiPreBuiltTransferDataAdapter.FillByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iPreBuiltTransferSet = dataSet
        Me.rowiPreBuiltTransfer = Me.iPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()
        rowiPreBuiltTransfer.ItemID = itemID
        Try
            LoadByItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Paged form of FillByItemID: startRow rows are skipped and at most maxRows are loaded,
    ''' ordered by PreBuiltTransferID. For example, startRow 20 and maxRows 10 load positions 21 to
    ''' 30, and a negative maxRows loads all.
    ''' </summary>
    Public Overridable Function FillPageByItemID(ByVal dataSet As iPreBuiltTransferDataSet, ByVal itemID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPreBuiltTransferDataAdapter.FillPageByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iPreBuiltTransferSet = dataSet
        Me.rowiPreBuiltTransfer = Me.iPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()
        rowiPreBuiltTransfer.ItemID = itemID
        Try
            LoadByItemID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows with the given ItemID, read WITH (NOLOCK), so the count can include
    ''' uncommitted rows of other transactions.
    ''' </summary>
    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Int64) As Integer Implements IiPreBuiltTransferDataAdapter.GetRecordCountByItemID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCountByItemID(ByVal itemID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The parameter is added only when the command has none yet; otherwise only its value is
        ' set below.
        cmiPreBuiltTransferSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPreBuiltTransfer] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        If cmiPreBuiltTransferSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiPreBuiltTransferSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiPreBuiltTransferSelect1.SetParameter(0, itemID)
        iPreBuiltTransferSelect1 = cmiPreBuiltTransferSelect1.FetchData()
        ' A NULL first column is treated as 0; GetInt32 matches COUNT(*), which SQL Server returns
        ' as int.
        If iPreBuiltTransferSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iPreBuiltTransferSelect1.GetInt32(0)
        End If
        iPreBuiltTransferSelect1.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' IDataAdapter entry point. A typed set is filled in place. Any other DataSet gets a temporary
    ''' typed set that is filled and merged into it, and the return is that temporary set's full row
    ''' count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiPreBuiltTransferDataAdapter.Fill
        Me.iPreBuiltTransferSet = TryCast(dataSet, iPreBuiltTransferDataSet)
        If Me.iPreBuiltTransferSet IsNot Nothing Then
            Return Fill(Me.iPreBuiltTransferSet)
        Else
            Me.iPreBuiltTransferSet = New iPreBuiltTransferDataSet

            Fill(Me.iPreBuiltTransferSet)
            dataSet.Merge(Me.iPreBuiltTransferSet)
            Return iPreBuiltTransferSet.iPreBuiltTransfer.Rows.Count
        End If
    End Function
    ''' <summary>
    ''' Pages over the whole table: startRow rows skipped, at most maxRows loaded; returns 0 however
    ''' many rows arrive.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iPreBuiltTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPreBuiltTransferDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iPreBuiltTransferSet = dataSet
        Try
            LoadChildIprebuilttransfer(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Total row count of the table, with the same NOLOCK read and NULL-as-0 handling as the
    ''' per-item count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiPreBuiltTransferDataAdapter.GetRecordCount

        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiPreBuiltTransferSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPreBuiltTransfer] WITH (NOLOCK) ", False)
        iPreBuiltTransferSelect2 = cmiPreBuiltTransferSelect2.FetchData()
        If iPreBuiltTransferSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iPreBuiltTransferSelect2.GetInt32(0)
        End If
        iPreBuiltTransferSelect2.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' Creates the single Int64 parameter lazily through the SqlClient provider factory and keeps
    ''' returning the same array. Setting its Value switches the parameterless Fill to a single-row
    ''' load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter0 As DbParameter = dbFactory.CreateParameter()
            parameter0.ParameterName = "PreBuiltTransferID"
            parameter0.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {parameter0}
        End If
        Return Me.fillDataParameters
    End Function
#End Region

#Region " Update Method "
    ''' <summary>
    ''' Writes every changed row of the typed set in one database transaction. The set must be an
    ''' iPreBuiltTransferDataSet, since CType throws InvalidCastException for any other DataSet.
    ''' Nothing is accepted in memory unless every row succeeds, and the result is always 0.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiPreBuiltTransferDataAdapter.Update
        Dim iI_iPreBuiltTransferRow As iPreBuiltTransferDataSet.iPreBuiltTransferRow
        Dim iEnum As IEnumerator = Nothing
        Dim typedSet As iPreBuiltTransferDataSet = CType(dataSet, iPreBuiltTransferDataSet)
        InitializeMembers()
        iPreBuiltTransferSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not iPreBuiltTransferSet Is Nothing Then
            Try
                ' All row writes share this transaction, so an exception from any row, including
                ' one thrown by an event handler, undoes the rows written before it.
                connDefault.BeginTransaction()
                Try
                    iEnum = iPreBuiltTransferSet.iPreBuiltTransfer.GetEnumerator()
                    While iEnum.MoveNext()
                        iI_iPreBuiltTransferRow = CType(iEnum.Current, iPreBuiltTransferDataSet.iPreBuiltTransferRow)
                        rowiPreBuiltTransfer = iI_iPreBuiltTransferRow
                        ' Unchanged rows are skipped and cost no queries.
                        If Helpers.IsRowChanged(rowiPreBuiltTransfer) Then
                            ' Must run before the branch below. It sets Gx_mode and captures the
                            ' original values for the concurrency check. For deleted rows it also
                            ' sets _Gxremove and swaps in a readable clone.
                            ReadRowIprebuilttransfer()

                            If rowiPreBuiltTransfer.RowState = DataRowState.Added Then
                                InsertIprebuilttransfer()
                            Else
                                If _Gxremove Then
                                    Delete()
                                Else
                                    UpdateIprebuilttransfer()
                                End If
                            End If

                        End If
                    End While
                Finally
                    ' The enumerator is disposed whether or not the loop finished.
                    If TypeOf iEnum Is IDisposable Then
                        CType(iEnum, IDisposable).Dispose()
                    End If
                End Try
                connDefault.Commit()
                ' Rows are marked Unchanged only after the commit succeeds, so on failure the set
                ' keeps its pending changes and the call can be repeated.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Rolls back, then rethrows; the Finally block still runs Cleanup.
                connDefault.Rollback()
                Throw e
            Finally
                Me.Cleanup()
            End Try
        Else
            Me.Cleanup()
            ' Reached when Nothing was passed as the set.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

#End Region

#Region " Row load "
    Private Sub LoadRowIprebuilttransfer()
        AddRowIprebuilttransfer()
    End Sub

    ''' <summary>
    ''' Prepares rowiPreBuiltTransfer for one write. For modified or deleted rows it captures the
    ''' Original version, which the database must still hold for the concurrency check to pass.
    ''' Added rows use current values, and the check skips inserts anyway.
    ''' </summary>
    Private Sub ReadRowIprebuilttransfer()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiPreBuiltTransfer.RowState)

        If rowiPreBuiltTransfer.RowState <> DataRowState.Added Then
            m__PreBuiltQuantityOriginal = rowiPreBuiltTransfer("PreBuiltQuantity", DataRowVersion.Original)

            m__ItemIDOriginal = rowiPreBuiltTransfer("ItemID", DataRowVersion.Original)

        Else
            m__PreBuiltQuantityOriginal = rowiPreBuiltTransfer("PreBuiltQuantity")

            m__ItemIDOriginal = rowiPreBuiltTransfer("ItemID")

        End If
        ' Reading the Current version of a deleted row throws, so the row is replaced by a clone
        ' carrying the original values for the DELETE and the events.
        _Gxremove = (rowiPreBuiltTransfer.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowiPreBuiltTransfer = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiPreBuiltTransfer), iPreBuiltTransferDataSet.iPreBuiltTransferRow)
        End If

    End Sub

#End Region

#Region " Integrity Check "


#Region " Check ForeignKeys "

    ''' <summary>
    ''' Called after a write reports a foreign key error. It looks up the row's ItemID in iItem to
    ''' tell a missing item apart from other reference errors, and either way it ends by throwing.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIprebuilttransfer()
        Dim cmiCheck As ReadWriteCommand
        Dim iCheck As IDataReader

        cmiCheck = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        If Not cmiCheck.IDbCommand.Parameters.Count = 0 Then
        Else
            cmiCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If

        cmiCheck.SetParameter(0, rowiPreBuiltTransfer("ItemID"))
        iCheck = cmiCheck.FetchData()
        If Not cmiCheck.HasMoreRows Then
            iCheck.Close()
            Throw New iItemForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
        End If
        iCheck.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub


#End Region

#Region " Check Exist "
    ''' <summary>
    ''' Reads the row with rowiPreBuiltTransfer's ID back into that same row, setting RcdFound101 to
    ''' 1, or to 0 when no such row exists.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim iSelectPrimaryKey As IDataReader
        Dim cmiSelectPrimaryKey As ReadWriteCommand

        cmiSelectPrimaryKey = connDefault.GetCommand("SELECT [PreBuiltTransferID], [PreBuiltQuantity], [ItemID] FROM [iPreBuiltTransfer] WITH (NOLOCK) WHERE [PreBuiltTransferID] = @PreBuiltTransferID ", False)
        If Not cmiSelectPrimaryKey.IDbCommand.Parameters.Count = 0 Then
        Else
            cmiSelectPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", System.Data.DbType.Int64))
        End If
        cmiSelectPrimaryKey.SetParameter(0, rowiPreBuiltTransfer("PreBuiltTransferID"))
        iSelectPrimaryKey = cmiSelectPrimaryKey.FetchData()
        If cmiSelectPrimaryKey.HasMoreRows Then
            RcdFound101 = 1
            rowiPreBuiltTransfer("PreBuiltTransferID") = dsDefault.Db.GetInt64(iSelectPrimaryKey, 0)
            rowiPreBuiltTransfer("PreBuiltQuantity") = dsDefault.Db.GetInt32(iSelectPrimaryKey, 1)
            rowiPreBuiltTransfer("ItemID") = dsDefault.Db.GetInt64(iSelectPrimaryKey, 2)
            sMode101 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode101
        Else
            RcdFound101 = 0
        End If
        iSelectPrimaryKey.Close()
    End Sub


#End Region

#Region " Check Optimistic Concurrency "
    ''' <summary>
    ''' Runs before each update and delete. The SELECT takes UPDLOCK inside Update's transaction, so
    ''' other writers cannot change the row between this check and the write until commit or
    ''' rollback.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIprebuilttransfer()
        Dim iSelectVersion As IDataReader
        Dim cmiSelectVersion As ReadWriteCommand

        If Gx_mode <> StatementType.Insert Then
            cmiSelectVersion = connDefault.GetCommand("SELECT [PreBuiltTransferID], [PreBuiltQuantity], [ItemID] FROM [iPreBuiltTransfer] WITH (UPDLOCK) WHERE [PreBuiltTransferID] = @PreBuiltTransferID ", False)
            If Not cmiSelectVersion.IDbCommand.Parameters.Count = 0 Then
            Else
                cmiSelectVersion.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", System.Data.DbType.Int64))
            End If
            cmiSelectVersion.SetParameter(0, rowiPreBuiltTransfer("PreBuiltTransferID"))
            iSelectVersion = cmiSelectVersion.FetchData()
            ' A lock reported by the command becomes iPreBuiltTransferDataLockedException before
            ' any value is compared.
            If cmiSelectVersion.Locked Then
                iSelectVersion.Close()
                Throw New iPreBuiltTransferDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPreBuiltTransfer")))
            End If


            ' Fails when the row is gone or either stored column differs from the captured
            ' original. For example, the user loaded quantity 5 and another session saved 7; 5
            ' does not equal 7, so iPreBuiltTransferDataChangedException is thrown and Update
            ' rolls back. OrElse skips the column reads when no row exists.
            If Not cmiSelectVersion.HasMoreRows OrElse _
               Not m__PreBuiltQuantityOriginal.Equals(dsDefault.Db.GetInt32(iSelectVersion, 1)) OrElse _
               Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iSelectVersion, 2)) Then
                iSelectVersion.Close()
                Throw New iPreBuiltTransferDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPreBuiltTransfer")))

            End If
            iSelectVersion.Close()
        End If
    End Sub

#End Region

#End Region

#Region " Insert, Delete and Update "
    ''' <summary>
    ''' Runs the concurrency check first (skipped for inserts), then the Updating event, then the
    ''' INSERT. The database generates the key, so whatever PreBuiltTransferID the row held is
    ''' ignored and replaced.
    ''' </summary>
    Private Sub InsertIprebuilttransfer()
        CheckOptimisticConcurrencyIprebuilttransfer()
        AfterConfirmIprebuilttransfer()
        Dim cmiInsertPrimaryKey As ReadWriteCommand
        Dim iInsertPrimaryKey As IDataReader

        ' SCOPE_IDENTITY returns the identity created by this INSERT in the same scope, unaffected
        ' by triggers. It comes back as numeric, hence GetDecimal and the conversion to Int64
        ' below.
        cmiInsertPrimaryKey = connDefault.GetCommand("INSERT INTO [iPreBuiltTransfer] ([PreBuiltQuantity], [ItemID]) VALUES (@PreBuiltQuantity, @ItemID); SELECT SCOPE_IDENTITY()", False)
        If Not cmiInsertPrimaryKey.IDbCommand.Parameters.Count = 0 Then
        Else
            cmiInsertPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltQuantity", System.Data.DbType.Int32))
            cmiInsertPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        ' Adding FKError and DupKey to the mask goes with the ForeignKeyError and DupKey checks
        ' made after execution.
        cmiInsertPrimaryKey.ErrorMask = cmiInsertPrimaryKey.ErrorMask Or ErrorMask.FKError
        cmiInsertPrimaryKey.ErrorMask = cmiInsertPrimaryKey.ErrorMask Or ErrorMask.DupKey
        cmiInsertPrimaryKey.SetParameter(0, rowiPreBuiltTransfer("PreBuiltQuantity"))
        cmiInsertPrimaryKey.SetParameter(1, rowiPreBuiltTransfer("ItemID"))
        iInsertPrimaryKey = cmiInsertPrimaryKey.FetchData()
        If Not cmiInsertPrimaryKey.ForeignKeyError AndAlso cmiInsertPrimaryKey.DupKey = False Then
            ' Written back so the in-memory key matches the database; for example, a new identity
            ' of 1042 arrives as the decimal 1042 and is stored as the Int64 1042.
            rowiPreBuiltTransfer.PreBuiltTransferID = Convert.ToInt64(iInsertPrimaryKey.GetDecimal(0))
        End If
        iInsertPrimaryKey.Close()
        ' A foreign key error is turned into a specific exception by the iItem lookup.
        If cmiInsertPrimaryKey.ForeignKeyError Then
            CheckIntegrityErrorsIprebuilttransfer()
        End If
        ' A duplicate key surfaces as a ConstraintException naming the table.
        If cmiInsertPrimaryKey.DupKey Then
            Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iPreBuiltTransfer")))
        End If
        ' Updated is raised only after the key is known, so handlers see the final ID.
        OniPreBuiltTransferUpdated(New iPreBuiltTransferEventArgs(rowiPreBuiltTransfer, System.Data.StatementType.Insert))
        EndLevelIprebuilttransfer()
    End Sub

    ''' <summary>
    ''' Follows the same order as the insert: the concurrency check under UPDLOCK, the Updating
    ''' event, then the UPDATE by primary key. Both data columns are written even when only one
    ''' changed.
    ''' </summary>
    Private Sub UpdateIprebuilttransfer()
        CheckOptimisticConcurrencyIprebuilttransfer()
        AfterConfirmIprebuilttransfer()
        Dim cmiUpdateSet As ReadWriteCommand

        cmiUpdateSet = connDefault.GetCommand("UPDATE [iPreBuiltTransfer] SET [PreBuiltQuantity]=@PreBuiltQuantity, [ItemID]=@ItemID  WHERE [PreBuiltTransferID] = @PreBuiltTransferID", False)
        If Not cmiUpdateSet.IDbCommand.Parameters.Count = 0 Then
        Else
            cmiUpdateSet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltQuantity", System.Data.DbType.Int32))
            cmiUpdateSet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
            cmiUpdateSet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", System.Data.DbType.Int64))
        End If
        cmiUpdateSet.ErrorMask = cmiUpdateSet.ErrorMask Or ErrorMask.FKError
        cmiUpdateSet.SetParameter(0, rowiPreBuiltTransfer("PreBuiltQuantity"))
        cmiUpdateSet.SetParameter(1, rowiPreBuiltTransfer("ItemID"))
        cmiUpdateSet.SetParameter(2, rowiPreBuiltTransfer("PreBuiltTransferID"))
        cmiUpdateSet.ExecuteStmt()

        If cmiUpdateSet.ForeignKeyError Then

            CheckIntegrityErrorsIprebuilttransfer()

        End If
        OniPreBuiltTransferUpdated(New iPreBuiltTransferEventArgs(rowiPreBuiltTransfer, System.Data.StatementType.Update))
        EndLevelIprebuilttransfer()
    End Sub
    ''' <summary>
    ''' Gx_mode is set to Delete first, so the concurrency check runs and the Updating event reports
    ''' Delete. The row here is the clone made by ReadRowIprebuilttransfer.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIprebuilttransfer()
        AfterConfirmIprebuilttransfer()
        Dim cmiDeleteSet As ReadWriteCommand

        cmiDeleteSet = connDefault.GetCommand("DELETE FROM [iPreBuiltTransfer]  WHERE [PreBuiltTransferID] = @PreBuiltTransferID", False)
        If Not cmiDeleteSet.IDbCommand.Parameters.Count = 0 Then
        Else
            cmiDeleteSet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", System.Data.DbType.Int64))
        End If
        cmiDeleteSet.ErrorMask = cmiDeleteSet.ErrorMask Or ErrorMask.FKError
        cmiDeleteSet.SetParameter(0, rowiPreBuiltTransfer("PreBuiltTransferID"))
        cmiDeleteSet.ExecuteStmt()
        OniPreBuiltTransferUpdated(New iPreBuiltTransferEventArgs(rowiPreBuiltTransfer, System.Data.StatementType.Delete))
        rowiPreBuiltTransfer.Delete()
        sMode101 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIprebuilttransfer()
        Gx_mode = sMode101

    End Sub

#End Region

#Region " End Level "
    ''' <summary>
    ''' Per-row completion step; it only resets IsModified.
    ''' </summary>
    Private Sub EndLevelIprebuilttransfer()
        IsModified = 0
    End Sub
#End Region

#Region " Scanning Routines "
    ''' <summary>
    ''' Builds one of three query shapes: all matching rows when maxRows is negative, TOP maxRows
    ''' when startRow is 0, otherwise a ROW_NUMBER page. For example, startRow 40 and maxRows 20
    ''' give DK_PAGENUM BETWEEN 41 AND 60. Each shape orders by PreBuiltTransferID, so pages follow
    ''' a fixed order.
    ''' </summary>
    Private Sub ScanByPreBuiltTransferID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PreBuiltTransferID] = @PreBuiltTransferID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString101 + "  FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString101 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PreBuiltTransferID] ) AS DK_PAGENUM   FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString101 + " FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID] "
        End If
        cmiPreBuiltTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiPreBuiltTransferSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiPreBuiltTransferSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PreBuiltTransferID", System.Data.DbType.Int64))
        End If
        cmiPreBuiltTransferSelect5.SetParameter(0, rowiPreBuiltTransfer("PreBuiltTransferID"))
        iPreBuiltTransferSelect5 = cmiPreBuiltTransferSelect5.FetchData()
        RcdFound101 = 0
        ScanLoadIprebuilttransfer()
        LoadDataIprebuilttransfer(maxRows)

    End Sub
    ''' <summary>
    ''' Same three query shapes as the ID scan, filtered by ItemID; the key value is read from
    ''' rowiPreBuiltTransfer, which the caller must set first.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString101 + "  FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString101 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PreBuiltTransferID] ) AS DK_PAGENUM   FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString101 + " FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID] "
        End If
        cmiPreBuiltTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiPreBuiltTransferSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiPreBuiltTransferSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
        End If
        cmiPreBuiltTransferSelect5.SetParameter(0, rowiPreBuiltTransfer("ItemID"))
        iPreBuiltTransferSelect5 = cmiPreBuiltTransferSelect5.FetchData()
        RcdFound101 = 0
        ScanLoadIprebuilttransfer()
        LoadDataIprebuilttransfer(maxRows)

    End Sub
    ''' <summary>
    ''' Full-table form of the scan, with an empty WHERE and no parameters.
    ''' </summary>
    Private Sub ScanStartIprebuilttransfer(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString101 + "  FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString101 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PreBuiltTransferID] ) AS DK_PAGENUM   FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString101 + " FROM [iPreBuiltTransfer] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PreBuiltTransferID] "
        End If
        cmiPreBuiltTransferSelect5 = connDefault.GetCommand(scmdbuf, False)
        iPreBuiltTransferSelect5 = cmiPreBuiltTransferSelect5.FetchData()
        RcdFound101 = 0
        ScanLoadIprebuilttransfer()
        LoadDataIprebuilttransfer(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader, records in HasMoreRows whether another row exists, and loads that row
    ''' into the current detached row.
    ''' </summary>
    Private Sub ScanNextIprebuilttransfer()
        cmiPreBuiltTransferSelect5.HasMoreRows = iPreBuiltTransferSelect5.Read()
        RcdFound101 = 0
        ScanLoadIprebuilttransfer()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into rowiPreBuiltTransfer by ordinal and sets RcdFound101 to
    ''' 1. When no row remains, RcdFound101 keeps the 0 its callers set beforehand.
    ''' </summary>
    Private Sub ScanLoadIprebuilttransfer()
        Gx_mode = StatementType.Select
        If cmiPreBuiltTransferSelect5.HasMoreRows Then
            RcdFound101 = 1
            rowiPreBuiltTransfer("PreBuiltTransferID") = dsDefault.Db.GetInt64(iPreBuiltTransferSelect5, 0)
            rowiPreBuiltTransfer("PreBuiltQuantity") = dsDefault.Db.GetInt32(iPreBuiltTransferSelect5, 1)
            rowiPreBuiltTransfer("ItemID") = dsDefault.Db.GetInt64(iPreBuiltTransferSelect5, 2)

        End If
    End Sub
    ''' <summary>
    ''' Closes the scan reader; LoadDataIprebuilttransfer calls this whether or not any rows were
    ''' found.
    ''' </summary>
    Private Sub ScanEndIprebuilttransfer()
        iPreBuiltTransferSelect5.Close()
    End Sub
#End Region

#Region " AfterConfirm Routines "
    ''' <summary>
    ''' Raises Updating with the current Gx_mode, after the concurrency check and before the SQL.
    ''' </summary>
    Private Sub AfterConfirmIprebuilttransfer()
        OniPreBuiltTransferUpdating(New iPreBuiltTransferEventArgs(rowiPreBuiltTransfer, Gx_mode))

    End Sub
#End Region

#Region " Load Methods "
    Private Sub CreateNewRowIprebuilttransfer()
        rowiPreBuiltTransfer = iPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()
    End Sub
    ''' <summary>
    ''' Loads the whole table or one page of it. BeginLoadData suspends notifications, index upkeep
    ''' and constraints while rows stream in. EndLoadData turns them back on, and EnforceConstraints
    ''' is then restored to its saved setting.
    ''' </summary>
    Private Sub LoadChildIprebuilttransfer(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowIprebuilttransfer()
        Dim WasConstraintsEnforced As Boolean

        WasConstraintsEnforced = iPreBuiltTransferSet.EnforceConstraints
        iPreBuiltTransferSet.iPreBuiltTransfer.BeginLoadData()

        ScanStartIprebuilttransfer(startRow, maxRows)
        iPreBuiltTransferSet.iPreBuiltTransfer.EndLoadData()
        iPreBuiltTransferSet.EnforceConstraints = WasConstraintsEnforced

    End Sub

    ''' <summary>
    ''' Drives the scan loop: each pass counts a row, attaches the filled row, makes a fresh
    ''' detached row and reads the next record. It stops when the reader is exhausted or maxRows
    ''' rows are in. A negative maxRows never equals the count, so everything loads, and the last
    ''' fresh row is never attached.
    ''' </summary>
    Private Sub LoadDataIprebuilttransfer(ByVal maxRows As Integer)
        Dim recordsLoaded As Integer
        recordsLoaded = 0
        If Not RcdFound101 = 0 Then
            ScanLoadIprebuilttransfer()
            While (Not RcdFound101 = 0) AndAlso (Not recordsLoaded = maxRows)
                recordsLoaded = recordsLoaded + 1
                LoadRowIprebuilttransfer()
                CreateNewRowIprebuilttransfer()
                ScanNextIprebuilttransfer()
            End While
        End If

        ' The loop leaves RcdFound101 at 0 after its final empty read, so it is set back to 1 when
        ' anything was loaded.
        If recordsLoaded > 0 Then RcdFound101 = 1

        ScanEndIprebuilttransfer()

        ' Leaves rowiPreBuiltTransfer on the table's last row, which is a row that was already
        ' there if this scan loaded nothing.
        If iPreBuiltTransferSet.iPreBuiltTransfer.Count > 0 Then
            rowiPreBuiltTransfer = iPreBuiltTransferSet.iPreBuiltTransfer(iPreBuiltTransferSet.iPreBuiltTransfer.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Applies the same constraint handling as LoadChildIprebuilttransfer around the key scan.
    ''' </summary>
    Private Sub LoadByPreBuiltTransferID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Set constraints
        Dim WasConstraintsEnforced As Boolean

        WasConstraintsEnforced = iPreBuiltTransferSet.EnforceConstraints
        iPreBuiltTransferSet.iPreBuiltTransfer.BeginLoadData()

        ScanByPreBuiltTransferID(startRow, maxRows)
        iPreBuiltTransferSet.iPreBuiltTransfer.EndLoadData()
        iPreBuiltTransferSet.EnforceConstraints = WasConstraintsEnforced

        If iPreBuiltTransferSet.iPreBuiltTransfer.Count > 0 Then
            rowiPreBuiltTransfer = iPreBuiltTransferSet.iPreBuiltTransfer(iPreBuiltTransferSet.iPreBuiltTransfer.Count - 1)
        End If

    End Sub
    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Set constraints
        Dim WasConstraintsEnforced As Boolean

        WasConstraintsEnforced = iPreBuiltTransferSet.EnforceConstraints
        iPreBuiltTransferSet.iPreBuiltTransfer.BeginLoadData()

        ScanByItemID(startRow, maxRows)
        iPreBuiltTransferSet.iPreBuiltTransfer.EndLoadData()
        iPreBuiltTransferSet.EnforceConstraints = WasConstraintsEnforced

        If iPreBuiltTransferSet.iPreBuiltTransfer.Count > 0 Then
            rowiPreBuiltTransfer = iPreBuiltTransferSet.iPreBuiltTransfer(iPreBuiltTransferSet.iPreBuiltTransfer.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Attaching here is what puts a scanned row into the caller's table; until then the row is
    ''' detached.
    ''' </summary>
    Private Sub AddRowIprebuilttransfer()
        iPreBuiltTransferSet.iPreBuiltTransfer.AddiPreBuiltTransferRow(rowiPreBuiltTransfer)
    End Sub
#End Region

#End Region

#Region " On Delete, Insert, and Update Triggers "


    Private Sub OniPreBuiltTransferUpdated(ByVal e As iPreBuiltTransferEventArgs)
        RaiseEvent iPreBuiltTransferUpdated(Me, e)
    End Sub
    Private Sub OniPreBuiltTransferUpdating(ByVal e As iPreBuiltTransferEventArgs)
        RaiseEvent iPreBuiltTransferUpdating(Me, e)
    End Sub
#End Region

#Region " Cleanup "
    ''' <summary>
    ''' Disposes the per-call DataStore; each public method reaches this in Finally, and the next
    ''' call rebuilds the store in InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Resets per-call state. The original-value fields get fresh Object instances, which never
    ''' Equal a database value, until ReadRowIprebuilttransfer sets them. A transaction in the named
    ''' thread data slot is used only when Transaction is still Nothing, so an explicitly set one
    ''' takes precedence.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound101 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__PreBuiltQuantityOriginal = New Object()

        m__ItemIDOriginal = New Object()

        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
