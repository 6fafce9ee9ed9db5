#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xStatusDataAdapter
	Implements System.Data.IDataAdapter, IxStatusDataAdapter

	''' <summary>
	''' The typed set being filled or saved; each public call first replaces it with a fresh set and
	''' then points it at the caller's set.
	''' </summary>
	Private xStatusSet As xStatusDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot rather than
	''' assigned through the Transaction property; Initialize uses it to decide whether to read the
	''' slot again.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xStatusEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xStatusDataSet.xStatusRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xStatusDataSet.xStatusRow
		Public Property Row() As xStatusDataSet.xStatusRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xStatusUpdateEventHandler(ByVal sender As Object, ByVal e As xStatusEventArgs)

#End Region
#Region " Variables "

	Private rowxStatus As xStatusDataSet.xStatusRow
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Shared column list for every SELECT built below; its order must match ordinals 0 and 1 that
	''' ScanLoadXstatus reads.
	''' </summary>
	Private ReadOnly m_SelectString140 As String = "TM1.[StatusID], TM1.[StatusDescription]"

	''' <summary>
	''' Set to 1 while the reader is positioned on a row and to 0 otherwise; FillByStatusID turns it
	''' into its Boolean result.
	''' </summary>
	Private RcdFound140 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxStatusSelect1 As ReadWriteCommand
	Private xStatusSelect1 As IDataReader
	Private cmxStatusSelect4 As ReadWriteCommand
	Private xStatusSelect4 As IDataReader

	Private Gx_mode As StatementType
	Private sMode140 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Every public operation starts here and ends in Cleanup, which disposes the DataStore created
	''' on the last line, so one DataStore serves exactly one call.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xStatusSet = New xStatusDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning a transaction clears daTransactionFromSlot so that Initialize keeps it; assigning
	''' Nothing makes the next call read the thread slot again.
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
	''' The getter always reports Passthrough, and the setter discards whatever it is given.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore, and the setter discards whatever it is given.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is built on each read, so any mappings added to it are lost.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Makes no database call and ignores schemaType: it returns the tables already in the set, and
	''' a set with no tables gives an array sized from -1, which is empty.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxStatusDataAdapter Interface "

	''' <summary>
	''' Returns how many rows the keyed load added: with 3 rows before and a match found, the table
	''' has 4 and the result is 1; no match raises xStatusNotFoundException instead of returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer Implements IxStatusDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xStatus.Rows.Count
		If FillByStatusID(dataSet, statusID) = False Then
			Throw New xStatusNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xStatus")))
		End If
		Return dataSet.xStatus.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xStatusDataSet) As Integer Implements IxStatusDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xStatus.Rows.Count
		' If GetFillParameters has been called and its StatusID parameter given a value, the fill
		' becomes a keyed one; Long.Parse throws a FormatException when that value's text is not
		' an integer.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xStatusSet = dataSet
				' A startRow of 0 and a maxRows of -1 load every row of the table with no TOP or
				' paging clause.
				Me.LoadChildXstatus(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update skips them
				' until they are edited.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xStatus.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean Implements IxStatusDataAdapter.FillByStatusID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xStatusSet = dataSet
		' A detached row carries the requested key into ScanByStatusID's @StatusID parameter and,
		' on a match, receives the record and is added to the table.
		Me.rowxStatus = Me.xStatusSet.xStatus.NewxStatusRow
		Me.rowxStatus.StatusID = statusID
		Try
			Me.LoadByStatusID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound140 is read after Cleanup; it still holds the value left by LoadDataXstatus,
		' which is 1 when at least one row was loaded.
		If RcdFound140 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxStatusDataAdapter.Fill
		' A typed set is filled in place; any other DataSet receives the rows by Merge from a
		' temporary typed set, and the result is that temporary table's full row count.
		Me.xStatusSet = TryCast(dataSet, xStatusDataSet)
		If Not Me.xStatusSet Is Nothing Then
			Return Me.Fill(Me.xStatusSet)
		End If
		Me.xStatusSet = New xStatusDataSet
		Me.Fill(Me.xStatusSet)
		dataSet.Merge(Me.xStatusSet)
		Return xStatusSet.xStatus.Rows.Count
	End Function

	''' <summary>
	''' startRow is a zero-based offset and maxRows the page size; the result is 0 whatever number
	''' of rows arrives, so callers count rows in the table themselves.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatusDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xStatusSet = dataSet
		Try
			Me.LoadChildXstatus(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxStatusDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts all rows with a COUNT(*) under NOLOCK, which can include rows that other transactions
	''' have not committed; a null result is treated as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxStatusSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xStatus] WITH (NOLOCK) ", False)
		Me.xStatusSelect1 = Me.cmxStatusSelect1.FetchData
		If Me.xStatusSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xStatusSelect1.GetInt32(0)
		End If
		Me.xStatusSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Builds the single Int64 parameter only on the first call and returns that same array
	''' afterwards, so a Value set on it steers later Fill(dataSet) calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterStatusID As DbParameter = factory.CreateParameter
			selectCommandParameterStatusID.ParameterName = "StatusID"
			selectCommandParameterStatusID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterStatusID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxStatusDataAdapter.Update
		Dim xStatus As xStatusDataSet.xStatusRow

		' The implicit conversion fails with an InvalidCastException for a DataSet that is not an
		' xStatusDataSet, while Nothing reaches the ArgumentException branch below.
		Dim typedSet As xStatusDataSet = dataSet
		Me.InitializeMembers()
		Me.xStatusSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xStatusSet Is Nothing Then
			Try
				' Every insert, update and delete for the set runs in one transaction: any
				' exception rolls all of them back and is rethrown, and AcceptChanges runs only
				' after Commit, so failed rows keep their RowState.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xStatus
				For Each xStatus In Me.xStatusSet.xStatus
					Me.rowxStatus = xStatus
					' Unchanged rows are skipped; ReadRowXstatus must run before the branch
					' because it sets Gx_mode, the original description and _Gxremove.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxStatus) Then
						ReadRowXstatus()
						If Me.rowxStatus.RowState = DataRowState.Added Then
							Me.InsertXstatus()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXstatus()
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
		' The result is 0 however many rows were written.
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXstatus()
		AddRowXstatus()
	End Sub

	Private m__StatusDescriptionOriginal As Object

	''' <summary>
	''' Records the statement type for the row and the StatusDescription it had when loaded, for the
	''' concurrency check; an Added row has no Original version, so its current value is taken.
	''' </summary>
	Private Sub ReadRowXstatus()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxStatus.RowState)
		If Me.rowxStatus.RowState <> DataRowState.Added Then
			Me.m__StatusDescriptionOriginal = Me.rowxStatus("StatusDescription", DataRowVersion.Original)
		Else
			Me.m__StatusDescriptionOriginal = Me.rowxStatus("StatusDescription")
		End If
		Me._Gxremove = (Me.rowxStatus.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' A Deleted row's current values cannot be read, so the rest of the save works on a
			' copy of its original version, from which Delete takes the StatusID.
			Me.rowxStatus = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxStatus)
		End If
	End Sub

	''' <summary>
	''' For updates and deletes, rereads the stored row under UPDLOCK inside the open transaction,
	''' so it stays locked until Commit or Rollback; inserts skip the check.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXstatus()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [StatusID], [StatusDescription] FROM [xStatus] WITH (UPDLOCK) WHERE [StatusID] = @StatusID ", False)
			' The parameter is added only when the command has none, so it never appears twice on
			' the command.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxStatus("StatusID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xStatusDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xStatus")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__StatusDescriptionOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xStatusDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xStatus")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXstatus()
		Me.CheckOptimisticConcurrencyXstatus()
		' AfterConfirmXstatus raises xStatusUpdating before any SQL runs, so a handler that throws
		' stops the save and Update rolls back.
		Me.AfterConfirmXstatus()
		' SCOPE_IDENTITY returns the identity created by this INSERT in the same batch, and it is
		' read back in place of the row's negative placeholder key.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xStatus] ([StatusDescription]) VALUES (@StatusDescription); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusDescription", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxStatus("StatusDescription"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY comes back as a decimal, so it is read with GetDecimal and converted to
		' Int64 before being stored in StatusID.
		Me.rowxStatus.StatusID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxStatusUpdated(New xStatusEventArgs(Me.rowxStatus, StatementType.Insert))
		Me.EndLevelXstatus()
	End Sub

	Private Sub UpdateXstatus()
		Me.CheckOptimisticConcurrencyXstatus()
		Me.AfterConfirmXstatus()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xStatus] SET [StatusDescription]=@StatusDescription  WHERE [StatusID] = @StatusID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusDescription", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusID", DbType.Int64))
		End If
		' Parameter ordinals follow the order in which they were added: 0 is @StatusDescription
		' and 1 is @StatusID.
		cmd.SetParameter(0, Me.rowxStatus("StatusDescription"))
		cmd.SetParameter(1, Me.rowxStatus("StatusID"))
		cmd.ExecuteStmt()
		Me.OnxStatusUpdated(New xStatusEventArgs(Me.rowxStatus, StatementType.Update))
		Me.EndLevelXstatus()
	End Sub

	Private Sub Delete()
		' Gx_mode is forced to Delete so that the concurrency check runs and the xStatusUpdating
		' event reports a delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXstatus()
		Me.AfterConfirmXstatus()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xStatus]  WHERE [StatusID] = @StatusID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxStatus("StatusID"))
		cmd.ExecuteStmt()
		Me.OnxStatusUpdated(New xStatusEventArgs(Me.rowxStatus, StatementType.Delete))
		Me.rowxStatus.Delete
		' The mode is saved and restored around EndLevelXstatus so that it reports Delete there
		' while the caller's mode survives.
		sMode140 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXstatus()
		Me.Gx_mode = sMode140
	End Sub

	Private Sub EndLevelXstatus()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Chooses among three query shapes: maxRows -1 selects all matching rows, startRow 0 with
	''' maxRows 10 becomes TOP 10, and startRow 20 with maxRows 10 numbers rows by StatusID and
	''' keeps rows 21 through 30.
	''' </summary>
	Private Sub ScanByStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[StatusID] = @StatusID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString140 & "  FROM [xStatus] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StatusID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString140 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StatusID] ) AS DK_PAGENUM   FROM [xStatus] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString140 & " FROM [xStatus] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StatusID] "
		End If
		cmxStatusSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxStatusSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxStatusSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StatusID", DbType.Int64))
		End If
		cmxStatusSelect4.SetParameter(0, Me.rowxStatus("StatusID"))
		Me.xStatusSelect4 = cmxStatusSelect4.FetchData
		' RcdFound140 is cleared before ScanLoadXstatus so that it reads 1 only when the reader
		' actually has a row.
		Me.RcdFound140 = 0
		Me.ScanLoadXstatus()
		Me.LoadDataXstatus(maxRows)
	End Sub

	''' <summary>
	''' Works the same way as ScanByStatusID but with no WHERE clause and no parameter, so it pages
	''' over the whole table.
	''' </summary>
	Private Sub ScanStartXstatus(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString140 & "  FROM [xStatus] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StatusID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString140 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StatusID] ) AS DK_PAGENUM   FROM [xStatus] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString140 & " FROM [xStatus] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[StatusID] "
		End If
		cmxStatusSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xStatusSelect4 = cmxStatusSelect4.FetchData
		Me.RcdFound140 = 0
		Me.ScanLoadXstatus()
		Me.LoadDataXstatus(maxRows)
	End Sub

	Private Sub ScanNextXstatus()
		' The result of Read is stored in HasMoreRows, which ScanLoadXstatus checks before copying
		' anything.
		cmxStatusSelect4.HasMoreRows = Me.xStatusSelect4.Read()
		Me.RcdFound140 = 0
		Me.ScanLoadXstatus()
	End Sub

	''' <summary>
	''' Copies the reader's current record into rowxStatus by ordinal and sets RcdFound140, leaving
	''' both untouched when the reader is exhausted.
	''' </summary>
	Private Sub ScanLoadXstatus()
		Me.Gx_mode = StatementType.Select
		If cmxStatusSelect4.HasMoreRows Then
			Me.RcdFound140 = 1
			Me.rowxStatus("StatusID") = Me.dsDefault.Db.GetInt64(Me.xStatusSelect4, 0)
			Me.rowxStatus("StatusDescription") = Me.dsDefault.Db.GetString(Me.xStatusSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXstatus()
		Me.xStatusSelect4.Close()
	End Sub

	Private Sub AfterConfirmXstatus()
		Me.OnxStatusUpdating(New xStatusEventArgs(Me.rowxStatus, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXstatus()
		Me.rowxStatus = Me.xStatusSet.xStatus.NewxStatusRow
	End Sub

	''' <summary>
	''' A fresh row is created to receive the first record, and EnforceConstraints is saved and
	''' restored around the bulk load.
	''' </summary>
	Private Sub LoadChildXstatus(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXstatus()
		Dim enforceConstraints As Boolean = Me.xStatusSet.EnforceConstraints
		Me.xStatusSet.xStatus.BeginLoadData()
		ScanStartXstatus(startRow, maxRows)
		Me.xStatusSet.xStatus.EndLoadData()
		Me.xStatusSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the filled row, creates a new empty row and advances the reader; with maxRows
	''' -1 the count never equals it, so reading stops only when rows run out, while maxRows 10
	''' stops after 10 and maxRows 0 loads none.
	''' </summary>
	Private Sub LoadDataXstatus(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound140 = 0) Then
			Me.ScanLoadXstatus()
			While (Not (Me.RcdFound140 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXstatus()
				CreateNewRowXstatus()
				Me.ScanNextXstatus()
			End While
		End If
		If count > 0 Then
			Me.RcdFound140 = 1
		End If
		' The reader is closed here, and the empty row left over from the last pass is never added
		' to the table.
		Me.ScanEndXstatus()
		If Me.xStatusSet.xStatus.Count > 0 Then
			' rowxStatus ends up pointing at the table's last row, which is not necessarily one
			' loaded by this call if the set already held rows.
			Me.rowxStatus = Me.xStatusSet.xStatus(Me.xStatusSet.xStatus.Count - 1)
		End If
	End Sub

	Private Sub LoadByStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xStatusSet.EnforceConstraints
		Me.xStatusSet.xStatus.BeginLoadData()
		ScanByStatusID(startRow, maxRows)
		Me.xStatusSet.xStatus.EndLoadData()
		Me.xStatusSet.EnforceConstraints = enforceConstraints
		If Me.xStatusSet.xStatus.Count > 0 Then
			Me.rowxStatus = Me.xStatusSet.xStatus(Me.xStatusSet.xStatus.Count - 1)
		End If
	End Sub

	Private Sub AddRowXstatus()
		Me.xStatusSet.xStatus.AddxStatusRow(Me.rowxStatus)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xStatusUpdated As xStatusUpdateEventHandler
	''' <summary>
	''' xStatusUpdatedEvent is the hidden field Visual Basic creates for the event; it is checked so
	''' that no event is raised when nothing has subscribed.
	''' </summary>
	Private Sub OnxStatusUpdated(ByVal e As xStatusEventArgs)
		If Not (Me.xStatusUpdatedEvent Is Nothing) Then
			' Raised after each statement but before Commit, so a handler that throws makes Update
			' roll back every row.
			RaiseEvent xStatusUpdated(Me, e)
		End If
	End Sub

	Public Event xStatusUpdating As xStatusUpdateEventHandler
	Private Sub OnxStatusUpdating(ByVal e As xStatusEventArgs)
		If Not (Me.xStatusUpdatingEvent Is Nothing) Then
			RaiseEvent xStatusUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xStatusNotFoundException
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
		''' Serialization constructor, needed for the exception to be rebuilt when it is serialized
		''' across a boundary.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class xStatusDataLockedException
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


	<Serializable()> _
	Public Class xStatusDataChangedException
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

	Protected Sub Cleanup()
		' Disposes the DataStore made by InitializeMembers; the next public call creates a new
		' one.
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the state a scan or save depends on, and reloads the transaction from the thread slot
	''' unless one was set through Transaction.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound140 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__StatusDescriptionOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' If a caller has set a transaction, the flag is false and that transaction is kept;
		' otherwise every call rereads the slot, so a transaction placed there later on this
		' thread is picked up.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
