#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Loads iInventoryCheckIn rows into an iInventoryCheckInDataSet and writes changed rows back. Each
''' public call rebuilds its working state through InitializeMembers, joins the thread's transaction
''' unless one was set explicitly, and disposes its store through Cleanup.
''' </summary>
Public Class iInventoryCheckInDataAdapter
	Implements System.Data.IDataAdapter, IiInventoryCheckInDataAdapter

	''' <summary>
	''' The dataset the current call reads into or writes from; each public method replaces it.
	''' </summary>
	Private iInventoryCheckInSet As iInventoryCheckInDataSet
	''' <summary>
	''' Passed to the store whenever a connection is taken. The flag next to it records whether the
	''' transaction came from the thread slot, so Initialize knows it may refresh it.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Handed to Updating and Updated handlers: the row being written and whether it is an insert,
	''' update or delete.
	''' </summary>
	Public Class iInventoryCheckInEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As iInventoryCheckInDataSet.iInventoryCheckInRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As iInventoryCheckInDataSet.iInventoryCheckInRow
		Public Property Row() As iInventoryCheckInDataSet.iInventoryCheckInRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub iInventoryCheckInUpdateEventHandler(ByVal sender As Object, ByVal e As iInventoryCheckInEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' During a fill this is a detached row that the scan fills from the reader before adding it.
	''' During Update it is each changed row in turn, or the clone made for a deleted row.
	''' </summary>
	Private rowiInventoryCheckIn As iInventoryCheckInDataSet.iInventoryCheckInRow
	''' <summary>
	''' Built once by GetFillParameters. A value the caller puts on its first element makes
	''' Fill(dataSet) load only that ID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column list shared by every SELECT the scan methods build. Its order fixes reader ordinals 0
	''' to 5 used by ScanLoadIinventorycheckin.
	''' </summary>
	Private ReadOnly m_SelectString121 As String = "TM1.[InventoryCheckInID], TM1.[InventoryCheckInDate], TM1.[InventoryCheckInUsername], TM1.[InventoryCheckInQuantity], TM1.[InventoryCheckInNote], TM1.[InventoryItemTrackingID]"

	''' <summary>
	''' Set to 1 while the reader is on a row and 0 when it is not. FillByInventoryCheckInID turns
	''' its final value into a found or not-found result.
	''' </summary>
	Private RcdFound121 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmiInventoryCheckInSelect1 As ReadWriteCommand
	Private iInventoryCheckInSelect1 As IDataReader
	Private cmiInventoryCheckInSelect4 As ReadWriteCommand
	Private iInventoryCheckInSelect4 As IDataReader

	Private Gx_mode As StatementType
	Private sMode121 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Order matters here: Initialize picks up the thread's transaction before the store is
	''' created. Each call gets its own store, which Cleanup disposes.
	''' </summary>
	Private Sub InitializeMembers()
		Me.iInventoryCheckInSet = New iInventoryCheckInDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Setting a transaction here pins it for later calls. The setter clears the slot flag, so
	''' Initialize stops replacing it with the thread's transaction.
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
	''' The setter ignores the value; the getter always returns Passthrough. MissingSchemaAction
	''' below behaves the same way with Ignore.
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
	''' Returns a new, empty collection on every call, so mappings added by a caller are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Copies the dataset's existing tables into an array and changes no schema. An empty dataset
	''' gives an empty array, since the upper bound is Count - 1 = -1.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IiInventoryCheckInDataAdapter Interface "

	''' <summary>
	''' Returns how many rows the call added; for example, 3 rows before and 4 after returns 1. An
	''' ID that does not exist throws the not-found exception instead of returning 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iInventoryCheckInDataSet, ByVal inventoryCheckInID As Long) As Integer Implements IiInventoryCheckInDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iInventoryCheckIn.Rows.Count
		If FillByInventoryCheckInID(dataSet, inventoryCheckInID) = False Then
			Throw New iInventoryCheckInNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryCheckIn")))
		End If
		Return dataSet.iInventoryCheckIn.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As iInventoryCheckInDataSet) As Integer Implements IiInventoryCheckInDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iInventoryCheckIn.Rows.Count
		' When a caller has put a value on the first fill parameter, loading narrows to that one
		' ID and inherits its not-found exception.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				' The load and AcceptChanges run inside the Try, so Cleanup disposes the store
				' even when the scan fails.
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.iInventoryCheckInSet = dataSet
				' startRow 0 with maxRows -1 builds a SELECT with no TOP and no paging, so every
				' row is loaded.
				Me.LoadChildIinventorycheckin(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update does not send
				' them back as inserts.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.iInventoryCheckIn.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillByInventoryCheckInID(ByVal dataSet As iInventoryCheckInDataSet, ByVal inventoryCheckInID As Long) As Boolean Implements IiInventoryCheckInDataAdapter.FillByInventoryCheckInID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iInventoryCheckInSet = dataSet
		' A detached row carries the key into the scan. The scan binds this row's
		' InventoryCheckInID as the query parameter, then overwrites the row with the fetched
		' columns and adds it.
		Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn.NewiInventoryCheckInRow
		Me.rowiInventoryCheckIn.InventoryCheckInID = inventoryCheckInID
		Try
			Me.LoadByInventoryCheckInID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' LoadDataIinventorycheckin leaves RcdFound121 at 1 when at least one row was loaded, so
		' this reports whether the ID exists.
		If RcdFound121 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Overridable Function FillByInventoryItemTrackingID(ByVal dataSet As iInventoryCheckInDataSet, ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryCheckInDataAdapter.FillByInventoryItemTrackingID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iInventoryCheckInSet = dataSet
		Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn.NewiInventoryCheckInRow
		' The tracking ID travels to the scan on a detached row, as in FillByInventoryCheckInID.
		Me.rowiInventoryCheckIn("InventoryItemTrackingID") = inventoryItemTrackingID
		Try
			Me.LoadByInventoryItemTrackingID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Skips startRow rows and loads at most maxRows, ordered by InventoryCheckInID. For example,
	''' startRow 20 with maxRows 10 loads rows 21 to 30.
	''' </summary>
	Public Overridable Function FillPageByInventoryItemTrackingID(ByVal dataSet As iInventoryCheckInDataSet, ByVal inventoryItemTrackingID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryCheckInDataAdapter.FillPageByInventoryItemTrackingID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iInventoryCheckInSet = dataSet
		Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn.NewiInventoryCheckInRow
		Me.rowiInventoryCheckIn("InventoryItemTrackingID") = inventoryItemTrackingID
		Try
			Me.LoadByInventoryItemTrackingID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer Implements IiInventoryCheckInDataAdapter.GetRecordCountByInventoryItemTrackingID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts under NOLOCK, so rows that other transactions have not yet committed can be included.
	''' A DBNull result is returned as 0.
	''' </summary>
	Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryCheckInSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryCheckIn] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
		' Parameters are added only when the command has none, so a command that already carries
		' them does not get a second set; the same check appears before every command below.
		If cmiInventoryCheckInSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryCheckInSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiInventoryCheckInSelect1.SetParameter(0, inventoryItemTrackingID)
		Me.iInventoryCheckInSelect1 = Me.cmiInventoryCheckInSelect1.FetchData
		If Me.iInventoryCheckInSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iInventoryCheckInSelect1.GetInt32(0)
		End If
		Me.iInventoryCheckInSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' A typed dataset is filled directly. Any other dataset receives the rows through Merge from a
	''' temporary typed set, and the result is that temporary set's whole row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiInventoryCheckInDataAdapter.Fill
		Me.iInventoryCheckInSet = TryCast(dataSet, iInventoryCheckInDataSet)
		If Not Me.iInventoryCheckInSet Is Nothing Then
			Return Me.Fill(Me.iInventoryCheckInSet)
		End If
		Me.iInventoryCheckInSet = New iInventoryCheckInDataSet
		Me.Fill(Me.iInventoryCheckInSet)
		dataSet.Merge(Me.iInventoryCheckInSet)
		Return iInventoryCheckInSet.iInventoryCheckIn.Rows.Count
	End Function

	Public Overridable Function FillPage(ByVal dataSet As iInventoryCheckInDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiInventoryCheckInDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iInventoryCheckInSet = dataSet
		Try
			Me.LoadChildIinventorycheckin(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IiInventoryCheckInDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiInventoryCheckInSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iInventoryCheckIn] WITH (NOLOCK) ", False)
		Me.iInventoryCheckInSelect1 = Me.cmiInventoryCheckInSelect1.FetchData
		If Me.iInventoryCheckInSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iInventoryCheckInSelect1.GetInt32(0)
		End If
		Me.iInventoryCheckInSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' The array is built once, through the SqlClient provider factory, and reused on later calls.
	''' A value the caller sets on it therefore stays in effect for later Fill calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterInventoryCheckInID As DbParameter = factory.CreateParameter
			selectCommandParameterInventoryCheckInID.ParameterName = "InventoryCheckInID"
			selectCommandParameterInventoryCheckInID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterInventoryCheckInID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every changed row inside one transaction on this call's connection: added rows are
	''' inserted, deleted rows deleted and modified rows updated. Unchanged rows are skipped. Any
	''' exception rolls the whole batch back and is rethrown.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiInventoryCheckInDataAdapter.Update
		Dim iInventoryCheckIn As iInventoryCheckInDataSet.iInventoryCheckInRow

		Dim typedSet As iInventoryCheckInDataSet = dataSet
		Me.InitializeMembers()
		Me.iInventoryCheckInSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' A dataset that is Nothing disposes the store first and then throws ArgumentException.
		If Not Me.iInventoryCheckInSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of iInventoryCheckIn
				For Each iInventoryCheckIn In Me.iInventoryCheckInSet.iInventoryCheckIn
					Me.rowiInventoryCheckIn = iInventoryCheckIn
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowiInventoryCheckIn) Then
						' Must run before any write. It captures the original values for the
						' concurrency check, and for a deleted row it swaps in a clone that still
						' holds readable values.
						ReadRowIinventorycheckin()
						If Me.rowiInventoryCheckIn.RowState = DataRowState.Added Then
							Me.InsertIinventorycheckin()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateIinventorycheckin()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Runs only after Commit. Inserted and modified rows become Unchanged and deleted
				' rows are removed, so a repeated Update sends nothing.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Rolls back every statement of this call, including rows already written earlier
				' in the loop. The dataset keeps its pending changes because AcceptChanges is
				' never reached.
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

	Private Sub LoadRowIinventorycheckin()
		AddRowIinventorycheckin()
	End Sub

	''' <summary>
	''' Filled by ReadRowIinventorycheckin and compared with the stored row by
	''' CheckOptimisticConcurrencyIinventorycheckin.
	''' </summary>
	Private m__InventoryCheckInDateOriginal As Object
	Private m__InventoryCheckInUsernameOriginal As Object
	Private m__InventoryCheckInQuantityOriginal As Object
	Private m__InventoryCheckInNoteOriginal As Object
	Private m__InventoryItemTrackingIDOriginal As Object

	Private Sub ReadRowIinventorycheckin()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowiInventoryCheckIn.RowState)
		' Added rows have no Original version, so their current values are used. Deleted rows have
		' no Current version, so modified and deleted rows read Original.
		If Me.rowiInventoryCheckIn.RowState <> DataRowState.Added Then
			Me.m__InventoryCheckInDateOriginal = Me.rowiInventoryCheckIn("InventoryCheckInDate", DataRowVersion.Original)
			Me.m__InventoryCheckInUsernameOriginal = Me.rowiInventoryCheckIn("InventoryCheckInUsername", DataRowVersion.Original)
			Me.m__InventoryCheckInQuantityOriginal = Me.rowiInventoryCheckIn("InventoryCheckInQuantity", DataRowVersion.Original)
			Me.m__InventoryCheckInNoteOriginal = Me.rowiInventoryCheckIn("InventoryCheckInNote", DataRowVersion.Original)
			Me.m__InventoryItemTrackingIDOriginal = Me.rowiInventoryCheckIn("InventoryItemTrackingID", DataRowVersion.Original)
		Else
			Me.m__InventoryCheckInDateOriginal = Me.rowiInventoryCheckIn("InventoryCheckInDate")
			Me.m__InventoryCheckInUsernameOriginal = Me.rowiInventoryCheckIn("InventoryCheckInUsername")
			Me.m__InventoryCheckInQuantityOriginal = Me.rowiInventoryCheckIn("InventoryCheckInQuantity")
			Me.m__InventoryCheckInNoteOriginal = Me.rowiInventoryCheckIn("InventoryCheckInNote")
			Me.m__InventoryItemTrackingIDOriginal = Me.rowiInventoryCheckIn("InventoryItemTrackingID")
		End If
		Me._Gxremove = (Me.rowiInventoryCheckIn.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			' The statements that follow read column values, which a deleted row no longer allows,
			' so they work on a clone that carries the original values.
			Me.rowiInventoryCheckIn = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowiInventoryCheckIn)
		End If
	End Sub

	''' <summary>
	''' Called only after a statement reported a foreign key error. If the referenced tracking row
	''' is missing it throws the tracking-specific exception; otherwise it throws the generic
	''' ForeignKeyNotFoundException. Either way Update rolls back.
	''' </summary>
	Private Sub CheckIntegrityErrorsIinventorycheckin()
		Dim cmiInventoryItemTracking As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", False)
		If cmiInventoryItemTracking.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryItemTracking.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiInventoryItemTracking.SetParameter(0, Me.rowiInventoryCheckIn("InventoryItemTrackingID"))
		Dim iInventoryItemTrackingReader As IDataReader = cmiInventoryItemTracking.FetchData()
		If Not cmiInventoryItemTracking.HasMoreRows Then
			iInventoryItemTrackingReader.Close()
			Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
		End If
		iInventoryItemTrackingReader.Close()

		' ForeignKeyNotFoundException here names the nested class declared in this adapter.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Skipped for inserts. For updates and deletes it re-reads the stored row WITH (UPDLOCK),
	''' which holds the row until the transaction ends so nothing can change it between this check
	''' and the write.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIinventorycheckin()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [InventoryCheckInID], [InventoryCheckInDate], [InventoryCheckInUsername], [InventoryCheckInQuantity], [InventoryCheckInNote], [InventoryItemTrackingID] FROM [iInventoryCheckIn] WITH (UPDLOCK) WHERE [InventoryCheckInID] = @InventoryCheckInID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowiInventoryCheckIn("InventoryCheckInID"))
			Dim reader As IDataReader = cmd.FetchData()
			' Locked means the row lock could not be taken; this is reported as a lock, not as
			' changed data.
			If cmd.Locked Then
				reader.Close()
				Throw New iInventoryCheckInDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iInventoryCheckIn")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.DateTimeUtil.ObjectDateEquals(Me.m__InventoryCheckInDateOriginal, Me.dsDefault.Db.GetDateTime(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__InventoryCheckInUsernameOriginal, Me.dsDefault.Db.GetString(reader, 2)) _
					AndAlso Me.m__InventoryCheckInQuantityOriginal.Equals(Me.dsDefault.Db.GetInt32(reader, 3)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__InventoryCheckInNoteOriginal, Me.dsDefault.Db.GetString(reader, 4)) _
					AndAlso Me.m__InventoryItemTrackingIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 5))) Then
				' A missing row, or any column that differs from its captured original, counts as
				' changed. For example, a row loaded with quantity 5 that another user saved as 7
				' fails because 5.Equals(7) is False.
				reader.Close()
				Throw New iInventoryCheckInDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iInventoryCheckIn")))
			End If
			reader.Close()
		End If
	End Sub

	Private Sub InsertIinventorycheckin()
		Me.CheckOptimisticConcurrencyIinventorycheckin()
		' The Updating event fires before the parameters are read from the row, so a handler's
		' changes to the row's values reach the database.
		Me.AfterConfirmIinventorycheckin()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iInventoryCheckIn] ([InventoryCheckInDate], [InventoryCheckInUsername], [InventoryCheckInQuantity], [InventoryCheckInNote], [InventoryItemTrackingID]) VALUES (@InventoryCheckInDate, @InventoryCheckInUsername, @InventoryCheckInQuantity, @InventoryCheckInNote, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInDate", DbType.DateTime))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInUsername", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInQuantity", DbType.Int32))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInNote", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		' Adds ForeignKeyError to the mask, so a foreign key violation is reported through
		' cmd.ForeignKeyError, which is checked below.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowiInventoryCheckIn("InventoryCheckInDate"))
		cmd.SetParameter(1, Me.rowiInventoryCheckIn("InventoryCheckInUsername"))
		cmd.SetParameter(2, Me.rowiInventoryCheckIn("InventoryCheckInQuantity"))
		cmd.SetParameter(3, Me.rowiInventoryCheckIn("InventoryCheckInNote"))
		cmd.SetParameter(4, Me.rowiInventoryCheckIn("InventoryItemTrackingID"))
		Dim reader As IDataReader = cmd.FetchData()
		If Not cmd.ForeignKeyError Then
			' SCOPE_IDENTITY comes back as a numeric value, so it is read as Decimal and narrowed
			' to Long. This replaces the row's local key with the database's.
			Me.rowiInventoryCheckIn.InventoryCheckInID = Convert.ToInt64(reader.GetDecimal(0))
		End If
		' The reader is closed before the integrity check sends another command on the same
		' connection.
		reader.Close()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIinventorycheckin()
		End If
		Me.OniInventoryCheckInUpdated(New iInventoryCheckInEventArgs(Me.rowiInventoryCheckIn, StatementType.Insert))
		Me.EndLevelIinventorycheckin()
	End Sub

	Private Sub UpdateIinventorycheckin()
		Me.CheckOptimisticConcurrencyIinventorycheckin()
		Me.AfterConfirmIinventorycheckin()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [iInventoryCheckIn] SET [InventoryCheckInDate]=@InventoryCheckInDate, [InventoryCheckInUsername]=@InventoryCheckInUsername, [InventoryCheckInQuantity]=@InventoryCheckInQuantity, [InventoryCheckInNote]=@InventoryCheckInNote, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [InventoryCheckInID] = @InventoryCheckInID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInDate", DbType.DateTime))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInUsername", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInQuantity", DbType.Int32))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInNote", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInID", DbType.Int64))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowiInventoryCheckIn("InventoryCheckInDate"))
		cmd.SetParameter(1, Me.rowiInventoryCheckIn("InventoryCheckInUsername"))
		cmd.SetParameter(2, Me.rowiInventoryCheckIn("InventoryCheckInQuantity"))
		cmd.SetParameter(3, Me.rowiInventoryCheckIn("InventoryCheckInNote"))
		cmd.SetParameter(4, Me.rowiInventoryCheckIn("InventoryItemTrackingID"))
		' Parameters bind by position, so the key goes last, matching its place after the SET
		' list.
		cmd.SetParameter(5, Me.rowiInventoryCheckIn("InventoryCheckInID"))
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIinventorycheckin()
		End If
		Me.OniInventoryCheckInUpdated(New iInventoryCheckInEventArgs(Me.rowiInventoryCheckIn, StatementType.Update))
		Me.EndLevelIinventorycheckin()
	End Sub

	Private Sub Delete()
		' Forced to Delete so the concurrency check runs and the Updating event reports a delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyIinventorycheckin()
		Me.AfterConfirmIinventorycheckin()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iInventoryCheckIn]  WHERE [InventoryCheckInID] = @InventoryCheckInID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowiInventoryCheckIn("InventoryCheckInID"))
		cmd.ExecuteStmt()
		Me.OniInventoryCheckInUpdated(New iInventoryCheckInEventArgs(Me.rowiInventoryCheckIn, StatementType.Delete))
		' Marks the clone deleted after the database row is gone and the Updated event has been
		' raised.
		Me.rowiInventoryCheckIn.Delete
		sMode121 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelIinventorycheckin()
		Me.Gx_mode = sMode121
	End Sub

	Private Sub EndLevelIinventorycheckin()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three SELECT shapes. maxRows below 0 loads every match. startRow 0 uses TOP
	''' maxRows, so startRow 0 with maxRows 5 gives TOP 5. Otherwise a ROW_NUMBER window keeps rows
	''' startRow + 1 to startRow + maxRows.
	''' </summary>
	Private Sub ScanByInventoryCheckInID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[InventoryCheckInID] = @InventoryCheckInID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString121 & "  FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString121 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckInID] ) AS DK_PAGENUM   FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString121 & " FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID] "
		End If
		cmiInventoryCheckInSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiInventoryCheckInSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryCheckInSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryCheckInID", DbType.Int64))
		End If
		' The key is taken from the probe row set up by the caller.
		cmiInventoryCheckInSelect4.SetParameter(0, Me.rowiInventoryCheckIn("InventoryCheckInID"))
		Me.iInventoryCheckInSelect4 = cmiInventoryCheckInSelect4.FetchData
		' Reset before ScanLoadIinventorycheckin sets it to 1 if the reader is on a row.
		Me.RcdFound121 = 0
		Me.ScanLoadIinventorycheckin()
		Me.LoadDataIinventorycheckin(maxRows)
	End Sub

	''' <summary>
	''' Same three query shapes, filtered by tracking ID instead of the key.
	''' </summary>
	Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString121 & "  FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString121 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckInID] ) AS DK_PAGENUM   FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString121 & " FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID] "
		End If
		cmiInventoryCheckInSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiInventoryCheckInSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiInventoryCheckInSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
		End If
		cmiInventoryCheckInSelect4.SetParameter(0, Me.rowiInventoryCheckIn("InventoryItemTrackingID"))
		Me.iInventoryCheckInSelect4 = cmiInventoryCheckInSelect4.FetchData
		Me.RcdFound121 = 0
		Me.ScanLoadIinventorycheckin()
		Me.LoadDataIinventorycheckin(maxRows)
	End Sub

	''' <summary>
	''' Same shapes with an empty WHERE, so the command takes no parameters.
	''' </summary>
	Private Sub ScanStartIinventorycheckin(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString121 & "  FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString121 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InventoryCheckInID] ) AS DK_PAGENUM   FROM [iInventoryCheckIn] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString121 & " FROM [iInventoryCheckIn] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[InventoryCheckInID] "
		End If
		cmiInventoryCheckInSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.iInventoryCheckInSelect4 = cmiInventoryCheckInSelect4.FetchData
		Me.RcdFound121 = 0
		Me.ScanLoadIinventorycheckin()
		Me.LoadDataIinventorycheckin(maxRows)
	End Sub

	Private Sub ScanNextIinventorycheckin()
		' Read advances the reader, and its result goes into HasMoreRows, the flag
		' ScanLoadIinventorycheckin tests.
		cmiInventoryCheckInSelect4.HasMoreRows = Me.iInventoryCheckInSelect4.Read()
		Me.RcdFound121 = 0
		Me.ScanLoadIinventorycheckin()
	End Sub

	''' <summary>
	''' Copies reader columns 0 to 5 into the current row by ordinal; this order must match
	''' m_SelectString121.
	''' </summary>
	Private Sub ScanLoadIinventorycheckin()
		Me.Gx_mode = StatementType.Select
		If cmiInventoryCheckInSelect4.HasMoreRows Then
			Me.RcdFound121 = 1
			Me.rowiInventoryCheckIn("InventoryCheckInID") = Me.dsDefault.Db.GetInt64(Me.iInventoryCheckInSelect4, 0)
			Me.rowiInventoryCheckIn("InventoryCheckInDate") = Me.dsDefault.Db.GetDateTime(Me.iInventoryCheckInSelect4, 1)
			Me.rowiInventoryCheckIn("InventoryCheckInUsername") = Me.dsDefault.Db.GetString(Me.iInventoryCheckInSelect4, 2)
			Me.rowiInventoryCheckIn("InventoryCheckInQuantity") = Me.dsDefault.Db.GetInt32(Me.iInventoryCheckInSelect4, 3)
			Me.rowiInventoryCheckIn("InventoryCheckInNote") = Me.dsDefault.Db.GetString(Me.iInventoryCheckInSelect4, 4)
			Me.rowiInventoryCheckIn("InventoryItemTrackingID") = Me.dsDefault.Db.GetInt64(Me.iInventoryCheckInSelect4, 5)
		End If
	End Sub

	Private Sub ScanEndIinventorycheckin()
		Me.iInventoryCheckInSelect4.Close()
	End Sub

	Private Sub AfterConfirmIinventorycheckin()
		Me.OniInventoryCheckInUpdating(New iInventoryCheckInEventArgs(Me.rowiInventoryCheckIn, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowIinventorycheckin()
		Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn.NewiInventoryCheckInRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraint checks while rows are
	''' added. The dataset's EnforceConstraints value is saved and written back afterwards.
	''' </summary>
	Private Sub LoadChildIinventorycheckin(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowIinventorycheckin()
		Dim enforceConstraints As Boolean = Me.iInventoryCheckInSet.EnforceConstraints
		Me.iInventoryCheckInSet.iInventoryCheckIn.BeginLoadData()
		ScanStartIinventorycheckin(startRow, maxRows)
		Me.iInventoryCheckInSet.iInventoryCheckIn.EndLoadData()
		Me.iInventoryCheckInSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each pass adds the current row, creates a fresh one and advances the reader. The loop stops
	''' when the reader runs out or count reaches maxRows; maxRows -1 is never reached, so all rows
	''' load.
	''' </summary>
	Private Sub LoadDataIinventorycheckin(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound121 = 0) Then
			Me.ScanLoadIinventorycheckin()
			While (Not (Me.RcdFound121 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowIinventorycheckin()
				CreateNewRowIinventorycheckin()
				Me.ScanNextIinventorycheckin()
			End While
		End If
		' The last ScanNextIinventorycheckin leaves RcdFound121 at 0, so it is set back to 1 when
		' any row was loaded.
		If count > 0 Then
			Me.RcdFound121 = 1
		End If
		Me.ScanEndIinventorycheckin()
		' Leaves the current row pointing at the table's last row.
		If Me.iInventoryCheckInSet.iInventoryCheckIn.Count > 0 Then
			Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn(Me.iInventoryCheckInSet.iInventoryCheckIn.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same load pattern as LoadChildIinventorycheckin, but it keeps the probe row that holds the
	''' key.
	''' </summary>
	Private Sub LoadByInventoryCheckInID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iInventoryCheckInSet.EnforceConstraints
		Me.iInventoryCheckInSet.iInventoryCheckIn.BeginLoadData()
		ScanByInventoryCheckInID(startRow, maxRows)
		Me.iInventoryCheckInSet.iInventoryCheckIn.EndLoadData()
		Me.iInventoryCheckInSet.EnforceConstraints = enforceConstraints
		If Me.iInventoryCheckInSet.iInventoryCheckIn.Count > 0 Then
			Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn(Me.iInventoryCheckInSet.iInventoryCheckIn.Count - 1)
		End If
	End Sub

	Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iInventoryCheckInSet.EnforceConstraints
		Me.iInventoryCheckInSet.iInventoryCheckIn.BeginLoadData()
		ScanByInventoryItemTrackingID(startRow, maxRows)
		Me.iInventoryCheckInSet.iInventoryCheckIn.EndLoadData()
		Me.iInventoryCheckInSet.EnforceConstraints = enforceConstraints
		If Me.iInventoryCheckInSet.iInventoryCheckIn.Count > 0 Then
			Me.rowiInventoryCheckIn = Me.iInventoryCheckInSet.iInventoryCheckIn(Me.iInventoryCheckInSet.iInventoryCheckIn.Count - 1)
		End If
	End Sub

	Private Sub AddRowIinventorycheckin()
		Me.iInventoryCheckInSet.iInventoryCheckIn.AddiInventoryCheckInRow(Me.rowiInventoryCheckIn)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each insert, update or delete statement; Updating is raised before the
	''' statement's parameters are bound.
	''' </summary>
	Public Event iInventoryCheckInUpdated As iInventoryCheckInUpdateEventHandler
	Private Sub OniInventoryCheckInUpdated(ByVal e As iInventoryCheckInEventArgs)
		' iInventoryCheckInUpdatedEvent is the field Visual Basic generates for the event; it is
		' Nothing when no handler is attached.
		If Not (Me.iInventoryCheckInUpdatedEvent Is Nothing) Then
			RaiseEvent iInventoryCheckInUpdated(Me, e)
		End If
	End Sub

	Public Event iInventoryCheckInUpdating As iInventoryCheckInUpdateEventHandler
	Private Sub OniInventoryCheckInUpdating(ByVal e As iInventoryCheckInEventArgs)
		If Not (Me.iInventoryCheckInUpdatingEvent Is Nothing) Then
			RaiseEvent iInventoryCheckInUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	<Serializable()> _
	Public Class iInventoryCheckInNotFoundException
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
		''' The protected constructor taking SerializationInfo lets the serializable exception be
		''' rebuilt on deserialization; the other exception classes below follow the same pattern.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	<Serializable()> _
	Public Class iInventoryCheckInDataLockedException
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
	Public Class iInventoryCheckInDataChangedException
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


	<Serializable()> _
	Public Class iInventoryItemTrackingForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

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
	''' Declared inside the adapter, so the unqualified name in
	''' CheckIntegrityErrorsIinventorycheckin resolves to this class rather than the library's.
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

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
	''' Disposes the store created by InitializeMembers. Every public path calls this in a Finally
	''' block or before throwing.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound121 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Fresh placeholder objects that ReadRowIinventorycheckin replaces before any comparison.
		Me.m__InventoryCheckInDateOriginal = New Object()
		Me.m__InventoryCheckInUsernameOriginal = New Object()
		Me.m__InventoryCheckInQuantityOriginal = New Object()
		Me.m__InventoryCheckInNoteOriginal = New Object()
		Me.m__InventoryItemTrackingIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The slot is read when no transaction is set or the current one came from the slot.
		' Assigning through the property clears the flag, so the flag is set back to True
		' afterwards. A DeklaritTransaction created on this thread puts its transaction in the
		' slot, so this call joins it.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
