''' <summary>
''' Loads rows from the [iItem] table whose ItemNo and ItemIsInactive match two arguments into the
''' iItem table of a vwItemByItemNoDataSet, either all at once or one page at a time, and can also
''' count those rows. Each fill resolves a connection from the data store, stores the arguments in
''' fields and rebuilds the ORDER BY text from Order. It then runs executePrivate, which builds the
''' SQL, adds each row read to the data set and disposes the store. Filter and Order must be set
''' before a fill to take effect, and writing back is not supported.
''' </summary>
Public Class vwItemByItemNoDataAdapter
	Implements IDataAdapter
	Implements IvwItemByItemNoDataAdapter
	
	
#Region " Member Variables "
    ''' <summary>
    ''' Target data set of the current fill; executePrivate and AddRowIitem add rows to it.
    ''' </summary>
    Private  vwItemByItemNoSet  As vwItemByItemNoDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than the
    ''' Transaction setter, so Initialize keeps refreshing it from the slot.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Cached parameter objects holding the last item number and inactive flag; the parameterless
    ''' Fill and FillPage overloads replay these values.
    ''' </summary>
    Private fillDataParameters As Common.DbParameter()
    Private  rowiItem As vwItemByItemNoDataSet.iItemRow
    Private m_RecordCount as Integer
    ''' <summary>
    ''' Number of rows the requested page can still hold, computed in executePrivate before a paged
    ''' query.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Column values of the row being read; each m__...IsNull flag beside them records whether that
    ''' column was DBNull.
    ''' </summary>
    Private  m_ItemCheckoutLength As Integer
    Private  m_ItemID As Int64
    Private scmdbuf As String
    Private  m_WhereString as String
    Private  sWhereSep as String
    ''' <summary>
    ''' AV9blnInac and AV8strItem hold the current fill's arguments for executePrivate and the
    ''' record count.
    ''' </summary>
    Private  AV9blnInac As Boolean
    Private  m__ItemIDIsNull As Boolean
    Private  m__ItemCheckoutLengthIsNull As Boolean
    Private  m__ItemIsInactiveIsNull As Boolean
    Private  m_ItemIsInactive As Boolean
    Private  m__ItemNoIsNull As Boolean
    Private  AV8strItem As String
    Private  m_ItemNo As String
	
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmiItemSelect1 As Deklarit.Data.ReadWriteCommand
	Private iItemSelect1 As IDataReader
	Private cmiItemSelect2 As Deklarit.Data.ReadWriteCommand
	Private iItemSelect2 As IDataReader
	
#End Region
	
#Region " Attribute Names "
	
	''' <summary>
	''' SQL column text for each Attribute member, indexed by the enum's value, so the order here
	''' must match the enum's order.
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[ItemCheckoutLength]"}
	
#End Region
	
#Region " Attributes Enum "
	
	Public Enum Attribute
		ItemID
		ItemCheckoutLength
	End Enum
	
#End Region
	
#Region " OrderAttribute class "
	
	''' <summary>
	''' One ORDER BY entry; its column text is looked up from attributeNames when it is constructed.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
		''' <summary>
		''' This overload defaults to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class
	
#End Region 'OrderAttribute class
	
#Region " Constructor "
	Sub New()
		
		' The data store is created once here; each fill and count later disposes it through
		' Cleanup.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		' Order starts as an empty list, so both order strings stay empty until entries are added.
		Init_order_Iitem()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region
	
	#Region " Properties "
	
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal daSetCurrentTransaction As IDbTransaction)
			daCurrentTransaction = daSetCurrentTransaction
			' An explicit transaction clears the slot flag so Initialize stops replacing it with
			' the thread's slot transaction.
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
	
#End Region
	
	#Region " GetOrderString function "
	''' <summary>
	''' Builds the ORDER BY clause; ListOrder must not be Nothing, and an empty list yields "". An
	''' entry gets DESC when its ascending flag differs from AscendingOrder, so False inverts every
	''' entry: for [ItemID ascending, ItemCheckoutLength descending], True gives " ORDER BY
	''' TM1.[ItemID],  TM1.[ItemCheckoutLength] DESC" and False gives " ORDER BY  TM1.[ItemID] DESC,
	''' TM1.[ItemCheckoutLength]".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		
		Dim sort As OrderAttribute
		Dim strResult As String = ""
		Dim sOrderby As String = ""
		
		If ListOrder.Count > 0 Then
			sOrderby = " ORDER BY "
		End If
		
		For Each sort In ListOrder
			
			If sort.OrderAttributeAscending = AscendingOrder Then
				strResult += sOrderby + " " + sort.OrderAttributeString
				
			Else
				strResult += sOrderby + " " + sort.OrderAttributeString + " DESC"
				
			End If
			' After the first entry the prefix becomes a comma separator.
			sOrderby = ", "
		Next sort
		
		Return strResult
	End Function
	#End Region
	
	#Region " DataAdapter implementation "
	
	''' <summary>
	''' Fixed IDataAdapter settings; both setters discard the value given.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal value As System.Data.MissingMappingAction)
		End Set
	End Property
	
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)
		End Set
	End Property
	
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each call, so no mapping is kept.
			Dim tableMappingCollection As New Common.DataTableMappingCollection()
			Return tableMappingCollection
		End Get
	End Property
	
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Returns the data set's existing tables without adding any schema.
		Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function
	
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' The adapter is read-only; every Update call throws.
		Throw New InvalidOperationException()
	End Function
	
	''' <summary>
	''' Creates the two parameters once through the SqlClient provider factory and caches them;
	''' later calls return the same array, whose values SetFillParameters overwrites.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbProviderFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			
			
			Dim strItemNoParam As Common.DbParameter = dbProviderFactory.CreateParameter()
			strItemNoParam.ParameterName = "strItemNo"
			strItemNoParam.DbType = System.Data.DbType.String
			Dim blnInactiveParam As Common.DbParameter = dbProviderFactory.CreateParameter()
			blnInactiveParam.ParameterName = "blnInactive"
			blnInactiveParam.DbType = System.Data.DbType.Boolean
			
			
			
			fillDataParameters = New Common.DbParameter() {strItemNoParam, blnInactiveParam}
			
			
		End If
		Return fillDataParameters
	End Function
	
	Private Sub SetFillParameters(ByVal strItemNo As String, ByVal blnInactive As Boolean)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		' Index 0 holds the item number and index 1 the inactive flag; the parameterless fills
		' read them back in this order.
		fillDataParameters(0).Value = strItemNo
		fillDataParameters(1).Value = blnInactive
		
	End Sub
	#End Region
	
	#Region " Specific Fill method"
	''' <summary>
	''' Returns the number of rows loaded.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwItemByItemNoDataSet, ByVal strItemNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwItemByItemNoDataAdapter.Fill
		' Initialize resets the fields and may pick up the slot transaction, so it must run before
		' the connection is resolved from daCurrentTransaction.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwItemByItemNoSet = dataSet
		SetFillParameters(strItemNo, blnInactive)
		AV8strItem = strItemNo
		AV9blnInac = blnInactive
		' The order strings are recomputed here so changes to Order made after construction take
		' effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		
		' Only rows added by this call are counted: with 3 rows already present and 5 loaded, 8 -
		' 3 gives 5.
		Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
		Try
			
			' startRow 0 with maxRows -1 selects the unpaged query and lets the read loop take
			' every row.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return dataSet.iItem.Rows.Count - rowsBefore
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As vwItemByItemNoDataSet, ByVal strItemNo As String, ByVal blnInactive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemNoDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwItemByItemNoSet = dataSet
		SetFillParameters(strItemNo, blnInactive)
		AV8strItem = strItemNo
		AV9blnInac = blnInactive
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		Try
			
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		' The result is 0 whatever number of rows the page added.
		Return 0
	End Function
	
	Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal blnInactive As Boolean) As Integer Implements IvwItemByItemNoDataAdapter.GetRecordCount
		Try
			
			' Initialize is not called here, so the count uses whatever Transaction is currently
			' set.
			SetFillParameters(strItemNo, blnInactive)
			Return GetInternalRecordCount(strItemNo, blnInactive)
		Finally
			Cleanup()
		End Try
	End Function
	
	''' <summary>
	''' Counts on [iItem] TM1 with the Filter text and the two fixed conditions.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal blnInactive As Boolean) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Dim strRecordCountWhereString As String
		
		' The Filter text goes ahead of the two fixed conditions; with no Filter set, filterString
		' is Nothing, which concatenates as empty.
		strRecordCountWhereString = " WHERE " & filterString & "  ([ItemNo] = @strItemNo) AND ([ItemIsInactive] = @blnInactive)"
		scmdbuf = "SELECT COUNT(*) FROM [iItem] TM1" & strRecordCountWhereString & "  "
		
		cmiItemSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so one that already carries them
		' gets no duplicates; values are then set by position in the order added.
		If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", System.Data.DbType.String, 50))
			cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", System.Data.DbType.Boolean))
		End If
		cmiItemSelect1.SetParameter(0, strItemNo)
		cmiItemSelect1.SetParameter(1, blnInactive)
		
		cmiItemSelect1.ErrorMask = cmiItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoMoreRows
		iItemSelect1 = cmiItemSelect1.FetchData()
		' A DBNull count reads as 0.
		If iItemSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iItemSelect1.GetInt32(0)
		End If
		iItemSelect1.Close()
		Return m_RecordCount
	End Function
	#End Region
	
	#Region " Default Fill Methods Region"
	
	''' <summary>
	''' A typed set is filled directly; any other DataSet gets a new typed set that is filled and
	''' merged into it, and the result is that temporary set's row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemByItemNoDataAdapter.Fill
		
		vwItemByItemNoSet = TryCast(dataSet, vwItemByItemNoDataSet)
		If Not vwItemByItemNoSet Is Nothing Then
			
			Return Fill(vwItemByItemNoSet)
			
		Else
			
			vwItemByItemNoSet = New vwItemByItemNoDataSet()
			Fill(vwItemByItemNoSet)
			dataSet.Merge(vwItemByItemNoSet)
			Return vwItemByItemNoSet.iItem.Rows.Count
		End If
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemNoDataAdapter.FillPage
		
		vwItemByItemNoSet = TryCast(dataSet, vwItemByItemNoDataSet)
		If Not vwItemByItemNoSet Is Nothing Then
			
			Return FillPage(vwItemByItemNoSet, startRow, maxRows)
			
		Else
			
			vwItemByItemNoSet = New vwItemByItemNoDataSet()
			FillPage(vwItemByItemNoSet, startRow, maxRows)
			dataSet.Merge(vwItemByItemNoSet)
			Return 0
		End If
	End Function
	
	''' <summary>
	''' Replays the values stored by an earlier specific Fill, FillPage or GetRecordCount, throwing
	''' ArgumentException when none have been stored; the inactive flag is recovered by parsing its
	''' text.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwItemByItemNoDataSet) As Integer Implements IvwItemByItemNoDataAdapter.Fill
		
		If Not fillDataParameters Is Nothing Then
			
			Return Fill(dataSet, fillDataParameters(0).Value.ToString, Boolean.Parse(fillDataParameters(1).Value.ToString))
			
		Else
			
			Throw New ArgumentException()
		End If
		Return 0
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As vwItemByItemNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemNoDataAdapter.FillPage
		
		If Not fillDataParameters Is Nothing Then
			
			FillPage(dataSet, fillDataParameters(0).Value.ToString, Boolean.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
			
		Else
			
			Throw New ArgumentException()
		End If
		Return 0
	End Function
	
	#End Region
	
	#Region " Fill Execution Method "
	''' <summary>
	''' Chooses one of three queries: unpaged when maxRows is negative, a TOP query for the first
	''' page, or, for later pages, a nested query taking the first maxRows IDs not among the first
	''' startRow IDs in the same order. It reads at most maxRows rows into vwItemByItemNoSet and
	''' then disposes the store itself.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE " & filterString & "  (TM1.[ItemNo] = @strItemNo) AND (TM1.[ItemIsInactive] = @blnInactive)"
		'Sets the base SQL command buffer
		
		
		If maxRows >= 0 Then
			' Paging needs a fixed order, so without Order entries the rows are sorted by ItemID.
			If orderString = "" Then orderString = " ORDER BY TM1.[ItemID]"
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ItemID], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemNo] " & _
				"FROM [iItem] TM1" & _
				m_WhereString & _
				"" & _
				orderString & _
				""
			Else
				' m_WhereString was set just above and always starts with " WHERE ", so the
				' separator is always " AND ".
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				
				' With 25 matching rows, startRow 20 and maxRows 10, the page holds 5 rows; with
				' 15 rows and startRow 20 it holds 0, and the method returns without running the
				' query.
				Dim totalRecords As Integer = GetInternalRecordCount(AV8strItem, AV9blnInac)
				m_TopRowCount = IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0))
				If m_TopRowCount = 0 Then
					Return
				End If
				
				' For startRow 20 and maxRows 10, the inner queries pick the IDs of rows 21 to 30
				' in sort order; the outer query fetches those rows and sorts them again.
				scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemNo] " & _
				"FROM [iItem] TM1" & _
				" WHERE TM1.[ItemID] IN ( " & _
				"SELECT TOP " & maxRows.ToString & " TM1.[ItemID] " & _
				" FROM [iItem] TM1" & _
				m_WhereString & _
				"" & _
				sWhereSep & _
				"TM1.[ItemID] NOT IN ( " & _
				"SELECT TOP " & startRow.ToString & " TM1.[ItemID] " & _
				" FROM [iItem] TM1" & _
				m_WhereString & _
				"" & _
				orderString & _
				")" & _
				orderString & _
				")" & _
				orderString & _
				""
			End If
		Else
			scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemNo] " & _
			"FROM [iItem] TM1" & _
			m_WhereString & _
			"" & _
			orderString & _
			" "
		End If
		cmiItemSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmiItemSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", System.Data.DbType.String, 50))
			cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", System.Data.DbType.Boolean))
		End If
		cmiItemSelect2.SetParameter(0, AV8strItem)
		cmiItemSelect2.SetParameter(1, AV9blnInac)
		
		cmiItemSelect2.ErrorMask = cmiItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoMoreRows
		iItemSelect2 = cmiItemSelect2.FetchData()
		Dim iProcessed As Integer
		iProcessed = 0
		' The loop reads the current row before calling Read, so it relies on FetchData leaving
		' the reader on the first row and setting HasMoreRows; with maxRows -1 the count limit
		' never stops it.
		Do While cmiItemSelect2.HasMoreRows AndAlso Not (iProcessed = maxRows)
			m_ItemID = dsDefault.Db.GetInt64(iItemSelect2, 0, m__ItemIDIsNull)
			m_ItemCheckoutLength = dsDefault.Db.GetInt32(iItemSelect2, 1, m__ItemCheckoutLengthIsNull)
			m_ItemIsInactive = dsDefault.Db.GetBoolean(iItemSelect2, 2, m__ItemIsInactiveIsNull)
			m_ItemNo = dsDefault.Db.GetString(iItemSelect2, 3, m__ItemNoIsNull)
			rowiItem = vwItemByItemNoSet.iItem.NewiItemRow
			' A DBNull column is stored as DBNull rather than the zero held in the field.
			rowiItem.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, m_ItemID)
			rowiItem.Item("ItemCheckoutLength") = IIf(m__ItemCheckoutLengthIsNull, System.Convert.DBNull, m_ItemCheckoutLength)
			AddRowIitem()
			iProcessed = iProcessed + 1
			cmiItemSelect2.HasMoreRows = iItemSelect2.Read()
		Loop
		iItemSelect2.Close()
		' Disposes the store here; Fill and FillPage call Cleanup again in their Finally blocks.
		Cleanup()
	End Sub
	#End Region
	
	#Region " Finalization methods"
	
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	
	#End Region
	
	#Region " AddRow / FindRow / SetRow method section "
	Private Sub AddRowIitem()
		' AcceptChanges marks the new row Unchanged, so loaded rows are not seen as pending
		' inserts.
		vwItemByItemNoSet.iItem.AddiItemRow(rowiItem)
		rowiItem.AcceptChanges()
	End Sub
	
	#End Region
	
	#Region " SetFilter Method "
	Public Property Filter() As String Implements IvwItemByItemNoDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The raw condition is kept for the getter, while the queries splice in the text
			' returned by AddFilterString.
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	#End Region
	
	#Region " Default Values Methods "
	
	Private Sub Init_order_Iitem()
		Order = New ArrayList()
	End Sub
	
	
	#End Region
	
	#Region " GetAttributeName method "
	
	''' <summary>
	''' A value outside the enum throws from the array index.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As vwItemByItemNoDataAdapter.Attribute) As String
		Return attributeNames(attribute)
	End Function
	
	#End Region
	
	#Region " Initializations "
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		
		AV8strItem = ""
		AV9blnInac = False
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemCheckoutLengthIsNull = False
		m_ItemCheckoutLength = 0
		m__ItemIsInactiveIsNull = False
		m_ItemIsInactive = False
		m__ItemNoIsNull = False
		m_ItemNo = ""
		' The slot transaction is reread on each fill unless one was set through Transaction; the
		' flag is set after the assignment because the Transaction setter clears it.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End Sub
	
	#End Region
	
End Class 'vwItemByItemNoDataAdapter
