' Reads rows of the iInventoryNewPO table into a typed iInventoryNewPODataSet and writes the data
' set's pending changes back, exposed as an IDataAdapter. The load, count and update calls start
' with InitializeMembers, which builds a fresh DataStore and resets the working fields. Rows then
' move through the shared cursor row rowiInventoryNewPO, and the call ends with Cleanup, which
' disposes the store. Reads use a scan pipeline: a Scan method builds the SELECT text with
' optional paging, LoadDataIinventorynewpo walks the reader and appends each filled row, and
' ScanEnd closes it. Update handles changed rows in one transaction, checks each against the
' database under an update lock, raises Updating and Updated around every statement, and rolls
' back on any exception.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Resources
Imports System.Threading
Imports Microsoft.VisualBasic
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
'''  Update database
''' </summary>
<Serializable()> _
Public Class iInventoryNewPODataAdapter
    Inherits System.Object
    Implements System.Data.IDataAdapter
    Implements IiInventoryNewPODataAdapter

   #Region "Statics"
    ''' <summary>
    ''' The data set the current call reads into or writes from. InitializeMembers replaces it with
    ''' an empty set, and each entry point then points it at the caller's set.
    ''' </summary>
    <NonSerialized()> Private iInventoryNewPOSet As iInventoryNewPODataSet
    #End Region

   #Region "Transactions"
    <NonSerialized()> Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's data slot rather than from the property
    ''' setter. Initialize then reloads it from the slot on every call, while a transaction set by
    ''' the caller is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Setting this marks the transaction as supplied by the caller, so Initialize stops replacing
    ''' it. Setting Nothing hands control back to the thread slot on the next call.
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
    #End Region

   #Region "Search structure"
    ''' <summary>
    ''' The row cursor shared by every load and write step. Scans fill it and append it, Update
    ''' points it at each changed row in turn, and every SQL parameter binding reads from it.
    ''' </summary>
    <NonSerialized()> Private rowiInventoryNewPO As iInventoryNewPODataSet.iInventoryNewPORow

    #End Region

   #Region "Auxiliar variables Fill"
    ''' <summary>
    ''' Created on first use by GetFillParameters. Once it exists, Fill(dataSet) loads only the row
    ''' whose ID is in the first parameter's Value, not the whole table.
    ''' </summary>
    <NonSerialized()> Private fillDataParameters As DbParameter()
    #End Region

   #Region "Fill by iInventoryNewPO"

    ''' <summary>
    ''' Column list using the TM1 alias. Its order (0 = ID through 6 = ShipTo) must match the
    ''' ordinal reads in ScanLoadIinventorynewpo.
    ''' </summary>
    <NonSerialized()> Private ReadOnly m_SelectString125 As String = "TM1.[InventoryNewPOID], TM1.[InventoryNewPODate], TM1.[InventoryNewPOUserName], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo]"

    #End Region

   #Region "Events Handling"
    Public Delegate Sub iInventoryNewPOUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryNewPOEventArgs)

    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE has run, while the transaction is still open. For
    ''' inserts the row already carries the identity value returned by the database.
    ''' </summary>
    Public Event iInventoryNewPOUpdated As iInventoryNewPOUpdateEventHandler

    Private Sub OniInventoryNewPOUpdated(ByVal e As iInventoryNewPOEventArgs)
        ' iInventoryNewPOUpdatedEvent is the field VB declares implicitly for the event, so this
        ' check skips building the call when no handler is attached.
        If Not iInventoryNewPOUpdatedEvent Is Nothing Then
            RaiseEvent iInventoryNewPOUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised by AfterConfirmIinventorynewpo after the concurrency check passes and before the SQL
    ''' statement runs, carrying the current Gx_mode. A handler that throws aborts the whole Update
    ''' and rolls it back.
    ''' </summary>
    Public Event iInventoryNewPOUpdating As iInventoryNewPOUpdateEventHandler

    Private Sub OniInventoryNewPOUpdating(ByVal e As iInventoryNewPOEventArgs)
        If Not iInventoryNewPOUpdatingEvent Is Nothing Then
            RaiseEvent iInventoryNewPOUpdating(Me, e)
        End If
    End Sub

    #End Region

   #Region "Shared variables declaration"
    ''' <summary>
    ''' 1 when the last read produced a row, 0 otherwise. The scan loop uses it as its continue
    ''' flag, and FillByInventoryNewPOID turns it into its Boolean result.
    ''' </summary>
    <NonSerialized()> Dim RcdFound125 As Short
    <NonSerialized()> Dim IsModified As Short
    <NonSerialized()> Dim recordCount As Int32
    ''' <summary>
    ''' Holds the SQL text the scan methods build before it is handed to GetCommand.
    ''' </summary>
    <NonSerialized()> Dim scmdbuf As String
    ''' <summary>
    ''' Either empty, which scans the whole table, or the ID filter. It is spliced into every shape
    ''' of the scan query.
    ''' </summary>
    <NonSerialized()> Dim m_WhereString As String
    ' Array Attributtes
    <NonSerialized()> Dim _Gxremove As Boolean
    ' Before Validate Attributes
    <NonSerialized()> Dim _Condition As Boolean
    #End Region

   #Region "Private Members"
    ''' <summary>
    ''' Created anew by each InitializeMembers and disposed by Cleanup, so it lives for a single
    ''' call. The connection, commands and readers all come from it.
    ''' </summary>
    <NonSerialized()> Dim dsDefault As DataStore
    <NonSerialized()> Dim resourceManager As System.Resources.ResourceManager
    <NonSerialized()> Dim resourceManagerTables As System.Resources.ResourceManager

    <NonSerialized()> Dim connDefault As ReadWriteConnection

    <NonSerialized()> Dim cmiInventoryNewPOSelect1 As ReadWriteCommand
    <NonSerialized()> Dim iInventoryNewPOSelect1 As IDataReader

    ''' <summary>
    ''' This command and its reader hold a scan's open cursor across ScanStart or ScanBy, then
    ''' ScanNext, then ScanEnd.
    ''' </summary>
    <NonSerialized()> Dim cmiInventoryNewPOSelect4 As ReadWriteCommand
    <NonSerialized()> Dim iInventoryNewPOSelect4 As IDataReader

    #End Region

   #Region "Mode Methods"
    ''' <summary>
    ''' Statement kind for the row being written, taken from its RowState. The concurrency check is
    ''' skipped for Insert, and the value is passed to Updating handlers.
    ''' </summary>
    Private Gx_mode As StatementType
    <NonSerialized()> Dim sMode125 As StatementType

    #End Region

   #Region "Original Value Methods"
    ''' <summary>
    ''' Snapshots of each column as it was when the row was loaded. They are compared with the
    ''' database's current values before any write. Initialize resets each one to a placeholder
    ''' object.
    ''' </summary>
    <NonSerialized()> Dim m__InventoryNewPODateOriginal As Object
    <NonSerialized()> Dim m__InventoryNewPOUserNameOriginal As Object
    <NonSerialized()> Dim m__InventoryNewPONoOriginal As Object
    <NonSerialized()> Dim m__InventoryNewPODatePlacedOriginal As Object
    <NonSerialized()> Dim m__InventoryNewPODateRequiredOriginal As Object
    <NonSerialized()> Dim m__InventoryNewPOShipToOriginal As Object
    #End Region

    ''' <summary>
    ''' Resets per-call state in three steps: a blank data set, cleared working fields with the
    ''' transaction resolved from the property or the thread slot, and a new SQL Server DataStore
    ''' built from the configured connection string and the slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        iInventoryNewPOSet = New iInventoryNewPODataSet

        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
   #Region "TableAdapter Methods"
#Region "Mappings"

    ''' <summary>
    '''  Not implemented: drag a DeklaritTable from the server project to this field to enable automatic mapping
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every get, so mappings a caller adds are not
            ' kept and column names are used as they stand.
            Dim OutConverter As System.Data.Common.DataTableMappingCollection
            OutConverter = New System.Data.Common.DataTableMappingCollection()

            Return OutConverter
        End Get
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Always reports Ignore, and the setter discards any value given to it.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal value As System.Data.MissingSchemaAction)

        End Set
    End Property

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Always reports Passthrough, and the setter discards any value given to it.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal value As System.Data.MissingMappingAction)

        End Set
    End Property

#End Region
#Region "FillSchema"

    ''' <summary>
    '''  Not implemented: drag a DeklaritTable from the server project to this field to enable automatic mapping
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Does not query the database and ignores schemaType. It returns the tables already in the
        ' data set, in their current order. An empty set gives a zero-length array because the
        ' upper bound is -1.
        Dim OutParameter(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(OutParameter, 0)
        Return OutParameter
    End Function

#End Region
#Region "Fill/Update"
#Region "Fill"
    Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewPODataSet, ByVal dataRecord As IDataRecord) As Integer
        ' The key comes from the InventoryNewPOID column. CLng throws if that value is DBNull or
        ' not numeric.
        Return Fill(dataSet, CLng(dataRecord("InventoryNewPOID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewPODataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("InventoryNewPOID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewPODataSet, ByVal inventoryNewPOID As System.Int64) As Integer Implements IiInventoryNewPODataAdapter.Fill
        ' Counts rows before and after the load, so the result is the number added. For example, 5
        ' rows before and one row loaded returns 1.
        Dim rowsBefore As Integer = dataSet.iInventoryNewPO.Rows.Count
        If Not FillByInventoryNewPOID(dataSet, inventoryNewPOID) Then
            ' The message is the general "inex" resource formatted with the table's display name
            ' from the Tables resource.
            Throw New iInventoryNewPONotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryNewPO")))
        End If

        Return dataSet.iInventoryNewPO.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iInventoryNewPODataSet) As Integer Implements IiInventoryNewPODataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iInventoryNewPO.Rows.Count
        If Not fillDataParameters Is Nothing Then
            ' Used after GetFillParameters has been called. The first parameter's Value is turned
            ' into text and parsed as a Long, so a non-numeric value throws FormatException.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                ' The connection is bound to the transaction that Initialize resolved.
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                iInventoryNewPOSet = dataSet

                ' A start row of 0 with maxRows -1 selects the unpaged query, and the load loop
                ' never stops early because the counter cannot reach -1.
                LoadChildIinventorynewpo(0, -1)

                ' AcceptChanges marks every row in the caller's set as Unchanged, including edits
                ' already pending there, so a later Update will not write them.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return dataSet.iInventoryNewPO.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillByInventoryNewPOID(ByVal dataSet As iInventoryNewPODataSet, ByVal inventoryNewPOID As System.Int64) As Boolean Implements IiInventoryNewPODataAdapter.FillByInventoryNewPOID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iInventoryNewPOSet = dataSet
        rowiInventoryNewPO = iInventoryNewPOSet.iInventoryNewPO.NewiInventoryNewPORow()

        rowiInventoryNewPO.InventoryNewPOID = inventoryNewPOID

        Try
            LoadByInventoryNewPOID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataIinventorynewpo leaves this at 1 whenever it appended at least one row. For
        ' example, one match sets the counter to 1, the final ScanNext clears the flag, and the
        ' flag is then restored, so the result is True.
        If RcdFound125 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryNewPODataAdapter.Fill
        ' A typed set goes straight through and gets that overload's added-row count. Any other
        ' DataSet is filled through a temporary typed set that is merged in, and the result is the
        ' temporary set's row count.
        iInventoryNewPOSet = TryCast(dataSet, iInventoryNewPODataSet)

        If Not iInventoryNewPOSet Is Nothing Then
            Return Fill(iInventoryNewPOSet)
        End If

        iInventoryNewPOSet = New iInventoryNewPODataSet()
        Fill(iInventoryNewPOSet)
        dataSet.Merge(iInventoryNewPOSet)
        Return iInventoryNewPOSet.iInventoryNewPO.Rows.Count
    End Function

    ''' <summary>
    ''' startRow is the zero-based number of rows to skip and maxRows is the page size. For example,
    ''' 20 and 10 select ROW_NUMBER 21 to 30, and a negative maxRows loads every row.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iInventoryNewPODataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryNewPODataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iInventoryNewPOSet = dataSet

        Try
            LoadChildIinventorynewpo(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IiInventoryNewPODataAdapter.GetRecordCount
        Dim OutGetRecordCount As Int32

        Try
            InitializeMembers()

            OutGetRecordCount = GetInternalRecordCount()

        Finally
            Cleanup()
        End Try

        Return OutGetRecordCount
    End Function

    Private Function GetInternalRecordCount() As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hint means the count takes no shared locks, so it does not wait on open
        ' writers.
        cmiInventoryNewPOSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryNewPO] WITH (NOLOCK) ", False)
        iInventoryNewPOSelect1 = cmiInventoryNewPOSelect1.FetchData()

        ' A null count is treated as 0.
        If iInventoryNewPOSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iInventoryNewPOSelect1.GetInt32(0)
        End If

        iInventoryNewPOSelect1.Close()
        Return recordCount
    End Function

#Region "GetFillParameters"

    ''' <summary>
    ''' Returns the InventoryNewPOID parameter info. This parameter can be used to force a record return. One or several parameters can be changed
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The same array is returned on every call, so a Value the caller sets on it stays in
        ' place for the next Fill(dataSet).
        If Not fillDataParameters Is Nothing Then
            Return fillDataParameters
        End If

        ' Instance dbfactory for default database provider
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

        ' Create parameters and set the properties
        Dim parameterInventoryNewPOID As DbParameter
        ' Built through the SqlClient provider factory and typed Int64. Its name has no @ prefix
        ' because only its Value is read back.
        parameterInventoryNewPOID = factory.CreateParameter()
        parameterInventoryNewPOID.ParameterName = "InventoryNewPOID"
        parameterInventoryNewPOID.DbType = DbType.Int64

        fillDataParameters = New DbParameter() {parameterInventoryNewPOID}

        Return fillDataParameters
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Every write shares one transaction on connDefault. After the commit AcceptChanges clears the
    ''' pending state, and on any exception the transaction is rolled back and the exception is
    ''' passed on.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryNewPODataAdapter.Update
        Dim OutUpdate As Integer

        ' The argument must be an iInventoryNewPODataSet or Nothing. Nothing leads to the
        ' ArgumentException below, and any other DataSet fails this conversion.
        Dim typedSet As iInventoryNewPODataSet = dataSet
        InitializeMembers()

        iInventoryNewPOSet = typedSet

        ' Set Transaction
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not iInventoryNewPOSet Is Nothing Then
            Try
                connDefault.BeginTransaction()

                For Each rowiInventoryNewPOLoopVariable As iInventoryNewPODataSet.iInventoryNewPORow In iInventoryNewPOSet.iInventoryNewPO
                    rowiInventoryNewPO = rowiInventoryNewPOLoopVariable
                    ' Only rows that the helper reports as changed are written. Unchanged rows
                    ' cost no SQL.
                    If Helpers.IsRowChanged(rowiInventoryNewPO) Then
                        ' Must run first. It sets Gx_mode, normalises the date columns, captures
                        ' the original values and, for deleted rows, sets _Gxremove and swaps the
                        ' cursor to a copy.
                        ReadRowIinventorynewpo()
                        ' Check for the current RowModified
                        If rowiInventoryNewPO.RowState = DataRowState.Added Then
                            InsertIinventorynewpo()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIinventorynewpo()
                            End If
                        End If
                    End If
                Next

                ' The commit comes after the loop, so either every changed row is saved or none
                ' is.
                connDefault.Commit()

                ' Runs only after a successful commit, so a failed Update leaves the rows pending
                ' for a retry.
                dataSet.AcceptChanges()
            Catch exception As Exception
                connDefault.Rollback()

                Throw exception
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' A null data set still releases the store before it throws.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return OutUpdate

    End Function

   #End Region
   #End Region

   #Region "Exceptions"
    ''' <summary>
    ''' Thrown by Fill when no row matches the requested ID.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPONotFoundException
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
        ''' The serialization constructor, which lets the exception be rebuilt after crossing a
        ''' serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when the locking read in the concurrency check finds the row locked.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPODataLockedException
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
    ''' Thrown when the stored row no longer exists or differs in any column from the values
    ''' originally loaded.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryNewPODataChangedException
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

   #Region "Methods"

    #Region "Dispose"
    Protected Sub Cleanup()
        ' Disposes the per-call DataStore. It is called from the Finally blocks of the load and
        ' count methods and from both branches of Update.
        dsDefault.Dispose()
    End Sub

    #End Region

    ' Initialize
    Private Sub Initialize()
        ' General messages come from the library's shared resource manager, and table display
        ' names come from the executing assembly's "Tables" resource.
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        RcdFound125 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__InventoryNewPODateOriginal = New Object()
        m__InventoryNewPOUserNameOriginal = New Object()
        m__InventoryNewPONoOriginal = New Object()
        m__InventoryNewPODatePlacedOriginal = New Object()
        m__InventoryNewPODateRequiredOriginal = New Object()
        m__InventoryNewPOShipToOriginal = New Object()
        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' With no transaction set, the one stored in the thread's named data slot is used, so
        ' calls on that thread join it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property resets daTransactionFromSlot to False, so the next
            ' line must set it back to True. Thread.GetData returns Nothing when the slot is
            ' empty.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub
    #Region "Load methods"

    ' Loads the Detail record
    Private Sub LoadRowIinventorynewpo()
        ' Appends the filled cursor row to the table.
        AddRowIinventorynewpo()
    End Sub

    ' Loads the Detail record
    Private Sub ReadRowIinventorynewpo()
        ' The statement kind is mapped from the row's state. Delete later sets it explicitly.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiInventoryNewPO.RowState)

        If Not rowiInventoryNewPO.RowState = DataRowState.Deleted Then
            ' Each date column is passed through DateTimeUtil.ResetTimeObject and written back, so
            ' the normalised value also stays in the data set. Deleted rows are skipped because
            ' their current values cannot be read or written.
            rowiInventoryNewPO("InventoryNewPODate") = DateTimeUtil.ResetTimeObject(rowiInventoryNewPO("InventoryNewPODate"))
            rowiInventoryNewPO("InventoryNewPODatePlaced") = DateTimeUtil.ResetTimeObject(rowiInventoryNewPO("InventoryNewPODatePlaced"))
            rowiInventoryNewPO("InventoryNewPODateRequired") = DateTimeUtil.ResetTimeObject(rowiInventoryNewPO("InventoryNewPODateRequired"))
        End If

        ' For loaded rows the Original version is what the database should still hold. Added rows
        ' have no Original version, so their current values are used instead, and the concurrency
        ' check does not run in Insert mode.
        If Not rowiInventoryNewPO.RowState = DataRowState.Added Then
            m__InventoryNewPODateOriginal = rowiInventoryNewPO("InventoryNewPODate", DataRowVersion.Original)
            m__InventoryNewPOUserNameOriginal = rowiInventoryNewPO("InventoryNewPOUserName", DataRowVersion.Original)
            m__InventoryNewPONoOriginal = rowiInventoryNewPO("InventoryNewPONo", DataRowVersion.Original)
            m__InventoryNewPODatePlacedOriginal = rowiInventoryNewPO("InventoryNewPODatePlaced", DataRowVersion.Original)
            m__InventoryNewPODateRequiredOriginal = rowiInventoryNewPO("InventoryNewPODateRequired", DataRowVersion.Original)
            m__InventoryNewPOShipToOriginal = rowiInventoryNewPO("InventoryNewPOShipTo", DataRowVersion.Original)
        Else
            m__InventoryNewPODateOriginal = rowiInventoryNewPO("InventoryNewPODate")
            m__InventoryNewPOUserNameOriginal = rowiInventoryNewPO("InventoryNewPOUserName")
            m__InventoryNewPONoOriginal = rowiInventoryNewPO("InventoryNewPONo")
            m__InventoryNewPODatePlacedOriginal = rowiInventoryNewPO("InventoryNewPODatePlaced")
            m__InventoryNewPODateRequiredOriginal = rowiInventoryNewPO("InventoryNewPODateRequired")
            m__InventoryNewPOShipToOriginal = rowiInventoryNewPO("InventoryNewPOShipTo")
        End If

        _Gxremove = (rowiInventoryNewPO.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A deleted row's current values cannot be read, so later steps read the key from this
            ' copy of its original values.
            rowiInventoryNewPO = CType(DataSetUtil.CloneOriginalDataRow(rowiInventoryNewPO), iInventoryNewPODataSet.iInventoryNewPORow)
        End If

    End Sub

    ''' <summary>
    ''' Reads one row by its key into the cursor row and sets RcdFound125 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim prmselCommand As ReadWriteCommand
        Dim prmselDataReader As IDataReader
        prmselCommand = connDefault.GetCommand("SELECT [InventoryNewPOID], [InventoryNewPODate], [InventoryNewPOUserName], [InventoryNewPONo], [InventoryNewPODatePlaced], [InventoryNewPODateRequired], [InventoryNewPOShipTo] FROM [iInventoryNewPO] WITH (NOLOCK) WHERE [InventoryNewPOID] = @InventoryNewPOID ", False)

        ' Parameters are declared only on a command that has none yet. After that, only the value
        ' at position 0 is rebound.
        If prmselCommand.IDbCommand.Parameters.Count = 0 Then
            prmselCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID", DbType.Int64))
        End If
        prmselCommand.SetParameter(0, rowiInventoryNewPO("InventoryNewPOID") )

        prmselDataReader = prmselCommand.FetchData()
        If prmselCommand.HasMoreRows Then
            RcdFound125 = 1
            rowiInventoryNewPO("InventoryNewPOID") = dsDefault.Db.GetInt64(prmselDataReader, 0)
            rowiInventoryNewPO("InventoryNewPODate") = dsDefault.Db.GetDateTime(prmselDataReader, 1)
            rowiInventoryNewPO("InventoryNewPOUserName") = dsDefault.Db.GetString(prmselDataReader, 2)
            rowiInventoryNewPO("InventoryNewPONo") = dsDefault.Db.GetString(prmselDataReader, 3)
            rowiInventoryNewPO("InventoryNewPODatePlaced") = dsDefault.Db.GetDateTime(prmselDataReader, 4)
            rowiInventoryNewPO("InventoryNewPODateRequired") = dsDefault.Db.GetDateTime(prmselDataReader, 5)
            rowiInventoryNewPO("InventoryNewPOShipTo") = dsDefault.Db.GetString(prmselDataReader, 6)
            sMode125 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode125
        Else
            RcdFound125 = 0
        End If

        prmselDataReader.Close()
    End Sub

    ''' <summary>
    ''' Reads the row with UPDLOCK inside the Update transaction. SQL Server then holds an update
    ''' lock until the commit, so no other writer can change the row between this check and the
    ''' write that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIinventorynewpo()
        Dim prmcocCommand As ReadWriteCommand
        Dim prmcocDataReader As IDataReader
        If Gx_mode <> StatementType.Insert Then
            prmcocCommand = connDefault.GetCommand("SELECT [InventoryNewPOID], [InventoryNewPODate], [InventoryNewPOUserName], [InventoryNewPONo], [InventoryNewPODatePlaced], [InventoryNewPODateRequired], [InventoryNewPOShipTo] FROM [iInventoryNewPO] WITH (UPDLOCK) WHERE [InventoryNewPOID] = @InventoryNewPOID ", False)

            If prmcocCommand.IDbCommand.Parameters.Count = 0 Then
                prmcocCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID", DbType.Int64))
            End If
            prmcocCommand.SetParameter(0, rowiInventoryNewPO("InventoryNewPOID") )

            prmcocDataReader = prmcocCommand.FetchData()
            ' When the command reports the row as locked, the reader is closed before the
            ' exception, so the connection is not left with an open reader.
            If prmcocCommand.Locked Then
                prmcocDataReader.Close()
                Throw New iInventoryNewPODataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryNewPO")))
            End If

            _Condition = False
            ' If the row is missing, the OrElse chain stops before any column is read. For
            ' example, a row loaded with PONo "A" that another user has since saved as "B" fails
            ' here, and the whole Update rolls back.
            If (NOT prmcocCommand.HasMoreRows) OrElse (NOT DateTimeUtil.ObjectDateEquals(m__InventoryNewPODateOriginal, dsDefault.Db.GetDateTime(prmcocDataReader, 1)) ) OrElse (NOT StringUtil.ObjectStringEquals(m__InventoryNewPOUserNameOriginal, dsDefault.Db.GetString(prmcocDataReader, 2)) ) OrElse (NOT StringUtil.ObjectStringEquals(m__InventoryNewPONoOriginal, dsDefault.Db.GetString(prmcocDataReader, 3)) ) OrElse (NOT DateTimeUtil.ObjectDateEquals(m__InventoryNewPODatePlacedOriginal, dsDefault.Db.GetDateTime(prmcocDataReader, 4)) ) OrElse (NOT DateTimeUtil.ObjectDateEquals(m__InventoryNewPODateRequiredOriginal, dsDefault.Db.GetDateTime(prmcocDataReader, 5)) ) Then
                _Condition = True
            End If
            ' ShipTo is compared separately, and a mismatch here or any earlier one throws
            ' DataChanged.
            If _Condition OrElse (NOT StringUtil.ObjectStringEquals(m__InventoryNewPOShipToOriginal, dsDefault.Db.GetString(prmcocDataReader, 6)) ) Then
                prmcocDataReader.Close()
                Throw New iInventoryNewPODataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryNewPO")))
            End If

            prmcocDataReader.Close()
        End If

    End Sub

    Private Sub InsertIinventorynewpo()
        Dim prminsCommand As ReadWriteCommand
        Dim prminsDataReader As IDataReader

        ' In Insert mode the concurrency check does nothing, but the Updating event still fires
        ' before the INSERT.
        CheckOptimisticConcurrencyIinventorynewpo()

        AfterConfirmIinventorynewpo()

        ' The ID column is left out of the INSERT so the database generates it. SCOPE_IDENTITY
        ' returns this statement's identity as a decimal, for example 1042 is returned as 1042D.
        prminsCommand = connDefault.GetCommand("INSERT INTO [iInventoryNewPO] ([InventoryNewPODate], [InventoryNewPOUserName], [InventoryNewPONo], [InventoryNewPODatePlaced], [InventoryNewPODateRequired], [InventoryNewPOShipTo]) VALUES (@InventoryNewPODate, @InventoryNewPOUserName, @InventoryNewPONo, @InventoryNewPODatePlaced, @InventoryNewPODateRequired, @InventoryNewPOShipTo); SELECT SCOPE_IDENTITY()", False)

        If prminsCommand.IDbCommand.Parameters.Count = 0 Then
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODate", DbType.Date))
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOUserName", DbType.String, 50))
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPONo", DbType.String, 50))
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODatePlaced", DbType.Date))
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODateRequired", DbType.Date))
            prminsCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOShipTo", DbType.String, 500))
        End If
        prminsCommand.ErrorMask = prminsCommand.ErrorMask Or ErrorMask.DuplicatedKey
        prminsCommand.SetParameterDateObject(0, rowiInventoryNewPO("InventoryNewPODate") )
        prminsCommand.SetParameter(1, rowiInventoryNewPO("InventoryNewPOUserName") )
        prminsCommand.SetParameter(2, rowiInventoryNewPO("InventoryNewPONo") )
        prminsCommand.SetParameterDateObject(3, rowiInventoryNewPO("InventoryNewPODatePlaced") )
        prminsCommand.SetParameterDateObject(4, rowiInventoryNewPO("InventoryNewPODateRequired") )
        prminsCommand.SetParameter(5, rowiInventoryNewPO("InventoryNewPOShipTo") )
        prminsDataReader = prminsCommand.FetchData()
        ' The generated key replaces the row's temporary ID in the data set before the Updated
        ' event, so handlers see the stored key.
        rowiInventoryNewPO.InventoryNewPOID = Convert.ToInt64(prminsDataReader.GetDecimal(0))

        prminsDataReader.Close()

        OniInventoryNewPOUpdated(New iInventoryNewPOEventArgs(rowiInventoryNewPO, StatementType.Insert))

        EndLevelIinventorynewpo()
    End Sub

    Private Sub UpdateIinventorynewpo()
        Dim prmupdCommand As ReadWriteCommand

        CheckOptimisticConcurrencyIinventorynewpo()

        AfterConfirmIinventorynewpo()


        ' The ID is bound last, matching its position in the WHERE clause. SetParameter indexes
        ' must follow the order of Parameters.Add.
        prmupdCommand = connDefault.GetCommand("UPDATE [iInventoryNewPO] SET [InventoryNewPODate]=@InventoryNewPODate, [InventoryNewPOUserName]=@InventoryNewPOUserName, [InventoryNewPONo]=@InventoryNewPONo, [InventoryNewPODatePlaced]=@InventoryNewPODatePlaced, [InventoryNewPODateRequired]=@InventoryNewPODateRequired, [InventoryNewPOShipTo]=@InventoryNewPOShipTo  WHERE [InventoryNewPOID] = @InventoryNewPOID", False)

        If prmupdCommand.IDbCommand.Parameters.Count = 0 Then
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODate", DbType.Date))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOUserName", DbType.String, 50))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPONo", DbType.String, 50))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODatePlaced", DbType.Date))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPODateRequired", DbType.Date))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOShipTo", DbType.String, 500))
            prmupdCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID", DbType.Int64))
        End If
        prmupdCommand.SetParameterDateObject(0, rowiInventoryNewPO("InventoryNewPODate") )
        prmupdCommand.SetParameter(1, rowiInventoryNewPO("InventoryNewPOUserName") )
        prmupdCommand.SetParameter(2, rowiInventoryNewPO("InventoryNewPONo") )
        prmupdCommand.SetParameterDateObject(3, rowiInventoryNewPO("InventoryNewPODatePlaced") )
        prmupdCommand.SetParameterDateObject(4, rowiInventoryNewPO("InventoryNewPODateRequired") )
        prmupdCommand.SetParameter(5, rowiInventoryNewPO("InventoryNewPOShipTo") )
        prmupdCommand.SetParameter(6, rowiInventoryNewPO("InventoryNewPOID") )
        prmupdCommand.ExecuteStmt()

        OniInventoryNewPOUpdated(New iInventoryNewPOEventArgs(rowiInventoryNewPO, StatementType.Update))

        EndLevelIinventorynewpo()
    End Sub

    #End Region

    #Region "Delete methods"
    ' Delete
    Private Sub Delete()
        Dim prmdelCommand As ReadWriteCommand

        ' Forced to Delete so the concurrency check runs and Updating handlers see a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIinventorynewpo()

        AfterConfirmIinventorynewpo()


        prmdelCommand = connDefault.GetCommand("DELETE FROM [iInventoryNewPO]  WHERE [InventoryNewPOID] = @InventoryNewPOID", False)

        If prmdelCommand.IDbCommand.Parameters.Count = 0 Then
            prmdelCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID", DbType.Int64))
        End If
        prmdelCommand.ErrorMask = prmdelCommand.ErrorMask Or ErrorMask.NotFound
        prmdelCommand.SetParameter(0, rowiInventoryNewPO("InventoryNewPOID") )
        prmdelCommand.ExecuteStmt()

        OniInventoryNewPOUpdated(New iInventoryNewPOEventArgs(rowiInventoryNewPO, StatementType.Delete))

        rowiInventoryNewPO.Delete()

        sMode125 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLevelIinventorynewpo()

        Gx_mode = sMode125
    End Sub

    #End Region

    #Region "Scanning methods"

    ' Executes the Level
    Private Sub EndLevelIinventorynewpo()
        ' Clears the modified flag after each row is written.
        IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds the query in one of three shapes: with maxRows 0 or more and startRow 0 it uses TOP
    ''' maxRows, with startRow above 0 a ROW_NUMBER window, and with maxRows below 0 no limit. For
    ''' example, startRow 0 and maxRows 10 gives TOP 10, and maxRows 0 returns nothing.
    ''' </summary>
    Private Sub ScanByInventoryNewPOID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryNewPOID] = @InventoryNewPOID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString125 & "  FROM [iInventoryNewPO] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewPOID]"

            Else
                ' The window runs from startRow+1 to startRow+maxRows because ROW_NUMBER starts at
                ' 1. The bounds are built from Integer values.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString125 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewPOID] ) AS DK_PAGENUM   FROM [iInventoryNewPO] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString125 & " FROM [iInventoryNewPO] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewPOID] "

        End If

        cmiInventoryNewPOSelect4 = connDefault.GetCommand(scmdbuf, False)

        If cmiInventoryNewPOSelect4.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewPOSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryNewPOID",  DbType.Int64))
        End If
        ' Binds the key from the cursor row that FillByInventoryNewPOID prepared.
        cmiInventoryNewPOSelect4.SetParameter(0, rowiInventoryNewPO("InventoryNewPOID") )
        iInventoryNewPOSelect4 = cmiInventoryNewPOSelect4.FetchData()

        RcdFound125 = 0
        ' ScanLoad checks HasMoreRows directly after FetchData, so the first result row is read
        ' into the cursor before the loop starts.
        ScanLoadIinventorynewpo()
        LoadDataIinventorynewpo(maxRows)

    End Sub

    ''' <summary>
    ''' The same three query shapes as the key scan, with no WHERE clause and no parameter.
    ''' </summary>
    Private Sub ScanStartIinventorynewpo(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""


        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString125 & "  FROM [iInventoryNewPO] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewPOID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString125 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryNewPOID] ) AS DK_PAGENUM   FROM [iInventoryNewPO] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString125 & " FROM [iInventoryNewPO] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryNewPOID] "

        End If

        cmiInventoryNewPOSelect4 = connDefault.GetCommand(scmdbuf, False)
        iInventoryNewPOSelect4 = cmiInventoryNewPOSelect4.FetchData()

        RcdFound125 = 0
        ScanLoadIinventorynewpo()
        LoadDataIinventorynewpo(maxRows)

    End Sub

    Private Sub ScanNextIinventorynewpo()
        ' Stores the result of Read in HasMoreRows so ScanLoad can tell when the data has run out.
        cmiInventoryNewPOSelect4.HasMoreRows = iInventoryNewPOSelect4.Read()

        RcdFound125 = 0
        ScanLoadIinventorynewpo()
    End Sub

    Private Sub ScanLoadIinventorynewpo()
        Gx_mode = StatementType.Select

        ' Column ordinals follow m_SelectString125. When the rows are exhausted the cursor row is
        ' left as it was and RcdFound125 stays 0.
        If cmiInventoryNewPOSelect4.HasMoreRows Then
            RcdFound125 = 1
            rowiInventoryNewPO("InventoryNewPOID") = dsDefault.Db.GetInt64(iInventoryNewPOSelect4, 0)
            rowiInventoryNewPO("InventoryNewPODate") = dsDefault.Db.GetDateTime(iInventoryNewPOSelect4, 1)
            rowiInventoryNewPO("InventoryNewPOUserName") = dsDefault.Db.GetString(iInventoryNewPOSelect4, 2)
            rowiInventoryNewPO("InventoryNewPONo") = dsDefault.Db.GetString(iInventoryNewPOSelect4, 3)
            rowiInventoryNewPO("InventoryNewPODatePlaced") = dsDefault.Db.GetDateTime(iInventoryNewPOSelect4, 4)
            rowiInventoryNewPO("InventoryNewPODateRequired") = dsDefault.Db.GetDateTime(iInventoryNewPOSelect4, 5)
            rowiInventoryNewPO("InventoryNewPOShipTo") = dsDefault.Db.GetString(iInventoryNewPOSelect4, 6)

        End If

    End Sub

    Private Sub ScanEndIinventorynewpo()
        iInventoryNewPOSelect4.Close()
    End Sub

    #End Region

    #Region "AfterConfirm methods"
    ' Executes After Confirm
    Private Sub AfterConfirmIinventorynewpo()
        ' The event arguments carry the row being written and the current mode, which is Insert,
        ' Update or Delete.
        OniInventoryNewPOUpdating(New iInventoryNewPOEventArgs(rowiInventoryNewPO, Me.Gx_mode))
    End Sub
    #End Region

    #Region "Create New Row methods"
    Private Sub CreateNewRowIinventorynewpo()
        ' A fresh row from the table that is not yet added. The next ScanLoad fills it.
        rowiInventoryNewPO = iInventoryNewPOSet.iInventoryNewPO.NewiInventoryNewPORow()

    End Sub
    #End Region

    #Region "Child methods"

    ' Loads the records for children 
    Private Sub LoadChildIinventorynewpo(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' BeginLoadData suspends notifications, index upkeep and constraints while rows are
        ' appended, and EndLoadData restores them. The EnforceConstraints setting is saved and put
        ' back afterwards.
        CreateNewRowIinventorynewpo()

        Dim bEnforceConstraints As Boolean = iInventoryNewPOSet.EnforceConstraints

        iInventoryNewPOSet.iInventoryNewPO.BeginLoadData()

        Me.ScanStartIinventorynewpo(startRow, maxRows)

        iInventoryNewPOSet.iInventoryNewPO.EndLoadData()
        iInventoryNewPOSet.EnforceConstraints = bEnforceConstraints
    End Sub

    ' Loads the data for children 
    Private Sub LoadDataIinventorynewpo(ByVal maxRows As Integer)
        ' Each pass appends the filled row, creates a new blank row and advances the reader. The
        ' loop stops when the rows run out or the counter reaches maxRows. For example, 3 rows
        ' with maxRows 2 appends two. The last blank row is never added.
        Dim foundRecord As Int32 = 0
        If RcdFound125 <> 0 Then

            ScanLoadIinventorynewpo()
            Do While (RcdFound125 <> 0 AndAlso foundRecord <> maxRows)
                foundRecord = foundRecord + 1

                LoadRowIinventorynewpo()
                CreateNewRowIinventorynewpo()

                ScanNextIinventorynewpo()
            Loop

        End If

        ' ScanNext leaves the flag at 0 after the final row, so it is restored to 1 when anything
        ' was loaded. FillByInventoryNewPOID relies on this.
        If foundRecord > 0 Then
            RcdFound125 = 1

        End If

        ScanEndIinventorynewpo()

        ' Points the cursor at the table's last row rather than the unused blank row. If nothing
        ' was loaded, that may be a row that was already in the set.
        If iInventoryNewPOSet.iInventoryNewPO.Count > 0 Then
            rowiInventoryNewPO = iInventoryNewPOSet.iInventoryNewPO(iInventoryNewPOSet.iInventoryNewPO.Count - 1)

        End If

    End Sub

    ''' <summary>
    ''' The same load bracket as LoadChildIinventorynewpo, but filtered by the key the caller placed
    ''' in the cursor row.
    ''' </summary>
    Private Sub LoadByInventoryNewPOID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bEnforceConstraints As Boolean = iInventoryNewPOSet.EnforceConstraints

        iInventoryNewPOSet.iInventoryNewPO.BeginLoadData()

        ScanByInventoryNewPOID(startRow, maxRows)

        iInventoryNewPOSet.iInventoryNewPO.EndLoadData()
        iInventoryNewPOSet.EnforceConstraints = bEnforceConstraints

        If iInventoryNewPOSet.iInventoryNewPO.Count > 0 Then
            rowiInventoryNewPO = iInventoryNewPOSet.iInventoryNewPO(iInventoryNewPOSet.iInventoryNewPO.Count - 1)

        End If

    End Sub

    #End Region

    #End Region

    #Region "Add Rows"
    Private Sub AddRowIinventorynewpo()
        ' The row must come from this table and not be added yet, as rows made by
        ' CreateNewRowIinventorynewpo are.
        iInventoryNewPOSet.iInventoryNewPO.AddiInventoryNewPORow(rowiInventoryNewPO)

    End Sub

    #End Region

    #Region "Support Classes"


    ''' <summary>
    ''' The adapter does not read Row back after raising an event, so assigning it in a handler does
    ''' not change what is written.
    ''' </summary>
    Public Class iInventoryNewPOEventArgs
        Inherits System.EventArgs

        Public Sub New(ByVal row As iInventoryNewPODataSet.iInventoryNewPORow, ByVal statementType As StatementType)
            ' VB names are case-insensitive, so m_dataRow and m_DataRow are the same field.
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_StatementType
            End Get
        End Property

        Public Property Row() As iInventoryNewPODataSet.iInventoryNewPORow
            Get
                Return Me.m_DataRow
            End Get
            Set(ByVal value As iInventoryNewPODataSet.iInventoryNewPORow)
                Me.m_DataRow = value
            End Set
        End Property

        Private m_StatementType As StatementType
        Private m_DataRow As iInventoryNewPODataSet.iInventoryNewPORow
    End Class
    #End Region

End Class
