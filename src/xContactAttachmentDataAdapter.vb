#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Moves rows between the xAttachment table and an xContactAttachmentDataSet. Each public operation
''' calls InitializeMembers, opens a connection through a new DataStore, works through shared fields
''' such as rowxContactAttachment and the scan command, and disposes the DataStore in Cleanup.
''' Because that state lives in fields, two operations running at once on one instance would
''' overwrite each other's state.
''' </summary>
Public Class xContactAttachmentDataAdapter
	Implements System.Data.IDataAdapter, IxContactAttachmentDataAdapter

	''' <summary>
	''' The dataset being filled or saved. Each public operation replaces it with the dataset it was
	''' given.
	''' </summary>
	Private xContactAttachmentSet As xContactAttachmentDataSet
	''' <summary>
	''' Either a transaction assigned through the Transaction property, or one that Initialize reads
	''' from the current thread's named data slot. It is passed to GetReadWriteConnection on every
	''' operation.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on
	''' every call. A transaction assigned through the property is kept until it is reassigned.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xContactAttachmentEventArgs
		Inherits EventArgs

		''' <summary>
		''' Carries the affected row and the statement type to the Updating and Updated handlers.
		''' </summary>
		Public Sub New(ByVal row As xContactAttachmentDataSet.xContactAttachmentRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xContactAttachmentDataSet.xContactAttachmentRow
		Public Property Row() As xContactAttachmentDataSet.xContactAttachmentRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' The same signature serves both events: Updating fires before the SQL runs and Updated fires
	''' after it.
	''' </summary>
	Public Delegate Sub xContactAttachmentUpdateEventHandler(ByVal sender As Object, ByVal e As xContactAttachmentEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Working row. During a fill it first holds the lookup key and then receives scanned values.
	''' During Update it is the row being written, or a clone of it for deletions.
	''' </summary>
	Private rowxContactAttachment As xContactAttachmentDataSet.xContactAttachmentRow
	''' <summary>
	''' Created on first call to GetFillParameters. When its first value has been set, Fill(dataSet)
	''' treats that value as an AttachmentID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every scan query. ScanLoadXcontactattachment reads ordinals 0 to 3 in
	''' this exact order, so reordering these columns changes which values land in which row field.
	''' </summary>
	Private ReadOnly m_SelectString127 As String = "TM1.[AttachmentID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID], TM1.[ContactID]"

	''' <summary>
	''' 1 after a scan has loaded at least one row, otherwise 0. FillByAttachmentID turns it into
	''' its Boolean result.
	''' </summary>
	Private RcdFound127 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True while Update processes a row whose state is Deleted. ReadRowXcontactattachment sets it.
	''' </summary>
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	''' <summary>
	''' Select1 and its reader serve the COUNT queries; Select4 and its reader serve the row scans.
	''' </summary>
	Private connDefault As ReadWriteConnection
	Private cmxContactAttachmentSelect1 As ReadWriteCommand
	Private xContactAttachmentSelect1 As IDataReader
	Private cmxContactAttachmentSelect4 As ReadWriteCommand
	Private xContactAttachmentSelect4 As IDataReader

	''' <summary>
	''' Gx_mode is the statement type of the current step and is also passed to the Updating event.
	''' sMode127 holds it temporarily inside Delete.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode127 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Must run first in every public operation. It replaces the dataset with an empty one (callers
	''' then assign their own), resets per-operation fields and the transaction through Initialize,
	''' and creates a fresh SQL Server DataStore from Configuration.ConnectionString.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xContactAttachmentSet = New xContactAttachmentDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning through this setter marks the transaction as explicit, so Initialize keeps it.
	''' Assigning Nothing makes the next Initialize read the thread slot again.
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
	''' The getter always reports Passthrough and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore and the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Every get returns a new empty collection, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Copies the tables already present in dataSet into the result array and adds none.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxContactAttachmentDataAdapter Interface "

	''' <summary>
	''' Delegates to FillByAttachmentID and throws xContactAttachmentNotFoundException when nothing
	''' matched. The result is the growth in row count, so 3 rows before and 4 after returns 1.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentID As Long) As Integer Implements IxContactAttachmentDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContactAttachment.Rows.Count
		If FillByAttachmentID(dataSet, attachmentID) = False Then
			Throw New xContactAttachmentNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAttachment")))
		End If
		Return dataSet.xContactAttachment.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' When GetFillParameters was called and its value set, the value's text is parsed as an
	''' AttachmentID and the keyed Fill is used. Otherwise every row of xAttachment is loaded.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactAttachmentDataSet) As Integer Implements IxContactAttachmentDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContactAttachment.Rows.Count
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xContactAttachmentSet = dataSet
				' A startRow of 0 with a maxRows of -1 selects the unpaged query and lets the load
				' loop run until the reader ends.
				Me.LoadChildXcontactattachment(0, -1)
				' Marks the loaded rows Unchanged, so a later Update does not insert them again.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xContactAttachment.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByAttachmentID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentID As Long) As Boolean Implements IxContactAttachmentDataAdapter.FillByAttachmentID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		' The new row is not yet in the table. ScanByAttachmentID reads its AttachmentID as the
		' query parameter, and ScanLoad overwrites its columns with the first result. LoadData
		' then adds this same object to the table as the first loaded row.
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
		Me.rowxContactAttachment.AttachmentID = attachmentID
		Try
			Me.LoadByAttachmentID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' Cleanup only disposes the DataStore, so RcdFound127 still reflects the scan at this
		' point.
		If RcdFound127 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Returns 0 whatever was loaded. The number of matches comes from GetRecordCountByContactID.
	''' </summary>
	Public Overridable Function FillByContactID(ByVal dataSet As xContactAttachmentDataSet, ByVal contactID As Long) As Integer Implements IxContactAttachmentDataAdapter.FillByContactID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
		Me.rowxContactAttachment("ContactID") = contactID
		Try
			Me.LoadByContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' startRow is a zero-based offset and maxRows is the page size. For example, startRow 20 with
	''' maxRows 10 loads rows 21 to 30 in AttachmentID order.
	''' </summary>
	Public Overridable Function FillPageByContactID(ByVal dataSet As xContactAttachmentDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactAttachmentDataAdapter.FillPageByContactID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
		Me.rowxContactAttachment("ContactID") = contactID
		Try
			Me.LoadByContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' The Finally block runs Cleanup after the count has been read, and the count is still
	''' returned.
	''' </summary>
	Public Overridable Function GetRecordCountByContactID(ByVal contactID As Long) As Integer Implements IxContactAttachmentDataAdapter.GetRecordCountByContactID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByContactID(contactID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByContactID(ByVal contactID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' With NOLOCK, the count can include uncommitted rows from other transactions.
		cmxContactAttachmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachment] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' it is reused as is.
		If cmxContactAttachmentSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmxContactAttachmentSelect1.SetParameter(0, contactID)
		Me.xContactAttachmentSelect1 = Me.cmxContactAttachmentSelect1.FetchData
		' A database null is treated as a count of 0. A non-null count is read as a 32-bit
		' integer.
		If Me.xContactAttachmentSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactAttachmentSelect1.GetInt32(0)
		End If
		Me.xContactAttachmentSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function FillByAttachmentTypeID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer Implements IxContactAttachmentDataAdapter.FillByAttachmentTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
		Me.rowxContactAttachment("AttachmentTypeID") = attachmentTypeID
		Try
			Me.LoadByAttachmentTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function FillPageByAttachmentTypeID(ByVal dataSet As xContactAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactAttachmentDataAdapter.FillPageByAttachmentTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
		Me.rowxContactAttachment("AttachmentTypeID") = attachmentTypeID
		Try
			Me.LoadByAttachmentTypeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer Implements IxContactAttachmentDataAdapter.GetRecordCountByAttachmentTypeID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByAttachmentTypeID(attachmentTypeID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Same steps as GetInternalRecordCountByContactID, but filtered on AttachmentTypeID.
	''' </summary>
	Private Function GetInternalRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactAttachmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachment] WITH (NOLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
		If cmxContactAttachmentSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmxContactAttachmentSelect1.SetParameter(0, attachmentTypeID)
		Me.xContactAttachmentSelect1 = Me.cmxContactAttachmentSelect1.FetchData
		If Me.xContactAttachmentSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactAttachmentSelect1.GetInt32(0)
		End If
		Me.xContactAttachmentSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' An xContactAttachmentDataSet is filled directly. Any other DataSet gets a temporary typed
	''' set that is filled and then merged into it, and the result is the temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxContactAttachmentDataAdapter.Fill
		Me.xContactAttachmentSet = TryCast(dataSet, xContactAttachmentDataSet)
		If Not Me.xContactAttachmentSet Is Nothing Then
			Return Me.Fill(Me.xContactAttachmentSet)
		End If
		Me.xContactAttachmentSet = New xContactAttachmentDataSet
		Me.Fill(Me.xContactAttachmentSet)
		dataSet.Merge(Me.xContactAttachmentSet)
		Return xContactAttachmentSet.xContactAttachment.Rows.Count
	End Function

	''' <summary>
	''' Pages over all rows with the same startRow and maxRows rules as the keyed pages. It returns
	''' 0 whatever was loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xContactAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactAttachmentDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentSet = dataSet
		Try
			Me.LoadChildXcontactattachment(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxContactAttachmentDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts every row of xAttachment, with the same NOLOCK behaviour and null handling as the
	''' filtered counts.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactAttachmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachment] WITH (NOLOCK) ", False)
		Me.xContactAttachmentSelect1 = Me.cmxContactAttachmentSelect1.FetchData
		If Me.xContactAttachmentSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactAttachmentSelect1.GetInt32(0)
		End If
		Me.xContactAttachmentSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			' The single AttachmentID parameter is created through the SqlClient provider factory.
			' The same array is returned on every later call, so a Value set by the caller is the
			' one Fill(dataSet) reads.
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterAttachmentID As DbParameter = factory.CreateParameter
			selectCommandParameterAttachmentID.ParameterName = "AttachmentID"
			selectCommandParameterAttachmentID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterAttachmentID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every changed row in a single transaction: Added rows are inserted, Deleted rows
	''' deleted and the rest updated. Any exception rolls back all statements already run and is
	''' rethrown. AcceptChanges runs only after the commit succeeds.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxContactAttachmentDataAdapter.Update
		Dim xContactAttachment As xContactAttachmentDataSet.xContactAttachmentRow

		' The assignment converts the argument to the typed set. A Nothing argument passes through
		' and reaches the ArgumentException branch.
		Dim typedSet As xContactAttachmentDataSet = dataSet
		Me.InitializeMembers()
		Me.xContactAttachmentSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xContactAttachmentSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xContactAttachment
				For Each xContactAttachment In Me.xContactAttachmentSet.xContactAttachment
					Me.rowxContactAttachment = xContactAttachment
					' Rows that the helper does not report as changed are skipped entirely.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxContactAttachment) Then
						ReadRowXcontactattachment()
						' Added rows are inserted. Any other row goes to Delete when
						' ReadRowXcontactattachment flagged it as removed, and otherwise to
						' UpdateXcontactattachment.
						If Me.rowxContactAttachment.RowState = DataRowState.Added Then
							Me.InsertXcontactattachment()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcontactattachment()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Runs only after a successful commit. If any statement fails, the rows keep their
				' pending states and the same Update can be retried.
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
		' Returns 0 whatever number of rows was written.
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXcontactattachment()
		AddRowXcontactattachment()
	End Sub

	''' <summary>
	''' Values the row held when it was loaded. CheckOptimisticConcurrencyXcontactattachment
	''' compares them with what the database holds now.
	''' </summary>
	Private m__AttachmentFileNameOriginal As Object
	Private m__AttachmentTypeIDOriginal As Object
	Private m__ContactIDOriginal As Object

	''' <summary>
	''' Non-added rows supply their Original version, which is what the database should still
	''' contain; added rows supply their current values. A Deleted row cannot be read in its Current
	''' version, so it is replaced by a clone built from its original values, which lets Delete read
	''' AttachmentID.
	''' </summary>
	Private Sub ReadRowXcontactattachment()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxContactAttachment.RowState)
		If Me.rowxContactAttachment.RowState <> DataRowState.Added Then
			Me.m__AttachmentFileNameOriginal = Me.rowxContactAttachment("AttachmentFileName", DataRowVersion.Original)
			Me.m__AttachmentTypeIDOriginal = Me.rowxContactAttachment("AttachmentTypeID", DataRowVersion.Original)
			Me.m__ContactIDOriginal = Me.rowxContactAttachment("ContactID", DataRowVersion.Original)
		Else
			Me.m__AttachmentFileNameOriginal = Me.rowxContactAttachment("AttachmentFileName")
			Me.m__AttachmentTypeIDOriginal = Me.rowxContactAttachment("AttachmentTypeID")
			Me.m__ContactIDOriginal = Me.rowxContactAttachment("ContactID")
		End If
		Me._Gxremove = (Me.rowxContactAttachment.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxContactAttachment = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxContactAttachment)
		End If
	End Sub

	''' <summary>
	''' Does nothing in Insert mode. Otherwise it reads the row WITH (UPDLOCK) inside the open
	''' transaction. It throws DataLocked when the command reports Locked, and DataChanged when no
	''' row comes back or any of the three columns differs. For example, a row loaded with ContactID
	''' 5 that someone else changed to 7 fails the comparison.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcontactattachment()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [AttachmentID], [AttachmentFileName], [AttachmentTypeID], [ContactID] FROM [xAttachment] WITH (UPDLOCK) WHERE [AttachmentID] = @AttachmentID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxContactAttachment("AttachmentID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xContactAttachmentDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAttachment")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AttachmentFileNameOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Me.m__AttachmentTypeIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 2)) _
					AndAlso Me.m__ContactIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 3))) Then
				reader.Close()
				Throw New xContactAttachmentDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAttachment")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The concurrency check returns at once here because Gx_mode is Insert. The Updating event
	''' fires before the parameters are read, so row values a handler changes are the ones inserted.
	''' </summary>
	Private Sub InsertXcontactattachment()
		Me.CheckOptimisticConcurrencyXcontactattachment()
		Me.AfterConfirmXcontactattachment()
		' SCOPE_IDENTITY returns the new identity as a decimal, hence GetDecimal followed by
		' Convert.ToInt64. Writing it back gives the dataset the database key.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xAttachment] ([AttachmentFileName], [AttachmentTypeID], [ContactID]) VALUES (@AttachmentFileName, @AttachmentTypeID, @ContactID); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentFileName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachment("AttachmentFileName"))
		cmd.SetParameter(1, Me.rowxContactAttachment("AttachmentTypeID"))
		cmd.SetParameter(2, Me.rowxContactAttachment("ContactID"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxContactAttachment.AttachmentID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxContactAttachmentUpdated(New xContactAttachmentEventArgs(Me.rowxContactAttachment, StatementType.Insert))
		Me.EndLevelXcontactattachment()
	End Sub

	''' <summary>
	''' Overwrites all three data columns for the matching AttachmentID. Stale data has already been
	''' ruled out by the locked comparison in the concurrency check.
	''' </summary>
	Private Sub UpdateXcontactattachment()
		Me.CheckOptimisticConcurrencyXcontactattachment()
		Me.AfterConfirmXcontactattachment()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xAttachment] SET [AttachmentFileName]=@AttachmentFileName, [AttachmentTypeID]=@AttachmentTypeID, [ContactID]=@ContactID  WHERE [AttachmentID] = @AttachmentID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentFileName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachment("AttachmentFileName"))
		cmd.SetParameter(1, Me.rowxContactAttachment("AttachmentTypeID"))
		cmd.SetParameter(2, Me.rowxContactAttachment("ContactID"))
		cmd.SetParameter(3, Me.rowxContactAttachment("AttachmentID"))
		cmd.ExecuteStmt()
		Me.OnxContactAttachmentUpdated(New xContactAttachmentEventArgs(Me.rowxContactAttachment, StatementType.Update))
		Me.EndLevelXcontactattachment()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete so that the concurrency check runs and the Updating and Updated
	''' events report Delete.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcontactattachment()
		Me.AfterConfirmXcontactattachment()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xAttachment]  WHERE [AttachmentID] = @AttachmentID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachment("AttachmentID"))
		cmd.ExecuteStmt()
		Me.OnxContactAttachmentUpdated(New xContactAttachmentEventArgs(Me.rowxContactAttachment, StatementType.Delete))
		Me.rowxContactAttachment.Delete
		' Gx_mode is saved and restored around EndLevelXcontactattachment; here both values are
		' Delete.
		sMode127 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcontactattachment()
		Me.Gx_mode = sMode127
	End Sub

	''' <summary>
	''' Only resets IsModified, after each insert, update or delete.
	''' </summary>
	Private Sub EndLevelXcontactattachment()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three queries. With maxRows &gt;= 0 and startRow 0 it uses TOP maxRows, so
	''' maxRows 0 returns nothing. With startRow &gt; 0 it uses a ROW_NUMBER window from startRow+1
	''' to startRow+maxRows. With a negative maxRows it returns every match and startRow has no
	''' effect.
	''' </summary>
	Private Sub ScanByAttachmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AttachmentID] = @AttachmentID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString127 & "  FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString127 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM   FROM [xAttachment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString127 & " FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID] "
		End If
		cmxContactAttachmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactAttachmentSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		' The key comes from the holder row that the calling Fill method prepared.
		cmxContactAttachmentSelect4.SetParameter(0, Me.rowxContactAttachment("AttachmentID"))
		Me.xContactAttachmentSelect4 = cmxContactAttachmentSelect4.FetchData
		' ScanLoad sets RcdFound127 to 1 and copies the first result into rowxContactAttachment
		' when the command reports HasMoreRows.
		Me.RcdFound127 = 0
		Me.ScanLoadXcontactattachment()
		Me.LoadDataXcontactattachment(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanByAttachmentID, but ContactID can match many rows, so paging
	''' matters here.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString127 & "  FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString127 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM   FROM [xAttachment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString127 & " FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID] "
		End If
		cmxContactAttachmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactAttachmentSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmxContactAttachmentSelect4.SetParameter(0, Me.rowxContactAttachment("ContactID"))
		Me.xContactAttachmentSelect4 = cmxContactAttachmentSelect4.FetchData
		Me.RcdFound127 = 0
		Me.ScanLoadXcontactattachment()
		Me.LoadDataXcontactattachment(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on AttachmentTypeID.
	''' </summary>
	Private Sub ScanByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString127 & "  FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString127 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM   FROM [xAttachment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString127 & " FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID] "
		End If
		cmxContactAttachmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactAttachmentSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmxContactAttachmentSelect4.SetParameter(0, Me.rowxContactAttachment("AttachmentTypeID"))
		Me.xContactAttachmentSelect4 = cmxContactAttachmentSelect4.FetchData
		Me.RcdFound127 = 0
		Me.ScanLoadXcontactattachment()
		Me.LoadDataXcontactattachment(maxRows)
	End Sub

	''' <summary>
	''' Has no WHERE clause, so no parameter is bound and all rows are candidates.
	''' </summary>
	Private Sub ScanStartXcontactattachment(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString127 & "  FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString127 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM   FROM [xAttachment] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString127 & " FROM [xAttachment] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentID] "
		End If
		cmxContactAttachmentSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xContactAttachmentSelect4 = cmxContactAttachmentSelect4.FetchData
		Me.RcdFound127 = 0
		Me.ScanLoadXcontactattachment()
		Me.LoadDataXcontactattachment(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader and stores the Read result in HasMoreRows. Once the reader is exhausted,
	''' RcdFound127 stays 0, which ends the load loop.
	''' </summary>
	Private Sub ScanNextXcontactattachment()
		cmxContactAttachmentSelect4.HasMoreRows = Me.xContactAttachmentSelect4.Read()
		Me.RcdFound127 = 0
		Me.ScanLoadXcontactattachment()
	End Sub

	''' <summary>
	''' Ordinals 0 to 3 follow m_SelectString127. The extra DK_PAGENUM column in the paged query
	''' comes fifth, so these ordinals do not move.
	''' </summary>
	Private Sub ScanLoadXcontactattachment()
		Me.Gx_mode = StatementType.Select
		If cmxContactAttachmentSelect4.HasMoreRows Then
			Me.RcdFound127 = 1
			Me.rowxContactAttachment("AttachmentID") = Me.dsDefault.Db.GetInt64(Me.xContactAttachmentSelect4, 0)
			Me.rowxContactAttachment("AttachmentFileName") = Me.dsDefault.Db.GetString(Me.xContactAttachmentSelect4, 1)
			Me.rowxContactAttachment("AttachmentTypeID") = Me.dsDefault.Db.GetInt64(Me.xContactAttachmentSelect4, 2)
			Me.rowxContactAttachment("ContactID") = Me.dsDefault.Db.GetInt64(Me.xContactAttachmentSelect4, 3)
		End If
	End Sub

	''' <summary>
	''' Called once, after the load loop, to close the scan reader.
	''' </summary>
	Private Sub ScanEndXcontactattachment()
		Me.xContactAttachmentSelect4.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current mode just before the SQL statement is built.
	''' </summary>
	Private Sub AfterConfirmXcontactattachment()
		Me.OnxContactAttachmentUpdating(New xContactAttachmentEventArgs(Me.rowxContactAttachment, Me.Gx_mode))
	End Sub

	''' <summary>
	''' Starts a detached row to receive the next scanned result.
	''' </summary>
	Private Sub CreateNewRowXcontactattachment()
		Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment.NewxContactAttachmentRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraints during the scan.
	''' EndLoadData restores them and raises a constraint exception if the loaded rows violate one.
	''' EnforceConstraints is saved beforehand and restored afterward.
	''' </summary>
	Private Sub LoadChildXcontactattachment(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcontactattachment()
		Dim enforceConstraints As Boolean = Me.xContactAttachmentSet.EnforceConstraints
		Me.xContactAttachmentSet.xContactAttachment.BeginLoadData()
		ScanStartXcontactattachment(startRow, maxRows)
		Me.xContactAttachmentSet.xContactAttachment.EndLoadData()
		Me.xContactAttachmentSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the current row, starts a new one and scans the next result, until the reader
	''' ends or count equals maxRows. With maxRows -1 the count never matches. With maxRows 2 and 5
	''' results, two rows are added.
	''' </summary>
	Private Sub LoadDataXcontactattachment(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound127 = 0) Then
			Me.ScanLoadXcontactattachment()
			While (Not (Me.RcdFound127 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcontactattachment()
				CreateNewRowXcontactattachment()
				Me.ScanNextXcontactattachment()
			End While
		End If
		' When the loop ends because the reader is exhausted, RcdFound127 is 0. Restoring it to 1
		' tells FillByAttachmentID that rows were found.
		If count > 0 Then
			Me.RcdFound127 = 1
		End If
		Me.ScanEndXcontactattachment()
		If Me.xContactAttachmentSet.xContactAttachment.Count > 0 Then
			' Leaves rowxContactAttachment pointing at the table's last row, which may be a row
			' that was already there before this fill.
			Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment(Me.xContactAttachmentSet.xContactAttachment.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same wrapping as LoadChildXcontactattachment, but uses the key-holder row the caller created
	''' instead of making a new one.
	''' </summary>
	Private Sub LoadByAttachmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactAttachmentSet.EnforceConstraints
		Me.xContactAttachmentSet.xContactAttachment.BeginLoadData()
		ScanByAttachmentID(startRow, maxRows)
		Me.xContactAttachmentSet.xContactAttachment.EndLoadData()
		Me.xContactAttachmentSet.EnforceConstraints = enforceConstraints
		If Me.xContactAttachmentSet.xContactAttachment.Count > 0 Then
			Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment(Me.xContactAttachmentSet.xContactAttachment.Count - 1)
		End If
	End Sub

	Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactAttachmentSet.EnforceConstraints
		Me.xContactAttachmentSet.xContactAttachment.BeginLoadData()
		ScanByContactID(startRow, maxRows)
		Me.xContactAttachmentSet.xContactAttachment.EndLoadData()
		Me.xContactAttachmentSet.EnforceConstraints = enforceConstraints
		If Me.xContactAttachmentSet.xContactAttachment.Count > 0 Then
			Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment(Me.xContactAttachmentSet.xContactAttachment.Count - 1)
		End If
	End Sub

	Private Sub LoadByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactAttachmentSet.EnforceConstraints
		Me.xContactAttachmentSet.xContactAttachment.BeginLoadData()
		ScanByAttachmentTypeID(startRow, maxRows)
		Me.xContactAttachmentSet.xContactAttachment.EndLoadData()
		Me.xContactAttachmentSet.EnforceConstraints = enforceConstraints
		If Me.xContactAttachmentSet.xContactAttachment.Count > 0 Then
			Me.rowxContactAttachment = Me.xContactAttachmentSet.xContactAttachment(Me.xContactAttachmentSet.xContactAttachment.Count - 1)
		End If
	End Sub

	Private Sub AddRowXcontactattachment()
		' Attaches the detached working row to the table.
		Me.xContactAttachmentSet.xContactAttachment.AddxContactAttachmentRow(Me.rowxContactAttachment)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each statement succeeds but before the commit. If a later row fails, that
	''' statement is rolled back even though its handlers have already run.
	''' </summary>
	Public Event xContactAttachmentUpdated As xContactAttachmentUpdateEventHandler
	Private Sub OnxContactAttachmentUpdated(ByVal e As xContactAttachmentEventArgs)
		If Not (Me.xContactAttachmentUpdatedEvent Is Nothing) Then
			RaiseEvent xContactAttachmentUpdated(Me, e)
		End If
	End Sub

	Public Event xContactAttachmentUpdating As xContactAttachmentUpdateEventHandler
	''' <summary>
	''' Handlers run synchronously before the statement. An exception thrown by a handler aborts
	''' Update and rolls the transaction back.
	''' </summary>
	Private Sub OnxContactAttachmentUpdating(ByVal e As xContactAttachmentEventArgs)
		If Not (Me.xContactAttachmentUpdatingEvent Is Nothing) Then
			RaiseEvent xContactAttachmentUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, attachmentID) when no row matches. The message combines the "inex"
	''' resource with the table name.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentNotFoundException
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

		''' <summary>
		''' Restores the exception from serialized data, which a Serializable exception needs in
		''' order to cross serialization boundaries.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	''' <summary>
	''' Thrown by the concurrency check when the command reports the row as Locked.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentDataLockedException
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
	''' Thrown by the concurrency check when the row is gone or its values differ from the
	''' originals.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentDataChangedException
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
	''' Disposes the DataStore. Public operations call it in Finally, and the next InitializeMembers
	''' creates a new one.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets per-operation state. Each original-value field becomes a new Object, which equals no
	''' database value until ReadRowXcontactattachment fills it.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound127 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__AttachmentFileNameOriginal = New Object()
		Me.m__AttachmentTypeIDOriginal = New Object()
		Me.m__ContactIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' Reads whatever transaction the current thread stored in the named slot, which may be
			' Nothing. The setter clears daTransactionFromSlot, so it is set back to True on the
			' next line.
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
