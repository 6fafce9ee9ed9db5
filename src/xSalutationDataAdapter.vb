#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' IDataAdapter over the xSalutation table. Each public call builds a fresh DataStore, loads or
''' saves rows through one shared current row, and disposes the store again.
''' </summary>
Public Class xSalutationDataAdapter
	Implements System.Data.IDataAdapter, IxSalutationDataAdapter

	Private xSalutationSet As xSalutationDataSet
	''' <summary>
	''' Transaction used for every connection; Initialize takes it from a named thread slot unless a
	''' caller has set it through the Transaction property.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while daCurrentTransaction came from the thread slot, so Initialize reads the slot
	''' again on the next call instead of keeping a stale value.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	Public Class xSalutationEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xSalutationDataSet.xSalutationRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xSalutationDataSet.xSalutationRow
		Public Property Row() As xSalutationDataSet.xSalutationRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xSalutationUpdateEventHandler(ByVal sender As Object, ByVal e As xSalutationEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Current row shared by every step. It carries the key into the keyed scan, receives each
	''' fetched record, and is the row that insert, update and delete act on.
	''' </summary>
	Private rowxSalutation As xSalutationDataSet.xSalutationRow
	''' <summary>
	''' Created by GetFillParameters; when a caller gives its first entry a value, Fill(dataSet)
	''' loads only that SalutationID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order matters: ScanLoadXsalutation reads ordinal 0 as SalutationID and ordinal 1 as
	''' SalutationName.
	''' </summary>
	Private ReadOnly m_SelectString138 As String = "TM1.[SalutationID], TM1.[SalutationName]"

	''' <summary>
	''' 1 when the last scan step found a record or any row was loaded, 0 otherwise;
	''' FillBySalutationID turns it into its result.
	''' </summary>
	Private RcdFound138 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxSalutationSelect1 As ReadWriteCommand
	Private xSalutationSelect1 As IDataReader
	Private cmxSalutationSelect4 As ReadWriteCommand
	Private xSalutationSelect4 As IDataReader

	Private Gx_mode As StatementType
	''' <summary>
	''' Holds Gx_mode while Delete runs EndLevelXsalutation in delete mode, then puts it back.
	''' </summary>
	Private sMode138 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Every public operation calls this first. It replaces the working DataSet, resets state and
	''' creates a new DataStore, which Cleanup disposes when the call ends.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xSalutationSet = New xSalutationDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			' A transaction set here is marked as not from the slot, so Initialize keeps it
			' instead of overwriting it with the thread's transaction.
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter ignores what it is given.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on each read, so mappings added to it are not kept.
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Adds no schema and ignores schemaType; it only returns the tables the DataSet already has.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxSalutationDataAdapter Interface "

	''' <summary>
	''' Returns how many rows the call added, measured as the row count after the load minus the
	''' count before it; a missing key throws xSalutationNotFoundException instead.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer Implements IxSalutationDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xSalutation.Rows.Count
		If FillBySalutationID(dataSet, salutationID) = False Then
			Throw New xSalutationNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xSalutation")))
		End If
		Return dataSet.xSalutation.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xSalutationDataSet) As Integer Implements IxSalutationDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xSalutation.Rows.Count
		' A fill parameter with a value switches to the keyed load; its value is turned into a
		' Long through its string form, so a value that does not parse as a Long throws.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xSalutationSet = dataSet
				' Start 0 and maxRows -1 mean no paging: every record is loaded.
				Me.LoadChildXsalutation(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xSalutation.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean Implements IxSalutationDataAdapter.FillBySalutationID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xSalutationSet = dataSet
		' The new row is never added to the table at this point; it only carries the key that
		' ScanBySalutationID binds to @SalutationID.
		Me.rowxSalutation = Me.xSalutationSet.xSalutation.NewxSalutationRow
		Me.rowxSalutation.SalutationID = salutationID
		Try
			Me.LoadBySalutationID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound138 was set by the scan, so False means the query returned no record for this
		' ID.
		If RcdFound138 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxSalutationDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet gets a temporary typed set merged into
		' it, and the count is the temporary set's total rows.
		Me.xSalutationSet = TryCast(dataSet, xSalutationDataSet)
		If Not Me.xSalutationSet Is Nothing Then
			Return Me.Fill(Me.xSalutationSet)
		End If
		Me.xSalutationSet = New xSalutationDataSet
		Me.Fill(Me.xSalutationSet)
		dataSet.Merge(Me.xSalutationSet)
		Return xSalutationSet.xSalutation.Rows.Count
	End Function

	''' <summary>
	''' Loads the page starting after startRow and returns 0; callers read the loaded rows from
	''' dataSet. For example, startRow 20 and maxRows 10 select row numbers 21 to 30.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxSalutationDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xSalutationSet = dataSet
		Try
			Me.LoadChildXsalutation(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxSalutationDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			' Cleanup runs in Finally, so the DataStore created above is disposed even when the
			' count query fails.
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		' Opens its own connection from the store that GetRecordCount just created.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxSalutationSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xSalutation] WITH (NOLOCK) ", False)
		Me.xSalutationSelect1 = Me.cmxSalutationSelect1.FetchData
		' A DBNull count is reported as 0.
		If Me.xSalutationSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xSalutationSelect1.GetInt32(0)
		End If
		Me.xSalutationSelect1.Close
		Return Me.recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Built once and then reused, so a Value set by the caller stays in place for the next
		' Fill(dataSet). It holds a single Int64 parameter named SalutationID and starts without a
		' value.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterSalutationID As DbParameter = factory.CreateParameter
			selectCommandParameterSalutationID.ParameterName = "SalutationID"
			selectCommandParameterSalutationID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterSalutationID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxSalutationDataAdapter.Update
		Dim xSalutation As xSalutationDataSet.xSalutationRow

		' A Nothing argument leaves typedSet Nothing and reaches the ArgumentException branch
		' below.
		Dim typedSet As xSalutationDataSet = dataSet
		Me.InitializeMembers()
		Me.xSalutationSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xSalutationSet Is Nothing Then
			Try
				' All row changes run in one transaction: they are committed together, or rolled
				' back together when any row throws.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xSalutation
				For Each xSalutation In Me.xSalutationSet.xSalutation
					Me.rowxSalutation = xSalutation
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxSalutation) Then
						' Must run before the branch: it sets Gx_mode, captures the original name
						' for the concurrency check, and swaps a deleted row for a clone of its
						' original values.
						ReadRowXsalutation()
						If Me.rowxSalutation.RowState = DataRowState.Added Then
							Me.InsertXsalutation()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXsalutation()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Done only after a successful commit, so on failure the DataSet keeps its pending
				' changes and can be saved again.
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
		' Always 0; the number of rows saved is not reported.
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	Private Sub LoadRowXsalutation()
		AddRowXsalutation()
	End Sub

	Private m__SalutationNameOriginal As Object

	Private Sub ReadRowXsalutation()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxSalutation.RowState)
		If Me.rowxSalutation.RowState <> DataRowState.Added Then
			' An Added row has no Original version to read, so for an insert the current name is
			' used instead.
			Me.m__SalutationNameOriginal = Me.rowxSalutation("SalutationName", DataRowVersion.Original)
		Else
			Me.m__SalutationNameOriginal = Me.rowxSalutation("SalutationName")
		End If
		' A deleted row's current values cannot be read, which is why the row is replaced by a
		' copy of its original values before any column is used.
		Me._Gxremove = (Me.rowxSalutation.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxSalutation = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxSalutation)
		End If
	End Sub

	''' <summary>
	''' Runs for every mode except Insert. It reads the stored row WITH (UPDLOCK), so the row stays
	''' locked inside the open transaction until commit or rollback.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXsalutation()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [SalutationID], [SalutationName] FROM [xSalutation] WITH (UPDLOCK) WHERE [SalutationID] = @SalutationID ", False)
			' The parameter is added only when the command has none, so a command that already
			' carries its parameter does not get a second one.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxSalutation("SalutationID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xSalutationDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xSalutation")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__SalutationNameOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xSalutationDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xSalutation")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertXsalutation()
		Me.CheckOptimisticConcurrencyXsalutation()
		' Raises xSalutationUpdating before any SQL runs, so handlers see the row before the
		' statement.
		Me.AfterConfirmXsalutation()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xSalutation] ([SalutationName]) VALUES (@SalutationName); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationName", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxSalutation("SalutationName"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY returns a decimal, converted here to the Int64 key; it replaces the
		' temporary ID the row had while it was Added.
		Me.rowxSalutation.SalutationID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxSalutationUpdated(New xSalutationEventArgs(Me.rowxSalutation, StatementType.Insert))
		Me.EndLevelXsalutation()
	End Sub

	Private Sub UpdateXsalutation()
		' In update mode the concurrency check runs and may throw before the UPDATE is sent.
		Me.CheckOptimisticConcurrencyXsalutation()
		Me.AfterConfirmXsalutation()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xSalutation] SET [SalutationName]=@SalutationName  WHERE [SalutationID] = @SalutationID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxSalutation("SalutationName"))
		cmd.SetParameter(1, Me.rowxSalutation("SalutationID"))
		cmd.ExecuteStmt()
		Me.OnxSalutationUpdated(New xSalutationEventArgs(Me.rowxSalutation, StatementType.Update))
		Me.EndLevelXsalutation()
	End Sub

	Private Sub Delete()
		' Set before the check so the concurrency test runs for the deleted row.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXsalutation()
		Me.AfterConfirmXsalutation()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xSalutation]  WHERE [SalutationID] = @SalutationID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxSalutation("SalutationID"))
		cmd.ExecuteStmt()
		Me.OnxSalutationUpdated(New xSalutationEventArgs(Me.rowxSalutation, StatementType.Delete))
		' The row is marked deleted only after the DELETE statement and the Updated event.
		Me.rowxSalutation.Delete
		sMode138 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXsalutation()
		Me.Gx_mode = sMode138
	End Sub

	Private Sub EndLevelXsalutation()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three query shapes for the key held in rowxSalutation. With maxRows 10 and
	''' startRow 0 it uses TOP 10. With startRow 20 it uses ROW_NUMBER rows 21 to 30. With a
	''' negative maxRows it selects all matching rows.
	''' </summary>
	Private Sub ScanBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[SalutationID] = @SalutationID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString138 & "  FROM [xSalutation] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SalutationID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString138 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalutationID] ) AS DK_PAGENUM   FROM [xSalutation] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString138 & " FROM [xSalutation] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SalutationID] "
		End If
		cmxSalutationSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxSalutationSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxSalutationSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		' The key comes from the current row, so rowxSalutation must hold the wanted SalutationID
		' before this call.
		cmxSalutationSelect4.SetParameter(0, Me.rowxSalutation("SalutationID"))
		Me.xSalutationSelect4 = cmxSalutationSelect4.FetchData
		' Reset before the first record is read, so an empty result leaves it at 0.
		Me.RcdFound138 = 0
		Me.ScanLoadXsalutation()
		Me.LoadDataXsalutation(maxRows)
	End Sub

	Private Sub ScanStartXsalutation(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Same query shapes as ScanBySalutationID, but with no filter and no parameter.
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString138 & "  FROM [xSalutation] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SalutationID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString138 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalutationID] ) AS DK_PAGENUM   FROM [xSalutation] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString138 & " FROM [xSalutation] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[SalutationID] "
		End If
		cmxSalutationSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xSalutationSelect4 = cmxSalutationSelect4.FetchData
		Me.RcdFound138 = 0
		Me.ScanLoadXsalutation()
		Me.LoadDataXsalutation(maxRows)
	End Sub

	Private Sub ScanNextXsalutation()
		' HasMoreRows takes the result of Read, so ScanLoadXsalutation below sees whether another
		' record exists.
		cmxSalutationSelect4.HasMoreRows = Me.xSalutationSelect4.Read()
		Me.RcdFound138 = 0
		Me.ScanLoadXsalutation()
	End Sub

	Private Sub ScanLoadXsalutation()
		Me.Gx_mode = StatementType.Select
		If cmxSalutationSelect4.HasMoreRows Then
			Me.RcdFound138 = 1
			' Copies the reader's current record into the current row and marks it found; with no
			' record, the row is left as it was.
			Me.rowxSalutation("SalutationID") = Me.dsDefault.Db.GetInt64(Me.xSalutationSelect4, 0)
			Me.rowxSalutation("SalutationName") = Me.dsDefault.Db.GetString(Me.xSalutationSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXsalutation()
		Me.xSalutationSelect4.Close()
	End Sub

	Private Sub AfterConfirmXsalutation()
		Me.OnxSalutationUpdating(New xSalutationEventArgs(Me.rowxSalutation, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXsalutation()
		Me.rowxSalutation = Me.xSalutationSet.xSalutation.NewxSalutationRow
	End Sub

	Private Sub LoadChildXsalutation(ByVal startRow As Integer, ByVal maxRows As Integer)
		' A fresh detached row is needed first, because ScanLoadXsalutation writes fetched values
		' into rowxSalutation.
		CreateNewRowXsalutation()
		Dim enforceConstraints As Boolean = Me.xSalutationSet.EnforceConstraints
		' Loading between BeginLoadData and EndLoadData suspends notifications and constraint
		' checks; the previous EnforceConstraints value is restored afterwards.
		Me.xSalutationSet.xSalutation.BeginLoadData()
		ScanStartXsalutation(startRow, maxRows)
		Me.xSalutationSet.xSalutation.EndLoadData()
		Me.xSalutationSet.EnforceConstraints = enforceConstraints
	End Sub

	Private Sub LoadDataXsalutation(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound138 = 0) Then
			Me.ScanLoadXsalutation()
			' A negative maxRows never equals count, so every record is loaded. With maxRows 2 and
			' five records, two rows are added and the loop stops at count 2.
			While (Not (Me.RcdFound138 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXsalutation()
				' After each row is added, a new detached row is made to receive the next record;
				' the last one made is never added.
				CreateNewRowXsalutation()
				Me.ScanNextXsalutation()
			End While
		End If
		If count > 0 Then
			Me.RcdFound138 = 1
		End If
		Me.ScanEndXsalutation()
		If Me.xSalutationSet.xSalutation.Count > 0 Then
			' Leaves rowxSalutation pointing at the last row in the table, not at the unused
			' detached row.
			Me.rowxSalutation = Me.xSalutationSet.xSalutation(Me.xSalutationSet.xSalutation.Count - 1)
		End If
	End Sub

	Private Sub LoadBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xSalutationSet.EnforceConstraints
		Me.xSalutationSet.xSalutation.BeginLoadData()
		' Unlike LoadChildXsalutation, no new row is created first, so the row holding the key
		' receives the fetched values.
		ScanBySalutationID(startRow, maxRows)
		Me.xSalutationSet.xSalutation.EndLoadData()
		Me.xSalutationSet.EnforceConstraints = enforceConstraints
		If Me.xSalutationSet.xSalutation.Count > 0 Then
			Me.rowxSalutation = Me.xSalutationSet.xSalutation(Me.xSalutationSet.xSalutation.Count - 1)
		End If
	End Sub

	Private Sub AddRowXsalutation()
		' The table's primary key rejects a second row with an ID it already holds.
		Me.xSalutationSet.xSalutation.AddxSalutationRow(Me.rowxSalutation)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xSalutationUpdated As xSalutationUpdateEventHandler
	Private Sub OnxSalutationUpdated(ByVal e As xSalutationEventArgs)
		If Not (Me.xSalutationUpdatedEvent Is Nothing) Then
			RaiseEvent xSalutationUpdated(Me, e)
		End If
	End Sub

	Public Event xSalutationUpdating As xSalutationUpdateEventHandler
	Private Sub OnxSalutationUpdating(ByVal e As xSalutationEventArgs)
		If Not (Me.xSalutationUpdatingEvent Is Nothing) Then
			RaiseEvent xSalutationUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class xSalutationNotFoundException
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


	<Serializable()> _
	Public Class xSalutationDataLockedException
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
	Public Class xSalutationDataChangedException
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
		' Disposes the DataStore created by InitializeMembers; each public call creates a new one,
		' so the store is not used across calls.
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound138 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' A new Object matches no stored name until ReadRowXsalutation captures the real original
		' value.
		Me.m__SalutationNameOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' A transaction that was set through the Transaction property is kept; otherwise the one
		' stored in the thread's named slot is used, and the flag is set so the slot is read again
		' next time.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
