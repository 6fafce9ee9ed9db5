#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Every public fill, count and update call rebuilds its working state through InitializeMembers
''' and disposes dsDefault in Cleanup. Calls share the fields below, so calls on one instance must
''' not overlap.
''' </summary>
Public Class xAddressesDataAdapter
	Implements System.Data.IDataAdapter, IxAddressesDataAdapter

	''' <summary>
	''' Points at the caller's DataSet during a call, so scanned rows go straight into it and Update
	''' walks its rows.
	''' </summary>
	Private xAddressesSet As xAddressesDataSet
	''' <summary>
	''' Transaction the commands run under. It is either set by the caller or picked up by
	''' Initialize from the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot. Initialize then refreshes it on
	''' each call, while a transaction the caller set explicitly is left alone.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Payload for the xAddressesUpdating and xAddressesUpdated events: the row being written and
	''' whether it is an insert, update or delete.
	''' </summary>
	Public Class xAddressesEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As xAddressesDataSet.xAddressesRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As xAddressesDataSet.xAddressesRow
		''' <summary>
		''' Settable, unlike StatementType. The adapter only reads the row it passed in, though, and
		''' does not use the value afterwards.
		''' </summary>
		Public Property Row() As xAddressesDataSet.xAddressesRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Signature shared by both row events raised from the insert, update and delete paths.
	''' </summary>
	Public Delegate Sub xAddressesUpdateEventHandler(ByVal sender As Object, ByVal e As xAddressesEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Working row shared by the scan and write methods. Scans fill it from the reader before it is
	''' added, and Update points it at each changed row in turn.
	''' </summary>
	Private rowxAddresses As xAddressesDataSet.xAddressesRow
	''' <summary>
	''' Created lazily by GetFillParameters. When its single value is set, Fill(xAddressesDataSet)
	''' loads just that AddressID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' Column order here is 0 through 8, and ScanLoadXaddresses reads reader columns by those same
	''' indexes.
	''' </summary>
	Private ReadOnly m_SelectString123 As String = "TM1.[AddressID], TM1.[AddressLine1], TM1.[AddressLine2], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[PostcodeID], TM1.[StateID], TM1.[CountryID], TM1.[CompanyID]"

	''' <summary>
	''' Set to 1 when the reader is positioned on a row and 0 otherwise. FillByAddressID turns it
	''' into its found or not-found result.
	''' </summary>
	Private RcdFound123 As Short
	Private IsModified As Short
	''' <summary>
	''' Holds the result of the last COUNT(*) query.
	''' </summary>
	Private recordCount As Integer
	''' <summary>
	''' Text of the SELECT built by the most recent Scan method.
	''' </summary>
	Private scmdbuf As String
	''' <summary>
	''' WHERE clause of the current scan, empty for the unfiltered scan.
	''' </summary>
	Private m_WhereString As String
	''' <summary>
	''' True while Update is handling a row whose state is Deleted, which sends it to Delete instead
	''' of UpdateXaddresses.
	''' </summary>
	Private _Gxremove As Boolean

	''' <summary>
	''' Rebuilt by InitializeMembers on each public call and disposed by Cleanup, so it must not be
	''' used once a call has returned.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Command and reader pair used only for the COUNT(*) queries.
	''' </summary>
	Private cmxAddressesSelect1 As ReadWriteCommand
	Private xAddressesSelect1 As IDataReader
	''' <summary>
	''' Command and reader pair used by all the Scan methods, and kept open across
	''' ScanNextXaddresses until ScanEndXaddresses closes the reader.
	''' </summary>
	Private cmxAddressesSelect4 As ReadWriteCommand
	Private xAddressesSelect4 As IDataReader

	''' <summary>
	''' Current operation. It is passed to the Updating event and lets
	''' CheckOptimisticConcurrencyXaddresses skip inserts.
	''' </summary>
	Private Gx_mode As StatementType
	''' <summary>
	''' Holds Gx_mode while Delete temporarily sets it, so the previous mode can be put back.
	''' </summary>
	Private sMode123 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Runs first in every public method. It replaces xAddressesSet with an empty set, which the
	''' caller's set then overwrites, and resets the counters.
	''' </summary>
	Private Sub InitializeMembers()
		Me.xAddressesSet = New xAddressesDataSet
		' Initialize runs before the DataStore is built, so Transaction has already been resolved
		' from the thread slot when connections are requested.
		Me.Initialize()
		' The store is created with the SQL Server 2005 handler, the SqlClient provider, the
		' configured connection string and the transaction slot name.
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			' Clearing the flag marks this transaction as caller-owned, so Initialize will not
			' replace it with the thread-slot value.
			Me.daCurrentTransaction = value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value. The setter below discards whatever is assigned.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' Fixed value. The setter discards assignments, so schema differences are never
			' reconciled by mappings.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each read, so mappings added to it are lost
			' and have no effect.
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Returns the set's existing tables and leaves the schema as it is, whatever schemaType
		' is. For an empty set the bound is -1, which gives a zero-length array.
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IxAddressesDataAdapter Interface "

	Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Integer Implements IxAddressesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xAddresses.Rows.Count
		' A missing key throws xAddressesNotFoundException rather than returning 0.
		If FillByAddressID(dataSet, addressID) = False Then
			Throw New xAddressesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAddresses")))
		End If
		' Reports rows added to the table. With 3 rows before and the one matching address loaded,
		' 4 - 3 returns 1.
		Return dataSet.xAddresses.Rows.Count - rowsBefore
	End Function

	Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet) As Integer Implements IxAddressesDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.xAddresses.Rows.Count
		' A value placed in the parameter from GetFillParameters turns this into a single-key
		' fill. The value goes through ToString and Long.Parse, so it must be numeric text or a
		' number.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.xAddressesSet = dataSet
				' A startRow of 0 and a maxRows of -1 select every row with no TOP and no paging.
				Me.LoadChildXaddresses(0, -1)
				' Marks the loaded rows Unchanged, so a later Update does not treat them as
				' inserts.
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.xAddresses.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Returns True when a row with this key was read and False otherwise. Unlike Fill(dataSet,
	''' addressID), it does not throw when nothing matches.
	''' </summary>
	Public Overridable Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Boolean Implements IxAddressesDataAdapter.FillByAddressID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		' A detached seed row holds the key that ScanByAddressID binds as @AddressID. The same row
		' receives the first record read and is then added to the table.
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses.AddressID = addressID
		Try
			Me.LoadByAddressID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		' RcdFound123 is still the value left by the scan, because Cleanup does not reset it.
		If RcdFound123 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Loads every address with this CompanyID, ordered by AddressID. It returns 0 rather than a
	''' row count, and GetRecordCountByCompanyID gives the total.
	''' </summary>
	Public Overridable Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long) As Integer Implements IxAddressesDataAdapter.FillByCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		' The seed row carries the filter value that ScanByCompanyID binds as @CompanyID.
		Me.rowxAddresses("CompanyID") = companyID
		Try
			Me.LoadByCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Pages through the CompanyID matches. startRow is zero-based and maxRows caps the page, so
	''' startRow 10 with maxRows 5 loads matches 11 to 15 in AddressID order.
	''' </summary>
	Public Overridable Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("CompanyID") = companyID
		Try
			Me.LoadByCompanyID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts matching rows without loading them. InitializeMembers is inside the Try, so Cleanup
	''' still runs if the query fails.
	''' </summary>
	Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCompanyID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByCompanyID(companyID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Runs a single COUNT(*) query on a fresh connection for the current transaction and returns
	''' the scalar read from the first column.
	''' </summary>
	Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		' Parameters are added only when the command has none, so a command that already carries
		' @CompanyID is bound again at index 0 rather than given a second parameter.
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, companyID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		' A DBNull count is read as 0. Otherwise COUNT(*) comes back as a 32-bit integer, which is
		' why GetInt32 is used.
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Same pattern as FillByCompanyID, filtering on CountryID. It returns 0 rather than the number
	''' of rows loaded.
	''' </summary>
	Public Overridable Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long) As Integer Implements IxAddressesDataAdapter.FillByCountryID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("CountryID") = countryID
		Try
			Me.LoadByCountryID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' CountryID counterpart of FillPageByCompanyID, with the same zero-based startRow and maxRows
	''' page size.
	''' </summary>
	Public Overridable Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCountryID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("CountryID") = countryID
		Try
			Me.LoadByCountryID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the CountryID matches without loading rows, and disposes the store afterwards.
	''' </summary>
	Public Overridable Function GetRecordCountByCountryID(ByVal countryID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCountryID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByCountryID(countryID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByCountryID(ByVal countryID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the count read without waiting on row locks, so it can include uncommitted
		' changes from other transactions.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [CountryID] = @CountryID ", False)
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, countryID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads all addresses with this SuburbID into the caller's set and returns 0.
	''' </summary>
	Public Overridable Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long) As Integer Implements IxAddressesDataAdapter.FillBySuburbID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("SuburbID") = suburbID
		Try
			Me.LoadBySuburbID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' SuburbID page fill. A maxRows of -1 here behaves like FillBySuburbID and loads every match.
	''' </summary>
	Public Overridable Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageBySuburbID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("SuburbID") = suburbID
		Try
			Me.LoadBySuburbID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the SuburbID matches. Pair it with FillPageBySuburbID to work out the number of
	''' pages.
	''' </summary>
	Public Overridable Function GetRecordCountBySuburbID(ByVal suburbID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountBySuburbID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountBySuburbID(suburbID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountBySuburbID(ByVal suburbID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same COUNT(*) shape as the other filters, with the SuburbID value bound as @SuburbID.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [SuburbID] = @SuburbID ", False)
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, suburbID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads all addresses with this StateID and returns 0.
	''' </summary>
	Public Overridable Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long) As Integer Implements IxAddressesDataAdapter.FillByStateID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("StateID") = stateID
		Try
			Me.LoadByStateID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' StateID page fill, using the same startRow and maxRows rules as the other page methods.
	''' </summary>
	Public Overridable Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByStateID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("StateID") = stateID
		Try
			Me.LoadByStateID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the StateID matches through GetInternalRecordCountByStateID, then disposes the store.
	''' </summary>
	Public Overridable Function GetRecordCountByStateID(ByVal stateID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByStateID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByStateID(stateID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByStateID(ByVal stateID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' The single parameter is always bound at index 0, so any added condition must keep
		' @StateID as the first parameter.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [StateID] = @StateID ", False)
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, stateID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads all addresses with this AddressTypeID and returns 0.
	''' </summary>
	Public Overridable Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long) As Integer Implements IxAddressesDataAdapter.FillByAddressTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("AddressTypeID") = addressTypeID
		Try
			Me.LoadByAddressTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' AddressTypeID page fill. A maxRows of 0 builds TOP 0 and loads nothing.
	''' </summary>
	Public Overridable Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByAddressTypeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("AddressTypeID") = addressTypeID
		Try
			Me.LoadByAddressTypeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the AddressTypeID matches without loading rows.
	''' </summary>
	Public Overridable Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByAddressTypeID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByAddressTypeID(addressTypeID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same NOLOCK COUNT(*) as the other filters, restricted to AddressTypeID.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, addressTypeID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads all addresses with this PostcodeID and returns 0.
	''' </summary>
	Public Overridable Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long) As Integer Implements IxAddressesDataAdapter.FillByPostcodeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("PostcodeID") = postcodeID
		Try
			Me.LoadByPostcodeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' PostcodeID page fill, using the same zero-based paging as the other page methods.
	''' </summary>
	Public Overridable Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByPostcodeID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
		Me.rowxAddresses("PostcodeID") = postcodeID
		Try
			Me.LoadByPostcodeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the PostcodeID matches, disposing the store afterwards.
	''' </summary>
	Public Overridable Function GetRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer Implements IxAddressesDataAdapter.GetRecordCountByPostcodeID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByPostcodeID(postcodeID)
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Last of the per-column count queries. The parameter type Int64 matches the Long
		' argument.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [PostcodeID] = @PostcodeID ", False)
		If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
		End If
		cmxAddressesSelect1.SetParameter(0, postcodeID)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' A typed set is filled in place. Any other DataSet is filled through a temporary typed set
	''' that is then merged in.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxAddressesDataAdapter.Fill
		Me.xAddressesSet = TryCast(dataSet, xAddressesDataSet)
		If Not Me.xAddressesSet Is Nothing Then
			' Returns the rows added, as computed by Fill(xAddressesDataSet).
			Return Me.Fill(Me.xAddressesSet)
		End If
		Me.xAddressesSet = New xAddressesDataSet
		Me.Fill(Me.xAddressesSet)
		' Merge copies the loaded rows into the caller's set, where Merge creates the xAddresses
		' table if the set lacks one. The count returned is the size of the temporary table.
		dataSet.Merge(Me.xAddressesSet)
		Return xAddressesSet.xAddresses.Rows.Count
	End Function

	''' <summary>
	''' Pages over the whole table in AddressID order. For example, startRow 20 with maxRows 10
	''' loads rows 21 to 30. It returns 0, and GetRecordCount gives the total.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.xAddressesSet = dataSet
		Try
			Me.LoadChildXaddresses(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Total row count of the table, with no filter.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IxAddressesDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Has no parameters, so nothing needs binding before FetchData.
		cmxAddressesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) ", False)
		Me.xAddressesSelect1 = Me.cmxAddressesSelect1.FetchData
		If Me.xAddressesSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.xAddressesSelect1.GetInt32(0)
		End If
		Me.xAddressesSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Builds the AddressID parameter once, with a SqlClient factory, and hands back the same array
	''' on each call. Setting its Value redirects the next Fill(xAddressesDataSet) to that key.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterAddressID As DbParameter = factory.CreateParameter
			selectCommandParameterAddressID.ParameterName = "AddressID"
			selectCommandParameterAddressID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterAddressID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Writes every added, modified or deleted row in one database transaction. It commits, then
	''' accepts changes locally, and returns 0.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxAddressesDataAdapter.Update
		Dim xAddresses As xAddressesDataSet.xAddressesRow

		' Implicit conversion to the typed set: an untyped DataSet fails here, before any work
		' starts, while Nothing reaches the ArgumentException branch.
		Dim typedSet As xAddressesDataSet = dataSet
		Me.InitializeMembers()
		Me.xAddressesSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.xAddressesSet Is Nothing Then
			Try
				' All statements below share this transaction, so one failing row undoes the rows
				' written before it.
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of xAddresses
				For Each xAddresses In Me.xAddressesSet.xAddresses
					Me.rowxAddresses = xAddresses
					' Unchanged rows are skipped, so only rows with pending edits cause SQL.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowxAddresses) Then
						' Must run before the branch. It captures the original values for the
						' concurrency check, sets Gx_mode and _Gxremove, and swaps a deleted row
						' for a readable copy.
						ReadRowXaddresses()
						If Me.rowxAddresses.RowState = DataRowState.Added Then
							Me.InsertXaddresses()
						Else
							' Rows that are neither added nor deleted are treated as updates.
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateXaddresses()
							End If
						End If
					End If
				Next
				' AcceptChanges runs only after a successful commit. After a rollback the set
				' keeps its pending changes, so the caller can retry.
				Me.connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Rolls back every statement issued in this call, then rethrows to the caller.
				Me.connDefault.Rollback()
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			Me.Cleanup()
			' A null set is rejected after the store has been disposed, using the nulldset
			' resource text.
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

#End Region
#Region " Private Collection Methods "

	''' <summary>
	''' Appends the working row to the table. LoadDataXaddresses then makes a fresh row for the next
	''' record.
	''' </summary>
	Private Sub LoadRowXaddresses()
		AddRowXaddresses()
	End Sub

	''' <summary>
	''' Snapshot of the values as they were when loaded. CheckOptimisticConcurrencyXaddresses
	''' compares the database row against these.
	''' </summary>
	Private m__AddressLine1Original As Object
	Private m__AddressLine2Original As Object
	Private m__AddressTypeIDOriginal As Object
	Private m__SuburbIDOriginal As Object
	Private m__PostcodeIDOriginal As Object
	Private m__StateIDOriginal As Object
	Private m__CountryIDOriginal As Object
	Private m__CompanyIDOriginal As Object

	Private Sub ReadRowXaddresses()
		' Gx_mode follows the row state, so an added row yields Insert and the concurrency check
		' is skipped for it.
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxAddresses.RowState)
		If Me.rowxAddresses.RowState <> DataRowState.Added Then
			' Rows that are not Added have an Original version. Modified rows hold the values as
			' loaded, and Deleted rows expose only this version.
			Me.m__AddressLine1Original = Me.rowxAddresses("AddressLine1", DataRowVersion.Original)
			Me.m__AddressLine2Original = Me.rowxAddresses("AddressLine2", DataRowVersion.Original)
			Me.m__AddressTypeIDOriginal = Me.rowxAddresses("AddressTypeID", DataRowVersion.Original)
			Me.m__SuburbIDOriginal = Me.rowxAddresses("SuburbID", DataRowVersion.Original)
			Me.m__PostcodeIDOriginal = Me.rowxAddresses("PostcodeID", DataRowVersion.Original)
			Me.m__StateIDOriginal = Me.rowxAddresses("StateID", DataRowVersion.Original)
			Me.m__CountryIDOriginal = Me.rowxAddresses("CountryID", DataRowVersion.Original)
			Me.m__CompanyIDOriginal = Me.rowxAddresses("CompanyID", DataRowVersion.Original)
		Else
			' Added rows have no Original version, so the current values stand in.
			Me.m__AddressLine1Original = Me.rowxAddresses("AddressLine1")
			Me.m__AddressLine2Original = Me.rowxAddresses("AddressLine2")
			Me.m__AddressTypeIDOriginal = Me.rowxAddresses("AddressTypeID")
			Me.m__SuburbIDOriginal = Me.rowxAddresses("SuburbID")
			Me.m__PostcodeIDOriginal = Me.rowxAddresses("PostcodeID")
			Me.m__StateIDOriginal = Me.rowxAddresses("StateID")
			Me.m__CountryIDOriginal = Me.rowxAddresses("CountryID")
			Me.m__CompanyIDOriginal = Me.rowxAddresses("CompanyID")
		End If
		' A Deleted row's current values cannot be read, so the working row is replaced by a copy
		' built from its original values for the delete statement and the events.
		Me._Gxremove = (Me.rowxAddresses.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowxAddresses = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowxAddresses)
		End If
	End Sub

	''' <summary>
	''' Rereads the stored row under UPDLOCK inside the update transaction and compares it column by
	''' column with the snapshot from ReadRowXaddresses. A missing row or any difference aborts the
	''' write.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXaddresses()
		If Not Me.Gx_mode = StatementType.Insert Then
			' UPDLOCK holds the row until the transaction ends, so it cannot change between this
			' check and the following UPDATE or DELETE.
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [AddressID], [AddressLine1], [AddressLine2], [AddressTypeID], [SuburbID], [PostcodeID], [StateID], [CountryID], [CompanyID] FROM [xAddresses] WITH (UPDLOCK) WHERE [AddressID] = @AddressID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressID", DbType.Int64))
			End If
			' Keyed on the working row's current AddressID. For a delete this is the copy built
			' from the original values.
			cmd.SetParameter(0, Me.rowxAddresses("AddressID"))
			Dim reader As IDataReader = cmd.FetchData()
			' A lock reported by the command becomes xAddressesDataLockedException, as distinct
			' from a data change.
			If cmd.Locked Then
				reader.Close()
				Throw New xAddressesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAddresses")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AddressLine1Original, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AddressLine2Original, Me.dsDefault.Db.GetString(reader, 2)) _
					AndAlso Me.m__AddressTypeIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 3)) _
					AndAlso Me.m__SuburbIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 4)) _
					AndAlso Me.m__PostcodeIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 5)) _
					AndAlso Me.m__StateIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 6)) _
					AndAlso Me.m__CountryIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 7)) _
					AndAlso Me.m__CompanyIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 8))) Then
				' Reached when no row came back or a column differs from the snapshot. The reader
				' is closed before throwing so the connection is not left with an open reader.
				reader.Close()
				Throw New xAddressesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAddresses")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' Inserts the working row, then copies the database-generated key back into AddressID,
	''' replacing the row's local key.
	''' </summary>
	Private Sub InsertXaddresses()
		' Gx_mode is Insert here, so this call returns without querying.
		Me.CheckOptimisticConcurrencyXaddresses()
		' Raises xAddressesUpdating before any SQL runs, so a handler that throws stops the write
		' and the surrounding Update rolls back.
		Me.AfterConfirmXaddresses()
		' AddressID is not in the column list because the database assigns it. SCOPE_IDENTITY in
		' the same batch returns the value generated by this insert.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xAddresses] ([AddressLine1], [AddressLine2], [AddressTypeID], [SuburbID], [PostcodeID], [StateID], [CountryID], [CompanyID]) VALUES (@AddressLine1, @AddressLine2, @AddressTypeID, @SuburbID, @PostcodeID, @StateID, @CountryID, @CompanyID); SELECT SCOPE_IDENTITY()", False)
		' Parameter order must match the SetParameter indexes 0 to 7 below.
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressLine1", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressLine2", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxAddresses("AddressLine1"))
		cmd.SetParameter(1, Me.rowxAddresses("AddressLine2"))
		cmd.SetParameter(2, Me.rowxAddresses("AddressTypeID"))
		cmd.SetParameter(3, Me.rowxAddresses("SuburbID"))
		cmd.SetParameter(4, Me.rowxAddresses("PostcodeID"))
		cmd.SetParameter(5, Me.rowxAddresses("StateID"))
		cmd.SetParameter(6, Me.rowxAddresses("CountryID"))
		cmd.SetParameter(7, Me.rowxAddresses("CompanyID"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY is returned as a decimal, so it is read with GetDecimal and converted to
		' Int64 before being stored in the row.
		Me.rowxAddresses.AddressID = Convert.ToInt64(reader.GetDecimal(0))
		reader.Close()
		' xAddressesUpdated fires after the statement has run but before the transaction commits.
		Me.OnxAddressesUpdated(New xAddressesEventArgs(Me.rowxAddresses, StatementType.Insert))
		Me.EndLevelXaddresses()
	End Sub

	''' <summary>
	''' Writes all eight data columns of the working row, keyed on AddressID, after the concurrency
	''' check passes.
	''' </summary>
	Private Sub UpdateXaddresses()
		Me.CheckOptimisticConcurrencyXaddresses()
		Me.AfterConfirmXaddresses()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xAddresses] SET [AddressLine1]=@AddressLine1, [AddressLine2]=@AddressLine2, [AddressTypeID]=@AddressTypeID, [SuburbID]=@SuburbID, [PostcodeID]=@PostcodeID, [StateID]=@StateID, [CountryID]=@CountryID, [CompanyID]=@CompanyID  WHERE [AddressID] = @AddressID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressLine1", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressLine2", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			' AddressID is added last because it binds to the WHERE clause, matching SetParameter
			' index 8.
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxAddresses("AddressLine1"))
		cmd.SetParameter(1, Me.rowxAddresses("AddressLine2"))
		cmd.SetParameter(2, Me.rowxAddresses("AddressTypeID"))
		cmd.SetParameter(3, Me.rowxAddresses("SuburbID"))
		cmd.SetParameter(4, Me.rowxAddresses("PostcodeID"))
		cmd.SetParameter(5, Me.rowxAddresses("StateID"))
		cmd.SetParameter(6, Me.rowxAddresses("CountryID"))
		cmd.SetParameter(7, Me.rowxAddresses("CompanyID"))
		cmd.SetParameter(8, Me.rowxAddresses("AddressID"))
		cmd.ExecuteStmt()
		Me.OnxAddressesUpdated(New xAddressesEventArgs(Me.rowxAddresses, StatementType.Update))
		Me.EndLevelXaddresses()
	End Sub

	''' <summary>
	''' Deletes by AddressID, using the copy of the original row made in ReadRowXaddresses.
	''' </summary>
	Private Sub Delete()
		' Forces Delete mode so the concurrency check runs and the Updating event reports a
		' delete.
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyXaddresses()
		Me.AfterConfirmXaddresses()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xAddresses]  WHERE [AddressID] = @AddressID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressID", DbType.Int64))
		End If
		cmd.SetParameter(0, Me.rowxAddresses("AddressID"))
		cmd.ExecuteStmt()
		Me.OnxAddressesUpdated(New xAddressesEventArgs(Me.rowxAddresses, StatementType.Delete))
		' Calls Delete on the row being held at this point, after the Updated event has seen it.
		Me.rowxAddresses.Delete
		' Gx_mode is saved and put back around EndLevelXaddresses, so the mode seen after this
		' method is the one it had on entry to this line.
		sMode123 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelXaddresses()
		Me.Gx_mode = sMode123
	End Sub

	''' <summary>
	''' Resets the modified flag after each written row.
	''' </summary>
	Private Sub EndLevelXaddresses()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds and runs the AddressID-filtered SELECT, then streams the matches into the table
	''' through LoadDataXaddresses.
	''' </summary>
	Private Sub ScanByAddressID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AddressID] = @AddressID"
		' There are three query shapes. A maxRows of -1 or less reads every match. A startRow of 0
		' uses TOP maxRows. Any other startRow numbers the rows and keeps one page.
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				' ROW_NUMBER starts at 1, so zero-based startRow 20 with maxRows 10 gives BETWEEN
				' 21 AND 30. The extra DK_PAGENUM column sits after index 8 and is not read.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressID", DbType.Int64))
		End If
		' The key comes from the seed row set up by FillByAddressID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("AddressID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		' The found flag is cleared before the first read, so an empty result leaves it at 0.
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' CompanyID variant of the scan. The queries are identical apart from the WHERE clause and the
	''' bound column.
	''' </summary>
	Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		' The filter value comes from the seed row set in FillByCompanyID or FillPageByCompanyID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("CompanyID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' CountryID variant of the filtered scan.
	''' </summary>
	Private Sub ScanByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CountryID] = @CountryID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		' Bound from the seed row's CountryID, set by the calling fill method.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("CountryID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' SuburbID variant of the filtered scan.
	''' </summary>
	Private Sub ScanBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[SuburbID] = @SuburbID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
		End If
		' Bound from the seed row's SuburbID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("SuburbID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' StateID variant of the filtered scan.
	''' </summary>
	Private Sub ScanByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[StateID] = @StateID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@StateID", DbType.Int64))
		End If
		' Bound from the seed row's StateID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("StateID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' AddressTypeID variant of the filtered scan.
	''' </summary>
	Private Sub ScanByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[AddressTypeID] = @AddressTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
		End If
		' Bound from the seed row's AddressTypeID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("AddressTypeID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' PostcodeID variant of the filtered scan.
	''' </summary>
	Private Sub ScanByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[PostcodeID] = @PostcodeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxAddressesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
		End If
		' Bound from the seed row's PostcodeID.
		cmxAddressesSelect4.SetParameter(0, Me.rowxAddresses("PostcodeID"))
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan used by Fill and FillPage. With an empty WHERE clause the same three query
	''' shapes cover the whole table.
	''' </summary>
	Private Sub ScanStartXaddresses(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString123 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString123 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString123 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[AddressID] "
		End If
		cmxAddressesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.xAddressesSelect4 = cmxAddressesSelect4.FetchData
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
		Me.LoadDataXaddresses(maxRows)
	End Sub

	Private Sub ScanNextXaddresses()
		' Advances the shared reader and records whether another row exists. ScanLoadXaddresses
		' then acts on that flag.
		cmxAddressesSelect4.HasMoreRows = Me.xAddressesSelect4.Read()
		Me.RcdFound123 = 0
		Me.ScanLoadXaddresses()
	End Sub

	''' <summary>
	''' Copies the current reader record into the working row, by the column indexes of
	''' m_SelectString123. It sets RcdFound123 to 1 only when a record is available.
	''' </summary>
	Private Sub ScanLoadXaddresses()
		Me.Gx_mode = StatementType.Select
		' Checked straight after FetchData on the first call, so it must already reflect whether
		' the first row exists.
		If cmxAddressesSelect4.HasMoreRows Then
			Me.RcdFound123 = 1
			Me.rowxAddresses("AddressID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 0)
			Me.rowxAddresses("AddressLine1") = Me.dsDefault.Db.GetString(Me.xAddressesSelect4, 1)
			Me.rowxAddresses("AddressLine2") = Me.dsDefault.Db.GetString(Me.xAddressesSelect4, 2)
			Me.rowxAddresses("AddressTypeID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 3)
			Me.rowxAddresses("SuburbID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 4)
			Me.rowxAddresses("PostcodeID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 5)
			Me.rowxAddresses("StateID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 6)
			Me.rowxAddresses("CountryID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 7)
			Me.rowxAddresses("CompanyID") = Me.dsDefault.Db.GetInt64(Me.xAddressesSelect4, 8)
		End If
	End Sub

	Private Sub ScanEndXaddresses()
		' Releases the reader. It must run before Cleanup disposes the store.
		Me.xAddressesSelect4.Close()
	End Sub

	Private Sub AfterConfirmXaddresses()
		' Raises the Updating event with the current row and mode, just before each write's SQL.
		Me.OnxAddressesUpdating(New xAddressesEventArgs(Me.rowxAddresses, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowXaddresses()
		' The new row is detached until AddRowXaddresses adds it, so rows that are created but
		' never filled do not appear in the table.
		Me.rowxAddresses = Me.xAddressesSet.xAddresses.NewxAddressesRow
	End Sub

	''' <summary>
	''' Full-table or paged load into the current set, with data-load mode on while rows are added.
	''' </summary>
	Private Sub LoadChildXaddresses(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXaddresses()
		' BeginLoadData relaxes constraint checking during the load, so the set's
		' EnforceConstraints value is captured here and restored afterwards.
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanStartXaddresses(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Adds scanned records until the reader runs out or count reaches maxRows. It then closes the
	''' reader and leaves rowxAddresses on the last row in the table.
	''' </summary>
	Private Sub LoadDataXaddresses(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound123 = 0) Then
			Me.ScanLoadXaddresses()
			' With maxRows 2 and five matches, two rows are added and the loop stops. With maxRows
			' -1, count never equals it, so every match is read.
			While (Not (Me.RcdFound123 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowXaddresses()
				CreateNewRowXaddresses()
				Me.ScanNextXaddresses()
			End While
		End If
		' Sets the found flag when at least one row was added, because the last ScanNextXaddresses
		' cleared it.
		If count > 0 Then
			Me.RcdFound123 = 1
		End If
		Me.ScanEndXaddresses()
		' Leaves the working row pointing at the table's last row. With an empty table it keeps
		' the unadded row instead.
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Wraps the AddressID scan in data-load mode and restores EnforceConstraints afterwards, like
	''' the other LoadBy methods.
	''' </summary>
	Private Sub LoadByAddressID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByAddressID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' CompanyID load, in data-load mode, that leaves rowxAddresses on the last row of the table.
	''' </summary>
	Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByCompanyID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' CountryID load with the same data-load wrapping.
	''' </summary>
	Private Sub LoadByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByCountryID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' SuburbID load with the same data-load wrapping.
	''' </summary>
	Private Sub LoadBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanBySuburbID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' StateID load with the same data-load wrapping.
	''' </summary>
	Private Sub LoadByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByStateID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' AddressTypeID load with the same data-load wrapping.
	''' </summary>
	Private Sub LoadByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByAddressTypeID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	''' <summary>
	''' PostcodeID load with the same data-load wrapping.
	''' </summary>
	Private Sub LoadByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.xAddressesSet.EnforceConstraints
		Me.xAddressesSet.xAddresses.BeginLoadData()
		ScanByPostcodeID(startRow, maxRows)
		Me.xAddressesSet.xAddresses.EndLoadData()
		Me.xAddressesSet.EnforceConstraints = enforceConstraints
		If Me.xAddressesSet.xAddresses.Count > 0 Then
			Me.rowxAddresses = Me.xAddressesSet.xAddresses(Me.xAddressesSet.xAddresses.Count - 1)
		End If
	End Sub

	Private Sub AddRowXaddresses()
		' Adding the row assigns it to the table, and with the AddressID key, rows already in the
		' caller's table can conflict with it.
		Me.xAddressesSet.xAddresses.AddxAddressesRow(Me.rowxAddresses)
	End Sub

#End Region
#Region " Event Methods "

	Public Event xAddressesUpdated As xAddressesUpdateEventHandler
	''' <summary>
	''' Raised after each insert, update or delete statement, only when a handler is attached.
	''' </summary>
	Private Sub OnxAddressesUpdated(ByVal e As xAddressesEventArgs)
		If Not (Me.xAddressesUpdatedEvent Is Nothing) Then
			RaiseEvent xAddressesUpdated(Me, e)
		End If
	End Sub

	Public Event xAddressesUpdating As xAddressesUpdateEventHandler
	''' <summary>
	''' Raised before each write statement. A handler that throws aborts the whole Update, which
	''' then rolls back.
	''' </summary>
	Private Sub OnxAddressesUpdating(ByVal e As xAddressesEventArgs)
		If Not (Me.xAddressesUpdatingEvent Is Nothing) Then
			RaiseEvent xAddressesUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, addressID) when no row has the requested key.
	''' </summary>
	<Serializable()> _
	Public Class xAddressesNotFoundException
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
	''' Thrown by the concurrency check when the command reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class xAddressesDataLockedException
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
	''' Thrown when the stored row is missing or differs from the values originally loaded.
	''' </summary>
	<Serializable()> _
	Public Class xAddressesDataChangedException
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
	''' Disposes the store built by InitializeMembers. Each public method calls it in a Finally
	''' block, and the next call builds a new store.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		' Message texts for the exceptions come from this shared manager, and the table's display
		' name comes from the Tables resources.
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound123 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Each original-value field starts as a new Object. ReadRowXaddresses overwrites them
		' before any concurrency check reads them.
		Me.m__AddressLine1Original = New Object()
		Me.m__AddressLine2Original = New Object()
		Me.m__AddressTypeIDOriginal = New Object()
		Me.m__SuburbIDOriginal = New Object()
		Me.m__PostcodeIDOriginal = New Object()
		Me.m__StateIDOriginal = New Object()
		Me.m__CountryIDOriginal = New Object()
		Me.m__CompanyIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' A transaction the caller set explicitly is kept. Otherwise the transaction stored in the
		' thread's named slot is taken on every call, which may be Nothing.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Must come after the Transaction assignment, because the setter clears this flag.
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
