#Region " Imports "

Imports System.Threading
Imports Deklarit.Data

#End Region

#Region " Class iSaleOrderItemDataAdapter "

''' <summary>
''' Loads and saves iSaleOrderItem rows for an iSaleOrderItemDataSet. All per-call state lives in
''' fields, so one instance must not run two calls at once.
''' </summary>
Public Class iSaleOrderItemDataAdapter : Implements System.Data.IDataAdapter, IiSaleOrderItemDataAdapter

#Region " Private variables... "

	Private iSaleOrderItemSet As iSaleOrderItemDataSet

	' ** Current transaction (if any) - used for batch operations.
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean

	' ** Holds values of iSaleOrderItem columns.
	Private rowiSaleOrderItem As iSaleOrderItemDataSet.iSaleOrderItemRow


	' ** Parameters for filling data ...
	Private fillDataParameters As System.Data.Common.DbParameter()

	''' <summary>
	''' Column order is fixed. Every scan reads ordinals 0 to 5 in this order.
	''' </summary>
	Private ReadOnly m_SelectString84 As String = _
			"TM1.[SaleOrderItemID], " & _
			"TM1.[SaleOrderItemPrice], " & _
			"TM1.[SaleOrderItemQty], " & _
			"TM1.[SaleOrderItemPickedQty], " & _
			"TM1.[SaleOrderID], " & _
			"TM1.[ItemID]"

	' ** Update events ...
	Public Delegate Sub iSaleOrderItemUpdateEventHandler(ByVal sender As Object, ByVal e As iSaleOrderItemEventArgs)
	Public Event iSaleOrderItemUpdated As iSaleOrderItemUpdateEventHandler
	Public Event iSaleOrderItemUpdating As iSaleOrderItemUpdateEventHandler

	Private RcdFound84 As Short
	Private IsModified As Short
	Private recordCount As Integer

#Region " Declare global work variables "

	Private m_SaleOrderItemTotalPrice As Decimal

#End Region
	Private scmdbuf As String
	Private m_WhereString As String

	Private _Gxremove As Boolean


#End Region

#Region " Class Members "

	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	' ** DEFAULT connection ...
	Private connDefault As ReadWriteConnection


#Region "Command Declarations"

	Private cmiSaleOrderItemSelect1 As ReadWriteCommand
	Private iSaleOrderItemSelect1 As IDataReader
	Private cmiSaleOrderItemSelect2 As ReadWriteCommand
	Private iSaleOrderItemSelect2 As IDataReader
	Private cmiSaleOrderItemSelect3 As ReadWriteCommand
	Private iSaleOrderItemSelect3 As IDataReader
	Private cmiSaleOrderItemSelect6 As ReadWriteCommand
	Private iSaleOrderItemSelect6 As IDataReader

#End Region

#Region " Members used for Updated and Updating Events "

	Private Gx_mode As StatementType
	Private sMode84 As StatementType

	Private m__SaleOrderItemPriceOriginal As Object
	Private m__SaleOrderItemQtyOriginal As Object
	Private m__SaleOrderItemPickedQtyOriginal As Object
	Private m__SaleOrderIDOriginal As Object
	Private m__ItemIDOriginal As Object

#End Region

#End Region

#Region " Private methods & functions ..."

#Region " Initialize methods & functions "

	''' <summary>
	''' Every public call starts here and builds a new DataStore. Cleanup disposes it when the call
	''' ends, so one instance can serve call after call.
	''' </summary>
	Private Sub InitializeMembers()
		'
		iSaleOrderItemSet = New iSaleOrderItemDataSet

		' ** call 'standard' initialization function
		Initialize()

		'
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#End Region

#End Region

#Region " Public methods & functions ..."


	''' <summary>
	''' Reference to current SqlTransaction (if any) - set to 'Nothing' if NO current trn
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property


	''' <summary>
	''' The setter ignores its value; this always returns Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The setter ignores its value; this always returns Ignore.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every call, so mappings added to it are lost.
			Return New System.Data.Common.DataTableMappingCollection()
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' ** Create array of new DT Array - with room for current tables
		Dim tables As System.Data.DataTable() = New System.Data.DataTable(dataSet.Tables.Count - 1) {}

		' ** Copy current tables into new array
		dataSet.Tables.CopyTo(tables, 0)

		' ** Return new table array, leaving original inplace (if table exists in original,
		' ** only reference if used, NOT a copy)
		Return tables
	End Function


	Public Overridable Overloads Function Fill(ByVal dataSet As iSaleOrderItemDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
		' The record must hold a SaleOrderItemID that converts to Long; CLng throws on DBNull.
		Return Fill(dataSet, CLng(dataRecord("SaleOrderItemID")))
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As iSaleOrderItemDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("SaleOrderItemID")))
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderItemID As Long) As Integer Implements IiSaleOrderItemDataAdapter.Fill

		Dim rowsBefore As Integer = dataSet.iSaleOrderItem.Rows.Count
		If Not FillBySaleOrderItemID(dataSet, saleOrderItemID) Then
			Throw New iSaleOrderItemNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iSaleOrderItem")))
		End If

		Return dataSet.iSaleOrderItem.Rows.Count - rowsBefore

	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As iSaleOrderItemDataSet) As Integer Implements IiSaleOrderItemDataAdapter.Fill
		' ** DataSet may have OUT values with WHERE clause of UK set!
		Dim rowsBefore As Integer = dataSet.iSaleOrderItem.Rows.Count
		If fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing Then
			Try
				InitializeMembers()

				' ** Set connection object ...
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				'
				iSaleOrderItemSet = dataSet

				'
				LoadChildIsaleorderitem(0, -1)

				'
				dataSet.AcceptChanges()
			Finally
				' ** Cleanup
				Cleanup()
			End Try
		Else
			' ** Use where clause parameters set
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		End If

		Return dataSet.iSaleOrderItem.Rows.Count - rowsBefore

	End Function


	Public Overridable Function FillBySaleOrderItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderItemID As Long) As Boolean Implements IiSaleOrderItemDataAdapter.FillBySaleOrderItemID
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		' The key on this detached row becomes the query parameter. The same row then receives the
		' first record read and is added to the table.
		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

		rowiSaleOrderItem.SaleOrderItemID = saleOrderItemID

		Try
			LoadBySaleOrderItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' RcdFound84 is 0 when the key matched no row. Fill turns the False result into
		' iSaleOrderItemNotFoundException.
		If RcdFound84 = 0 Then
			Return False
		End If

		Return True
	End Function

	Public Overridable Function FillByItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal itemID As Long) As Integer Implements IiSaleOrderItemDataAdapter.FillByItemID
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		' The ItemID on this detached row becomes the query parameter; the row then receives the
		' first record read.
		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

		rowiSaleOrderItem.ItemID = itemID

		Try
			LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function FillPageByItemID(ByVal dataSet As iSaleOrderItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSaleOrderItemDataAdapter.FillPageByItemID
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		' Same as FillByItemID, with paging passed through to the scan.
		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

		rowiSaleOrderItem.ItemID = itemID

		Try
			LoadByItemID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiSaleOrderItemDataAdapter.GetRecordCountByItemID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByItemID(itemID)
		Finally
			Cleanup()
		End Try
	End Function


	Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' NOLOCK counts can include uncommitted rows from other transactions. The parameter is
		' added only when the command has none, so a command that already has it does not get a
		' second one.
		cmiSaleOrderItemSelect1 = connDefault.GetCommand(("SELECT COUNT(*) FROM [iSaleOrderItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID "), False)
		If cmiSaleOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If

		cmiSaleOrderItemSelect1.SetParameter(0, itemID)
		iSaleOrderItemSelect1 = cmiSaleOrderItemSelect1.FetchData()

		' COUNT(*) is an int and is read with GetInt32. A NULL result counts as 0.
		If iSaleOrderItemSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iSaleOrderItemSelect1.GetInt32(0)
		End If

		iSaleOrderItemSelect1.Close()

		Return recordCount
	End Function

	Public Overridable Function FillBySaleOrderID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderID As Long) As Integer Implements IiSaleOrderItemDataAdapter.FillBySaleOrderID
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		' The SaleOrderID on this detached row becomes the query parameter; the row then receives
		' the first record read.
		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

		rowiSaleOrderItem.SaleOrderID = saleOrderID

		Try
			LoadBySaleOrderID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function FillPageBySaleOrderID(ByVal dataSet As iSaleOrderItemDataSet, ByVal saleOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSaleOrderItemDataAdapter.FillPageBySaleOrderID
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		' Same as FillBySaleOrderID, with paging passed through to the scan.
		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

		rowiSaleOrderItem.SaleOrderID = saleOrderID

		Try
			LoadBySaleOrderID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCountBySaleOrderID(ByVal saleOrderID As Long) As Integer Implements IiSaleOrderItemDataAdapter.GetRecordCountBySaleOrderID
		Try
			InitializeMembers()
			Return GetInternalRecordCountBySaleOrderID(saleOrderID)
		Finally
			Cleanup()
		End Try
	End Function


	Private Function GetInternalRecordCountBySaleOrderID(ByVal saleOrderID As Long) As Integer
		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiSaleOrderItemSelect2 = connDefault.GetCommand(("SELECT COUNT(*) FROM [iSaleOrderItem] WITH (NOLOCK) WHERE [SaleOrderID] = @SaleOrderID "), False)
		If cmiSaleOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
		End If

		cmiSaleOrderItemSelect2.SetParameter(0, saleOrderID)
		iSaleOrderItemSelect2 = cmiSaleOrderItemSelect2.FetchData()

		If iSaleOrderItemSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iSaleOrderItemSelect2.GetInt32(0)
		End If

		iSaleOrderItemSelect2.Close()

		Return recordCount
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiSaleOrderItemDataAdapter.Fill
		' A plain DataSet is filled through a private typed set, which is then merged in, so the
		' passed set receives the iSaleOrderItem table and its schema.
		iSaleOrderItemSet = TryCast(dataSet, iSaleOrderItemDataSet)

		If Not iSaleOrderItemSet Is Nothing Then
			' ** Fill method passed appropriate dataset
			Return Fill(iSaleOrderItemSet)
		Else
			' ** Fill method passed 'standard' DataSet
			iSaleOrderItemSet = New iSaleOrderItemDataSet()

			' ** Fill our set
			Fill(iSaleOrderItemSet)

			' ** Merge iSaleOrderItemSet INTO passed in DataSet
			dataSet.Merge(iSaleOrderItemSet)

			Return iSaleOrderItemSet.iSaleOrderItem.Rows.Count
		End If

	End Function


	Public Overridable Function FillPage(ByVal dataSet As iSaleOrderItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiSaleOrderItemDataAdapter.FillPage
		InitializeMembers()

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		iSaleOrderItemSet = dataSet

		'
		Try
			LoadChildIsaleorderitem(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IiSaleOrderItemDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmiSaleOrderItemSelect3 = connDefault.GetCommand(("SELECT COUNT(*) FROM [iSaleOrderItem] WITH (NOLOCK) "), False)
		iSaleOrderItemSelect3 = cmiSaleOrderItemSelect3.FetchData()

		If iSaleOrderItemSelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = iSaleOrderItemSelect3.GetInt32(0)
		End If

		iSaleOrderItemSelect3.Close()

		Return recordCount
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

		' The parameter array is created once and cached. From then on, Fill(dataSet) loads one
		' line by this parameter instead of every line.
		If fillDataParameters Is Nothing Then
			Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim workParameter As System.Data.Common.DbParameter

			' ** Parameter #1 - SaleOrderItemID 
			workParameter = dbFactory.CreateParameter()
			workParameter.ParameterName = "SaleOrderItemID"
			workParameter.DbType = DbType.Int64
			fillDataParameters = {workParameter}
		End If

		Return fillDataParameters

	End Function
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiSaleOrderItemDataAdapter.Update

		' DirectCast throws InvalidCastException for any DataSet that is not an
		' iSaleOrderItemDataSet, so only Nothing reaches the ArgumentException below.
		Dim typedSet As iSaleOrderItemDataSet = DirectCast(dataSet, iSaleOrderItemDataSet)
		InitializeMembers()
		iSaleOrderItemSet = typedSet

		' ** Set connection object ...
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not (iSaleOrderItemSet Is Nothing) Then
			' Every changed row is saved inside one transaction. An exception from a statement, a
			' concurrency check or an event handler rolls back all rows saved so far and is thrown
			' again.
			Try

				' ** Begin a Transaction
				connDefault.BeginTransaction()

				Dim row As iSaleOrderItemDataSet.iSaleOrderItemRow
				For Each row In iSaleOrderItemSet.iSaleOrderItem

					rowiSaleOrderItem = row

					If Deklarit.Data.Helpers.IsRowChanged(rowiSaleOrderItem) Then

						' ** Read current record values
						ReadRowIsaleorderitem()

						' Added rows are inserted, rows that ReadRowIsaleorderitem flagged as
						' deleted are deleted, and every other changed row is updated.
						' ReadRowIsaleorderitem must run first, because it sets _Gxremove, Gx_mode
						' and the originals that all three paths use.
						If (rowiSaleOrderItem.RowState = DataRowState.Added) Then
							' ** added
							InsertIsaleorderitem()
						ElseIf _Gxremove Then
							Delete()
						Else
							UpdateIsaleorderitem()
						End If
					End If
				Next

				' ** Commit the Transaction
				connDefault.Commit()
				dataSet.AcceptChanges()

			Catch exc As Exception
				connDefault.Rollback()
				Throw exc
			Finally
				Cleanup()
			End Try
		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function


#Region " LoadRow methods & functions ..."

	Private Sub LoadRowIsaleorderitem()

		' ** Calling 'OnLoadActions' method
		OnLoadActionsIsaleorderitem()

		' ** Add DAO to TABLE collection
		AddRowIsaleorderitem()

	End Sub

#End Region

#Region " ReadRow methods & functions "

	Private Sub ReadRowIsaleorderitem()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiSaleOrderItem.RowState)
		' For changed and deleted rows the Original version holds the values last read from the
		' database, and the concurrency check compares the live row against them. An added row has
		' no Original version, so its current values are taken instead. The check runs only when
		' Gx_mode is not Insert.
		If Not (rowiSaleOrderItem.RowState = DataRowState.Added) Then
			m__SaleOrderItemPriceOriginal = rowiSaleOrderItem("SaleOrderItemPrice", DataRowVersion.Original)
			m__SaleOrderItemQtyOriginal = rowiSaleOrderItem("SaleOrderItemQty", DataRowVersion.Original)
			m__SaleOrderItemPickedQtyOriginal = rowiSaleOrderItem("SaleOrderItemPickedQty", DataRowVersion.Original)
			m__SaleOrderIDOriginal = rowiSaleOrderItem("SaleOrderID", DataRowVersion.Original)
			m__ItemIDOriginal = rowiSaleOrderItem("ItemID", DataRowVersion.Original)
		Else
			m__SaleOrderItemPriceOriginal = rowiSaleOrderItem("SaleOrderItemPrice")
			m__SaleOrderItemQtyOriginal = rowiSaleOrderItem("SaleOrderItemQty")
			m__SaleOrderItemPickedQtyOriginal = rowiSaleOrderItem("SaleOrderItemPickedQty")
			m__SaleOrderIDOriginal = rowiSaleOrderItem("SaleOrderID")
			m__ItemIDOriginal = rowiSaleOrderItem("ItemID")
		End If

		_Gxremove = (rowiSaleOrderItem.RowState = DataRowState.Deleted)

		If _Gxremove Then

			' A deleted DataRow throws when its current values are read, so the working row is
			' swapped for a copy built from its Original version. The concurrency check, the
			' DELETE key parameter and both events below read this copy.
			rowiSaleOrderItem = CType( _
					Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiSaleOrderItem) _
					, iSaleOrderItemDataSet.iSaleOrderItemRow)

		End If

	End Sub

#End Region

#Region " Load Comp methods & functions "

	Private Sub LoadIsaleorderitem()
		' Quantity times price stays Decimal, so 3 × 2.50 gives 7.50.
		m_SaleOrderItemTotalPrice = rowiSaleOrderItem.SaleOrderItemQty * rowiSaleOrderItem.SaleOrderItemPrice
	End Sub
#End Region

#Region " OnLoadActions methods & functions "

	Private Sub OnLoadActionsIsaleorderitem()
		' Same total as LoadIsaleorderitem.
		m_SaleOrderItemTotalPrice = rowiSaleOrderItem.SaleOrderItemQty * rowiSaleOrderItem.SaleOrderItemPrice
	End Sub

#End Region

#Region " CheckExtendedTable methods & functions "

	''' <summary>SaleOrderItemTotalPrice calculation</summary>
	Private Sub CheckExtendedTableIsaleorderitem()

		' ** Extended Table Attributes Calculation!
		m_SaleOrderItemTotalPrice = rowiSaleOrderItem.SaleOrderItemQty * rowiSaleOrderItem.SaleOrderItemPrice

	End Sub

#End Region

#Region " CheckErrors methods & functions "

	''' <summary>Check foreign Keys for Insert & Update</summary>
	''' <remarks>
	''' Checks if the foreign key table has a record this table depends on. 
	''' If it does not have, it gives foreign key not found error.
	''' </remarks>
	Private Sub CheckIntegrityErrorsIsaleorderitem()

		' ** SaleOrderID must exist in iSaleOrder ...
		Dim cmiSaleOrderSelect As ReadWriteCommand = connDefault.GetCommand(("SELECT [SaleOrderID] FROM [iSaleOrder] WITH (NOLOCK) WHERE [SaleOrderID] = @SaleOrderID "), False)
		If cmiSaleOrderSelect.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
		End If
		cmiSaleOrderSelect.SetParameter(0, rowiSaleOrderItem("SaleOrderID"))
		Dim iSaleOrderSelect As IDataReader = cmiSaleOrderSelect.FetchData()
		' HasMoreRows is False when the parent key is absent. The reader is closed before the
		' exception leaves this method.
		If Not cmiSaleOrderSelect.HasMoreRows Then
			iSaleOrderSelect.Close()
			Throw New iSaleOrderForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iSaleOrder")))
		End If
		iSaleOrderSelect.Close()

		' ** ItemID must exist in iItem ...
		Dim cmiItemSelect As ReadWriteCommand = connDefault.GetCommand(("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID "), False)
		If cmiItemSelect.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemSelect.SetParameter(0, rowiSaleOrderItem("ItemID"))
		Dim iItemSelect As IDataReader = cmiItemSelect.FetchData()
		If Not cmiItemSelect.HasMoreRows Then
			iItemSelect.Close()
			Throw New iItemForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
		End If
		iItemSelect.Close()


		' ** At the moment, only throw generic reference error if all specific data
		' ** source events are NOT trapped.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub


#End Region


#Region " GetByPrimaryKey methods & functions "

	''' <summary>
	''' Reads the record from the database associated with the given Primary Key.
	''' </summary>
	Private Sub GetByPrimaryKey()
		'
		Dim iSaleOrderItemSelect As ReadWriteCommand = connDefault.GetCommand(("SELECT [SaleOrderItemID], [SaleOrderItemPrice], [SaleOrderItemQty], [SaleOrderItemPickedQty], [SaleOrderID], [ItemID] FROM [iSaleOrderItem] WITH (NOLOCK) WHERE [SaleOrderItemID] = @SaleOrderItemID "), False)
		If iSaleOrderItemSelect.IDbCommand.Parameters.Count = 0 Then
			iSaleOrderItemSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
		End If

		' ** Setting parameters to get iSaleOrderItem data
		iSaleOrderItemSelect.SetParameter(0, rowiSaleOrderItem("SaleOrderItemID"))

		Dim iSaleOrderItemDataReader As IDataReader = iSaleOrderItemSelect.FetchData()

		If iSaleOrderItemSelect.HasMoreRows Then
			RcdFound84 = 1

			' ** Load record data into 'from table' dataset ...
			rowiSaleOrderItem("SaleOrderItemID") = dsDefault.Db.GetInt64(iSaleOrderItemDataReader, 0)
			rowiSaleOrderItem("SaleOrderItemPrice") = dsDefault.Db.GetDecimal(iSaleOrderItemDataReader, 1)
			rowiSaleOrderItem("SaleOrderItemQty") = dsDefault.Db.GetInt32(iSaleOrderItemDataReader, 2)
			rowiSaleOrderItem("SaleOrderItemPickedQty") = dsDefault.Db.GetInt32(iSaleOrderItemDataReader, 3)
			rowiSaleOrderItem("SaleOrderID") = dsDefault.Db.GetInt64(iSaleOrderItemDataReader, 4)
			rowiSaleOrderItem("ItemID") = dsDefault.Db.GetInt64(iSaleOrderItemDataReader, 5)


			'
			sMode84 = Gx_mode
			Gx_mode = StatementType.Select
			LoadIsaleorderitem()
			Gx_mode = sMode84

		Else
			RcdFound84 = 0
		End If

		' ** Close the DataReader
		iSaleOrderItemDataReader.Close()
	End Sub

#End Region

#Region " CheckUpdateConcurrency methods & functions "

	Private Sub CheckOptimisticConcurrencyIsaleorderitem()
		Dim iSaleOrderItemDataReader As IDataReader

		' Runs only for updates and deletes. The UPDLOCK read holds the row until the transaction
		' begun in Update ends, so the row cannot change between this check and the statement that
		' follows.
		If Gx_mode <> System.Data.StatementType.Insert Then
			' ** iSaleOrderItem Command setup w/ UPDLOCK
			Dim iSaleOrderItemSelect6 As ReadWriteCommand = connDefault.GetCommand(("SELECT [SaleOrderItemID], [SaleOrderItemPrice], [SaleOrderItemQty], [SaleOrderItemPickedQty], [SaleOrderID], [ItemID] FROM [iSaleOrderItem] WITH (UPDLOCK) WHERE [SaleOrderItemID] = @SaleOrderItemID "), False)

			If iSaleOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
				iSaleOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
			End If
			iSaleOrderItemSelect6.SetParameter(0, rowiSaleOrderItem("SaleOrderItemID"))

			iSaleOrderItemDataReader = iSaleOrderItemSelect6.FetchData()
			' The lock test comes before any value is read, so a locked row fails with
			' DataLockedException rather than DataChangedException.
			If iSaleOrderItemSelect6.Locked Then
				iSaleOrderItemDataReader.Close()
				Throw New iSaleOrderItemDataLockedException(System.String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iSaleOrderItem")))
			End If

			' A missing row, or any column that differs from the saved originals, means the line
			' was changed or deleted by someone else since it was read. For example, a quantity
			' read as 5 that is now 4 raises DataChangedException. Equals on boxed values also
			' compares types, so each original must keep the same CLR type as the reader value
			' (Decimal, Int32 or Int64).
			If (Not iSaleOrderItemSelect6.HasMoreRows) OrElse _
					(Not m__SaleOrderItemPriceOriginal.Equals(dsDefault.Db.GetDecimal(iSaleOrderItemDataReader, 1))) OrElse _
					(Not m__SaleOrderItemQtyOriginal.Equals(dsDefault.Db.GetInt32(iSaleOrderItemDataReader, 2))) OrElse _
					(Not m__SaleOrderItemPickedQtyOriginal.Equals(dsDefault.Db.GetInt32(iSaleOrderItemDataReader, 3))) OrElse _
					(Not m__SaleOrderIDOriginal.Equals(dsDefault.Db.GetInt64(iSaleOrderItemDataReader, 4))) OrElse _
					(Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iSaleOrderItemDataReader, 5))) _
					 Then
				iSaleOrderItemDataReader.Close()
				Throw New iSaleOrderItemDataChangedException(System.String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iSaleOrderItem")))
			End If
			iSaleOrderItemDataReader.Close()
		End If
	End Sub

#End Region

#Region " Insert Record Methods & functions "

	''' <summary>Inserting into iSaleOrderItem</summary>
	''' <remarks>Inserting into iSaleOrderItem</remarks>
	Private Sub InsertIsaleorderitem()
		' ** Check Concurrency if Mode is UPD or DLT
		CheckOptimisticConcurrencyIsaleorderitem()

		' ** Calculate Extended table fields value
		CheckExtendedTableIsaleorderitem()

		' ** Call to Check Error Events without confirm!
		AfterConfirmIsaleorderitem()


		' The key column is left out of the column list because the database generates it.
		' SCOPE_IDENTITY() returns the key made by this INSERT, not one made by a trigger.
		Dim iSaleOrderItemInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [iSaleOrderItem] ([SaleOrderItemPrice], [SaleOrderItemQty], [SaleOrderItemPickedQty], [SaleOrderID], [ItemID]) VALUES (@SaleOrderItemPrice, @SaleOrderItemQty, @SaleOrderItemPickedQty, @SaleOrderID, @ItemID); SELECT SCOPE_IDENTITY()", False)
		Dim iSaleOrderItemDataReader As IDataReader


		If iSaleOrderItemInsert.IDbCommand.Parameters.Count = 0 Then
			iSaleOrderItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemPrice", DbType.Currency))
			iSaleOrderItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemQty", DbType.Int32))
			iSaleOrderItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemPickedQty", DbType.Int32))
			iSaleOrderItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
			iSaleOrderItemInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If

		' ** Setting parameter values
		iSaleOrderItemInsert.ErrorMask = (iSaleOrderItemInsert.ErrorMask Or Deklarit.Data.ErrorMask.NO_UPDATE_ROLLBACK)
		iSaleOrderItemInsert.ErrorMask = (iSaleOrderItemInsert.ErrorMask Or Deklarit.Data.ErrorMask.NO_DELETE_CASCADE)

		' Parameter indexes follow the order of the Add calls above and of the @names in the SQL.
		iSaleOrderItemInsert.SetParameter(0, rowiSaleOrderItem("SaleOrderItemPrice"))
		iSaleOrderItemInsert.SetParameter(1, rowiSaleOrderItem("SaleOrderItemQty"))
		iSaleOrderItemInsert.SetParameter(2, rowiSaleOrderItem("SaleOrderItemPickedQty"))
		iSaleOrderItemInsert.SetParameter(3, rowiSaleOrderItem("SaleOrderID"))
		iSaleOrderItemInsert.SetParameter(4, rowiSaleOrderItem("ItemID"))

		iSaleOrderItemDataReader = iSaleOrderItemInsert.FetchData()

		' ** If no FK violation and no duplicate key found
		If Not iSaleOrderItemInsert.ForeignKeyError AndAlso Not iSaleOrderItemInsert.DupKey Then

			' SCOPE_IDENTITY() returns numeric(38,0), which the reader yields as Decimal; for
			' example 1042D becomes 1042L. Writing it back replaces the temporary key on the row
			' in the DataSet. The reader is only read when the INSERT raised no foreign key or
			' duplicate key error.
			rowiSaleOrderItem.SaleOrderItemID = CLng(iSaleOrderItemDataReader.GetDecimal(0))
		End If

		iSaleOrderItemDataReader.Close()

		If iSaleOrderItemInsert.DupKey Then
			Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iSaleOrderItem")))
		End If

		' ** If foreign key violation on any FK key(s)
		If iSaleOrderItemInsert.ForeignKeyError Then
			' ** Check all FK's specifically
			CheckIntegrityErrorsIsaleorderitem()
		End If

		' ** Call to Check Error Events without confirm!
		OniSaleOrderItemUpdated(New iSaleOrderItemEventArgs(rowiSaleOrderItem, StatementType.Insert))

		EndLevelIsaleorderitem()
	End Sub

#End Region

#Region " Update methods & functions "

	''' <summary>Updating iSaleOrderItem</summary>
	Private Sub UpdateIsaleorderitem()
		' ** Check Concurrency if Mode is UPD or DLT
		CheckOptimisticConcurrencyIsaleorderitem()

		' ** Calculate Extended table fields value
		CheckExtendedTableIsaleorderitem()

		' ** Mode should be UPD
		AfterConfirmIsaleorderitem()

		'
		Dim iSaleOrderItemUpdate As ReadWriteCommand = connDefault.GetCommand(("UPDATE [iSaleOrderItem] SET [SaleOrderItemPrice]=@SaleOrderItemPrice, [SaleOrderItemQty]=@SaleOrderItemQty, [SaleOrderItemPickedQty]=@SaleOrderItemPickedQty, [SaleOrderID]=@SaleOrderID, [ItemID]=@ItemID  WHERE [SaleOrderItemID] = @SaleOrderItemID"), False)
		If iSaleOrderItemUpdate.IDbCommand.Parameters.Count = 0 Then
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemPrice", DbType.Currency))
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemQty", DbType.Int32))
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemPickedQty", DbType.Int32))
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
			iSaleOrderItemUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
		End If

		' ** Setting parameter values
		iSaleOrderItemUpdate.ErrorMask = (iSaleOrderItemUpdate.ErrorMask Or Deklarit.Data.ErrorMask.NO_UPDATE_ROLLBACK)
		iSaleOrderItemUpdate.SetParameter(0, rowiSaleOrderItem("SaleOrderItemPrice"))
		iSaleOrderItemUpdate.SetParameter(1, rowiSaleOrderItem("SaleOrderItemQty"))
		iSaleOrderItemUpdate.SetParameter(2, rowiSaleOrderItem("SaleOrderItemPickedQty"))
		iSaleOrderItemUpdate.SetParameter(3, rowiSaleOrderItem("SaleOrderID"))
		iSaleOrderItemUpdate.SetParameter(4, rowiSaleOrderItem("ItemID"))
		' The key comes last, matching the Add order and its place in the WHERE clause.
		iSaleOrderItemUpdate.SetParameter(5, rowiSaleOrderItem("SaleOrderItemID"))


		' The UPDATE does not check how many rows it affected. A row deleted by someone else is
		' caught earlier, by the UPDLOCK check.
		iSaleOrderItemUpdate.ExecuteStmt()

		' ** If foreign key violation on any FK key(s)
		If iSaleOrderItemUpdate.ForeignKeyError Then
			' ** Check all FK's specifically
			CheckIntegrityErrorsIsaleorderitem()
		End If

		' ** Call to Check Error Events without confirm!
		OniSaleOrderItemUpdated(New iSaleOrderItemEventArgs(rowiSaleOrderItem, StatementType.Update))

		EndLevelIsaleorderitem()

	End Sub

#End Region

#Region " Delete methods & functions "

	''' <summary>
	''' Deleting from iSaleOrderItem
	''' </summary>
	Private Sub Delete()

		' Set explicitly so that the concurrency check runs and the Updating event reports Delete.
		Gx_mode = StatementType.Delete

		CheckOptimisticConcurrencyIsaleorderitem()

		OnDeleteControlsIsaleorderitem()

		AfterConfirmIsaleorderitem()

		Dim iSaleOrderItemDelete As ReadWriteCommand = connDefault.GetCommand(("DELETE FROM [iSaleOrderItem]  WHERE [SaleOrderItemID] = @SaleOrderItemID"), False)
		If iSaleOrderItemDelete.IDbCommand.Parameters.Count = 0 Then
			iSaleOrderItemDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
		End If
		iSaleOrderItemDelete.ErrorMask = (iSaleOrderItemDelete.ErrorMask Or Deklarit.Data.ErrorMask.NO_UPDATE_ROLLBACK)

		iSaleOrderItemDelete.SetParameter(0, rowiSaleOrderItem("SaleOrderItemID"))

		iSaleOrderItemDelete.ExecuteStmt()


		' ** Call to Check Error Events without confirm!
		OniSaleOrderItemUpdated(New iSaleOrderItemEventArgs(rowiSaleOrderItem, StatementType.Delete))


		rowiSaleOrderItem.Delete()

		' ** Call EndLevel Method with deleted Mode
		sMode84 = Gx_mode
		' The value written back is the Delete set at the top of this method.
		Gx_mode = StatementType.Delete
		EndLevelIsaleorderitem()
		Gx_mode = sMode84
	End Sub

#End Region

#Region " OnDeleteControls "

	''' <summary>CheckExtendedTable iSaleOrderItem for Delete</summary>
	''' <remarks>Calculating extended Table queries before Deleting iSaleOrderItem record.</remarks>
	Private Sub OnDeleteControlsIsaleorderitem()

		' Same total as LoadIsaleorderitem, computed from the copy of the original values.
		m_SaleOrderItemTotalPrice = rowiSaleOrderItem.SaleOrderItemQty * rowiSaleOrderItem.SaleOrderItemPrice

	End Sub

#End Region

#Region " EndLevel Methods & functions "

	''' <summary>Reset IsModified flag for iSaleOrderItem</summary>
	Private Sub EndLevelIsaleorderitem()
		IsModified = 0
	End Sub

#End Region

#Region " Scroll Methods & functions "


	''' <summary>ScanStart iSaleOrderItem SaleOrderItemID Primary Key</summary>
	Private Sub ScanBySaleOrderItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Create where clause with key as parameters
		m_WhereString = " WHERE TM1.[SaleOrderItemID] = @SaleOrderItemID"

		' A negative maxRows loads every match and ignores startRow. When startRow is 0, TOP is
		' used. Otherwise rows are numbered by SaleOrderItemID and a 1-based window is taken:
		' startRow 20 with maxRows 10 gives rows 21 to 30. A maxRows of 0 returns no rows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString84 & "  FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString84 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderItemID] ) AS DK_PAGENUM   FROM [iSaleOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString84 & " FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID] "
		End If

		cmiSaleOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)


		' ** Create parameters for SaleOrderItemID ...
		If cmiSaleOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
		End If
		cmiSaleOrderItemSelect6.SetParameter(0, rowiSaleOrderItem("SaleOrderItemID"))

		' ** Execute select command & get data reader
		iSaleOrderItemSelect6 = cmiSaleOrderItemSelect6.FetchData()

		RcdFound84 = 0

		' ** Load the row data into iSaleOrderItem
		ScanLoadIsaleorderitem()

		' ** Loop for every record from the iSaleOrderItem data reader and scroll thru the data reader
		LoadDataIsaleorderitem(maxRows)

	End Sub

	''' <summary>ScanStart iSaleOrderItem SaleOrderID Foreign Key</summary>
	Private Sub ScanBySaleOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Create where clause with key as parameters
		m_WhereString = " WHERE TM1.[SaleOrderID] = @SaleOrderID"

		' Same paging rules as ScanBySaleOrderItemID.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString84 & "  FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString84 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderItemID] ) AS DK_PAGENUM   FROM [iSaleOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString84 & " FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID] "
		End If

		cmiSaleOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)


		' ** Create parameters for SaleOrderID ...
		If cmiSaleOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
		End If
		cmiSaleOrderItemSelect6.SetParameter(0, rowiSaleOrderItem("SaleOrderID"))

		' ** Execute select command & get data reader
		iSaleOrderItemSelect6 = cmiSaleOrderItemSelect6.FetchData()

		RcdFound84 = 0

		' ** Load the row data into iSaleOrderItem
		ScanLoadIsaleorderitem()

		' ** Loop for every record from the iSaleOrderItem data reader and scroll thru the data reader
		LoadDataIsaleorderitem(maxRows)

	End Sub

	''' <summary>ScanStart iSaleOrderItem ItemID Foreign Key</summary>
	Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Create where clause with key as parameters
		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

		' Same paging rules as ScanBySaleOrderItemID.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString84 & "  FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString84 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderItemID] ) AS DK_PAGENUM   FROM [iSaleOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString84 & " FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID] "
		End If

		cmiSaleOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)


		' ** Create parameters for ItemID ...
		If cmiSaleOrderItemSelect6.IDbCommand.Parameters.Count = 0 Then
			cmiSaleOrderItemSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiSaleOrderItemSelect6.SetParameter(0, rowiSaleOrderItem("ItemID"))

		' ** Execute select command & get data reader
		iSaleOrderItemSelect6 = cmiSaleOrderItemSelect6.FetchData()

		RcdFound84 = 0

		' ** Load the row data into iSaleOrderItem
		ScanLoadIsaleorderitem()

		' ** Loop for every record from the iSaleOrderItem data reader and scroll thru the data reader
		LoadDataIsaleorderitem(maxRows)

	End Sub

	''' <summary>ScanStart table iSaleOrderItem</summary>
	Private Sub ScanStartIsaleorderitem(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""

		' Same paging rules as ScanBySaleOrderItemID. With the where string empty, every line in
		' the table is read.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString84 & "  FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString84 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SaleOrderItemID] ) AS DK_PAGENUM   FROM [iSaleOrderItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString84 & " FROM [iSaleOrderItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SaleOrderItemID] "
		End If

		cmiSaleOrderItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		' ** Execute select command & get data reader
		iSaleOrderItemSelect6 = cmiSaleOrderItemSelect6.FetchData()
		RcdFound84 = 0

		' ** Load the row data into iSaleOrderItem
		ScanLoadIsaleorderitem()

		' ** Loop for every record from the iSaleOrderItem data reader and scroll thru the data reader
		LoadDataIsaleorderitem(maxRows)

	End Sub

	''' <summary>ScanNext iSaleOrderItem</summary>
	Private Sub ScanNextIsaleorderitem()

		' ** Loading the values into iSaleOrderItem
		cmiSaleOrderItemSelect6.HasMoreRows = iSaleOrderItemSelect6.Read()
		RcdFound84 = 0

		ScanLoadIsaleorderitem()

	End Sub

	''' <summary>ScanLoad iSaleOrderItem</summary>
	Private Sub ScanLoadIsaleorderitem()

		' ** Re-initializing the mode attribute after reading a record
		Gx_mode = System.Data.StatementType.Select

		' No Read() happens before the first load, so FetchData must leave the reader on the first
		' record and set HasMoreRows. Later records come from ScanNextIsaleorderitem.
		If cmiSaleOrderItemSelect6.HasMoreRows Then
			RcdFound84 = 1

			' ** Loading iSaleOrderItem values from data reader into cursor variables
			rowiSaleOrderItem("SaleOrderItemID") = dsDefault.Db.GetInt64(iSaleOrderItemSelect6, 0)
			rowiSaleOrderItem("SaleOrderItemPrice") = dsDefault.Db.GetDecimal(iSaleOrderItemSelect6, 1)
			rowiSaleOrderItem("SaleOrderItemQty") = dsDefault.Db.GetInt32(iSaleOrderItemSelect6, 2)
			rowiSaleOrderItem("SaleOrderItemPickedQty") = dsDefault.Db.GetInt32(iSaleOrderItemSelect6, 3)
			rowiSaleOrderItem("SaleOrderID") = dsDefault.Db.GetInt64(iSaleOrderItemSelect6, 4)
			rowiSaleOrderItem("ItemID") = dsDefault.Db.GetInt64(iSaleOrderItemSelect6, 5)
		End If
	End Sub

	''' <summary>ScanEnd iSaleOrderItem</summary>
	Private Sub ScanEndIsaleorderitem()

		' ** Close data reader object for data cursor on iSaleOrderItem
		iSaleOrderItemSelect6.Close()

	End Sub

#End Region

#Region " Confirm methods "

	''' <summary>AfterConfirm method - Calling OniSaleOrderItemUpdating Event in AfterConfirm Method</summary>
	Private Sub AfterConfirmIsaleorderitem()
		' ** Calling OniSaleOrderItemUpdating Event in AfterConfirm Method
		OniSaleOrderItemUpdating(New iSaleOrderItemEventArgs(rowiSaleOrderItem, Gx_mode))
	End Sub

#End Region

#Region " CreateNewRow methods & functions "

	''' <summary>Create new row and set default values</summary>
	Private Sub CreateNewRowIsaleorderitem()

		rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem.NewiSaleOrderItemRow

	End Sub

#End Region

#Region " Load methods & functions "

	''' <summary>Load child rows for table iSaleOrderItem</summary>
	Private Sub LoadChildIsaleorderitem(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** New iSaleOrderItem object
		CreateNewRowIsaleorderitem()

		'
		Dim orgEnforceConstraints As Boolean = iSaleOrderItemSet.EnforceConstraints
		' BeginLoadData suspends constraint checks and index upkeep while rows are added.
		' EndLoadData checks them again and can throw ConstraintException. The saved
		' EnforceConstraints value is put back afterwards.
		iSaleOrderItemSet.iSaleOrderItem.BeginLoadData()
		ScanStartIsaleorderitem(startRow, maxRows)
		iSaleOrderItemSet.iSaleOrderItem.EndLoadData()
		iSaleOrderItemSet.EnforceConstraints = orgEnforceConstraints

	End Sub

#End Region

#Region " LoadData in Scroll mode methods & functions "

	''' <summary>Scroll thru the records until the record count in a page</summary>
	Private Sub LoadDataIsaleorderitem(ByVal maxRows As Integer)

		Dim RowCount As Integer = 0

		If RcdFound84 <> 0 Then

			' Copies the current reader record into the working row again. This does not advance
			' the reader.
			ScanLoadIsaleorderitem()

			' A maxRows of -1 never equals RowCount, so in that case the loop ends only when the
			' reader runs out. With a maxRows of 10, it stops after 10 rows.
			While RcdFound84 <> 0 AndAlso RowCount <> maxRows
				RowCount = RowCount + 1
				' ** Call to Load current record into output variables.
				LoadRowIsaleorderitem()

				' Each loaded row is now in the table, so a fresh row must receive the next
				' record. The last fresh row is left unattached when the loop ends.
				CreateNewRowIsaleorderitem()

				' ** ScanNext
				ScanNextIsaleorderitem()
			End While
		End If

		' Lets callers such as FillBySaleOrderItemID tell found from not found through RcdFound84.
		If RowCount > 0 Then
			RcdFound84 = 1
		End If

		' ** ScanEnd iSaleOrderItem
		ScanEndIsaleorderitem()
		'
		If (iSaleOrderItemSet.iSaleOrderItem.Count > 0) Then
			' Points the working row back at the last row that is actually in the table, instead
			' of the unattached row.
			rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem(iSaleOrderItemSet.iSaleOrderItem.Count - 1)
		End If
	End Sub


#End Region

#Region " LoadBy { Primary Key }  methods & functions "

	''' <summary>Read data for primary key SaleOrderItemID</summary>
	Private Sub LoadBySaleOrderItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Load the rows based on Primary Key SaleOrderItemID
		Dim orgEnforceConstraints As Boolean = iSaleOrderItemSet.EnforceConstraints
		iSaleOrderItemSet.iSaleOrderItem.BeginLoadData()
		ScanBySaleOrderItemID(startRow, maxRows)
		iSaleOrderItemSet.iSaleOrderItem.EndLoadData()
		iSaleOrderItemSet.EnforceConstraints = orgEnforceConstraints
		' ** Get the last modified row.
		If (iSaleOrderItemSet.iSaleOrderItem.Count > 0) Then
			rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem(iSaleOrderItemSet.iSaleOrderItem.Count - 1)
		End If

	End Sub

	''' <summary>Read data for foreign key ItemID</summary>
	Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Load the rows based on Foreign Key ItemID
		Dim orgEnforceConstraints As Boolean = iSaleOrderItemSet.EnforceConstraints
		iSaleOrderItemSet.iSaleOrderItem.BeginLoadData()
		ScanByItemID(startRow, maxRows)
		iSaleOrderItemSet.iSaleOrderItem.EndLoadData()
		iSaleOrderItemSet.EnforceConstraints = orgEnforceConstraints
		' ** Get the last modified row.
		If (iSaleOrderItemSet.iSaleOrderItem.Count > 0) Then
			rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem(iSaleOrderItemSet.iSaleOrderItem.Count - 1)
		End If

	End Sub

	''' <summary>Read data for foreign key SaleOrderID</summary>
	Private Sub LoadBySaleOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

		' ** Load the rows based on Foreign Key SaleOrderID
		Dim orgEnforceConstraints As Boolean = iSaleOrderItemSet.EnforceConstraints
		iSaleOrderItemSet.iSaleOrderItem.BeginLoadData()
		ScanBySaleOrderID(startRow, maxRows)
		iSaleOrderItemSet.iSaleOrderItem.EndLoadData()
		iSaleOrderItemSet.EnforceConstraints = orgEnforceConstraints
		' ** Get the last modified row.
		If (iSaleOrderItemSet.iSaleOrderItem.Count > 0) Then
			rowiSaleOrderItem = iSaleOrderItemSet.iSaleOrderItem(iSaleOrderItemSet.iSaleOrderItem.Count - 1)
		End If

	End Sub

#End Region

#Region " Load Row method & function "

	''' <summary>
	'''  Add Current Load data record into iSaleOrderItem table of DataSet
	''' </summary>
	Private Sub AddRowIsaleorderitem()

		' ** Adding the row to the table
		iSaleOrderItemSet.iSaleOrderItem.AddiSaleOrderItemRow(rowiSaleOrderItem)

	End Sub

#End Region

#End Region

#Region " Protected methods & functions "


#Region " Raise Updated/Updating Events "

	''' <summary>Event OniSaleOrderItemUpdated.</summary>
	''' <remarks>User exit for OniSaleOrderItemUpdated.</remarks>
	Private Sub OniSaleOrderItemUpdated(ByVal e As iSaleOrderItemDataAdapter.iSaleOrderItemEventArgs)
		' Raised after the statement ran but before Commit, so an exception from a handler still
		' rolls back the batch.
		If Not iSaleOrderItemUpdatedEvent Is Nothing Then
			RaiseEvent iSaleOrderItemUpdated(Me, e)
		End If
	End Sub

	''' <summary>Event OniSaleOrderItemUpdating.</summary>
	''' <remarks>User exit for OniSaleOrderItemUpdating.</remarks>
	Private Sub OniSaleOrderItemUpdating(ByVal e As iSaleOrderItemDataAdapter.iSaleOrderItemEventArgs)
		' Raised after the concurrency check and before the INSERT, UPDATE or DELETE runs. An
		' exception from a handler stops the statement and rolls back the batch.
		If Not iSaleOrderItemUpdatingEvent Is Nothing Then
			RaiseEvent iSaleOrderItemUpdating(Me, e)
		End If
	End Sub

#End Region

#Region " Cleanup Class "
	''' <summary>
	''' Clean up any resources we have outstanding 
	''' </summary>
	Protected Sub Cleanup()

		' ** Dispose of DS
		dsDefault.Dispose()

	End Sub

#End Region

#End Region

#Region " Private methods & functions ..."

#Region " Initialize methods & functions "

	''' <summary>
	''' Initialize work 'object' variables and conditions
	''' </summary>
	Private Sub Initialize()

		' Runs at the start of every public call. When no transaction has been set through
		' Transaction, the one in the thread's named data slot is taken, so the adapter joins a
		' transaction begun higher up on the same thread.
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


		RcdFound84 = 0
		scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False

		m_SaleOrderItemTotalPrice = 0
		' Fresh Object instances equal no database value, so leftover state cannot let a
		' concurrency check pass before ReadRowIsaleorderitem fills these fields.
		m__SaleOrderItemPriceOriginal = New Object()
		m__SaleOrderItemQtyOriginal = New Object()
		m__SaleOrderItemPickedQtyOriginal = New Object()
		m__SaleOrderIDOriginal = New Object()
		m__ItemIDOriginal = New Object()

		IsModified = 0

		m_WhereString = ""

		' ** can a CurrentTransaction be assigned ?
		If Transaction Is Nothing OrElse daTransactionFromSlot Then

			' ** Reference to either a parent-level standard or Web User transaction (if any) ...
			Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)

			daTransactionFromSlot = True
		End If

	End Sub

#End Region

#End Region

#Region " Events "

	''' <summary>Define EventArgs class for iSaleOrderItem table of iSaleOrderItemDataAdapter</summary>
	Public Class iSaleOrderItemEventArgs : Inherits System.EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As iSaleOrderItemDataSet.iSaleOrderItemRow

		''' <summary>
		''' Both events receive the row being saved and its statement type. For deletes, the row is
		''' the copy of the original values.
		''' </summary>
		Public Sub New(ByVal row As iSaleOrderItemDataSet.iSaleOrderItemRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		Public Property Row() As iSaleOrderItemDataSet.iSaleOrderItemRow
			Get
				Return Me.m_dataRow
			End Get
			Set(ByVal Value As iSaleOrderItemDataSet.iSaleOrderItemRow)
				Me.m_dataRow = Value
			End Set
		End Property

	End Class

#Region " iSaleOrderItemDataAdapter custom exceptions "

	' ** exception class used for the iSaleOrderItem Table table in
	' ** the iSaleOrderItemDataAdapter class, to throw a custom
	' ** exception when a select on its Primary Key finds no data
	<Serializable()> Public Class iSaleOrderItemNotFoundException : Inherits Deklarit.DataNotFoundException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' ** exception class used for the iSaleOrder Table in the
	' ** iSaleOrderItem Table, a custom exception is thrown
	' ** when no keys are found in the iSaleOrder
	<Serializable()> Public Class iSaleOrderForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' ** exception class used for the iItem Table in the
	' ** iSaleOrderItem Table, a custom exception is thrown
	' ** when no keys are found in the iItem
	<Serializable()> Public Class iItemForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' ** exception class used for the iSaleOrderItem Table table 
	' ** a custom exception is thrown when no keys are found in any 
	' ** of the parent tables for the iSaleOrderItem
	<Serializable()> Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' ** exception class used for iSaleOrderItem table of the
	' ** iSaleOrderItemDataAdapter class, to throw a custom exception 
	' ** when an attempt is made to update a record that is currently locked
	' ** in the database
	<Serializable()> Public Class iSaleOrderItemDataLockedException : Inherits Deklarit.DataLockedException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' ** exception class used for iSaleOrderItem table of the
	' ** iSaleOrderItemDataAdapter class, to throw a custom exception 
	' ** when an attempt is made to update a record that has changed 
	' ** in the database since the record was queried from the database
	<Serializable()> Public Class iSaleOrderItemDataChangedException : Inherits Deklarit.DataChangedException
		Public Sub New()
			' empty constructor
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		' This constructor is needed for serialization.
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

#End Region

#End Region

End Class

#End Region
