' Loads and saves rows of the iDateCode table (an Int64 identity key, a description of up to 50
' characters and an active flag) between SQL Server and a typed iDateCodeDataSet, through the
' IDataAdapter contract. Each public operation first runs InitializeMembers to build a fresh
' DataStore and take up the thread's ambient transaction, then works through connDefault, and ends
' with Cleanup, which disposes that store. Reads share one scan pipeline: a Scan method builds the
' SELECT, ScanLoadIdatecode copies the current record into rowiDateCode, and LoadDataIdatecode
' adds rows until the reader or the page runs out. Update walks the changed rows inside one
' transaction, compares each with the stored values first, raises Updating before and Updated
' after each write, and then commits or rolls back.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports Deklarit.Data.Helpers
Imports Deklarit.Utils.Mode
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection

Public Class iDateCodeDataAdapter
	Implements IDataAdapter, IiDateCodeDataAdapter
	''' <summary>
	''' Target of every load and save; each public method points it at the caller's set, so the
	''' private helpers all work on that set.
	''' </summary>
	Private iDateCodeSet As iDateCodeDataSet
  Private daCurrentTransaction As System.Data.IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction was taken from the thread's named data slot rather than set by
  ''' a caller, so Initialize may replace it on the next call.
  ''' </summary>
  Private daTransactionFromSlot As Boolean
  ''' <summary>
  ''' The single working row that the scan, insert, update and delete helpers read and write; each
  ''' helper relies on the previous step having left the right row here.
  ''' </summary>
  Private rowiDateCode As iDateCodeDataSet.iDateCodeRow
  Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' Column list shared by every scan query; its order must match the reader indexes 0, 1 and 2
	''' used in ScanLoadIdatecode.
	''' </summary>
	Private ReadOnly m_SelectString74 As String = "TM1.[DateCodeID], TM1.[DateCodeDescription], TM1.[DateCodeIsActive]"
  Public Event iDateCodeUpdated As iDateCodeUpdateEventHandler
  Public Event iDateCodeUpdating As iDateCodeUpdateEventHandler
	''' <summary>
	''' 1 while the scan is on a record, 0 when there is none; FillByDateCodeID turns it into its
	''' result.
	''' </summary>
	Dim RcdFound74 As Short
	Dim IsModified As Short
	Dim recordCount As Integer
	Dim scmdbuf As String
	Dim m_WhereString As String
  Dim _Gxremove As Boolean
  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  Private cmiDateCodeSelect1 As ReadWriteCommand
  Private iDateCodeSelect1 As IDataReader
  Private cmiDateCodeSelect4 As ReadWriteCommand
  Private iDateCodeSelect4 As IDataReader
  ''' <summary>
  ''' Statement kind for the row being processed, passed to the Updating event and checked by the
  ''' concurrency test, which does nothing for Insert.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode74 As StatementType
  ''' <summary>
  ''' Values the row had when it was loaded, captured in ReadRowIdatecode and compared with the
  ''' database in CheckOptimisticConcurrencyIdatecode.
  ''' </summary>
  Private m__DateCodeDescriptionOriginal As Object
  Private m__DateCodeIsActiveOriginal As Object
  ''' <summary>
  ''' Nothing is set up here; fields such as dsDefault and resourceManager stay Nothing until a
  ''' public method calls InitializeMembers.
  ''' </summary>
  Public Sub New()
  End Sub
	''' <summary>
	''' Must run before any GetReadWriteConnection call, because Cleanup disposes dsDefault at the
	''' end of each operation and a new DataStore is needed every time.
	''' </summary>
	Private Sub InitializeMembers()
		iDateCodeSet = New iDateCodeDataSet
    Initialize()
    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub
	Public Property Transaction() As System.Data.IDbTransaction
		Get
          Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
          ' A transaction set explicitly here is kept, because clearing the flag stops Initialize
          ' from overwriting it with the slot value.
          daCurrentTransaction = Value
          daTransactionFromSlot = False
		End Set
	End Property
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Fixed at Passthrough; the setter ignores any value given.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
            ' A new, empty collection is returned on every call, so mappings added by a caller are
            ' not kept.
            Dim tableMapping As New DataTableMappingCollection
			Return tableMapping
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' The array is sized from the table count, so a set with no tables gives a zero-length
		' array; the tables are only copied out, and no query runs.
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iDateCodeDataset, ByVal dataRecord As IDataRecord) As Integer
        ' Only the DateCodeID column of the record is used; the key is converted to Long and the
        ' record is reloaded from the database.
        Return Fill(dataSet, CLng(dataRecord.Item("DateCodeID")))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As iDateCodeDataset, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("DateCodeID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iDateCodeDataset, ByVal dateCodeID As Long) As Integer Implements IiDateCodeDataAdapter.Fill
        ' Rows already in the set are counted first so the result is only the number added; a
        ' found key normally gives 1.
        Dim rowsBefore As Integer = dataSet.iDateCode.Rows.Count
        If FillByDateCodeID(dataSet, dateCodeID) = False Then
            ' The message comes from the "inex" resource, formatted with the table's display name
            ' from the Tables resources.
            Throw New iDateCodeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iDateCode")))
        End If
        Return dataSet.iDateCode.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iDateCodeDataset) As Integer Implements IiDateCodeDataAdapter.Fill
        ' Once GetFillParameters has been called, its cached array is reused here, so a caller who
        ' set the DateCodeID value gets only that row; the value is parsed from its string form.
        If fillDataParameters IsNot Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        End If

        Dim rowsBefore As Integer = dataSet.iDateCode.Rows.Count
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            iDateCodeSet = dataSet
            ' Start row 0 and maxRows -1 select the whole table with no TOP or paging.
            LoadChildIdatecode(0, -1)
            ' Loaded rows are marked unchanged so a later Update does not write them back.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return dataSet.iDateCode.Rows.Count - rowsBefore
	End Function

    ''' <summary>
    ''' Returns False instead of throwing when no row has the key.
    ''' </summary>
    Public Overridable Function FillByDateCodeID(ByVal dataSet As iDateCodeDataset, ByVal dateCodeID As Long) As Boolean Implements IiDateCodeDataAdapter.FillByDateCodeID
		InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        iDateCodeSet = dataSet
        ' The new row is never added to the table here; it only carries the key that
        ' ScanByDateCodeID binds as @DateCodeID, and it becomes the loaded row if the key is
        ' found.
        rowiDateCode = iDateCodeSet.iDateCode.NewiDateCodeRow
        rowiDateCode.DateCodeID = dateCodeID
		Try
			LoadByDateCodeID(0, -1)
            dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
        ' LoadDataIdatecode sets RcdFound74 back to 1 when at least one row was loaded, so this
        ' reflects whether the key exists.
        If (RcdFound74 = 0) Then
            Return False
        Else
            Return True
        End If
  End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiDateCodeDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a temporary typed set whose rows
        ' are merged in, and the result is that set's row count.
        iDateCodeSet = TryCast(dataSet, iDateCodeDataset)
		If Not iDateCodeSet Is Nothing Then
			Return Fill(iDateCodeSet)
		Else
			iDateCodeSet = New iDateCodeDataSet
			Fill(iDateCodeSet)
			dataSet.Merge(iDateCodeSet)
			Return iDateCodeSet.iDateCode.Rows.Count
		End If
    End Function
  ''' <summary>
  ''' startRow is zero-based and maxRows is a row limit; for example, startRow 20 with maxRows 10
  ''' loads rows 21 through 30 in DateCodeID order.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As iDateCodeDataset, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiDateCodeDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iDateCodeSet = dataSet
		Try
            LoadChildIdatecode(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

  Public Overridable Function GetRecordCount() As Integer Implements IiDateCodeDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			' The count query needs the DataStore that InitializeMembers creates, so that call
			' must come first.
			GetRecordCount = GetInternalRecordCount
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without waiting on other writers' locks, so the count can include
		' uncommitted changes.
		cmiDateCodeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iDateCode] WITH (NOLOCK) ", False)
		iDateCodeSelect1 = cmiDateCodeSelect1.FetchData
        ' A DBNull result is treated as zero rows.
        If iDateCodeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iDateCodeSelect1.GetInt32(0)
        End If
		iDateCodeSelect1.Close()
		GetInternalRecordCount = recordCount
	End Function

    Public Overridable Function GetFillParameters() As Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The parameter is built once through the SqlClient provider factory and cached, so
            ' callers that set its Value on the returned array drive Fill(dataSet).
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = factory.CreateParameter()
            param0.ParameterName = "DateCodeID"
            param0.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param0}
            Return fillDataParameters
        End If
        Return fillDataParameters
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiDateCodeDataAdapter.Update
		' CType throws when the argument is a DataSet of another type; a Nothing argument passes
		' through to the ArgumentException branch.
		Dim typedSet As iDateCodeDataset = CType(dataSet, iDateCodeDataset)
		InitializeMembers()
        iDateCodeSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If (Not iDateCodeSet Is Nothing) Then
            Try
                ' All rows are written in this one transaction, so a failure on any row undoes the
                ' writes of the rows before it.
                connDefault.BeginTransaction()
                Dim iDateCodeRow As iDateCodeDataset.iDateCodeRow
                For Each iDateCodeRow In iDateCodeSet.iDateCode
                    rowiDateCode = iDateCodeRow
                    ' Unchanged rows are skipped; for the others, the row state picks insert,
                    ' update or delete.
                    If (IsRowChanged(rowiDateCode)) Then
                        ReadRowIdatecode()
                        If (rowiDateCode.RowState = DataRowState.Added) Then
                            InsertIdatecode()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateIdatecode()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Changes are accepted only after the commit, so if any row fails the set keeps
                ' its row states and the same Update can be retried.
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' The rollback undoes every row written so far, and the exception is then passed
                ' on to the caller.
                connDefault.Rollback()
	            Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        ' The result is 0 whatever number of rows were written.
        Return 0
	End Function
	Private Sub LoadRowIdatecode()
		AddRowIdatecode()
	End Sub

	Private Sub ReadRowIdatecode()
		' Gx_mode is taken from the row state so the concurrency check and the events know the
		' kind of statement.
		Gx_mode = FromRowState(rowiDateCode.RowState)

		' For existing rows the Original version holds the values as loaded; an added row has no
		' Original version, so its current values are used.
		If (rowiDateCode.RowState <> DataRowState.Added) Then
			m__DateCodeDescriptionOriginal = rowiDateCode.Item("DateCodeDescription", DataRowVersion.Original)
			m__DateCodeIsActiveOriginal = rowiDateCode.Item("DateCodeIsActive", DataRowVersion.Original)
		Else
			m__DateCodeDescriptionOriginal = rowiDateCode.Item("DateCodeDescription")
			m__DateCodeIsActiveOriginal = rowiDateCode.Item("DateCodeIsActive")
		End If

        _Gxremove = rowiDateCode.RowState = DataRowState.Deleted
        If (_Gxremove = True) Then
            ' A deleted DataRow cannot be read through its current version, so the working row
            ' becomes a copy built from the original values and the delete helpers read the key
            ' from it.
            rowiDateCode = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiDateCode), iDateCodeDataset.iDateCodeRow)
        End If
	End Sub

	''' <summary>
	''' Looks up rowiDateCode's key without locking and, when found, overwrites the row's columns
	''' with the stored values and sets RcdFound74 to 1; otherwise it sets RcdFound74 to 0.
	''' </summary>
	Private Sub GetByPrimaryKey()
        Dim cmiDateCodeSelect2 As ReadWriteCommand = connDefault.GetCommand("SELECT [DateCodeID], [DateCodeDescription], [DateCodeIsActive] FROM [iDateCode] WITH (NOLOCK) WHERE [DateCodeID] = @DateCodeID ", False)
        Dim iDateCodeSelect2 As IDataReader
          ' The parameter is added only to a command that has none, so using the same command
          ' again does not duplicate it.
          If (cmiDateCodeSelect2.IDbCommand.Parameters.Count = 0) Then _
              cmiDateCodeSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
          cmiDateCodeSelect2.SetParameter(0, rowiDateCode.Item("DateCodeID"))
          iDateCodeSelect2 = cmiDateCodeSelect2.FetchData
          If (cmiDateCodeSelect2.HasMoreRows) Then
              RcdFound74 = 1
              rowiDateCode.Item("DateCodeID") = dsDefault.Db.GetInt64(iDateCodeSelect2, 0)
              rowiDateCode.Item("DateCodeDescription") = dsDefault.Db.GetString(iDateCodeSelect2, 1)
              rowiDateCode.Item("DateCodeIsActive") = dsDefault.Db.GetBoolean(iDateCodeSelect2, 2)
              sMode74 = Gx_mode
              Gx_mode = StatementType.Select
              Gx_mode = sMode74
          Else
              RcdFound74 = 0
          End If
          '/* Using cursor iDateCodeSelect2 */
          iDateCodeSelect2.Close()
	End Sub


	''' <summary>
	''' Runs before every update and delete: it re-reads the stored row with UPDLOCK and compares it
	''' with the values captured in ReadRowIdatecode, so an edit made by someone else since the load
	''' is reported and not overwritten.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIdatecode()
      Dim cmiDateCodeSelect3 As ReadWriteCommand
      Dim iDateCodeSelect3 As IDataReader
      If (Gx_mode <> StatementType.Insert) Then
          cmiDateCodeSelect3 = connDefault.GetCommand("SELECT [DateCodeID], [DateCodeDescription], [DateCodeIsActive] FROM [iDateCode] WITH (UPDLOCK) WHERE [DateCodeID] = @DateCodeID ", False)
          If (cmiDateCodeSelect3.IDbCommand.Parameters.Count = 0) Then _
              cmiDateCodeSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
          cmiDateCodeSelect3.SetParameter(0, rowiDateCode.Item("DateCodeID"))
          iDateCodeSelect3 = cmiDateCodeSelect3.FetchData
          ' A locked row raises iDateCodeDataLockedException, whose message comes from the "lock"
          ' resource.
          If (cmiDateCodeSelect3.Locked) Then
              iDateCodeSelect3.Close()
              Throw New iDateCodeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iDateCode")))
          End If

          ' A row that is gone, or whose description or active flag differs from the captured
          ' originals, raises iDateCodeDataChangedException.
          If (cmiDateCodeSelect3.HasMoreRows = False OrElse
              (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__DateCodeDescriptionOriginal, dsDefault.Db.GetString(iDateCodeSelect3, 1))) OrElse
              (Not m__DateCodeIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(iDateCodeSelect3, 2)))) Then
              iDateCodeSelect3.Close()
              Throw New iDateCodeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iDateCode")))
          End If
          iDateCodeSelect3.Close()
      End If
	End Sub

	Private Sub InsertIdatecode()
        ' For an added row Gx_mode is normally Insert, so this check reads nothing.
        CheckOptimisticConcurrencyIdatecode()
        AfterConfirmIdatecode()
        ' The batch inserts the two value columns and returns SCOPE_IDENTITY(), the key generated
        ' by this insert in this scope.
        Dim cmiDateCodeInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iDateCode] ([DateCodeDescription], [DateCodeIsActive]) VALUES (@DateCodeDescription, @DateCodeIsActive); SELECT SCOPE_IDENTITY()", False)
        If (cmiDateCodeInsert.IDbCommand.Parameters.Count = 0) Then
            cmiDateCodeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeDescription", DbType.String, 50))
            cmiDateCodeInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeIsActive", DbType.Boolean))
        End If
        cmiDateCodeInsert.ErrorMask = cmiDateCodeInsert.ErrorMask Or ErrorMask.HandleDuplicatedKey
        cmiDateCodeInsert.SetParameter(0, rowiDateCode.Item("DateCodeDescription"))
        cmiDateCodeInsert.SetParameter(1, rowiDateCode.Item("DateCodeIsActive"))
        Dim iDateCodeInsert As IDataReader = cmiDateCodeInsert.FetchData
        ' SQL Server returns SCOPE_IDENTITY() as a decimal, so it is converted to Int64 and
        ' written back to the row, letting the caller and the Updated handlers see the new key.
        rowiDateCode.DateCodeID = Convert.ToInt64(iDateCodeInsert.GetDecimal(0))
        '/* Using cursor iDateCodeInsert */
        iDateCodeInsert.Close()
        OniDateCodeUpdated(New iDateCodeEventArgs(rowiDateCode, StatementType.Insert))
        EndLevelIdatecode()
	End Sub

	Private Sub UpdateIdatecode()
        CheckOptimisticConcurrencyIdatecode()
        AfterConfirmIdatecode()
        ' The parameters are matched by position, so SetParameter indexes 0, 1 and 2 must follow
        ' the order in which they are added below.
        Dim cmiDateCodeUpdate As ReadWriteCommand = connDefault.GetCommand("UPDATE [iDateCode] SET [DateCodeDescription]=@DateCodeDescription, [DateCodeIsActive]=@DateCodeIsActive  WHERE [DateCodeID] = @DateCodeID", False)
        If (cmiDateCodeUpdate.IDbCommand.Parameters.Count = 0) Then
            cmiDateCodeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeDescription", DbType.String, 50))
            cmiDateCodeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeIsActive", DbType.Boolean))
            cmiDateCodeUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
        End If
        cmiDateCodeUpdate.SetParameter(0, rowiDateCode.Item("DateCodeDescription"))
        cmiDateCodeUpdate.SetParameter(1, rowiDateCode.Item("DateCodeIsActive"))
        cmiDateCodeUpdate.SetParameter(2, rowiDateCode.Item("DateCodeID"))
        cmiDateCodeUpdate.ExecuteStmt()
        OniDateCodeUpdated(New iDateCodeEventArgs(rowiDateCode, StatementType.Update))
        EndLevelIdatecode()
	End Sub

	Private Sub Delete()
        ' Set before the check so the concurrency test runs and the Updating event reports Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIdatecode()
        AfterConfirmIdatecode()
        Dim cmiDateCodeDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iDateCode]  WHERE [DateCodeID] = @DateCodeID", False)
        If (cmiDateCodeDelete.IDbCommand.Parameters.Count = 0) Then
            cmiDateCodeDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
        End If
        ' Adds HandleDeletedRecord to the command's error mask before the DELETE runs.
        cmiDateCodeDelete.ErrorMask = cmiDateCodeDelete.ErrorMask Or ErrorMask.HandleDeletedRecord
        cmiDateCodeDelete.SetParameter(0, rowiDateCode.Item("DateCodeID"))
        cmiDateCodeDelete.ExecuteStmt()
        OniDateCodeUpdated(New iDateCodeEventArgs(rowiDateCode, StatementType.Delete))
        ' This marks the copy made in ReadRowIdatecode, not the row still in the caller's table;
        ' that row leaves the table when Update calls AcceptChanges.
        rowiDateCode.Delete()
        ' Gx_mode is saved and restored around EndLevelIdatecode so the value seen by the caller
        ' stays unchanged.
        sMode74 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIdatecode()
        Gx_mode = sMode74
	End Sub

	Private Sub EndLevelIdatecode()
		IsModified = 0
	End Sub

	''' <summary>
	''' Always builds a key filter on DateCodeID; it is called with startRow 0 and maxRows -1, which
	''' gives the plain ordered SELECT.
	''' </summary>
	Private Sub ScanByDateCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[DateCodeID] = @DateCodeID"
		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' With startRow 0, TOP limits the result directly; maxRows 0 gives TOP 0 and loads
				' nothing.
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString74 & "  FROM [iDateCode] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DateCodeID]"
			Else
				' ROW_NUMBER counts from 1, so a zero-based startRow of 20 with maxRows 10 selects
				' DK_PAGENUM 21 to 30.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString74 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DateCodeID] ) AS DK_PAGENUM   FROM [iDateCode] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString74 & " FROM [iDateCode] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DateCodeID] "
		End If
		cmiDateCodeSelect4 = connDefault.GetCommand(scmdbuf, False)
		If (cmiDateCodeSelect4.IDbCommand.Parameters.Count = 0) Then _
			cmiDateCodeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
		cmiDateCodeSelect4.SetParameter(0, rowiDateCode.Item("DateCodeID"))
		iDateCodeSelect4 = cmiDateCodeSelect4.FetchData
		' ScanLoadIdatecode reads the record that is current after FetchData, with HasMoreRows as
		' the guard, and sets RcdFound74 to 1 if there is one.
		RcdFound74 = 0
		ScanLoadIdatecode()
		LoadDataIdatecode(maxRows)
	End Sub


	''' <summary>
	''' Same paging as ScanByDateCodeID but with no filter, and it also supports an offset with no
	''' limit: startRow 5 and maxRows -1 load every row after the fifth.
	''' </summary>
	Private Sub ScanStartIdatecode(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If (maxRows >= 0) Then
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString74 & "  FROM [iDateCode] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DateCodeID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString74 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DateCodeID] ) AS DK_PAGENUM   FROM [iDateCode] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			If (startRow = 0) Then
				scmdbuf = "SELECT " & m_SelectString74 & " FROM [iDateCode] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DateCodeID] "
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString74 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DateCodeID] ) AS DK_PAGENUM   FROM [iDateCode] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM > " & startRow.ToString & " ORDER BY DK_PAGENUM"
			End If
		End If
		cmiDateCodeSelect4 = connDefault.GetCommand(scmdbuf, False)
        iDateCodeSelect4 = cmiDateCodeSelect4.FetchData
        RcdFound74 = 0
        ScanLoadIdatecode()
        LoadDataIdatecode(maxRows)
	End Sub

	Private Sub ScanNextIdatecode()
		' Advances the reader and stores whether a record follows, which ScanLoadIdatecode checks
		' before reading columns.
		cmiDateCodeSelect4.HasMoreRows = iDateCodeSelect4.Read()
		RcdFound74 = 0
		ScanLoadIdatecode()
	End Sub

	Private Sub ScanLoadIdatecode()
		' Loaded rows are treated as a Select, whatever statement ran before.
		Gx_mode = StatementType.Select
        If (cmiDateCodeSelect4.HasMoreRows) Then
            RcdFound74 = 1
            ' Reader indexes 0 to 2 follow the column order in m_SelectString74.
            rowiDateCode.Item("DateCodeID") = dsDefault.Db.GetInt64(iDateCodeSelect4, 0)
            rowiDateCode.Item("DateCodeDescription") = dsDefault.Db.GetString(iDateCodeSelect4, 1)
            rowiDateCode.Item("DateCodeIsActive") = dsDefault.Db.GetBoolean(iDateCodeSelect4, 2)
        End If
	End Sub

	Private Sub ScanEndIdatecode()
		iDateCodeSelect4.Close()
	End Sub

	Private Sub AfterConfirmIdatecode()
      ' Raised before the SQL runs, so a handler sees the row and statement kind while it can
      ' still throw to stop the write.
      OniDateCodeUpdating(New iDateCodeEventArgs(rowiDateCode, Gx_mode))
    End Sub

	Private Sub CreateNewRowIdatecode()
      rowiDateCode = iDateCodeSet.iDateCode.NewiDateCodeRow
	End Sub

	Private Sub LoadChildIdatecode(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Scanned values go into a detached row created here; the row joins the table only when
		' LoadRowIdatecode adds it.
		CreateNewRowIdatecode()
		' BeginLoadData suspends constraints and index upkeep while rows are added;
		' EnforceConstraints is saved and put back so the caller's setting stays the same
		' afterwards.
		Dim tmpEnforce As Boolean = iDateCodeSet.EnforceConstraints
        iDateCodeSet.iDateCode.BeginLoadData()
        ScanStartIdatecode(startRow, maxRows)
        iDateCodeSet.iDateCode.EndLoadData()
        iDateCodeSet.EnforceConstraints = tmpEnforce
	End Sub

  Private Sub LoadDataIdatecode(ByVal maxRows As Integer)
      Dim count As Integer = 0
      If (RcdFound74 <> 0) Then
          ScanLoadIdatecode()
          ' maxRows -1 never equals count, so the loop runs until the reader ends; with maxRows 10
          ' it stops after the tenth row even if more remain.
          Do While (RcdFound74 <> 0 AndAlso count <> maxRows)
              count += 1
              ' Adds the filled row, then creates a fresh one for the next record, so no row
              ' object is reused.
              LoadRowIdatecode()
              CreateNewRowIdatecode()
              ScanNextIdatecode()
          Loop
      End If

      ' The loop ends with RcdFound74 at 0 once the reader is exhausted; setting it back to 1 lets
      ' callers know that at least one row was loaded.
      If (count > 0) Then _
          RcdFound74 = 1

      ScanEndIdatecode()
      If (iDateCodeSet.iDateCode.Count > 0) Then
          ' Leaves rowiDateCode pointing at the last row in the table, not at the unused row
          ' created by the final loop pass.
          rowiDateCode = iDateCodeSet.iDateCode.Item(iDateCodeSet.iDateCode.Count - 1)
      End If
  End Sub

  ''' <summary>
  ''' Unlike LoadChildIdatecode it creates no row first, so the key-bearing row from
  ''' FillByDateCodeID is the one filled and added.
  ''' </summary>
  Private Sub LoadByDateCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
      Dim tmpEnforce As Boolean = iDateCodeSet.EnforceConstraints
      iDateCodeSet.iDateCode.BeginLoadData()
      ScanByDateCodeID(startRow, maxRows)
      iDateCodeSet.iDateCode.EndLoadData()
      iDateCodeSet.EnforceConstraints = tmpEnforce
      If (iDateCodeSet.iDateCode.Count > 0) Then
          rowiDateCode = iDateCodeSet.iDateCode.Item(iDateCodeSet.iDateCode.Count - 1)
      End If
  End Sub

  Private Sub AddRowIdatecode()
	    iDateCodeSet.iDateCode.AddiDateCodeRow(rowiDateCode)
  End Sub

#Region "Data Events iDateCode"

    Private Sub OniDateCodeUpdated(ByVal e As iDateCodeEventArgs)
        ' Raised only when at least one handler is attached.
        If (Not iDateCodeUpdatedEvent Is Nothing) Then
            RaiseEvent iDateCodeUpdated(Me, e)
        End If
    End Sub

    Private Sub OniDateCodeUpdating(ByVal e As iDateCodeEventArgs)
        If (Not iDateCodeUpdatingEvent Is Nothing) Then
            RaiseEvent iDateCodeUpdating(Me, e)
        End If
    End Sub


#End Region

	Protected Sub Cleanup()
        ' Disposes the store created by InitializeMembers; any later operation must call
        ' InitializeMembers again before using connDefault.
        dsDefault.Dispose()
	End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' The Tables resource set in this assembly supplies the table name placed into the
        ' exception messages.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        RcdFound74 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Fresh placeholder objects are set until ReadRowIdatecode captures a row's real
        ' originals.
        m__DateCodeDescriptionOriginal = New Object()
        m__DateCodeIsActiveOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        ' The slot value is read again on each operation unless a caller set Transaction directly,
        ' so an ambient transaction started later is still taken up.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment because the Transaction setter clears this flag.
            daTransactionFromSlot = True
        End If
    End Sub


    ''' <summary>
    ''' Carries the affected row and statement kind to Updating and Updated handlers; for a delete
    ''' the row is the copy built from the original values.
    ''' </summary>
    Public Class iDateCodeEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As iDateCodeDataSet.iDateCodeRow


        Sub New(ByVal row As iDateCodeDataSet.iDateCodeRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, so a handler can replace the row object it was given.
        ''' </summary>
        Public Property Row() As iDateCodeDataSet.iDateCodeRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As iDateCodeDataSet.iDateCodeRow)
                m_dataRow = value
            End Set
        End Property
    End Class
    ''' <summary>
    '''   Exception thrown when trying to fill a DataSet and no iDateCode
    '''   entities are found in the database.
    ''' </summary>
    <Serializable()> _
      Public Class iDateCodeNotFoundException
        Inherits Deklarit.DataNotFoundException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor, so these exceptions can be rebuilt after being serialized.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    '''   Exception thrown when trying to update or delete an iDateCode entity
    '''   that is currently locked by another connection.
    ''' </summary>
    <Serializable()> _
      Public Class iDateCodeDataLockedException
        Inherits Deklarit.DataLockedException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    '''   Exception thrown when trying to update or delete an iDateCode entity
    '''   that has been modified by another connection.
    ''' </summary>
    <Serializable()> _
      Public Class iDateCodeDataChangedException
        Inherits Deklarit.DataChangedException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the iDateCodeUpdating and iDateCodeUpdated events; sender is the adapter
    ''' raising them.
    ''' </summary>
    Public Delegate Sub iDateCodeUpdateEventHandler(ByVal sender As Object, ByVal e As iDateCodeEventArgs)

End Class
