' Reads a joined view of temporary inventory item tracking rows into the
' iTempInventoryItemTracking table of a typed dataset, and never writes back, since Update throws.
' Each fill runs Initialize, which resets per-call state and takes a transaction from the thread's
' named slot when none was set. It then gets a connection from the shared DataStore and runs
' executePrivate, which builds the SELECT text from the Filter and Order properties and copies
' each reader row into a new, accepted DataRow. Paging nests TOP and NOT IN subqueries and first
' calls GetInternalRecordCount to size the last page. Cleanup disposes the DataStore after each
' fill and count.
Option Strict On
Option Explicit On 

Imports System
Imports System.Text
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Data.Generator
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection

    
Public Class vwTempInventoryItemTrackingDataAdapter
	Implements IDataAdapter,
		IvwTempInventoryItemTrackingDataAdapter

	'
	' Private declarations
	'
	Private vwTempInventoryItemTrackingSet As vwTempInventoryItemTrackingDataSet
	''' <summary>
	''' Holds the caller-supplied transaction or the one Initialize took from the thread slot, and
	''' is passed to GetReadWriteConnection on every fill and count.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot. Such a transaction is looked up
	''' again on each Initialize, while one set through the Transaction property is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	''' <summary>
	''' Raw text given to the Filter property; filterString holds the form returned by
	''' QueryHelper.AddFilterString, which is what goes into the SQL.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	''' <summary>
	''' Built from Order by GetOrderString at construction and again at the start of each Fill and
	''' FillPage, so a change to Order takes effect on the next fill.
	''' </summary>
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Created on the first GetFillParameters call and then returned on every later call.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Row being built for the current record; executePrivate replaces it with a fresh row for each
	''' record before AddRowItempinventoryitemtracking adds it.
	''' </summary>
	Private rowiTempInventoryItemTracking As vwTempInventoryItemTrackingDataSet.iTempInventoryItemTrackingRow

	Private m_RecordCount As Integer
	''' <summary>
	''' Number of rows the requested page can hold, worked out from the record count; executePrivate
	''' uses it only to return early on an empty page.
	''' </summary>
	Private m_TopRowCount As Integer
	Private m_Quantity As Integer
	Private m_CheckOutQuantity As Integer
	Private m_InventoryID As Long
	Private m_TempInventoryItemTrackingID As Long
	Private m_InventoryItemTrackingID As Long
	Private m_ItemID As Long
	Private m_PalletID As Long
	Private m_LotID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String

	''' <summary>
	''' Each IsNull flag is set by the matching dsDefault.Db getter and decides whether the column
	''' gets DBNull or the value read.
	''' </summary>
	Private m__TempInventoryItemTrackingSelectedIsNull As Boolean
	Private m_TempInventoryItemTrackingSelected As Boolean
	Private m__InventoryIDIsNull As Boolean
	Private m__TempInventoryItemTrackingIDIsNull As Boolean
	Private m__InventoryItemTrackingIDIsNull As Boolean
	Private m__ItemIDIsNull As Boolean
	Private m__SerialNumberIsNull As Boolean
	Private m__PalletIDIsNull As Boolean
	Private m__PalletDescriptionIsNull As Boolean
	Private m__LotIDIsNull As Boolean
	Private m__LotDescriptionIsNull As Boolean
	Private m__DateCodeIsNull As Boolean
	Private m__QuantityIsNull As Boolean
	Private m__CheckOutQuantityIsNull As Boolean
	Private m_SerialNumber As String
	Private m_PalletDescription As String
	Private m_LotDescription As String
	Private m_DateCode As String

    Private dsDefault As DataStore
    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiTempInventoryItemTrackingSelect1 As ReadWriteCommand
    Private iTempInventoryItemTrackingSelect1 As IDataReader
    Private cmiTempInventoryItemTrackingSelect2 As ReadWriteCommand
	Private iTempInventoryItemTrackingSelect2 As IDataReader

	''' <summary>
	''' SQL column for each Attribute value, indexed by the enum's integer; the order must match the
	''' Attribute enum and the SELECT column list that executePrivate reads by index.
	''' </summary>
	Private Shared attributeNames() As String = _
		{"TM1.[TempInventoryItemTrackingSelected]", _
		"T2.[InventoryID]", _
		"TM1.[TempInventoryItemTrackingID]", _
		"TM1.[InventoryItemTrackingID]", _
		"T5.[ItemID]", _
		"T2.[SerialNumber]", _
		"T2.[PalletID]", _
		"T4.[PalletDescription]", _
		"T2.[LotID]", _
		"T3.[LotDescription]", _
		"T2.[DateCode]", _
		"T2.[Quantity]", _
		"T2.[CheckOutQuantity]"}

	'
	' Constructor
	'
	Public Sub New()
		' Created only here, so every fill and count over the object's life works through this
		' same instance.
		Me.dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Itempinventoryitemtracking()
		' Order is still empty at this point, so both strings start out empty.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	'
	' Public properties
	'
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			' Setting the transaction explicitly clears the slot flag, so Initialize keeps this
			' transaction instead of replacing it from the thread slot.
			Me.daTransactionFromSlot = False
		End Set
	End Property

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	'
	' Contruct an order by string
	'
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		' Builds " ORDER BY " plus the listed columns, flipping each entry's direction when
		' AscendingOrder is False. An empty list gives an empty string, and ListOrder must not be
		' Nothing.
		Dim orderPart As OrderAttribute
		Dim orderReturn As String = ""
		Dim orderSep As String = ""
		If ListOrder.Count > 0 Then
			orderSep = " ORDER BY "
		End If
		For Each orderPart In ListOrder
			' For [Quantity ascending, LotID descending], True gives " ORDER BY  T2.[Quantity],
			' T2.[LotID] DESC" and False gives " ORDER BY  T2.[Quantity] DESC,  T2.[LotID]".
			If orderPart.OrderAttributeAscending = AscendingOrder Then
				orderReturn = orderReturn & orderSep & " " & orderPart.OrderAttributeString
			Else
				orderReturn = orderReturn & orderSep & " " & orderPart.OrderAttributeString & " DESC"
			End If
			orderSep = ", "
		Next
		Return orderReturn
	End Function


	'
	' DataAdapter properties
	'
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The setter discards its value, so this getter always reports Passthrough.
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' The setter discards its value, so this getter always reports Ignore.
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim dataTableMappings As DataTableMappingCollection
			' A new empty collection is returned on every get, so mappings added to it are not
			' kept, and filling never consults them.
			dataTableMappings = New DataTableMappingCollection()
			Return dataTableMappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables As DataTable()
		' Returns the dataset's existing tables without reading any schema from the database, and
		' schemaType is ignored. A dataset with no tables gives New DataTable(-1) {}, an empty
		' array.
		tables = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
		' The adapter only reads, so any call to Update throws.
		Throw New InvalidOperationException()
	End Function

	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		Dim provider As DbProviderFactory
		If fillDataParameters Is Nothing Then
			provider = DbProviderFactories.GetFactory("System.Data.SqlClient")
			' New DbParameter(-1) {} has zero elements, so the adapter reports no fill parameters.
			fillDataParameters = New DbParameter(-1) {}
		End If
		Return fillDataParameters
	End Function

	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
		' A typed dataset is filled directly. Any other dataset gets a new typed set merged into
		' it.
		vwTempInventoryItemTrackingSet = TryCast(dataSet, vwTempInventoryItemTrackingDataSet)
		If vwTempInventoryItemTrackingSet IsNot Nothing Then
			Return Fill(vwTempInventoryItemTrackingSet)
		Else
			vwTempInventoryItemTrackingSet = New vwTempInventoryItemTrackingDataSet()
			Fill(vwTempInventoryItemTrackingSet)
			dataSet.Merge(vwTempInventoryItemTrackingSet)
			' Counts every row of the new typed set, which holds only the rows this call read.
			Return vwTempInventoryItemTrackingSet.iTempInventoryItemTracking.Rows.Count
		End If
	End Function

	Private Function IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill
		' The DataSet overload checks the runtime type, so a typed dataset passed through
		' IDataAdapter still takes the typed path.
		Return Fill(dataSet)
	End Function

	Private Function IvwTempInventoryItemTrackingDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwTempInventoryItemTrackingDataAdapter.Fill
		Return Fill(dataSet)
	End Function


	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempInventoryItemTrackingDataAdapter.FillPage
		vwTempInventoryItemTrackingSet = TryCast(dataSet, vwTempInventoryItemTrackingDataSet)
		If vwTempInventoryItemTrackingSet IsNot Nothing Then
			Return FillPage(vwTempInventoryItemTrackingSet, startRow, maxRows)
		Else
			vwTempInventoryItemTrackingSet = New vwTempInventoryItemTrackingDataSet()
			FillPage(vwTempInventoryItemTrackingSet, startRow, maxRows)
			dataSet.Merge(vwTempInventoryItemTrackingSet)
			' Returns 0 for untyped datasets too, not the number of rows merged.
			Return 0
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As vwTempInventoryItemTrackingDataSet) As Integer Implements IvwTempInventoryItemTrackingDataAdapter.Fill
		Initialize()

		' could be that Transaction property is set before calling Fill
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		'  Instantiate the dataset passed in by the user
		'
		vwTempInventoryItemTrackingSet = dataset
		' This row is replaced in executePrivate before any values are written to it.
		rowiTempInventoryItemTracking = vwTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow()
		' Rebuilt here so that an Order set after construction is used.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

		' Rows already in the table are counted first, so the result is only the rows this call
		' added. With 3 existing rows and 7 read, 10 - 3 gives 7.
		Dim rowsBefore As Integer = dataSet.iTempInventoryItemTracking.Rows.Count
		Try
			' startRow 0 and maxRows -1 select every matching row. rowCount counts up from 0 and
			' never equals -1, so the read loop runs until the reader ends.
			Me.executePrivate(0, -1)
		Finally
			' Runs even when the query fails and disposes the DataStore; executePrivate also calls
			' Cleanup when it finishes normally.
			Cleanup()
		End Try
		Return dataSet.iTempInventoryItemTracking.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwTempInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempInventoryItemTrackingDataAdapter.FillPage
		Initialize()

		' could be that Transaction property is set before calling Fill
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'
		'  Instantiate the dataset passed in by the user
		'
		vwTempInventoryItemTrackingSet = dataset
		rowiTempInventoryItemTracking = vwTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow()
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

		Try
			' Passes paging straight to executePrivate; a negative maxRows reads all rows, as in
			' Fill.
			Me.executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		' The result is always 0, whatever number of rows was added.
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IvwTempInventoryItemTrackingDataAdapter.GetRecordCount
		Try
			' Unlike Fill, this path does not call Initialize, so it uses whatever Transaction is
			' set at the time.
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		' could be that Transaction property is set before calling Fill
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim sWhereClause As String


		' Filter and the quantity test apply here, and paging below uses this number to size
		' the last page.
		sWhereClause = " WHERE " & filterString & "  (T2.[Quantity] > 0 or T2.[CheckOutQuantity] > 0)"

		' Uses the same joins as the row queries, so the count matches the rows a full fill would
		' read.
		scmdbuf = "SELECT COUNT(*) FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & sWhereClause & "  "

		cmiTempInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmiTempInventoryItemTrackingSelect1.ErrorMask = cmiTempInventoryItemTrackingSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
		iTempInventoryItemTrackingSelect1 = cmiTempInventoryItemTrackingSelect1.FetchData()
		' A NULL count is read as 0.
		If iTempInventoryItemTrackingSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iTempInventoryItemTrackingSelect1.GetInt32(0)
		End If
		iTempInventoryItemTrackingSelect1.Close()

		Return m_RecordCount
	End Function

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		' filterString sits between WHERE and the quantity test with no separator of its own.
		' Before Filter is set it is Nothing, which VB concatenation treats as empty, leaving only
		' the quantity test.
		m_WhereString = " WHERE " & filterString & "  (T2.[Quantity] > 0 or T2.[CheckOutQuantity] > 0)"

		If maxRows >= 0 Then
			' This assignment stays in orderString until the next Fill or FillPage rebuilds it
			' from Order.
			If Me.orderString = "" Then Me.orderString = " ORDER BY TM1.[TempInventoryItemTrackingID]"
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[TempInventoryItemTrackingSelected], T2.[InventoryID], TM1.[TempInventoryItemTrackingID], TM1.[InventoryItemTrackingID], T5.[ItemID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], T2.[Quantity], T2.[CheckOutQuantity] FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & Me.m_WhereString & "" & Me.orderString & ""
			Else ' startrow<>0
				' m_WhereString always starts with " WHERE ", so this test comes out False and the
				' separator is " AND ".
				If Me.m_WhereString.TrimEnd(CType(" ", Char())) = "".TrimEnd(CType(" ", Char())) Then
					sWhereSep = " WHERE "
				Else
					Me.sWhereSep = " AND "
				End If

				Dim i As Integer
				i = GetInternalRecordCount()

				' Gives maxRows if the matching rows reach past the page, the remainder if the
				' page is partial, and 0 otherwise. With 25 matching rows, startRow 20 and maxRows
				' 10, 25 < 30 but 25 >= 20, giving 5; with 15 rows it gives 0.
				Me.m_TopRowCount = CType((IIf((i >= startRow + maxRows), maxRows, (IIf((i >= startRow), (i - startRow), 0)))), Integer)

				If Me.m_TopRowCount = 0 Then
					' An empty page returns before any row query runs; the caller's Finally still
					' disposes the DataStore.
					Exit Sub
				End If

				' The innermost query takes the first startRow keys in order, and the middle one
				' takes the next maxRows keys not among them. The outer query reads all columns
				' for those keys and sorts them again. With startRow 20 and maxRows 10 this yields
				' rows 21 to 30.
				Me.scmdbuf = "SELECT TM1.[TempInventoryItemTrackingSelected], T2.[InventoryID], TM1.[TempInventoryItemTrackingID], TM1.[InventoryItemTrackingID], T5.[ItemID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], T2.[Quantity], T2.[CheckOutQuantity] FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID]) WHERE TM1.[TempInventoryItemTrackingID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[TempInventoryItemTrackingID]  FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & Me.m_WhereString & "" & Me.sWhereSep & "TM1.[TempInventoryItemTrackingID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[TempInventoryItemTrackingID]  FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & Me.m_WhereString & "" & Me.orderString & ")" & Me.orderString & ")" & Me.orderString & ""
			End If ' startRow<>0
		Else
			' Unpaged query; orderString may be empty here, which leaves the row order to the
			' server.
			Me.scmdbuf = "SELECT TM1.[TempInventoryItemTrackingSelected], T2.[InventoryID], TM1.[TempInventoryItemTrackingID], TM1.[InventoryItemTrackingID], T5.[ItemID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], T2.[Quantity], T2.[CheckOutQuantity] FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & Me.m_WhereString & "" & Me.orderString & " "
		End If ' maxRows < 0

		cmiTempInventoryItemTrackingSelect2 = connDefault.GetCommand(Me.scmdbuf, False)
		cmiTempInventoryItemTrackingSelect2.ErrorMask = cmiTempInventoryItemTrackingSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
		iTempInventoryItemTrackingSelect2 = cmiTempInventoryItemTrackingSelect2.FetchData()
		Dim rowCount As Integer
		rowCount = 0

		' Stops when the reader ends or once maxRows rows are copied; Read at the bottom of each
		' pass updates HasMoreRows.
		Do While cmiTempInventoryItemTrackingSelect2.HasMoreRows AndAlso rowCount <> maxRows
			' Column indexes follow the SELECT list, which has the same order as attributeNames
			' and the Attribute enum.
			m_TempInventoryItemTrackingSelected = dsDefault.Db.GetBoolean(iTempInventoryItemTrackingSelect2, 0, m__TempInventoryItemTrackingSelectedIsNull)
			m_InventoryID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
			m_TempInventoryItemTrackingID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 2, m__TempInventoryItemTrackingIDIsNull)
			m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 3, m__InventoryItemTrackingIDIsNull)
			m_ItemID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 4, m__ItemIDIsNull)
			m_SerialNumber = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 5, m__SerialNumberIsNull)
			m_PalletID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 6, m__PalletIDIsNull)
			m_PalletDescription = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 7, m__PalletDescriptionIsNull)
			m_LotID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 8, m__LotIDIsNull)
			m_LotDescription = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 9, m__LotDescriptionIsNull)
			m_DateCode = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 10, m__DateCodeIsNull)
			m_Quantity = dsDefault.Db.GetInt32(iTempInventoryItemTrackingSelect2, 11, m__QuantityIsNull)
			m_CheckOutQuantity = dsDefault.Db.GetInt32(iTempInventoryItemTrackingSelect2, 12, m__CheckOutQuantityIsNull)
			m_InventoryID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
			m_SerialNumber = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 5, m__SerialNumberIsNull)
			m_PalletID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 6, m__PalletIDIsNull)
			m_LotID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 8, m__LotIDIsNull)
			m_DateCode = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 10, m__DateCodeIsNull)
			m_Quantity = dsDefault.Db.GetInt32(iTempInventoryItemTrackingSelect2, 11, m__QuantityIsNull)
			m_CheckOutQuantity = dsDefault.Db.GetInt32(iTempInventoryItemTrackingSelect2, 12, m__CheckOutQuantityIsNull)
			m_LotDescription = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 9, m__LotDescriptionIsNull)
			m_PalletDescription = dsDefault.Db.GetString(iTempInventoryItemTrackingSelect2, 7, m__PalletDescriptionIsNull)
			m_ItemID = dsDefault.Db.GetInt64(iTempInventoryItemTrackingSelect2, 4, m__ItemIDIsNull)

			Me.rowiTempInventoryItemTracking = vwTempInventoryItemTrackingSet.iTempInventoryItemTracking.NewiTempInventoryItemTrackingRow()
			' A set IsNull flag stores DBNull in the column; otherwise the value read above is
			' stored.
			rowiTempInventoryItemTracking.Item("TempInventoryItemTrackingSelected") = IIf(m__TempInventoryItemTrackingSelectedIsNull, System.Convert.DBNull, m_TempInventoryItemTrackingSelected)
			rowiTempInventoryItemTracking.Item("InventoryID") = IIf(m__InventoryIDIsNull, System.Convert.DBNull, m_InventoryID)
			rowiTempInventoryItemTracking.Item("TempInventoryItemTrackingID") = IIf(m__TempInventoryItemTrackingIDIsNull, System.Convert.DBNull, m_TempInventoryItemTrackingID)
			rowiTempInventoryItemTracking.Item("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, System.Convert.DBNull, m_InventoryItemTrackingID)
			rowiTempInventoryItemTracking.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, m_ItemID)
			rowiTempInventoryItemTracking.Item("SerialNumber") = IIf(m__SerialNumberIsNull, System.Convert.DBNull, m_SerialNumber)
			rowiTempInventoryItemTracking.Item("PalletID") = IIf(m__PalletIDIsNull, System.Convert.DBNull, m_PalletID)
			rowiTempInventoryItemTracking.Item("PalletDescription") = IIf(m__PalletDescriptionIsNull, System.Convert.DBNull, m_PalletDescription)
			rowiTempInventoryItemTracking.Item("LotID") = IIf(m__LotIDIsNull, System.Convert.DBNull, m_LotID)
			rowiTempInventoryItemTracking.Item("LotDescription") = IIf(m__LotDescriptionIsNull, System.Convert.DBNull, m_LotDescription)
			rowiTempInventoryItemTracking.Item("DateCode") = IIf(m__DateCodeIsNull, System.Convert.DBNull, m_DateCode)
			rowiTempInventoryItemTracking.Item("Quantity") = IIf(m__QuantityIsNull, System.Convert.DBNull, m_Quantity)
			rowiTempInventoryItemTracking.Item("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, System.Convert.DBNull, m_CheckOutQuantity)
			' add row to dataset
			Me.AddRowItempinventoryitemtracking()

			rowCount += 1
			cmiTempInventoryItemTrackingSelect2.HasMoreRows = iTempInventoryItemTrackingSelect2.Read()
		Loop

		iTempInventoryItemTrackingSelect2.Close()
		' Disposes the DataStore after a normal read; Fill and FillPage call Cleanup again in
		' their Finally blocks.
		Cleanup()
	End Sub

	' Clean up and release resources
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	' Push row into the dataset.
	Private Sub AddRowItempinventoryitemtracking()
		vwTempInventoryItemTrackingSet.iTempInventoryItemTracking.AddiTempInventoryItemTrackingRow(rowiTempInventoryItemTracking)
		' Accepting changes leaves the row Unchanged, so the filled table shows no pending edits.
		rowiTempInventoryItemTracking.AcceptChanges()
	End Sub

	' Modify the base filter of this adapter
	Public Property Filter() As String Implements IvwTempInventoryItemTrackingDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The raw text is kept for the getter. executePrivate and GetInternalRecordCount
			' splice the converted form into their WHERE clauses.
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	' Orders

	Private Sub Init_order_Itempinventoryitemtracking()
		' With no order entries, TOP and NOT IN pick rows in no defined order, so the pages
		' then follow TempInventoryItemTrackingID.
		Me.Order = New ArrayList()
	End Sub


	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			OrderAttributeName = attributeName
			OrderAttributeAscending = ascending
			' Resolves the column text once, at construction; an Attribute outside 0 to 12 throws
			' IndexOutOfRangeException.
			OrderAttributeString = vwTempInventoryItemTrackingDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			' Defaults to ascending.
			OrderAttributeAscending = True
			OrderAttributeString = vwTempInventoryItemTrackingDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
		End Sub

	End Class

	''' <summary>
	''' Values 0 to 12 index attributeNames, so the members must stay in the same order as that
	''' array.
	''' </summary>
	Public Enum Attribute As Integer
		TempInventoryItemTrackingSelected
		InventoryID
		TempInventoryItemTrackingID
		InventoryItemTrackingID
		ItemID
		SerialNumber
		PalletID
		PalletDescription
		LotID
		LotDescription
		DateCode
		Quantity
		CheckOutQuantity
	End Enum

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Performs the same lookup that the OrderAttribute constructors use.
		Return attributeNames(CType(attribute, Integer))
	End Function

	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

		' Variable initialisation
		scmdbuf = ""
		' Clears values left from the previous call, since the same instance is reused across
		' fills.
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__TempInventoryItemTrackingSelectedIsNull = False
		m_TempInventoryItemTrackingSelected = False
		m__InventoryIDIsNull = False
		m_InventoryID = 0
		m__TempInventoryItemTrackingIDIsNull = False
		m_TempInventoryItemTrackingID = 0
		m__InventoryItemTrackingIDIsNull = False
		m_InventoryItemTrackingID = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__SerialNumberIsNull = False
		m_SerialNumber = ""
		m__PalletIDIsNull = False
		m_PalletID = 0
		m__PalletDescriptionIsNull = False
		m_PalletDescription = ""
		m__LotIDIsNull = False
		m_LotID = 0
		m__LotDescriptionIsNull = False
		m_LotDescription = ""
		m__DateCodeIsNull = False
		m_DateCode = ""
		m__QuantityIsNull = False
		m_Quantity = 0
		m__CheckOutQuantityIsNull = False
		m_CheckOutQuantity = 0

		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' With no Transaction set, the transaction stored in the thread's named slot is used.
			' This is the same slot name the DataStore was built with.
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the property assignment because the Transaction setter clears this flag.
			' Without it, the slot transaction would be treated as caller-set and never refreshed.
			daTransactionFromSlot = True
		End If

	End Sub

End Class
