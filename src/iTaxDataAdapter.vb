' Loads rows of the SQL Server table iTax (an identity TaxID and a TaxAmount) into a typed
' iTaxDataSet and writes the dataset's changes back through a Deklarit DataStore. Every public
' Fill, FillPage, FillByTaxID, GetRecordCount and Update call begins with InitializeMembers, which
' resets per-call state and builds a fresh DataStore, and it ends with Cleanup, which disposes
' that store. Reads build a SELECT, and a scan loop then copies each reader row into rowiTax and
' adds that row to the table. Update runs every changed row inside one transaction: it checks the
' stored amount against the row's original value, then inserts, updates or deletes. The private
' steps pass their state through the fields rowiTax, RcdFound114 and Gx_mode rather than through
' parameters.
#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Implements the standard IDataAdapter contract and the typed IiTaxDataAdapter contract. The
''' standard mapping and schema members are fixed values, not configurable settings.
''' </summary>
Public Class iTaxDataAdapter
	Implements System.Data.IDataAdapter, IiTaxDataAdapter

		''' <summary>
		''' Points to the caller's dataset during a call. Between calls it may still reference
		''' whatever the last call used.
		''' </summary>
		Private iTaxSet As iTaxDataSet
		''' <summary>
		''' Set either by the Transaction property or from the thread's named data slot. It is
		''' passed to GetReadWriteConnection so that work joins that transaction.
		''' </summary>
		Private daCurrentTransaction As IDbTransaction
		''' <summary>
		''' True when daCurrentTransaction was taken from the thread slot. Initialize then re-reads
		''' the slot on the next call instead of keeping the old value.
		''' </summary>
		Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the row being written and the kind of statement to the iTaxUpdating and iTaxUpdated
	''' handlers.
	''' </summary>
	Public Class iTaxEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As iTaxDataSet.iTaxRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As iTaxDataSet.iTaxRow
		Public Property Row() As iTaxDataSet.iTaxRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' A handler may throw to stop the write. Inside Update, that exception rolls back the whole
	''' batch.
	''' </summary>
	Public Delegate Sub iTaxUpdateEventHandler(ByVal sender As Object, ByVal e As iTaxEventArgs)

#End Region
#Region " Variables "

		''' <summary>
		''' The row the private steps currently work on. During loads it is a detached new row that
		''' ScanLoadItax fills; during Update it is the row being written.
		''' </summary>
		Private rowiTax As iTaxDataSet.iTaxRow
		''' <summary>
		''' Created lazily by GetFillParameters and kept, so a Value set by the caller changes what
		''' Fill(iTaxDataSet) loads.
		''' </summary>
		Private fillDataParameters As System.Data.Common.DbParameter()
   ''' <summary>
   ''' The column list that ScanByTaxID and ScanStartItax share. Column order matters, because
   ''' ScanLoadItax reads TaxID at ordinal 0 and TaxAmount at ordinal 1.
   ''' </summary>
   Private ReadOnly m_SelectString114 As String = "TM1.[TaxID], TM1.[TaxAmount]"

	''' <summary>
	''' Set to 1 when a scan or key lookup found a row and 0 otherwise. FillByTaxID's result comes
	''' from this value.
	''' </summary>
	Private RcdFound114 As Short
	Private IsModified As Short
		Private recordCount As Integer
			Private scmdbuf As String
			Private m_WhereString As String
			Private _Gxremove As Boolean

		''' <summary>
		''' Rebuilt by InitializeMembers on every public call and disposed by Cleanup.
		''' </summary>
		Private dsDefault As Deklarit.Data.DataStore
		Private resourceManager As ResourceManager
						Private resourceManagerTables As ResourceManager

		Private connDefault As ReadWriteConnection
		Private cmiTaxSelect1 As ReadWriteCommand
		Private iTaxSelect1 As IDataReader
		''' <summary>
		''' Holds the paged or keyed SELECT that a scan runs. iTaxSelect4 is its open reader until
		''' ScanEndItax closes it.
		''' </summary>
		Private cmiTaxSelect4 As ReadWriteCommand
		Private iTaxSelect4 As IDataReader

	''' <summary>
	''' The statement kind for the current row. AfterConfirmItax reports it to handlers, and
	''' CheckOptimisticConcurrencyItax skips its check when it is Insert.
	''' </summary>
	Private Gx_mode As StatementType
   ''' <summary>
   ''' Holds Gx_mode while a step temporarily overwrites it, so the value can be restored
   ''' afterwards.
   ''' </summary>
   Private sMode114 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Order matters here. Initialize must run before the DataStore is built, because it resolves
	''' daCurrentTransaction, which the callers then pass to GetReadWriteConnection.
	''' </summary>
	Private Sub InitializeMembers()
		Me.iTaxSet = New iTaxDataSet
			Me.Initialize()
			' Connects with the SqlClient provider using Configuration.ConnectionString. The slot
			' name is the same one Initialize reads the ambient transaction from.
			Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

		Public Property Transaction() As IDbTransaction
			Get
				Return Me.daCurrentTransaction
			End Get
			Set(ByVal value As IDbTransaction)
				' Assigning a transaction explicitly clears the slot flag, so Initialize keeps
				' this transaction instead of replacing it from the thread slot.
				Me.daCurrentTransaction = value
				Me.daTransactionFromSlot = False
			End Set
		End Property

		''' <summary>
		''' Always reports Passthrough, and the setter ignores its value.
		''' </summary>
		Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
			Get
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

		''' <summary>
		''' A new, empty collection is returned on each read, so mappings added to it are not kept.
		''' </summary>
		Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
			Get
				Dim mappings As New DataTableMappingCollection
				Return mappings
			End Get
		End Property

		''' <summary>
		''' Changes no schema and ignores schemaType. It returns a copy of the dataset's current
		''' table list; for an empty dataset the array has length 0.
		''' </summary>
		Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
			Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
			dataSet.Tables.CopyTo(returnTables, 0)
			Return returnTables
	End Function

#End Region
#Region " IiTaxDataAdapter Interface "

		''' <summary>
		''' Reads the TaxID column of the record and converts it with CLng before loading that
		''' single key.
		''' </summary>
		Public Overridable Function Fill(ByVal dataSet As iTaxDataSet, ByVal dataRecord As IDataRecord) As Integer
			Return Fill(dataSet, CLng(dataRecord("TaxID")))
	End Function

		Public Overridable Function Fill(ByVal dataSet As iTaxDataSet, ByVal dataRecord As DataRow) As Integer
			Return Fill(dataSet, CLng(dataRecord("TaxID")))
	End Function

		''' <summary>
		''' Returns how many rows the load added. For example, 3 rows before and 4 after gives 1.
		''' </summary>
		Public Overridable Function Fill(ByVal dataSet As iTaxDataSet, ByVal taxID As Long) As Integer Implements IiTaxDataAdapter.Fill
			' A missing TaxID raises iTaxNotFoundException.
			Dim rowsBefore As Integer = dataSet.iTax.Rows.Count
			If FillByTaxID(dataSet, taxID) = False Then
						Throw New iTaxNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTax")))
			End If
			Return dataSet.iTax.Rows.Count - rowsBefore
	End Function

		''' <summary>
		''' Without a parameter value, this loads every row, because LoadChildItax is called with
		''' maxRows -1.
		''' </summary>
		Public Overridable Function Fill(ByVal dataSet As iTaxDataSet) As Integer Implements IiTaxDataAdapter.Fill
			Dim rowsBefore As Integer = dataSet.iTax.Rows.Count
			' Once GetFillParameters has created the parameter and its value is set, this overload
			' loads only the row whose TaxID is in its value, and no longer loads all rows.
			If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
				' The parameter value is converted with ToString and Long.Parse, so a non-numeric
				' value throws a FormatException here.
				Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
			Else
				Try
					Me.InitializeMembers
						Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
						Me.iTaxSet = dataSet
						Me.LoadChildItax(0, -1)
						' Marks the loaded rows as Unchanged, so a later Update does not write
						' them back.
						dataSet.AcceptChanges()
				Finally
					Me.Cleanup
				End Try
			End If
			Return dataSet.iTax.Rows.Count - rowsBefore
	End Function

		''' <summary>
		''' Returns True when the key matched a row. Unlike Fill with a taxID, it does not throw
		''' when no row is found.
		''' </summary>
		Public Overridable Function FillByTaxID(ByVal dataSet As iTaxDataSet, ByVal taxID As Long) As Boolean Implements IiTaxDataAdapter.FillByTaxID
						Me.InitializeMembers
								Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
								Me.iTaxSet = dataSet
							' This detached row carries the requested TaxID to ScanByTaxID, which
							' reads the parameter value from it. ScanLoadItax later overwrites it
							' with the database values.
							Me.rowiTax = Me.iTaxSet.iTax.NewiTaxRow
							Me.rowiTax.TaxID = taxID
			Try
				Me.LoadByTaxID(0, -1)
					dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
			If RcdFound114 = 0 Then
				Return False
			Else
				Return True
			End If
	End Function

		''' <summary>
		''' A typed dataset is filled directly. Any other DataSet gets the rows merged in from a
		''' temporary iTaxDataSet, and in that case the return value is the temporary table's row
		''' count.
		''' </summary>
		Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTaxDataAdapter.Fill
			Me.iTaxSet = TryCast(dataSet, iTaxDataSet)
				If Not Me.iTaxSet Is Nothing Then
					Return Me.Fill(Me.iTaxSet)
				End If
				Me.iTaxSet = New iTaxDataSet
				Me.Fill(Me.iTaxSet)
				dataSet.Merge(Me.iTaxSet)
				Return iTaxSet.iTax.Rows.Count
		End Function

		''' <summary>
		''' Loads a window of rows ordered by TaxID; the examples on ScanStartItax show how startRow
		''' and maxRows map to SQL. The return value is 0 regardless of how many rows were loaded.
		''' </summary>
		Public Overridable Function FillPage(ByVal dataSet As iTaxDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTaxDataAdapter.FillPage
			Me.InitializeMembers
					Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
					Me.iTaxSet = dataSet
			Try
				Me.LoadChildItax(startRow, maxRows)
					dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
			Return 0
	End Function

		Public Overridable Function GetRecordCount() As Integer Implements IiTaxDataAdapter.GetRecordCount
					Try
							Me.InitializeMembers
							Return Me.GetInternalRecordCount
					Finally
							Me.Cleanup
					End Try
	End Function

		''' <summary>
		''' Counts all rows in iTax. A NULL result is treated as 0.
		''' </summary>
		Private Function GetInternalRecordCount() As Integer
					connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
					cmiTaxSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTax] WITH (NOLOCK) ", False)

					Me.iTaxSelect1 = Me.cmiTaxSelect1.FetchData
					If Me.iTaxSelect1.IsDBNull(0) Then
							Me.recordCount = 0
					Else
							Me.recordCount = Me.iTaxSelect1.GetInt32(0)
					End If
					Me.iTaxSelect1.Close
					Return Me.recordCount
		End Function

		''' <summary>
		''' Builds a single Int64 parameter named TaxID through the SqlClient provider factory. The
		''' same array is returned on every later call.
		''' </summary>
		Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
			If fillDataParameters Is Nothing Then
							Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
							Dim selectCommandParameterTaxID As DbParameter = factory.CreateParameter
							selectCommandParameterTaxID.ParameterName = "TaxID"
							selectCommandParameterTaxID.DbType = DbType.Int64
							fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterTaxID}
			End If
			Return fillDataParameters
	End Function
#End Region
#Region " Update "

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTaxDataAdapter.Update
		Dim iTax As iTaxDataSet.iTaxRow

		' Without Option Strict, this is an implicit cast, so a DataSet that is not an iTaxDataSet
		' throws InvalidCastException here. Nothing passes through as Nothing and takes the
		' ArgumentException branch below.
		Dim typedSet As iTaxDataSet = dataSet
		Me.InitializeMembers()
			Me.iTaxSet = typedSet
			Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

			If Not Me.iTaxSet Is Nothing Then
				Try
					' All inserts, updates and deletes share this one transaction, so a failure on
					' any row undoes every row written earlier in the loop.
					Me.connDefault.BeginTransaction()

					' Insert, Update or Delete new Rows of iTax
						For Each iTax In Me.iTaxSet.iTax
									Me.rowiTax = iTax

							' Unchanged rows are skipped. ReadRowItax then captures the original
							' TaxAmount and whether the row is deleted before the statement is
							' chosen.
							If Deklarit.Data.Helpers.IsRowChanged(Me.rowiTax) Then
									ReadRowItax()

									If Me.rowiTax.RowState = DataRowState.Added Then
											Me.InsertItax()
									Else
											If Me._Gxremove Then
													Me.Delete()
											Else
													Me.UpdateItax()
											End If
									End If
							End If
						Next
					Me.connDefault.Commit()
					' Changes are accepted after Commit, so if Commit itself fails the
					' dataset still shows which rows were pending.
					dataSet.AcceptChanges()
				Catch ex As Exception
					' Any exception, including a concurrency, lock or delete-constraint exception
					' or one thrown by an event handler, rolls back the transaction and is
					' rethrown.
					Me.connDefault.Rollback()
					Throw ex
				Finally
					Me.Cleanup()
				End Try
					Else
								Me.Cleanup()
								Throw New ArgumentException(resourceManager.GetString("nulldset"))
					End If
			' Returns 0 regardless of how many rows were written.
			Return 0
	End Function

#End Region
#Region " Private Collection Methods "

		Private Sub LoadRowItax()
				AddRowItax()
		End Sub

		''' <summary>
		''' The TaxAmount value the row had when it was loaded. CheckOptimisticConcurrencyItax
		''' compares it with the stored value.
		''' </summary>
		Private m__TaxAmountOriginal As Object

		''' <summary>
		''' The Original version is used for existing rows, so the concurrency check sees the loaded
		''' value rather than an edit. Added rows have no original version, so their current value
		''' is used.
		''' </summary>
		Private Sub ReadRowItax()
				Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowiTax.RowState)

			If Me.rowiTax.RowState <> DataRowState.Added Then
							Me.m__TaxAmountOriginal = Me.rowiTax("TaxAmount", DataRowVersion.Original)
			Else
							Me.m__TaxAmountOriginal = Me.rowiTax("TaxAmount")
			End If

			Me._Gxremove = (Me.rowiTax.RowState = DataRowState.Deleted)

			' A deleted DataRow's current values can't be read. The row is therefore swapped for
			' the one returned by CloneOriginalDataRow, because the later steps still read TaxID
			' from rowiTax.
			If Me._Gxremove Then
							Me.rowiTax = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowiTax)
			End If
		End Sub

		''' <summary>
		''' Looks up one row by TaxID without locking, copies its columns into rowiTax and sets
		''' RcdFound114 to 1 or 0.
		''' </summary>
		Private Sub GetByPrimaryKey()
					Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [TaxID], [TaxAmount] FROM [iTax] WITH (NOLOCK) WHERE [TaxID] = @TaxID ", False)
					If cmd.IDbCommand.Parameters.Count = 0 Then
						cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TaxID", DbType.Int64))
					End If

			cmd.SetParameter(0, Me.rowiTax("TaxID"))

					Dim reader As IDataReader = cmd.FetchData()

			If cmd.HasMoreRows Then
							Me.RcdFound114 = 1

						Me.rowiTax("TaxID") = Me.dsDefault.Db.GetInt64(reader, 0)
						Me.rowiTax("TaxAmount") = Me.dsDefault.Db.GetDecimal(reader, 1)

							' Gx_mode is saved, briefly set to Select, then restored, so after the
							' lookup it holds the same value it had before.
							Me.sMode114 = Me.Gx_mode
							Me.Gx_mode = StatementType.Select
							Me.Gx_mode = Me.sMode114
			Else
							Me.RcdFound114 = 0
			End If

					reader.Close()
		End Sub

		 ''' <summary>
		 ''' Reads the stored row with UPDLOCK, so the row stays locked for the rest of Update's
		 ''' transaction between this check and the write.
		 ''' </summary>
		 Private Sub CheckOptimisticConcurrencyItax()
		 		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [TaxID], [TaxAmount] FROM [iTax] WITH (UPDLOCK) WHERE [TaxID] = @TaxID ", False)
							If cmd.IDbCommand.Parameters.Count = 0 Then
								cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
							End If

				cmd.SetParameter(0, Me.rowiTax("TaxID"))
				Dim reader As IDataReader = cmd.FetchData()

							' A row locked elsewhere is reported as iTaxDataLockedException, and
							' the write is not attempted.
							If cmd.Locked Then
									reader.Close()
							Throw New iTaxDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTax")))
			ElseIf Not (((cmd.HasMoreRows) AndAlso (Me.m__TaxAmountOriginal.Equals(Me.dsDefault.Db.GetDecimal(reader, 1))))) Then
									reader.Close()
									Throw New iTaxDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTax")))
			End If
	
			reader.Close()
	End If
   End Sub

		''' <summary>
		''' Runs in this order: concurrency check, iTaxUpdating event, INSERT, write-back of the new
		''' key, iTaxUpdated event.
		''' </summary>
		Private Sub InsertItax()
			Me.CheckOptimisticConcurrencyItax()
			Me.AfterConfirmItax()

			' TaxID is not inserted, because the database assigns it. The second statement returns
			' the new identity in the same round trip.
			Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iTax] ([TaxAmount]) VALUES (@TaxAmount); SELECT SCOPE_IDENTITY()", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
								cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxAmount", DbType.Currency))
			End If

			cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.InvalidInsert

			cmd.SetParameter(0, Me.rowiTax("TaxAmount"))

			Dim reader As IDataReader = cmd.FetchData()
					' SCOPE_IDENTITY is read as a decimal and converted, so the dataset row
					' receives the server-assigned key before Update's AcceptChanges.
					Me.rowiTax.TaxID = Convert.ToInt64(reader.GetDecimal(0))
			reader.Close()

			Me.OniTaxUpdated(New iTaxEventArgs(Me.rowiTax, StatementType.Insert))
			Me.EndLevelItax()
		End Sub

		''' <summary>
		''' Writes only TaxAmount, keyed by TaxID. The concurrency check before it has already
		''' confirmed that the stored amount still matches the original.
		''' </summary>
		Private Sub UpdateItax()
			Me.CheckOptimisticConcurrencyItax()
			Me.AfterConfirmItax()

			Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [iTax] SET [TaxAmount]=@TaxAmount  WHERE [TaxID] = @TaxID", False)

			If cmd.IDbCommand.Parameters.Count = 0 Then
								cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxAmount", DbType.Currency))
             cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
			End If

			cmd.SetParameter(0, Me.rowiTax("TaxAmount"))
       cmd.SetParameter(1, Me.rowiTax("TaxID"))
       cmd.ExecuteStmt()
			Me.OniTaxUpdated(New iTaxEventArgs(Me.rowiTax, StatementType.Update))
			Me.EndLevelItax()
		End Sub

		Private Sub Delete()
			' Setting Delete here, before the check, makes CheckOptimisticConcurrencyItax run for
			' deleted rows.
			Me.Gx_mode = StatementType.Delete

			Me.CheckOptimisticConcurrencyItax()
			Me.AfterConfirmItax()
			Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iTax]  WHERE [TaxID] = @TaxID", False)
					If cmd.IDbCommand.Parameters.Count = 0 Then
						cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
					End If
					cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.InvalidDelete

			cmd.SetParameter(0, Me.rowiTax("TaxID"))

					cmd.ExecuteStmt()
					' When the DELETE hits a foreign-key error, CheckDeleteErrorsItax looks for an
					' iItem row that references this TaxID and throws iItemInvalidDeleteException
					' if it finds one.
					If cmd.ForeignKeyError Then
						Me.CheckDeleteErrorsItax()
					End If

					Me.OniTaxUpdated(New iTaxEventArgs(Me.rowiTax, StatementType.Delete))
						Me.rowiTax.Delete
						' Gx_mode is saved and restored around EndLevelItax, so the mode is the
						' same after the delete as before it.
						sMode114 = Me.Gx_mode
						Me.Gx_mode = StatementType.Delete
					Me.EndLevelItax()
					Me.Gx_mode = sMode114
		End Sub

		Private Sub CheckDeleteErrorsItax()
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [TaxID] = @TaxID ", False)
					If cmd.IDbCommand.Parameters.Count = 0 Then
						cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
					End If

			cmd.SetParameter(0, Me.rowiTax("TaxID"))
			Dim reader As IDataReader = cmd.FetchData()

					If cmd.HasMoreRows Then
							reader.Close()
							Throw New iItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItem"))
					End If

					reader.Close()
		End Sub

		Private Sub EndLevelItax()
			Me.IsModified = 0
		End Sub


		''' <summary>
		''' Uses the same SQL shapes as ScanStartItax but adds a TaxID filter. The key is read from
		''' rowiTax, so the caller must first set TaxID on that row.
		''' </summary>
		Private Sub ScanByTaxID(ByVal startRow As Integer, ByVal maxRows As Integer)
				Me.m_WhereString = " WHERE TM1.[TaxID] = @TaxID"

				' A negative maxRows means no limit. The TOP and ROW_NUMBER forms are used only
				' when maxRows is 0 or more.
				If maxRows >= 0 Then
						If startRow = 0 Then
							Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString114 & "  FROM [iTax] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[TaxID]"
						Else
								Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString114 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TaxID] ) AS DK_PAGENUM   FROM [iTax] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
						End If
				Else
						Me.scmdbuf = "SELECT " & m_SelectString114 & " FROM [iTax] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[TaxID] "
				End If

				cmiTaxSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
				If cmiTaxSelect4.IDbCommand.Parameters.Count = 0 Then
					cmiTaxSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
				End If
		cmiTaxSelect4.SetParameter(0, Me.rowiTax("TaxID"))
				Me.iTaxSelect4 = cmiTaxSelect4.FetchData
				Me.RcdFound114 = 0
		Me.ScanLoadItax()
				Me.LoadDataItax(maxRows)
		End Sub

		''' <summary>
		''' Builds the unfiltered query. With maxRows -1 it selects everything; with startRow 0 and
		''' maxRows 10 it uses TOP 10; with startRow 20 and maxRows 10 it keeps DK_PAGENUM between
		''' 21 and 30.
		''' </summary>
		Private Sub ScanStartItax(ByVal startRow As Integer, ByVal maxRows As Integer)
							Me.m_WhereString = ""

							If maxRows >= 0 Then
								If startRow = 0 Then
										Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString114 & "  FROM [iTax] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[TaxID]"
								Else
						Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString114 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TaxID] ) AS DK_PAGENUM   FROM [iTax] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
								End If
			Else
								Me.scmdbuf = "SELECT " & m_SelectString114 & " FROM [iTax] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[TaxID] "
			End If

							cmiTaxSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
							Me.iTaxSelect4 = cmiTaxSelect4.FetchData
							Me.RcdFound114 = 0
			Me.ScanLoadItax()
							Me.LoadDataItax(maxRows)
	End Sub

		''' <summary>
		''' Advances the reader and stores the result in HasMoreRows, which ScanLoadItax tests
		''' before copying any columns.
		''' </summary>
		Private Sub ScanNextItax()
				cmiTaxSelect4.HasMoreRows = Me.iTaxSelect4.Read()

				Me.RcdFound114 = 0
		Me.ScanLoadItax()
		End Sub

		''' <summary>
		''' Copies the reader's current row into rowiTax when one exists. Otherwise RcdFound114
		''' stays at the 0 the callers set.
		''' </summary>
		Private Sub ScanLoadItax()
			Me.Gx_mode = StatementType.Select
					If cmiTaxSelect4.HasMoreRows Then
							Me.RcdFound114 = 1
								Me.rowiTax("TaxID") = Me.dsDefault.Db.GetInt64(Me.iTaxSelect4, 0)
								Me.rowiTax("TaxAmount") = Me.dsDefault.Db.GetDecimal(Me.iTaxSelect4, 1)
					End If
		End Sub

		''' <summary>
		''' Closes iTaxSelect4; LoadDataItax calls this once after its loop.
		''' </summary>
		Private Sub ScanEndItax()
				Me.iTaxSelect4.Close()
		End Sub

		Private Sub AfterConfirmItax()
			Me.OniTaxUpdating(New iTaxEventArgs(Me.rowiTax, Me.Gx_mode))
		End Sub

		Private Sub CreateNewRowItax()
				Me.rowiTax = Me.iTaxSet.iTax.NewiTaxRow
		End Sub

		''' <summary>
		''' Each table row is filled through the detached row that CreateNewRowItax makes.
		''' </summary>
		Private Sub LoadChildItax(ByVal startRow As Integer, ByVal maxRows As Integer)
				CreateNewRowItax()

				Dim enforceConstraints As Boolean = Me.iTaxSet.EnforceConstraints
				' BeginLoadData suspends notifications, index maintenance and constraints while
				' rows are added. EnforceConstraints is then put back to its earlier value.
				Me.iTaxSet.iTax.BeginLoadData()
				ScanStartItax(startRow, maxRows)
				Me.iTaxSet.iTax.EndLoadData()
				Me.iTaxSet.EnforceConstraints = enforceConstraints
		End Sub

		''' <summary>
		''' Adds rows until the reader runs out or count reaches maxRows. Because count starts at 0
		''' and only grows, a maxRows of -1 is never reached and so means no limit.
		''' </summary>
		Private Sub LoadDataItax(ByVal maxRows As Integer)
			Dim count As Integer = 0
			If Not (Me.RcdFound114 = 0) Then
				Me.ScanLoadItax()
				' Each pass adds the filled row, makes a fresh detached row for the next read, and
				' advances the reader.
				While (Not (Me.RcdFound114 = 0)) AndAlso count <> maxRows
					count += 1
					LoadRowItax()
					CreateNewRowItax()
					Me.ScanNextItax()
				End While
			End If
			' If the loop stopped at maxRows, RcdFound114 is still 1. If the reader ran out, it
			' has been reset to 0, so this restores 1 whenever at least one row was added.
			If count > 0 Then
				Me.RcdFound114 = 1
			End If

				Me.ScanEndItax()
				' Points rowiTax at the last row in the table instead of the leftover detached
				' row.
				If Me.iTaxSet.iTax.Count > 0 Then
						Me.rowiTax = Me.iTaxSet.iTax(Me.iTaxSet.iTax.Count - 1)
				End If
		End Sub

	''' <summary>
	''' Loads the rows matching rowiTax's TaxID, using BeginLoadData and EndLoadData the same way
	''' LoadChildItax does.
	''' </summary>
	Private Sub LoadByTaxID(ByVal startRow As Integer, ByVal maxRows As Integer)
				Dim enforceConstraints As Boolean = Me.iTaxSet.EnforceConstraints
				Me.iTaxSet.iTax.BeginLoadData()
				ScanByTaxID(startRow, maxRows)
				Me.iTaxSet.iTax.EndLoadData()
				Me.iTaxSet.EnforceConstraints = enforceConstraints

				If Me.iTaxSet.iTax.Count > 0 Then
						Me.rowiTax = Me.iTaxSet.iTax(Me.iTaxSet.iTax.Count - 1)
				End If
	End Sub

	''' <summary>
	''' Attaches the row filled from the reader to the caller's table.
	''' </summary>
	Private Sub AddRowItax()
			Me.iTaxSet.iTax.AddiTaxRow(Me.rowiTax)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each INSERT, UPDATE or DELETE, while the transaction is still open.
	''' </summary>
	Public Event iTaxUpdated As iTaxUpdateEventHandler
	Private Sub OniTaxUpdated(ByVal e As iTaxEventArgs)
		If Not (Me.iTaxUpdatedEvent Is Nothing) Then
			RaiseEvent iTaxUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised through AfterConfirmItax after the concurrency check and before the statement runs,
	''' with the current Gx_mode as the statement type.
	''' </summary>
	Public Event iTaxUpdating As iTaxUpdateEventHandler
	Private Sub OniTaxUpdating(ByVal e As iTaxEventArgs)
		If Not (Me.iTaxUpdatingEvent Is Nothing) Then
			RaiseEvent iTaxUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill with a taxID when the key is not found.
	''' </summary>
	<Serializable()> _
	Public Class iTaxNotFoundException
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
			''' Thrown when the UPDLOCK read in CheckOptimisticConcurrencyItax reports that the row
			''' is locked.
			''' </summary>
			<Serializable()> _
			Public Class iTaxDataLockedException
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
			''' Thrown when the stored row has disappeared or its TaxAmount no longer equals the
			''' originally loaded value.
			''' </summary>
			<Serializable()> _
			Public Class iTaxDataChangedException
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
			''' Thrown by CheckDeleteErrorsItax when an iItem row still references the TaxID being
			''' deleted.
			''' </summary>
			<Serializable()> _
			Public Class iItemInvalidDeleteException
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
#Region " Base Class Methods "

	''' <summary>
	''' Disposes the DataStore that InitializeMembers created. The public methods call it in Finally
	''' blocks so it runs even when a load or write fails.
	''' </summary>
	Protected Sub Cleanup()
					Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call fields and loads the message and table-name resources that the exception
	''' texts use.
	''' </summary>
	Private Sub Initialize()
					Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
					Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

					Me.RcdFound114 = 0
							Me.scmdbuf = ""
					Me.recordCount = 0
							Me._Gxremove = False
			Me.m__TaxAmountOriginal = New Object()
			Me.IsModified = 0
					Me.m_WhereString = ""

					' The thread slot is read when no transaction is set, or when the current one
					' came from the slot. A transaction set through the property is kept.
					If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
							Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
							' Must run after the assignment above, because the Transaction setter
							' clears this flag.
							Me.daTransactionFromSlot = True
					End If
	End Sub

#End Region

End Class
