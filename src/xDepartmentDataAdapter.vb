#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Reads and writes the xDepartment table through a typed xDepartmentDataSet. Each public call runs
''' InitializeMembers to create a new data store and reset state, obtains a connection for the
''' current transaction, and drives the private scan or write methods through the shared fields
''' rowxDepartment and xDepartmentSet. Cleanup then disposes the store in a Finally block. Because
''' those fields belong to the instance, one instance can serve only one operation at a time.
''' </summary>
Public Class xDepartmentDataAdapter
	Implements System.Data.IDataAdapter, IxDepartmentDataAdapter

	''' <summary>
	''' The caller's typed set during a call; rows are loaded into it and read from it on Update.
	''' </summary>
	Private xDepartmentSet As xDepartmentDataSet
	''' <summary>
	''' Transaction used when a connection is requested; set by the caller or taken from the
	''' thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Records that daCurrentTransaction came from the thread slot, so each Initialize fetches the
	''' slot value again; the Transaction setter resets it to False.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Event data for xDepartmentUpdating and xDepartmentUpdated, pairing the row with the
	''' statement being run on it.
	''' </summary>
	Public Class xDepartmentEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xDepartmentDataSet.xDepartmentRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xDepartmentDataSet.xDepartmentRow
		''' <summary>
		''' A handler may assign Row, but the adapter creates a fresh args object per event and
		''' writes rowxDepartment regardless, so the assignment has no effect on the database.
		''' </summary>
		Public Property Row() As xDepartmentDataSet.xDepartmentRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xDepartmentUpdateEventHandler(ByVal sender As Object, ByVal e As xDepartmentEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Row being loaded by a scan or written by Update; for a deleted row it is a copy of the
	''' original values.
	''' </summary>
	Private rowxDepartment As xDepartmentDataSet.xDepartmentRow
	''' <summary>
	''' Filled lazily by GetFillParameters; a value placed in its only element narrows the
	''' parameterless typed Fill to that DepartmentID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Columns selected by all scan queries, in the order ScanLoadXdepartment reads them by ordinal
	''' (0 ID, 1 name, 2 code).
	''' </summary>
	Private ReadOnly m_SelectString132 As String = "TM1.[DepartmentID], TM1.[DepartmentName], TM1.[DepartmentCode]"

	''' <summary>
	''' Found flag, 1 or 0; FillByDepartmentID returns True when it ends at 1.
	''' </summary>
	Private RcdFound132 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	''' <summary>
	''' New per public call and disposed by Cleanup at the end of it.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Used only by the COUNT(*) query.
	''' </summary>
	Private cmxDepartmentSelect1 As ReadWriteCommand
	Private xDepartmentSelect1 As IDataReader
	''' <summary>
	''' Scan command and its reader, opened by ScanStartXdepartment or ScanByDepartmentID, advanced
	''' by ScanNextXdepartment and closed by ScanEndXdepartment.
	''' </summary>
	Private cmxDepartmentSelect4 As ReadWriteCommand
	Private xDepartmentSelect4 As IDataReader

	''' <summary>
	''' Current operation; Select during scans, and during Update whichever of Insert, Update or
	''' Delete applies to the row.
	''' </summary>
	Private Gx_mode As StatementType
	''' <summary>
	''' Holds Gx_mode while Delete runs EndLevelXdepartment with the mode set to Delete.
	''' </summary>
	Private sMode132 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Has to precede every connection request, since dsDefault and the resource managers are
	''' created here. The new xDepartmentDataSet is replaced by the caller's set right afterwards.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xDepartmentSet = New xDepartmentDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning a transaction here keeps Initialize from swapping in the thread-slot transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Fixed at Passthrough; the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Fixed at Ignore; the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each read yields a fresh empty collection, so nothing added to it persists.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Makes no query and no schema change; it copies the set's tables into an array sized
	''' Tables.Count, which is empty for a set without tables.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxDepartmentDataAdapter Interface "

	''' <summary>
	''' The result is the growth of the row count across the call. When the key is absent it throws
	''' xDepartmentNotFoundException, whose message relies on resourceManager having been set by the
	''' InitializeMembers call inside FillByDepartmentID.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Integer Implements IxDepartmentDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xDepartment.Rows.Count
		If FillByDepartmentID(dataSet, departmentID) = False Then
			Throw New xDepartmentNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xDepartment")))
		End If
		Return dataSet.xDepartment.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet) As Integer Implements IxDepartmentDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xDepartment.Rows.Count
		' A value placed in the GetFillParameters parameter turns this into a single-key fill. It
		' is converted through ToString and Long.Parse, so a non-integer value throws.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xDepartmentSet = dataSet
				' Passing 0 and -1 loads the whole table without paging.
				Me.LoadChildXdepartment(0, -1)
				' Accepting changes keeps freshly loaded rows from being treated as inserts by a
				' later Update.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xDepartment.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' The new detached row first serves only to pass departmentID as the query parameter.
	''' ScanLoadXdepartment then writes the fetched columns into it, and LoadDataXdepartment adds it
	''' to the table.
	''' </summary>
	Public Overridable Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Boolean Implements IxDepartmentDataAdapter.FillByDepartmentID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xDepartmentSet = dataSet
		Me.rowxDepartment = Me.xDepartmentSet.xDepartment.NewxDepartmentRow
		Me.rowxDepartment.DepartmentID = departmentID
		Try
			Me.LoadByDepartmentID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		If RcdFound132 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Typed sets are filled directly. Any other DataSet is filled through a temporary
	''' xDepartmentDataSet merged into it, and the count returned is the temporary set's total rows.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxDepartmentDataAdapter.Fill
		Me.xDepartmentSet = TryCast(dataSet, xDepartmentDataSet)
		If Not Me.xDepartmentSet Is Nothing Then
			Return Me.Fill(Me.xDepartmentSet)
		End If
		Me.xDepartmentSet = New xDepartmentDataSet
		Me.Fill(Me.xDepartmentSet)
		dataSet.Merge(Me.xDepartmentSet)
		Return xDepartmentSet.xDepartment.Rows.Count
	End Function

	''' <summary>
	''' Loads rows ordered by DepartmentID starting after startRow; for example, startRow 0 with
	''' maxRows 25 loads the first 25. It returns 0 regardless of how many rows arrived.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxDepartmentDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xDepartmentSet = dataSet
		Try
			Me.LoadChildXdepartment(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' GetInternalRecordCount needs the data store that InitializeMembers creates, so that call
	''' must come first.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxDepartmentDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts rows with NOLOCK, so uncommitted rows may be included; a NULL result becomes 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxDepartmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xDepartment] WITH (NOLOCK) ", False)
		Me.xDepartmentSelect1 = Me.cmxDepartmentSelect1.FetchData
		If Me.xDepartmentSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xDepartmentSelect1.GetInt32(0)
		End If
		Me.xDepartmentSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Built on first call and returned unchanged afterwards, so a value written into it persists
	''' across later Fill calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterDepartmentID As DbParameter = factory.CreateParameter
			selectCommandParameterDepartmentID.ParameterName = "DepartmentID"
			selectCommandParameterDepartmentID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterDepartmentID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Applies every pending change in one transaction and returns 0. Any exception, including a
	''' lock or changed-data exception from the concurrency check, rolls back all writes made so far
	''' and propagates. Because AcceptChanges follows Commit, a failed update leaves the set's
	''' changes pending.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxDepartmentDataAdapter.Update
		Dim xDepartment As xDepartmentDataSet.xDepartmentRow

		' Any other DataSet type fails this conversion, while Nothing gets through and triggers
		' the ArgumentException further down.
		Dim typedSet As xDepartmentDataSet = dataSet
		Me.InitializeMembers()
		Me.xDepartmentSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xDepartmentSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xDepartment
				For Each xDepartment In Me.xDepartmentSet.xDepartment
					Me.rowxDepartment = xDepartment
					' Rows with no pending change are left alone.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxDepartment) Then
						' Must precede the branch: it fixes Gx_mode, records original values and
						' marks deleted rows, replacing them with a readable copy.
						ReadRowXdepartment()
						If Me.rowxDepartment.RowState = DataRowState.Added Then
							Me.InsertXdepartment()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXdepartment()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			Me.Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXdepartment()
		AddRowXdepartment()
	End Sub

	Private m__DepartmentNameOriginal As Object
	Private m__DepartmentCodeOriginal As Object

	''' <summary>
	''' Added rows lack an Original version, so current values are recorded; inserts skip the
	''' concurrency check anyway. Current values of a deleted row are inaccessible in ADO.NET, so
	''' rowxDepartment is swapped for a copy of its originals, which Delete uses for the key and the
	''' events.
	''' </summary>
	Private Sub ReadRowXdepartment()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxDepartment.RowState)
		If Me.rowxDepartment.RowState <> DataRowState.Added Then
			Me.m__DepartmentNameOriginal = Me.rowxDepartment("DepartmentName", DataRowVersion.Original)
			Me.m__DepartmentCodeOriginal = Me.rowxDepartment("DepartmentCode", DataRowVersion.Original)
		Else
			Me.m__DepartmentNameOriginal = Me.rowxDepartment("DepartmentName")
			Me.m__DepartmentCodeOriginal = Me.rowxDepartment("DepartmentCode")
		End If
		Me._Gxremove = (Me.rowxDepartment.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxDepartment = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxDepartment)
		End If
	End Sub

	''' <summary>
	''' Reads the stored record with UPDLOCK, holding it for the rest of the transaction, and
	''' compares DepartmentName and DepartmentCode with the values captured when the row was read.
	''' Example: a department loaded with code "HR" and since changed to "PE" in the database fails
	''' the check and throws xDepartmentDataChangedException; a missing record also fails. Each path
	''' closes the reader first.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXdepartment()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [DepartmentID], [DepartmentName], [DepartmentCode] FROM [xDepartment] WITH (UPDLOCK) WHERE [DepartmentID] = @DepartmentID ", False)
			' Parameters are added only to an empty collection, so a command that comes back for
			' the same SQL text does not get them twice.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxDepartment("DepartmentID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xDepartmentDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xDepartment")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__DepartmentNameOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__DepartmentCodeOriginal, Me.dsDefault.Db.GetString(reader, 2))) Then
				reader.Close()
				Throw New xDepartmentDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xDepartment")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' Raises xDepartmentUpdating, inserts name and code, and reads SCOPE_IDENTITY in the same
	''' batch. That decimal is converted to Int64 and becomes the row's DepartmentID, so the row
	''' carries the database key once Update completes.
	''' </summary>
	Private Sub InsertXdepartment()
		Me.CheckOptimisticConcurrencyXdepartment()
		Me.AfterConfirmXdepartment()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xDepartment] ([DepartmentName], [DepartmentCode]) VALUES (@DepartmentName, @DepartmentCode); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentCode", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxDepartment("DepartmentName"))
		cmd.SetParameter(1, Me.rowxDepartment("DepartmentCode"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxDepartment.DepartmentID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxDepartmentUpdated(New xDepartmentEventArgs(Me.rowxDepartment, StatementType.Insert))
		Me.EndLevelXdepartment()
	End Sub

	''' <summary>
	''' Both data columns are rewritten by key after the concurrency check; DepartmentID itself is
	''' never updated.
	''' </summary>
	Private Sub UpdateXdepartment()
		Me.CheckOptimisticConcurrencyXdepartment()
		Me.AfterConfirmXdepartment()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xDepartment] SET [DepartmentName]=@DepartmentName, [DepartmentCode]=@DepartmentCode  WHERE [DepartmentID] = @DepartmentID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxDepartment("DepartmentName"))
		cmd.SetParameter(1, Me.rowxDepartment("DepartmentCode"))
		cmd.SetParameter(2, Me.rowxDepartment("DepartmentID"))
		cmd.ExecuteStmt()
		Me.OnxDepartmentUpdated(New xDepartmentEventArgs(Me.rowxDepartment, StatementType.Update))
		Me.EndLevelXdepartment()
	End Sub

	''' <summary>
	''' Setting Gx_mode to Delete first makes the concurrency check run for the stored record;
	''' sMode132 restores the mode once EndLevelXdepartment is done.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXdepartment()
		Me.AfterConfirmXdepartment()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xDepartment]  WHERE [DepartmentID] = @DepartmentID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxDepartment("DepartmentID"))
		cmd.ExecuteStmt()
		Me.OnxDepartmentUpdated(New xDepartmentEventArgs(Me.rowxDepartment, StatementType.Delete))
		Me.rowxDepartment.Delete
		sMode132 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXdepartment()
		Me.Gx_mode = sMode132
	End Sub

	''' <summary>
	''' Clears the modified flag after each written row.
	''' </summary>
	Private Sub EndLevelXdepartment()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Loads the record whose key is in rowxDepartment. A negative maxRows means no limit. startRow
	''' 0 with maxRows 3 gives TOP 3; startRow 10 with maxRows 5 keeps row numbers 11 to 15. Only
	''' the integers enter the SQL text, and the key is a parameter.
	''' </summary>
	Private Sub ScanByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[DepartmentID] = @DepartmentID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString132 & "  FROM [xDepartment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DepartmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString132 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DepartmentID] ) AS DK_PAGENUM   FROM [xDepartment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString132 & " FROM [xDepartment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DepartmentID] "
		End If
		cmxDepartmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxDepartmentSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxDepartmentSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmxDepartmentSelect4.SetParameter(0, Me.rowxDepartment("DepartmentID"))
		' Columns are read straight after FetchData without Read, which relies on FetchData
		' positioning the reader on the first record and setting HasMoreRows.
		Me.xDepartmentSelect4 = cmxDepartmentSelect4.FetchData
		Me.RcdFound132 = 0
		Me.ScanLoadXdepartment()
		Me.LoadDataXdepartment(maxRows)
	End Sub

	''' <summary>
	''' Same paging logic as ScanByDepartmentID with no WHERE clause and no parameter, covering the
	''' whole table.
	''' </summary>
	Private Sub ScanStartXdepartment(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString132 & "  FROM [xDepartment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DepartmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString132 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DepartmentID] ) AS DK_PAGENUM   FROM [xDepartment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString132 & " FROM [xDepartment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[DepartmentID] "
		End If
		cmxDepartmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xDepartmentSelect4 = cmxDepartmentSelect4.FetchData
		Me.RcdFound132 = 0
		Me.ScanLoadXdepartment()
		Me.LoadDataXdepartment(maxRows)
	End Sub

	''' <summary>
	''' Moves to the next record and loads it into rowxDepartment; past the end RcdFound132 stays 0.
	''' </summary>
	Private Sub ScanNextXdepartment()
		cmxDepartmentSelect4.HasMoreRows = Me.xDepartmentSelect4.Read()
		Me.RcdFound132 = 0
		Me.ScanLoadXdepartment()
	End Sub

	''' <summary>
	''' Writes the current record into rowxDepartment by ordinal; with no current record the row is
	''' not touched.
	''' </summary>
	Private Sub ScanLoadXdepartment()
		Me.Gx_mode = StatementType.Select
		If cmxDepartmentSelect4.HasMoreRows Then
			Me.RcdFound132 = 1
			Me.rowxDepartment("DepartmentID") = Me.dsDefault.Db.GetInt64(Me.xDepartmentSelect4, 0)
			Me.rowxDepartment("DepartmentName") = Me.dsDefault.Db.GetString(Me.xDepartmentSelect4, 1)
			Me.rowxDepartment("DepartmentCode") = Me.dsDefault.Db.GetString(Me.xDepartmentSelect4, 2)
		End If
	End Sub

	Private Sub ScanEndXdepartment()
		Me.xDepartmentSelect4.Close()
	End Sub

	''' <summary>
	''' Fires before the write with the current Gx_mode, letting handlers inspect the row first.
	''' </summary>
	Private Sub AfterConfirmXdepartment()
		Me.OnxDepartmentUpdating(New xDepartmentEventArgs(Me.rowxDepartment, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXdepartment()
		Me.rowxDepartment = Me.xDepartmentSet.xDepartment.NewxDepartmentRow
	End Sub

	''' <summary>
	''' The blank row is made before scanning because ScanLoadXdepartment fills the first record
	''' into it. EnforceConstraints is captured around BeginLoadData and EndLoadData and restored
	''' afterwards.
	''' </summary>
	Private Sub LoadChildXdepartment(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXdepartment()
		Dim enforceConstraints As Boolean = Me.xDepartmentSet.EnforceConstraints
		Me.xDepartmentSet.xDepartment.BeginLoadData()
		ScanStartXdepartment(startRow, maxRows)
		Me.xDepartmentSet.xDepartment.EndLoadData()
		Me.xDepartmentSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the filled row, makes a blank one and reads the next record into it, stopping
	''' when the reader ends or count reaches maxRows. With -1 the count never matches, and with 0
	''' nothing is added. Example: 5 records with maxRows 3 add three rows. The final read leaves
	''' RcdFound132 at 0, so it is set back to 1 if any row was added.
	''' </summary>
	Private Sub LoadDataXdepartment(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound132 = 0) Then
			Me.ScanLoadXdepartment()
			While (Not (Me.RcdFound132 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXdepartment()
				CreateNewRowXdepartment()
				Me.ScanNextXdepartment()
			End While
		End If
		If count > 0 Then
			Me.RcdFound132 = 1
		End If
		Me.ScanEndXdepartment()
		' Leaves rowxDepartment on the table's last row, which may predate this fill.
		If Me.xDepartmentSet.xDepartment.Count > 0 Then
			Me.rowxDepartment = Me.xDepartmentSet.xDepartment(Me.xDepartmentSet.xDepartment.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Makes no new row, since FillByDepartmentID already created the one carrying the key.
	''' </summary>
	Private Sub LoadByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xDepartmentSet.EnforceConstraints
		Me.xDepartmentSet.xDepartment.BeginLoadData()
		ScanByDepartmentID(startRow, maxRows)
		Me.xDepartmentSet.xDepartment.EndLoadData()
		Me.xDepartmentSet.EnforceConstraints = enforceConstraints
		If Me.xDepartmentSet.xDepartment.Count > 0 Then
			Me.rowxDepartment = Me.xDepartmentSet.xDepartment(Me.xDepartmentSet.xDepartment.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Adds the detached row to the table; before this it does not belong to the set.
	''' </summary>
	Private Sub AddRowXdepartment()
		Me.xDepartmentSet.xDepartment.AddxDepartmentRow(Me.rowxDepartment)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xDepartmentUpdated As xDepartmentUpdateEventHandler
	''' <summary>
	''' Fires after each write. xDepartmentUpdatedEvent is the backing field Visual Basic creates
	''' for the event and stays Nothing until a handler is added.
	''' </summary>
	Private Sub OnxDepartmentUpdated(ByVal e As xDepartmentEventArgs)
		If Not (Me.xDepartmentUpdatedEvent Is Nothing) Then
			RaiseEvent xDepartmentUpdated(Me, e)
		End If
	End Sub

	Public Event xDepartmentUpdating As xDepartmentUpdateEventHandler
	Private Sub OnxDepartmentUpdating(ByVal e As xDepartmentEventArgs)
		If Not (Me.xDepartmentUpdatingEvent Is Nothing) Then
			RaiseEvent xDepartmentUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, departmentID) when the key is absent; the protected constructor
	''' supports serialization.
	''' </summary>
	<Serializable()> _
	Public Class xDepartmentNotFoundException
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
	''' Thrown when the command reports the record locked during the concurrency check.
	''' </summary>
	<Serializable()> _
	Public Class xDepartmentDataLockedException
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
	''' Thrown when the stored record is missing or its name or code differ from the loaded
	''' originals.
	''' </summary>
	<Serializable()> _
	Public Class xDepartmentDataChangedException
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

#End Region
#Region " Base Class Methods "

	''' <summary>
	''' Releases the data store created for the call; every public operation reaches it through a
	''' Finally.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Clears per-call state left by an earlier operation. The thread-slot transaction is adopted
	''' when no transaction is set or the current one also came from the slot. daTransactionFromSlot
	''' is set after the assignment because the property setter resets it.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound132 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__DepartmentNameOriginal = New Object()
		Me.m__DepartmentCodeOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
