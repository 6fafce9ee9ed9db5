#Region " Option Statements "
Option Explicit On
Option Strict On
#End Region

#Region " Imports Statements "
Imports Deklarit.Data
Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports Deklarit
#End Region


''' <summary>
''' Adapter for the iUserContact table; every statement it issues targets SQL Server through the
''' SqlServer2005Handler set up in InitializeMembers.
''' </summary>
Public Class iUserContactDataAdapter
    Implements IDataAdapter
    Implements IiUserContactDataAdapter

#Region " Variables "
    ''' <summary>
    ''' Dataset being filled or saved. InitializeMembers replaces it with a new empty set, and each
    ''' public method then points it at the caller's dataset before touching rows.
    ''' </summary>
    Private iUserContactSet As iUserContactDataSet
    ''' <summary>
    ''' Handed to GetReadWriteConnection on every call; Nothing unless set by the caller or found in
    ''' the thread data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction came from the thread data slot, so Initialize reads the slot
    ''' again on the next call; setting Transaction from outside clears it and pins that
    ''' transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    'Current Row Loaded, New Row to be Inserted or Deleted
    Private rowiUserContact As iUserContactDataSet.iUserContactRow
    ''' <summary>
    ''' Built lazily by GetFillParameters. Once it exists, Fill(dataSet) stops loading every row and
    ''' loads only the row whose UserContactID is the first parameter's value.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by the three Scan methods; ScanLoadIusercontact reads the result by
    ''' ordinal, so the order UserContactID, UserID, ContactID must match ordinals 0, 1 and 2 there.
    ''' </summary>
    Private ReadOnly m_SelectString119 As String = "TM1.[UserContactID], TM1.[UserID], T2.[ContactID]"
#End Region

#Region " Event Declarations "
    ''' <summary>
    ''' Signature shared by both events; the args carry the row and the statement kind being run.
    ''' </summary>
    Public Delegate Sub iUserContactUpdateEventHandler(ByVal sender As Object, ByVal e As iUserContactEventArgs)
    ''' <summary>
    ''' Raised after the INSERT, UPDATE or DELETE has run, while the transaction is still open.
    ''' </summary>
    Public Event iUserContactUpdated As iUserContactUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmIusercontact after the concurrency and foreign key checks but
    ''' before the SQL runs, so a handler that changes fields of e.Row changes the values sent,
    ''' because the args hold the same row object as rowiUserContact.
    ''' </summary>
    Public Event iUserContactUpdating As iUserContactUpdateEventHandler
#End Region

#Region " Event Argument Class "
    ''' <summary>
    ''' Event payload pairing a row with the StatementType (Insert, Update or Delete) it is being
    ''' saved with.
    ''' </summary>
    Public Class iUserContactEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As iUserContactDataSet.iUserContactRow

        Public Sub New(ByVal row As iUserContactDataSet.iUserContactRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Setting Row only replaces the reference inside these args; the adapter keeps writing the
        ''' row it already holds.
        ''' </summary>
        Public Property Row() As iUserContactDataSet.iUserContactRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iUserContactDataSet.iUserContactRow)
                m_dataRow = Value
            End Set
        End Property

    End Class
#End Region

#Region " Exception Classes "

    ''' <summary>
    ''' Thrown by Fill(dataSet, userContactID) when no row with that key is returned by the joined
    ''' query.
    ''' </summary>
    <Serializable()> _
    Public Class iUserContactNotFoundException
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

        'Constructor needed for serialization 
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by CheckExtendedTableIusercontact on insert or update when no xUsers row has the
    ''' row's UserID.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersForeignKeyNotFoundException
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

        'Constructor needed for serialization 
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by CheckOptimisticConcurrencyIusercontact when the UPDLOCK select reports the row as
    ''' locked.
    ''' </summary>
    <Serializable()> _
    Public Class iUserContactDataLockedException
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

        'Constructor needed for serialization 
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by CheckOptimisticConcurrencyIusercontact when the stored row is gone or its UserID
    ''' no longer equals the original value held in the dataset.
    ''' </summary>
    <Serializable()> _
    Public Class iUserContactDataChangedException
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

        'Constructor needed for serialization 
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

#Region " Private Declarations "
    'Current Resource
    Private RcdFound119 As Short
    Private IsModified As Short
    ''' <summary>
    ''' Holds the last COUNT(*) result; reset to 0 in Initialize.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the Scan methods and handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' WHERE clause spliced into scmdbuf; empty when all rows are read.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True when the row being saved is Deleted; Update uses it to choose Delete over
    ''' UpdateIusercontact.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Recreated on every call by InitializeMembers and disposed by Cleanup, so it is not valid
    ''' between calls.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    'Declare a ReadWriteConnection
    Private connDefault As ReadWriteConnection
    'Declare a ReadWriteCommand for statement #1
    Private cmiUserContactSelect1 As ReadWriteCommand
    'declare this data reader to read data from the database
    Private iUserContactSelect1 As IDataReader
    'Declare a ReadWriteCommand for statement #2
    Private cmiUserContactSelect2 As ReadWriteCommand
    'declare this data reader to read data from the database
    Private iUserContactSelect2 As IDataReader
    'Declare a ReadWriteCommand for statement #5
    Private cmiUserContactSelect5 As ReadWriteCommand
    'declare this data reader to read data from the database
    Private iUserContactSelect5 As IDataReader
    ''' <summary>
    ''' Kind of statement under way. ReadRowIusercontact derives it from the row state,
    ''' CheckOptimisticConcurrencyIusercontact skips inserts by it, and AfterConfirmIusercontact
    ''' passes it to the Updating event.
    ''' </summary>
    Private Gx_mode As StatementType
    'Variables for select and update mode, so it can be used is delete controls
    Private sMode119 As StatementType
    ''' <summary>
    ''' UserID as it was when the row was loaded (the Original version), compared against the
    ''' database value to detect a concurrent change.
    ''' </summary>
    Private m__UserIDOriginal As Object
#End Region

    ''' <summary>
    ''' Order matters: Initialize must run before the DataStore is built so that the resource
    ''' managers and the transaction are ready; the store is then bound to the configured connection
    ''' string and the transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        iUserContactSet = New iUserContactDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting a transaction here stops Initialize from replacing it with the thread slot value on
    ''' later calls.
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
    ''' Always reports Passthrough; the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is made on every read, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim coll As DataTableMappingCollection = New DataTableMappingCollection
            Return coll
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet and reads nothing from the database; schemaType is not
    ''' used. For a dataset with no tables the bounds are 0 To -1, giving an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim schemaTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(schemaTable, 0)
        Return schemaTable
    End Function

    ''' <summary>
    ''' Takes the key from the record's UserContactID column and loads that single row.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iUserContactDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("UserContactID")))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload but reads the key from a DataRow.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iUserContactDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("UserContactID")))
    End Function

    ''' <summary>
    ''' Loads one row by key and returns how many rows the table gained, or throws
    ''' iUserContactNotFoundException when nothing was found.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iUserContactDataSet, ByVal userContactID As Long) As Integer Implements IiUserContactDataAdapter.Fill
        ' Counted before loading so the return value is the net gain; for example, 3 rows before
        ' and 4 after returns 1.
        Dim rowsBefore As Integer = dataSet.iUserContact.Rows.Count
        If Not FillByUserContactID(dataSet, userContactID) Then
            ' A missing row throws rather than returning a count.
            Throw New iUserContactNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iUserContact")))
        End If
        Return dataSet.iUserContact.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' With no fill parameters, loads every joined row (maxRows -1 means no limit) and returns the
    ''' net number of rows added.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iUserContactDataSet) As Integer Implements IiUserContactDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iUserContact.Rows.Count
        If Not fillDataParameters Is Nothing Then
            ' The parameter value is turned into text and parsed back as a Long before delegating
            ' to the single-row Fill.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' InitializeMembers sits inside the Try here, so Cleanup also runs if building the
                ' store or opening the connection throws.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                'Load rowset to the dataSet
                Me.iUserContactSet = dataSet
                'Load ChildStatesDataSets
                LoadChildIusercontact(0, -1)
                ' Marks the loaded rows as Unchanged so they are not seen as Added rows by a later
                ' Update.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return dataSet.iUserContact.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Returns True when the row with userContactID was found and added to dataSet, False
    ''' otherwise; the caller's dataset is changed in place.
    ''' </summary>
    Public Overridable Function FillByUserContactID(ByVal dataSet As iUserContactDataSet, ByVal userContactID As Long) As Boolean Implements IiUserContactDataAdapter.FillByUserContactID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Load rowset to the dataSet
        Me.iUserContactSet = dataSet
        'Load Keys
        rowiUserContact = iUserContactSet.iUserContact.NewiUserContactRow()
        rowiUserContact.UserContactID = userContactID
        Try
            'LoadRow from database
            LoadByUserContactID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound119 is left at 1 by LoadDataIusercontact only when at least one row was added.
        If RcdFound119 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every row for userID into dataSet; the return value is always 0, so row counts must
    ''' come from GetRecordCountByUserID or the table itself.
    ''' </summary>
    Public Overridable Function FillByUserID(ByVal dataSet As iUserContactDataSet, ByVal userID As Long) As Integer Implements IiUserContactDataAdapter.FillByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Load rowset to the dataSet
        Me.iUserContactSet = dataSet
        'Load Keys
        rowiUserContact = iUserContactSet.iUserContact.NewiUserContactRow()
        rowiUserContact.UserID = userID
        Try
            'LoadRow from database
            LoadByUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Loads one page of rows for userID ordered by UserContactID; startRow is zero-based, so
    ''' startRow 20 with maxRows 10 loads rows 21 to 30. Always returns 0.
    ''' </summary>
    Public Overridable Function FillPageByUserID(ByVal dataSet As iUserContactDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiUserContactDataAdapter.FillPageByUserID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Load rowset to the dataSet
        Me.iUserContactSet = dataSet
        'Load Keys
        rowiUserContact = iUserContactSet.iUserContact.NewiUserContactRow()
        rowiUserContact.UserID = userID
        Try
            'LoadRow from database
            LoadByUserID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Opens its own store for the count and disposes it in Cleanup even when the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByUserID(ByVal userID As Long) As Integer Implements IiUserContactDataAdapter.GetRecordCountByUserID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByUserID(userID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts rows for a user without a lock hint that would block writers (NOLOCK), so the number
    ''' can include uncommitted changes.
    ''' </summary>
    Private Function GetInternalRecordCountByUserID(ByVal userID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiUserContactSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iUserContact] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        ' The parameter is added only when the command handed back by GetCommand has none, so a
        ' command that already carries it is reused as is.
        If cmiUserContactSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiUserContactSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmiUserContactSelect1.SetParameter(0, userID)

        iUserContactSelect1 = cmiUserContactSelect1.FetchData()
        ' A NULL count is treated as 0.
        If iUserContactSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iUserContactSelect1.GetInt32(0)
        End If
        iUserContactSelect1.Close()
        Return recordCount

    End Function

    ''' <summary>
    ''' Entry point for IDataAdapter callers; a typed set is filled directly and its net gain
    ''' returned.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiUserContactDataAdapter.Fill
        ' A DataSet of any other type gives Nothing here and is filled through a merge.
        Me.iUserContactSet = TryCast(dataSet, iUserContactDataSet)
        If Not Me.iUserContactSet Is Nothing Then
            Return Fill(Me.iUserContactSet)
        Else
            Me.iUserContactSet = New iUserContactDataSet
            Fill(Me.iUserContactSet)
            ' Copies the loaded rows into the caller's untyped DataSet; the return value is the
            ' full row count of the temporary set.
            dataSet.Merge(Me.iUserContactSet)
            Return iUserContactSet.iUserContact.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Loads one page of all rows ordered by UserContactID; startRow is zero-based and maxRows
    ''' below 0 means no limit. Always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiUserContactDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Load rowset to the dataSet
        Me.iUserContactSet = dataSet
        Try
            'Load ChildStatesDataSets
            LoadChildIusercontact(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row of iUserContact, disposing the store afterwards even on failure.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiUserContactDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Unlike the Scan queries this count does not join xUsers, so it can exceed the number of rows
    ''' a full Fill loads when some UserID has no xUsers row.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiUserContactSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iUserContact] WITH (NOLOCK) ", False)
        iUserContactSelect2 = cmiUserContactSelect2.FetchData()
        If iUserContactSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iUserContactSelect2.GetInt32(0)
        End If
        iUserContactSelect2.Close()
        Return recordCount

    End Function

    ''' <summary>
    ''' Builds a single Int64 parameter named UserContactID once and returns the same array on every
    ''' call; setting its Value switches Fill(dataSet) to single-row loading.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim fillParameter0 As DbParameter = dbProviderFactory.CreateParameter
            fillParameter0.ParameterName = "UserContactID"
            fillParameter0.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {fillParameter0}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Saves every changed row in one database transaction: either all statements commit or all
    ''' roll back. A DataSet of another type makes CType throw; Nothing leads to ArgumentException.
    ''' Always returns 0.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiUserContactDataAdapter.Update
        Dim eRow As iUserContactDataSet.iUserContactRow
        Dim typedSet As iUserContactDataSet = CType(dataSet, iUserContactDataSet)
        InitializeMembers()
        iUserContactSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not iUserContactSet Is Nothing Then
            Dim rowCounter As Integer
            Try
                ' Everything below, including the UPDLOCK selects, runs inside this transaction,
                ' so row locks last until Commit or Rollback.
                connDefault.BeginTransaction()
                ' Rows are walked by index, including Deleted ones, which stay in the table until
                ' AcceptChanges.
                For rowCounter = 0 To iUserContactSet.iUserContact.Count - 1
                    eRow = iUserContactSet.iUserContact(rowCounter)
                    rowiUserContact = eRow
                    If Helpers.IsRowChanged(rowiUserContact) Then
                        ' Must run before the state checks below: it sets Gx_mode, records the
                        ' original UserID and sets _Gxremove.
                        ReadRowIusercontact()
                        ' Added rows are inserted, Deleted rows removed, and any other changed row
                        ' updated.
                        If rowiUserContact.RowState = DataRowState.Added Then 'Insert New Row
                            InsertIusercontact()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else 'Update
                                UpdateIusercontact()
                            End If
                        End If
                    End If
                Next rowCounter
                connDefault.Commit()
                ' Row states are accepted only after the commit succeeds, so after a failure the
                ' rows keep their pending states and the save can be repeated.
                dataSet.AcceptChanges()
            Catch exception As Exception
                ' Undoes every statement already run in this loop before the exception reaches the
                ' caller.
                connDefault.Rollback()
                Throw exception
            Finally
                Cleanup()
            End Try
        Else
            ' The store made by InitializeMembers is disposed before the argument error is thrown.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the filled detached row to the table.
    ''' </summary>
    Private Sub LoadRowIusercontact()
        AddRowIusercontact()
    End Sub
    ''' <summary>
    ''' Prepares the current row for saving. For a row loaded with UserID 5 and changed to 7,
    ''' m__UserIDOriginal becomes 5 from the Original version; an Added row has no Original version,
    ''' so its current value is taken.
    ''' </summary>
    Private Sub ReadRowIusercontact()
        'To Retrieve the type of update to be executed
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiUserContact.RowState)
        If Not (rowiUserContact.RowState = DataRowState.Added) Then 'save the original primary key value(s)
            m__UserIDOriginal = rowiUserContact("UserID", DataRowVersion.Original) 'Key(s)
        Else
            m__UserIDOriginal = rowiUserContact("UserID") 'Key(s)
        End If
        _Gxremove = (rowiUserContact.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Later steps read fields of rowiUserContact without naming a version, which ADO.NET
            ' refuses on a Deleted row, so the row is swapped for the one CloneOriginalDataRow
            ' returns.
            rowiUserContact = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiUserContact), iUserContactDataSet.iUserContactRow)
        End If
    End Sub
    ''' <summary>
    ''' Copies ContactID from the xUsers row sharing this row's UserID; when none exists ContactID
    ''' is left unchanged and no error is raised.
    ''' </summary>
    Private Sub LoadIusercontact()
        'To load xUsers Records
        Dim cmdSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If cmdSelect.IDbCommand.Parameters.Count = 0 Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmdSelect.SetParameter(0, rowiUserContact("UserID"))
        Dim ixUsersSelect As IDataReader = cmdSelect.FetchData()
        If cmdSelect.HasMoreRows Then
            rowiUserContact("ContactID") = dsDefault.Db.GetInt64(ixUsersSelect, 0)
        End If
        ixUsersSelect.Close()
    End Sub
    ''' <summary>
    ''' Foreign key check for inserts and updates: the row's UserID must exist in xUsers, and the
    ''' matching ContactID is copied into the row so event handlers see it.
    ''' </summary>
    Private Sub CheckExtendedTableIusercontact()
        Dim cmdSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If cmdSelect.IDbCommand.Parameters.Count = 0 Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmdSelect.SetParameter(0, rowiUserContact("UserID"))
        Dim ixUsersSelect As IDataReader = cmdSelect.FetchData()
        If Not cmdSelect.HasMoreRows Then
            ' The reader is closed before throwing so the connection stays usable for the rollback
            ' in Update.
            ixUsersSelect.Close()
            Throw New xUsersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
        End If
        rowiUserContact("ContactID") = dsDefault.Db.GetInt64(ixUsersSelect, 0)
        ixUsersSelect.Close()

    End Sub
    ''' <summary>
    ''' Reads the stored row for rowiUserContact's UserContactID and sets RcdFound119 to 1 or 0;
    ''' Gx_mode is switched to Select around the xUsers lookup and then restored.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [UserContactID], [UserID] FROM [iUserContact] WITH (NOLOCK) WHERE [UserContactID] = @UserContactID ", False)
        If cmdSelect.IDbCommand.Parameters.Count = 0 Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
        End If
        cmdSelect.SetParameter(0, rowiUserContact("UserContactID"))
        Dim iUserContactSelect As IDataReader = cmdSelect.FetchData()
        If cmdSelect.HasMoreRows Then
            RcdFound119 = 1
            rowiUserContact("UserContactID") = dsDefault.Db.GetInt64(iUserContactSelect, 0)
            rowiUserContact("UserID") = dsDefault.Db.GetInt64(iUserContactSelect, 1)
            sMode119 = Gx_mode
            Gx_mode = StatementType.Select
            LoadIusercontact()
            Gx_mode = sMode119
        Else
            RcdFound119 = 0
        End If
        iUserContactSelect.Close()
    End Sub
    ''' <summary>
    ''' Inserts are skipped because no stored row exists yet. For others the row is read WITH
    ''' (UPDLOCK), which holds the lock to the end of the transaction; e.g. original UserID 5
    ''' against a stored 9 throws DataChanged.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIusercontact()
        If Not (Gx_mode = StatementType.Insert) Then
            Dim cmdLock As ReadWriteCommand = connDefault.GetCommand("SELECT [UserContactID], [UserID] FROM [iUserContact] WITH (UPDLOCK) WHERE [UserContactID] = @UserContactID ", False)
            If cmdLock.IDbCommand.Parameters.Count = 0 Then
                cmdLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
            End If
            cmdLock.SetParameter(0, rowiUserContact("UserContactID"))
            Dim iUserContactSelect As IDataReader = cmdLock.FetchData()
            If cmdLock.Locked Then
                iUserContactSelect.Close()
                Throw New iUserContactDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iUserContact")))
            ElseIf Not (cmdLock.HasMoreRows AndAlso m__UserIDOriginal.Equals(dsDefault.Db.GetInt64(iUserContactSelect, 1))) Then
                iUserContactSelect.Close()
                Throw New iUserContactDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iUserContact")))
            End If
            iUserContactSelect.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order: concurrency check (skipped for inserts), foreign key check, Updating event, then the
    ''' INSERT; the new key comes back from the same batch through SCOPE_IDENTITY.
    ''' </summary>
    Private Sub InsertIusercontact()
        Dim IDSelect As IDataReader
        Dim cmdInsert As ReadWriteCommand
        CheckOptimisticConcurrencyIusercontact()
        CheckExtendedTableIusercontact()
        AfterConfirmIusercontact()
        cmdInsert = connDefault.GetCommand("INSERT INTO [iUserContact] ([UserID]) VALUES (@UserID); SELECT SCOPE_IDENTITY()", False)
        If cmdInsert.IDbCommand.Parameters.Count = 0 Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.ForeignKeyViolation
        cmdInsert.SetParameter(0, rowiUserContact("UserID"))
        IDSelect = cmdInsert.FetchData()
        ' SQL Server returns SCOPE_IDENTITY() as a decimal, so it is read as Decimal and narrowed;
        ' an identity of 42 arrives as 42D and is stored as 42L in the row.
        rowiUserContact.UserContactID = Convert.ToInt64(IDSelect.GetDecimal(0))
        IDSelect.Close()
        OniUserContactUpdated(New iUserContactEventArgs(rowiUserContact, StatementType.Insert))
        EndLevelIusercontact()
    End Sub
    ''' <summary>
    ''' Checks, raises Updating, then writes UserID for the row's key; only UserID is written, since
    ''' ContactID comes from xUsers.
    ''' </summary>
    Private Sub UpdateIusercontact()
        Dim updCmd As ReadWriteCommand
        CheckOptimisticConcurrencyIusercontact()
        CheckExtendedTableIusercontact()
        AfterConfirmIusercontact()
        updCmd = connDefault.GetCommand("UPDATE [iUserContact] SET [UserID]=@UserID  WHERE [UserContactID] = @UserContactID", False)
        If updCmd.IDbCommand.Parameters.Count = 0 Then
            ' Parameters are added in the order of the SetParameter indices below: 0 is UserID, 1
            ' is UserContactID.
            updCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
            updCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
        End If
        updCmd.SetParameter(0, rowiUserContact("UserID"))
        updCmd.SetParameter(1, rowiUserContact("UserContactID"))
        updCmd.ExecuteStmt()
        OniUserContactUpdated(New iUserContactEventArgs(rowiUserContact, StatementType.Update))
        EndLevelIusercontact()
    End Sub
    ''' <summary>
    ''' Deletes the row by UserContactID. Unlike insert and update, it does not require a matching
    ''' xUsers row; OnDeleteControlsIusercontact only refreshes ContactID when one exists.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIusercontact()
        OnDeleteControlsIusercontact()
        AfterConfirmIusercontact()
        Dim delCmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iUserContact]  WHERE [UserContactID] = @UserContactID", False)
        If delCmd.IDbCommand.Parameters.Count = 0 Then
            delCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
        End If
        delCmd.ErrorMask = delCmd.ErrorMask Or ErrorMask.ChildViolation
        delCmd.SetParameter(0, rowiUserContact("UserContactID"))
        delCmd.ExecuteStmt()
        OniUserContactUpdated(New iUserContactEventArgs(rowiUserContact, StatementType.Delete))
        ' Marks the in-memory row as deleted after the database DELETE and the Updated event have
        ' run.
        rowiUserContact.Delete()
        sMode119 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIusercontact()
        Gx_mode = sMode119
    End Sub
    ''' <summary>
    ''' Fills ContactID from xUsers for the row being deleted so the Updating and Updated events
    ''' carry it; a missing xUsers row is not an error here.
    ''' </summary>
    Private Sub OnDeleteControlsIusercontact()
        'Using cmdBuffer : xUsers
        Dim cmdSelect As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If cmdSelect.IDbCommand.Parameters.Count = 0 Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        cmdSelect.SetParameter(0, rowiUserContact("UserID"))
        Dim ixUsersSelect As IDataReader = cmdSelect.FetchData()
        If cmdSelect.HasMoreRows Then
            rowiUserContact("ContactID") = dsDefault.Db.GetInt64(ixUsersSelect, 0)
        End If
        ixUsersSelect.Close()

    End Sub
    ''' <summary>
    ''' Resets the modified flag once a row's save has finished.
    ''' </summary>
    Private Sub EndLevelIusercontact()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries: maxRows below 0 reads all matches; startRow 0 uses TOP maxRows;
    ''' otherwise ROW_NUMBER over UserContactID keeps rows startRow+1 to startRow+maxRows, so
    ''' startRow 20 and maxRows 10 gives rows 21 to 30. The INNER JOIN drops rows with no xUsers
    ''' match.
    ''' </summary>
    Private Sub ScanByUserContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[UserContactID] = @UserContactID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString119 + "  FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" & m_WhereString & " ORDER BY TM1.[UserContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString119 & ", ROW_NUMBER() OVER  (" & "  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM " + "  FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString119 + " FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" + m_WhereString + " ORDER BY TM1.[UserContactID] "
        End If

        cmiUserContactSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiUserContactSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiUserContactSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
        End If

        ' The key comes from the detached row seeded by FillByUserContactID.
        cmiUserContactSelect5.SetParameter(0, rowiUserContact("UserContactID"))
        iUserContactSelect5 = cmiUserContactSelect5.FetchData()
        ' The found flag is cleared, then ScanLoadIusercontact sets it if the reader reports a
        ' current row, and LoadDataIusercontact adds the rows.
        RcdFound119 = 0
        ScanLoadIusercontact()
        LoadDataIusercontact(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByUserContactID, filtered on UserID instead of the key.
    ''' </summary>
    Private Sub ScanByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[UserID] = @UserID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString119 + "  FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" & m_WhereString & " ORDER BY TM1.[UserContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString119 & ", ROW_NUMBER() OVER  (" & "  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM " + "  FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString119 + " FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" + m_WhereString + " ORDER BY TM1.[UserContactID] "
        End If

        cmiUserContactSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiUserContactSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiUserContactSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If

        ' The UserID comes from the detached row seeded by FillByUserID or FillPageByUserID.
        cmiUserContactSelect5.SetParameter(0, rowiUserContact("UserID"))
        iUserContactSelect5 = cmiUserContactSelect5.FetchData()
        RcdFound119 = 0
        ScanLoadIusercontact()
        LoadDataIusercontact(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes with no WHERE clause, so the command takes no parameters.
    ''' </summary>
    Private Sub ScanStartIusercontact(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString119 + "  FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" + m_WhereString + " ORDER BY TM1.[UserContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString119 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM  " + " FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString119 + " FROM ([iUserContact] TM1 WITH (NOLOCK) INNER JOIN [xUsers] T2 WITH (NOLOCK) ON T2.[UserID] = TM1.[UserID])" + m_WhereString + " ORDER BY TM1.[UserContactID] "
        End If

        cmiUserContactSelect5 = connDefault.GetCommand(scmdbuf, False)
        iUserContactSelect5 = cmiUserContactSelect5.FetchData()

        RcdFound119 = 0
        ScanLoadIusercontact()
        LoadDataIusercontact(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader, records whether another row came, and copies it into the current row.
    ''' </summary>
    Private Sub ScanNextIusercontact()
        cmiUserContactSelect5.HasMoreRows = iUserContactSelect5.Read()
        RcdFound119 = 0
        ScanLoadIusercontact()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowiUserContact by ordinal, following the column order
    ''' of m_SelectString119; leaves RcdFound119 at 0 when no row is present.
    ''' </summary>
    Private Sub ScanLoadIusercontact()
        Gx_mode = StatementType.Select
        If cmiUserContactSelect5.HasMoreRows Then
            RcdFound119 = 1
            rowiUserContact("UserContactID") = dsDefault.Db.GetInt64(iUserContactSelect5, 0)
            rowiUserContact("UserID") = dsDefault.Db.GetInt64(iUserContactSelect5, 1)

            rowiUserContact("ContactID") = dsDefault.Db.GetInt64(iUserContactSelect5, 2)

            rowiUserContact("ContactID") = dsDefault.Db.GetInt64(iUserContactSelect5, 2)

        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once loading has stopped.
    ''' </summary>
    Private Sub ScanEndIusercontact()
        iUserContactSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raises Updating with the current Gx_mode, so handlers learn whether an insert, update or
    ''' delete follows.
    ''' </summary>
    Private Sub AfterConfirmIusercontact()
        OniUserContactUpdating(New iUserContactEventArgs(rowiUserContact, Gx_mode))
    End Sub

    ''' <summary>
    ''' Makes a detached row to receive the next reader row; it enters the table only through
    ''' AddRowIusercontact.
    ''' </summary>
    Private Sub CreateNewRowIusercontact()
        rowiUserContact = iUserContactSet.iUserContact.NewiUserContactRow()
    End Sub
    ''' <summary>
    ''' Loads all rows, or one page, into the table. BeginLoadData suspends notifications and
    ''' constraints during the load, and the previous EnforceConstraints value is put back
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildIusercontact(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIusercontact()
        Dim prevEnforceconstraints As Boolean = iUserContactSet.EnforceConstraints
        iUserContactSet.iUserContact.BeginLoadData()
        ScanStartIusercontact(startRow, maxRows)
        iUserContactSet.iUserContact.EndLoadData()
        iUserContactSet.EnforceConstraints = prevEnforceconstraints
    End Sub

    ''' <summary>
    ''' Adds rows until the reader runs out or maxRows rows are added; maxRows -1 never equals the
    ''' count, which starts at 0 and rises, so it means no limit. With maxRows 10 and 15 rows
    ''' returned, the loop stops after the tenth add.
    ''' </summary>
    Private Sub LoadDataIusercontact(ByVal maxRows As Integer)
        Dim currentRow As Integer = 0
        If RcdFound119 <> 0 Then
            ' Copies the current reader row again into the row the scan already filled, before the
            ' first add.
            ScanLoadIusercontact()
            Do While RcdFound119 <> 0 AndAlso currentRow <> maxRows
                currentRow = currentRow + 1
                LoadRowIusercontact()
                CreateNewRowIusercontact()
                ScanNextIusercontact()
            Loop
        End If
        ' RcdFound119 reports whether anything was added, which FillByUserContactID turns into its
        ' Boolean result.
        If currentRow > 0 Then
            RcdFound119 = 1
        End If
        ScanEndIusercontact()
        ' After the loop rowiUserContact holds a spare detached row, so it is pointed back at the
        ' last row in the table, which may be a row that was already there if none were added.
        If iUserContactSet.iUserContact.Count > 0 Then
            rowiUserContact = iUserContactSet.iUserContact(iUserContactSet.iUserContact.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByUserContactID in the same load-data bracket as LoadChildIusercontact, but reuses
    ''' the row seeded by the caller instead of creating one.
    ''' </summary>
    Private Sub LoadByUserContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim prevEnforceconstraints As Boolean = iUserContactSet.EnforceConstraints
        iUserContactSet.iUserContact.BeginLoadData()
        ScanByUserContactID(startRow, maxRows)
        iUserContactSet.iUserContact.EndLoadData()
        iUserContactSet.EnforceConstraints = prevEnforceconstraints
        If iUserContactSet.iUserContact.Count > 0 Then
            rowiUserContact = iUserContactSet.iUserContact(iUserContactSet.iUserContact.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same as LoadByUserContactID but for rows matching the seeded UserID.
    ''' </summary>
    Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim prevEnforceconstraints As Boolean = iUserContactSet.EnforceConstraints
        iUserContactSet.iUserContact.BeginLoadData()
        ScanByUserID(startRow, maxRows)
        iUserContactSet.iUserContact.EndLoadData()
        iUserContactSet.EnforceConstraints = prevEnforceconstraints
        If iUserContactSet.iUserContact.Count > 0 Then
            rowiUserContact = iUserContactSet.iUserContact(iUserContactSet.iUserContact.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds the current detached row to the table; called once per row read.
    ''' </summary>
    Private Sub AddRowIusercontact()
        iUserContactSet.iUserContact.AddiUserContactRow(rowiUserContact)
    End Sub

    ''' <summary>
    ''' Raises Updated; does nothing when there are no handlers.
    ''' </summary>
    Private Sub OniUserContactUpdated(ByVal e As iUserContactEventArgs)
        RaiseEvent iUserContactUpdated(Me, e)
    End Sub
    ''' <summary>
    ''' Raises Updating; does nothing when there are no handlers.
    ''' </summary>
    Private Sub OniUserContactUpdating(ByVal e As iUserContactEventArgs)
        RaiseEvent iUserContactUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; the adapter stays usable because the next
    ''' call builds a new one.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-call state and picks the transaction. A transaction set through Transaction is
    ''' kept; otherwise the thread data slot is read on every call, and Transaction stays Nothing
    ''' when the slot is empty.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound119 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__UserIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The Transaction setter clears daTransactionFromSlot, so the next line must set it
            ' back to mark the value as taken from the slot.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
End Class
