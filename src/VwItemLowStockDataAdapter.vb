' Reads low-stock inventory rows into the iInventory table of a vwItemLowStockDataSet. A row
' qualifies when an iInventory row, joined to iItem and iCategory, has its in-stock quantity at or
' below a minimum that differs from the maximum, the item is not inactive, and the item number,
' description, category and type each contain the caller's filter text. The parameterised Fill and
' FillPage store the four filter values and call Initialize to reset state and pick up a
' transaction; executePrivate then builds the SELECT from Filter and Order, runs it through the
' DataStore and copies each reader row into the data set. GetRecordCount runs the same conditions
' as a COUNT(*), and the parameterless overloads reuse the filter values kept in
' fillDataParameters from an earlier call.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports DeklaritLibrary

''' <summary>
''' Read-only adapter: its IDataAdapter members report fixed mapping behaviour, Update throws, and
''' the fill methods only append rows to the iInventory table.
''' </summary>
Public Class vwItemLowStockDataAdapter
Implements IDataAdapter
Implements IvwItemLowStockDataAdapter

	' private members that implement IDataAdapter and RecordCount
	Private vwItemLowStockSet As vwItemLowStockDataSet
	''' <summary>
	''' Transaction used when a connection is requested. It is either set by the caller through
	''' Transaction or read from the thread's named data slot by Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize replaces it on the
	''' next call. The Transaction setter clears it, which makes a caller's own transaction stay in
	''' place.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' Raw condition as last assigned to Filter. filterString is the form built from it that goes
	''' into the WHERE clause.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	''' <summary>
	''' ORDER BY text built from Order. Each parameterised fill rebuilds it, so changes made to
	''' Order after construction take effect at the next fill.
	''' </summary>
	Private orderString As String
	''' <summary>
	''' Same ordering with every direction flipped, as produced by GetOrderString(Order, False).
	''' </summary>
	Private reverseOrderString As String

	Private orderArray As ArrayList


	''' <summary>
	''' Filter values of the last parameterised call, in the order item number, description,
	''' category, type. The parameterless Fill and FillPage read them back from here.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter

	''' <summary>
	''' Row being built in executePrivate and handed to AddRowIinventory.
	''' </summary>
	Private rowiInventory As vwItemLowStockDataSet.iInventoryRow
	Private m_RecordCount As Integer

	''' <summary>
	''' Per-row buffers. The DataStore getter reads each column into an m_ field and sets its IsNull
	''' flag, and the flag decides whether the row receives the value or DBNull.
	''' </summary>
	Private m_InventoryInStockQty As Integer
	Private m_InventoryMinStockQty As Integer
	Private m_InventoryMaxStockQty As Integer
	Private m_InventoryPackedQty As Integer
	Private m_InventoryReorderStockQty As Integer
	Private m_InventoryID As Long
	Private m_ItemID As Long
	Private m_iSupplierCompanyID As Long
	Private m_CategoryID As Long

	Private scmdbuf As String
	Private m_WhereString As String

	Private sWhereSep As String


	Private m__InventoryIDIsNull As Boolean
	Private m__ItemIDIsNull As Boolean
	Private m__ItemSupplierCompanyNameIsNull As Boolean
	Private m__ItemNoIsNull As Boolean
	Private m__ItemDescriptionIsNull As Boolean
	Private m__ItemSupplierPartNoIsNull As Boolean
	Private m__iSupplierCompanyIDIsNull As Boolean
	Private m__InventoryInStockQtyIsNull As Boolean
	Private m__InventoryMinStockQtyIsNull As Boolean
	Private m__InventoryMaxStockQtyIsNull As Boolean
	Private m__InventoryPackedQtyIsNull As Boolean
	Private m__InventoryReorderStockQtyIsNull As Boolean
	Private m__ItemTypeIsNull As Boolean
	Private m__ItemIsInactiveIsNull As Boolean
	Private m_ItemIsInactive As Boolean
	Private m__CategoryIDIsNull As Boolean
	Private m__CategoryDescriptionIsNull As Boolean



	''' <summary>
	''' Raw filter values for the fill in progress. They are copied from the arguments of Fill or
	''' FillPage and read by executePrivate.
	''' </summary>
	Private AV8strItem As String
	Private AV9strItem As String
	Private AV10strIte As String
	Private AV11strIte As String

	''' <summary>
	''' Filter values after trailing spaces are trimmed and '%' padding is added. These are the
	''' values the SQL parameters receive.
	''' </summary>
	Private lV8strItem As String
	Private lV9strItem As String
	Private lV10strIte As String
	Private lV11strIte As String
	Private m_ItemSupplierCompanyName As String
	Private m_ItemNo As String
	Private m_ItemDescription As String
	Private m_ItemSupplierPartNo As String
	Private m_ItemType As String
	Private m_CategoryDescription As String

	' datastore
	Private dsDefault As Deklarit.Data.DataStore

	' resource manager
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As Deklarit.Data.ReadWriteConnection


	''' <summary>
	''' Command and reader for the COUNT(*) query of GetInternalRecordCount.
	''' </summary>
	Private cmiInventorySelect1 As Deklarit.Data.ReadWriteCommand
	Private iInventorySelect1 As IDataReader

	''' <summary>
	''' Command and reader for the row query of executePrivate.
	''' </summary>
	Private cmiInventorySelect2 As Deklarit.Data.ReadWriteCommand
	Private iInventorySelect2 As IDataReader

	''' <summary>
	''' Creates the DataStore for SQL Server through the SqlClient provider, using the configured
	''' connection string and the transaction slot name. It then sets the default order and builds
	''' both order strings from it. No connection is opened here; one is requested at each fill or
	''' count.
	''' </summary>
	Public Sub New()
		MyBase.New()

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Init_order_Iinventory()

		orderString = GetOrderString(Order, True)

		reverseOrderString = GetOrderString(Order, False)

	End Sub


	''' <summary>
	''' Setting this marks the transaction as the caller's own, so Initialize stops replacing it
	''' from the thread slot. Assigning Nothing hands control back to the slot at the next
	''' Initialize.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' List of OrderAttribute objects that GetOrderString turns into SQL. The parameterised fills
	''' read it each time they build their query, so it can be changed between calls.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Column names with table aliases, indexed by the Attribute enum, so their order must match
	''' the enum and the SELECT column lists. In the FROM clauses below, TM1 is iInventory, T2 is
	''' iItem and T3 is iCategory.
	''' </summary>
	Private Shared attributeNames As String() = {"TM1.[InventoryID]", "TM1.[ItemID]", "T2.[ItemSupplierCompanyName]", "T2.[ItemNo]", "T2.[ItemDescription]", "T2.[ItemSupplierPartNo]", "T2.[iSupplierCompanyID]", "TM1.[InventoryInStockQty]", "TM1.[InventoryMinStockQty]", "TM1.[InventoryMaxStockQty]", "TM1.[InventoryPackedQty]", "TM1.[InventoryReorderStockQty]", "T2.[ItemType]", "T2.[ItemIsInactive]", "T2.[CategoryID]", "T3.[CategoryDescription]"}

	''' <summary>
	''' Values 0 to 15 index attributeNames and equal the reader column ordinals read in
	''' executePrivate.
	''' </summary>
	Public Enum Attribute
		InventoryID
		ItemID
		ItemSupplierCompanyName
		ItemNo
		ItemDescription
		ItemSupplierPartNo
		iSupplierCompanyID
		InventoryInStockQty
		InventoryMinStockQty
		InventoryMaxStockQty
		InventoryPackedQty
		InventoryReorderStockQty
		ItemType
		ItemIsInactive
		CategoryID
		CategoryDescription
	End Enum


	''' <summary>
	''' One sort key for Order. It holds the attribute, its direction, and the column name looked up
	''' from attributeNames when the object is built.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			MyBase.New()
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		''' <summary>
		''' Defaults to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			MyBase.New()
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

	End Class


	''' <summary>
	''' Joins the keys into one ORDER BY clause. AscendingOrder selects which stored direction is
	''' written plainly, and the other direction gets DESC. With the default order (supplier company
	''' name, descending), True yields ' ORDER BY  T2.[ItemSupplierCompanyName] DESC' and False
	''' yields ' ORDER BY  T2.[ItemSupplierCompanyName]'. An empty list yields an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderString As String = ""
		Dim orderSeparator As String = ""
		If ListOrder.Count > 0 Then
			orderSeparator = " ORDER BY "
		End If
		Dim oAttr As vwItemLowStockDataAdapter.OrderAttribute
		For Each oAttr In ListOrder
			If oAttr.OrderAttributeAscending = AscendingOrder Then
				orderString = orderString + orderSeparator + " " + oAttr.OrderAttributeString
			Else
				orderString = orderString + orderSeparator + " " + oAttr.OrderAttributeString + " DESC"
			End If
			' Every key after the first is preceded by a comma instead of ' ORDER BY '.
			orderSeparator = ", "
		Next

		Return orderString
	End Function

#Region "IDataAdapter"

	''' <summary>
	''' Always reports Passthrough and ignores any assignment.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' nothing to do
		End Set
	End Property


	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			' nothing to do
		End Set
	End Property


	''' <summary>
	''' Returns a new empty collection on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim collection As System.Data.Common.DataTableMappingCollection
			collection = New System.Data.Common.DataTableMappingCollection

			TableMappings = collection
		End Get
	End Property


	''' <summary>
	''' Adds no schema. It returns the tables already in the data set as an array, whatever
	''' schemaType is.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTables As System.Data.DataTable()

		ReDim dataTables(dataSet.Tables.Count - 1)
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function


	''' <summary>
	''' The adapter never writes back, and any call throws InvalidOperationException.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New System.InvalidOperationException()
	End Function


	''' <summary>
	''' Creates the four SqlClient parameter objects once and returns the same array on later calls.
	''' They store filter values between calls and are not the parameters attached to the SQL
	''' commands.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim pstrItemNo As System.Data.Common.DbParameter = factory.CreateParameter()
			pstrItemNo.ParameterName = "strItemNo"
			pstrItemNo.DbType = System.Data.DbType.String

			Dim pstrItemDesc As System.Data.Common.DbParameter = factory.CreateParameter()
			pstrItemDesc.ParameterName = "strItemDesc"
			pstrItemDesc.DbType = System.Data.DbType.String

			Dim pstrItemCategory As System.Data.Common.DbParameter = factory.CreateParameter()
			pstrItemCategory.ParameterName = "strItemCategory"
			pstrItemCategory.DbType = System.Data.DbType.String

			Dim pstrItemType As System.Data.Common.DbParameter = factory.CreateParameter()
			pstrItemType.ParameterName = "strItemType"
			pstrItemType.DbType = System.Data.DbType.String


			fillDataParameters = New System.Data.Common.DbParameter() {pstrItemNo, pstrItemDesc, pstrItemCategory, pstrItemType}
		End If

		Return fillDataParameters
	End Function


	''' <summary>
	''' Stores the values at fixed positions 0 to 3, creating the array first if needed. The
	''' parameterless Fill and FillPage rely on this order.
	''' </summary>
	Private Sub SetFillParameters(ByVal strItemNo As String, ByVal strItemDesc As String, ByVal strItemCategory As String, ByVal strItemType As String)
		If fillDataParameters Is Nothing Then
			' setup parameter objects
			GetFillParameters()
		End If

		fillDataParameters(0).Value = strItemNo
		fillDataParameters(1).Value = strItemDesc
		fillDataParameters(2).Value = strItemCategory
		fillDataParameters(3).Value = strItemType

		Return
	End Sub

#End Region

	' Fill by Parameters, non-paging 
	Public Overridable Function Fill(ByVal dataSet As vwItemLowStockDataSet, ByVal strItemNo As String, ByVal strItemDesc As String, ByVal strItemCategory As String, ByVal strItemType As String) As Integer Implements IvwItemLowStockDataAdapter.Fill
		' Must run first: it clears per-call state and sets daCurrentTransaction, which the
		' connection request below uses.
		Initialize()
		' set up datastore and connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' set parameter
		vwItemLowStockSet = dataSet
		SetFillParameters(strItemNo, strItemDesc, strItemCategory, strItemType)

		AV8strItem = strItemNo
		AV9strItem = strItemDesc
		AV10strIte = strItemCategory
		AV11strIte = strItemType
		' Rebuilt here so that changes to Order since construction are applied.
		orderString = GetOrderString(Order, True)

		reverseOrderString = GetOrderString(Order, False)

		' Rows already in the table are counted first, so the return value covers only the rows
		' added. For example, 5 rows before and 12 after returns 7.
		Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
		Try
			' execute command object, no paging
			executePrivate(0, -1)
		Finally
			' Runs even when executePrivate throws, so the DataStore is disposed either way.
			Cleanup()
		End Try

		Return dataSet.iInventory.Rows.Count - rowsBefore
	End Function

	' Fill by Parameters, with paging 
	Public Overridable Function FillPage(ByVal dataSet As vwItemLowStockDataSet, ByVal strItemNo As String, ByVal strItemDesc As String, ByVal strItemCategory As String, ByVal strItemType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemLowStockDataAdapter.FillPage
		' Same steps as the non-paging Fill, except that the page bounds are passed on to
		' executePrivate.
		Initialize()
		' set up datastore and connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		' set parameter
		vwItemLowStockSet = dataSet
		SetFillParameters(strItemNo, strItemDesc, strItemCategory, strItemType)


		AV8strItem = strItemNo
		AV9strItem = strItemDesc
		AV10strIte = strItemCategory
		AV11strIte = strItemType
		orderString = GetOrderString(Order, True)

		reverseOrderString = GetOrderString(Order, False)
		' execute command object, with paging
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Counts matching rows without filling anything. The values are also stored in
	''' fillDataParameters, so a later parameterless Fill uses them. It does not call Initialize, so
	''' the connection uses whatever transaction the last fill or the caller left in
	''' daCurrentTransaction.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal strItemDesc As String, ByVal strItemCategory As String, ByVal strItemType As String) As Integer Implements IvwItemLowStockDataAdapter.GetRecordCount

		Dim count As Integer
		Try
			SetFillParameters(strItemNo, strItemDesc, strItemCategory, strItemType)
			count = GetInternalRecordCount(strItemNo, strItemDesc, strItemCategory, strItemType)

		Finally
			Cleanup()
		End Try

		Return count

	End Function

	Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal strItemDesc As String, ByVal strItemCategory As String, ByVal strItemType As String) As Integer


		' set up datastore and connection

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Each LIKE wraps its filter in '%', which gives a substring match. A NULL item number,
		' description, category or type never matches, so such rows are never counted. These
		' conditions, the Filter string and the TM1 alias mirror executePrivate.
		Dim stmWhereString As String = " WHERE " + filterString + "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T2.[ItemDescription] like '%' + @strItemDesc + '%') AND (T3.[CategoryDescription] like '%' + @strItemCategory + '%') AND (T2.[ItemType] like '%' + @strItemType + '%') AND (TM1.[InventoryInStockQty] <= TM1.[InventoryMinStockQty]) AND (TM1.[InventoryMinStockQty] <> TM1.[InventoryMaxStockQty]) AND (T2.[ItemIsInactive] = 0)"
		scmdbuf = "SELECT COUNT(*) " + "FROM (([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iCategory] T3 ON T3.[CategoryID] = T2.[CategoryID])" + stmWhereString + "  "

		' Parameters are added only to a command that has none, so a command that already carries
		' them keeps exactly four. SetParameter then addresses them by position, in the order of
		' the @ names in the SQL.
		cmiInventorySelect1 = connDefault.GetCommand(scmdbuf, False)


		If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
			cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemDesc", DbType.String, 500))
			cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCategory", DbType.String, 50))
			cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemType", DbType.String, 50))
		End If

		' Trailing spaces are trimmed, then '%' padding brings the value to the parameter's size
		' (50, or 500 for the description). Extra '%' characters are wildcards, so the match does
		' not change. An empty value becomes all '%' and matches any non-NULL column.
		lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemNo), 50, "%")

		lV9strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemDesc), 500, "%")

		lV10strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemCategory), 50, "%")

		lV11strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemType), 50, "%")
		cmiInventorySelect1.SetParameter(0, lV8strItem)

		cmiInventorySelect1.SetParameter(1, lV9strItem)

		cmiInventorySelect1.SetParameter(2, lV10strIte)

		cmiInventorySelect1.SetParameter(3, lV11strIte)

		cmiInventorySelect1.ErrorMask = cmiInventorySelect1.ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound

		iInventorySelect1 = cmiInventorySelect1.FetchData()

		' A NULL count is treated as zero.
		If iInventorySelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iInventorySelect1.GetInt32(0)
		End If

		iInventorySelect1.Close()


		Return m_RecordCount

	End Function

	' Fill method (IDataAdapter interface implementation)
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemLowStockDataAdapter.Fill
		' A DataSet that is not a vwItemLowStockDataSet is filled through a new typed set, which is
		' then merged into it. The filter values come from an earlier parameterised fill.
		vwItemLowStockSet = TryCast(dataSet, vwItemLowStockDataSet)
		If Not vwItemLowStockSet Is Nothing Then
			Return Fill(vwItemLowStockSet)
		Else
			vwItemLowStockSet = New vwItemLowStockDataSet()
			Fill(vwItemLowStockSet)
			dataSet.Merge(vwItemLowStockSet)
			' Returns the row count of the temporary set, which equals the rows read by this call.
			Return vwItemLowStockSet.iInventory.Rows.Count
		End If
	End Function

	' FillPage method (IvwItemLowStockDataAdapter interface implementation)
	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemLowStockDataAdapter.FillPage
		' Mirrors Fill(DataSet): a DataSet of another type receives the page through a temporary
		' typed set and Merge.
		vwItemLowStockSet = TryCast(dataSet, vwItemLowStockDataSet)
		If Not vwItemLowStockSet Is Nothing Then
			Return FillPage(vwItemLowStockSet, startRow, maxRows)
		Else
			vwItemLowStockSet = New vwItemLowStockDataSet()
			FillPage(vwItemLowStockSet, startRow, maxRows)
			dataSet.Merge(vwItemLowStockSet)
			Return 0
		End If
	End Function

	' Fill by Parameters, non-paging (without specific connection)
	Public Overridable Function Fill(ByVal dataSet As vwItemLowStockDataSet) As Integer Implements IvwItemLowStockDataAdapter.Fill
		' Throws ArgumentException while fillDataParameters has not been created. Otherwise the
		' stored values are turned back into strings and passed to the parameterised Fill.
		If Not (fillDataParameters Is Nothing) Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString())
		Else
			Throw New System.ArgumentException()
		End If

		Return 0
	End Function

	' Fill by Parameters, with paging (without specific connection)
	Public Overridable Function FillPage(ByVal dataSet As vwItemLowStockDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemLowStockDataAdapter.FillPage
		' Same rule as the parameterless Fill, passing the page bounds through.
		If Not (fillDataParameters Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), startRow, maxRows)
		Else
			Throw New System.ArgumentException()
		End If

		Return 0
	End Function

	' Filter and order
	Public Property Filter() As String Implements IvwItemLowStockDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			' filterCondition keeps the text as given. filterString is placed directly after '
			' WHERE ', ahead of the first LIKE condition, in both the row query and the count
			' query. Until Filter is set, filterString is Nothing, which VB string concatenation
			' treats as empty.
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property


	''' <summary>
	''' Builds and runs the row query, then appends each row read to vwItemLowStockSet.iInventory. A
	''' negative maxRows selects every row; startRow 0 uses TOP; any other startRow uses a
	''' ROW_NUMBER page over orderString. Fill or FillPage must already have set the connection, the
	''' AV filter values and the order strings.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE " + filterString + "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T2.[ItemDescription] like '%' + @strItemDesc + '%') AND (T3.[CategoryDescription] like '%' + @strItemCategory + '%') AND (T2.[ItemType] like '%' + @strItemType + '%') AND (TM1.[InventoryInStockQty] <= TM1.[InventoryMinStockQty]) AND (TM1.[InventoryMinStockQty] <> TM1.[InventoryMaxStockQty]) AND (T2.[ItemIsInactive] = 0)"

		If maxRows >= 0 Then
			' if maxRows undefined or negative, select all rows
			If (startRow = 0) Then
				' First page. For example, startRow 0 and maxRows 10 gives SELECT TOP 10, with the
				' ORDER BY appended.
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
				 "  TM1.[InventoryID], TM1.[ItemID], T2.[ItemSupplierCompanyName], T2.[ItemNo], T2.[ItemDescription], T2.[ItemSupplierPartNo], T2.[iSupplierCompanyID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryPackedQty], TM1.[InventoryReorderStockQty], T2.[ItemType], T2.[ItemIsInactive], T2.[CategoryID], T3.[CategoryDescription] " + _
				 " FROM (([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iCategory] T3 ON T3.[CategoryID] = T2.[CategoryID])" + _
				 m_WhereString + "" + _
				 orderString + ""
			Else
				If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If


				' Later pages number the rows in orderString's order and keep a 1-based range. For
				' example, startRow 20 and maxRows 10 keeps DK_PAGENUM 21 to 30.
				scmdbuf = " SELECT * FROM ( " + _
							"SELECT  TM1.[InventoryID], TM1.[ItemID], T2.[ItemSupplierCompanyName], T2.[ItemNo], T2.[ItemDescription], T2.[ItemSupplierPartNo], T2.[iSupplierCompanyID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryPackedQty], TM1.[InventoryReorderStockQty], T2.[ItemType], T2.[ItemIsInactive], T2.[CategoryID], T3.[CategoryDescription], ROW_NUMBER() OVER  ( " + _
							orderString + " ) AS DK_PAGENUM  " + _
							" FROM (([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iCategory] T3 ON T3.[CategoryID] = T2.[CategoryID]) " + _
							m_WhereString + " " + _
							") AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			' No limit: every matching row, in orderString's order.
			scmdbuf = "SELECT TM1.[InventoryID], TM1.[ItemID], T2.[ItemSupplierCompanyName], T2.[ItemNo], T2.[ItemDescription], T2.[ItemSupplierPartNo], T2.[iSupplierCompanyID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryPackedQty], TM1.[InventoryReorderStockQty], T2.[ItemType], T2.[ItemIsInactive], T2.[CategoryID], T3.[CategoryDescription]" + _
				" FROM (([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iCategory] T3 ON T3.[CategoryID] = T2.[CategoryID])" + _
				m_WhereString + "" + _
				orderString + " "

		End If

		cmiInventorySelect2 = connDefault.GetCommand(scmdbuf, False)


		If cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
			cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
			cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemDesc", DbType.String, 500))
			cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCategory", DbType.String, 50))
			cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemType", DbType.String, 50))
		End If

		' Padding is built from the AV copies made by the caller, in the same way as in
		' GetInternalRecordCount.
		lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strItem), 50, "%")

		lV9strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strItem), 500, "%")

		lV10strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strIte), 50, "%")

		lV11strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV11strIte), 50, "%")
		cmiInventorySelect2.SetParameter(0, lV8strItem)

		cmiInventorySelect2.SetParameter(1, lV9strItem)

		cmiInventorySelect2.SetParameter(2, lV10strIte)

		cmiInventorySelect2.SetParameter(3, lV11strIte)

		cmiInventorySelect2.ErrorMask = cmiInventorySelect2.ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound

		iInventorySelect2 = cmiInventorySelect2.FetchData()

		Dim i As Integer = 0

		' Stops at the end of the rows or after maxRows rows. With a negative maxRows, i counts up
		' from 0 and never equals it, so every row is read; with 0, the loop does not run. Columns
		' are read before Read() is called, so each pass handles the current row and then
		' advances.
		Do While cmiInventorySelect2.HasMoreRows AndAlso i <> maxRows

			'get local variables from record

			m_InventoryID = dsDefault.Db.GetInt64(iInventorySelect2, 0, m__InventoryIDIsNull)
			m_ItemID = dsDefault.Db.GetInt64(iInventorySelect2, 1, m__ItemIDIsNull)
			m_ItemSupplierCompanyName = dsDefault.Db.GetString(iInventorySelect2, 2, m__ItemSupplierCompanyNameIsNull)
			m_ItemNo = dsDefault.Db.GetString(iInventorySelect2, 3, m__ItemNoIsNull)
			m_ItemDescription = dsDefault.Db.GetString(iInventorySelect2, 4, m__ItemDescriptionIsNull)
			m_ItemSupplierPartNo = dsDefault.Db.GetString(iInventorySelect2, 5, m__ItemSupplierPartNoIsNull)
			m_iSupplierCompanyID = dsDefault.Db.GetInt64(iInventorySelect2, 6, m__iSupplierCompanyIDIsNull)
			m_InventoryInStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 7, m__InventoryInStockQtyIsNull)
			m_InventoryMinStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 8, m__InventoryMinStockQtyIsNull)
			m_InventoryMaxStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 9, m__InventoryMaxStockQtyIsNull)
			m_InventoryPackedQty = dsDefault.Db.GetInt32(iInventorySelect2, 10, m__InventoryPackedQtyIsNull)
			m_InventoryReorderStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 11, m__InventoryReorderStockQtyIsNull)
			m_ItemType = dsDefault.Db.GetString(iInventorySelect2, 12, m__ItemTypeIsNull)
			m_ItemIsInactive = dsDefault.Db.GetBoolean(iInventorySelect2, 13, m__ItemIsInactiveIsNull)
			m_CategoryID = dsDefault.Db.GetInt64(iInventorySelect2, 14, m__CategoryIDIsNull)
			m_CategoryDescription = dsDefault.Db.GetString(iInventorySelect2, 15, m__CategoryDescriptionIsNull)

			m_ItemSupplierCompanyName = dsDefault.Db.GetString(iInventorySelect2, 2, m__ItemSupplierCompanyNameIsNull)
			m_ItemNo = dsDefault.Db.GetString(iInventorySelect2, 3, m__ItemNoIsNull)
			m_ItemDescription = dsDefault.Db.GetString(iInventorySelect2, 4, m__ItemDescriptionIsNull)
			m_ItemSupplierPartNo = dsDefault.Db.GetString(iInventorySelect2, 5, m__ItemSupplierPartNoIsNull)
			m_iSupplierCompanyID = dsDefault.Db.GetInt64(iInventorySelect2, 6, m__iSupplierCompanyIDIsNull)
			m_ItemType = dsDefault.Db.GetString(iInventorySelect2, 12, m__ItemTypeIsNull)
			m_ItemIsInactive = dsDefault.Db.GetBoolean(iInventorySelect2, 13, m__ItemIsInactiveIsNull)
			m_CategoryID = dsDefault.Db.GetInt64(iInventorySelect2, 14, m__CategoryIDIsNull)
			m_CategoryDescription = dsDefault.Db.GetString(iInventorySelect2, 15, m__CategoryDescriptionIsNull)

			'create new row and add to data set

			rowiInventory = vwItemLowStockSet.iInventory.NewiInventoryRow()
			' Reader ordinals 0 to 15 follow the SELECT list. Each column gets DBNull when its
			' IsNull flag is set, and the buffered value otherwise. IIf evaluates both arguments,
			' so the value is boxed either way.
			rowiInventory("InventoryID") = IIf(m__InventoryIDIsNull, System.Convert.DBNull, Me.m_InventoryID)
			rowiInventory("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, Me.m_ItemID)
			rowiInventory("ItemSupplierCompanyName") = IIf(m__ItemSupplierCompanyNameIsNull, System.Convert.DBNull, Me.m_ItemSupplierCompanyName)
			rowiInventory("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, Me.m_ItemNo)
			rowiInventory("ItemDescription") = IIf(m__ItemDescriptionIsNull, System.Convert.DBNull, Me.m_ItemDescription)
			rowiInventory("ItemSupplierPartNo") = IIf(m__ItemSupplierPartNoIsNull, System.Convert.DBNull, Me.m_ItemSupplierPartNo)
			rowiInventory("iSupplierCompanyID") = IIf(m__iSupplierCompanyIDIsNull, System.Convert.DBNull, Me.m_iSupplierCompanyID)
			rowiInventory("InventoryInStockQty") = IIf(m__InventoryInStockQtyIsNull, System.Convert.DBNull, Me.m_InventoryInStockQty)
			rowiInventory("InventoryMinStockQty") = IIf(m__InventoryMinStockQtyIsNull, System.Convert.DBNull, Me.m_InventoryMinStockQty)
			rowiInventory("InventoryMaxStockQty") = IIf(m__InventoryMaxStockQtyIsNull, System.Convert.DBNull, Me.m_InventoryMaxStockQty)
			rowiInventory("InventoryPackedQty") = IIf(m__InventoryPackedQtyIsNull, System.Convert.DBNull, Me.m_InventoryPackedQty)
			rowiInventory("InventoryReorderStockQty") = IIf(m__InventoryReorderStockQtyIsNull, System.Convert.DBNull, Me.m_InventoryReorderStockQty)
			rowiInventory("ItemType") = IIf(m__ItemTypeIsNull, System.Convert.DBNull, Me.m_ItemType)
			rowiInventory("ItemIsInactive") = IIf(m__ItemIsInactiveIsNull, System.Convert.DBNull, Me.m_ItemIsInactive)
			rowiInventory("CategoryID") = IIf(m__CategoryIDIsNull, System.Convert.DBNull, Me.m_CategoryID)
			rowiInventory("CategoryDescription") = IIf(m__CategoryDescriptionIsNull, System.Convert.DBNull, Me.m_CategoryDescription)


			AddRowIinventory()

			i = i + 1

			'get next record

			cmiInventorySelect2.HasMoreRows = iInventorySelect2.Read()
		Loop

		' close the data reader
		iInventorySelect2.Close()

		' cleanup resources
		Cleanup()

	End Sub


	' cleanup resources
	Protected Sub Cleanup()

		' Disposes the DataStore. Each fill and count ends here, and the next call asks the same
		' DataStore for a connection again.
		dsDefault.Dispose()

	End Sub


	' Adds a row to the data set.
	Private Sub AddRowIinventory()
		' AcceptChanges marks the added row Unchanged, so filled rows do not appear as pending
		' inserts in the data set.
		vwItemLowStockSet.iInventory.AddiInventoryRow(rowiInventory)
		rowiInventory.AcceptChanges()
	End Sub


	' Sets up the default orders.
	Private Sub Init_order_Iinventory()
		' Default sort until a caller replaces Order: supplier company name, descending.
		Order = New ArrayList
		Order.Add(New OrderAttribute(Attribute.ItemSupplierCompanyName, False))

	End Sub


	' Get the name of an attribute (defined in this DAO).
	Public Shared Function GetAttributeName(ByVal attribute As vwItemLowStockDataAdapter.Attribute) As String
		' Returns the aliased column name; for example, Attribute.ItemNo gives 'T2.[ItemNo]',
		' which fits into Filter or ORDER BY text.
		Return attributeNames(attribute)
	End Function

	' Init - reset members and pick up the current transaction
	Private Sub Initialize()

		'	Initiates the resource manager
		resourceManager = Deklarit.Utils.ResourceManager.Instance


		'	Initiates the resource manager
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		' init private members that implement IDataAdapter and RecordCount
		AV8strItem = ""

		AV9strItem = ""

		AV10strIte = ""

		AV11strIte = ""


		' Clears the query text, the padded values and the row buffers so that nothing from a
		' previous call carries over.
		scmdbuf = ""
		m_WhereString = ""

		lV8strItem = ""

		lV9strItem = ""

		lV10strIte = ""

		lV11strIte = ""

		m_RecordCount = 0

		sWhereSep = ""


		m__InventoryIDIsNull = False
		m_InventoryID = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemSupplierCompanyNameIsNull = False
		m_ItemSupplierCompanyName = ""
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__ItemDescriptionIsNull = False
		m_ItemDescription = ""
		m__ItemSupplierPartNoIsNull = False
		m_ItemSupplierPartNo = ""
		m__iSupplierCompanyIDIsNull = False
		m_iSupplierCompanyID = 0
		m__InventoryInStockQtyIsNull = False
		m_InventoryInStockQty = 0
		m__InventoryMinStockQtyIsNull = False
		m_InventoryMinStockQty = 0
		m__InventoryMaxStockQtyIsNull = False
		m_InventoryMaxStockQty = 0
		m__InventoryPackedQtyIsNull = False
		m_InventoryPackedQty = 0
		m__InventoryReorderStockQtyIsNull = False
		m_InventoryReorderStockQty = 0
		m__ItemTypeIsNull = False
		m_ItemType = ""
		m__ItemIsInactiveIsNull = False
		m_ItemIsInactive = False
		m__CategoryIDIsNull = False
		m_CategoryID = 0
		m__CategoryDescriptionIsNull = False
		m_CategoryDescription = ""


		If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
			' Without an explicit transaction, the one stored in the thread's named slot is used,
			' and an empty slot leaves Transaction as Nothing. It is read again on each call.
			Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' The Transaction setter just cleared this flag, so it is set again here to mark the
			' value as taken from the slot.
			daTransactionFromSlot = True
		End If


	End Sub

End Class 'End of class vwItemLowStockDataAdapter
