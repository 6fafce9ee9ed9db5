#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

Public Class xContactsDataAdapter
	Implements System.Data.IDataAdapter, IxContactsDataAdapter

	''' <summary>
	''' The dataset the current call fills or writes; InitializeMembers replaces it with a new empty
	''' set, and each public method then overwrites it with its own argument.
	''' </summary>
	Private xContactsSet As xContactsDataSet
	''' <summary>
	''' Transaction in use for the call; Initialize may take it from the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread slot; Initialize then refreshes it
	''' on every call, whereas a transaction set through the Transaction property is left alone.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the working row and its statement type to xContactsUpdating, raised before the SQL
	''' runs, and to xContactsUpdated, raised after.
	''' </summary>
	Public Class xContactsEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xContactsDataSet.xContactsRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xContactsDataSet.xContactsRow
		Public Property Row() As xContactsDataSet.xContactsRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub xContactsUpdateEventHandler(ByVal sender As Object, ByVal e As xContactsEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' The working row: FillBy methods put the filter value into a detached new row here, scans
	''' copy reader columns into it before it is added, and Update points it at each changed row in
	''' turn.
	''' </summary>
	Private rowxContacts As xContactsDataSet.xContactsRow
	''' <summary>
	''' Created lazily by GetFillParameters; when a caller sets its ContactID value, Fill(dataSet)
	''' filters by that ID instead of loading every row.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order is fixed: ScanLoadXcontacts and the concurrency check read ordinals 0 to 7 in
	''' exactly this order, so a column added here must be added there at the same position.
	''' </summary>
	Private ReadOnly m_SelectString129 As String = "TM1.[ContactID], TM1.[ContactLastName], TM1.[ContactCode], TM1.[ContactFirstName], TM1.[ContactIsActive], TM1.[SalutationID], TM1.[CompanyID], TM1.[DepartmentID]"

	''' <summary>
	''' 1 while the reader's current position holds a row that was copied into the working row, 0
	''' otherwise; FillByContactID reads it after loading to decide whether the contact was found.
	''' </summary>
	Private RcdFound129 As Short
	Private IsModified As Short
	Private recordCount As Integer
	''' <summary>
	''' SQL text built by the Scan methods before the command is requested.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean

	''' <summary>
	''' Created anew in InitializeMembers at the start of each public call and disposed by Cleanup
	''' at its end.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Select1 serves the COUNT queries; Select4 serves the row scans, and its reader stays open
	''' across ScanNextXcontacts until ScanEndXcontacts closes it.
	''' </summary>
	Private cmxContactsSelect1 As ReadWriteCommand
	Private xContactsSelect1 As IDataReader
	Private cmxContactsSelect4 As ReadWriteCommand
	Private xContactsSelect4 As IDataReader

	''' <summary>
	''' Current statement type, passed to xContactsUpdating and used by the concurrency check to
	''' skip inserts; sMode129 saves it around EndLevelXcontacts in Delete.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode129 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Every public operation calls this first; Initialize runs before the DataStore is built, so
	''' any transaction picked up from the thread slot is already in daCurrentTransaction when the
	''' connection is requested.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xContactsSet = New xContactsDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Assigning a transaction clears the slot flag so it survives later calls; assigning Nothing
	''' makes Initialize consult the thread slot again.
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
	''' The value is fixed at Passthrough, and assignments are ignored.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The value is fixed at Ignore, and assignments are ignored.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' No database call is made: schemaType is ignored and the tables already present in the
	''' dataset are returned as an array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxContactsDataAdapter Interface "

	''' <summary>
	''' Returns the number of rows the load added to the table. When nothing matches, it throws
	''' xContactsNotFoundException with the "inex" message formatted with the localized "xContacts"
	''' table name.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Integer Implements IxContactsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
		If FillByContactID(dataSet, contactID) = False Then
			Throw New xContactsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
		End If
		' For example, 4 rows before the call and 5 after gives 1.
		Return dataSet.xContacts.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Loads every row unless a ContactID value was set on the array from GetFillParameters, in
	''' which case it delegates to the ID overload and so throws when that contact is absent.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As xContactsDataSet) As Integer Implements IxContactsDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' The value goes through its string form, so a value that is not a whole number raises
			' FormatException from Long.Parse.
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xContactsSet = dataSet
				Me.LoadChildXcontacts(0, -1)
				' AcceptChanges marks the loaded rows Unchanged so a later Update does not insert
				' them again; it also accepts any pending edits the caller already had in this
				' dataset.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xContacts.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' The detached row made here carries ContactID as the query parameter and then becomes the
	''' first target the scan copies into; the result is True only when at least one row was loaded.
	''' </summary>
	Public Overridable Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Boolean Implements IxContactsDataAdapter.FillByContactID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts.ContactID = contactID
		Try
			Me.LoadByContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' LoadDataXcontacts leaves RcdFound129 at 1 whenever it added a row, even after the reader
		' ran out of rows.
		If RcdFound129 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' The return value is 0 whatever is loaded; use the dataset's row count or
	''' GetRecordCountBySalutationID for a count.
	''' </summary>
	Public Overridable Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long) As Integer Implements IxContactsDataAdapter.FillBySalutationID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("SalutationID") = salutationID
		Try
			Me.LoadBySalutationID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' startRow is a zero-based offset and maxRows a page size; startRow 20 with maxRows 10 selects
	''' row numbers 21 to 30 in ContactID order.
	''' </summary>
	Public Overridable Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageBySalutationID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("SalutationID") = salutationID
		Try
			Me.LoadBySalutationID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Only the DataStore is needed here, because the count is read straight from the reader and no
	''' dataset is touched.
	''' </summary>
	Public Overridable Function GetRecordCountBySalutationID(ByVal salutationID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountBySalutationID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountBySalutationID(salutationID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' The COUNT runs WITH (NOLOCK), so it can include rows from uncommitted transactions and may
	''' not match what a following page load returns.
	''' </summary>
	Private Function GetInternalRecordCountBySalutationID(ByVal salutationID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [SalutationID] = @SalutationID ", False)
		' A parameter is added only when the command has none; otherwise the existing parameter is
		' reused and only its value is set.
		If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		cmxContactsSelect1.SetParameter(0, salutationID)
		Me.xContactsSelect1 = Me.cmxContactsSelect1.FetchData
		' A NULL result is treated as 0; COUNT(*) yields an int, hence GetInt32.
		If Me.xContactsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactsSelect1.GetInt32(0)
		End If
		Me.xContactsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Same pattern as FillBySalutationID, but the filter is on CompanyID; it returns 0 regardless
	''' of rows loaded.
	''' </summary>
	Public Overridable Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long) As Integer Implements IxContactsDataAdapter.FillByCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("CompanyID") = companyID
		Try
			Me.LoadByCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' The paging rules match FillPageBySalutationID; only the filter column differs.
	''' </summary>
	Public Overridable Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("CompanyID") = companyID
		Try
			Me.LoadByCompanyID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountByCompanyID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByCompanyID(companyID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' The same COUNT WITH (NOLOCK) shape as the salutation count, but filtered on CompanyID.
	''' </summary>
	Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmxContactsSelect1.SetParameter(0, companyID)
		Me.xContactsSelect1 = Me.cmxContactsSelect1.FetchData
		If Me.xContactsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactsSelect1.GetInt32(0)
		End If
		Me.xContactsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Same pattern as the other FillBy methods, but the filter is on DepartmentID; it returns 0
	''' regardless of rows loaded.
	''' </summary>
	Public Overridable Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long) As Integer Implements IxContactsDataAdapter.FillByDepartmentID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("DepartmentID") = departmentID
		Try
			Me.LoadByDepartmentID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByDepartmentID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
		Me.rowxContacts("DepartmentID") = departmentID
		Try
			Me.LoadByDepartmentID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByDepartmentID(ByVal departmentID As Long) As Integer Implements IxContactsDataAdapter.GetRecordCountByDepartmentID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByDepartmentID(departmentID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' The same COUNT shape, but filtered on DepartmentID.
	''' </summary>
	Private Function GetInternalRecordCountByDepartmentID(ByVal departmentID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [DepartmentID] = @DepartmentID ", False)
		If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmxContactsSelect1.SetParameter(0, departmentID)
		Me.xContactsSelect1 = Me.cmxContactsSelect1.FetchData
		If Me.xContactsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactsSelect1.GetInt32(0)
		End If
		Me.xContactsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' A typed dataset is filled directly; any other DataSet gets a new typed set filled and merged
	''' into it, and the return is then the number of rows in that temporary set.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxContactsDataAdapter.Fill
		Me.xContactsSet = TryCast(dataSet, xContactsDataSet)
		If Not Me.xContactsSet Is Nothing Then
			Return Me.Fill(Me.xContactsSet)
		End If
		Me.xContactsSet = New xContactsDataSet
		Me.Fill(Me.xContactsSet)
		dataSet.Merge(Me.xContactsSet)
		Return xContactsSet.xContacts.Rows.Count
	End Function

	''' <summary>
	''' An unfiltered page in ContactID order; the return value is 0, so callers pair it with
	''' GetRecordCount for totals.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xContactsSet = dataSet
		Try
			Me.LoadChildXcontacts(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxContactsDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts the whole table WITH (NOLOCK); no parameters are involved.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxContactsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) ", False)
		Me.xContactsSelect1 = Me.cmxContactsSelect1.FetchData
		If Me.xContactsSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xContactsSelect1.GetInt32(0)
		End If
		Me.xContactsSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' The same one-element array comes back on every call, so a caller can set its Value and then
	''' call Fill(dataSet) to load a single contact.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterContactID As DbParameter = factory.CreateParameter
			selectCommandParameterContactID.ParameterName = "ContactID"
			selectCommandParameterContactID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterContactID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' The assignment to typedSet casts implicitly, so a DataSet of another type raises
	''' InvalidCastException, while Nothing reaches the ArgumentException branch below.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxContactsDataAdapter.Update
		Dim xContacts As xContactsDataSet.xContactsRow

		Dim typedSet As xContactsDataSet = dataSet
		Me.InitializeMembers()
		Me.xContactsSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xContactsSet Is Nothing Then
			Try
				' All row changes run in one transaction: the first failure rolls everything back
				' and rethrows, and AcceptChanges runs only after Commit, so a failed call leaves
				' the dataset's row states untouched.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xContacts
				For Each xContacts In Me.xContactsSet.xContacts
					Me.rowxContacts = xContacts
					' Enumerating the table includes Deleted rows, which is how deletions reach
					' this loop; Unchanged rows are skipped.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxContacts) Then
						' Must run before the branch below: it sets Gx_mode, snapshots the
						' original values used by the concurrency check and sets _Gxremove for
						' Deleted rows.
						ReadRowXcontacts()
						If Me.rowxContacts.RowState = DataRowState.Added Then
							Me.InsertXcontacts()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXcontacts()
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

	''' <summary>
	''' Adds the working row, already filled from the reader, to the table.
	''' </summary>
	Private Sub LoadRowXcontacts()
		AddRowXcontacts()
	End Sub

	''' <summary>
	''' Snapshot of the row's original column values, compared with the stored row by
	''' CheckOptimisticConcurrencyXcontacts.
	''' </summary>
	Private m__ContactLastNameOriginal As Object
	Private m__ContactCodeOriginal As Object
	Private m__ContactFirstNameOriginal As Object
	Private m__ContactIsActiveOriginal As Object
	Private m__SalutationIDOriginal As Object
	Private m__CompanyIDOriginal As Object
	Private m__DepartmentIDOriginal As Object

	''' <summary>
	''' Added rows have no Original version, so current values are taken for them. A Deleted row's
	''' current values cannot be read, so the working row is swapped for a copy of its original
	''' data, which later code reads ContactID from.
	''' </summary>
	Private Sub ReadRowXcontacts()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxContacts.RowState)
		If Me.rowxContacts.RowState <> DataRowState.Added Then
			Me.m__ContactLastNameOriginal = Me.rowxContacts("ContactLastName", DataRowVersion.Original)
			Me.m__ContactCodeOriginal = Me.rowxContacts("ContactCode", DataRowVersion.Original)
			Me.m__ContactFirstNameOriginal = Me.rowxContacts("ContactFirstName", DataRowVersion.Original)
			Me.m__ContactIsActiveOriginal = Me.rowxContacts("ContactIsActive", DataRowVersion.Original)
			Me.m__SalutationIDOriginal = Me.rowxContacts("SalutationID", DataRowVersion.Original)
			Me.m__CompanyIDOriginal = Me.rowxContacts("CompanyID", DataRowVersion.Original)
			Me.m__DepartmentIDOriginal = Me.rowxContacts("DepartmentID", DataRowVersion.Original)
		Else
			Me.m__ContactLastNameOriginal = Me.rowxContacts("ContactLastName")
			Me.m__ContactCodeOriginal = Me.rowxContacts("ContactCode")
			Me.m__ContactFirstNameOriginal = Me.rowxContacts("ContactFirstName")
			Me.m__ContactIsActiveOriginal = Me.rowxContacts("ContactIsActive")
			Me.m__SalutationIDOriginal = Me.rowxContacts("SalutationID")
			Me.m__CompanyIDOriginal = Me.rowxContacts("CompanyID")
			Me.m__DepartmentIDOriginal = Me.rowxContacts("DepartmentID")
		End If
		Me._Gxremove = (Me.rowxContacts.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxContacts = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxContacts)
		End If
	End Sub

	''' <summary>
	''' Skipped for inserts. Otherwise the stored row is read WITH (UPDLOCK) inside the update
	''' transaction, so it stays locked until commit, and all seven non-key columns are compared
	''' with the snapshot. A missing row or any difference throws xContactsDataChangedException; a
	''' lock conflict throws xContactsDataLockedException.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcontacts()
		If Not Me.Gx_mode = StatementType.Insert Then
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ContactID], [ContactLastName], [ContactCode], [ContactFirstName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID] FROM [xContacts] WITH (UPDLOCK) WHERE [ContactID] = @ContactID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowxContacts("ContactID"))
			Dim reader As IDataReader = cmd.FetchData()
			If cmd.Locked Then
				reader.Close()
				Throw New xContactsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xContacts")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ContactLastNameOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ContactCodeOriginal, Me.dsDefault.Db.GetString(reader, 2)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ContactFirstNameOriginal, Me.dsDefault.Db.GetString(reader, 3)) _
					AndAlso Me.m__ContactIsActiveOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 4)) _
					AndAlso Me.m__SalutationIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 5)) _
					AndAlso Me.m__CompanyIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 6)) _
					AndAlso Me.m__DepartmentIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 7))) Then
				reader.Close()
				Throw New xContactsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xContacts")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' The concurrency check does nothing because Gx_mode is Insert. xContactsUpdating is raised
	''' before the parameters are read, so handlers can still change the values that get written.
	''' </summary>
	Private Sub InsertXcontacts()
		Me.CheckOptimisticConcurrencyXcontacts()
		Me.AfterConfirmXcontacts()
		' SCOPE_IDENTITY returns the identity generated in this statement's scope, so identities
		' created by triggers on other tables do not affect it.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xContacts] ([ContactLastName], [ContactCode], [ContactFirstName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES (@ContactLastName, @ContactCode, @ContactFirstName, @ContactIsActive, @SalutationID, @CompanyID, @DepartmentID); SELECT SCOPE_IDENTITY()", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactLastName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactFirstName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactIsActive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContacts("ContactLastName"))
		cmd.SetParameter(1, Me.rowxContacts("ContactCode"))
		cmd.SetParameter(2, Me.rowxContacts("ContactFirstName"))
		cmd.SetParameter(3, Me.rowxContacts("ContactIsActive"))
		cmd.SetParameter(4, Me.rowxContacts("SalutationID"))
		cmd.SetParameter(5, Me.rowxContacts("CompanyID"))
		cmd.SetParameter(6, Me.rowxContacts("DepartmentID"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY comes back as a decimal; converting it and storing it in the row replaces
		' whatever ContactID the row held locally.
		Me.rowxContacts.ContactID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		Me.OnxContactsUpdated(New xContactsEventArgs(Me.rowxContacts, StatementType.Insert))
		Me.EndLevelXcontacts()
	End Sub

	''' <summary>
	''' Every column is overwritten by key; the UPDLOCK taken in the concurrency check holds the row
	''' from the check until commit.
	''' </summary>
	Private Sub UpdateXcontacts()
		Me.CheckOptimisticConcurrencyXcontacts()
		Me.AfterConfirmXcontacts()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xContacts] SET [ContactLastName]=@ContactLastName, [ContactCode]=@ContactCode, [ContactFirstName]=@ContactFirstName, [ContactIsActive]=@ContactIsActive, [SalutationID]=@SalutationID, [CompanyID]=@CompanyID, [DepartmentID]=@DepartmentID  WHERE [ContactID] = @ContactID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactLastName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactCode", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactFirstName", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactIsActive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxContacts("ContactLastName"))
		cmd.SetParameter(1, Me.rowxContacts("ContactCode"))
		cmd.SetParameter(2, Me.rowxContacts("ContactFirstName"))
		cmd.SetParameter(3, Me.rowxContacts("ContactIsActive"))
		cmd.SetParameter(4, Me.rowxContacts("SalutationID"))
		cmd.SetParameter(5, Me.rowxContacts("CompanyID"))
		cmd.SetParameter(6, Me.rowxContacts("DepartmentID"))
		cmd.SetParameter(7, Me.rowxContacts("ContactID"))
		cmd.ExecuteStmt()
		Me.OnxContactsUpdated(New xContactsEventArgs(Me.rowxContacts, StatementType.Update))
		Me.EndLevelXcontacts()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete so the concurrency check runs and xContactsUpdating reports a
	''' delete.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXcontacts()
		Me.AfterConfirmXcontacts()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xContacts]  WHERE [ContactID] = @ContactID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		' ForeignKeyError is added to the error mask so a foreign-key failure is reported through
		' cmd.ForeignKeyError, which then triggers the reference checks.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowxContacts("ContactID"))
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckDeleteErrorsXcontacts()
		End If
		Me.OnxContactsUpdated(New xContactsEventArgs(Me.rowxContacts, StatementType.Delete))
		' Deletes the working row, which ReadRowXcontacts replaced with a copy of the original
		' data.
		Me.rowxContacts.Delete
		' Gx_mode is saved and restored around EndLevelXcontacts so the delete leaves the mode as
		' it found it.
		sMode129 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXcontacts()
		Me.Gx_mode = sMode129
	End Sub

	''' <summary>
	''' Checks five referencing tables in a fixed order, and the first one holding a row for this
	''' contact decides which InvalidDeleteException is thrown. When none do, it returns quietly and
	''' Delete carries on.
	''' </summary>
	Private Sub CheckDeleteErrorsXcontacts()
		' iGoodsReceived and iJob refer to the contact through iEmployeeContactContactID; the
		' other three tables use ContactID.
		Dim cmiGoodsReceived As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [GoodsReceivedID] FROM [iGoodsReceived] WITH (NOLOCK) WHERE [iEmployeeContactContactID] = @ContactID ", False)
		If cmiGoodsReceived.IDbCommand.Parameters.Count = 0 Then
			cmiGoodsReceived.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiGoodsReceived.SetParameter(0, Me.rowxContacts("ContactID"))
		Dim iGoodsReceivedReader As IDataReader = cmiGoodsReceived.FetchData()
		If cmiGoodsReceived.HasMoreRows Then
			iGoodsReceivedReader.Close()
			Throw New iGoodsReceivedInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iGoodsReceived"))
		End If
		iGoodsReceivedReader.Close()

		Dim cmiJob As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [JobID] FROM [iJob] WITH (NOLOCK) WHERE [iEmployeeContactContactID] = @ContactID ", False)
		If cmiJob.IDbCommand.Parameters.Count = 0 Then
			cmiJob.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiJob.SetParameter(0, Me.rowxContacts("ContactID"))
		Dim iJobReader As IDataReader = cmiJob.FetchData()
		If cmiJob.HasMoreRows Then
			iJobReader.Close()
			Throw New iJobInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iJob"))
		End If
		iJobReader.Close()

		Dim cmiItemCheckOut As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If cmiItemCheckOut.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOut.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOut.SetParameter(0, Me.rowxContacts("ContactID"))
		Dim iItemCheckOutReader As IDataReader = cmiItemCheckOut.FetchData()
		If cmiItemCheckOut.HasMoreRows Then
			iItemCheckOutReader.Close()
			Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))
		End If
		iItemCheckOutReader.Close()

		Dim cmiTransaction As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [iTransactionID] FROM [iTransaction] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If cmiTransaction.IDbCommand.Parameters.Count = 0 Then
			cmiTransaction.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiTransaction.SetParameter(0, Me.rowxContacts("ContactID"))
		Dim iTransactionReader As IDataReader = cmiTransaction.FetchData()
		If cmiTransaction.HasMoreRows Then
			iTransactionReader.Close()
			Throw New iTransactionInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iTransaction"))
		End If
		iTransactionReader.Close()

		Dim cmxUsers As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If cmxUsers.IDbCommand.Parameters.Count = 0 Then
			cmxUsers.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmxUsers.SetParameter(0, Me.rowxContacts("ContactID"))
		Dim xUsersReader As IDataReader = cmxUsers.FetchData()
		If cmxUsers.HasMoreRows Then
			xUsersReader.Close()
			Throw New xUsersInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xUsers"))
		End If
		xUsersReader.Close()

	End Sub

	Private Sub EndLevelXcontacts()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Three query shapes are used: maxRows below 0 returns all matches, startRow 0 uses TOP
	''' maxRows, and any other start uses a ROW_NUMBER window. For example, startRow 0 with maxRows
	''' 25 gives TOP 25, and startRow 50 with maxRows 25 gives row numbers 51 to 75.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				' Only integers are concatenated into the SQL text; the filter value always
				' travels as a parameter.
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString129 & "  FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString129 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString129 & " FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID] "
		End If
		cmxContactsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmxContactsSelect4.SetParameter(0, Me.rowxContacts("ContactID"))
		Me.xContactsSelect4 = cmxContactsSelect4.FetchData
		' RcdFound129 is cleared first so that ScanLoadXcontacts sets it to 1 only when the reader
		' has a row; LoadDataXcontacts then starts from that state.
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
		Me.LoadDataXcontacts(maxRows)
	End Sub

	Private Sub ScanBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[SalutationID] = @SalutationID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString129 & "  FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString129 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString129 & " FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID] "
		End If
		cmxContactsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		cmxContactsSelect4.SetParameter(0, Me.rowxContacts("SalutationID"))
		Me.xContactsSelect4 = cmxContactsSelect4.FetchData
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
		Me.LoadDataXcontacts(maxRows)
	End Sub

	Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString129 & "  FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString129 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString129 & " FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID] "
		End If
		cmxContactsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmxContactsSelect4.SetParameter(0, Me.rowxContacts("CompanyID"))
		Me.xContactsSelect4 = cmxContactsSelect4.FetchData
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
		Me.LoadDataXcontacts(maxRows)
	End Sub

	Private Sub ScanByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[DepartmentID] = @DepartmentID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString129 & "  FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString129 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString129 & " FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID] "
		End If
		cmxContactsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxContactsSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxContactsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
		End If
		cmxContactsSelect4.SetParameter(0, Me.rowxContacts("DepartmentID"))
		Me.xContactsSelect4 = cmxContactsSelect4.FetchData
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
		Me.LoadDataXcontacts(maxRows)
	End Sub

	''' <summary>
	''' The unfiltered variant uses the same three query shapes, but the command has no parameters.
	''' </summary>
	Private Sub ScanStartXcontacts(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString129 & "  FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString129 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString129 & " FROM [xContacts] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactID] "
		End If
		cmxContactsSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xContactsSelect4 = cmxContactsSelect4.FetchData
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
		Me.LoadDataXcontacts(maxRows)
	End Sub

	''' <summary>
	''' Advances the open reader, records whether a row exists and copies it into the working row,
	''' which the caller has just replaced with a fresh detached row.
	''' </summary>
	Private Sub ScanNextXcontacts()
		cmxContactsSelect4.HasMoreRows = Me.xContactsSelect4.Read()
		Me.RcdFound129 = 0
		Me.ScanLoadXcontacts()
	End Sub

	''' <summary>
	''' Copies columns by ordinal in the order of m_SelectString129 into the working row; when the
	''' reader has no current row, the row is left as it is and RcdFound129 stays 0.
	''' </summary>
	Private Sub ScanLoadXcontacts()
		Me.Gx_mode = StatementType.Select
		If cmxContactsSelect4.HasMoreRows Then
			Me.RcdFound129 = 1
			Me.rowxContacts("ContactID") = Me.dsDefault.Db.GetInt64(Me.xContactsSelect4, 0)
			Me.rowxContacts("ContactLastName") = Me.dsDefault.Db.GetString(Me.xContactsSelect4, 1)
			Me.rowxContacts("ContactCode") = Me.dsDefault.Db.GetString(Me.xContactsSelect4, 2)
			Me.rowxContacts("ContactFirstName") = Me.dsDefault.Db.GetString(Me.xContactsSelect4, 3)
			Me.rowxContacts("ContactIsActive") = Me.dsDefault.Db.GetBoolean(Me.xContactsSelect4, 4)
			Me.rowxContacts("SalutationID") = Me.dsDefault.Db.GetInt64(Me.xContactsSelect4, 5)
			Me.rowxContacts("CompanyID") = Me.dsDefault.Db.GetInt64(Me.xContactsSelect4, 6)
			Me.rowxContacts("DepartmentID") = Me.dsDefault.Db.GetInt64(Me.xContactsSelect4, 7)
		End If
	End Sub

	Private Sub ScanEndXcontacts()
		Me.xContactsSelect4.Close()
	End Sub

	Private Sub AfterConfirmXcontacts()
		Me.OnxContactsUpdating(New xContactsEventArgs(Me.rowxContacts, Me.Gx_mode))
	End Sub

	''' <summary>
	''' Scans write into rowxContacts before it is added, so each loaded record needs its own fresh
	''' detached row.
	''' </summary>
	Private Sub CreateNewRowXcontacts()
		Me.rowxContacts = Me.xContactsSet.xContacts.NewxContactsRow
	End Sub

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraints during the bulk load, and
	''' EndLoadData re-enables them, so a duplicate key shows up there as a constraint exception.
	''' The dataset's EnforceConstraints is then restored to its value before the load.
	''' </summary>
	Private Sub LoadChildXcontacts(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcontacts()
		Dim enforceConstraints As Boolean = Me.xContactsSet.EnforceConstraints
		Me.xContactsSet.xContacts.BeginLoadData()
		ScanStartXcontacts(startRow, maxRows)
		Me.xContactsSet.xContacts.EndLoadData()
		Me.xContactsSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' The loop adds the current row, makes a new detached row and advances the reader. It stops
	''' when the reader runs out or count reaches maxRows, and since count starts at 0 and only
	''' grows, a maxRows of -1 never stops it.
	''' </summary>
	Private Sub LoadDataXcontacts(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound129 = 0) Then
			' Re-copies the same reader row already loaded by the Scan method; the copy is
			' repeatable and the reader is not advanced.
			Me.ScanLoadXcontacts()
			While (Not (Me.RcdFound129 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXcontacts()
				CreateNewRowXcontacts()
				Me.ScanNextXcontacts()
			End While
		End If
		' A loop that ends because the reader ran out leaves RcdFound129 at 0, so it is set back
		' to 1 here whenever rows were added, which FillByContactID depends on.
		If count > 0 Then
			Me.RcdFound129 = 1
		End If
		Me.ScanEndXcontacts()
		' After loading, the working row points to the table's last row, which may be a row the
		' dataset held before this call.
		If Me.xContactsSet.xContacts.Count > 0 Then
			Me.rowxContacts = Me.xContactsSet.xContacts(Me.xContactsSet.xContacts.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildXcontacts, no new row is created first: the detached row made by
	''' FillByContactID, holding the filter value, is the first scan target.
	''' </summary>
	Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactsSet.EnforceConstraints
		Me.xContactsSet.xContacts.BeginLoadData()
		ScanByContactID(startRow, maxRows)
		Me.xContactsSet.xContacts.EndLoadData()
		Me.xContactsSet.EnforceConstraints = enforceConstraints
		If Me.xContactsSet.xContacts.Count > 0 Then
			Me.rowxContacts = Me.xContactsSet.xContacts(Me.xContactsSet.xContacts.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same as LoadByContactID, but the filter value comes from the SalutationID already placed in
	''' the working row.
	''' </summary>
	Private Sub LoadBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactsSet.EnforceConstraints
		Me.xContactsSet.xContacts.BeginLoadData()
		ScanBySalutationID(startRow, maxRows)
		Me.xContactsSet.xContacts.EndLoadData()
		Me.xContactsSet.EnforceConstraints = enforceConstraints
		If Me.xContactsSet.xContacts.Count > 0 Then
			Me.rowxContacts = Me.xContactsSet.xContacts(Me.xContactsSet.xContacts.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same as LoadByContactID, but it reads the CompanyID filter value from the working row.
	''' </summary>
	Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactsSet.EnforceConstraints
		Me.xContactsSet.xContacts.BeginLoadData()
		ScanByCompanyID(startRow, maxRows)
		Me.xContactsSet.xContacts.EndLoadData()
		Me.xContactsSet.EnforceConstraints = enforceConstraints
		If Me.xContactsSet.xContacts.Count > 0 Then
			Me.rowxContacts = Me.xContactsSet.xContacts(Me.xContactsSet.xContacts.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same as LoadByContactID, but it reads the DepartmentID filter value from the working row.
	''' </summary>
	Private Sub LoadByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xContactsSet.EnforceConstraints
		Me.xContactsSet.xContacts.BeginLoadData()
		ScanByDepartmentID(startRow, maxRows)
		Me.xContactsSet.xContacts.EndLoadData()
		Me.xContactsSet.EnforceConstraints = enforceConstraints
		If Me.xContactsSet.xContacts.Count > 0 Then
			Me.rowxContacts = Me.xContactsSet.xContacts(Me.xContactsSet.xContacts.Count - 1)
		End If
	End Sub

	Private Sub AddRowXcontacts()
		Me.xContactsSet.xContacts.AddxContactsRow(Me.rowxContacts)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after each insert, update or delete statement with the affected row. An exception
	''' from a handler reaches Update's catch and rolls back the whole batch.
	''' </summary>
	Public Event xContactsUpdated As xContactsUpdateEventHandler
	Private Sub OnxContactsUpdated(ByVal e As xContactsEventArgs)
		If Not (Me.xContactsUpdatedEvent Is Nothing) Then
			RaiseEvent xContactsUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write with the working row and Gx_mode; handlers may change row values
	''' before they are bound as parameters.
	''' </summary>
	Public Event xContactsUpdating As xContactsUpdateEventHandler
	Private Sub OnxContactsUpdating(ByVal e As xContactsEventArgs)
		If Not (Me.xContactsUpdatingEvent Is Nothing) Then
			RaiseEvent xContactsUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by the ID fill when no contact matches; the protected constructor keeps the type
	''' serializable.
	''' </summary>
	<Serializable()> _
	Public Class xContactsNotFoundException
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
	''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class xContactsDataLockedException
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
	''' Thrown when the stored row is missing or differs from the snapshot taken before an update or
	''' delete.
	''' </summary>
	<Serializable()> _
	Public Class xContactsDataChangedException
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
	''' The five InvalidDeleteException types that follow each name one referencing table, so
	''' callers can tell which reference blocked a delete.
	''' </summary>
	<Serializable()> _
	Public Class iGoodsReceivedInvalidDeleteException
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


	<Serializable()> _
	Public Class iJobInvalidDeleteException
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


	<Serializable()> _
	Public Class iItemCheckOutInvalidDeleteException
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


	<Serializable()> _
	Public Class iTransactionInvalidDeleteException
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


	<Serializable()> _
	Public Class xUsersInvalidDeleteException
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
	''' Disposes the DataStore made by InitializeMembers. All per-call state lives in fields, so two
	''' overlapping calls on one instance would overwrite each other's connection and working row.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call state. The originals hold placeholder objects until ReadRowXcontacts
	''' fills them for a row being saved.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound129 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		Me.m__ContactLastNameOriginal = New Object()
		Me.m__ContactCodeOriginal = New Object()
		Me.m__ContactFirstNameOriginal = New Object()
		Me.m__ContactIsActiveOriginal = New Object()
		Me.m__SalutationIDOriginal = New Object()
		Me.m__CompanyIDOriginal = New Object()
		Me.m__DepartmentIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The thread-slot transaction is refreshed whenever none is set or the current one came
		' from the slot. The flag must be set after the assignment, because the Transaction setter
		' clears it.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
