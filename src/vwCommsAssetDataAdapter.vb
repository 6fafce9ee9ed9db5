Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common


''' <summary>
''' Read-only adapter that fills the eaAsset table of a vwCommsAssetDataSet from eaAsset joined to
''' location, site, department and asset type. Rows are filtered by four LIKE matches and an
''' optional caller filter, and can be read whole or one page at a time. Update throws, so nothing
''' is written back.
''' </summary>
Public Class vwCommsAssetDataAdapter
	Implements System.Data.IDataAdapter, IvwCommsAssetDataAdapter

	''' <summary>
	''' Members that can be sorted on. Each value's integer position is its index into
	''' attributeNames.
	''' </summary>
	Public Enum Attribute
		LocationName
		SiteName
		AssetTypeName
		AssetTypeDescription
		AssetSerialNo
		AssetNo
		DepartmentCode
	End Enum

	''' <summary>
	''' SQL column for each Attribute, in enum order. Adding or reordering an enum member needs the
	''' matching string at the same index, or OrderAttribute and GetAttributeName return the wrong
	''' column.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"T2.[LocationName]", _
		"T3.[SiteName]", _
		"T5.[AssetTypeName]", _
		"T5.[AssetTypeDescription]", _
		"TM1.[AssetSerialNo]", _
		"TM1.[AssetNo]", _
		"T4.[DepartmentCode]" _
		}

	''' <summary>
	''' One sort key. OrderAttributeString is resolved once, at construction, to the qualified SQL
	''' column.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Target dataset for the current fill, shared by the Fill overloads, executePrivate and
	''' AddRowEaasset.
	''' </summary>
	Private vwCommsAssetSet As vwCommsAssetDataSet


	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread data slot by Initialize. The
	''' Transaction setter clears it, so an explicitly assigned transaction is not replaced on the
	''' next fill.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' filterCondition is the caller's text; filterString is its QueryHelper form, spliced into
	''' every WHERE clause.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	'The order by clause in its expanded form.
	Private orderString As String

	'The order by clause in its expanded and reversed form.
	Private reverseOrderString As String

	'Indicates the order of the query. It contains 
	' OrderAttribute objects that determine which attribute is 
	' ordered and whether ascending or descending.
	Private orderArray As ArrayList

	'Represents the parameters needed to fill a particular DataSet.
	Private fillDataParameters() As DbParameter


	''' <summary>
	''' Row under construction in executePrivate, handed to AddRowEaasset through this field.
	''' </summary>
	Private roweaAsset As vwCommsAssetDataSet.eaAssetRow

	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer

	Private m_LocationID As Long
	Private m_SiteID As Long
	Private m_DepartmentID As Long
	Private m_AssetTypeID As Long

	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String


	'Column verification flags.
	Private m__LocationNameIsNull As Boolean
	Private m__SiteNameIsNull As Boolean
	Private m__AssetTypeNameIsNull As Boolean
	Private m__AssetTypeDescriptionIsNull As Boolean
	Private m__AssetSerialNoIsNull As Boolean
	Private m__AssetNoIsNull As Boolean
	Private m__DepartmentCodeIsNull As Boolean
	Private m__LocationIDIsNull As Boolean
	Private m__SiteIDIsNull As Boolean
	Private m__DepartmentIDIsNull As Boolean
	Private m__AssetTypeIDIsNull As Boolean

	''' <summary>
	''' Raw filter values for the current fill, kept so the paging branch can rerun the count with
	''' the same inputs.
	''' </summary>
	Private AV8strSite As String
	Private AV9strLoca As String
	Private AV10strDep As String
	Private AV11strAss As String

	''' <summary>
	''' Trimmed and padded forms of the filter values, actually bound to the SQL parameters.
	''' </summary>
	Private lV9strLoca As String
	Private lV8strSite As String
	Private lV10strDep As String
	Private lV11strAss As String

	Private m_LocationName As String
	Private m_SiteName As String
	Private m_AssetTypeName As String
	Private m_AssetTypeDescription As String
	Private m_AssetSerialNo As String
	Private m_AssetNo As String
	Private m_DepartmentCode As String

	Private dsDefault As DataStore
	Private resManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection

	Private cmeaAssetSelect1 As ReadWriteCommand
	Private eaAssetSelect1 As IDataReader

	Private cmeaAssetSelect2 As ReadWriteCommand
	Private eaAssetSelect2 As IDataReader

	''' <summary>
	''' Builds an ORDER BY clause. A key whose ascending flag equals AscendingOrder is emitted
	''' plain, otherwise with DESC. With [(LocationName, asc), (AssetNo, desc)] and True the result
	''' is " ORDER BY  T2.[LocationName],  TM1.[AssetNo] DESC"; with False the DESC moves to
	''' LocationName. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderElement As OrderAttribute
		Dim orderString As String = ""
		Dim orderSeparator As String = ""

		If (ListOrder.Count() > 0) Then
			orderSeparator = " ORDER BY "
		End If
		For Each orderElement In ListOrder
			If (orderElement.OrderAttributeAscending = AscendingOrder) Then
				orderString = orderString & orderSeparator & " " & orderElement.OrderAttributeString

			Else
				orderString = orderString & orderSeparator & " " & orderElement.OrderAttributeString & " DESC"
			End If
			' After the first key the separator becomes a comma, so only the first key carries
			' ORDER BY.
			orderSeparator = ", "
		Next
		Return orderString
	End Function

	''' <summary>
	''' Order starts empty, so both order strings start as "" until Order is replaced.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' All commands for this adapter go through this SQL Server store. The thread data slot
		' name passed here is the same one Initialize reads an ambient transaction from.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Me.Init_order_Eaasset()
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

	End Sub

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' The setter ignores its value, so this always reports Passthrough; the same pattern applies
	''' to MissingSchemaAction.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property


	''' <summary>
	''' A new empty collection is returned on each get, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim collMappings As New DataTableMappingCollection()
			Return collMappings
		End Get
	End Property


	''' <summary>
	''' Copies the dataset's existing tables into an array without reading any schema from the
	''' database.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim listTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(listTables, 0)
		Return listTables
	End Function

	''' <summary>
	''' Always throws, since this adapter only reads.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates the four parameter objects once and caches them. Their order is site, location,
	''' department, asset type, and SetFillParameters and the parameterless Fill overloads index
	''' them in that order.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim dbParam_strSiteCode As DbParameter = factory.CreateParameter()
			dbParam_strSiteCode.ParameterName = "strSiteCode"
			dbParam_strSiteCode.DbType = DbType.AnsiString

			Dim dbParam_strLocationCode As DbParameter = factory.CreateParameter()
			dbParam_strLocationCode.ParameterName = "strLocationCode"
			dbParam_strLocationCode.DbType = DbType.AnsiString

			Dim dbParam_strDepartmentCode As DbParameter = factory.CreateParameter()
			dbParam_strDepartmentCode.ParameterName = "strDepartmentCode"
			dbParam_strDepartmentCode.DbType = DbType.AnsiString

			Dim dbParam_strAssetTypeCode As DbParameter = factory.CreateParameter()
			dbParam_strAssetTypeCode.ParameterName = "strAssetTypeCode"
			dbParam_strAssetTypeCode.DbType = DbType.AnsiString


			Me.fillDataParameters = New DbParameter() {dbParam_strSiteCode, dbParam_strLocationCode, dbParam_strDepartmentCode, dbParam_strAssetTypeCode}
		End If
		Return fillDataParameters

	End Function

	''' <summary>
	''' Stores the caller's values in the cached parameters so a later Fill(dataSet) or
	''' FillPage(dataSet, ...) can repeat the same query.
	''' </summary>
	Private Sub SetFillParameters(ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strSiteCode
		fillDataParameters(1).Value = strLocationCode
		fillDataParameters(2).Value = strDepartmentCode
		fillDataParameters(3).Value = strAssetTypeCode
	End Sub

	''' <summary>
	''' Main fill. It resets state, opens a connection under the current transaction, records the
	''' filter values, rebuilds the order strings and runs an unpaged read. startRow 0 and maxRows
	''' -1 make executePrivate fetch every matching row.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwCommsAssetDataSet, ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String) As Integer Implements IvwCommsAssetDataAdapter.Fill
		Initialize()

		' Initialize must run first, because it may load daCurrentTransaction from the thread
		' slot.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwCommsAssetSet = dataSet
		SetFillParameters(strSiteCode, strLocationCode, strDepartmentCode, strAssetTypeCode)

		AV8strSite = strSiteCode
		AV9strLoca = strLocationCode
		AV10strDep = strDepartmentCode
		AV11strAss = strAssetTypeCode

		' Recomputed on every fill, so changes made to Order after construction take effect.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

		' The dataset may already hold rows, so the return value is the count added. For example,
		' 10 before and 25 after returns 15.
		Dim rowsBefore As Integer = dataSet.eaAsset.Rows.Count
		Try
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return dataSet.eaAsset.Rows.Count - rowsBefore
	End Function


	''' <summary>
	''' Same setup as Fill, but reads the page starting at zero-based startRow with at most maxRows
	''' rows. It returns 0 whatever was loaded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwCommsAssetDataSet, ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCommsAssetDataAdapter.FillPage
		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwCommsAssetSet = dataSet
		SetFillParameters(strSiteCode, strLocationCode, strDepartmentCode, strAssetTypeCode)

		AV8strSite = strSiteCode
		AV9strLoca = strLocationCode
		AV10strDep = strDepartmentCode
		AV11strAss = strAssetTypeCode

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
	''' Counts matching rows without filling anything. It does not call Initialize, so it uses
	''' whatever transaction was last set or loaded.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String) As Integer Implements IvwCommsAssetDataAdapter.GetRecordCount
		Dim recCount As Integer
		Try
			SetFillParameters(strSiteCode, strLocationCode, strDepartmentCode, strAssetTypeCode)

			recCount = GetInternalRecordCount(strSiteCode, strLocationCode, strDepartmentCode, strAssetTypeCode)
		Finally
			Cleanup()
		End Try
		Return recCount
	End Function

	''' <summary>
	''' Runs SELECT COUNT(*) over the same joins and WHERE text as executePrivate, so counts and
	''' pages agree. It also stores the result in m_RecordCount.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strSiteCode As String, ByVal strLocationCode As String, ByVal strDepartmentCode As String, ByVal strAssetTypeCode As String) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' filterString sits directly between WHERE and the first LIKE, so it must be empty or SQL
		' that can precede that condition. Each parameter is wrapped in '%' on both sides, giving
		' a contains match.
		Dim strWhere As String = " WHERE " & filterString & "  (T2.[LocationName] like '%' + @strLocationCode + '%') AND (T3.[SiteName] like '%' + @strSiteCode + '%') AND (T4.[DepartmentCode] like '%' + @strDepartmentCode + '%') AND (T5.[AssetTypeName] like '%' + @strAssetTypeCode + '%')"
		scmdbuf = "SELECT COUNT(*) FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID])" & strWhere & "  "

		cmeaAssetSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so the four are not added twice.
		' Their positions here (location, site, department, asset type) differ from the fill
		' parameter order, and SetParameter binds by these positions.
		If (cmeaAssetSelect1.IDbCommand.Parameters.Count = 0) Then
			cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationCode", DbType.AnsiString, 50))
			cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteCode", DbType.AnsiString, 50))
			cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentCode", DbType.AnsiString, 50))
			cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeCode", DbType.AnsiString, 50))
		End If


		' Each value is right-trimmed and passed through StringUtil.PadRight with length 50 and
		' '%', matching the 50-character parameter size declared above.
		lV9strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationCode), 50, "%")
		lV8strSite = StringUtil.PadRight(StringUtil.RTrim(strSiteCode), 50, "%")
		lV10strDep = StringUtil.PadRight(StringUtil.RTrim(strDepartmentCode), 50, "%")
		lV11strAss = StringUtil.PadRight(StringUtil.RTrim(strAssetTypeCode), 50, "%")

		cmeaAssetSelect1.SetParameter(0, lV9strLoca)
		cmeaAssetSelect1.SetParameter(1, lV8strSite)
		cmeaAssetSelect1.SetParameter(2, lV10strDep)
		cmeaAssetSelect1.SetParameter(3, lV11strAss)
		cmeaAssetSelect1.ErrorMask = (cmeaAssetSelect1.ErrorMask Or ErrorMask.ThrowException)
		eaAssetSelect1 = cmeaAssetSelect1.FetchData()

		' A NULL first column is treated as zero rows.
		If (eaAssetSelect1.IsDBNull(0) = True) Then
			m_RecordCount = 0
		Else
			m_RecordCount = eaAssetSelect1.GetInt32(0)
		End If
		eaAssetSelect1.Close()

		Return m_RecordCount
	End Function


	''' <summary>
	''' IDataAdapter entry point. A typed dataset is filled directly. Any other DataSet gets a
	''' temporary typed set that is filled and merged in, and the return value is the temporary
	''' set's row count. Both paths need fill parameters already set.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwCommsAssetDataAdapter.Fill
		Me.vwCommsAssetSet = TryCast(dataSet, vwCommsAssetDataSet)
		If (Not Me.vwCommsAssetSet Is Nothing) Then
			Return Fill(Me.vwCommsAssetSet)
		Else
			Me.vwCommsAssetSet = New vwCommsAssetDataSet()
			Fill(Me.vwCommsAssetSet)
			dataSet.Merge(Me.vwCommsAssetSet)
			Return vwCommsAssetSet.eaAsset.Rows.Count
		End If
	End Function

	''' <summary>
	''' Untyped paging entry point. It follows the same typed-or-merge split as Fill(DataSet) and
	''' returns 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCommsAssetDataAdapter.FillPage
		Me.vwCommsAssetSet = TryCast(dataSet, vwCommsAssetDataSet)
		If (Not Me.vwCommsAssetSet Is Nothing) Then
			Return FillPage(Me.vwCommsAssetSet, startRow, maxRows)
		Else
			Me.vwCommsAssetSet = New vwCommsAssetDataSet()

			FillPage(Me.vwCommsAssetSet, startRow, maxRows)
			dataSet.Merge(Me.vwCommsAssetSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Repeats the last query using values stored in fillDataParameters. It throws
	''' ArgumentException if those parameters were never created, and a parameter whose Value was
	''' never set makes ToString fail.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwCommsAssetDataSet) As Integer Implements IvwCommsAssetDataAdapter.Fill
		If (Not fillDataParameters Is Nothing) Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' Paging form of the stored-parameter fill. It throws ArgumentException when no parameters
	''' exist, and otherwise returns 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwCommsAssetDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCommsAssetDataAdapter.FillPage
		If (Not fillDataParameters Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, fillDataParameters(3).Value.ToString, startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function


	''' <summary>
	''' Builds and runs the select, then copies each row into the dataset. maxRows &lt; 0 reads
	''' everything. startRow 0 uses TOP maxRows. A later page selects AssetIDs in the top maxRows
	''' that are not in the top startRow under the same order.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		Dim rowIndex As Integer
		m_WhereString = " WHERE " & filterString & "  (T2.[LocationName] like '%' + @strLocationCode + '%') AND (T3.[SiteName] like '%' + @strSiteCode + '%') AND (T4.[DepartmentCode] like '%' + @strDepartmentCode + '%') AND (T5.[AssetTypeName] like '%' + @strAssetTypeCode + '%')"


		' Paged reads need a fixed order, so AssetID becomes the order when none is set. Without
		' it, TOP and NOT IN could disagree on which rows come first.
		If (maxRows >= 0) Then
			If Me.orderString = "" Then Me.orderString = " ORDER BY TM1.[AssetID]"
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[AssetID], T2.[LocationName], T3.[SiteName], T5.[AssetTypeName], T5.[AssetTypeDescription], TM1.[AssetSerialNo], TM1.[AssetNo], T4.[DepartmentCode], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[AssetTypeID] FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID])" & m_WhereString & "" & Me.orderString & ""
			Else
				' m_WhereString was just set to text starting with " WHERE ", so this comparison
				' fails and the NOT IN condition is joined with " AND ".
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' The count decides whether the requested page holds any rows at all.
				Dim iRecCount As Integer = GetInternalRecordCount(AV8strSite, AV9strLoca, AV10strDep, AV11strAss)
				' Size of the requested page. With 25 matches, startRow 20 and maxRows 10: 25 >=
				' 30 fails and 25 >= 20 holds, giving 5. With startRow 30 it is 0 and the method
				' returns before querying. The value only drives this early return; the SQL uses
				' maxRows.
				m_TopRowCount = CInt(IIf(iRecCount >= (startRow + maxRows), maxRows, IIf(iRecCount >= startRow, (iRecCount - startRow), 0)))
				If (m_TopRowCount = 0) Then
					Return
				End If
				' The innermost subquery takes the first startRow AssetIDs and the middle one the
				' next maxRows after excluding them. All three levels use orderString, so the page
				' stays in the chosen order.
				scmdbuf = "SELECT TM1.[AssetID], T2.[LocationName], T3.[SiteName], T5.[AssetTypeName], T5.[AssetTypeDescription], TM1.[AssetSerialNo], TM1.[AssetNo], T4.[DepartmentCode], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[AssetTypeID] FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID]) WHERE TM1.[AssetID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[AssetID]  FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID])" & m_WhereString & "" & sWhereSep & "TM1.[AssetID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[AssetID]  FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID])" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
			End If
		Else
			' Unpaged read. orderString may be empty here, in which case row order is left to the
			' database.
			scmdbuf = "SELECT TM1.[AssetID], T2.[LocationName], T3.[SiteName], T5.[AssetTypeName], T5.[AssetTypeDescription], TM1.[AssetSerialNo], TM1.[AssetNo], T4.[DepartmentCode], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[AssetTypeID] FROM (((([eaAsset] TM1 INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) INNER JOIN [eaAssetType] T5 ON T5.[AssetTypeID] = TM1.[AssetTypeID])" & m_WhereString & "" & orderString & " "
		End If


		cmeaAssetSelect2 = connDefault.GetCommand(scmdbuf, False)
		' Same positional parameter setup as the count command, bound from the AV values saved by
		' Fill or FillPage.
		If (cmeaAssetSelect2.IDbCommand.Parameters.Count = 0) Then
			cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationCode", DbType.AnsiString, 50))
			cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteCode", DbType.AnsiString, 50))
			cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentCode", DbType.AnsiString, 50))
			cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetTypeCode", DbType.AnsiString, 50))
		End If


		lV9strLoca = StringUtil.PadRight(StringUtil.RTrim(AV9strLoca), 50, "%")
		lV8strSite = StringUtil.PadRight(StringUtil.RTrim(AV8strSite), 50, "%")
		lV10strDep = StringUtil.PadRight(StringUtil.RTrim(AV10strDep), 50, "%")
		lV11strAss = StringUtil.PadRight(StringUtil.RTrim(AV11strAss), 50, "%")

		cmeaAssetSelect2.SetParameter(0, lV9strLoca)
		cmeaAssetSelect2.SetParameter(1, lV8strSite)
		cmeaAssetSelect2.SetParameter(2, lV10strDep)
		cmeaAssetSelect2.SetParameter(3, lV11strAss)
		cmeaAssetSelect2.ErrorMask = (cmeaAssetSelect2.ErrorMask Or ErrorMask.ThrowException)
		eaAssetSelect2 = cmeaAssetSelect2.FetchData()

		rowIndex = 0
		' With maxRows -1, rowIndex never equals it, so the loop runs until the reader is
		' exhausted. With a page size it stops after maxRows rows. The ID columns read below are
		' not copied into the row.
		While cmeaAssetSelect2.HasMoreRows And rowIndex <> maxRows

			m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 1, m__LocationNameIsNull)
			m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 2, m__SiteNameIsNull)
			m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 3, m__AssetTypeNameIsNull)
			m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__AssetTypeDescriptionIsNull)
			m_AssetSerialNo = dsDefault.Db.GetString(eaAssetSelect2, 5, m__AssetSerialNoIsNull)
			m_AssetNo = dsDefault.Db.GetString(eaAssetSelect2, 6, m__AssetNoIsNull)
			m_DepartmentCode = dsDefault.Db.GetString(eaAssetSelect2, 7, m__DepartmentCodeIsNull)
			m_LocationID = dsDefault.Db.GetInt64(eaAssetSelect2, 8, m__LocationIDIsNull)
			m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 9, m__SiteIDIsNull)
			m_DepartmentID = dsDefault.Db.GetInt64(eaAssetSelect2, 10, m__DepartmentIDIsNull)
			m_AssetTypeID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__AssetTypeIDIsNull)


			m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 1, m__LocationNameIsNull)
			m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 9, m__SiteIDIsNull)
			m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 2, m__SiteNameIsNull)
			m_DepartmentCode = dsDefault.Db.GetString(eaAssetSelect2, 7, m__DepartmentCodeIsNull)
			m_AssetTypeName = dsDefault.Db.GetString(eaAssetSelect2, 3, m__AssetTypeNameIsNull)
			m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__AssetTypeDescriptionIsNull)


			' A fresh typed row for each record. Each null flag set by GetString decides between
			' DBNull and the value.
			roweaAsset = vwCommsAssetSet.eaAsset.NeweaAssetRow()


			' DBNull is stored when the column flag reports NULL, so the row keeps database nulls
			' instead of empty strings.
			roweaAsset.Item("LocationName") = IIf(m__LocationNameIsNull, System.Convert.DBNull, m_LocationName)
			roweaAsset.Item("SiteName") = IIf(m__SiteNameIsNull, System.Convert.DBNull, m_SiteName)
			roweaAsset.Item("AssetTypeName") = IIf(m__AssetTypeNameIsNull, System.Convert.DBNull, m_AssetTypeName)
			roweaAsset.Item("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, System.Convert.DBNull, m_AssetTypeDescription)
			roweaAsset.Item("AssetSerialNo") = IIf(m__AssetSerialNoIsNull, System.Convert.DBNull, m_AssetSerialNo)
			roweaAsset.Item("AssetNo") = IIf(m__AssetNoIsNull, System.Convert.DBNull, m_AssetNo)
			roweaAsset.Item("DepartmentCode") = IIf(m__DepartmentCodeIsNull, System.Convert.DBNull, m_DepartmentCode)
			AddRowEaasset()
			rowIndex = rowIndex + 1
			' Advances the reader and stores the result in HasMoreRows, which ends the loop after
			' the last row.
			cmeaAssetSelect2.HasMoreRows = eaAssetSelect2.Read()
		End While


		eaAssetSelect2.Close()

		' Fill and FillPage also call Cleanup in their Finally blocks. This covers the early
		' return for an empty page, which skips the lines here.
		Cleanup()
	End Sub

	''' <summary>
	''' Disposes the data store used for the finished operation.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

'Begin Impl section for Eaasset

	Private Sub AddRowEaasset()
		' Adds the row to the caller's table.
		vwCommsAssetSet.eaAsset.AddeaAssetRow(roweaAsset)
		' Marks the row Unchanged so the loaded data does not appear as pending inserts.
		roweaAsset.AcceptChanges()
	End Sub

	''' <summary>
	''' Setting the filter also rebuilds filterString through QueryHelper. It takes effect on the
	''' next fill or count.
	''' </summary>
	Public Property Filter() As String Implements IvwCommsAssetDataAdapter.Filter
		Get
			Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
			Me.filterCondition = Value
			Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
		End Set
	End Property

	Private Sub Init_order_Eaasset()
		Me.Order = New ArrayList()
	End Sub

	''' <summary>
	''' Returns the SQL column for an Attribute by its enum index.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

'End Impl section for Eaasset

	Private Sub Initialize()
		' Resets all per-call state so values from a previous fill do not leak into this one.
		resManager = ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		AV8strSite = ""
		AV9strLoca = ""
		AV10strDep = ""
		AV11strAss = ""

		scmdbuf = ""
		m_WhereString = ""

		lV9strLoca = ""
		lV8strSite = ""
		lV10strDep = ""
		lV11strAss = ""

		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__LocationNameIsNull = False
		m_LocationName = ""
		m__SiteNameIsNull = False
		m_SiteName = ""
		m__AssetTypeNameIsNull = False
		m_AssetTypeName = ""
		m__AssetTypeDescriptionIsNull = False
		m_AssetTypeDescription = ""
		m__AssetSerialNoIsNull = False
		m_AssetSerialNo = ""
		m__AssetNoIsNull = False
		m_AssetNo = ""
		m__DepartmentCodeIsNull = False
		m_DepartmentCode = ""
		m__LocationIDIsNull = False
		m_LocationID = 0
		m__SiteIDIsNull = False
		m_SiteID = 0
		m__DepartmentIDIsNull = False
		m_DepartmentID = 0
		m__AssetTypeIDIsNull = False
		m_AssetTypeID = 0

		' Reloads the transaction from the thread data slot when none is set or the current one
		' came from the slot. A transaction assigned through the property is kept. The property
		' setter clears the flag, so it is set back to True after loading.
		If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

End Class
