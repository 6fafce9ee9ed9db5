#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Reads xAddressTypes rows into an xAddressTypesDataSet and writes that set's changes back in a
''' single database transaction, checking the name for optimistic concurrency. Each public operation
''' first calls InitializeMembers, then gets a connection from dsDefault, and Cleanup disposes
''' dsDefault afterward. The private steps share the current row, mode, reader and found flag
''' through fields, so operations on one instance share that state.
''' </summary>
Public Class xAddressTypesDataAdapter
	Implements System.Data.IDataAdapter, IxAddressTypesDataAdapter

	''' <summary>
	''' Points at the caller's DataSet for the current operation; InitializeMembers first replaces
	''' it with an empty placeholder.
	''' </summary>
	Private xAddressTypesSet As xAddressTypesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when Initialize took the transaction from the thread slot, so the next Initialize
	''' refreshes it. False after a caller assigns Transaction, so the caller's transaction is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Passed to both the Updating and Updated events. The adapter never reads Row back, so
	''' assigning it changes only this args object.
	''' </summary>
	Public Class xAddressTypesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xAddressTypesDataSet.xAddressTypesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xAddressTypesDataSet.xAddressTypesRow
		Public Property Row() As xAddressTypesDataSet.xAddressTypesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xAddressTypesUpdateEventHandler(ByVal sender As Object, ByVal e As xAddressTypesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' The row being worked on. During loads it is a fresh detached row filled from the reader and
	''' then added; during Update it is the changed row, or a clone of its original values for
	''' deletes.
	''' </summary>
	Private rowxAddressTypes As xAddressTypesDataSet.xAddressTypesRow
	''' <summary>
	''' Built lazily by GetFillParameters; Fill(dataSet) treats a value in element 0 as the key to
	''' load.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order matters: ScanLoadXaddresstypes reads ordinal 0 as AddressTypeID and ordinal 1
	''' as AddressTypeName.
	''' </summary>
	Private ReadOnly m_SelectString122 As String = "TM1.[AddressTypeID], TM1.[AddressTypeName]"

	''' <summary>
	''' Holds 1 when the reader is on a row or any row was loaded, and 0 otherwise;
	''' FillByAddressTypeID reports its result from this field.
	''' </summary>
	Private RcdFound122 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	''' <summary>
	''' Recreated by every InitializeMembers call and disposed by Cleanup, so it lives for a single
	''' operation.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxAddressTypesSelect1 As ReadWriteCommand
	Private xAddressTypesSelect1 As IDataReader
	Private cmxAddressTypesSelect4 As ReadWriteCommand
	Private xAddressTypesSelect4 As IDataReader

	''' <summary>
	''' Statement type of the current row. It is passed to the Updating event and, when it is
	''' Insert, it skips the concurrency check.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode122 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Initialize runs before the DataStore is built, so the transaction is already resolved from
	''' the thread slot when a connection is requested.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xAddressTypesSet = New xAddressTypesDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' The setter clears daTransactionFromSlot, which makes Initialize keep this transaction
	''' instead of reading the thread slot.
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
	''' Always reports Ignore, and the setter does nothing.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Returns a new empty collection on every call, so mappings a caller adds are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Does not query the database or use schemaType; it returns the tables already in dataSet, and
	''' a zero-length array when dataSet has no tables.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxAddressTypesDataAdapter Interface "

	''' <summary>
	''' Returns the number of rows added, found by comparing the row count before and after. For
	''' example, with 3 rows already present and the key found, it returns 1. It throws the
	''' not-found exception when no row matches.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer Implements IxAddressTypesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xAddressTypes.Rows.Count
		If FillByAddressTypeID(dataSet, addressTypeID) = False Then
			Throw New xAddressTypesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAddressTypes")))
		End If
		Return dataSet.xAddressTypes.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer Implements IxAddressTypesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xAddressTypes.Rows.Count
		' A key set on the parameter returned by GetFillParameters turns this call into the keyed
		' fill; the value is converted through its string form with Long.Parse.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xAddressTypesSet = dataSet
				' Start row 0 with maxRows -1 selects the unbounded query, which loads every row.
				Me.LoadChildXaddresstypes(0, -1)
				' Marks the loaded rows Unchanged so that a later Update does not insert them
				' again.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xAddressTypes.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Builds a detached row that holds only the key, because ScanByAddressTypeID reads its
	''' parameter from rowxAddressTypes. The same row object is then filled from the reader and
	''' added.
	''' </summary>
	Public Overridable Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean Implements IxAddressTypesDataAdapter.FillByAddressTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressTypesSet = dataSet
		Me.rowxAddressTypes = Me.xAddressTypesSet.xAddressTypes.NewxAddressTypesRow
		Me.rowxAddressTypes.AddressTypeID = addressTypeID
		Try
			Me.LoadByAddressTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound122 stays 1 only if at least one row was loaded; LoadDataXaddresstypes sets it
		' again after the reader runs out.
		If RcdFound122 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' A typed set is filled in place. Any other DataSet is filled through a temporary typed set
	''' and merged, and the result is that temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxAddressTypesDataAdapter.Fill
		Me.xAddressTypesSet = TryCast(dataSet, xAddressTypesDataSet)
		If Not Me.xAddressTypesSet Is Nothing Then
			Return Me.Fill(Me.xAddressTypesSet)
		End If
		Me.xAddressTypesSet = New xAddressTypesDataSet
		Me.Fill(Me.xAddressTypesSet)
		dataSet.Merge(Me.xAddressTypesSet)
		Return xAddressTypesSet.xAddressTypes.Rows.Count
	End Function

	''' <summary>
	''' startRow is zero-based. For example, startRow 20 with maxRows 10 loads rows numbered 21 to
	''' 30 in AddressTypeID order. The return value is 0 whatever was loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressTypesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressTypesSet = dataSet
		Try
			Me.LoadChildXaddresstypes(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts every row in the table, with no filter.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxAddressTypesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' NOLOCK means the count can include rows from transactions that have not committed. A DBNull
	''' result is treated as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAddressTypesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddressTypes] WITH (NOLOCK) ", False)
		Me.xAddressTypesSelect1 = Me.cmxAddressTypesSelect1.FetchData
		If Me.xAddressTypesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressTypesSelect1.GetInt32(0)
		End If
		Me.xAddressTypesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Creates a single Int64 parameter named AddressTypeID, only once. The same array is returned
	''' each time, so a Value the caller sets on it is seen by Fill(dataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterAddressTypeID As DbParameter = factory.CreateParameter
			selectCommandParameterAddressTypeID.ParameterName = "AddressTypeID"
			selectCommandParameterAddressTypeID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterAddressTypeID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Every changed row is written inside one transaction. Any exception rolls back all statements
	''' and is rethrown; otherwise the transaction is committed and the set's changes are accepted.
	''' The result is 0 regardless of how many rows were written. A Nothing set throws
	''' ArgumentException.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxAddressTypesDataAdapter.Update
		Dim xAddressTypes As xAddressTypesDataSet.xAddressTypesRow

		Dim typedSet As xAddressTypesDataSet = dataSet
		Me.InitializeMembers()
		Me.xAddressTypesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xAddressTypesSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xAddressTypes
				For Each xAddressTypes In Me.xAddressTypesSet.xAddressTypes
					Me.rowxAddressTypes = xAddressTypes
					' Unchanged rows are skipped; only rows that are added, modified or deleted
					' reach the database.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxAddressTypes) Then
						ReadRowXaddresstypes()
						' ReadRowXaddresstypes must run first, because it sets _Gxremove and, for
						' deletes, replaces the current row with a readable clone.
						If Me.rowxAddressTypes.RowState = DataRowState.Added Then
							Me.InsertXaddresstypes()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXaddresstypes()
							End If
						End If
					End If
				Next
				Me.connDefault.Commit()
				' Called only after Commit succeeds, so a rollback leaves the row states unchanged
				' and the same set can be retried.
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

	Private Sub LoadRowXaddresstypes()
		AddRowXaddresstypes()
	End Sub

	''' <summary>
	''' The name as it was when the row was loaded; the concurrency check compares it with the value
	''' now in the database.
	''' </summary>
	Private m__AddressTypeNameOriginal As Object

	''' <summary>
	''' A Deleted row cannot be read in its Current version, so deletes continue on a clone of the
	''' original values. For example, if a row loaded as "Home" is renamed to "Work", "Home" is
	''' captured as the original value to check.
	''' </summary>
	Private Sub ReadRowXaddresstypes()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxAddressTypes.RowState)
		If Me.rowxAddressTypes.RowState <> DataRowState.Added Then
			Me.m__AddressTypeNameOriginal = Me.rowxAddressTypes("AddressTypeName", DataRowVersion.Original)
		Else
			Me.m__AddressTypeNameOriginal = Me.rowxAddressTypes("AddressTypeName")
		End If
		Me._Gxremove = (Me.rowxAddressTypes.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxAddressTypes = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxAddressTypes)
		End If
	End Sub

	''' <summary>
	''' Not run for inserts. UPDLOCK holds the row until the transaction ends. A lock conflict
	''' raises the locked exception. A missing row, or a name that differs from the original (for
	''' example "Home" loaded but "Office" now stored), raises the changed exception, which rolls
	''' back the whole Update.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXaddresstypes()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [AddressTypeID], [AddressTypeName] FROM [xAddressTypes] WITH (UPDLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)
			' The parameter is added only when the command has none yet, so repeated calls do not
			' add a second one.
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxAddressTypes("AddressTypeID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xAddressTypesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAddressTypes")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AddressTypeNameOriginal, Me.dsDefault.Db.GetString(reader, 1))) Then
				reader.Close()
				Throw New xAddressTypesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAddressTypes")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The concurrency check returns at once because the mode is Insert. SCOPE_IDENTITY returns a
	''' decimal, which is converted into the row's AddressTypeID, so the row carries the new
	''' database key before AcceptChanges. For example, 42D becomes 42L.
	''' </summary>
	Private Sub InsertXaddresstypes()
		Me.CheckOptimisticConcurrencyXaddresstypes()
		Me.AfterConfirmXaddresstypes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xAddressTypes] ([AddressTypeName]) VALUES (@AddressTypeName); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			' The size of 50 gives the string parameter its length.
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeName", DbType.String, 50))
		End If
		cmd.SetParameter(0, Me.rowxAddressTypes("AddressTypeName"))
		Dim reader As IDataReader = cmd.FetchData()
		Me.rowxAddressTypes.AddressTypeID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxAddressTypesUpdated(New xAddressTypesEventArgs(Me.rowxAddressTypes, StatementType.Insert))
		Me.EndLevelXaddresstypes()
	End Sub

	''' <summary>
	''' Writes only the name, matched by AddressTypeID; the key itself is never updated.
	''' </summary>
	Private Sub UpdateXaddresstypes()
		Me.CheckOptimisticConcurrencyXaddresstypes()
		Me.AfterConfirmXaddresstypes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xAddressTypes] SET [AddressTypeName]=@AddressTypeName  WHERE [AddressTypeID] = @AddressTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxAddressTypes("AddressTypeName"))
		cmd.SetParameter(1, Me.rowxAddressTypes("AddressTypeID"))
		cmd.ExecuteStmt()
		Me.OnxAddressTypesUpdated(New xAddressTypesEventArgs(Me.rowxAddressTypes, StatementType.Update))
		Me.EndLevelXaddresstypes()
	End Sub

	''' <summary>
	''' Runs on the clone made in ReadRowXaddresstypes. The Updating and Updated events are raised
	''' with StatementType.Delete around the DELETE statement.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXaddresstypes()
		Me.AfterConfirmXaddresstypes()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xAddressTypes]  WHERE [AddressTypeID] = @AddressTypeID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxAddressTypes("AddressTypeID"))
		cmd.ExecuteStmt()
		Me.OnxAddressTypesUpdated(New xAddressTypesEventArgs(Me.rowxAddressTypes, StatementType.Delete))
		Me.rowxAddressTypes.Delete
		sMode122 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXaddresstypes()
		Me.Gx_mode = sMode122
	End Sub

	Private Sub EndLevelXaddresstypes()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' The key is read from rowxAddressTypes, so that row must be set before this runs. maxRows
	''' below 0 gives an unbounded query, startRow 0 gives TOP maxRows, and any other startRow gives
	''' a ROW_NUMBER window.
	''' </summary>
	Private Sub ScanByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AddressTypeID] = @AddressTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString122 & "  FROM [xAddressTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressTypeID]"
			Else
				' For example, startRow 10 with maxRows 5 keeps DK_PAGENUM 11 through 15. These
				' bounds are built from integers, not from caller text.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString122 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressTypeID] ) AS DK_PAGENUM   FROM [xAddressTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString122 & " FROM [xAddressTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressTypeID] "
		End If
		cmxAddressTypesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressTypesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressTypesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
		End If
		cmxAddressTypesSelect4.SetParameter(0, Me.rowxAddressTypes("AddressTypeID"))
		Me.xAddressTypesSelect4 = cmxAddressTypesSelect4.FetchData
		' Cleared here so that only ScanLoadXaddresstypes, finding a row, sets it to 1.
		Me.RcdFound122 = 0
		Me.ScanLoadXaddresstypes()
		Me.LoadDataXaddresstypes(maxRows)
	End Sub

	''' <summary>
	''' The same three query shapes as ScanByAddressTypeID, but with no WHERE clause and no
	''' parameter.
	''' </summary>
	Private Sub ScanStartXaddresstypes(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString122 & "  FROM [xAddressTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressTypeID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString122 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressTypeID] ) AS DK_PAGENUM   FROM [xAddressTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString122 & " FROM [xAddressTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressTypeID] "
		End If
		cmxAddressTypesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xAddressTypesSelect4 = cmxAddressTypesSelect4.FetchData
		Me.RcdFound122 = 0
		Me.ScanLoadXaddresstypes()
		Me.LoadDataXaddresstypes(maxRows)
	End Sub

	''' <summary>
	''' Moves the reader forward and copies the next row into the fresh current row, if there is
	''' one.
	''' </summary>
	Private Sub ScanNextXaddresstypes()
		cmxAddressTypesSelect4.HasMoreRows = Me.xAddressTypesSelect4.Read()
		Me.RcdFound122 = 0
		Me.ScanLoadXaddresstypes()
	End Sub

	''' <summary>
	''' Writes into whatever row rowxAddressTypes points at, which is why a new row is created
	''' before each scan step.
	''' </summary>
	Private Sub ScanLoadXaddresstypes()
		Me.Gx_mode = StatementType.Select
		If cmxAddressTypesSelect4.HasMoreRows Then
			Me.RcdFound122 = 1
			Me.rowxAddressTypes("AddressTypeID") = Me.dsDefault.Db.GetInt64(Me.xAddressTypesSelect4, 0)
			Me.rowxAddressTypes("AddressTypeName") = Me.dsDefault.Db.GetString(Me.xAddressTypesSelect4, 1)
		End If
	End Sub

	Private Sub ScanEndXaddresstypes()
		Me.xAddressTypesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXaddresstypes()
		Me.OnxAddressTypesUpdating(New xAddressTypesEventArgs(Me.rowxAddressTypes, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXaddresstypes()
		Me.rowxAddressTypes = Me.xAddressTypesSet.xAddressTypes.NewxAddressTypesRow
	End Sub

	''' <summary>
	''' A fresh row must exist before the scan, because ScanLoadXaddresstypes writes into it.
	''' BeginLoadData and EndLoadData bracket the bulk add, and the EnforceConstraints value is
	''' saved and put back.
	''' </summary>
	Private Sub LoadChildXaddresstypes(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXaddresstypes()
		Dim enforceConstraints As Boolean = Me.xAddressTypesSet.EnforceConstraints
		Me.xAddressTypesSet.xAddressTypes.BeginLoadData()
		ScanStartXaddresstypes(startRow, maxRows)
		Me.xAddressTypesSet.xAddressTypes.EndLoadData()
		Me.xAddressTypesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Each loop pass adds the current row, makes a new one and reads ahead. With maxRows -1, count
	''' never equals maxRows, so the loop ends only when the reader is exhausted; with maxRows 3, it
	''' stops after 3 rows.
	''' </summary>
	Private Sub LoadDataXaddresstypes(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound122 = 0) Then
			Me.ScanLoadXaddresstypes()
			While (Not (Me.RcdFound122 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXaddresstypes()
				CreateNewRowXaddresstypes()
				Me.ScanNextXaddresstypes()
			End While
		End If
		' When the loop ends because the reader ran out, RcdFound122 is 0; resetting it here is
		' what lets FillByAddressTypeID report that a row was found.
		If count > 0 Then
			Me.RcdFound122 = 1
		End If
		Me.ScanEndXaddresstypes()
		' Leaves rowxAddressTypes on the last row in the table after the reader has been closed.
		If Me.xAddressTypesSet.xAddressTypes.Count > 0 Then
			Me.rowxAddressTypes = Me.xAddressTypesSet.xAddressTypes(Me.xAddressTypesSet.xAddressTypes.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXaddresstypes, no new row is created, because the key row prepared by
	''' FillByAddressTypeID must be kept for the parameter.
	''' </summary>
	Private Sub LoadByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressTypesSet.EnforceConstraints
		Me.xAddressTypesSet.xAddressTypes.BeginLoadData()
		ScanByAddressTypeID(startRow, maxRows)
		Me.xAddressTypesSet.xAddressTypes.EndLoadData()
		Me.xAddressTypesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressTypesSet.xAddressTypes.Count > 0 Then
			Me.rowxAddressTypes = Me.xAddressTypesSet.xAddressTypes(Me.xAddressTypesSet.xAddressTypes.Count - 1)
		End If
	End Sub

	Private Sub AddRowXaddresstypes()
		Me.xAddressTypesSet.xAddressTypes.AddxAddressTypesRow(Me.rowxAddressTypes)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each INSERT, UPDATE or DELETE, still inside the open transaction.
	''' </summary>
	Public Event xAddressTypesUpdated As xAddressTypesUpdateEventHandler
	Private Sub OnxAddressTypesUpdated(ByVal e As xAddressTypesEventArgs)
		If Not (Me.xAddressTypesUpdatedEvent Is Nothing) Then
			RaiseEvent xAddressTypesUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each statement. A handler that throws aborts the Update and rolls back every
	''' earlier statement.
	''' </summary>
	Public Event xAddressTypesUpdating As xAddressTypesUpdateEventHandler
	Private Sub OnxAddressTypesUpdating(ByVal e As xAddressTypesEventArgs)
		If Not (Me.xAddressTypesUpdatingEvent Is Nothing) Then
			RaiseEvent xAddressTypesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by the keyed Fill when no row matches. The protected constructor supports
	''' deserialization, as the other two exceptions below do.
	''' </summary>
	<Serializable()> _
	Public Class xAddressTypesNotFoundException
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
	''' Thrown by the concurrency check when the row is locked.
	''' </summary>
	<Serializable()> _
	Public Class xAddressTypesDataLockedException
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
	''' Thrown by the concurrency check when the row is gone or its name no longer matches.
	''' </summary>
	<Serializable()> _
	Public Class xAddressTypesDataChangedException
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
	''' Disposes the DataStore made by InitializeMembers; the next operation builds a new one.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-operation state and resolves the transaction. A missing or slot-sourced
	''' transaction is reloaded from the current thread's named data slot each time.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound122 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__AddressTypeNameOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Must come after the assignment above, because the Transaction setter clears this
			' flag.
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
