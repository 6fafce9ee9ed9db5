' Moves rows of the iPickingSlip table between SQL Server and a typed iPickingSlipDataSet, and
' exposes this through IDataAdapter. Each public fill, count or update first calls
' InitializeMembers, which builds a fresh DataStore and takes the transaction from a named thread
' slot unless one was set. Each then ends by calling Cleanup to dispose that store. Reads build a
' SELECT, optionally paged, copy each record into the shared rowiPickingSlip field and add it to
' the table. Update walks the changed rows in one transaction, snapshots original values for an
' optimistic concurrency check, and raises Updating and Updated events around each write.
Option Explicit On
Option Strict On

#Region " Imports "
Imports System
Imports System.Reflection
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Deklarit.Data
Imports Deklarit
Imports Deklarit.Utils
#End Region

#Region " iPickingSlipDataAdapter "
''' <summary>
''' Per-call state lives in fields: the current row, the reader, the command and the mode flags.
''' Calls on one instance therefore depend on running one at a time, and every public entry point
''' resets that state through InitializeMembers.
''' </summary>
Public Class iPickingSlipDataAdapter
    Implements IDataAdapter
    Implements IiPickingSlipDataAdapter

    ''' <summary>
    ''' Target data set for the current call. Each public method points it at the caller's data set
    ''' after InitializeMembers has replaced it with a new empty one.
    ''' </summary>
    Private iPickingSlipSet As iPickingSlipDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection. The flag below records whether it came from
    ''' the thread slot, so that Initialize refreshes it on each call unless a caller set
    ''' Transaction explicitly.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Shared cursor row. The scan routines fill it from the reader, Update points it at each
    ''' changed row, and the insert, update and delete commands read their parameter values from it.
    ''' </summary>
    Private rowiPickingSlip As iPickingSlipDataSet.iPickingSlipRow
    ''' <summary>
    ''' Created on first use by GetFillParameters. Once its first value is set, the parameterless
    ''' Fill loads just that one slip.
    ''' </summary>
    Private fillDataParameters() As DbParameter

#Region " Private Properties "
    ' Framework Variables
    Private ReadOnly m_SelectString79 As String = "TM1.[PickingSlipID], TM1.[PickingSlipNo], TM1.[PickingSlipTitle], TM1.[PickingSlipDateTime], TM1.[PickingSlipNote]"
    ''' <summary>
    ''' Set to 1 when the last scan found a row and to 0 otherwise. FillByPickingSlipID and
    ''' LoadDataIpickingslip both decide on it.
    ''' </summary>
    Private RcdFound79 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiPickingSlipSelect1 As ReadWriteCommand
    Private iPickingSlipSelect1 As IDataReader
    Private cmiPickingSlipSelect4 As ReadWriteCommand
    Private iPickingSlipSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind for the row in hand. It is passed to the Updating event and decides whether
    ''' the concurrency check runs.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode79 As StatementType
    ''' <summary>
    ''' Values the row had when it was loaded, or its current values for an added row. The
    ''' concurrency check compares them with what is stored in the table now.
    ''' </summary>
    Private m__PickingSlipNoOriginal As Object
    Private m__PickingSlipTitleOriginal As Object
    Private m__PickingSlipDateTimeOriginal As Object
    Private m__PickingSlipNoteOriginal As Object

    ''' <summary>
    ''' Must run before any database work. It replaces the data set, resets all scan and concurrency
    ''' state, and builds a new DataStore, which Cleanup later disposes.
    ''' </summary>
    Private Sub InitializeMembers()
        iPickingSlipSet = New iPickingSlipDataSet
        ' Resets the shared fields and refreshes the transaction from the thread slot. The
        ' DataStore built below is given that same slot name.
        Initialize()

        ' Set the connection
        dsDefault = _
            New DataStore( _
                New SqlServer2005Handler(), _
                "System.Data.SqlClient", _
                 Configuration.ConnectionString, _
                 DeklaritTransaction.TransactionSlotName)
    End Sub
#End Region

#Region " Public Methods "

#Region " ADO.NET Interface and state review "
    ''' <summary>
    ''' Setting a transaction clears daTransactionFromSlot, so Initialize keeps it instead of
    ''' reading the thread slot on the next call. Setting Nothing makes the slot be read again.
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
    ''' Always reports Passthrough, and assigned values are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and assigned values are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get

        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it are not kept between
    ''' reads.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Creates no tables. It returns the tables already in the data set, in collection order, and
    ''' an empty array when there are none.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dbTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dbTable, 0)

        Return dbTable
    End Function

#End Region

#Region " Fill Overloads "

#Region " Fill by iPickingSlipID "
    ''' <summary>
    ''' Reads the key from the PickingSlipID column and delegates to the key overload. CLng converts
    ''' whatever numeric type the record holds, and throws if the field is DBNull.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, _
            CLng(dataRecord("PickingSlipID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As iPickingSlipDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, _
            CLng(dataRecord("PickingSlipID")))
    End Function

    ''' <summary>
    ''' Returns the number of rows added; for example, 3 rows before and 4 after gives 1. A key with
    ''' no matching slip throws instead of returning 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipDataSet, ByVal pickingSlipID As Long) As Integer Implements IiPickingSlipDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iPickingSlip.Rows.Count
        If Not FillByPickingSlipID(dataSet, pickingSlipID) Then
            ' The two resource managers used for this message were set by InitializeMembers inside
            ' FillByPickingSlipID, which has already run at this point.
            Throw New iPickingSlipNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPickingSlip")))
        End If

        Return dataSet.iPickingSlip.Rows.Count - rowsBefore
    End Function
#End Region

#Region " Fill "
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipDataSet) As Integer Implements IiPickingSlipDataAdapter.Fill
        ' Once GetFillParameters has created the parameter list and its value is set, this overload
        ' loads only the slip whose ID is in the first parameter rather than all slips.
        Dim rowsBefore As Integer = dataSet.iPickingSlip.Rows.Count
        ' A Value of Nothing means no key was set. The value is parsed from its string form, so a
        ' value that is not numeric, such as DBNull, throws FormatException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iPickingSlipSet = dataSet
                ' Starts at row 0 with maxRows -1, which means every slip is loaded.
                LoadChildIpickingslip(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
                ' them as inserts. It also accepts any pending edits already in the caller's data
                ' set.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return dataSet.iPickingSlip.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Returns False instead of throwing when no slip matches the key.
    ''' </summary>
    Public Overridable Function FillByPickingSlipID(ByVal dataSet As iPickingSlipDataSet, ByVal pickingSlipID As Long) As Boolean Implements IiPickingSlipDataAdapter.FillByPickingSlipID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iPickingSlipSet = dataSet


        ' This new, still detached row carries the key into the scan's @PickingSlipID parameter.
        ' If the slip is found, the same row is filled from the reader and added to the table.
        rowiPickingSlip = iPickingSlipSet.iPickingSlip.NewiPickingSlipRow
        rowiPickingSlip.PickingSlipID = pickingSlipID
        Try
            LoadByPickingSlipID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataIpickingslip leaves RcdFound79 at 1 only when it added at least one row.
        If RcdFound79 = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A typed data set goes straight to the parameterless typed Fill. Any other DataSet gets a
    ''' temporary typed set that is filled and then merged in, and the return value is that
    ''' temporary set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiPickingSlipDataAdapter.Fill
        iPickingSlipSet = TryCast(dataSet, iPickingSlipDataSet)
        If Not iPickingSlipSet Is Nothing Then
            Return Fill(iPickingSlipSet)
        Else
            iPickingSlipSet = New iPickingSlipDataSet
            Fill(iPickingSlipSet)
            dataSet.Merge(iPickingSlipSet)

            Return iPickingSlipSet.iPickingSlip.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Loads up to maxRows slips after skipping startRow, ordered by PickingSlipID. For example,
    ''' startRow 20 and maxRows 10 asks for row numbers 21 to 30.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iPickingSlipDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiPickingSlipDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iPickingSlipSet = dataSet
        Try
            LoadChildIpickingslip(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
#End Region

#Region " GetRecordCount "
    ''' <summary>
    ''' Builds its own DataStore through InitializeMembers and disposes it in Finally, even if the
    ''' count query fails.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiPickingSlipDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            GetRecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without waiting on writers, so the count can include rows from transactions
        ' that have not yet committed.
        cmiPickingSlipSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingSlip] WITH (NOLOCK) ", False)
        iPickingSlipSelect1 = cmiPickingSlipSelect1.FetchData()

        ' COUNT(*) yields a single row, and a DBNull in it is read as 0.
        If iPickingSlipSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iPickingSlipSelect1.GetInt32(0)
        End If

        iPickingSlipSelect1.Close()

        Return recordCount
    End Function
#End Region

    ''' <summary>
    ''' Builds the single Int64 PickingSlipID parameter from the SqlClient provider factory on the
    ''' first call, and returns the same array afterwards. Setting its Value switches the
    ''' parameterless Fill to a single-slip load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim p0 As DbParameter = factory.CreateParameter
            p0.ParameterName = "PickingSlipID"
            p0.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {p0}
        End If

        Return fillDataParameters
    End Function
#End Region
#End Region

#Region " Update "

    ''' <summary>
    ''' Saves every changed row in one database transaction: added rows are inserted, deleted rows
    ''' are deleted and other changed rows are updated. AcceptChanges runs only after Commit, so
    ''' after any exception the transaction is rolled back and the rows keep their pending states.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiPickingSlipDataAdapter.Update
        ' CType throws InvalidCastException for an untyped DataSet. The Nothing branch below is
        ' therefore reached only when dataSet itself is Nothing.
        Dim typedSet As iPickingSlipDataSet = CType(dataSet, iPickingSlipDataSet)
        InitializeMembers()


        iPickingSlipSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not iPickingSlipSet Is Nothing Then
            Try
                connDefault.BeginTransaction()

                ' The loop variable is the shared field rowiPickingSlip. That is how
                ' ReadRowIpickingslip and the write methods see the current row.
                For Each rowiPickingSlip In iPickingSlipSet.iPickingSlip
                    If Helpers.IsRowChanged( _
                        rowiPickingSlip) Then

                        ReadRowIpickingslip()

                        ' Deleted rows fall to the Else branch, where they are routed by
                        ' _Gxremove, which ReadRowIpickingslip set from the row state.
                        If rowiPickingSlip.RowState = DataRowState.Added Then
                            InsertIpickingslip()
                        Else
                            ' If row was marked as "deletedOnClient" then perform the delete
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIpickingslip()
                            End If
                        End If
                    End If
                Next

                connDefault.Commit()

                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' Cleanup disposes the DataStore created above before the ArgumentException is raised.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0
    End Function

    Private Sub LoadRowIpickingslip()
        AddRowIpickingslip()
    End Sub

    ''' <summary>
    ''' Prepares rowiPickingSlip for a write. It maps RowState to Gx_mode, trims
    ''' PickingSlipDateTime, captures the values to compare, and for a deleted row swaps in a clone
    ''' of its original version, because a deleted row's current values cannot be read.
    ''' </summary>
    Private Sub ReadRowIpickingslip()

        Gx_mode = Mode.FromRowState(rowiPickingSlip.RowState)

        If rowiPickingSlip.RowState <> DataRowState.Deleted Then
            ' Milliseconds are cleared on the current value before the row is written; for
            ' example, 10:15:30.250 becomes 10:15:30. The Original version is left as it was
            ' loaded.
            rowiPickingSlip("PickingSlipDateTime") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowiPickingSlip("PickingSlipDateTime"))
        End If
        ' Initialize the original values for Optimistic concurrency.
        If rowiPickingSlip.RowState <> DataRowState.Added Then
            m__PickingSlipNoOriginal = rowiPickingSlip("PickingSlipNo", DataRowVersion.Original)
            m__PickingSlipTitleOriginal = rowiPickingSlip("PickingSlipTitle", DataRowVersion.Original)
            m__PickingSlipDateTimeOriginal = rowiPickingSlip("PickingSlipDateTime", DataRowVersion.Original)
            m__PickingSlipNoteOriginal = rowiPickingSlip("PickingSlipNote", DataRowVersion.Original)
        Else
            m__PickingSlipNoOriginal = rowiPickingSlip("PickingSlipNo")
            m__PickingSlipTitleOriginal = rowiPickingSlip("PickingSlipTitle")
            m__PickingSlipDateTimeOriginal = rowiPickingSlip("PickingSlipDateTime")
            m__PickingSlipNoteOriginal = rowiPickingSlip("PickingSlipNote")
        End If

        _Gxremove = (rowiPickingSlip.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' From here on, key parameters, event arguments and the final Delete call all read
            ' from this clone rather than from the deleted table row.
            rowiPickingSlip = CType(DataSetUtil.CloneOriginalDataRow(rowiPickingSlip), iPickingSlipDataSet.iPickingSlipRow)
        End If

    End Sub

    ''' <summary>
    ''' Reloads one row by key into rowiPickingSlip and sets RcdFound79 to 1 when the command
    ''' reports a row, or 0 when it does not.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdGetByPrimaryOnInsert As Deklarit.Data.ReadWriteCommand = _
            connDefault.GetCommand("SELECT [PickingSlipID], [PickingSlipNo], [PickingSlipTitle], [PickingSlipDateTime], [PickingSlipNote] FROM [iPickingSlip] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)

        Dim __iPickingSlipSelect As IDataReader

        ' Parameters are added only when the command has none, so a command returned again by
        ' GetCommand does not get duplicates. Every command below repeats this check.
        If cmdGetByPrimaryOnInsert.IDbCommand.Parameters.Count = 0 Then
            cmdGetByPrimaryOnInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If
        cmdGetByPrimaryOnInsert.SetParameter(0, rowiPickingSlip("PickingSlipID"))
        __iPickingSlipSelect = cmdGetByPrimaryOnInsert.FetchData()

        If cmdGetByPrimaryOnInsert.HasMoreRows Then
            RcdFound79 = 1

            rowiPickingSlip("PickingSlipID") = dsDefault.Db.GetInt64(__iPickingSlipSelect, 0)
            rowiPickingSlip("PickingSlipNo") = dsDefault.Db.GetString(__iPickingSlipSelect, 1)
            rowiPickingSlip("PickingSlipTitle") = dsDefault.Db.GetString(__iPickingSlipSelect, 2)
            rowiPickingSlip("PickingSlipDateTime") = dsDefault.Db.GetDateTime(__iPickingSlipSelect, 3)
            rowiPickingSlip("PickingSlipNote") = dsDefault.Db.GetString(__iPickingSlipSelect, 4)
            sMode79 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode79
        Else
            RcdFound79 = 0
        End If

        __iPickingSlipSelect.Close()
    End Sub

    ''' <summary>
    ''' Runs unless Gx_mode is Insert. It re-reads the slip with UPDLOCK, which holds an update lock
    ''' on the row until the transaction ends, then throws if the row is locked, missing, or differs
    ''' in any of the four data columns.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIpickingslip()
        Dim cmdCheckOptimistic As Deklarit.Data.ReadWriteCommand
        Dim __iPickingSlipSelect As IDataReader

        If Gx_mode <> StatementType.Insert Then
            cmdCheckOptimistic = connDefault.GetCommand("SELECT [PickingSlipID], [PickingSlipNo], [PickingSlipTitle], [PickingSlipDateTime], [PickingSlipNote] FROM [iPickingSlip] WITH (UPDLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)

            If cmdCheckOptimistic.IDbCommand.Parameters.Count = 0 Then
                cmdCheckOptimistic.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
            End If
            cmdCheckOptimistic.SetParameter(0, rowiPickingSlip("PickingSlipID"))

            __iPickingSlipSelect = cmdCheckOptimistic.FetchData()

            ' The reader is closed before each throw in this method, so it is not left open on the
            ' shared connection.
            If cmdCheckOptimistic.Locked Then
                __iPickingSlipSelect.Close()
                Throw New iPickingSlipDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPickingSlip")))
            End If

            ' OrElse skips the column reads when no row came back. For example, if another writer
            ' changed PickingSlipTitle after this data set was filled, the title comparison fails
            ' and the write is refused with iPickingSlipDataChangedException.
            If Not cmdCheckOptimistic.HasMoreRows OrElse Not _
                    (StringUtil.ObjectStringEquals(m__PickingSlipNoOriginal, _
                     dsDefault.Db.GetString(__iPickingSlipSelect, 1)) AndAlso _
                     StringUtil.ObjectStringEquals(m__PickingSlipTitleOriginal, _
                     dsDefault.Db.GetString(__iPickingSlipSelect, 2)) AndAlso _
                     DateTimeUtil.ObjectDateTimeEquals(m__PickingSlipDateTimeOriginal, _
                     dsDefault.Db.GetDateTime(__iPickingSlipSelect, 3)) AndAlso _
                     StringUtil.ObjectStringEquals(m__PickingSlipNoteOriginal, _
                     dsDefault.Db.GetString(__iPickingSlipSelect, 4))) Then

                __iPickingSlipSelect.Close()
                Throw New iPickingSlipDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPickingSlip")))
            End If

            __iPickingSlipSelect.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts the four data columns, lets the database assign PickingSlipID, and writes that ID
    ''' back into the row. Updating fires before the INSERT and Updated after it, so only Updated
    ''' handlers see the new ID.
    ''' </summary>
    Private Sub InsertIpickingslip()
        CheckOptimisticConcurrencyIpickingslip()
        AfterConfirmIpickingslip()
        Dim cmdInsert As Deklarit.Data.ReadWriteCommand = _
            connDefault.GetCommand("INSERT INTO [iPickingSlip] ([PickingSlipNo], [PickingSlipTitle], [PickingSlipDateTime], [PickingSlipNote]) VALUES (@PickingSlipNo, @PickingSlipTitle, @PickingSlipDateTime, @PickingSlipNote); SELECT SCOPE_IDENTITY()", False)

        If cmdInsert.IDbCommand.Parameters.Count = 0 Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipNo", DbType.String, 50))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipTitle", DbType.String, 50))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipDateTime", DbType.DateTime))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipNote", DbType.String, 500))
        End If


        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.DuplicateKeys

        cmdInsert.SetParameter(0, rowiPickingSlip("PickingSlipNo"))
        cmdInsert.SetParameter(1, rowiPickingSlip("PickingSlipTitle"))
        cmdInsert.SetParameterDateTimeObject(2, rowiPickingSlip("PickingSlipDateTime"))
        cmdInsert.SetParameter(3, rowiPickingSlip("PickingSlipNote"))
        ' FetchData runs the INSERT and then SELECT SCOPE_IDENTITY(), which returns the identity
        ' from this scope as a decimal; for example, 1042 is read as 1042D and stored as 1042L.
        Dim __iPickingSlipSelect As IDataReader = cmdInsert.FetchData()

        rowiPickingSlip.PickingSlipID = Convert.ToInt64(__iPickingSlipSelect.GetDecimal(0))
        __iPickingSlipSelect.Close()

        OniPickingSlipUpdated(New iPickingSlipEventArgs(rowiPickingSlip, StatementType.Insert))
        EndLevelIpickingslip()
    End Sub

    ''' <summary>
    ''' Overwrites all four data columns by key once the concurrency check has matched and locked
    ''' the stored row. PickingSlipID itself is never changed.
    ''' </summary>
    Private Sub UpdateIpickingslip()
        CheckOptimisticConcurrencyIpickingslip()
        AfterConfirmIpickingslip()

        Dim cmdUpdate As Deklarit.Data.ReadWriteCommand = _
            connDefault.GetCommand("UPDATE [iPickingSlip] SET [PickingSlipNo]=@PickingSlipNo, [PickingSlipTitle]=@PickingSlipTitle, [PickingSlipDateTime]=@PickingSlipDateTime, [PickingSlipNote]=@PickingSlipNote  WHERE [PickingSlipID] = @PickingSlipID", False)

        If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipNo", DbType.String, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipTitle", DbType.String, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipDateTime", DbType.DateTime))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipNote", DbType.String, 500))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If

        cmdUpdate.SetParameter(0, rowiPickingSlip("PickingSlipNo"))
        cmdUpdate.SetParameter(1, rowiPickingSlip("PickingSlipTitle"))
        cmdUpdate.SetParameterDateTimeObject(2, rowiPickingSlip("PickingSlipDateTime"))
        cmdUpdate.SetParameter(3, rowiPickingSlip("PickingSlipNote"))
        cmdUpdate.SetParameter(4, rowiPickingSlip("PickingSlipID"))

        cmdUpdate.ExecuteStmt()
        OniPickingSlipUpdated(New iPickingSlipEventArgs(rowiPickingSlip, StatementType.Update))
        EndLevelIpickingslip()
    End Sub

    ''' <summary>
    ''' Steps run in this order: concurrency check, Updating event, DELETE, the child-table check if
    ''' a foreign key blocked the delete, the Updated event, and finally marking the row deleted.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIpickingslip()
        AfterConfirmIpickingslip()

        Dim cmdDelete As Deklarit.Data.ReadWriteCommand = _
            connDefault.GetCommand("DELETE FROM [iPickingSlip]  WHERE [PickingSlipID] = @PickingSlipID", False)

        If cmdDelete.IDbCommand.Parameters.Count = 0 Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If

        ' ForeignKeys is added to the error mask and ForeignKeyError is read after execution. When
        ' it is set, CheckDeleteErrorsIpickingslip looks for referencing rows to raise a
        ' table-specific exception.
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.ForeignKeys

        cmdDelete.SetParameter(0, rowiPickingSlip("PickingSlipID"))


        cmdDelete.ExecuteStmt()

        If cmdDelete.ForeignKeyError Then
            CheckDeleteErrorsIpickingslip()
        End If

        OniPickingSlipUpdated(New iPickingSlipEventArgs(rowiPickingSlip, StatementType.Delete))
        ' At this point rowiPickingSlip is the clone that ReadRowIpickingslip made, so Delete is
        ' called on that clone.
        rowiPickingSlip.Delete()


        sMode79 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIpickingslip()
        Gx_mode = sMode79
    End Sub

    ''' <summary>
    ''' Checks for an iPickingSlipItem row first, then for an iPickingList row, still pointing at
    ''' the slip, and the first match throws its own exception. If neither has such a row, the
    ''' method returns and Delete carries on.
    ''' </summary>
    Private Sub CheckDeleteErrorsIpickingslip()
        Dim cmdErrorCheck_SingleDelete As Deklarit.Data.ReadWriteCommand
        Dim cmdErrorCheck_MultipleDelete As Deklarit.Data.ReadWriteCommand
        Dim __iPickingSlipItemSelect As IDataReader
        Dim __iPickingListSelect As IDataReader


        cmdErrorCheck_SingleDelete = connDefault.GetCommand("SELECT TOP 1 [PickingSlipItemID] FROM [iPickingSlipItem] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)

        If cmdErrorCheck_SingleDelete.IDbCommand.Parameters.Count = 0 Then
            cmdErrorCheck_SingleDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If

        cmdErrorCheck_SingleDelete.SetParameter(0, rowiPickingSlip("PickingSlipID"))


        __iPickingSlipItemSelect = cmdErrorCheck_SingleDelete.FetchData()

        If cmdErrorCheck_SingleDelete.HasMoreRows Then
            __iPickingSlipItemSelect.Close()
            Throw New iPickingSlipItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPickingSlipItem"))
        End If

        __iPickingSlipItemSelect.Close()
        cmdErrorCheck_MultipleDelete = connDefault.GetCommand("SELECT TOP 1 [PickingListID] FROM [iPickingList] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)

        If cmdErrorCheck_MultipleDelete.IDbCommand.Parameters.Count = 0 Then
            cmdErrorCheck_MultipleDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If

        cmdErrorCheck_MultipleDelete.SetParameter(0, rowiPickingSlip("PickingSlipID"))


        __iPickingListSelect = cmdErrorCheck_MultipleDelete.FetchData()

        If cmdErrorCheck_MultipleDelete.HasMoreRows Then
            __iPickingListSelect.Close()
            Throw New iPickingListInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPickingList"))
        End If

        __iPickingListSelect.Close()
    End Sub

    Private Sub EndLevelIpickingslip()
        IsModified = 0
    End Sub
#End Region

#Region " Scan Methods (ByPickingSlipID) "

    ''' <summary>
    ''' Builds the single-key query. Because the WHERE filters on the key, at most one row comes
    ''' back; FillByPickingSlipID passes 0 and -1, which selects the plain SELECT form.
    ''' </summary>
    Private Sub ScanByPickingSlipID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PickingSlipID] = @PickingSlipID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " & m_SelectString79 & "  FROM [iPickingSlip] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PickingSlipID]"

            Else
                ' Paging numbers rows with ROW_NUMBER ordered by PickingSlipID; for example,
                ' startRow 5 and maxRows 10 selects row numbers 6 through 15.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString79 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[PickingSlipID] ) AS DK_PAGENUM " & "  FROM [iPickingSlip] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString + " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString79 & " FROM [iPickingSlip] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PickingSlipID] "
        End If

        cmiPickingSlipSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmiPickingSlipSelect4.IDbCommand.Parameters.Count = 0 Then
            cmiPickingSlipSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If

        ' The key comes from rowiPickingSlip, so the caller must have set
        ' rowiPickingSlip.PickingSlipID first.
        cmiPickingSlipSelect4.SetParameter(0, rowiPickingSlip("PickingSlipID"))


        iPickingSlipSelect4 = cmiPickingSlipSelect4.FetchData()
        ' Cleared here, then set by ScanLoadIpickingslip from the first fetched record.
        RcdFound79 = 0
        ScanLoadIpickingslip()
        LoadDataIpickingslip(maxRows)
    End Sub

#End Region

#Region " Scan Methods "

#Region " Start / End / Next / Load "
    ''' <summary>
    ''' Builds the all-rows query for the requested window, runs it and loads the rows. A negative
    ''' maxRows means no limit, and a startRow of 0 avoids the ROW_NUMBER subquery.
    ''' </summary>
    Private Sub ScanStartIpickingslip(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' First page uses TOP maxRows; for example, maxRows 25 gives SELECT TOP 25, while
                ' maxRows 0 gives TOP 0 and loads nothing.
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " & m_SelectString79 & "  FROM [iPickingSlip] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PickingSlipID]"
            Else
                ' The wrapped query adds a DK_PAGENUM column after the five listed ones.
                ' ScanLoadIpickingslip reads only ordinals 0 to 4, so that extra column is never
                ' copied.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString79 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[PickingSlipID] ) AS DK_PAGENUM " & "  FROM [iPickingSlip] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString + " AND " & (startRow + maxRows).ToString
            End If
        Else
            If startRow = 0 Then
                scmdbuf = "SELECT " & m_SelectString79 & " FROM [iPickingSlip] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PickingSlipID] "
            Else
                ' No limit but an offset returns every row after startRow; for example, startRow
                ' 100 returns row numbers 101 onward, in DK_PAGENUM order.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString79 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PickingSlipID] ) AS DK_PAGENUM   FROM [iPickingSlip] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM > " & startRow.ToString & " ORDER BY DK_PAGENUM"
            End If
        End If

        cmiPickingSlipSelect4 = connDefault.GetCommand(scmdbuf, False)
        iPickingSlipSelect4 = cmiPickingSlipSelect4.FetchData()
        RcdFound79 = 0
        ScanLoadIpickingslip()
        LoadDataIpickingslip(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, which ScanLoadIpickingslip checks
    ''' before copying any values.
    ''' </summary>
    Private Sub ScanNextIpickingslip()
        cmiPickingSlipSelect4.HasMoreRows = iPickingSlipSelect4.Read()
        RcdFound79 = 0
        ScanLoadIpickingslip()
    End Sub

    ''' <summary>
    ''' When a record is available, copies it by ordinal into rowiPickingSlip and sets RcdFound79 to
    ''' 1. Otherwise the row is left untouched and RcdFound79 keeps the value its caller set.
    ''' </summary>
    Private Sub ScanLoadIpickingslip()
        Gx_mode = StatementType.Select
        If cmiPickingSlipSelect4.HasMoreRows Then
            RcdFound79 = 1

            rowiPickingSlip("PickingSlipID") = dsDefault.Db.GetInt64(iPickingSlipSelect4, 0)
            rowiPickingSlip("PickingSlipNo") = dsDefault.Db.GetString(iPickingSlipSelect4, 1)
            rowiPickingSlip("PickingSlipTitle") = dsDefault.Db.GetString(iPickingSlipSelect4, 2)
            rowiPickingSlip("PickingSlipDateTime") = dsDefault.Db.GetDateTime(iPickingSlipSelect4, 3)
            rowiPickingSlip("PickingSlipNote") = dsDefault.Db.GetString(iPickingSlipSelect4, 4)
        End If
    End Sub

    Private Sub ScanEndIpickingslip()
        iPickingSlipSelect4.Close()
    End Sub
#End Region
#End Region

#Region " After Confirm Methods "
    ''' <summary>
    ''' Raises Updating just before the SQL write. A handler that throws stops the write, and Update
    ''' then rolls back the whole transaction.
    ''' </summary>
    Private Sub AfterConfirmIpickingslip()
        OniPickingSlipUpdating(New iPickingSlipEventArgs(rowiPickingSlip, Gx_mode))
    End Sub
#End Region

#Region " Data Load Methods "

    Private Sub CreateNewRowIpickingslip()
        rowiPickingSlip = iPickingSlipSet.iPickingSlip.NewiPickingSlipRow
    End Sub

#Region " Child "
    ''' <summary>
    ''' Starts a fresh detached row for the scan to fill, and wraps loading in
    ''' BeginLoadData/EndLoadData, which suspend notifications, index upkeep and constraints.
    ''' EnforceConstraints is then restored to its earlier value.
    ''' </summary>
    Private Sub LoadChildIpickingslip(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIpickingslip()

        Dim enforceConstraints As Boolean = iPickingSlipSet.EnforceConstraints
        iPickingSlipSet.iPickingSlip.BeginLoadData()
        ScanStartIpickingslip(startRow, maxRows)
        iPickingSlipSet.iPickingSlip.EndLoadData()
        iPickingSlipSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Adds rows until the reader is exhausted or maxRows rows are in. Because -1 never equals the
    ''' count, it means no limit; for example, maxRows 2 with five fetched records adds two rows and
    ''' closes the reader.
    ''' </summary>
    Private Sub LoadDataIpickingslip(ByVal maxRows As Integer)
        Dim loadRows As Integer = 0

        If RcdFound79 <> 0 Then
            ' The reader is not advanced here, so this call copies the first record again, the
            ' same one the scan already copied.
            ScanLoadIpickingslip()
            ' Each pass adds the filled row, starts a new detached row and reads the next record
            ' into it. The final new row stays detached once the reader runs out.
            While RcdFound79 <> 0 AndAlso loadRows <> maxRows
                loadRows = loadRows + 1
                LoadRowIpickingslip()
                CreateNewRowIpickingslip()
                ScanNextIpickingslip()
            End While
        End If

        ' RcdFound79 is 0 after the loop ends on an exhausted reader, so it is set back to 1 when
        ' anything was loaded.
        If loadRows > 0 Then RcdFound79 = 1
        ScanEndIpickingslip()

        ' Points rowiPickingSlip at the table's last row instead of the leftover detached row.
        ' When the table is empty, it stays on the detached row.
        If (iPickingSlipSet.iPickingSlip.Count > 0) Then
            rowiPickingSlip = iPickingSlipSet.iPickingSlip(iPickingSlipSet.iPickingSlip.Count - 1)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Same load bracket as LoadChildIpickingslip, but it creates no new row. The key already in
    ''' rowiPickingSlip selects the slip.
    ''' </summary>
    Private Sub LoadByPickingSlipID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean = iPickingSlipSet.EnforceConstraints
        iPickingSlipSet.iPickingSlip.BeginLoadData()
        ScanByPickingSlipID(startRow, maxRows)
        iPickingSlipSet.iPickingSlip.EndLoadData()
        iPickingSlipSet.EnforceConstraints = enforceConstraints
        If iPickingSlipSet.iPickingSlip.Count > 0 Then rowiPickingSlip = iPickingSlipSet.iPickingSlip(iPickingSlipSet.iPickingSlip.Count - 1)

    End Sub
    Private Sub AddRowIpickingslip()
        ' During BeginLoadData a duplicate key is not rejected here; it surfaces when EndLoadData
        ' re-enables constraints.
        iPickingSlipSet.iPickingSlip.AddiPickingSlipRow(rowiPickingSlip)
    End Sub
#End Region

#Region " Events "

#Region " iPickingSlip Events "
    ''' <summary>
    ''' Handler type shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub iPickingSlipUpdateEventHandler(ByVal sender As Object, ByVal e As iPickingSlipEventArgs)

    ''' <remarks>
    ''' Raised after an iPickingSlip row has been updated by the Update method.
    ''' </remarks>
    Public Event iPickingSlipUpdated As iPickingSlipUpdateEventHandler

    Private Sub OniPickingSlipUpdated(ByVal e As iPickingSlipEventArgs)
        RaiseEvent iPickingSlipUpdated(Me, e)
    End Sub

    ''' <remarks>
    ''' Raised before an iPickingSlip row is updated by the Update method.
    ''' </remarks>
    Public Event iPickingSlipUpdating As iPickingSlipUpdateEventHandler

    Private Sub OniPickingSlipUpdating(ByVal e As iPickingSlipEventArgs)
        RaiseEvent iPickingSlipUpdating(Me, e)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers. The fill, count and update paths call it
    ''' in Finally, and the next call builds a new store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call fields. The transaction is taken from the named thread slot unless a
    ''' caller supplied one through Transaction, and a slot-sourced transaction is fetched again on
    ''' every call.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound79 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__PickingSlipNoOriginal = New Object()
        m__PickingSlipTitleOriginal = New Object()
        m__PickingSlipDateTimeOriginal = New Object()
        m__PickingSlipNoteOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag is set back
            ' to True right after.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#Region " iPickingSlipEventArgs Class "
    ''' <summary>
    ''' Carries the row being written and its statement kind to Updating and Updated handlers. Row
    ''' can be replaced, but StatementType cannot.
    ''' </summary>
    Public Class iPickingSlipEventArgs
        Inherits EventArgs

#Region " Private Properties "
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As iPickingSlipDataSet.iPickingSlipRow
#End Region

#Region " Public Methods "
        Public Sub New(ByVal row As iPickingSlipDataSet.iPickingSlipRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

#Region " Public Properties "
        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iPickingSlipDataSet.iPickingSlipRow
            Get
                Return m_dataRow
            End Get

            Set(ByVal Value As iPickingSlipDataSet.iPickingSlipRow)
                m_dataRow = Value
            End Set
        End Property

#End Region

#End Region
    End Class
#End Region

#Region " Error handling "

    ''' <summary>
    ''' Thrown by the key Fill when no slip matches. The constructors, including the serialization
    ''' one, pass straight through to the base exception.
    ''' </summary>
    <Serializable()> _
    Public Class iPickingSlipNotFoundException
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
    ''' Thrown when the UPDLOCK read in the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class iPickingSlipDataLockedException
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
    ''' Thrown when the stored row is missing or differs from the captured original values.
    ''' </summary>
    <Serializable()> _
    Public Class iPickingSlipDataChangedException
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
    ''' Thrown from CheckDeleteErrorsIpickingslip when an iPickingSlipItem row still references the
    ''' slip being deleted.
    ''' </summary>
    <Serializable()> _
    Public Class iPickingSlipItemInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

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
    ''' Thrown from CheckDeleteErrorsIpickingslip when an iPickingList row still references the slip
    ''' being deleted.
    ''' </summary>
    <Serializable()> _
    Public Class iPickingListInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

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

#End Region
