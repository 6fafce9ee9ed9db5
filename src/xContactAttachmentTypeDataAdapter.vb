#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xContactAttachmentTypeDataAdapter
	Implements System.Data.IDataAdapter, IxContactAttachmentTypeDataAdapter

	''' <summary>
	''' Typed set that is currently being filled or written; InitializeMembers replaces it with an
	''' empty set, and each public Fill or Update then points it at the caller's dataset.
	''' </summary>
	Private xContactAttachmentTypeSet As xContactAttachmentTypeDataSet
	''' <summary>
	''' Transaction handed to every GetReadWriteConnection call; daTransactionFromSlot records
	''' whether Initialize took it from the thread slot, so that it refreshes it on each call
	''' instead of keeping a caller-set value.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Event data raised twice around each insert, update or delete: first through
	''' xContactAttachmentTypeUpdating before the SQL runs, then through
	''' xContactAttachmentTypeUpdated after it.
	''' </summary>
	Public Class xContactAttachmentTypeEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xContactAttachmentTypeDataSet.xContactAttachmentTypeRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xContactAttachmentTypeDataSet.xContactAttachmentTypeRow
		Public Property Row() As xContactAttachmentTypeDataSet.xContactAttachmentTypeRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xContactAttachmentTypeUpdateEventHandler(ByVal sender As Object, ByVal e As xContactAttachmentTypeEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Cursor row shared by every private method: while loading it is the detached row the reader
	''' is copied into before it is added; during Update it is the row being written, or a clone of
	''' its original values when the row is deleted.
	''' </summary>
	Private rowxContactAttachmentType As xContactAttachmentTypeDataSet.xContactAttachmentTypeRow
	''' <summary>
	''' Created lazily by GetFillParameters; once a caller sets Value on its single parameter,
	''' Fill(dataSet) switches to the keyed fill.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT; the order matters, because
	''' ScanLoadXcontactattachmenttype reads ordinal 0 as the ID and ordinal 1 as the description.
	''' </summary>
	Private ReadOnly m_SelectString128 As String = "TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription]"

	''' <summary>
	''' 1 when the reader has supplied a row and 0 otherwise; FillByAttachmentTypeID turns it into
	''' its True or False result.
	''' </summary>
	Private RcdFound128 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True when the current row's state is Deleted; Update uses it to send that row to Delete
	''' rather than UpdateXcontactattachmenttype.
	''' </summary>
	Private _Gxremove As Boolean

	''' <summary>
	''' Recreated by InitializeMembers at the start of every public call and disposed by Cleanup at
	''' the end, so connections do not outlive a call.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' The Select1 pair serves the COUNT query; the Select4 pair serves every row scan, and
	''' ScanNextXcontactattachmenttype and ScanEndXcontactattachmenttype work on that shared reader.
	''' </summary>
	Private cmxContactAttachmentTypeSelect1 As ReadWriteCommand
	Private xContactAttachmentTypeSelect1 As IDataReader
	Private cmxContactAttachmentTypeSelect4 As ReadWriteCommand
	Private xContactAttachmentTypeSelect4 As IDataReader

	''' <summary>
	''' Statement type passed to event handlers; Delete saves it in sMode128 and restores it around
	''' EndLevelXcontactattachmenttype.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode128 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Initialize runs before the DataStore is built, so the transaction has already been resolved
	''' from the thread slot when callers next ask dsDefault for a connection.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xContactAttachmentTypeSet = New xContactAttachmentTypeDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Setting this marks the transaction as supplied by the caller, so Initialize keeps it instead
	''' of reloading it from the thread slot.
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
	''' Always reports Passthrough; assigned values are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore; assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is built on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Does not contact the database; it copies the tables already in dataSet, so an empty dataset
	''' gives a zero-length array (upper bound -1).
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxContactAttachmentTypeDataAdapter Interface "

	''' <summary>
	''' Returns how many rows the call added, for example 4 after minus 3 before gives 1, and throws
	''' the not-found exception when no row has the key.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Integer Implements IxContactAttachmentTypeDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContactAttachmentType.Rows.Count
		If FillByAttachmentTypeID(dataSet, attachmentTypeID) = False Then
			Throw New xContactAttachmentTypeNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContactAttachmentType")))
		End If
		Return dataSet.xContactAttachmentType.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' With a fill parameter value, such as "7", the string form is parsed as a Long and the keyed
	''' Fill runs; otherwise every row of the table is loaded with no paging (maxRows -1).
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactAttachmentTypeDataSet) As Integer Implements IxContactAttachmentTypeDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContactAttachmentType.Rows.Count
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xContactAttachmentTypeSet = dataSet
				Me.LoadChildXcontactattachmenttype(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xContactAttachmentType.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' The key is placed on a fresh detached row because ScanByAttachmentTypeID binds its parameter
	''' from the cursor row; if the reader returns a match, that same row is filled and added to the
	''' table.
	''' </summary>
	Public Overridable Function FillByAttachmentTypeID(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Boolean Implements IxContactAttachmentTypeDataAdapter.FillByAttachmentTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentTypeSet = dataSet
		Me.rowxContactAttachmentType = Me.xContactAttachmentTypeSet.xContactAttachmentType.NewxContactAttachmentTypeRow
		Me.rowxContactAttachmentType.AttachmentTypeID = attachmentTypeID
		Try
			Me.LoadByAttachmentTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound128 is nonzero only when LoadDataXcontactattachmenttype counted at least one
		' loaded row.
		If RcdFound128 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed dataset is filled directly; any other DataSet gets its rows through a temporary
	''' typed set that is merged in, and the result is that temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxContactAttachmentTypeDataAdapter.Fill
		Me.xContactAttachmentTypeSet = TryCast(dataSet, xContactAttachmentTypeDataSet)
		If Not Me.xContactAttachmentTypeSet Is Nothing Then
			Return Me.Fill(Me.xContactAttachmentTypeSet)
		End If
		Me.xContactAttachmentTypeSet = New xContactAttachmentTypeDataSet
		Me.Fill(Me.xContactAttachmentTypeSet)
		dataSet.Merge(Me.xContactAttachmentTypeSet)
		Return xContactAttachmentTypeSet.xContactAttachmentType.Rows.Count
	End Function

	''' <summary>
	''' startRow and maxRows become SQL paging: startRow 0 with maxRows 10 gives TOP 10, while
	''' startRow 20 gives ROW_NUMBER BETWEEN 21 AND 30; the return value is 0 whatever is loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xContactAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactAttachmentTypeDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactAttachmentTypeSet = dataSet
		Try
			Me.LoadChildXcontactattachmenttype(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxContactAttachmentTypeDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' COUNT(*) is read with NOLOCK, so it can include uncommitted rows; a NULL result is reported
	''' as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactAttachmentTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContactAttachmentType] WITH (NOLOCK) ", False)
		Me.xContactAttachmentTypeSelect1 = Me.cmxContactAttachmentTypeSelect1.FetchData
		If Me.xContactAttachmentTypeSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactAttachmentTypeSelect1.GetInt32(0)
		End If
		Me.xContactAttachmentTypeSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' The same single-element array, holding an Int64 parameter named AttachmentTypeID, is
	''' returned on every call, so a Value set by the caller is what Fill(dataSet) later checks.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterAttachmentTypeID As DbParameter = factory.CreateParameter
			selectCommandParameterAttachmentTypeID.ParameterName = "AttachmentTypeID"
			selectCommandParameterAttachmentTypeID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterAttachmentTypeID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every changed row inside one transaction, in table order; any exception rolls all of
	''' it back and is rethrown, and AcceptChanges runs only after Commit, so after a failure the
	''' rows keep their Added, Modified and Deleted states. The return value is always 0.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxContactAttachmentTypeDataAdapter.Update
		Dim xContactAttachmentType As xContactAttachmentTypeDataSet.xContactAttachmentTypeRow

		Dim typedSet As xContactAttachmentTypeDataSet = dataSet
		Me.InitializeMembers()
		Me.xContactAttachmentTypeSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xContactAttachmentTypeSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xContactAttachmentType
				For Each xContactAttachmentType In Me.xContactAttachmentTypeSet.xContactAttachmentType
					Me.rowxContactAttachmentType = xContactAttachmentType
					' Rows with no pending change are skipped, so no SQL and no events are
					' produced for them.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxContactAttachmentType) Then
						' Has to run before the branch: it sets Gx_mode, captures the original
						' description for the concurrency check, sets _Gxremove and, for deleted
						' rows, replaces the cursor with a readable clone.
						ReadRowXcontactattachmenttype()
						If Me.rowxContactAttachmentType.RowState = DataRowState.Added Then
							Me.InsertXcontactattachmenttype()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcontactattachmenttype()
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

	Private Sub LoadRowXcontactattachmenttype()
		AddRowXcontactattachmenttype()
	End Sub

	Private m__AttachmentTypeDescriptionOriginal As Object

	''' <summary>
	''' Added rows have no Original version, so their current description is captured instead;
	''' deleted rows cannot be read through their current version, so the cursor is swapped for a
	''' copy of their original values.
	''' </summary>
	Private Sub ReadRowXcontactattachmenttype()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxContactAttachmentType.RowState)
		If Me.rowxContactAttachmentType.RowState <> DataRowState.Added Then
			Me.m__AttachmentTypeDescriptionOriginal = Me.rowxContactAttachmentType("AttachmentTypeDescription", DataRowVersion.Original)
		Else
			Me.m__AttachmentTypeDescriptionOriginal = Me.rowxContactAttachmentType("AttachmentTypeDescription")
		End If
		Me._Gxremove = (Me.rowxContactAttachmentType.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxContactAttachmentType = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxContactAttachmentType)
		End If
	End Sub

	''' <summary>
	''' Inserts skip the check. Other rows are re-read WITH (UPDLOCK) inside the open transaction; a
	''' lock raises DataLocked, while a missing row or a changed description raises DataChanged, for
	''' example when "Invoice" was loaded and the database now holds "Receipt". Only the description
	''' is compared.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcontactattachmenttype()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [AttachmentTypeID], [AttachmentTypeDescription] FROM [xContactAttachmentType] WITH (UPDLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxContactAttachmentType("AttachmentTypeID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xContactAttachmentTypeDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xContactAttachmentType")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AttachmentTypeDescriptionOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xContactAttachmentTypeDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xContactAttachmentType")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The concurrency check returns at once because Gx_mode is Insert; SCOPE_IDENTITY comes back
	''' as a decimal and is converted into the row's AttachmentTypeID, replacing the local key.
	''' </summary>
	Private Sub InsertXcontactattachmenttype()
		Me.CheckOptimisticConcurrencyXcontactattachmenttype()
		Me.AfterConfirmXcontactattachmenttype()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xContactAttachmentType] ([AttachmentTypeDescription]) VALUES (@AttachmentTypeDescription); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeDescription", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachmentType("AttachmentTypeDescription"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxContactAttachmentType.AttachmentTypeID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxContactAttachmentTypeUpdated(New xContactAttachmentTypeEventArgs(Me.rowxContactAttachmentType, StatementType.Insert))
		Me.EndLevelXcontactattachmenttype()
	End Sub

	''' <summary>
	''' Runs the concurrency check before the UPDATE, so a row changed or locked by someone else
	''' stops the whole batch; the parameters are added in the same order that SetParameter indexes
	''' them.
	''' </summary>
	Private Sub UpdateXcontactattachmenttype()
		Me.CheckOptimisticConcurrencyXcontactattachmenttype()
		Me.AfterConfirmXcontactattachmenttype()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xContactAttachmentType] SET [AttachmentTypeDescription]=@AttachmentTypeDescription  WHERE [AttachmentTypeID] = @AttachmentTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeDescription", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachmentType("AttachmentTypeDescription"))
		cmd.SetParameter(1, Me.rowxContactAttachmentType("AttachmentTypeID"))
		cmd.ExecuteStmt()
		Me.OnxContactAttachmentTypeUpdated(New xContactAttachmentTypeEventArgs(Me.rowxContactAttachmentType, StatementType.Update))
		Me.EndLevelXcontactattachmenttype()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete first so that the concurrency check runs; the database row is
	''' removed, the Updated event fires, and the cloned cursor row is then marked Deleted.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcontactattachmenttype()
		Me.AfterConfirmXcontactattachmenttype()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xContactAttachmentType]  WHERE [AttachmentTypeID] = @AttachmentTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContactAttachmentType("AttachmentTypeID"))
		cmd.ExecuteStmt()
		Me.OnxContactAttachmentTypeUpdated(New xContactAttachmentTypeEventArgs(Me.rowxContactAttachmentType, StatementType.Delete))
		Me.rowxContactAttachmentType.Delete
		sMode128 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcontactattachmenttype()
		Me.Gx_mode = sMode128
	End Sub

	Private Sub EndLevelXcontactattachmenttype()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three SELECT shapes from maxRows and startRow, as described for FillPage,
	''' always filtered by the cursor row's AttachmentTypeID; negative maxRows means no limit.
	''' </summary>
	Private Sub ScanByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString128 & "  FROM [xContactAttachmentType] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentTypeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString128 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentTypeID] ) AS DK_PAGENUM   FROM [xContactAttachmentType] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString128 & " FROM [xContactAttachmentType] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentTypeID] "
		End If
		cmxContactAttachmentTypeSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactAttachmentTypeSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactAttachmentTypeSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmxContactAttachmentTypeSelect4.SetParameter(0, Me.rowxContactAttachmentType("AttachmentTypeID"))
		Me.xContactAttachmentTypeSelect4 = cmxContactAttachmentTypeSelect4.FetchData
		Me.RcdFound128 = 0
		' Loads the first reader row, if any, before LoadDataXcontactattachmenttype decides
		' whether to enter its loop.
		Me.ScanLoadXcontactattachmenttype()
		Me.LoadDataXcontactattachmenttype(maxRows)
	End Sub

	''' <summary>
	''' Same three query shapes as ScanByAttachmentTypeID with an empty WHERE, so the whole table is
	''' read in AttachmentTypeID order and no parameter is bound.
	''' </summary>
	Private Sub ScanStartXcontactattachmenttype(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString128 & "  FROM [xContactAttachmentType] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentTypeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString128 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentTypeID] ) AS DK_PAGENUM   FROM [xContactAttachmentType] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString128 & " FROM [xContactAttachmentType] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AttachmentTypeID] "
		End If
		cmxContactAttachmentTypeSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xContactAttachmentTypeSelect4 = cmxContactAttachmentTypeSelect4.FetchData
		Me.RcdFound128 = 0
		Me.ScanLoadXcontactattachmenttype()
		Me.LoadDataXcontactattachmenttype(maxRows)
	End Sub

	''' <summary>
	''' Advances the shared reader and records in HasMoreRows whether a row is available;
	''' ScanLoadXcontactattachmenttype then copies it or leaves RcdFound128 at 0.
	''' </summary>
	Private Sub ScanNextXcontactattachmenttype()
		cmxContactAttachmentTypeSelect4.HasMoreRows = Me.xContactAttachmentTypeSelect4.Read()
		Me.RcdFound128 = 0
		Me.ScanLoadXcontactattachmenttype()
	End Sub

	''' <summary>
	''' Copies reader ordinals 0 and 1 into the cursor row; the row is not added to the table here.
	''' </summary>
	Private Sub ScanLoadXcontactattachmenttype()
		Me.Gx_mode = StatementType.Select
		If cmxContactAttachmentTypeSelect4.HasMoreRows Then
			Me.RcdFound128 = 1
			Me.rowxContactAttachmentType("AttachmentTypeID") = Me.dsDefault.Db.GetInt64(Me.xContactAttachmentTypeSelect4, 0)
			Me.rowxContactAttachmentType("AttachmentTypeDescription") = Me.dsDefault.Db.GetString(Me.xContactAttachmentTypeSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXcontactattachmenttype()
		Me.xContactAttachmentTypeSelect4.Close()
	End Sub

	''' <summary>
	''' Raised before the SQL runs, so handlers see the row and Gx_mode for the pending change.
	''' </summary>
	Private Sub AfterConfirmXcontactattachmenttype()
		Me.OnxContactAttachmentTypeUpdating(New xContactAttachmentTypeEventArgs(Me.rowxContactAttachmentType, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXcontactattachmenttype()
		Me.rowxContactAttachmentType = Me.xContactAttachmentTypeSet.xContactAttachmentType.NewxContactAttachmentTypeRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraints while rows stream in; the
	''' saved EnforceConstraints value is put back afterwards.
	''' </summary>
	Private Sub LoadChildXcontactattachmenttype(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcontactattachmenttype()
		Dim enforceConstraints As Boolean = Me.xContactAttachmentTypeSet.EnforceConstraints
		Me.xContactAttachmentTypeSet.xContactAttachmentType.BeginLoadData()
		ScanStartXcontactattachmenttype(startRow, maxRows)
		Me.xContactAttachmentTypeSet.xContactAttachmentType.EndLoadData()
		Me.xContactAttachmentTypeSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' With maxRows -1 the count never equals the limit, so every row is read; with maxRows 10 the
	''' loop stops after 10. Each pass adds the filled cursor row, starts a fresh one and advances
	''' the reader, and RcdFound128 ends as 1 if at least one row was added. Afterwards the cursor
	''' is pointed at the table's last row.
	''' </summary>
	Private Sub LoadDataXcontactattachmenttype(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound128 = 0) Then
			Me.ScanLoadXcontactattachmenttype()
			While (Not (Me.RcdFound128 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcontactattachmenttype()
				CreateNewRowXcontactattachmenttype()
				Me.ScanNextXcontactattachmenttype()
			End While
		End If
		If count > 0 Then
			Me.RcdFound128 = 1
		End If
		Me.ScanEndXcontactattachmenttype()
		If Me.xContactAttachmentTypeSet.xContactAttachmentType.Count > 0 Then
			Me.rowxContactAttachmentType = Me.xContactAttachmentTypeSet.xContactAttachmentType(Me.xContactAttachmentTypeSet.xContactAttachmentType.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXcontactattachmenttype, this creates no new row, because the cursor already
	''' holds the key to search for.
	''' </summary>
	Private Sub LoadByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactAttachmentTypeSet.EnforceConstraints
		Me.xContactAttachmentTypeSet.xContactAttachmentType.BeginLoadData()
		ScanByAttachmentTypeID(startRow, maxRows)
		Me.xContactAttachmentTypeSet.xContactAttachmentType.EndLoadData()
		Me.xContactAttachmentTypeSet.EnforceConstraints = enforceConstraints
		If Me.xContactAttachmentTypeSet.xContactAttachmentType.Count > 0 Then
			Me.rowxContactAttachmentType = Me.xContactAttachmentTypeSet.xContactAttachmentType(Me.xContactAttachmentTypeSet.xContactAttachmentType.Count - 1)
		End If
	End Sub

	Private Sub AddRowXcontactattachmenttype()
		Me.xContactAttachmentTypeSet.xContactAttachmentType.AddxContactAttachmentTypeRow(Me.rowxContactAttachmentType)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xContactAttachmentTypeUpdated As xContactAttachmentTypeUpdateEventHandler
	''' <summary>
	''' The event is raised only when at least one handler is attached.
	''' </summary>
	Private Sub OnxContactAttachmentTypeUpdated(ByVal e As xContactAttachmentTypeEventArgs)
		If Not (Me.xContactAttachmentTypeUpdatedEvent Is Nothing) Then
			RaiseEvent xContactAttachmentTypeUpdated(Me, e)
		End If
	End Sub

	Public Event xContactAttachmentTypeUpdating As xContactAttachmentTypeUpdateEventHandler
	Private Sub OnxContactAttachmentTypeUpdating(ByVal e As xContactAttachmentTypeEventArgs)
		If Not (Me.xContactAttachmentTypeUpdatingEvent Is Nothing) Then
			RaiseEvent xContactAttachmentTypeUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, attachmentTypeID) when no row matches the key.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentTypeNotFoundException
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
	''' Thrown by the concurrency check when the re-read of the row reports a lock.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentTypeDataLockedException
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
	''' Thrown by the concurrency check when the row is gone or its description differs from the one
	''' originally read.
	''' </summary>
	<Serializable()> _
	Public Class xContactAttachmentTypeDataChangedException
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
	''' Every public Fill, FillPage, GetRecordCount and Update ends here, releasing the DataStore
	''' created by InitializeMembers.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call state. If the caller never set Transaction, or the current one came from
	''' the thread slot, the value stored in the named slot is read again on each call.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound128 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__AttachmentTypeDescriptionOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
