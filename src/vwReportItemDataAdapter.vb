Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports Deklarit
Imports Deklarit.Data

''' <summary>
''' DataAdapter class for table "vwReportItem".
''' </summary>
Public Class vwReportItemDataAdapter
	Implements IDataAdapter, IvwReportItemDataAdapter

	''' <summary>
	''' Reads item price rows joined with their item, tax and category records into the iItemPrice
	''' table of a typed data set, filtered by seven search values and optionally paged. Each Fill,
	''' FillPage or GetRecordCount call stores the search values in fillDataParameters and in
	''' instance fields, gets a connection from dsDefault for the current transaction, and builds
	''' SQL from the Filter string, a fixed WHERE clause and the ORDER BY text built from Order.
	''' Fills then copy each fetched row into the data set, and Cleanup disposes the store.
	''' Attribute and attributeNames map sortable columns to their aliased SQL names for
	''' OrderAttribute and GetOrderString. All per-call state lives in fields, so one instance
	''' serves one call at a time. FillSchema only returns the existing tables, TableMappings
	''' returns an empty collection and Update throws.
	''' </summary>
	Public Enum Attribute
		[ItemID]
		[ItemNo]
		[ItemBarcodeNo]
		[ItemAltNo]
		[ItemSupplierPartNo]
		[ItemCategoryNo]
		[ItemDescription]
		[ItemCost]
		[ItemSalePrice]
		[TaxAmount]
		[ItemManufacturerCompanyName]
		[ItemPriceEffective]
	End Enum

	''' <summary>
	''' Indexed by the integer value of Attribute, so entry n must name the column of the nth enum
	''' member; adding a member needs a matching entry here. TM1, T2 and T3 are the aliases the
	''' queries give iItemPrice, iItem and iTax.
	''' </summary>
	Private Shared ReadOnly attributeNames() As String = New String() {"TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemBarcodeNo]", "T2.[ItemAltNo]", "T2.[ItemSupplierPartNo]", "T2.[ItemCategoryNo]", "T2.[ItemDescription]", "TM1.[ItemCost]", "TM1.[ItemSalePrice]", "T3.[TaxAmount]", "T2.[ItemManufacturerCompanyName]", "TM1.[ItemPriceEffective]"}

	'--- Vars to store referenced resources
	Private vwReportItemSet As vwReportItemDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection; either set by the caller through Transaction
	''' or taken from the thread data slot by Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize may replace it on
	''' the next call; a caller-set transaction clears it and is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	'--- Filter condition and filter string
	Private filterCondition, filterString, filterStringCond As String

	'--- Order condition and strings for ordering
	Private orderString, reverseOrderString As String

	''' <summary>
	''' One sort key: the column, its direction, and its SQL name resolved from attributeNames when
	''' constructed, so later changes to the enum field do not change the string.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
	End Class
	''' <summary>
	''' Live list behind Order; GetOrderString reads it at each fill, so entries added or removed by
	''' a caller take effect on the next call.
	''' </summary>
	Private orderArray As ArrayList

	''' <summary>
	''' Builds the data store for the SqlClient provider with the configured connection string and
	''' the transaction slot name, then sets the default sort of ItemNo ascending.
	''' </summary>
	Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Iitemprice()
		' Precomputed here, but Fill and FillPage rebuild both strings, so changes to Order after
		' construction are honoured.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	''' <summary>
	''' The setter marks the transaction as caller-owned, so Initialize will not overwrite it with
	''' the thread slot value.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			Me.daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The getter returns the same ArrayList instance, so a caller can edit it in place instead of
	''' assigning a new list.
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
	''' Turns an ArrayList of OrderAttribute into an ORDER BY clause. An entry whose Ascending flag
	''' equals AscendingOrder is written plain, and any other gets DESC, so passing False reverses
	''' every direction. With the default single ItemNo ascending entry, True gives " ORDER BY
	''' T2.[ItemNo]" and False gives " ORDER BY  T2.[ItemNo] DESC".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim ReturnValue As String = ""
		Dim Separator As String = ""
		' An empty list yields an empty string, so the query has no ORDER BY.
		If ListOrder.Count > 0 Then
			Separator = " ORDER BY "
		End If
		For Each CurrentOrderAttributes As OrderAttribute In ListOrder
			If CurrentOrderAttributes.OrderAttributeAscending = AscendingOrder Then
				ReturnValue &= Separator & " " & CurrentOrderAttributes.OrderAttributeString
			Else
				ReturnValue &= Separator & " " & CurrentOrderAttributes.OrderAttributeString & " DESC"
			End If
			' Every key after the first is joined with a comma instead of the ORDER BY keyword.
			Separator = ", "
		Next
		Return ReturnValue
	End Function

	''' <summary>
	''' The getter always reports Passthrough and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore and the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new, empty collection is returned on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			'--- Generated stub code, as we do not fill a single table. Use DataSetDataAdapter instead.
			Dim m As New DataTableMappingCollection()
			Return m
		End Get
	End Property

	''' <summary>
	''' Queries nothing and ignores schemaType; it returns the tables already in dataSet. For a data
	''' set with no tables the array bound is -1, which gives a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		'--- Generated stub code, as we do not fill a single table. Use DataSetDataAdapter instead.
		Dim Table(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(Table, 0)
		Return Table
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		' The adapter is read-only; any Update call raises InvalidOperationException.
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Created on first use and kept for the adapter's lifetime; positions 0 to 6 hold item number,
	''' category, type, alternate number, description, category number and the inactive flag, and
	''' the stored-value Fill and FillPage overloads read them back by these indices.
	''' </summary>
	Private fillDataParameters As Common.DbParameter()
	''' <summary>
	''' Builds the seven parameters once through the SqlClient provider factory, typed but without
	''' values; later calls return the same array.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim p0 as DbParameter = factory.CreateParameter()
			p0.ParameterName = "strItemNo"
			p0.DbType = DbType.String
			Dim p1 as DbParameter = factory.CreateParameter()
			p1.ParameterName = "strCategory"
			p1.DbType = DbType.String
			Dim p2 as DbParameter = factory.CreateParameter()
			p2.ParameterName = "strType"
			p2.DbType = DbType.String
			Dim p3 as DbParameter = factory.CreateParameter()
			p3.ParameterName = "strAltNo"
			p3.DbType = DbType.String
			Dim p4 as DbParameter = factory.CreateParameter()
			p4.ParameterName = "strDescription"
			p4.DbType = DbType.String
			Dim p5 as DbParameter = factory.CreateParameter()
			p5.ParameterName = "strCategoryNo"
			p5.DbType = DbType.String
			Dim p6 as DbParameter = factory.CreateParameter()
			p6.ParameterName = "blnInactive"
			p6.DbType = DbType.Boolean
			fillDataParameters = New DbParameter() {p0, p1, p2, p3, p4, p5, p6}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Saves the search values into fillDataParameters so the overloads without search arguments
	''' can repeat the last search.
	''' </summary>
	Private Sub SetFillParameters(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strItemNo
		fillDataParameters(1).Value = strCategory
		fillDataParameters(2).Value = strType
		fillDataParameters(3).Value = strAltNo
		fillDataParameters(4).Value = strDescription
		fillDataParameters(5).Value = strCategoryNo
		fillDataParameters(6).Value = blnInactive
	End Sub

	''' <summary>
	''' Fill the DataSet with the filtered report items.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwReportItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwReportItemDataAdapter.Fill
		' Must run before the connection is taken: it resets all per-call fields and resolves
		' daCurrentTransaction, which GetReadWriteConnection uses next.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwReportItemSet = dataSet

		SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)

		' executePrivate reads these fields rather than its own arguments, so they must be set
		' after Initialize blanks them and before executePrivate runs.
		AV8strItem = strItemNo
		AV9strCate = strCategory
		AV10strTyp = strType
		AV11strAlt = strAltNo
		AV12strDes = strDescription
		AV13strCat = strCategoryNo
		AV14blnIna = blnInactive

           ' Rebuilt on each fill so the query uses the current contents of Order.
           Me.orderString = GetOrderString(Me.Order, True)
           Me.reverseOrderString = GetOrderString(Me.Order, False)

		' The return value is the growth of the table, so rows already in the data set are not
		' counted; with 5 rows before and 12 after, Fill returns 7.
		Dim rowsBefore As Integer = dataSet.iItemPrice.Rows.Count
		Try
			executePrivate(0, -1)
		Finally
			' Disposes the data store even when the query or row copy throws.
			Cleanup()
		End Try

		Return dataSet.iItemPrice.Rows.Count - rowsBefore
	End Function

       ''' <summary>
       ''' Same sequence as Fill, but passes startRow and maxRows to executePrivate. It returns 0
       ''' whatever was loaded; GetRecordCount gives the total for the same search.
       ''' </summary>
       Public Overridable Function FillPage(ByVal dataSet As vwReportItemDataSet, ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportItemDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwReportItemSet = dataSet

		SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)

		AV8strItem = strItemNo
		AV9strCate = strCategory
		AV10strTyp = strType
		AV11strAlt = strAltNo
		AV12strDes = strDescription
		AV13strCat = strCategoryNo
		AV14blnIna = blnInactive

           Me.orderString = GetOrderString(Me.Order, True)
           Me.reverseOrderString = GetOrderString(Me.Order, False)

		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Returns the filtered row count
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwReportItemDataAdapter.GetRecordCount
		' Stores the search values, so a later stored-value Fill repeats this search, then runs
		' the count query; Cleanup runs whether or not the count succeeds.
		Try
			SetFillParameters(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
			Return GetInternalRecordCount(strItemNo, strCategory, strType, strAltNo, strDescription, strCategoryNo, blnInactive)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts the rows matching the search using the same joins and WHERE text as executePrivate,
	''' so the result equals the number of rows an unpaged Fill with the same arguments would add.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim sWhereCC As String

		' Must stay identical to m_WhereString in executePrivate or counts and pages will
		' disagree. The Filter text is placed directly after WHERE. Only rows whose price is
		' marked effective (ItemPriceEffective = 1) are counted, and every text value is matched
		' as a substring.
		sWhereCC = " WHERE " & filterString & "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T4.[CategoryDescription] like '%' + @strCategory + '%') AND (T2.[ItemType] like '%' + @strType + '%') AND (T2.[ItemAltNo] like '%' + @strAltNo + '%') AND (T2.[ItemDescription] like '%' + @strDescription + '%') AND (T2.[ItemCategoryNo] like '%' + @strCategoryNo + '%') AND (TM1.[ItemPriceEffective] = 1) AND (T2.[ItemIsInactive] = @blnInactive)"

		' Inner joins count only prices whose item has a matching tax and category row.
		scmdbuf = "SELECT COUNT(*) FROM ((([iItemPrice] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iTax] T3 ON T3.[TaxID] = T2.[TaxID]) INNER JOIN [iCategory] T4 ON T4.[CategoryID] = T2.[CategoryID])" & sWhereCC & "  "

		cmiItemPriceSelect1 = connDefault.GetCommand(scmdbuf, False)

		' The seven parameters are added only when the command has none, so a command that already
		' carries them is not given duplicates; their order must match the SetParameter indices 0
		' to 6 below.
		If (cmiItemPriceSelect1.IDbCommand.Parameters.Count = 0) Then
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.String, 50))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAltNo", DbType.String, 50))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 500))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryNo", DbType.String, 50))
			cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
		End If

		' Each value is right-trimmed and padded with % to the parameter size. For example, "AB  "
		' becomes "AB" followed by 48 % signs, so inside LIKE '%' + @p + '%' it matches any item
		' number containing AB; a blank value becomes 50 % signs and matches any non-null value.
		lV8strItem = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strItemNo), 50, "%")
		lV9strCate = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strCategory), 50, "%")
		lV10strTyp = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strType), 50, "%")
		lV11strAlt = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strAltNo), 50, "%")
		lV12strDes = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strDescription), 500, "%")
		lV13strCat = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strCategoryNo), 50, "%")
		cmiItemPriceSelect1.SetParameter(0, lV8strItem)
		cmiItemPriceSelect1.SetParameter(1, lV9strCate)
		cmiItemPriceSelect1.SetParameter(2, lV10strTyp)
		cmiItemPriceSelect1.SetParameter(3, lV11strAlt)
		cmiItemPriceSelect1.SetParameter(4, lV12strDes)
		cmiItemPriceSelect1.SetParameter(5, lV13strCat)
		cmiItemPriceSelect1.SetParameter(6, blnInactive)
		cmiItemPriceSelect1.ErrorMask = cmiItemPriceSelect1.ErrorMask Or ErrorMask.NoDataFound
		iItemPriceSelect1 = cmiItemPriceSelect1.FetchData()
		' A null count is treated as 0.
		If (iItemPriceSelect1.IsDBNull(0)) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iItemPriceSelect1.GetInt32(0)
		End If
		iItemPriceSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' A typed set is filled directly with the stored search values. Any other DataSet is filled
	''' through a new typed set that is then merged into it, and the returned count is the number of
	''' rows in that new set.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwReportItemDataAdapter.Fill
		vwReportItemSet = TryCast(dataSet, vwReportItemDataSet)
		If (vwReportItemSet IsNot Nothing) Then
			Return (Fill(vwReportItemSet))
		Else
			vwReportItemSet = New vwReportItemDataSet()
			Fill(vwReportItemSet)
			dataSet.Merge(vwReportItemSet)
			Return vwReportItemSet.iItemPrice.Rows.Count
		End If
	End Function

	''' <summary>
	''' Like the untyped Fill, merges a new typed set into a plain DataSet, and returns 0 in both
	''' branches.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportItemDataAdapter.FillPage
		vwReportItemSet = TryCast(dataSet, vwReportItemDataSet)
		If (vwReportItemSet IsNot Nothing) Then
			Return (FillPage(vwReportItemSet, startRow, maxRows))
		Else
			vwReportItemSet = New vwReportItemDataSet()
			FillPage(vwReportItemSet, startRow, maxRows)
			dataSet.Merge(vwReportItemSet)
			Return 0
		End If
	End Function


	''' <summary>
	''' Fill the DataSet using the stored fill parameters.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwReportItemDataSet) As Integer Implements IvwReportItemDataAdapter.Fill
		' Requires an earlier call that stored values through SetFillParameters; otherwise
		' ArgumentException is thrown. The inactive flag is rebuilt from its string form by
		' Boolean.Parse.
		If (Not fillDataParameters Is Nothing) Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString, fillDataParameters(4).Value.ToString, fillDataParameters(5).Value.ToString, Boolean.Parse(fillDataParameters(6).Value.ToString))
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' Fill a page of the DataSet using the stored fill parameters.
	''' </summary>
       Public Overridable Function FillPage(ByVal dataSet As vwReportItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportItemDataAdapter.FillPage
           ' Repeats the last stored search for one page; requires values stored by
           ' SetFillParameters, otherwise ArgumentException is thrown.
           If (Not fillDataParameters Is Nothing) Then
               FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString, fillDataParameters(4).Value.ToString, fillDataParameters(5).Value.ToString, Boolean.Parse(fillDataParameters(6).Value.ToString), startRow, maxRows)
           Else
               Throw New ArgumentException()
           End If
           Return 0
       End Function
       ''' <summary>
       ''' Builds the SELECT for one of three cases, binds the padded search values from the AV
       ''' fields, and appends each fetched row to vwReportItemSet.iItemPrice. maxRows below 0 means
       ''' no limit.
       ''' </summary>
       Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)
           m_WhereString = (" WHERE " & filterString & "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T4.[CategoryDescription] like '%' + @strCategory + '%') AND (T2.[ItemType] like '%' + @strType + '%') AND (T2.[ItemAltNo] like '%' + @strAltNo + '%') AND (T2.[ItemDescription] like '%' + @strDescription + '%') AND (T2.[ItemCategoryNo] like '%' + @strCategoryNo + '%') AND (TM1.[ItemPriceEffective] = 1) AND (T2.[ItemIsInactive] = @blnInactive)")
           ' maxRows 0 or more with startRow 0 uses TOP; with startRow above 0 it numbers rows and
           ' keeps a window; a negative maxRows selects every matching row.
           If maxRows >= 0 Then
               If startRow = 0 Then
                   ' First page: startRow 0 and maxRows 10 gives SELECT TOP 10 in the Order
                   ' sequence; maxRows 0 gives TOP 0 and no rows.
                   scmdbuf = ("SELECT TOP " _
                                   + (maxRows.ToString + ("  TM1.[ItemPriceID], TM1.[ItemID], T2.[ItemNo], T2.[ItemBarcodeNo], T2.[ItemAltNo], T2.[ItemSupplierPartNo], T2.[ItemCategoryNo], T2.[ItemDescription], TM1.[ItemCost], TM1.[ItemSalePrice], T3.[TaxAmount], T2.[ItemManufacturerCompanyName], TM1.[ItemPriceEffective], T2.[TaxID], T2.[CategoryID], T2.[ItemIsInactive], T2.[ItemType], T4.[CategoryDescription] " _
                               + (" FROM ((([iItemPrice] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iTax] T3 ON T3.[TaxID] = T2.[TaxID]) INNER JOIN [iCategory] T4 ON T4.[CategoryID] = T2.[CategoryID])" _
                               + (m_WhereString + ("" _
                               + (orderString + "")))))))
               Else
                   If m_WhereString.TrimEnd(CType(" ", Char())) = "".TrimEnd(CType(" ", Char())) Then
                       sWhereSep = " WHERE "
                   Else
                       sWhereSep = " AND "
                   End If
                   ' Later pages number rows with ROW_NUMBER over orderString, which already
                   ' starts with ORDER BY, and keep rows startRow+1 to startRow+maxRows; startRow
                   ' 20 and maxRows 10 keep rows 21 to 30. The outer SELECT * adds DK_PAGENUM
                   ' after the 18 named columns, so the column indices read below stay the same.
                   scmdbuf = (" SELECT * FROM ( SELECT  TM1.[ItemPriceID], TM1.[ItemID], T2.[ItemNo], T2.[ItemBarcodeNo], T2.[ItemAltNo], T2.[ItemSupplierPartNo], T2.[ItemCategoryNo], T2.[ItemDescription], TM1.[ItemCost], TM1.[ItemSalePrice], T3.[TaxAmount], T2.[ItemManufacturerCompanyName], TM1.[ItemPriceEffective], T2.[TaxID], T2.[CategoryID], T2.[ItemIsInactive], T2.[ItemType], T4.[CategoryDescription], ROW_NUMBER() OVER  ( " _
                               + (orderString + (" ) AS DK_PAGENUM   FROM ((([iItemPrice] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iTax] T3 ON T3.[TaxID] = T2.[TaxID]) INNER JOIN [iCategory] T4 ON T4.[CategoryID] = T2.[CategoryID]) " _
                               + (m_WhereString + (" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                               + ((startRow + 1).ToString + (" AND " _
                               + ((startRow + maxRows).ToString + ""))))))))
               End If
           Else
               scmdbuf = ("SELECT TM1.[ItemPriceID], TM1.[ItemID], T2.[ItemNo], T2.[ItemBarcodeNo], T2.[ItemAltNo], T2.[ItemSupplierPartNo], T2.[ItemCategoryNo], T2.[ItemDescription], TM1.[ItemCost], TM1.[ItemSalePrice], T3.[TaxAmount], T2.[ItemManufacturerCompanyName], TM1.[ItemPriceEffective], T2.[TaxID], T2.[CategoryID], T2.[ItemIsInactive], T2.[ItemType], T4.[CategoryDescription]" _
                           + (" FROM ((([iItemPrice] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iTax] T3 ON T3.[TaxID] = T2.[TaxID]) INNER JOIN [iCategory] T4 ON T4.[CategoryID] = T2.[CategoryID])" _
                           + (m_WhereString + ("" _
                           + (orderString + " ")))))
           End If
           ' Uses the prefetched-free, non-cached form of the command for this SQL text; the
           ' parameter block below is guarded the same way as in the count query.
           cmiItemPriceSelect2 = connDefault.GetCommand(scmdbuf, False)
           If cmiItemPriceSelect2.IDbCommand.Parameters.Count = 0 Then
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.String, 50))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAltNo", DbType.String, 50))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.String, 500))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryNo", DbType.String, 50))
               cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
           End If
           ' Padding works as in GetInternalRecordCount, but the source is the AV fields copied by
           ' Fill or FillPage.
           lV8strItem = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV8strItem), 50, "%")
           lV9strCate = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV9strCate), 50, "%")
           lV10strTyp = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV10strTyp), 50, "%")
           lV11strAlt = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV11strAlt), 50, "%")
           lV12strDes = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV12strDes), 500, "%")
           lV13strCat = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV13strCat), 50, "%")
           cmiItemPriceSelect2.SetParameter(0, lV8strItem)
           cmiItemPriceSelect2.SetParameter(1, lV9strCate)
           cmiItemPriceSelect2.SetParameter(2, lV10strTyp)
           cmiItemPriceSelect2.SetParameter(3, lV11strAlt)
           cmiItemPriceSelect2.SetParameter(4, lV12strDes)
           cmiItemPriceSelect2.SetParameter(5, lV13strCat)
           cmiItemPriceSelect2.SetParameter(6, AV14blnIna)
           cmiItemPriceSelect2.ErrorMask = cmiItemPriceSelect2.ErrorMask Or ErrorMask.NoDataFound
           iItemPriceSelect2 = cmiItemPriceSelect2.FetchData()
           ' Counts rows copied; since i starts at 0 and only grows, a negative maxRows never
           ' equals it and the loop runs until the reader is exhausted.
           Dim i As Integer = 0
           Do While cmiItemPriceSelect2.HasMoreRows AndAlso i <> maxRows
               ' Each getter returns the column value and sets the matching IsNull flag; column 0,
               ' ItemPriceID, is not read.
               m_ItemID = dsDefault.Db.GetInt64(iItemPriceSelect2, 1, m__ItemIDIsNull)
               m_ItemNo = dsDefault.Db.GetString(iItemPriceSelect2, 2, m__ItemNoIsNull)
               m_ItemBarcodeNo = dsDefault.Db.GetString(iItemPriceSelect2, 3, m__ItemBarcodeNoIsNull)
               m_ItemAltNo = dsDefault.Db.GetString(iItemPriceSelect2, 4, m__ItemAltNoIsNull)
               m_ItemSupplierPartNo = dsDefault.Db.GetString(iItemPriceSelect2, 5, m__ItemSupplierPartNoIsNull)
               m_ItemCategoryNo = dsDefault.Db.GetString(iItemPriceSelect2, 6, m__ItemCategoryNoIsNull)
               m_ItemDescription = dsDefault.Db.GetString(iItemPriceSelect2, 7, m__ItemDescriptionIsNull)
               m_ItemCost = dsDefault.Db.GetDecimal(iItemPriceSelect2, 8, m__ItemCostIsNull)
               m_ItemSalePrice = dsDefault.Db.GetDecimal(iItemPriceSelect2, 9, m__ItemSalePriceIsNull)
               m_TaxAmount = dsDefault.Db.GetDecimal(iItemPriceSelect2, 10, m__TaxAmountIsNull)
               m_ItemManufacturerCompanyName = dsDefault.Db.GetString(iItemPriceSelect2, 11, m__ItemManufacturerCompanyNameIsNull)
               m_ItemPriceEffective = dsDefault.Db.GetBoolean(iItemPriceSelect2, 12, m__ItemPriceEffectiveIsNull)
               m_TaxID = dsDefault.Db.GetInt64(iItemPriceSelect2, 13, m__TaxIDIsNull)
               m_CategoryID = dsDefault.Db.GetInt64(iItemPriceSelect2, 14, m__CategoryIDIsNull)
               m_ItemIsInactive = dsDefault.Db.GetBoolean(iItemPriceSelect2, 15, m__ItemIsInactiveIsNull)
               m_ItemType = dsDefault.Db.GetString(iItemPriceSelect2, 16, m__ItemTypeIsNull)
               m_CategoryDescription = dsDefault.Db.GetString(iItemPriceSelect2, 17, m__CategoryDescriptionIsNull)
               m_ItemNo = dsDefault.Db.GetString(iItemPriceSelect2, 2, m__ItemNoIsNull)
               m_ItemBarcodeNo = dsDefault.Db.GetString(iItemPriceSelect2, 3, m__ItemBarcodeNoIsNull)
               m_ItemAltNo = dsDefault.Db.GetString(iItemPriceSelect2, 4, m__ItemAltNoIsNull)
               m_ItemSupplierPartNo = dsDefault.Db.GetString(iItemPriceSelect2, 5, m__ItemSupplierPartNoIsNull)
               m_ItemCategoryNo = dsDefault.Db.GetString(iItemPriceSelect2, 6, m__ItemCategoryNoIsNull)
               m_ItemDescription = dsDefault.Db.GetString(iItemPriceSelect2, 7, m__ItemDescriptionIsNull)
               m_ItemManufacturerCompanyName = dsDefault.Db.GetString(iItemPriceSelect2, 11, m__ItemManufacturerCompanyNameIsNull)
               m_TaxID = dsDefault.Db.GetInt64(iItemPriceSelect2, 13, m__TaxIDIsNull)
               m_CategoryID = dsDefault.Db.GetInt64(iItemPriceSelect2, 14, m__CategoryIDIsNull)
               m_ItemIsInactive = dsDefault.Db.GetBoolean(iItemPriceSelect2, 15, m__ItemIsInactiveIsNull)
               m_ItemType = dsDefault.Db.GetString(iItemPriceSelect2, 16, m__ItemTypeIsNull)
               m_TaxAmount = dsDefault.Db.GetDecimal(iItemPriceSelect2, 10, m__TaxAmountIsNull)
               m_CategoryDescription = dsDefault.Db.GetString(iItemPriceSelect2, 17, m__CategoryDescriptionIsNull)

               ' Only the twelve columns that match the Attribute members are copied into the new
               ' row; a set null flag stores DBNull instead of the field value.
               rowiItemPrice = vwReportItemSet.iItemPrice.NewiItemPriceRow()
               rowiItemPrice.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, m_ItemID)
               rowiItemPrice.Item("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, m_ItemNo)
               rowiItemPrice.Item("ItemBarcodeNo") = IIf(m__ItemBarcodeNoIsNull, System.Convert.DBNull, m_ItemBarcodeNo)
               rowiItemPrice.Item("ItemAltNo") = IIf(m__ItemAltNoIsNull, System.Convert.DBNull, m_ItemAltNo)
               rowiItemPrice.Item("ItemSupplierPartNo") = IIf(m__ItemSupplierPartNoIsNull, System.Convert.DBNull, m_ItemSupplierPartNo)
               rowiItemPrice.Item("ItemCategoryNo") = IIf(m__ItemCategoryNoIsNull, System.Convert.DBNull, m_ItemCategoryNo)
               rowiItemPrice.Item("ItemDescription") = IIf(m__ItemDescriptionIsNull, System.Convert.DBNull, m_ItemDescription)
               rowiItemPrice.Item("ItemCost") = IIf(m__ItemCostIsNull, System.Convert.DBNull, m_ItemCost)
               rowiItemPrice.Item("ItemSalePrice") = IIf(m__ItemSalePriceIsNull, System.Convert.DBNull, m_ItemSalePrice)
               rowiItemPrice.Item("TaxAmount") = IIf(m__TaxAmountIsNull, System.Convert.DBNull, m_TaxAmount)
               rowiItemPrice.Item("ItemManufacturerCompanyName") = IIf(m__ItemManufacturerCompanyNameIsNull, System.Convert.DBNull, m_ItemManufacturerCompanyName)
               rowiItemPrice.Item("ItemPriceEffective") = IIf(m__ItemPriceEffectiveIsNull, System.Convert.DBNull, m_ItemPriceEffective)

               ' Adds the row to the table and accepts it before the next row is built, because
               ' rowiItemPrice is reused for each row.
               AddRowIitemprice()
               i += 1

               ' Advances the reader and stores the result in HasMoreRows, which the loop
               ' condition tests.
               cmiItemPriceSelect2.HasMoreRows = iItemPriceSelect2.Read()
           Loop
           iItemPriceSelect2.Close()
           ' Disposes the store at the end of a normal run; the callers' Finally blocks also call
           ' Cleanup, which covers exits through an exception.
           Cleanup()
       End Sub

       ''' <summary>
       ''' Disposes dsDefault; every public query path ends here.
       ''' </summary>
       Protected Sub Cleanup()
           dsDefault.Dispose()
       End Sub


       ''' <summary>
       ''' AcceptChanges marks each loaded row as Unchanged, so the data set does not report fetched
       ''' rows as pending inserts.
       ''' </summary>
       Private Sub AddRowIitemprice()
           vwReportItemSet.iItemPrice.AddiItemPriceRow(rowiItemPrice)
           rowiItemPrice.AcceptChanges()
       End Sub

       ''' <summary>
       ''' The getter returns the raw condition; the setter also stores the text built by
       ''' QueryHelper, which both queries place directly after WHERE.
       ''' </summary>
       Public Property Filter() As String Implements IvwReportItemDataAdapter.Filter
           Get
               Return filterCondition
           End Get

           Set(ByVal filterValue As String)
               filterCondition = filterValue
               filterString = QueryHelper.AddFilterString(filterCondition)
           End Set
       End Property

	''' <summary>
	''' Default sort: a single ItemNo ascending key, which GetOrderString turns into ORDER BY
	''' T2.[ItemNo].
	''' </summary>
	Private Sub Init_order_Iitemprice()
		Me.Order = New ArrayList()
		Me.Order.Add(New OrderAttribute(Attribute.ItemNo, True))
	End Sub

	''' <summary>
	''' Gives the aliased SQL column name for a member, read from the same table OrderAttribute
	''' uses.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function


	''' <summary>
	''' Created once in the constructor and disposed by Cleanup after each query; every call takes
	''' its connection from it.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	'--- Command objects.
	Private cmiItemPriceSelect1 As ReadWriteCommand
	''' <summary>
	''' Reader for the count query; closed as soon as the single value is read.
	''' </summary>
	Private iItemPriceSelect1 As System.Data.IdataReader
	Private cmiItemPriceSelect2 As ReadWriteCommand
	''' <summary>
	''' Reader for the row query; executePrivate advances it row by row and closes it after the
	''' loop.
	''' </summary>
	Private iItemPriceSelect2 As System.Data.IdataReader

	''' <summary>
	''' Search values for the current fill; executePrivate binds these, not its own arguments, so
	''' Fill and FillPage must set them first.
	''' </summary>
	Private AV8strItem As String
	Private AV9strCate As String
	Private AV10strTyp As String
	Private AV11strAlt As String
	Private AV12strDes As String
	Private AV13strCat As String
	Private AV14blnIna As Boolean
	''' <summary>
	''' SQL text of the most recent query.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Padded LIKE patterns built from the search values just before they are bound.
	''' </summary>
	Private lV8strItem As String
	Private lV9strCate As String
	Private lV10strTyp As String
	Private lV11strAlt As String
	Private lV12strDes As String
	Private lV13strCat As String

       Private m_RecordCount As Integer
       Private sWhereSep As String

	''' <summary>
	''' Row being built; shared between executePrivate, which fills it, and AddRowIitemprice, which
	''' adds it to the table.
	''' </summary>
	Private rowiItemPrice As vwReportItemDataSet.iItemPriceRow

	''' <summary>
	''' Each value field below is paired with an IsNull flag set by the data store getter during the
	''' row loop; the flag decides whether the row gets DBNull.
	''' </summary>
	Private m__ItemIDIsNull As Boolean
	Private m_ItemID As Int64

	Private m__ItemNoIsNull As Boolean
	Private m_ItemNo As String

	Private m__ItemBarcodeNoIsNull As Boolean
	Private m_ItemBarcodeNo As String

	Private m__ItemAltNoIsNull As Boolean
	Private m_ItemAltNo As String

	Private m__ItemSupplierPartNoIsNull As Boolean
	Private m_ItemSupplierPartNo As String

	Private m__ItemCategoryNoIsNull As Boolean
	Private m_ItemCategoryNo As String

	Private m__ItemDescriptionIsNull As Boolean
	Private m_ItemDescription As String

	Private m__ItemCostIsNull As Boolean
	Private m_ItemCost As Decimal

	Private m__ItemSalePriceIsNull As Boolean
	Private m_ItemSalePrice As Decimal

	Private m__TaxAmountIsNull As Boolean
	Private m_TaxAmount As Decimal

	Private m__ItemManufacturerCompanyNameIsNull As Boolean
	Private m_ItemManufacturerCompanyName As String

	Private m__ItemPriceEffectiveIsNull As Boolean
	Private m_ItemPriceEffective As Boolean

	Private m__TaxIDIsNull As Boolean
	Private m_TaxID As Int64

	Private m__CategoryIDIsNull As Boolean
	Private m_CategoryID As Int64

	Private m__ItemIsInactiveIsNull As Boolean
	Private m_ItemIsInactive As Boolean

	Private m__ItemTypeIsNull As Boolean
       Private m_ItemType As String
       Private m__CategoryDescriptionIsNull As Boolean
       Private m_CategoryDescription As String


       ''' <summary>
       ''' Resets every per-call field to an empty or zero value so nothing from a previous call
       ''' leaks into the next, and resolves the transaction to use.
       ''' </summary>
       Private Sub Initialize()
		resourceManager = Utils.ResourceManager.Instance
		' Loads the resource set named Tables from this assembly.
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		AV8strItem = ""
		AV9strCate = ""
		AV10strTyp = ""
		AV11strAlt = ""
		AV12strDes = ""
		AV13strCat = ""
		AV14blnIna = False

		scmdbuf = ""
		m_WhereString = ""
		lV8strItem = ""
		lV9strCate = ""
		lV10strTyp = ""
		lV11strAlt = ""
		lV12strDes = ""
           lV13strCat = ""
           m_RecordCount = 0
		sWhereSep = ""

		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__ItemBarcodeNoIsNull = False
		m_ItemBarcodeNo = ""
		m__ItemAltNoIsNull = False
		m_ItemAltNo = ""
		m__ItemSupplierPartNoIsNull = False
		m_ItemSupplierPartNo = ""
		m__ItemCategoryNoIsNull = False
		m_ItemCategoryNo = ""
		m__ItemDescriptionIsNull = False
		m_ItemDescription = ""
		m__ItemCostIsNull = False
		m_ItemCost = 0D
		m__ItemSalePriceIsNull = False
		m_ItemSalePrice = 0D
		m__TaxAmountIsNull = False
		m_TaxAmount = 0D
		m__ItemManufacturerCompanyNameIsNull = False
		m_ItemManufacturerCompanyName = ""
		m__ItemPriceEffectiveIsNull = False
		m_ItemPriceEffective = False
		m__TaxIDIsNull = False
		m_TaxID = 0
		m__CategoryIDIsNull = False
		m_CategoryID = 0
		m__ItemIsInactiveIsNull = False
		m_ItemIsInactive = False
		m__ItemTypeIsNull = False
           m_ItemType = ""
           m__CategoryDescriptionIsNull = False
           m_CategoryDescription = ""

           ' A caller-set transaction is kept; otherwise the transaction is reread from the named
           ' thread data slot on each call. Assigning through the property clears
           ' daTransactionFromSlot, so it is set back to True afterwards to mark the value as
           ' taken from the slot.
           If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
               Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               Me.daTransactionFromSlot = True
           End If
	End Sub
End Class
