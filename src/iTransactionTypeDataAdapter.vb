Imports System
Imports System.Diagnostics
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Reflection
Imports System.Resources

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Utils.DataSetUtil
Imports Deklarit.Utils.Mode


''' <summary>
''' iTransactionTypeDataAdapter.
''' </summary>
Public Class iTransactionTypeDataAdapter
    Implements IDataAdapter, IiTransactionTypeDataAdapter

    ''' <summary>
    ''' Data set that the current operation fills or updates. The private helpers read it from here
    ''' instead of taking it as a parameter, and each public method assigns it before calling them.
    ''' </summary>
    Private iTransactionTypeSet As iTransactionTypeDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot in Initialize. While
    ''' it is set, each InitializeMembers call reads the slot again, whereas a transaction assigned
    ''' through the Transaction property stays until it is replaced.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The one row that every private helper works on. During scans it is a new detached row that
    ''' ScanLoad fills and AddRow appends. During Update it is the row being written, or a clone of
    ''' its original values when that row is deleted.
    ''' </summary>
    Private rowiTransactionType As iTransactionTypeDataSet.iTransactionTypeRow
    ''' <summary>
    ''' Created lazily by GetFillParameters. Once it exists, Fill(dataSet) reads only the row whose
    ''' ID is held in its first parameter instead of reading the whole table.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by all scan queries. The order matters because ScanLoad reads the columns
    ''' by ordinal 0, 1 and 2.
    ''' </summary>
    Private ReadOnly m_SelectString105 As String = "TM1.[iTransactionTypeID], TM1.[iTransactionTypeNo], TM1.[iTransactionTypeDescription]"

    ''' <summary>
    ''' Raised after each insert, update or delete statement has run, with the row and the statement
    ''' type.
    ''' </summary>
    Public Event iTransactionTypeUpdated As iTransactionTypeUpdateEventHandler

    ''' <summary>
    ''' Raised before each write statement is sent and after the concurrency check has passed, with
    ''' the mode taken from Gx_mode.
    ''' </summary>
    Public Event iTransactionTypeUpdating As iTransactionTypeUpdateEventHandler

    ''' <summary>
    ''' Set to 1 when a scan or key lookup found a record and to 0 otherwise;
    ''' FillByiTransactionTypeID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound105 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    private m_WhereString as String

    ''' <summary>
    ''' True while the row being processed by Update is a deleted row.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Runs at the start of every public read and write, so each call works on a new DataStore that
    ''' Cleanup disposes at the end. Initialize runs first because it settles the Transaction that
    ''' callers then pass to GetReadWriteConnection.
    ''' </summary>
    Private Sub InitializeMembers()

        iTransactionTypeSet = New iTransactionTypeDataSet

        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", _
            Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub 'InitializeMembers

    ''' <summary>
    ''' Event data for iTransactionTypeUpdating and iTransactionTypeUpdated: the row the statement
    ''' concerns and whether the statement is an insert, update or delete. For deletes the row is
    ''' the clone holding the original values, not the row in the caller's table.
    ''' </summary>
    Public Class iTransactionTypeEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As iTransactionTypeDataSet.iTransactionTypeRow

        Public Sub New(ByVal row As iTransactionTypeDataSet.iTransactionTypeRow, ByVal statementType As StatementType)

            m_dataRow = row

            m_statementType = statementType

		End Sub

        Public ReadOnly Property StatementType() As StatementType

            Get
                Return m_statementType
            End Get
        End Property 'StatementType

        Public Property Row() As iTransactionTypeDataSet.iTransactionTypeRow

            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iTransactionTypeDataSet.iTransactionTypeRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Transaction that reads and writes join. Assigning it marks the transaction as chosen by the
    ''' caller, so Initialize no longer replaces it with the one stored in the thread's named data
    ''' slot. While it is Nothing, the slot's value is taken instead.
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
    ''' The MissingMappingAction has no effect on this DataAdapter.
    ''' </summary>
    ''' <remarks>The MissingMappingAction has no effect on this DataAdapter.</remarks>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction

        Get
            ' Always returns Passthrough; the setter discards any value given.
            Return System.Data.MissingMappingAction.Passthrough

        End Get
        Set(ByVal Value As MissingMappingAction)

        End Set

    End Property

    ''' <summary>
    ''' The MissingSchemaAction has no effect on this DataAdapter.
    ''' </summary>
    ''' <remarks>The MissingSchemaAction has no effect on this DataAdapter.</remarks>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction

        Get
            ' Always returns Ignore; the setter discards any value given.
            Return System.Data.MissingSchemaAction.Ignore

        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' This property is ignored by this DataAdapter.
    ''' </summary>
    ''' <remarks>This property is ignored by this DataAdapter.</remarks>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings

        Get
            ' Returns a new empty collection on every call, so mappings added to it are not kept.
            Dim tm As New DataTableMappingCollection()
            Return tm

        End Get
    End Property


    ''' <summary>
    ''' This method is ignored by this DataAdapter.
    ''' </summary>
    ''' <remarks>This method is ignored by this DataAdapter.</remarks>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables the data set already has, unchanged. schemaType is not used and no
        ' query runs.
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        Return dt

    End Function
    ''' <summary>
    ''' Fill an iTransactionTypeDataSet with values from database.
    ''' </summary>
    ''' <param name="dataSet"> is an iTransactionTypeDataSet.</param>
    ''' <param name="dataRecord"> is an IDataRecord with iTransactionTypeDataSet.iTransactionTypeRow data.</param>
    ''' <remarks>Fill an iTransactionTypeDataSet with values from database.</remarks>
    Public Overridable Function Fill(ByVal dataSet As iTransactionTypeDataSet, ByVal dataRecord As IDataRecord) As Integer

        ' Only the key column is taken from the record. The row is then read again from the
        ' database by that ID.
        Return Fill(dataSet, CType(dataRecord("iTransactionTypeID"), Int64))

    End Function

    ''' <summary>
    ''' Fill an iTransactionTypeDataSet with values from database.
    ''' </summary>
    ''' <param name="dataSet">is an iTransactionTypeDataSet.</param>
    ''' <param name="dataRecord">is a DataRow with iTransactionTypeDataSet.iTransactionTypeRow data.</param>
    ''' <remarks>Fill an iTransactionTypeDataSet with values from database.</remarks>
    Public Overridable Function Fill(ByVal dataSet As iTransactionTypeDataSet, ByVal dataRecord As DataRow) As Integer
        
        ' As with the IDataRecord overload, only iTransactionTypeID is read from the row, and an
        ' ID that no longer exists raises iTransactionTypeNotFoundException.
        Return Fill(dataSet, CType(dataRecord("iTransactionTypeID"), Int64))

    End Function

    ''' <summary>
    ''' Fill an iTransactionTypeDataSet with values from database.
    ''' </summary>
    ''' <param name="dataSet">is an iTransactionTypeDataSet.</param>
    ''' <param name="iTransactionTypeID">is an Int64.</param>
    ''' <remarks>Fill an iTransactionTypeDataSet with values from database.</remarks>
    Public Overridable Function Fill(ByVal dataSet As iTransactionTypeDataSet, ByVal iTransactionTypeID As Int64) As Integer Implements IiTransactionTypeDataAdapter.Fill
        ' The count is taken before the lookup so that the return value counts only the rows this
        ' call added; when the ID is found, that is 1.
        Dim rowsBefore As Integer = dataSet.iTransactionType.Rows.Count
        If Not FillByiTransactionTypeID(dataSet, iTransactionTypeID) Then

                ' A missing ID is reported as an exception rather than as a zero count. The
                ' message comes from the inex resource, with the table name taken from the Tables
                ' resources.
                Throw New iTransactionTypeNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                    resManager.GetString("inex"), resourceManagerTables.GetString("iTransactionType")))

		End If

		Return dataSet.iTransactionType.Rows.Count - rowsBefore

    End Function

    Public Overridable Function Fill(ByVal dataSet As iTransactionTypeDataSet) As Integer Implements IiTransactionTypeDataAdapter.Fill

        Dim rowsBefore As Integer = dataSet.iTransactionType.Rows.Count
        ' After GetFillParameters has been called, this overload fills by the ID in the first
        ' parameter, parsed from the text of its value; otherwise it loads every row.
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else

            Try
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
                iTransactionTypeSet = dataSet
                ' Start row 0 with maxRows -1 selects the unpaged query. Because the row counter
                ' never equals -1, the load loop runs until the reader is empty.
                LoadChildItransactiontype(0, -1)

                ' AcceptChanges leaves the loaded rows Unchanged, so a later Update does not write
                ' them back.
                dataSet.AcceptChanges()

            Finally
                Cleanup()
            End Try

        End If
        Return dataSet.iTransactionType.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Fill an iTransactionTypeDataSet with values from database.
    ''' </summary>
    ''' <param name="dataSet">is an iTransactionTypeDataSet.</param>
    ''' <param name="iTransactionTypeID">is an Int64.</param>
    ''' <remarks>Fill an iTransactionTypeDataSet with values from database.</remarks>
    Public Overridable Function FillByiTransactionTypeID(ByVal dataSet As iTransactionTypeDataSet, _
        ByVal iTransactionTypeID As Int64) As Boolean Implements IiTransactionTypeDataAdapter.FillByiTransactionTypeID
        ' The lookup row is a new row that is not yet in the table. ScanLoad fills it and LoadData
        ' adds it only when the ID exists, so a miss leaves the table untouched.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        iTransactionTypeSet = dataSet
        rowiTransactionType = iTransactionTypeSet.iTransactionType.NewiTransactionTypeRow
        rowiTransactionType.iTransactionTypeID = iTransactionTypeID
        Try

            LoadByiTransactionTypeID(0, -1)

            dataSet.AcceptChanges()
        Finally

            Cleanup()

        End Try

        ' LoadDataItransactiontype sets RcdFound105 back to 1 after adding at least one row,
        ' because its final ScanNext leaves it at 0.
        If (RcdFound105 = 0) Then
            Return False

        End If
        Return True

    End Function

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTransactionTypeDataAdapter.Fill


        ' A typed set is filled in place. Any other DataSet receives the rows through a temporary
        ' typed set and Merge, and the count returned is the size of that temporary table, not the
        ' number of rows new to the caller's set.
        iTransactionTypeSet = TryCast(dataSet, iTransactionTypeDataSet)
        If (Not iTransactionTypeSet Is Nothing) Then
            Return Fill(iTransactionTypeSet)
        End If
        
        iTransactionTypeSet = New iTransactionTypeDataSet
        Fill(iTransactionTypeSet)
        dataSet.Merge(iTransactionTypeSet)
        Return iTransactionTypeSet.iTransactionType.Rows.Count

    End Function

    ''' <summary>
    ''' Fill a page of an iTransactionTypeDataSet with values from database.
    ''' </summary>
    ''' <param name="dataSet">is an iTransactionTypeDataSet.</param>
    ''' <param name="startRow">is a row where the set starts.</param>
    ''' <param name="maxRows">is the max number of records the page can contain.</param>
    ''' <remarks>Fill a page of an iTransactionTypeDataSet with values from database.</remarks>
    Public Overridable Function FillPage(ByVal dataSet As iTransactionTypeDataSet, ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer Implements IiTransactionTypeDataAdapter.FillPage


        ' Paging example: startRow 20 with maxRows 10 produces the ROW_NUMBER query for rows 21 to
        ' 30 by ascending ID, while startRow 0 with maxRows 10 uses SELECT TOP 10.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        iTransactionTypeSet = dataSet
        
        Try

            LoadChildItransactiontype(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally

            Cleanup()

        End Try

        ' Returns 0 whatever the page contained.
        Return 0

    End Function

    ''' <summary>
    ''' Return the number of records in this table.
    ''' </summary>
    ''' <returns>the number of records in this table.</returns>
    ''' <remarks>Return the number of records in this table.</remarks>
    Public Overridable Function GetRecordCount() As Integer Implements IiTransactionTypeDataAdapter.GetRecordCount

        Try
            InitializeMembers()

            Return GetInternalRecordCount()

        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer
        ' Uses the transaction Initialize settled on, so the count joins the caller's transaction
        ' when there is one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting for locks, so rows that other transactions have not yet
        ' committed can be counted.
        cmiTransactionTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTransactionType] WITH (NOLOCK) ", False)

        iTransactionTypeSelect1 = cmiTransactionTypeSelect1.FetchData()
        ' A NULL result is treated as an empty table.
        If iTransactionTypeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iTransactionTypeSelect1.GetInt32(0)
        End If
        iTransactionTypeSelect1.Close()

        Return recordCount

	End Function
    ''' <summary>
    ''' Builds the single Int64 parameter once and returns the same array afterwards. Setting its
    ''' Value makes Fill(dataSet) fill by that ID.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then

            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim iTransactionTypeID_param As DbParameter = factory.CreateParameter()

            iTransactionTypeID_param.ParameterName = "iTransactionTypeID"

            iTransactionTypeID_param.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {iTransactionTypeID_param}


        End If
        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Update a dataset containing data related to this table.
    ''' </summary>
    ''' <param name="dataSet">is an iTransactionTypeDataSet.</param>
    ''' <remarks>Update a dataset containing data related to this table.</remarks>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTransactionTypeDataAdapter.Update


        ' CType requires an iTransactionTypeDataSet, so any other DataSet type raises
        ' InvalidCastException; Nothing reaches the ArgumentException branch below.
        Dim typedSet As iTransactionTypeDataSet = CType(dataSet, iTransactionTypeDataSet)
        InitializeMembers()
        iTransactionTypeSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        If (Not iTransactionTypeSet Is Nothing) Then
            
                ' Process insert, update and delete statements for table iTransactionType
                Try

                    ' All inserts, updates and deletes of one call run in a single transaction, so
                    ' either every changed row is written or, after any exception, none is.
                    connDefault.BeginTransaction()

                    Dim row As iTransactionTypeDataSet.iTransactionTypeRow
                    For Each row In iTransactionTypeSet.iTransactionType
                        ' Make the current row available for CRUD
                        rowiTransactionType = row

                        ' Rows that Helpers.IsRowChanged rejects send no statement.
                        If Helpers.IsRowChanged(rowiTransactionType) Then
                            ' Load pk's from pk row to modify
                            ReadRowItransactiontype()

                            ' An added row is inserted, a deleted one removed, and any other
                            ' changed row updated. _Gxremove was set by ReadRowItransactiontype
                            ' just above.
                            If (rowiTransactionType.RowState = DataRowState.Added) Then
                                InsertItransactiontype()
                            ElseIf (_Gxremove = True) Then
                                Delete()
                            Else
                                UpdateItransactiontype()
                            End If
                        End If
                    Next

                    ' AcceptChanges runs only after the commit, so when a write fails the caller's
                    ' rows keep their pending changes and can be sent again.
                    connDefault.Commit()


                    dataSet.AcceptChanges()

                Catch EX As Exception

                    ' Rolls back everything this call wrote and rethrows; Cleanup still runs in
                    ' the Finally block.
                    connDefault.Rollback()
                    Throw EX
                Finally

                    Cleanup()
                End Try

            ' Returns 0 rather than the number of rows written.
            Return 0

        Else
            Cleanup()
            Throw New System.ArgumentException(resManager.GetString("nulldset"))
        End If

    End Function

	
    Private Sub LoadRowItransactiontype()

		AddRowItransactiontype()

    End Sub

    ''' <summary>
    ''' Captures the values the row had when it was read, which the concurrency check compares with
    ''' the stored record. A deleted row exposes only its Original version and an added row has
    ''' none, so added rows use their current values.
    ''' </summary>
    Private Sub ReadRowItransactiontype()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiTransactionType.RowState)

        If (rowiTransactionType.RowState <> DataRowState.Added) Then
            m__iTransactionTypeNoOriginal = rowiTransactionType("iTransactionTypeNo", DataRowVersion.Original)
            m__iTransactionTypeDescriptionOriginal = rowiTransactionType("iTransactionTypeDescription", DataRowVersion.Original)

        Else
            m__iTransactionTypeNoOriginal = rowiTransactionType("iTransactionTypeNo")
            m__iTransactionTypeDescriptionOriginal = rowiTransactionType("iTransactionTypeDescription")

        End If
		
		' A deleted row's values can no longer be read through its current version, so Delete
		' works on a clone carrying the original values, and that clone becomes the current row
		' instead of the caller's row.
		_Gxremove = (rowiTransactionType.RowState = DataRowState.Deleted)

        If (_Gxremove) Then
            rowiTransactionType = CType(DataSetUtil.CloneOriginalDataRow(rowiTransactionType), iTransactionTypeDataSet.iTransactionTypeRow)
        End If

    End Sub

	''' <summary>
	''' Looks up the current row's ID. When it is found, the row's columns are overwritten with the
	''' stored values and RcdFound105 becomes 1; otherwise RcdFound105 is 0 and the row is left as
	''' it was.
	''' </summary>
	Private Sub GetByPrimaryKey()
		
		Dim cmi As ReadWriteCommand = connDefault.GetCommand("SELECT [iTransactionTypeID], [iTransactionTypeNo], [iTransactionTypeDescription] FROM [iTransactionType] WITH (NOLOCK) WHERE [iTransactionTypeID] = @iTransactionTypeID ", False)

		If cmi.IDbCommand.Parameters.Count = 0 Then
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))


		End If

        cmi.SetParameter(0, rowiTransactionType("iTransactionTypeID"))

        Dim iTransactionTypeSelect4 As IDataReader = cmi.FetchData()
		If cmi.HasMoreRows then
			RcdFound105 = 1

            rowiTransactionType("iTransactionTypeID") = dsDefault.Db.GetInt64(iTransactionTypeSelect4, 0)

            rowiTransactionType("iTransactionTypeNo") = dsDefault.Db.GetString(iTransactionTypeSelect4, 1)

            rowiTransactionType("iTransactionTypeDescription") = dsDefault.Db.GetString(iTransactionTypeSelect4, 2)

			sMode105 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode105
		Else
			RcdFound105 = 0

		End If

		iTransactionTypeSelect4.Close()
	End Sub
	
	
	''' <summary>
	''' Before any update or delete, the stored record is read WITH (UPDLOCK), which holds an update
	''' lock until the surrounding transaction ends. No other session can then change the record
	''' between this check and the write.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyItransactiontype()

		If (Gx_mode <> StatementType.Insert) Then

            Dim cmi As ReadWriteCommand = connDefault.GetCommand("SELECT [iTransactionTypeID], [iTransactionTypeNo], [iTransactionTypeDescription] FROM [iTransactionType] WITH (UPDLOCK) WHERE [iTransactionTypeID] = @iTransactionTypeID ", False)
				
			If (cmi.IDbCommand.Parameters.Count = 0) Then
                cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))

			End If

            cmi.SetParameter(0, rowiTransactionType("iTransactionTypeID"))

            Dim iTransactionTypeSelect3 As IDataReader = cmi.FetchData()
							
			' A record locked by another session refuses the write with
			' iTransactionTypeDataLockedException; the reader is closed before throwing.
			If (cmi.Locked) Then
                iTransactionTypeSelect3.Close()

                Throw New iTransactionTypeDataLockedException(String.Format(CultureInfo.InvariantCulture, _
                   resManager.GetString("lock"), resourceManagerTables.GetString("iTransactionType")))
            End If


            ' The write goes ahead only if the record still exists and both No and Description
            ' equal the values captured by ReadRowItransactiontype. Example: the row was read with
            ' No 'A' and someone has since saved 'B', so the comparison fails,
            ' iTransactionTypeDataChangedException is raised and nothing is written.
            If (cmi.HasMoreRows AndAlso (StringUtil.ObjectStringEquals(m__iTransactionTypeNoOriginal, dsDefault.Db.GetString( _
                iTransactionTypeSelect3, 1))) AndAlso (StringUtil.ObjectStringEquals(m__iTransactionTypeDescriptionOriginal, dsDefault.Db.GetString( _
                iTransactionTypeSelect3, 2)))) Then
            Else


                iTransactionTypeSelect3.Close()

                Throw New iTransactionTypeDataChangedException(String.Format(CultureInfo.InvariantCulture, _
                    resManager.GetString("waschg"), resourceManagerTables.GetString("iTransactionType")))

            End If
            iTransactionTypeSelect3.Close()

		End If

	End Sub


    ''' <summary>
    ''' Inserts the current row and copies the identity value the database generated back into its
    ''' iTransactionTypeID, so the caller's row ends up holding the real key.
    ''' </summary>
    Private Sub InsertItransactiontype()

        CheckOptimisticConcurrencyItransactiontype()

        AfterConfirmItransactiontype()

        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, not one
        ' created by triggers or by other sessions.
        Dim cmi As ReadWriteCommand = connDefault.GetCommand( _
            "INSERT INTO [iTransactionType] ([iTransactionTypeNo], [iTransactionTypeDescription]) VALUES (@iTransactionTypeNo, @iTransactionTypeDescription); SELECT SCOPE_IDENTITY()", False)

        ' Parameters are attached only when the command has none yet, so a command that already
        ' carries them is reused with new values. The lengths 50 and 250 size the two string
        ' parameters.
        If (cmi.IDbCommand.Parameters.Count = 0) Then
            'Parameters: [iTransactionTypeNo], [iTransactionTypeDescription]
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeNo", DbType.String, 50))
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeDescription", DbType.String, 250))

        End If

        cmi.ErrorMask = cmi.ErrorMask Or ErrorMask.SqlIdentiyUpdate
        cmi.SetParameter(0, rowiTransactionType("iTransactionTypeNo"))

        cmi.SetParameter(1, rowiTransactionType("iTransactionTypeDescription"))


        Dim iTransactionTypeReader As IDataReader = cmi.FetchData()

        ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion to Int64.
        rowiTransactionType.iTransactionTypeID = Convert.ToInt64(iTransactionTypeReader.GetDecimal(0))

        iTransactionTypeReader.Close()
        OniTransactionTypeUpdated(New iTransactionTypeEventArgs(rowiTransactionType, StatementType.Insert))
        EndLevelItransactiontype()

    End Sub


    ''' <summary>
    ''' Writes No and Description keyed by ID alone. The earlier UPDLOCK check has already
    ''' confirmed, within this transaction, that the stored values still match the originals.
    ''' </summary>
    Private Sub UpdateItransactiontype()
		CheckOptimisticConcurrencyItransactiontype()
		AfterConfirmItransactiontype()

        Dim cmi As ReadWriteCommand = connDefault.GetCommand("UPDATE [iTransactionType] SET [iTransactionTypeNo]=@iTransactionTypeNo, [iTransactionTypeDescription]=@iTransactionTypeDescription " & _
        " WHERE [iTransactionTypeID] = @iTransactionTypeID", False)

		
		If (cmi.IDbCommand.Parameters.Count = 0) Then
			'Parameters: [iTransactionTypeNo], [iTransactionTypeDescription], [iTransactionTypeID]
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeNo", DbType.String, 50))


            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeDescription", DbType.String, 250))


            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))


		End If


        cmi.SetParameter(0, rowiTransactionType("iTransactionTypeNo"))

        cmi.SetParameter(1, rowiTransactionType("iTransactionTypeDescription"))

        cmi.SetParameter(2, rowiTransactionType("iTransactionTypeID"))

        cmi.ExecuteStmt()

        OniTransactionTypeUpdated(New iTransactionTypeEventArgs(rowiTransactionType, StatementType.Update))

        EndLevelItransactiontype()

	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete so that the concurrency check runs and the Updating event
	''' reports a delete.
	''' </summary>
	Private Sub Delete()

        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyItransactiontype()
        AfterConfirmItransactiontype()

		Dim cmi As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iTransactionType] " & _
            " WHERE [iTransactionTypeID] = @iTransactionTypeID", False)
				
        If (cmi.IDbCommand.Parameters.Count = 0) Then
            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
        End If

        cmi.ErrorMask = cmi.ErrorMask Or ErrorMask.ConstraintCheck
        cmi.SetParameter(0, rowiTransactionType("iTransactionTypeID"))

        cmi.ExecuteStmt()

        ' When the delete hit a foreign key conflict, CheckDeleteErrorsItransactiontype looks for
        ' a referencing iTransaction row and reports it as iTransactionInvalidDeleteException.
        If (cmi.ForeignKeyError) Then
            CheckDeleteErrorsItransactiontype()
        End If

        OniTransactionTypeUpdated(New iTransactionTypeEventArgs(rowiTransactionType, StatementType.Delete))

		' Marks the cloned current row as deleted; the caller's row was already in the Deleted
		' state.
		rowiTransactionType.Delete()
        ' Gx_mode is saved and restored so that EndLevelItransactiontype runs in Delete mode
        ' without changing the mode for later steps.
        sMode105 = Gx_mode
        Gx_mode = StatementType.Delete
        
        EndLevelItransactiontype()

        Gx_mode = sMode105

	End Sub
	
	''' <summary>
	''' Raises iTransactionInvalidDeleteException when at least one iTransaction row still refers to
	''' this type. TOP 1 is enough because only existence matters.
	''' </summary>
	Private Sub CheckDeleteErrorsItransactiontype()

        Dim cmi As ReadWriteCommand = connDefault.GetCommand( _
            "SELECT TOP 1 [iTransactionID] FROM [iTransaction] WITH (NOLOCK) WHERE [iTransactionTypeID] = @iTransactionTypeID ", _
            False)

        If (cmi.IDbCommand.Parameters.Count = 0) Then

            cmi.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))


        End If

        cmi.SetParameter(0, rowiTransactionType("iTransactionTypeID"))

        Dim iTransactionTypeSelect2 As IDataReader = cmi.FetchData()

        If cmi.HasMoreRows Then
            iTransactionTypeSelect2.Close()

            Throw New iTransactionInvalidDeleteException(String.Format(resManager.GetString("del"), "iTransaction"))


        End If

        iTransactionTypeSelect2.Close()
	End Sub
	
	
	''' <summary>
	''' Clears the IsModified flag after each write.
	''' </summary>
	Private Sub EndLevelItransactiontype()

		IsModified = 0

	End Sub
	
	''' <summary>
	''' Works like ScanStartItransactiontype but is restricted to the current row's ID, which must
	''' be set before the call; FillByiTransactionTypeID sets it on the new lookup row.
	''' </summary>
	Private Sub ScanByiTransactionTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
         
		m_WhereString = " WHERE TM1.[iTransactionTypeID] = @iTransactionTypeID"

		' A maxRows of 0 or more selects a page. With startRow 0 it uses TOP maxRows; any other
		' start numbers rows by ID with ROW_NUMBER and keeps numbers startRow+1 through
		' startRow+maxRows. A negative maxRows returns all matches. The numbers are concatenated
		' into the SQL text, while the ID is passed as a parameter.
		If (maxRows >= 0) Then

			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & _
                    m_SelectString105 & "  FROM [iTransactionType] " & _
                    "TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionTypeID]"

			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString105 & ", ROW_NUMBER() OVER " & _
                    " ( " & " ORDER BY TM1.[iTransactionTypeID] ) AS DK_PAGENUM " & _
                    "  FROM [iTransactionType] TM1 WITH (NOLOCK) " & m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
                    " AND " & (startRow + maxRows).ToString()

			End If

		Else
			scmdbuf = "SELECT " & m_SelectString105 & " FROM [iTransactionType] TM1 WITH (NOLOCK)" & _
            m_WhereString & " ORDER BY TM1.[iTransactionTypeID] "
		End If

		cmiTransactionTypeSelect4 = connDefault.GetCommand(scmdbuf, False)


		If (cmiTransactionTypeSelect4.IDbCommand.Parameters.Count = 0) Then
			cmiTransactionTypeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", _
                DbType.Int64))
		End If

        cmiTransactionTypeSelect4.SetParameter(0, rowiTransactionType("iTransactionTypeID"))

        iTransactionTypeSelect4 = cmiTransactionTypeSelect4.FetchData()
		' RcdFound105 is reset here and set again by ScanLoad if the reader is positioned on a
		' record.
		RcdFound105 = 0

		ScanLoadItransactiontype()
        LoadDataItransactiontype(maxRows)

	End Sub

	''' <summary>
	''' Builds and runs the query for all rows or for one page, ordered by ID, then hands the reader
	''' to LoadDataItransactiontype.
	''' </summary>
	Private Sub ScanStartItransactiontype(ByVal startRow As Integer, ByVal maxRows As Integer)
		'Retrieves the first page of records
		m_WhereString = ""


		If (maxRows >= 0) Then

            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & _
                    m_SelectString105 & "  FROM [iTransactionType] " & _
                    "TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[iTransactionTypeID]"
            Else

                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString105 & ", ROW_NUMBER() OVER  ( " & _
                " ORDER BY TM1.[iTransactionTypeID] ) AS DK_PAGENUM " & "  FROM [iTransactionType] " & _
                    "TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
                    (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

            End If

        Else
            scmdbuf = "SELECT " & m_SelectString105 & " FROM [iTransactionType] TM1 WITH (NOLOCK)" & m_WhereString & _
            " ORDER BY TM1.[iTransactionTypeID] "
        End If


        cmiTransactionTypeSelect4 = connDefault.GetCommand(scmdbuf, False)


        iTransactionTypeSelect4 = cmiTransactionTypeSelect4.FetchData()
        RcdFound105 = 0

        ScanLoadItransactiontype()
		
		LoadDataItransactiontype(maxRows)

	End Sub 'ScanStartiTransactionType

	''' <summary>
	''' Advances the reader and stores in HasMoreRows whether a record is now current, which is the
	''' flag ScanLoadItransactiontype checks.
	''' </summary>
	Private Sub ScanNextItransactiontype()
		' Scan next record

        cmiTransactionTypeSelect4.HasMoreRows = iTransactionTypeSelect4.Read()

		RcdFound105 = 0

		ScanLoadItransactiontype()

	End Sub

	''' <summary>
	''' Copies the record under the reader into the current row. It does not advance the reader, so
	''' right after FetchData it reads the first record.
	''' </summary>
	Private Sub ScanLoadItransactiontype()
		' Load record data.  The first record of the page is already in the datareader


		Gx_mode = StatementType.Select

		If (cmiTransactionTypeSelect4.HasMoreRows) Then
			RcdFound105 = 1

			rowiTransactionType("iTransactionTypeID") = dsDefault.Db.GetInt64(iTransactionTypeSelect4, 0)

            rowiTransactionType("iTransactionTypeNo") = dsDefault.Db.GetString(iTransactionTypeSelect4, 1)

            rowiTransactionType("iTransactionTypeDescription") = dsDefault.Db.GetString(iTransactionTypeSelect4, 2)

		End If
	End Sub


	Private Sub ScanEndItransactiontype()

		iTransactionTypeSelect4.Close()
	End Sub
	
	
    Private Sub AfterConfirmItransactiontype()
        OniTransactionTypeUpdating(New iTransactionTypeEventArgs(rowiTransactionType, Gx_mode))
    End Sub

    Private Sub CreateNewRowItransactiontype()
        rowiTransactionType = iTransactionTypeSet.iTransactionType.NewiTransactionTypeRow()

    End Sub

    ''' <summary>
    ''' Loads all rows or one page into the table, starting from a fresh detached row for ScanLoad
    ''' to fill.
    ''' </summary>
    Private Sub LoadChildItransactiontype(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowItransactiontype()

        Dim bEnforceConstraints As Boolean = iTransactionTypeSet.EnforceConstraints
        ' BeginLoadData turns off notifications, index maintenance and constraints while the rows
        ' are added, and EndLoadData turns them back on. EnforceConstraints is then restored to
        ' its earlier value.
        iTransactionTypeSet.iTransactionType.BeginLoadData()


            ScanStartItransactiontype(startRow, maxRows)

        iTransactionTypeSet.iTransactionType.EndLoadData()
        iTransactionTypeSet.EnforceConstraints = bEnforceConstraints

	End Sub

    ''' <summary>
    ''' Adds records until the reader runs out or n reaches maxRows. Each pass appends the filled
    ''' current row, creates a new one and reads the next record, so the extra row created after the
    ''' last record is never added. Example: maxRows 2 with three matching rows adds two and stops,
    ''' while maxRows -1 never equals n, so every row is added.
    ''' </summary>
    Private Sub LoadDataItransactiontype(ByVal maxRows As Integer)

        Dim n As Integer = 0

        If (RcdFound105 <> 0) Then


            ' Copies the record already under the reader again, so the first record is loaded into
            ' the row before the loop appends it.
            ScanLoadItransactiontype()

            While ((Not (RcdFound105 = 0)) AndAlso n <> maxRows)


                n = n + 1

                LoadRowItransactiontype()

                CreateNewRowItransactiontype()

                ScanNextItransactiontype()

            End While
        End If
        ' The final ScanNext leaves RcdFound105 at 0, so it is set back to 1 whenever at least one
        ' row was added; callers use it to tell a hit from a miss.
        If (n > 0) Then

            RcdFound105 = 1
        End If
        ScanEndItransactiontype()
        ' Leaves the current row pointing at the last row of the table, or at the unused new row
        ' when the table is empty.
        If (iTransactionTypeSet.iTransactionType.Count > 0) Then
            rowiTransactionType = iTransactionTypeSet.iTransactionType(iTransactionTypeSet.iTransactionType.Count - 1)
        End If
	End Sub

	''' <summary>
	''' Single-ID counterpart of LoadChildItransactiontype, with the same bracketing of load mode
	''' and EnforceConstraints.
	''' </summary>
	Private Sub LoadByiTransactionTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim bEnforceConstraints As Boolean = iTransactionTypeSet.EnforceConstraints
        iTransactionTypeSet.iTransactionType.BeginLoadData()

        ScanByiTransactionTypeID(startRow, maxRows)

        iTransactionTypeSet.iTransactionType.EndLoadData()
        iTransactionTypeSet.EnforceConstraints = bEnforceConstraints

        If (iTransactionTypeSet.iTransactionType.Count > 0) Then
            rowiTransactionType = iTransactionTypeSet.iTransactionType(iTransactionTypeSet.iTransactionType.Count - 1)
        End If

	End Sub

	Private Sub AddRowItransactiontype()

        ' Appends the filled current row. In the scan loop CreateNewRowItransactiontype follows
        ' immediately, so each added row is a distinct object.
        iTransactionTypeSet.iTransactionType.AddiTransactionTypeRow(rowiTransactionType)

	End Sub

	
    ' Events
    Private Sub OniTransactionTypeUpdated(ByVal e As iTransactionTypeEventArgs)

        ' iTransactionTypeUpdatedEvent is the hidden field Visual Basic generates for the event;
        ' it is Nothing while no handler is attached.
        If (Not (iTransactionTypeUpdatedEvent Is Nothing)) Then

            RaiseEvent iTransactionTypeUpdated(Me, e)
        End If
    End Sub


	Private Sub OniTransactionTypeUpdating(ByVal e As iTransactionTypeEventArgs)
		If (Not (iTransactionTypeUpdatingEvent Is Nothing)) Then

            RaiseEvent iTransactionTypeUpdating(Me, e)
		End If
	End Sub
		
		
	''' <summary>
	''' Disposes the DataStore built by InitializeMembers. Every public read and write calls it when
	''' done, so the next operation needs InitializeMembers again.
	''' </summary>
	Protected Sub Cleanup()

		dsDefault.Dispose()

	End Sub
	
    ''' <summary>
    ''' Resets the per-call state. When the caller has not assigned a transaction, it takes the one
    ''' stored under DeklaritTransaction.TransactionSlotName in the thread's named data slot, which
    ''' may be Nothing.
    ''' </summary>
    Private Sub Initialize()
        resManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

		RcdFound105 = 0
        scmdbuf = ""
		recordCount = 0
        _Gxremove = False
        ' Fresh placeholder objects until ReadRowItransactiontype captures the real originals.
        m__iTransactionTypeNoOriginal = New Object
        m__iTransactionTypeDescriptionOriginal = New Object


        IsModified = 0
        m_WhereString = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag is set back
            ' to True on the next line to record that the value came from the slot.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
	End Sub

    ' Declarations of DataStore and ResourceManagers
    Private dsDefault As Deklarit.Data.DataStore
    Private resManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ' Declaration of Connections and Commands
    Private connDefault as Deklarit.Data.ReadWriteConnection

    Private cmiTransactionTypeSelect1 As Deklarit.Data.ReadWriteCommand

    Private iTransactionTypeSelect1 As IDataReader

    Private cmiTransactionTypeSelect4 As Deklarit.Data.ReadWriteCommand

    Private iTransactionTypeSelect4 As IDataReader
    ''' <summary>
    ''' Statement type of the current operation. It decides whether the concurrency check runs and
    ''' is passed to the Updating event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
	''' <summary>
	''' Temporary copy used to restore Gx_mode.
	''' </summary>
	Private sMode105 As System.Data.StatementType
    
    
    ' Variables needed to check optimistic concurrency
   
    Private m__iTransactionTypeNoOriginal As Object
    ''' <summary>
    ''' Values captured by ReadRowItransactiontype and compared with the stored record by
    ''' CheckOptimisticConcurrencyItransactiontype.
    ''' </summary>
    Private m__iTransactionTypeDescriptionOriginal As Object
    
    ''' <summary>
    ''' Thrown by Fill when no row has the requested ID.
    ''' </summary>
    <Serializable()> _
      Public Class iTransactionTypeNotFoundException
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
        ''' Deserialization constructor, which the Serializable attribute relies on when the
        ''' exception crosses a serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the record to update or delete is locked by another session.
    ''' </summary>
    <Serializable()> _
      Public Class iTransactionTypeDataLockedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the stored record changed or vanished after it was read.
    ''' </summary>
    <Serializable()> _
      Public Class iTransactionTypeDataChangedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when a delete fails because iTransaction rows still refer to the type.
    ''' </summary>
    <Serializable()> _
      Public Class iTransactionInvalidDeleteException
        Inherits InvalidDeleteException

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
    ''' Handler signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub iTransactionTypeUpdateEventHandler(ByVal sender As Object, ByVal e As iTransactionTypeEventArgs)
End Class
