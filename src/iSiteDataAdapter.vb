' Loads and saves rows of the iSite table (SiteID, SiteName) between SQL Server and a typed
' iSiteDataSet, using Deklarit's DataStore and ReadWriteConnection. Each public entry point first
' calls InitializeMembers, which builds a fresh DataStore and picks up the transaction. It then
' gets a connection, works through shared fields such as rowiSite, iSiteSet, RcdFound116 and the
' scan reader, and finally disposes the store in Cleanup. Reads run ScanStart or ScanBySiteID,
' then ScanLoad, then the LoadDataIsite loop with ScanNext, then ScanEnd. Update writes every
' changed row inside one transaction: it checks each row against its original SiteName and raises
' iSiteUpdating before and iSiteUpdated after each statement. Because this state lives in instance
' fields, calls on one instance must not overlap.
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.Runtime.Serialization


''' <summary>
''' The standard IDataAdapter members here are fixed stubs, and the typed Fill, FillPage and Update
''' paths do the database work.
''' </summary>
Public Class iSiteDataAdapter
	Implements IDataAdapter, IiSiteDataAdapter
    ' ===============================================================
    ' Member variables
    ' ===============================================================

	Dim iSiteSet As iSiteDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection; it comes either from the Transaction property
	''' or from the thread's named data slot.
	''' </summary>
	Dim daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot, so Initialize re-reads the slot on
	''' every call; the Transaction setter clears it so a caller's transaction is kept.
	''' </summary>
	Dim daTransactionFromSlot As Boolean
	''' <summary>
	''' Row the current step works on: scans fill it before adding it to the table, and Update
	''' points it at each changed row in turn.
	''' </summary>
	Dim rowiSite As iSiteDataSet.iSiteRow
	''' <summary>
	''' Created only by GetFillParameters; once present, the untyped Fill loads just the SiteID held
	''' in its first parameter.
	''' </summary>
	Dim fillDataParameters() As DbParameter
	''' <summary>
	''' Column list shared by the scan queries; its order matches reader ordinals 0 and 1 read in
	''' ScanLoadIsite.
	''' </summary>
	ReadOnly m_SelectString116 As String = "TM1.[SiteID], TM1.[SiteName]"

    ' ===============================================================
    ' Event declarations
    ' ===============================================================

	Public Event iSiteUpdated As iSiteUpdateEventHandler
	''' <summary>
	''' iSiteUpdating fires before each insert, update or delete, and iSiteUpdated fires after the
	''' statement has run.
	''' </summary>
	Public Event iSiteUpdating As iSiteUpdateEventHandler

    ''' <summary>
    ''' 1 when the last read produced a row, 0 otherwise; FillBySiteID turns it into its result, and
    ''' the LoadDataIsite loop stops on 0.
    ''' </summary>
    Dim RcdFound116 As Int16
	Dim IsModified As Int16
	Private recordCount As Int32
	Dim scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

    ' ===============================================================
    Dim dsDefault As DataStore
    ''' <summary>
    ''' Supplies the message formats looked up by key (inex, lock, waschg, del, nulldset);
    ''' resourceManagerTables supplies the table name placed in them.
    ''' </summary>
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    ''' <summary>
    ''' cmiSiteSelect1 serves the count query, while cmiSiteSelect4 and iSiteSelect4 hold a scan
    ''' that stays open across ScanNextIsite until ScanEndIsite closes it.
    ''' </summary>
    Dim cmiSiteSelect1 As ReadWriteCommand
    Dim iSiteSelect1 As IDataReader
    Dim cmiSiteSelect4 As ReadWriteCommand
    Dim iSiteSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind of the current step, passed in event arguments; sMode116 saves it around
    ''' steps that change it for a while.
    ''' </summary>
    Dim Gx_mode As StatementType
    Dim sMode116 As StatementType
    ''' <summary>
    ''' SiteName as it stood when the row was read (current value for added rows);
    ''' CheckOptimisticConcurrencyIsite compares the database value with it.
    ''' </summary>
    Dim m__SiteNameOriginal As System.Object

	Sub New()

	End Sub

	''' <summary>
	''' Every public entry point calls this before touching the database: it resets scan state,
	''' replaces iSiteSet with an empty set and builds a new SqlClient DataStore from
	''' Configuration.ConnectionString, which Cleanup later disposes.
	''' </summary>
	Private Sub InitializeMembers()
		iSiteSet = New iSiteDataSet
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

	''' <summary>
	''' Setting a value marks it as caller-provided so Initialize keeps it; setting Nothing lets the
	''' thread slot be read again on the next call.
	''' </summary>
	Public Property Transaction As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Always Passthrough; assigned values are discarded.
	''' </summary>
	Property MissingMappingAction As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
        End Get
		Set
		End Set
    End Property

	''' <summary>
	''' Always Ignore; assigned values are discarded.
	''' </summary>
	Property MissingSchemaAction As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
        End Get
		Set
		End Set
    End Property

	''' <summary>
	''' A new empty collection is returned on every get, so mappings added to it do not persist.
	''' </summary>
	ReadOnly Property TableMappings As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
            Dim tableMappingCollection As DataTableMappingCollection = New DataTableMappingCollection
			Return tableMappingCollection
		End Get
    End Property

	''' <summary>
	''' Returns the tables already in the dataset without reading the database schema, and
	''' schemaType is not used; for a dataset with 2 tables the array bound is 1, giving 2 slots.
	''' </summary>
	Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim result(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(result, 0)
		Return result
    End Function

	''' <summary>
	''' Reads the key from the record's SiteID column with CLng and loads that single site.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iSiteDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("SiteID")))
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As iSiteDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord.Item("SiteID")))
	End Function

	''' <summary>
	''' Result is rows added, the count after minus the count before; resourceManager is only set
	''' inside FillBySiteID's InitializeMembers, which is why the not-found message can be looked up
	''' after that call.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iSiteDataSet, ByVal siteID As Long) As Integer Implements IiSiteDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iSite.Rows.Count
		If Not FillBySiteID(dataSet, siteID) Then
			Throw New iSiteNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iSite")))
		End If
		Return dataSet.iSite.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' With fill parameters, the first parameter's Value must hold a number, since it is parsed and
	''' loaded by key; otherwise all rows load with maxRows -1 (no TOP or paging), and AcceptChanges
	''' leaves them Unchanged so Update will not write them back.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iSiteDataSet) As Integer Implements IiSiteDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iSite.Rows.Count
        If fillDataParameters IsNot Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Assigned after InitializeMembers because that method swaps in an empty set.
                iSiteSet = dataSet
                LoadChildIsite(0, -1)
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return dataSet.iSite.Rows.Count - rowsBefore
    End Function


	''' <summary>
	''' Builds a detached row holding only the key so ScanBySiteID can read its parameter from it;
	''' the Finally disposes the store even if the query throws, and the result comes from
	''' RcdFound116.
	''' </summary>
	Public Overridable Overloads Function FillBySiteID(ByVal dataSet As iSiteDataSet, ByVal siteID As Long) As Boolean Implements IiSiteDataAdapter.FillBySiteID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iSiteSet = dataSet
		rowiSite = iSiteSet.iSite.NewiSiteRow()
		rowiSite.SiteID = siteID
		Try
			LoadBySiteID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		If RcdFound116 = 0 Then
			Return False
        Else
			Return True
		End If
    End Function

	''' <summary>
	''' A typed dataset is filled directly; any other dataset receives a merge from a new typed set,
	''' and the result is that set's full row count.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiSiteDataAdapter.Fill
		iSiteSet = TryCast(dataSet, iSiteDataSet)
		If iSiteSet IsNot Nothing Then
			Return Fill(iSiteSet)
        Else
			iSiteSet = New iSiteDataSet
			Fill(iSiteSet)
			dataSet.Merge(iSiteSet)
			Return iSiteSet.iSite.Rows.Count
        End If
    End Function


	''' <summary>
	''' startRow is a zero-based offset and maxRows the page size, so startRow 20 with maxRows 10
	''' loads rows 21 to 30 by SiteID order; the result is always 0, and loaded rows are read from
	''' the dataset.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As iSiteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSiteDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                iSiteSet = dataSet
        Try
			LoadChildIsite(startRow, maxRows)
			dataSet.AcceptChanges()
				Finally
			Cleanup()
		End Try
		Return 0
    End Function

	''' <summary>
	''' The Finally disposes the DataStore even when the count query fails.
	''' </summary>
	Public Overridable Function GetRecordCount() As Int32 Implements IiSiteDataAdapter.GetRecordCount
		Dim returnCount As Int32
		Try
			InitializeMembers()
			returnCount = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
		Return returnCount
	End Function

	''' <summary>
	''' Counts every iSite row with a NOLOCK read; a NULL result is reported as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSiteSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iSite] WITH (NOLOCK) ", False)
		iSiteSelect1 = cmiSiteSelect1.FetchData()
		If iSiteSelect1.IsDBNull(0) Then
			recordCount = 0
        Else
			recordCount = iSiteSelect1.GetInt32(0)
		End If
		iSiteSelect1.Close()
		Return recordCount
    End Function


    ''' <summary>
    ''' Creates one Int64 parameter named SiteID the first time and returns the same array
    ''' afterwards, so a Value set on it by the caller drives the next Fill(iSiteDataSet); no Value
    ''' is set here.
    ''' </summary>
    Public Overridable Overloads Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim p1 As DbParameter = factory.CreateParameter()
            p1.ParameterName = "SiteID"
            p1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {p1}
        End If

        Return CType(fillDataParameters, IDataParameter())
    End Function


	''' <summary>
	''' A dataset of another type fails in the CType cast, while Nothing passes the cast and reaches
	''' the ArgumentException branch; any exception rolls back the whole batch and leaves the
	''' dataset's changes pending, since AcceptChanges runs only after Commit.
	''' </summary>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiSiteDataAdapter.Update
		Dim typedSet As iSiteDataSet = CType(dataSet, iSiteDataSet)
		InitializeMembers()
		iSiteSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If iSiteSet IsNot Nothing Then
			Try
				connDefault.BeginTransaction()
				For Each row As iSiteDataSet.iSiteRow In iSiteSet.iSite
					Me.rowiSite = row
					If Helpers.IsRowChanged(Me.rowiSite) Then
						' Must run before the branch below because it sets Gx_mode and _Gxremove
						' and, for deleted rows, swaps rowiSite for a readable copy.
						ReadRowIsite()
						If Me.rowiSite.RowState = DataRowState.Added Then
							InsertIsite()
                        Else

							If _Gxremove Then
								Me.Delete()

                            Else

								UpdateIsite()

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
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0

    End Function

	Private Sub LoadRowIsite()
		AddRowIsite()
	End Sub

	''' <summary>
	''' A deleted row's current values can no longer be read, so for deletes rowiSite is replaced by
	''' the row CloneOriginalDataRow returns; later steps then read SiteID and SiteName from it.
	''' </summary>
	Private Sub ReadRowIsite()
			Gx_mode = Utils.Mode.FromRowState(rowiSite.RowState)
		If Not (rowiSite.RowState = DataRowState.Added)  Then
			m__SiteNameOriginal = rowiSite.Item("SiteName", DataRowVersion.Original)
        Else
            m__SiteNameOriginal = rowiSite.Item("SiteName")
		End If

        _Gxremove = (rowiSite.RowState = DataRowState.Deleted)

		If _Gxremove Then
            rowiSite = CType(DataSetUtil.CloneOriginalDataRow(rowiSite), iSiteDataSet.iSiteRow)
		End If
    End Sub

	''' <summary>
	''' Reads one row by key into rowiSite and sets RcdFound116 to 1 or 0; the parameter is added
	''' only when the command has none, so it is not added twice.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand( _
		 "SELECT [SiteID], [SiteName] FROM [iSite] WITH (NOLOCK) WHERE [SiteID] = @SiteID ", False)

        Dim reader As IDataReader

        If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
        End If

		cmd.SetParameter(0, rowiSite.Item("SiteID"))
		reader = cmd.FetchData()

        If cmd.HasMoreRows Then
            RcdFound116 = 1
            rowiSite.Item("SiteID") = dsDefault.Db.GetInt64(reader, 0)
            rowiSite.Item("SiteName") = dsDefault.Db.GetString(reader, 1)


			sMode116 = Gx_mode
			Gx_mode = StatementType.Select

			Gx_mode = sMode116

		Else
			RcdFound116 = 0
		End If
		reader.Close()
    End Sub

    ''' <summary>
    ''' Applies to updates and deletes only: it re-reads the row with UPDLOCK inside the transaction
    ''' and throws when the row is locked, missing, or its SiteName differs from the original, so
    ''' "North" read earlier but "South" in the database stops the write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIsite()
        If Gx_mode <> StatementType.Insert Then
			Dim cmd As ReadWriteCommand
			Dim reader As IDataReader

			cmd = connDefault.GetCommand( _
		 "SELECT [SiteID], [SiteName] FROM [iSite] WITH (UPDLOCK) WHERE [SiteID] = @SiteID ", False)

            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
            End If

            cmd.SetParameter(0, rowiSite.Item("SiteID"))
            reader = cmd.FetchData()

            If cmd.Locked Then
                reader.Close()
                Throw New iSiteDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iSite")))
            End If

			If Not (cmd.HasMoreRows() AndAlso
				StringUtil.ObjectStringEquals(Me.m__SiteNameOriginal, dsDefault.Db.GetString(reader, 1))) _
				Then

                reader.Close()
                Throw New iSiteDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iSite")))
            End If

            reader.Close()
        End If

	End Sub

	''' <summary>
	''' The concurrency check does nothing for inserts; SiteID is not sent, and SCOPE_IDENTITY comes
	''' back as a decimal that is converted and stored in the row so the caller sees the generated
	''' key.
	''' </summary>
	Private Sub InsertIsite()
		CheckOptimisticConcurrencyIsite()
		AfterConfirmIsite()

		Dim cmdStmt As ReadWriteCommand
		cmdStmt = connDefault.GetCommand(
		 "INSERT INTO [iSite] ([SiteName]) VALUES (@SiteName); SELECT SCOPE_IDENTITY()", False)
		If cmdStmt.IDbCommand.Parameters.Count = 0 Then
			cmdStmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteName", DbType.String, 250))
		End If

		cmdStmt.ErrorMask = cmdStmt.ErrorMask Or ErrorMask.PrimaryKey
		cmdStmt.SetParameter(0, rowiSite.Item("SiteName"))

		Dim reader As IDataReader
		reader = cmdStmt.FetchData()

		rowiSite.SiteID = Convert.ToInt64(reader.GetDecimal(0))

		reader.Close()

		OniSiteUpdated(New iSiteEventArgs(rowiSite, StatementType.Insert))

		EndLevelIsite()
	End Sub

	''' <summary>
	''' Parameters are set by position in the order they were added: 0 is SiteName and 1 is SiteID.
	''' </summary>
	Private Sub UpdateIsite()

		CheckOptimisticConcurrencyIsite()
		AfterConfirmIsite()

		Dim cmdStmt As ReadWriteCommand
		cmdStmt = connDefault.GetCommand(
		 "UPDATE [iSite] SET [SiteName]=@SiteName  WHERE [SiteID] = @SiteID", False)
		If cmdStmt.IDbCommand.Parameters.Count = 0 Then
			cmdStmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteName", DbType.String, 250))
			cmdStmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
		End If

		cmdStmt.SetParameter(0, rowiSite.Item("SiteName"))
		cmdStmt.SetParameter(1, rowiSite.Item("SiteID"))
		cmdStmt.ExecuteStmt()
		OniSiteUpdated(New iSiteEventArgs(rowiSite, StatementType.Update))

		EndLevelIsite()
	End Sub

	''' <summary>
	''' When the delete reports a foreign key error, CheckDeleteErrorsIsite looks for iLocation rows
	''' that still refer to this site; after the Updated event, Delete is called on the copied row
	''' from ReadRowIsite.
	''' </summary>
	Private Sub Delete()
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyIsite()
		AfterConfirmIsite()

		Dim cmdStmt As ReadWriteCommand
		cmdStmt = connDefault.GetCommand(
		 "DELETE FROM [iSite]  WHERE [SiteID] = @SiteID", False)

		If cmdStmt.IDbCommand.Parameters.Count = 0 Then
			cmdStmt.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
		End If

		cmdStmt.ErrorMask = cmdStmt.ErrorMask Or ErrorMask.ForeignKey
		cmdStmt.SetParameter(0, rowiSite.Item("SiteID"))

		cmdStmt.ExecuteStmt()

		If cmdStmt.ForeignKeyError Then
			CheckDeleteErrorsIsite()
		End If

		OniSiteUpdated(New iSiteEventArgs(rowiSite, StatementType.Delete))

		rowiSite.Delete()
		sMode116 = Gx_mode

		Gx_mode = StatementType.Delete

		EndLevelIsite()

		Gx_mode = sMode116

    End Sub

	''' <summary>
	''' Throws iLocationInvalidDeleteException when at least one iLocation row has this SiteID; TOP
	''' 1 is enough to show that one exists.
	''' </summary>
	Private Sub CheckDeleteErrorsIsite()
		Dim cmd As ReadWriteCommand
		Dim reader As IDataReader

		cmd = connDefault.GetCommand( _
		 "SELECT TOP 1 [LocationID] FROM [iLocation] WITH (NOLOCK) WHERE [SiteID] = @SiteID ", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
		End If

		cmd.SetParameter(0, rowiSite.Item("SiteID"))
		reader = cmd.FetchData()

		If cmd.HasMoreRows() Then
			reader.Close()
			Throw New iLocationInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iLocation"))
		End If

		reader.Close()

    End Sub
    ''' <summary>
    ''' Resets the modified flag after each write.
    ''' </summary>
    Private Sub EndLevelIsite()
        IsModified = 0
    End Sub

    ' +++ Optimized Record scan -----------------------
    Private Sub ScanBySiteID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Three query forms: maxRows below 0 reads all rows, startRow 0 uses TOP maxRows, and any
        ' other start uses a ROW_NUMBER window, so startRow 5 with maxRows 10 selects rows 6 to
        ' 15; FillBySiteID passes 0 and -1, so the unbounded form applies.
        m_WhereString = " WHERE TM1.[SiteID] = @SiteID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString116 + "  FROM [iSite] TM1 WITH (NOLOCK)" _
                & m_WhereString + " ORDER BY TM1.[SiteID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString116 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SiteID] ) AS DK_PAGENUM   FROM [iSite] TM1 WITH (NOLOCK) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString116 + " FROM [iSite] TM1 WITH (NOLOCK)" & m_WhereString + " ORDER BY TM1.[SiteID] "
        End If
        cmiSiteSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
        If (cmiSiteSelect4.IDbCommand.Parameters.Count = 0) Then
            cmiSiteSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", DbType.Int64))
        End If
        cmiSiteSelect4.SetParameter(0, rowiSite.Item("SiteID"))
        Me.iSiteSelect4 = cmiSiteSelect4.FetchData()
        ' Reset here so that ScanLoadIsite leaves 0 when the reader has no first row.
        Me.RcdFound116 = 0
        Me.ScanLoadIsite()
        Me.LoadDataIsite(maxRows)
    End Sub


    ' +++ Optimized Record scan -----------------------
    Private Sub ScanStartIsite(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same query forms as ScanBySiteID but with no WHERE clause, so no parameter is bound.
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString116 + "  FROM [iSite] TM1 WITH (NOLOCK)" _
                & m_WhereString + " ORDER BY TM1.[SiteID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString116 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SiteID] ) AS DK_PAGENUM   FROM [iSite] TM1 WITH (NOLOCK) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
           Me.scmdbuf = "SELECT " + m_SelectString116 + " FROM [iSite] TM1 WITH (NOLOCK)" & m_WhereString + " ORDER BY TM1.[SiteID] "
        End If
        cmiSiteSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
        Me.iSiteSelect4 = cmiSiteSelect4.FetchData()
        Me.RcdFound116 = 0

        Me.ScanLoadIsite()
        Me.LoadDataIsite(maxRows)
    End Sub

    Private Sub ScanNextIsite()
        ' The Read result becomes HasMoreRows so that ScanLoadIsite sees the end of the data.
        cmiSiteSelect4.HasMoreRows = iSiteSelect4.Read()
        Me.RcdFound116 = 0

        Me.ScanLoadIsite()
    End Sub

	''' <summary>
	''' Copies reader columns 0 and 1 into rowiSite, and leaves RcdFound116 untouched when no row
	''' remains, so callers reset it first.
	''' </summary>
	Private Sub ScanLoadIsite()
		Gx_mode = StatementType.Select

		If cmiSiteSelect4.HasMoreRows Then
			RcdFound116 = 1
			rowiSite.Item("SiteID") = dsDefault.Db.GetInt64(Me.iSiteSelect4, 0)
			rowiSite.Item("SiteName") = dsDefault.Db.GetString(Me.iSiteSelect4, 1)

		End If
	End Sub

	Private Sub ScanEndIsite()
		iSiteSelect4.Close()
	End Sub

	Private Sub AfterConfirmIsite()
		OniSiteUpdating(New iSiteEventArgs(rowiSite, Gx_mode))
	End Sub

	Private Sub CreateNewRowIsite()
		rowiSite = iSiteSet.iSite.NewiSiteRow()
	End Sub

	''' <summary>
	''' BeginLoadData suspends constraints and notifications while rows are added, and the saved
	''' EnforceConstraints value is restored after EndLoadData.
	''' </summary>
	Private Sub LoadChildIsite(ByVal startRow As Integer, ByVal maxRows As Integer)
			CreateNewRowIsite()
			Dim enforce As Boolean = iSiteSet.EnforceConstraints
        iSiteSet.iSite.BeginLoadData()

        ScanStartIsite(startRow, maxRows)

		iSiteSet.iSite.EndLoadData()
        iSiteSet.EnforceConstraints = enforce
        ' ---- Scan end
    End Sub

	''' <summary>
	''' Each pass adds the filled row, starts a new detached row and advances the reader; the loop
	''' stops at the end of data or after maxRows rows, so -1 never stops it, and 10 stops it after
	''' 10 of 25 rows.
	''' </summary>
	Private Sub LoadDataIsite(ByVal maxRows As Integer)
            Dim rows As Integer = 0

			If RcdFound116 <> 0 Then
				ScanLoadIsite()
				Do While RcdFound116 <> 0 AndAlso rows <> maxRows
					rows += 1
					LoadRowIsite()
					CreateNewRowIsite()
					ScanNextIsite()
				Loop
			End If

			If rows > 0 Then RcdFound116 = 1
			ScanEndIsite()
			' Leaves rowiSite on the last loaded table row rather than on the spare detached row.
			If iSiteSet.iSite.Count > 0 Then
                rowiSite = iSiteSet.iSite.Item(iSiteSet.iSite.Count - 1)
        End If

    End Sub

	''' <summary>
	''' Does not create a new row first, because rowiSite must keep the SiteID that ScanBySiteID
	''' binds.
	''' </summary>
	Private Sub LoadBySiteID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce As Boolean = iSiteSet.EnforceConstraints
        iSiteSet.iSite.BeginLoadData()

        ScanBySiteID(startRow, maxRows)

        iSiteSet.iSite.EndLoadData()
            iSiteSet.EnforceConstraints = enforce
        ' ---- Scan end
			If iSiteSet.iSite.Count > 0 Then
                rowiSite = iSiteSet.iSite.Item(iSiteSet.iSite.Count - 1)
			End If

    End Sub

	Private Sub AddRowIsite()
        iSiteSet.iSite.AddiSiteRow(rowiSite)
    End Sub

	Private Sub OniSiteUpdated(ByVal e As iSiteEventArgs)
		RaiseEvent iSiteUpdated(Me, e)
	End Sub

	Private Sub OniSiteUpdating(ByVal e As iSiteEventArgs)
		RaiseEvent iSiteUpdating(Me, e)
	End Sub

	''' <summary>
	''' Disposes the DataStore built by InitializeMembers; public operations call it in Finally, and
	''' Update's null branch calls it directly.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
    End Sub

	''' <summary>
	''' On the first call Transaction is Nothing, so the slot is read and the flag is set; because
	''' the flag stays set, later calls re-read the slot until a caller assigns Transaction.
	''' </summary>
	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly)

		RcdFound116 = 0

		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
			m__SiteNameOriginal = New Object
		IsModified = 0
		m_WhereString = ""

		' Get Transaction from thread's named data slot if 
		' it is not available through regular DataAdapter mechanism
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If

    End Sub

	''' <summary>
	''' Carries the row and statement kind to iSiteUpdating and iSiteUpdated handlers.
	''' </summary>
	Public Class iSiteEventArgs
		Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As iSiteDataSet.iSiteRow

		Public Sub New(ByVal row As iSiteDataSet.iSiteRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As iSiteDataSet.iSiteRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal value As iSiteDataSet.iSiteRow)
				m_dataRow = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Thrown by Fill with a SiteID when no row has that key.
	''' </summary>
	<Serializable()> Public Class iSiteNotFoundException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row is locked during the concurrency check.
	''' </summary>
	<Serializable()> Public Class iSiteDataLockedException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row is gone or its SiteName no longer matches the value read earlier.
	''' </summary>
	<Serializable()> Public Class iSiteDataChangedException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	''' <summary>
	''' Thrown when a delete is blocked by iLocation rows that refer to the site.
	''' </summary>
	<Serializable()> Public Class iLocationInvalidDeleteException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Signature shared by iSiteUpdating and iSiteUpdated.
	''' </summary>
	Public Delegate Sub iSiteUpdateEventHandler(ByVal sender As Object, ByVal e As iSiteEventArgs)
End Class
