' Loads rows of the iTempItem table joined to iInventoryItemTracking into the iTempItem table of a
' vwTempItemDataSet, either all at once or one page at a time. Fill and FillPage reset state with
' Initialize, take a connection, and rebuild the ORDER BY text from Order. They then hand off to
' executePrivate, which builds the SELECT, copies each fetched row into the typed table and calls
' Cleanup. Filter and Order are set by the caller beforehand and stay on the instance across
' calls, feeding every query, including the COUNT used by GetRecordCount and by paging. Update
' always throws, so rows only flow from the database into the set.
Imports System.Data.Common
Imports Deklarit.Utils
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Imports System.Collections
Imports Deklarit.Data
Imports System

Public Class vwTempItemDataAdapter
	Implements IDataAdapter
	Implements IvwTempItemDataAdapter

	''' <summary>
	''' Typed set receiving rows; each Fill or FillPage sets it, and executePrivate and
	''' AddRowItempitem write into it.
	''' </summary>
	Private vwTempItemSet As vwTempItemDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot rather than
	''' assigned through Transaction; Initialize uses it to decide whether to re-read the slot.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	''' <summary>
	''' Built once by GetFillParameters as a zero-length array and returned unchanged on every later
	''' call.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Row under construction; executePrivate replaces it with a new row for each record read.
	''' </summary>
	Private rowiTempItem As vwTempItemDataSet.iTempItemRow

	Private m_RecordCount As Integer			' number of records satisfying current Select
	Private m_TopRowCount As Integer			' number of rows selected by current FillPage
	Private m_QuantitySelected As Integer
	Private m_TempItemID As Int64
	Private m_InventoryID As Int64
	Private m_InventoryItemTrackingID As Int64

	Dim scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String


	''' <summary>
	''' Null flags set by the Db.GetInt64 and Db.GetInt32 calls in executePrivate; a True flag turns
	''' the matching column into DBNull.
	''' </summary>
	Private m__TempItemIDIsNull As Boolean
	Private m__InventoryIDIsNull As Boolean
	Private m__InventoryItemTrackingIDIsNull As Boolean
	Private m__QuantitySelectedIsNull As Boolean

	Dim dsDefault As DataStore
	Private rscManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As Deklarit.Data.ReadWriteConnection

	Dim cmiTempItemSelect1 As Deklarit.Data.ReadWriteCommand
	Dim iTempItemSelect1 As System.Data.IDataReader
	Dim cmiTempItemSelect2 As Deklarit.Data.ReadWriteCommand
	Dim iTempItemSelect2 As System.Data.IDataReader

	Public Sub New()

		' One DataStore serves every call on this adapter, and each query's connection comes from
		' it through GetReadWriteConnection.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Itempitem()
		' These values are recomputed at the start of every Fill and FillPage, so changing Order
		' later still takes effect.
		orderString = vwTempItemDataAdapter.GetOrderString(Me.Order, True)
		reverseOrderString = vwTempItemDataAdapter.GetOrderString(Me.Order, False)

	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			' An explicitly assigned transaction clears the slot flag, so Initialize keeps it
			' instead of re-reading the thread slot.
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Builds the ORDER BY clause from OrderAttribute items, and AscendingOrder=False flips every
	''' direction. Example: [InventoryID ascending, QuantitySelected descending] with True gives "
	''' ORDER BY  T2.[InventoryID],  TM1.[QuantitySelected] DESC", and with False gives " ORDER BY
	''' T2.[InventoryID] DESC,  TM1.[QuantitySelected]". An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim CurrentAttribute As vwTempItemDataAdapter.OrderAttribute
		Dim sTemp As String = ""
		Dim sOrderBySep As String = ""

		If ListOrder.Count > 0 Then sOrderBySep = " ORDER BY "
		' Each element is cast to OrderAttribute, so an item of any other type in the list throws
		' at run time.
		For Each CurrentAttribute In ListOrder
			If CurrentAttribute.OrderAttributeAscending = AscendingOrder Then
				sTemp = sTemp & sOrderBySep & " " & CurrentAttribute.OrderAttributeString
			Else
				sTemp = sTemp & sOrderBySep & " " & CurrentAttribute.OrderAttributeString & " DESC"
			End If
			sOrderBySep = ", "
		Next
		Return (sTemp)
	End Function

#Region "IDataAdapter Interface"

	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter discards whatever is assigned, as does the
			' MissingSchemaAction setter.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new, empty collection is returned on every get, so mappings added through it are
			' not kept.
			Dim TempTableMappingCollection As ITableMappingCollection = New DataTableMappingCollection()

			Return TempTableMappingCollection
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Returns the set's existing tables as they are, without reading schema from the database;
		' a set with no tables gives a zero-length array.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update

		Throw New InvalidOperationException()

	End Function

	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			ReDim fillDataParameters(-1)
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' If the caller passes a different DataSet, a typed set is filled and merged into it.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwTempItemDataAdapter.Fill
		vwTempItemSet = TryCast(dataSet, vwTempItemDataSet)
		If (vwTempItemSet Is Nothing) Then
			vwTempItemSet = New vwTempItemDataSet()
			Fill(vwTempItemSet)
			' Rows are counted on the temporary typed set, so the return value is the number of
			' rows read, not the size of the caller's table.
			dataSet.Merge(vwTempItemSet)
			' adapter can be reused
			Return vwTempItemSet.iTempItem.Rows.Count
		Else
			Return (Fill(vwTempItemSet))
		End If
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempItemDataAdapter.FillPage
		vwTempItemSet = TryCast(dataSet, vwTempItemDataSet)
		If (vwTempItemSet Is Nothing) Then
			vwTempItemSet = New vwTempItemDataSet()
			' The untyped path returns 0, like the typed FillPage, whatever was merged.
			FillPage(vwTempItemSet, startRow, maxRows)
			dataSet.Merge(vwTempItemSet)
			' adapter can be reused
			Return 0
		Else
			Return (FillPage(vwTempItemSet, startRow, maxRows))
		End If
	End Function

#End Region

	Public Overridable Overloads Function Fill(ByVal dataSet As vwTempItemDataSet) As Integer Implements IvwTempItemDataAdapter.Fill

		' Initialize must run first: it resets the per-call fields and may replace
		' daCurrentTransaction from the thread slot before the connection is requested.
		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		vwTempItemSet = dataSet

		rowiTempItem = vwTempItemSet.iTempItem.NewiTempItemRow()
		orderString = vwTempItemDataAdapter.GetOrderString(Me.Order, True)
		reverseOrderString = vwTempItemDataAdapter.GetOrderString(Me.Order, False)

		Dim rowsBefore As Integer = dataSet.iTempItem.Rows.Count
		Try
			' startRow 0 with maxRows -1 selects the unpaged branch and lets the read loop run
			' until the rows run out.
			executePrivate(0, -1)
		Finally
			Me.Cleanup()
		End Try
		' Counts only new rows: with 3 rows present before and 7 after the read, Fill returns 4.
		Return (dataSet.iTempItem.Rows.Count - rowsBefore)

	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As vwTempItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempItemDataAdapter.FillPage


		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		vwTempItemSet = dataSet

		rowiTempItem = vwTempItemSet.iTempItem.NewiTempItemRow()
		orderString = vwTempItemDataAdapter.GetOrderString(Me.Order, True)
		reverseOrderString = vwTempItemDataAdapter.GetOrderString(Me.Order, False)

		Try
			executePrivate(startRow, maxRows)
		Finally
			Me.Cleanup()
		End Try
		' The result is 0 regardless of how many rows the page added.
		Return (0)

	End Function

	''' <summary>
	''' Counts every row of the join that the current Filter lets through.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IvwTempItemDataAdapter.GetRecordCount
		Try
			Return (GetInternalRecordCount())
		Finally
			Me.Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)


		Dim sLimitString As String = ""

		' sLimitString stays empty, so the count covers the whole filtered join.
		scmdbuf = "SELECT COUNT(*) FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & filterString & sLimitString & "  "
		cmiTempItemSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmiTempItemSelect1.ErrorMask = (cmiTempItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
		iTempItemSelect1 = cmiTempItemSelect1.FetchData
		' COUNT(*) is read as column 0, and a DBNull result is treated as zero.
		If iTempItemSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iTempItemSelect1.GetInt32(0)
		End If
		iTempItemSelect1.Close()

		Return (m_RecordCount)
	End Function

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim i As Integer

		' The trailing spaces keep the filter text apart from the ORDER BY or separator appended
		' after it.
		m_WhereString = "" & filterString & "  "

		If maxRows >= 0 Then
			' Paged queries need a row order for TOP and the NOT IN subquery to agree on, so
			' TempItemID is used when Order is empty.
			If orderString = "" Then orderString = " ORDER BY TM1.[TempItemID]"
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[TempItemID], T2.[InventoryID], TM1.[InventoryItemTrackingID], TM1.[QuantitySelected] FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & m_WhereString & "" & orderString & ""
			Else
				' Chooses WHERE when no filter text is present and AND otherwise, so the NOT IN
				' test attaches to the filter.
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then sWhereSep = " WHERE " Else sWhereSep = " AND "
				Dim TotalRow As Integer
				TotalRow = GetInternalRecordCount()
				' Rows available for this page: with startRow=10 and maxRows=5, a total of 20
				' gives 5, 12 gives 2, and 8 gives 0. At 0 no page query runs and nothing is
				' added. The count issues its own query first.
				m_TopRowCount = CInt(IIf(TotalRow >= startRow + maxRows, maxRows, IIf(TotalRow >= startRow, TotalRow - startRow, 0)))
				If m_TopRowCount = 0 Then Return
				' Skips the first startRow keys in order with NOT IN, takes the next maxRows keys
				' with TOP, then reloads the full rows for those keys, sorted again by
				' orderString.
				scmdbuf = "SELECT TM1.[TempItemID], T2.[InventoryID], TM1.[InventoryItemTrackingID], TM1.[QuantitySelected] FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) WHERE TM1.[TempItemID] " & _
					"IN ( SELECT TOP " & maxRows.ToString & " TM1.[TempItemID]  FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & m_WhereString & "" & sWhereSep & "TM1.[TempItemID] " & _
					"NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[TempItemID]  FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
			End If
		Else
			scmdbuf = "SELECT TM1.[TempItemID], T2.[InventoryID], TM1.[InventoryItemTrackingID], TM1.[QuantitySelected] FROM ([iTempItem] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & m_WhereString & "" & orderString & " "
		End If
		cmiTempItemSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmiTempItemSelect2.ErrorMask = (cmiTempItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
		iTempItemSelect2 = cmiTempItemSelect2.FetchData
		i = 0
		' maxRows -1 never equals i, so an unpaged Fill reads every row, while a page stops after
		' maxRows rows. Columns are read before the first Read call, so the loop relies on
		' FetchData having positioned the reader and set HasMoreRows.
		While (cmiTempItemSelect2.HasMoreRows) And (i <> maxRows)

			m_TempItemID = dsDefault.Db.GetInt64(iTempItemSelect2, 0, m__TempItemIDIsNull)
			m_InventoryID = dsDefault.Db.GetInt64(iTempItemSelect2, 1, m__InventoryIDIsNull)
			m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTempItemSelect2, 2, m__InventoryItemTrackingIDIsNull)
			m_QuantitySelected = dsDefault.Db.GetInt32(iTempItemSelect2, 3, m__QuantitySelectedIsNull)
			m_InventoryID = dsDefault.Db.GetInt64(iTempItemSelect2, 1, m__InventoryIDIsNull)

			rowiTempItem = vwTempItemSet.iTempItem.NewiTempItemRow()
			' The null flags from the Db getters decide between DBNull and the fetched value for
			' each column.
			rowiTempItem.Item("TempItemID") = IIf(m__TempItemIDIsNull, Convert.DBNull, m_TempItemID)
			rowiTempItem.Item("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
			rowiTempItem.Item("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
			rowiTempItem.Item("QuantitySelected") = IIf(m__QuantitySelectedIsNull, Convert.DBNull, m_QuantitySelected)
			AddRowItempitem()

			i += 1
			cmiTempItemSelect2.HasMoreRows = iTempItemSelect2.Read()
		End While
		iTempItemSelect2.Close()
		Me.Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowItempitem()

		vwTempItemSet.iTempItem.AddiTempItemRow(rowiTempItem)
		' AcceptChanges marks each loaded row Unchanged, so the set reports no pending changes
		' after a fill.
		rowiTempItem.AcceptChanges()

	End Sub

	''' <summary>
	''' The derived filterString is appended directly to the SQL text of every query.
	''' </summary>
	Public Property Filter() As String Implements IvwTempItemDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Both derived strings come from QueryHelper; only filterString is used by the queries
			' in this class.
			filterString = QueryHelper.GetFilterString(filterCondition)
			filterStringCond = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Itempitem()

		Order = New ArrayList()

	End Sub

	''' <summary>
	''' Indexed by Attribute values, so the element order must match the enum numbering.
	''' </summary>
	Dim Shared attributeNames() As String = New String() {"TM1.[TempItemID]", "T2.[InventoryID]", "TM1.[InventoryItemTrackingID]", "TM1.[QuantitySelected]"}

	Public Enum Attribute
		TempItemID = 0
		InventoryID = 1
		InventoryItemTrackingID = 2
		QuantitySelected = 3
	End Enum

	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			' The enum value indexes attributeNames, so a value outside 0 to 3 throws.
			OrderAttributeString = vwTempItemDataAdapter.attributeNames(OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			OrderAttributeString = vwTempItemDataAdapter.attributeNames(OrderAttributeName)
		End Sub

	End Class

	Public Shared Function GetAttributeName(ByVal attr As vwTempItemDataAdapter.Attribute) As String
		Return attributeNames(attr)
	End Function

	Private Sub Initialize()

		rscManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__TempItemIDIsNull = False
		m_TempItemID = 0
		m__InventoryIDIsNull = False
		m_InventoryID = 0
		m__InventoryItemTrackingIDIsNull = False
		m_InventoryItemTrackingID = 0
		m__QuantitySelectedIsNull = False
		m_QuantitySelected = 0

		' Re-reads the thread's named data slot when no transaction is held or the held one came
		' from the slot. Assigning through the Transaction setter clears the flag, so it is set
		' back to True afterwards.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If

	End Sub

End Class
