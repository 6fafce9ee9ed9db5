#Region " Using... "

Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources

#End Region

''' <summary>
''' Moves rows of the iItem table between SQL Server and iItemDataSet. The fill, count and update
''' methods each build a fresh DataStore in InitializeMembers, work on the connection it gives, and
''' dispose it in Cleanup. All working state lives in fields: the current row, the open readers, the
''' statement mode and the original values. One instance should therefore not serve two calls at the
''' same time.
''' </summary>
Public Class iItemDataAdapter
	Implements System.Data.IDataAdapter, IiItemDataAdapter

	''' <summary>
	''' The typed set the current call fills or saves. Each fill or update replaces it with the
	''' caller's set.
	''' </summary>
	Private iItemSet As iItemDataSet
	''' <summary>
	''' The transaction handed to GetReadWriteConnection. It is either set through Transaction or
	''' read from the thread's named data slot by Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread slot. Initialize then refreshes it on
	''' every call; an explicitly set transaction is kept instead.
	''' </summary>
	Private daTransactionFromSlot As Boolean
#Region " Class Events "

	''' <summary>
	''' Carries the affected row and its statement type to iItemUpdating and iItemUpdated handlers.
	''' </summary>
	Public Class iItemEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As iItemDataSet.iItemRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Private m_dataRow As iItemDataSet.iItemRow
		Public Property Row() As iItemDataSet.iItemRow
			Get
				Return Me.m_dataRow
			End Get
			Set
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	Public Delegate Sub iItemUpdateEventHandler(ByVal sender As Object, ByVal e As iItemEventArgs)

#End Region
#Region " Variables "

	''' <summary>
	''' Row cursor shared by the load and save steps. During a load it is the detached row being
	''' filled from the reader; during an update it is the row being saved, or a clone of it for
	''' deletes.
	''' </summary>
	Private rowiItem As iItemDataSet.iItemRow
	''' <summary>
	''' Parameter array created lazily by GetFillParameters. When its first entry has a value,
	''' Fill(dataSet) loads only that ItemID.
	''' </summary>
	Private fillDataParameters As System.Data.Common.DbParameter()
	''' <summary>
	''' The 31 selected columns, in reader ordinals 0 to 30. ScanLoadIitem and
	''' CheckOptimisticConcurrencyIitem read by these ordinals, so adding or reordering a column
	''' means changing all three places together.
	''' </summary>
	Private ReadOnly m_SelectString120 As String = "TM1.[ItemID], TM1.[ItemNo], TM1.[ItemBarcodeNo], TM1.[ItemAltNo], TM1.[ItemSupplierPartNo], TM1.[ItemDescription], TM1.[ItemCategoryNo], TM1.[ItemCheckoutLength], TM1.[ItemManufacturerCompanyName], TM1.[ItemSupplierCompanyName], TM1.[ItemTrackedBySerialNumber], TM1.[ItemTrackedByPallet], TM1.[ItemTrackedByLot], TM1.[ItemTrackedByDateCode], TM1.[ItemUserRequirementByPO], TM1.[ItemUserRequirementBySupplier], TM1.[ItemUserRequirementByCustomer], TM1.[ItemUnitOfMeasure], TM1.[ItemDimensionUnit], TM1.[ItemLength], TM1.[ItemWidth], TM1.[ItemHeight], TM1.[ItemWeightUnit], TM1.[ItemWeight], TM1.[ItemNotes], TM1.[ItemType], TM1.[ItemIsInactive], TM1.[TaxID], TM1.[CategoryID], TM1.[iManufacturerCompanyID], TM1.[iSupplierCompanyID]"

	''' <summary>
	''' Set to 1 when a reader row was copied into rowiItem, 0 otherwise. After a load, it tells
	''' FillByItemID whether anything was found.
	''' </summary>
	Private RcdFound120 As Short
	Private IsModified As Short
	''' <summary>
	''' Last value read by a COUNT query; reset to 0 by Initialize.
	''' </summary>
	Private recordCount As Integer
	''' <summary>
	''' SQL text assembled by the scan methods before GetCommand runs it.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True while the row being saved is in the Deleted state; Update then calls Delete rather than
	''' UpdateIitem.
	''' </summary>
	Private _Gxremove As Boolean

	''' <summary>
	''' Created anew by InitializeMembers and disposed by Cleanup, so it is valid only within one
	''' public call.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Command and reader pair used by the COUNT queries.
	''' </summary>
	Private cmiItemSelect1 As ReadWriteCommand
	Private iItemSelect1 As IDataReader
	''' <summary>
	''' Command and reader pair for the row scans. They stay open from the scan method until
	''' ScanEndIitem closes the reader.
	''' </summary>
	Private cmiItemSelect4 As ReadWriteCommand
	Private iItemSelect4 As IDataReader

	''' <summary>
	''' Statement type of the current step. The concurrency check skips Insert, and the Updating
	''' event reports this value.
	''' </summary>
	Private Gx_mode As StatementType
	''' <summary>
	''' Holds Gx_mode while Delete briefly forces it for EndLevelIitem.
	''' </summary>
	Private sMode120 As StatementType

#End Region
#Region " Initialize "

	''' <summary>
	''' Initialize runs first because it resolves Transaction, which every caller then passes to
	''' GetReadWriteConnection. The DataStore targets SQL Server through System.Data.SqlClient, uses
	''' the configured connection string, and shares the named transaction slot.
	''' </summary>
	Private Sub InitializeMembers()
		Me.iItemSet = New iItemDataSet
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region
#Region " IDbDataAdapter Interface "

	''' <summary>
	''' Setting a transaction pins it: daTransactionFromSlot becomes False, so later Initialize
	''' calls do not replace it with the thread-slot value.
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
	''' The getter always reports Passthrough, and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore, and assignments have no effect.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each read returns a new, empty collection, so mappings added to it do not persist between
	''' calls.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Runs no query and ignores schemaType. It returns copies of the references to the tables
	''' already in dataSet; a set with no tables yields an empty array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region
#Region " IiItemDataAdapter Interface "

	''' <summary>
	''' Returns the number of rows this call added, for example 6 - 5 = 1 when one item joins a
	''' table that held 5. When the ID matches nothing, it throws iItemNotFoundException with the
	''' localized not-found message naming the iItem table.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iItemDataSet, ByVal itemID As Long) As Integer Implements IiItemDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
		If FillByItemID(dataSet, itemID) = False Then
			Throw New iItemNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
		End If
		Return dataSet.iItem.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' If GetFillParameters was called and its ItemID parameter has a value, the call becomes a
	''' single-item fill, and a missing item throws. Otherwise every row is loaded in ItemID order,
	''' with no paging. AcceptChanges marks the loaded rows Unchanged, so a later Update does not
	''' write them back.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iItemDataSet) As Integer Implements IiItemDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
		' The parameter value is converted through ToString and Long.Parse, so any value whose
		' text is a valid 64-bit integer is accepted. Other text throws a format error.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				Me.InitializeMembers
				Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
				Me.iItemSet = dataSet
				Me.LoadChildIitem(0, -1)
				dataSet.AcceptChanges()
			Finally
				Me.Cleanup
			End Try
		End If
		Return dataSet.iItem.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Builds a detached row only to carry the ItemID into the query. The scan then fills that same
	''' row from the reader and adds it to the table as the first result. maxRows -1 means no row
	''' limit, and the result is True only if at least one row was loaded.
	''' </summary>
	Public Overridable Function FillByItemID(ByVal dataSet As iItemDataSet, ByVal itemID As Long) As Boolean Implements IiItemDataAdapter.FillByItemID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem.ItemID = itemID
		Try
			Me.LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		If RcdFound120 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Same scheme as FillByItemID, filtering on CategoryID: the detached row carries the filter
	''' value. The return value is always 0 whatever was loaded; GetRecordCountByCategoryID gives
	''' the match count.
	''' </summary>
	Public Overridable Function FillByCategoryID(ByVal dataSet As iItemDataSet, ByVal categoryID As Long) As Integer Implements IiItemDataAdapter.FillByCategoryID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("CategoryID") = categoryID
		Try
			Me.LoadByCategoryID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' startRow is a zero-based offset and maxRows the page size. For example, startRow 20 with
	''' maxRows 10 loads rows 21 to 30 in ItemID order. Returns 0 regardless of the rows loaded.
	''' </summary>
	Public Overridable Function FillPageByCategoryID(ByVal dataSet As iItemDataSet, ByVal categoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemDataAdapter.FillPageByCategoryID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("CategoryID") = categoryID
		Try
			Me.LoadByCategoryID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Opens its own DataStore and disposes it afterwards, even when the query throws.
	''' </summary>
	Public Overridable Function GetRecordCountByCategoryID(ByVal categoryID As Long) As Integer Implements IiItemDataAdapter.GetRecordCountByCategoryID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByCategoryID(categoryID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Counts matching rows with NOLOCK, so rows from uncommitted transactions can be included. The
	''' parameter is added only when GetCommand returns a command without one, so a command that
	''' already has its parameter is not given a second.
	''' </summary>
	Private Function GetInternalRecordCountByCategoryID(ByVal categoryID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItem] WITH (NOLOCK) WHERE [CategoryID] = @CategoryID ", False)
		If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
		End If
		cmiItemSelect1.SetParameter(0, categoryID)
		Me.iItemSelect1 = Me.cmiItemSelect1.FetchData
		If Me.iItemSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iItemSelect1.GetInt32(0)
		End If
		Me.iItemSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads every item with the given TaxID. It shares the detached-row parameter scheme and
	''' always returns 0.
	''' </summary>
	Public Overridable Function FillByTaxID(ByVal dataSet As iItemDataSet, ByVal taxID As Long) As Integer Implements IiItemDataAdapter.FillByTaxID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("TaxID") = taxID
		Try
			Me.LoadByTaxID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Paged variant of FillByTaxID: for example, startRow 0 with maxRows 25 becomes a TOP 25
	''' query. Returns 0.
	''' </summary>
	Public Overridable Function FillPageByTaxID(ByVal dataSet As iItemDataSet, ByVal taxID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemDataAdapter.FillPageByTaxID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("TaxID") = taxID
		Try
			Me.LoadByTaxID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Wraps the TaxID count in its own DataStore lifetime, disposed in Finally.
	''' </summary>
	Public Overridable Function GetRecordCountByTaxID(ByVal taxID As Long) As Integer Implements IiItemDataAdapter.GetRecordCountByTaxID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByTaxID(taxID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' NOLOCK count of items per TaxID. A NULL result would be read as 0.
	''' </summary>
	Private Function GetInternalRecordCountByTaxID(ByVal taxID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItem] WITH (NOLOCK) WHERE [TaxID] = @TaxID ", False)
		If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
		End If
		cmiItemSelect1.SetParameter(0, taxID)
		Me.iItemSelect1 = Me.cmiItemSelect1.FetchData
		If Me.iItemSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iItemSelect1.GetInt32(0)
		End If
		Me.iItemSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads all items of one supplier company through the detached-row parameter scheme. The
	''' return value is always 0.
	''' </summary>
	Public Overridable Function FillByiSupplierCompanyID(ByVal dataSet As iItemDataSet, ByVal iSupplierCompanyID As Long) As Integer Implements IiItemDataAdapter.FillByiSupplierCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("iSupplierCompanyID") = iSupplierCompanyID
		Try
			Me.LoadByiSupplierCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Paged supplier fill: rows startRow+1 through startRow+maxRows in ItemID order. Returns 0.
	''' </summary>
	Public Overridable Function FillPageByiSupplierCompanyID(ByVal dataSet As iItemDataSet, ByVal iSupplierCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemDataAdapter.FillPageByiSupplierCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("iSupplierCompanyID") = iSupplierCompanyID
		Try
			Me.LoadByiSupplierCompanyID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts supplier matches inside a DataStore that is disposed even on failure.
	''' </summary>
	Public Overridable Function GetRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer Implements IiItemDataAdapter.GetRecordCountByiSupplierCompanyID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByiSupplierCompanyID(iSupplierCompanyID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' NOLOCK COUNT(*) by supplier company; the parameter is added only once per command object.
	''' </summary>
	Private Function GetInternalRecordCountByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItem] WITH (NOLOCK) WHERE [iSupplierCompanyID] = @iSupplierCompanyID ", False)
		If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
		End If
		cmiItemSelect1.SetParameter(0, iSupplierCompanyID)
		Me.iItemSelect1 = Me.cmiItemSelect1.FetchData
		If Me.iItemSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iItemSelect1.GetInt32(0)
		End If
		Me.iItemSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Loads items of one manufacturer company. It always returns 0, so use
	''' GetRecordCountByiManufacturerCompanyID for totals.
	''' </summary>
	Public Overridable Function FillByiManufacturerCompanyID(ByVal dataSet As iItemDataSet, ByVal iManufacturerCompanyID As Long) As Integer Implements IiItemDataAdapter.FillByiManufacturerCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("iManufacturerCompanyID") = iManufacturerCompanyID
		Try
			Me.LoadByiManufacturerCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Paged manufacturer fill; maxRows -1 would load everything from the start.
	''' </summary>
	Public Overridable Function FillPageByiManufacturerCompanyID(ByVal dataSet As iItemDataSet, ByVal iManufacturerCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemDataAdapter.FillPageByiManufacturerCompanyID
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
		Me.rowiItem("iManufacturerCompanyID") = iManufacturerCompanyID
		Try
			Me.LoadByiManufacturerCompanyID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Runs the manufacturer count with its own DataStore, disposed in Finally.
	''' </summary>
	Public Overridable Function GetRecordCountByiManufacturerCompanyID(ByVal iManufacturerCompanyID As Long) As Integer Implements IiItemDataAdapter.GetRecordCountByiManufacturerCompanyID
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCountByiManufacturerCompanyID(iManufacturerCompanyID)
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' NOLOCK COUNT(*) by manufacturer company, read as Int32.
	''' </summary>
	Private Function GetInternalRecordCountByiManufacturerCompanyID(ByVal iManufacturerCompanyID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItem] WITH (NOLOCK) WHERE [iManufacturerCompanyID] = @iManufacturerCompanyID ", False)
		If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iManufacturerCompanyID", DbType.Int64))
		End If
		cmiItemSelect1.SetParameter(0, iManufacturerCompanyID)
		Me.iItemSelect1 = Me.cmiItemSelect1.FetchData
		If Me.iItemSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iItemSelect1.GetInt32(0)
		End If
		Me.iItemSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' A typed set is filled directly, and the result is the number of rows added. Any other
	''' DataSet gets a temporary iItemDataSet that is filled and then merged in; the result is then
	''' that temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiItemDataAdapter.Fill
		Me.iItemSet = TryCast(dataSet, iItemDataSet)
		If Not Me.iItemSet Is Nothing Then
			Return Me.Fill(Me.iItemSet)
		End If
		Me.iItemSet = New iItemDataSet
		Me.Fill(Me.iItemSet)
		dataSet.Merge(Me.iItemSet)
		Return iItemSet.iItem.Rows.Count
	End Function

	''' <summary>
	''' Loads one page of all items without a filter. Returns 0 whatever the page held.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As iItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemDataAdapter.FillPage
		Me.InitializeMembers
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.iItemSet = dataSet
		Try
			Me.LoadChildIitem(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup
		End Try
		Return 0
	End Function

	''' <summary>
	''' Returns the total row count of iItem, with its own DataStore lifetime.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IiItemDataAdapter.GetRecordCount
		Try
			Me.InitializeMembers
			Return Me.GetInternalRecordCount
		Finally
			Me.Cleanup
		End Try
	End Function

	''' <summary>
	''' Unfiltered NOLOCK count, so uncommitted inserts and deletes elsewhere can affect it.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItem] WITH (NOLOCK) ", False)
		Me.iItemSelect1 = Me.cmiItemSelect1.FetchData
		If Me.iItemSelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.iItemSelect1.GetInt32(0)
		End If
		Me.iItemSelect1.Close
		Return Me.recordCount
	End Function

	''' <summary>
	''' Creates a single Int64 parameter named ItemID once, then always returns the same array. A
	''' caller sets its Value, and Fill(dataSet) reads it back to switch to a single-item load.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim selectCommandParameterItemID As DbParameter = factory.CreateParameter
			selectCommandParameterItemID.ParameterName = "ItemID"
			selectCommandParameterItemID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {selectCommandParameterItemID}
		End If
		Return fillDataParameters
	End Function
#End Region
#Region " Update "

	''' <summary>
	''' Saves every changed row inside one transaction on connDefault. An Added row is inserted, a
	''' Deleted row deleted, any other changed row updated. The first exception rolls back the work
	''' and is rethrown, so either all changes commit or none do. On success AcceptChanges clears
	''' the row states. The return value is always 0.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiItemDataAdapter.Update
		Dim iItem As iItemDataSet.iItemRow

		' The implicit conversion throws an invalid-cast error for a DataSet that is not an
		' iItemDataSet. Nothing passes through and reaches the ArgumentException below.
		Dim typedSet As iItemDataSet = dataSet
		Me.InitializeMembers()
		Me.iItemSet = typedSet
		Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		If Not Me.iItemSet Is Nothing Then
			Try
				Me.connDefault.BeginTransaction()

				' Insert, Update or Delete new Rows of iItem
				For Each iItem In Me.iItemSet.iItem
					Me.rowiItem = iItem
					' Rows the helper reports as unchanged are skipped entirely. No SQL is sent
					' and no events are raised for them.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowiItem) Then
						' The snapshot of original values has to be taken before any branch,
						' because the concurrency check compares against it. For deleted rows it
						' also swaps in a readable clone.
						ReadRowIitem()
						If Me.rowiItem.RowState = DataRowState.Added Then
							Me.InsertIitem()
						Else
							If Me._Gxremove Then
								Me.Delete()
							Else
								Me.UpdateIitem()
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
	''' Adding the row to the table is the only step of loading a row.
	''' </summary>
	Private Sub LoadRowIitem()
		AddRowIitem()
	End Sub

	''' <summary>
	''' One snapshot field per non-key column. ReadRowIitem fills them, and
	''' CheckOptimisticConcurrencyIitem compares them with the database.
	''' </summary>
	Private m__ItemNoOriginal As Object
	Private m__ItemBarcodeNoOriginal As Object
	Private m__ItemAltNoOriginal As Object
	Private m__ItemSupplierPartNoOriginal As Object
	Private m__ItemDescriptionOriginal As Object
	Private m__ItemCategoryNoOriginal As Object
	Private m__ItemCheckoutLengthOriginal As Object
	Private m__ItemManufacturerCompanyNameOriginal As Object
	Private m__ItemSupplierCompanyNameOriginal As Object
	Private m__ItemTrackedBySerialNumberOriginal As Object
	Private m__ItemTrackedByPalletOriginal As Object
	Private m__ItemTrackedByLotOriginal As Object
	Private m__ItemTrackedByDateCodeOriginal As Object
	Private m__ItemUserRequirementByPOOriginal As Object
	Private m__ItemUserRequirementBySupplierOriginal As Object
	Private m__ItemUserRequirementByCustomerOriginal As Object
	Private m__ItemUnitOfMeasureOriginal As Object
	Private m__ItemDimensionUnitOriginal As Object
	Private m__ItemLengthOriginal As Object
	Private m__ItemWidthOriginal As Object
	Private m__ItemHeightOriginal As Object
	Private m__ItemWeightUnitOriginal As Object
	Private m__ItemWeightOriginal As Object
	Private m__ItemNotesOriginal As Object
	Private m__ItemTypeOriginal As Object
	Private m__ItemIsInactiveOriginal As Object
	Private m__TaxIDOriginal As Object
	Private m__CategoryIDOriginal As Object
	Private m__iManufacturerCompanyIDOriginal As Object
	Private m__iSupplierCompanyIDOriginal As Object

	''' <summary>
	''' Records the statement type and the original column values of rowiItem. Rows not in the Added
	''' state supply their Original version. Added rows have no Original version, so their current
	''' values are taken instead.
	''' </summary>
	Private Sub ReadRowIitem()
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowiItem.RowState)
		If Me.rowiItem.RowState <> DataRowState.Added Then
			Me.m__ItemNoOriginal = Me.rowiItem("ItemNo", DataRowVersion.Original)
			Me.m__ItemBarcodeNoOriginal = Me.rowiItem("ItemBarcodeNo", DataRowVersion.Original)
			Me.m__ItemAltNoOriginal = Me.rowiItem("ItemAltNo", DataRowVersion.Original)
			Me.m__ItemSupplierPartNoOriginal = Me.rowiItem("ItemSupplierPartNo", DataRowVersion.Original)
			Me.m__ItemDescriptionOriginal = Me.rowiItem("ItemDescription", DataRowVersion.Original)
			Me.m__ItemCategoryNoOriginal = Me.rowiItem("ItemCategoryNo", DataRowVersion.Original)
			Me.m__ItemCheckoutLengthOriginal = Me.rowiItem("ItemCheckoutLength", DataRowVersion.Original)
			Me.m__ItemManufacturerCompanyNameOriginal = Me.rowiItem("ItemManufacturerCompanyName", DataRowVersion.Original)
			Me.m__ItemSupplierCompanyNameOriginal = Me.rowiItem("ItemSupplierCompanyName", DataRowVersion.Original)
			Me.m__ItemTrackedBySerialNumberOriginal = Me.rowiItem("ItemTrackedBySerialNumber", DataRowVersion.Original)
			Me.m__ItemTrackedByPalletOriginal = Me.rowiItem("ItemTrackedByPallet", DataRowVersion.Original)
			Me.m__ItemTrackedByLotOriginal = Me.rowiItem("ItemTrackedByLot", DataRowVersion.Original)
			Me.m__ItemTrackedByDateCodeOriginal = Me.rowiItem("ItemTrackedByDateCode", DataRowVersion.Original)
			Me.m__ItemUserRequirementByPOOriginal = Me.rowiItem("ItemUserRequirementByPO", DataRowVersion.Original)
			Me.m__ItemUserRequirementBySupplierOriginal = Me.rowiItem("ItemUserRequirementBySupplier", DataRowVersion.Original)
			Me.m__ItemUserRequirementByCustomerOriginal = Me.rowiItem("ItemUserRequirementByCustomer", DataRowVersion.Original)
			Me.m__ItemUnitOfMeasureOriginal = Me.rowiItem("ItemUnitOfMeasure", DataRowVersion.Original)
			Me.m__ItemDimensionUnitOriginal = Me.rowiItem("ItemDimensionUnit", DataRowVersion.Original)
			Me.m__ItemLengthOriginal = Me.rowiItem("ItemLength", DataRowVersion.Original)
			Me.m__ItemWidthOriginal = Me.rowiItem("ItemWidth", DataRowVersion.Original)
			Me.m__ItemHeightOriginal = Me.rowiItem("ItemHeight", DataRowVersion.Original)
			Me.m__ItemWeightUnitOriginal = Me.rowiItem("ItemWeightUnit", DataRowVersion.Original)
			Me.m__ItemWeightOriginal = Me.rowiItem("ItemWeight", DataRowVersion.Original)
			Me.m__ItemNotesOriginal = Me.rowiItem("ItemNotes", DataRowVersion.Original)
			Me.m__ItemTypeOriginal = Me.rowiItem("ItemType", DataRowVersion.Original)
			Me.m__ItemIsInactiveOriginal = Me.rowiItem("ItemIsInactive", DataRowVersion.Original)
			Me.m__TaxIDOriginal = Me.rowiItem("TaxID", DataRowVersion.Original)
			Me.m__CategoryIDOriginal = Me.rowiItem("CategoryID", DataRowVersion.Original)
			Me.m__iManufacturerCompanyIDOriginal = Me.rowiItem("iManufacturerCompanyID", DataRowVersion.Original)
			Me.m__iSupplierCompanyIDOriginal = Me.rowiItem("iSupplierCompanyID", DataRowVersion.Original)
		Else
			Me.m__ItemNoOriginal = Me.rowiItem("ItemNo")
			Me.m__ItemBarcodeNoOriginal = Me.rowiItem("ItemBarcodeNo")
			Me.m__ItemAltNoOriginal = Me.rowiItem("ItemAltNo")
			Me.m__ItemSupplierPartNoOriginal = Me.rowiItem("ItemSupplierPartNo")
			Me.m__ItemDescriptionOriginal = Me.rowiItem("ItemDescription")
			Me.m__ItemCategoryNoOriginal = Me.rowiItem("ItemCategoryNo")
			Me.m__ItemCheckoutLengthOriginal = Me.rowiItem("ItemCheckoutLength")
			Me.m__ItemManufacturerCompanyNameOriginal = Me.rowiItem("ItemManufacturerCompanyName")
			Me.m__ItemSupplierCompanyNameOriginal = Me.rowiItem("ItemSupplierCompanyName")
			Me.m__ItemTrackedBySerialNumberOriginal = Me.rowiItem("ItemTrackedBySerialNumber")
			Me.m__ItemTrackedByPalletOriginal = Me.rowiItem("ItemTrackedByPallet")
			Me.m__ItemTrackedByLotOriginal = Me.rowiItem("ItemTrackedByLot")
			Me.m__ItemTrackedByDateCodeOriginal = Me.rowiItem("ItemTrackedByDateCode")
			Me.m__ItemUserRequirementByPOOriginal = Me.rowiItem("ItemUserRequirementByPO")
			Me.m__ItemUserRequirementBySupplierOriginal = Me.rowiItem("ItemUserRequirementBySupplier")
			Me.m__ItemUserRequirementByCustomerOriginal = Me.rowiItem("ItemUserRequirementByCustomer")
			Me.m__ItemUnitOfMeasureOriginal = Me.rowiItem("ItemUnitOfMeasure")
			Me.m__ItemDimensionUnitOriginal = Me.rowiItem("ItemDimensionUnit")
			Me.m__ItemLengthOriginal = Me.rowiItem("ItemLength")
			Me.m__ItemWidthOriginal = Me.rowiItem("ItemWidth")
			Me.m__ItemHeightOriginal = Me.rowiItem("ItemHeight")
			Me.m__ItemWeightUnitOriginal = Me.rowiItem("ItemWeightUnit")
			Me.m__ItemWeightOriginal = Me.rowiItem("ItemWeight")
			Me.m__ItemNotesOriginal = Me.rowiItem("ItemNotes")
			Me.m__ItemTypeOriginal = Me.rowiItem("ItemType")
			Me.m__ItemIsInactiveOriginal = Me.rowiItem("ItemIsInactive")
			Me.m__TaxIDOriginal = Me.rowiItem("TaxID")
			Me.m__CategoryIDOriginal = Me.rowiItem("CategoryID")
			Me.m__iManufacturerCompanyIDOriginal = Me.rowiItem("iManufacturerCompanyID")
			Me.m__iSupplierCompanyIDOriginal = Me.rowiItem("iSupplierCompanyID")
		End If
		' Reading current values from a Deleted row throws. Deleted rows are therefore replaced by
		' a clone of their original values, so the later reads of ItemID by Delete and the checks
		' keep working.
		Me._Gxremove = (Me.rowiItem.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
			Me.rowiItem = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowiItem)
		End If
	End Sub

	''' <summary>
	''' Runs only after the database reported a foreign-key error. It looks up the item's TaxID,
	''' then its CategoryID. The first one missing raises its own exception. If both exist, the
	''' generic exception is raised, because the broken reference lies elsewhere. Every path ends in
	''' an exception.
	''' </summary>
	Private Sub CheckIntegrityErrorsIitem()
		Dim cmiTax As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [TaxID] FROM [iTax] WITH (NOLOCK) WHERE [TaxID] = @TaxID ", False)
		If cmiTax.IDbCommand.Parameters.Count = 0 Then
			cmiTax.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
		End If
		cmiTax.SetParameter(0, Me.rowiItem("TaxID"))
		Dim iTaxReader As IDataReader = cmiTax.FetchData()
		If Not cmiTax.HasMoreRows Then
			' The reader is closed before throwing, so the connection is not left with an open
			' reader.
			iTaxReader.Close()
			Throw New iTaxForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTax")))
		End If
		iTaxReader.Close()

		Dim cmiCategory As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [CategoryID] FROM [iCategory] WITH (NOLOCK) WHERE [CategoryID] = @CategoryID ", False)
		If cmiCategory.IDbCommand.Parameters.Count = 0 Then
			cmiCategory.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
		End If
		cmiCategory.SetParameter(0, Me.rowiItem("CategoryID"))
		Dim iCategoryReader As IDataReader = cmiCategory.FetchData()
		If Not cmiCategory.HasMoreRows Then
			iCategoryReader.Close()
			Throw New iCategoryForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iCategory")))
		End If
		iCategoryReader.Close()

		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Skipped for inserts. Otherwise the row is read WITH (UPDLOCK), which holds an update lock
	''' until the transaction ends, so the values compared below cannot change before this
	''' transaction's own write. If the row is locked, a locked exception is thrown. If it is gone
	''' or any column differs from the snapshot, a changed exception is thrown.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIitem()
		If Not Me.Gx_mode = StatementType.Insert Then
			' The key in column 0 is not compared because it is the WHERE value. Ordinals 1 to 30
			' follow the same order as the snapshot fields.
			Dim cmd As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ItemID], [ItemNo], [ItemBarcodeNo], [ItemAltNo], [ItemSupplierPartNo], [ItemDescription], [ItemCategoryNo], [ItemCheckoutLength], [ItemManufacturerCompanyName], [ItemSupplierCompanyName], [ItemTrackedBySerialNumber], [ItemTrackedByPallet], [ItemTrackedByLot], [ItemTrackedByDateCode], [ItemUserRequirementByPO], [ItemUserRequirementBySupplier], [ItemUserRequirementByCustomer], [ItemUnitOfMeasure], [ItemDimensionUnit], [ItemLength], [ItemWidth], [ItemHeight], [ItemWeightUnit], [ItemWeight], [ItemNotes], [ItemType], [ItemIsInactive], [TaxID], [CategoryID], [iManufacturerCompanyID], [iSupplierCompanyID] FROM [iItem] WITH (UPDLOCK) WHERE [ItemID] = @ItemID ", False)
			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
			End If
			cmd.SetParameter(0, Me.rowiItem("ItemID"))
			Dim reader As IDataReader = cmd.FetchData()
			' The lock test comes before the comparison, so a locked row reports as locked rather
			' than as changed.
			If cmd.Locked Then
				reader.Close()
				Throw New iItemDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iItem")))
			ElseIf Not (cmd.HasMoreRows _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemNoOriginal, Me.dsDefault.Db.GetString(reader, 1)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemBarcodeNoOriginal, Me.dsDefault.Db.GetString(reader, 2)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemAltNoOriginal, Me.dsDefault.Db.GetString(reader, 3)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemSupplierPartNoOriginal, Me.dsDefault.Db.GetString(reader, 4)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemDescriptionOriginal, Me.dsDefault.Db.GetString(reader, 5)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemCategoryNoOriginal, Me.dsDefault.Db.GetString(reader, 6)) _
					AndAlso Me.m__ItemCheckoutLengthOriginal.Equals(Me.dsDefault.Db.GetInt32(reader, 7)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemManufacturerCompanyNameOriginal, Me.dsDefault.Db.GetString(reader, 8)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemSupplierCompanyNameOriginal, Me.dsDefault.Db.GetString(reader, 9)) _
					AndAlso Me.m__ItemTrackedBySerialNumberOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 10)) _
					AndAlso Me.m__ItemTrackedByPalletOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 11)) _
					AndAlso Me.m__ItemTrackedByLotOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 12)) _
					AndAlso Me.m__ItemTrackedByDateCodeOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 13)) _
					AndAlso Me.m__ItemUserRequirementByPOOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 14)) _
					AndAlso Me.m__ItemUserRequirementBySupplierOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 15)) _
					AndAlso Me.m__ItemUserRequirementByCustomerOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 16)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemUnitOfMeasureOriginal, Me.dsDefault.Db.GetString(reader, 17)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemDimensionUnitOriginal, Me.dsDefault.Db.GetString(reader, 18)) _
					AndAlso Me.m__ItemLengthOriginal.Equals(Me.dsDefault.Db.GetDecimal(reader, 19)) _
					AndAlso Me.m__ItemWidthOriginal.Equals(Me.dsDefault.Db.GetDecimal(reader, 20)) _
					AndAlso Me.m__ItemHeightOriginal.Equals(Me.dsDefault.Db.GetDecimal(reader, 21)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemWeightUnitOriginal, Me.dsDefault.Db.GetString(reader, 22)) _
					AndAlso Me.m__ItemWeightOriginal.Equals(Me.dsDefault.Db.GetDecimal(reader, 23)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemNotesOriginal, Me.dsDefault.Db.GetString(reader, 24)) _
					AndAlso Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__ItemTypeOriginal, Me.dsDefault.Db.GetString(reader, 25)) _
					AndAlso Me.m__ItemIsInactiveOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 26)) _
					AndAlso Me.m__TaxIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 27)) _
					AndAlso Me.m__CategoryIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 28)) _
					AndAlso Me.m__iManufacturerCompanyIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 29)) _
					AndAlso Me.m__iSupplierCompanyIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 30))) Then
				' AndAlso evaluates HasMoreRows first, so a missing row fails without reading any
				' column. Non-string columns compare with Equals, which requires the boxed
				' snapshot to have the same CLR type as the reader value: Int32 for the checkout
				' length, Decimal for the dimensions and weight, Boolean for the flags, Int64 for
				' the IDs.
				reader.Close()
				Throw New iItemDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iItem")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' Raises iItemUpdating before the parameters are read from the row, so a handler's changes to
	''' the row go into the INSERT.
	''' </summary>
	Private Sub InsertIitem()
		Me.CheckOptimisticConcurrencyIitem()
		Me.AfterConfirmIitem()
		' The batch inserts and then selects SCOPE_IDENTITY(), giving back the identity value
		' created by this insert in this scope.
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iItem] ([ItemNo], [ItemBarcodeNo], [ItemAltNo], [ItemSupplierPartNo], [ItemDescription], [ItemCategoryNo], [ItemCheckoutLength], [ItemManufacturerCompanyName], [ItemSupplierCompanyName], [ItemTrackedBySerialNumber], [ItemTrackedByPallet], [ItemTrackedByLot], [ItemTrackedByDateCode], [ItemUserRequirementByPO], [ItemUserRequirementBySupplier], [ItemUserRequirementByCustomer], [ItemUnitOfMeasure], [ItemDimensionUnit], [ItemLength], [ItemWidth], [ItemHeight], [ItemWeightUnit], [ItemWeight], [ItemNotes], [ItemType], [ItemIsInactive], [TaxID], [CategoryID], [iManufacturerCompanyID], [iSupplierCompanyID]) VALUES (@ItemNo, @ItemBarcodeNo, @ItemAltNo, @ItemSupplierPartNo, @ItemDescription, @ItemCategoryNo, @ItemCheckoutLength, @ItemManufacturerCompanyName, @ItemSupplierCompanyName, @ItemTrackedBySerialNumber, @ItemTrackedByPallet, @ItemTrackedByLot, @ItemTrackedByDateCode, @ItemUserRequirementByPO, @ItemUserRequirementBySupplier, @ItemUserRequirementByCustomer, @ItemUnitOfMeasure, @ItemDimensionUnit, @ItemLength, @ItemWidth, @ItemHeight, @ItemWeightUnit, @ItemWeight, @ItemNotes, @ItemType, @ItemIsInactive, @TaxID, @CategoryID, @iManufacturerCompanyID, @iSupplierCompanyID); SELECT SCOPE_IDENTITY()", False)
		' Parameters are positional. Their order here must match the SetParameter indexes 0 to 29
		' and the column list in the SQL. Text sizes are 50, 250 or 500 characters depending on
		' the column.
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemBarcodeNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemAltNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemSupplierPartNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemDescription", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemCategoryNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemCheckoutLength", DbType.Int32))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemManufacturerCompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemSupplierCompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedBySerialNumber", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByPallet", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByLot", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByDateCode", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementByPO", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementBySupplier", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementByCustomer", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUnitOfMeasure", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemDimensionUnit", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemLength", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWidth", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemHeight", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWeightUnit", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWeight", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemNotes", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemType", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemIsInactive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iManufacturerCompanyID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
		End If
		' Asking for ForeignKeyError lets the code test cmd.ForeignKeyError after the call, and
		' run its own checks, instead of handling a raw provider error.
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowiItem("ItemNo"))
		cmd.SetParameter(1, Me.rowiItem("ItemBarcodeNo"))
		cmd.SetParameter(2, Me.rowiItem("ItemAltNo"))
		cmd.SetParameter(3, Me.rowiItem("ItemSupplierPartNo"))
		cmd.SetParameter(4, Me.rowiItem("ItemDescription"))
		cmd.SetParameter(5, Me.rowiItem("ItemCategoryNo"))
		cmd.SetParameter(6, Me.rowiItem("ItemCheckoutLength"))
		cmd.SetParameter(7, Me.rowiItem("ItemManufacturerCompanyName"))
		cmd.SetParameter(8, Me.rowiItem("ItemSupplierCompanyName"))
		cmd.SetParameter(9, Me.rowiItem("ItemTrackedBySerialNumber"))
		cmd.SetParameter(10, Me.rowiItem("ItemTrackedByPallet"))
		cmd.SetParameter(11, Me.rowiItem("ItemTrackedByLot"))
		cmd.SetParameter(12, Me.rowiItem("ItemTrackedByDateCode"))
		cmd.SetParameter(13, Me.rowiItem("ItemUserRequirementByPO"))
		cmd.SetParameter(14, Me.rowiItem("ItemUserRequirementBySupplier"))
		cmd.SetParameter(15, Me.rowiItem("ItemUserRequirementByCustomer"))
		cmd.SetParameter(16, Me.rowiItem("ItemUnitOfMeasure"))
		cmd.SetParameter(17, Me.rowiItem("ItemDimensionUnit"))
		cmd.SetParameter(18, Me.rowiItem("ItemLength"))
		cmd.SetParameter(19, Me.rowiItem("ItemWidth"))
		cmd.SetParameter(20, Me.rowiItem("ItemHeight"))
		cmd.SetParameter(21, Me.rowiItem("ItemWeightUnit"))
		cmd.SetParameter(22, Me.rowiItem("ItemWeight"))
		cmd.SetParameter(23, Me.rowiItem("ItemNotes"))
		cmd.SetParameter(24, Me.rowiItem("ItemType"))
		cmd.SetParameter(25, Me.rowiItem("ItemIsInactive"))
		cmd.SetParameter(26, Me.rowiItem("TaxID"))
		cmd.SetParameter(27, Me.rowiItem("CategoryID"))
		cmd.SetParameter(28, Me.rowiItem("iManufacturerCompanyID"))
		cmd.SetParameter(29, Me.rowiItem("iSupplierCompanyID"))
		Dim reader As IDataReader = cmd.FetchData()
		' SCOPE_IDENTITY() is read with GetDecimal and converted to Int64 before being stored as
		' the row's new ItemID. After a foreign-key error there is no identity to read.
		If Not cmd.ForeignKeyError Then
			Me.rowiItem.ItemID = Convert.ToInt64(reader.GetDecimal(0))
		End If
		' The reader is closed before CheckIntegrityErrorsIitem issues its own queries on the same
		' connection.
		reader.Close()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIitem()
		End If
		' iItemUpdated is raised only after a successful insert, because the integrity check
		' always throws.
		Me.OniItemUpdated(New iItemEventArgs(Me.rowiItem, StatementType.Insert))
		Me.EndLevelIitem()
	End Sub

	''' <summary>
	''' Same sequence as InsertIitem: concurrency check, Updating event, SQL, then the foreign-key
	''' check and the Updated event.
	''' </summary>
	Private Sub UpdateIitem()
		Me.CheckOptimisticConcurrencyIitem()
		Me.AfterConfirmIitem()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [iItem] SET [ItemNo]=@ItemNo, [ItemBarcodeNo]=@ItemBarcodeNo, [ItemAltNo]=@ItemAltNo, [ItemSupplierPartNo]=@ItemSupplierPartNo, [ItemDescription]=@ItemDescription, [ItemCategoryNo]=@ItemCategoryNo, [ItemCheckoutLength]=@ItemCheckoutLength, [ItemManufacturerCompanyName]=@ItemManufacturerCompanyName, [ItemSupplierCompanyName]=@ItemSupplierCompanyName, [ItemTrackedBySerialNumber]=@ItemTrackedBySerialNumber, [ItemTrackedByPallet]=@ItemTrackedByPallet, [ItemTrackedByLot]=@ItemTrackedByLot, [ItemTrackedByDateCode]=@ItemTrackedByDateCode, [ItemUserRequirementByPO]=@ItemUserRequirementByPO, [ItemUserRequirementBySupplier]=@ItemUserRequirementBySupplier, [ItemUserRequirementByCustomer]=@ItemUserRequirementByCustomer, [ItemUnitOfMeasure]=@ItemUnitOfMeasure, [ItemDimensionUnit]=@ItemDimensionUnit, [ItemLength]=@ItemLength, [ItemWidth]=@ItemWidth, [ItemHeight]=@ItemHeight, [ItemWeightUnit]=@ItemWeightUnit, [ItemWeight]=@ItemWeight, [ItemNotes]=@ItemNotes, [ItemType]=@ItemType, [ItemIsInactive]=@ItemIsInactive, [TaxID]=@TaxID, [CategoryID]=@CategoryID, [iManufacturerCompanyID]=@iManufacturerCompanyID, [iSupplierCompanyID]=@iSupplierCompanyID  WHERE [ItemID] = @ItemID", False)
		' ItemID is the 31st parameter, index 30, and feeds only the WHERE clause; the 30 before
		' it mirror the SET list in order.
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemBarcodeNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemAltNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemSupplierPartNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemDescription", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemCategoryNo", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemCheckoutLength", DbType.Int32))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemManufacturerCompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemSupplierCompanyName", DbType.String, 250))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedBySerialNumber", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByPallet", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByLot", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTrackedByDateCode", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementByPO", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementBySupplier", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUserRequirementByCustomer", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemUnitOfMeasure", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemDimensionUnit", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemLength", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWidth", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemHeight", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWeightUnit", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemWeight", DbType.Decimal))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemNotes", DbType.String, 500))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemType", DbType.String, 50))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemIsInactive", DbType.Boolean))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iManufacturerCompanyID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowiItem("ItemNo"))
		cmd.SetParameter(1, Me.rowiItem("ItemBarcodeNo"))
		cmd.SetParameter(2, Me.rowiItem("ItemAltNo"))
		cmd.SetParameter(3, Me.rowiItem("ItemSupplierPartNo"))
		cmd.SetParameter(4, Me.rowiItem("ItemDescription"))
		cmd.SetParameter(5, Me.rowiItem("ItemCategoryNo"))
		cmd.SetParameter(6, Me.rowiItem("ItemCheckoutLength"))
		cmd.SetParameter(7, Me.rowiItem("ItemManufacturerCompanyName"))
		cmd.SetParameter(8, Me.rowiItem("ItemSupplierCompanyName"))
		cmd.SetParameter(9, Me.rowiItem("ItemTrackedBySerialNumber"))
		cmd.SetParameter(10, Me.rowiItem("ItemTrackedByPallet"))
		cmd.SetParameter(11, Me.rowiItem("ItemTrackedByLot"))
		cmd.SetParameter(12, Me.rowiItem("ItemTrackedByDateCode"))
		cmd.SetParameter(13, Me.rowiItem("ItemUserRequirementByPO"))
		cmd.SetParameter(14, Me.rowiItem("ItemUserRequirementBySupplier"))
		cmd.SetParameter(15, Me.rowiItem("ItemUserRequirementByCustomer"))
		cmd.SetParameter(16, Me.rowiItem("ItemUnitOfMeasure"))
		cmd.SetParameter(17, Me.rowiItem("ItemDimensionUnit"))
		cmd.SetParameter(18, Me.rowiItem("ItemLength"))
		cmd.SetParameter(19, Me.rowiItem("ItemWidth"))
		cmd.SetParameter(20, Me.rowiItem("ItemHeight"))
		cmd.SetParameter(21, Me.rowiItem("ItemWeightUnit"))
		cmd.SetParameter(22, Me.rowiItem("ItemWeight"))
		cmd.SetParameter(23, Me.rowiItem("ItemNotes"))
		cmd.SetParameter(24, Me.rowiItem("ItemType"))
		cmd.SetParameter(25, Me.rowiItem("ItemIsInactive"))
		cmd.SetParameter(26, Me.rowiItem("TaxID"))
		cmd.SetParameter(27, Me.rowiItem("CategoryID"))
		cmd.SetParameter(28, Me.rowiItem("iManufacturerCompanyID"))
		cmd.SetParameter(29, Me.rowiItem("iSupplierCompanyID"))
		cmd.SetParameter(30, Me.rowiItem("ItemID"))
		' The number of affected rows is not checked. The UPDLOCK read in the concurrency check
		' has already confirmed the row exists and matches the snapshot.
		cmd.ExecuteStmt()
		If cmd.ForeignKeyError Then
			Me.CheckIntegrityErrorsIitem()
		End If
		Me.OniItemUpdated(New iItemEventArgs(Me.rowiItem, StatementType.Update))
		Me.EndLevelIitem()
	End Sub

	''' <summary>
	''' Forces Gx_mode to Delete before the concurrency check, so the check runs and the Updating
	''' event reports a delete.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyIitem()
		Me.AfterConfirmIitem()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [iItem]  WHERE [ItemID] = @ItemID", False)
		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
		cmd.SetParameter(0, Me.rowiItem("ItemID"))
		cmd.ExecuteStmt()
		' A foreign-key error here means another table still references the item.
		' CheckDeleteErrorsIitem names that table by throwing.
		If cmd.ForeignKeyError Then
			Me.CheckDeleteErrorsIitem()
		End If
		' The Updated event receives the clone made by ReadRowIitem, not the table's own row.
		Me.OniItemUpdated(New iItemEventArgs(Me.rowiItem, StatementType.Delete))
		Me.rowiItem.Delete
		' Gx_mode is saved, set to Delete for EndLevelIitem, then restored. It already held
		' Delete, so the value afterwards is unchanged.
		sMode120 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelIitem()
		Me.Gx_mode = sMode120
	End Sub

	''' <summary>
	''' Probes twelve referencing tables in a fixed order with TOP 1 NOLOCK queries, and throws an
	''' InvalidDeleteException subclass for the first that still has a row with this ItemID. If none
	''' do, it returns without throwing. Unlike other messages, the table name comes from the
	''' literal string, not from the Tables resources.
	''' </summary>
	Private Sub CheckDeleteErrorsIitem()
		Dim cmiAssemblyKitItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [AssemblyKitItemID] FROM [iAssemblyKitItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiAssemblyKitItem.IDbCommand.Parameters.Count = 0 Then
			cmiAssemblyKitItem.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiAssemblyKitItem.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iAssemblyKitItemReader As IDataReader = cmiAssemblyKitItem.FetchData()
		If cmiAssemblyKitItem.HasMoreRows Then
			iAssemblyKitItemReader.Close()
			Throw New iAssemblyKitItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iAssemblyKitItem"))
		End If
		iAssemblyKitItemReader.Close()

		Dim cmiGoodsReceived As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [GoodsReceivedID] FROM [iGoodsReceived] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiGoodsReceived.IDbCommand.Parameters.Count = 0 Then
			cmiGoodsReceived.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiGoodsReceived.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iGoodsReceivedReader As IDataReader = cmiGoodsReceived.FetchData()
		If cmiGoodsReceived.HasMoreRows Then
			iGoodsReceivedReader.Close()
			Throw New iGoodsReceivedInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iGoodsReceived"))
		End If
		iGoodsReceivedReader.Close()

		Dim cmiInventory As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiInventory.IDbCommand.Parameters.Count = 0 Then
			cmiInventory.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiInventory.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iInventoryReader As IDataReader = cmiInventory.FetchData()
		If cmiInventory.HasMoreRows Then
			iInventoryReader.Close()
			Throw New iInventoryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iInventory"))
		End If
		iInventoryReader.Close()

		Dim cmiItemCheckOut As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiItemCheckOut.IDbCommand.Parameters.Count = 0 Then
			cmiItemCheckOut.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOut.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iItemCheckOutReader As IDataReader = cmiItemCheckOut.FetchData()
		If cmiItemCheckOut.HasMoreRows Then
			iItemCheckOutReader.Close()
			Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))
		End If
		iItemCheckOutReader.Close()

		Dim cmiItemPrice As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [ItemPriceID] FROM [iItemPrice] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiItemPrice.IDbCommand.Parameters.Count = 0 Then
			cmiItemPrice.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemPrice.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iItemPriceReader As IDataReader = cmiItemPrice.FetchData()
		If cmiItemPrice.HasMoreRows Then
			iItemPriceReader.Close()
			Throw New iItemPriceInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemPrice"))
		End If
		iItemPriceReader.Close()

		Dim cmiJobItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [JobItemID] FROM [iJobItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiJobItem.IDbCommand.Parameters.Count = 0 Then
			cmiJobItem.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiJobItem.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iJobItemReader As IDataReader = cmiJobItem.FetchData()
		If cmiJobItem.HasMoreRows Then
			iJobItemReader.Close()
			Throw New iJobItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iJobItem"))
		End If
		iJobItemReader.Close()

		Dim cmiKitItems As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [KitItemID] FROM [iKitItems] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiKitItems.IDbCommand.Parameters.Count = 0 Then
			cmiKitItems.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiKitItems.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iKitItemsReader As IDataReader = cmiKitItems.FetchData()
		If cmiKitItems.HasMoreRows Then
			iKitItemsReader.Close()
			Throw New iKitItemsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iKitItems"))
		End If
		iKitItemsReader.Close()

		Dim cmiPickingList As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [PickingListID] FROM [iPickingList] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiPickingList.IDbCommand.Parameters.Count = 0 Then
			cmiPickingList.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiPickingList.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iPickingListReader As IDataReader = cmiPickingList.FetchData()
		If cmiPickingList.HasMoreRows Then
			iPickingListReader.Close()
			Throw New iPickingListInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPickingList"))
		End If
		iPickingListReader.Close()

		Dim cmiPickingSlipItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [PickingSlipItemID] FROM [iPickingSlipItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiPickingSlipItem.IDbCommand.Parameters.Count = 0 Then
			cmiPickingSlipItem.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiPickingSlipItem.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iPickingSlipItemReader As IDataReader = cmiPickingSlipItem.FetchData()
		If cmiPickingSlipItem.HasMoreRows Then
			iPickingSlipItemReader.Close()
			Throw New iPickingSlipItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPickingSlipItem"))
		End If
		iPickingSlipItemReader.Close()

		Dim cmiPreBuiltTransfer As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [PreBuiltTransferID] FROM [iPreBuiltTransfer] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiPreBuiltTransfer.IDbCommand.Parameters.Count = 0 Then
			cmiPreBuiltTransfer.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiPreBuiltTransfer.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iPreBuiltTransferReader As IDataReader = cmiPreBuiltTransfer.FetchData()
		If cmiPreBuiltTransfer.HasMoreRows Then
			iPreBuiltTransferReader.Close()
			Throw New iPreBuiltTransferInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPreBuiltTransfer"))
		End If
		iPreBuiltTransferReader.Close()

		Dim cmiPurchaseOrderItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [PurchaseOrderItemID] FROM [iPurchaseOrderItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiPurchaseOrderItem.IDbCommand.Parameters.Count = 0 Then
			cmiPurchaseOrderItem.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiPurchaseOrderItem.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iPurchaseOrderItemReader As IDataReader = cmiPurchaseOrderItem.FetchData()
		If cmiPurchaseOrderItem.HasMoreRows Then
			iPurchaseOrderItemReader.Close()
			Throw New iPurchaseOrderItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iPurchaseOrderItem"))
		End If
		iPurchaseOrderItemReader.Close()

		Dim cmiSaleOrderItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [SaleOrderItemID] FROM [iSaleOrderItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		If cmiSaleOrderItem.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItem.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiSaleOrderItem.SetParameter(0, Me.rowiItem("ItemID"))
		Dim iSaleOrderItemReader As IDataReader = cmiSaleOrderItem.FetchData()
		If cmiSaleOrderItem.HasMoreRows Then
			iSaleOrderItemReader.Close()
			Throw New iSaleOrderItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iSaleOrderItem"))
		End If
		iSaleOrderItemReader.Close()

	End Sub

	''' <summary>
	''' Only clears IsModified; the insert, update and delete steps all finish here.
	''' </summary>
	Private Sub EndLevelIitem()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three SQL shapes. maxRows below 0 gives an unlimited ordered select. startRow
	''' 0 gives TOP maxRows. Otherwise a ROW_NUMBER window takes rows startRow+1 to
	''' startRow+maxRows. For startRow 40 and maxRows 20, DK_PAGENUM runs BETWEEN 41 AND 60. Only
	''' integers are concatenated into the text, and the ItemID itself is passed as a parameter.
	''' </summary>
	Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				' SELECT * adds DK_PAGENUM as a 32nd column. ScanLoadIitem reads only ordinals 0
				' to 30 and ignores it.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		' The ItemID value comes from the detached row that FillByItemID prepared.
		cmiItemSelect4.SetParameter(0, Me.rowiItem("ItemID"))
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		' RcdFound120 starts at 0 so that ScanLoadIitem alone decides whether the first reader row
		' exists.
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' Same three query shapes as ScanByItemID, filtered on CategoryID and ordered by ItemID, so
	''' pages stay stable across calls.
	''' </summary>
	Private Sub ScanByCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[CategoryID] = @CategoryID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
		End If
		' The CategoryID value comes from the detached row that FillByCategoryID set up.
		cmiItemSelect4.SetParameter(0, Me.rowiItem("CategoryID"))
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' TaxID variant of the scan; paging works as in ScanByItemID.
	''' </summary>
	Private Sub ScanByTaxID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[TaxID] = @TaxID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@TaxID", DbType.Int64))
		End If
		' Reads the TaxID filter value from the prepared detached row.
		cmiItemSelect4.SetParameter(0, Me.rowiItem("TaxID"))
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' Supplier-company variant of the scan, ordered by ItemID.
	''' </summary>
	Private Sub ScanByiSupplierCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[iSupplierCompanyID] = @iSupplierCompanyID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iSupplierCompanyID", DbType.Int64))
		End If
		' The supplier ID is taken from the detached row built by the fill method.
		cmiItemSelect4.SetParameter(0, Me.rowiItem("iSupplierCompanyID"))
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' Manufacturer-company variant of the scan.
	''' </summary>
	Private Sub ScanByiManufacturerCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[iManufacturerCompanyID] = @iManufacturerCompanyID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		If cmiItemSelect4.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@iManufacturerCompanyID", DbType.Int64))
		End If
		' Uses the manufacturer ID stored on the prepared row.
		cmiItemSelect4.SetParameter(0, Me.rowiItem("iManufacturerCompanyID"))
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan. m_WhereString is empty, so the SQL has no WHERE clause and no parameter is
	''' bound.
	''' </summary>
	Private Sub ScanStartIitem(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString120 & "  FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString120 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemID] ) AS DK_PAGENUM   FROM [iItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString120 & " FROM [iItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
		End If
		cmiItemSelect4 = connDefault.GetCommand(Me.scmdbuf, False)
		Me.iItemSelect4 = cmiItemSelect4.FetchData
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
		Me.LoadDataIitem(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader and records whether a row remains. RcdFound120 is cleared first, so it
	''' reads 1 only if the new position held a row.
	''' </summary>
	Private Sub ScanNextIitem()
		cmiItemSelect4.HasMoreRows = Me.iItemSelect4.Read()
		Me.RcdFound120 = 0
		Me.ScanLoadIitem()
	End Sub

	''' <summary>
	''' Relies on FetchData or ScanNextIitem having positioned the reader and set HasMoreRows. It
	''' copies ordinals 0 to 30 into rowiItem by column name, and those ordinals must match
	''' m_SelectString120.
	''' </summary>
	Private Sub ScanLoadIitem()
		Me.Gx_mode = StatementType.Select
		If cmiItemSelect4.HasMoreRows Then
			Me.RcdFound120 = 1
			Me.rowiItem("ItemID") = Me.dsDefault.Db.GetInt64(Me.iItemSelect4, 0)
			Me.rowiItem("ItemNo") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 1)
			Me.rowiItem("ItemBarcodeNo") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 2)
			Me.rowiItem("ItemAltNo") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 3)
			Me.rowiItem("ItemSupplierPartNo") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 4)
			Me.rowiItem("ItemDescription") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 5)
			Me.rowiItem("ItemCategoryNo") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 6)
			Me.rowiItem("ItemCheckoutLength") = Me.dsDefault.Db.GetInt32(Me.iItemSelect4, 7)
			Me.rowiItem("ItemManufacturerCompanyName") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 8)
			Me.rowiItem("ItemSupplierCompanyName") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 9)
			Me.rowiItem("ItemTrackedBySerialNumber") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 10)
			Me.rowiItem("ItemTrackedByPallet") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 11)
			Me.rowiItem("ItemTrackedByLot") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 12)
			Me.rowiItem("ItemTrackedByDateCode") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 13)
			Me.rowiItem("ItemUserRequirementByPO") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 14)
			Me.rowiItem("ItemUserRequirementBySupplier") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 15)
			Me.rowiItem("ItemUserRequirementByCustomer") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 16)
			Me.rowiItem("ItemUnitOfMeasure") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 17)
			Me.rowiItem("ItemDimensionUnit") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 18)
			Me.rowiItem("ItemLength") = Me.dsDefault.Db.GetDecimal(Me.iItemSelect4, 19)
			Me.rowiItem("ItemWidth") = Me.dsDefault.Db.GetDecimal(Me.iItemSelect4, 20)
			Me.rowiItem("ItemHeight") = Me.dsDefault.Db.GetDecimal(Me.iItemSelect4, 21)
			Me.rowiItem("ItemWeightUnit") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 22)
			Me.rowiItem("ItemWeight") = Me.dsDefault.Db.GetDecimal(Me.iItemSelect4, 23)
			Me.rowiItem("ItemNotes") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 24)
			Me.rowiItem("ItemType") = Me.dsDefault.Db.GetString(Me.iItemSelect4, 25)
			Me.rowiItem("ItemIsInactive") = Me.dsDefault.Db.GetBoolean(Me.iItemSelect4, 26)
			Me.rowiItem("TaxID") = Me.dsDefault.Db.GetInt64(Me.iItemSelect4, 27)
			Me.rowiItem("CategoryID") = Me.dsDefault.Db.GetInt64(Me.iItemSelect4, 28)
			Me.rowiItem("iManufacturerCompanyID") = Me.dsDefault.Db.GetInt64(Me.iItemSelect4, 29)
			Me.rowiItem("iSupplierCompanyID") = Me.dsDefault.Db.GetInt64(Me.iItemSelect4, 30)
		End If
	End Sub

	''' <summary>
	''' Closes the scan reader so the connection can run other commands.
	''' </summary>
	Private Sub ScanEndIitem()
		Me.iItemSelect4.Close()
	End Sub

	''' <summary>
	''' Raises iItemUpdating with the current statement type before any write SQL runs.
	''' </summary>
	Private Sub AfterConfirmIitem()
		Me.OniItemUpdating(New iItemEventArgs(Me.rowiItem, Me.Gx_mode))
	End Sub

	''' <summary>
	''' Starts a new detached row for the next reader record. It joins the table only through
	''' AddRowIitem.
	''' </summary>
	Private Sub CreateNewRowIitem()
		Me.rowiItem = Me.iItemSet.iItem.NewiItemRow
	End Sub

	''' <summary>
	''' Saves EnforceConstraints and wraps the scan in BeginLoadData and EndLoadData, which suspend
	''' constraint checks and index upkeep during the load. EndLoadData checks the constraints again
	''' and throws if the loaded rows break them, for example a duplicate ItemID already in the
	''' table.
	''' </summary>
	Private Sub LoadChildIitem(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowIitem()
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanStartIitem(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Copies reader rows into the table until the reader runs out or count reaches maxRows.
	''' maxRows -1 never equals count, so there is no limit. Each pass adds the current row, starts
	''' a new one and reads the next record.
	''' </summary>
	Private Sub LoadDataIitem(ByVal maxRows As Integer)
		Dim count As Integer = 0
		If Not (Me.RcdFound120 = 0) Then
			Me.ScanLoadIitem()
			While (Not (Me.RcdFound120 = 0)) AndAlso count <> maxRows
				count += 1
				LoadRowIitem()
				CreateNewRowIitem()
				Me.ScanNextIitem()
			End While
		End If
		' The last ScanNextIitem leaves RcdFound120 at 0 once the reader is exhausted, so it is
		' set back to 1 whenever at least one row was loaded.
		If count > 0 Then
			Me.RcdFound120 = 1
		End If
		Me.ScanEndIitem()
		' Points rowiItem at the table's last row, replacing the unused detached row made in the
		' final pass. If no rows were loaded, this may be a row that was already there.
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildIitem it makes no new row, because the fill method already prepared rowiItem
	''' with the ItemID filter. Constraints are suspended during the scan and checked again by
	''' EndLoadData.
	''' </summary>
	Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanByItemID(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same load wrapper for the CategoryID scan; rowiItem must already carry the CategoryID.
	''' </summary>
	Private Sub LoadByCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanByCategoryID(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Load wrapper for the TaxID scan, with constraints suspended during the load.
	''' </summary>
	Private Sub LoadByTaxID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanByTaxID(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Load wrapper for the supplier scan; the prepared row supplies the supplier ID.
	''' </summary>
	Private Sub LoadByiSupplierCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanByiSupplierCompanyID(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Load wrapper for the manufacturer scan; it ends with rowiItem on the table's last row.
	''' </summary>
	Private Sub LoadByiManufacturerCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = Me.iItemSet.EnforceConstraints
		Me.iItemSet.iItem.BeginLoadData()
		ScanByiManufacturerCompanyID(startRow, maxRows)
		Me.iItemSet.iItem.EndLoadData()
		Me.iItemSet.EnforceConstraints = enforceConstraints
		If Me.iItemSet.iItem.Count > 0 Then
			Me.rowiItem = Me.iItemSet.iItem(Me.iItemSet.iItem.Count - 1)
		End If
	End Sub

	Private Sub AddRowIitem()
		Me.iItemSet.iItem.AddiItemRow(Me.rowiItem)
	End Sub

#End Region
#Region " Event Methods "

	''' <summary>
	''' Raised after a successful insert, update or delete, before EndLevelIitem runs.
	''' </summary>
	Public Event iItemUpdated As iItemUpdateEventHandler
	Private Sub OniItemUpdated(ByVal e As iItemEventArgs)
		If Not (Me.iItemUpdatedEvent Is Nothing) Then
			RaiseEvent iItemUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write statement. Handlers receive the live row and the statement type.
	''' </summary>
	Public Event iItemUpdating As iItemUpdateEventHandler
	Private Sub OniItemUpdating(ByVal e As iItemEventArgs)
		If Not (Me.iItemUpdatingEvent Is Nothing) Then
			RaiseEvent iItemUpdating(Me, e)
		End If
	End Sub

#End Region
#Region " Exception Classes "

	''' <summary>
	''' Thrown by Fill(dataSet, itemID) when no iItem row has the requested ID.
	''' </summary>
	<Serializable()> _
	Public Class iItemNotFoundException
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
		''' The protected serialization constructor lets the exception be rebuilt when it is
		''' deserialized, for example after crossing an application-domain boundary.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	''' <summary>
	''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class iItemDataLockedException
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
	''' Thrown by the concurrency check when the row has vanished or any column differs from the
	''' values snapshotted by ReadRowIitem.
	''' </summary>
	<Serializable()> _
	Public Class iItemDataChangedException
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
	''' Thrown after a foreign-key error when the item's TaxID has no row in iTax.
	''' </summary>
	<Serializable()> _
	Public Class iTaxForeignKeyNotFoundException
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
	''' Thrown after a foreign-key error when iTax matched but the CategoryID has no row in
	''' iCategory.
	''' </summary>
	<Serializable()> _
	Public Class iCategoryForeignKeyNotFoundException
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
	''' Thrown when both iTax and iCategory matched, so the failing reference is one the check does
	''' not look up.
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


	''' <summary>
	''' Each of the following InvalidDeleteException subclasses is thrown by CheckDeleteErrorsIitem
	''' for one referencing table that still holds rows with the item's ID.
	''' </summary>
	<Serializable()> _
	Public Class iAssemblyKitItemInvalidDeleteException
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
	Public Class iInventoryInvalidDeleteException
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
	Public Class iItemPriceInvalidDeleteException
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
	Public Class iJobItemInvalidDeleteException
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
	Public Class iKitItemsInvalidDeleteException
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
	Public Class iPickingListInvalidDeleteException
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
	Public Class iPickingSlipItemInvalidDeleteException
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
	Public Class iPreBuiltTransferInvalidDeleteException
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
	Public Class iPurchaseOrderItemInvalidDeleteException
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
	Public Class iSaleOrderItemInvalidDeleteException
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
	''' Disposes the DataStore created by InitializeMembers; the next call builds a new one.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets the per-call state and loads the message resources. Table names come from the Tables
	''' resource in this assembly.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		Me.RcdFound120 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Each snapshot starts as its own new Object, a placeholder that ReadRowIitem replaces
		' before any comparison.
		Me.m__ItemNoOriginal = New Object()
		Me.m__ItemBarcodeNoOriginal = New Object()
		Me.m__ItemAltNoOriginal = New Object()
		Me.m__ItemSupplierPartNoOriginal = New Object()
		Me.m__ItemDescriptionOriginal = New Object()
		Me.m__ItemCategoryNoOriginal = New Object()
		Me.m__ItemCheckoutLengthOriginal = New Object()
		Me.m__ItemManufacturerCompanyNameOriginal = New Object()
		Me.m__ItemSupplierCompanyNameOriginal = New Object()
		Me.m__ItemTrackedBySerialNumberOriginal = New Object()
		Me.m__ItemTrackedByPalletOriginal = New Object()
		Me.m__ItemTrackedByLotOriginal = New Object()
		Me.m__ItemTrackedByDateCodeOriginal = New Object()
		Me.m__ItemUserRequirementByPOOriginal = New Object()
		Me.m__ItemUserRequirementBySupplierOriginal = New Object()
		Me.m__ItemUserRequirementByCustomerOriginal = New Object()
		Me.m__ItemUnitOfMeasureOriginal = New Object()
		Me.m__ItemDimensionUnitOriginal = New Object()
		Me.m__ItemLengthOriginal = New Object()
		Me.m__ItemWidthOriginal = New Object()
		Me.m__ItemHeightOriginal = New Object()
		Me.m__ItemWeightUnitOriginal = New Object()
		Me.m__ItemWeightOriginal = New Object()
		Me.m__ItemNotesOriginal = New Object()
		Me.m__ItemTypeOriginal = New Object()
		Me.m__ItemIsInactiveOriginal = New Object()
		Me.m__TaxIDOriginal = New Object()
		Me.m__CategoryIDOriginal = New Object()
		Me.m__iManufacturerCompanyIDOriginal = New Object()
		Me.m__iSupplierCompanyIDOriginal = New Object()
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The thread-slot transaction is taken when none is set, or when the current one also came
		' from the slot. That value may be Nothing. Assigning through the property clears
		' daTransactionFromSlot, so it is set back to True on the next line.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			Me.daTransactionFromSlot = True
		End If
	End Sub

#End Region

End Class
