Imports System.Data.Common
Imports System.Resources
Imports System.Reflection

Imports Deklarit.Data

''' <summary>
''' Reads rows of iTempInventory joined to iInventory and iItem into a vwTempInventoryDataSet. Each
''' fill runs Initialize, takes a connection from dsDefault with the current transaction, builds SQL
''' from the filter and order strings, and copies rows in executePrivate; Update always throws.
''' </summary>
Public Class vwTempInventoryDataAdapter
	Implements System.Data.IDataAdapter, IvwTempInventoryDataAdapter
#Region " Type-specific Attributes "
	
	''' <summary>
	''' The enum values index attributeNames by position, so the order of members here must match
	''' the order of that array.
	''' </summary>
	Public Enum Attribute
		TempInventorySelected
		TempInventoryID
		InventoryID
		ItemID
		ItemNo
		InventoryInStockQty
	End Enum
#End Region
#Region " Variables "
	Private vwTempInventorySet As vwTempInventoryDataSet
	''' <summary>
	''' Either set through the Transaction property or read from the thread's named data slot in
	''' Initialize; daTransactionFromSlot records which of the two it was.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while the transaction came from the thread slot, so Initialize reads the slot again on
	''' each call; assigning Transaction directly sets it to False and stops that.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' SQL text that QueryHelper derives from Filter; it is appended right after the FROM clause of
	''' both the count query and the select queries.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As DbParameter
	Private rowiTempInventory As vwTempInventoryDataSet.iTempInventoryRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	Private m_TempInventorySelected As Boolean
	Private m_TempInventoryID As Long
	Private m_InventoryID As Long
	Private m_ItemID As Long
	Private m_ItemNo As String
	Private m_InventoryInStockQty As Integer
	''' <summary>
	''' Holds the SQL text being built; during paging GetInternalRecordCount overwrites it with the
	''' count query before the page query is assembled.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	''' <summary>
	''' The dsDefault.Db getters set these flags for each column read, and the row copy in
	''' executePrivate writes DBNull instead of the value when a flag is set.
	''' </summary>
	Private m__TempInventorySelectedIsNull As Boolean
	Private m__TempInventoryIDIsNull As Boolean
	Private m__InventoryIDIsNull As Boolean
	Private m__ItemIDIsNull As Boolean
	Private m__ItemNoIsNull As Boolean
	Private m__InventoryInStockQtyIsNull As Boolean
	''' <summary>
	''' Created once per adapter with the SQL Server 2005 handler and the configured connection
	''' string. Cleanup disposes it after each fill or count, and the field itself is never
	''' replaced.
	''' </summary>
	Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmiTempInventorySelect1 As ReadWriteCommand
	Private iTempInventorySelect1 As IDataReader
	Private cmiTempInventorySelect2 As ReadWriteCommand
	Private iTempInventorySelect2 As IDataReader
	''' <summary>
	''' Column expressions indexed by the Attribute enum. The aliases TM1, T2 and T3 must match the
	''' aliases in the SQL built in GetInternalRecordCount and executePrivate.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[TempInventorySelected]", _
		"TM1.[TempInventoryID]", _
		"TM1.[InventoryID]", _
		"T2.[ItemID]", _
		"T3.[ItemNo]", _
		"T2.[InventoryInStockQty]" _
	}
#End Region
#Region " Inner classes "
    ''' <summary>
    ''' This class represents an attribute of a ORDER BY clause
    ''' </summary>
    Public Class OrderAttribute
        ''' <summary>
        ''' One ORDER BY term. OrderAttributeString is looked up from attributeNames once, at
        ''' construction, and GetOrderString uses that string.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ''' <summary>
        ''' An Attribute value outside the range of attributeNames makes the lookup throw.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' With no direction given, the term sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region
#Region " Constructors "
	''' <summary>
	''' Order must exist before GetOrderString runs, because that method reads its Count. With the
	''' new empty list, both order strings start as "".
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		Init_order_Itempinventory()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region
#Region " DataAdapter "
	''' <summary>
	''' Example: a list holding TempInventoryID ascending and ItemNo descending, with ascendingOrder
	''' True, gives " ORDER BY  TM1.[TempInventoryID],  T3.[ItemNo] DESC". An empty list gives "",
	''' and a list that is Nothing throws.
	''' </summary>
	Public Shared Function GetOrderString(ByVal listOrder As ArrayList, ByVal ascendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim oAttr As vwTempInventoryDataAdapter.OrderAttribute
		
		sResult = ""
		sSep = ""
		If listOrder.Count > 0 Then sSep = " ORDER BY "
		For Each oAttr In listOrder
			' A term is written without DESC when its own direction equals the requested one, so
			' passing False reverses every term: "TM1.[TempInventoryID] DESC,  T3.[ItemNo]".
			If oAttr.OrderAttributeAscending = ascendingOrder Then
				sResult = sResult & sSep & " " & oAttr.OrderAttributeString
			Else
				sResult = sResult & sSep & " " & oAttr.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Next
		Return sResult
	End Function

	#Region " Transaction "
		''' <summary>
		''' An explicit assignment stops Initialize from replacing the transaction with the one in
		''' the thread slot. Assigning Nothing lets Initialize read the slot again on the next fill.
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

	#End Region
	#Region " System.Data.IDataAdapter Implementation "
	''' <summary>
	''' The getter always returns Passthrough and the setter drops its value, so callers cannot
	''' change this behavior.
	''' </summary>
	Public Property [MissingMappingAction]() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
	Get
		Return System.Data.MissingMappingAction.Passthrough
	End Get
	Set(ByVal Value As MissingMappingAction)
	End Set
	End Property

	''' <summary>
	''' The getter always returns Ignore and the setter drops its value.
	''' </summary>
	Public Property [MissingSchemaAction]() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
	Get
		Return System.Data.MissingSchemaAction.Ignore
	End Get
	Set(ByVal Value As MissingSchemaAction)
	End Set
	End Property

	''' <summary>
	''' Each read returns a new empty collection, so mappings a caller adds to it are not kept.
	''' </summary>
	Public ReadOnly Property [TableMappings]() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
	Get
		' TableMappings is only used when mapping table and column names
		Dim collection As New DataTableMappingCollection
		Return collection
	End Get
	End Property

	''' <summary>
	''' Runs no query: it returns the dataset's existing tables in their order, whatever schemaType
	''' is, and an empty array for a dataset with no tables.
	''' </summary>
	Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim TablesArray(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(TablesArray, 0)
        Return TablesArray
	End Function

	Public Overridable Function [Update](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' This adapter only reads, so every Update call throws.
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates a zero-length parameter array on the first call and returns that same cached array
	''' afterwards.
	''' </summary>
	Public Overridable Function [GetFillParameters]() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
            Dim dbProvider As DbProviderFactory
            
            dbProvider = DbProviderFactories.GetFactory("System.Data.SqlClient")
            fillDataParameters = New DbParameter(-1) {}
        End If

        Return fillDataParameters
	End Function

	''' <summary>
	''' A typed dataset goes to the typed overload, which VB picks from the static type of the
	''' argument, and the result is the number of rows added. Any other dataset gets a temporary
	''' typed dataset that is filled and merged in, and the result is that temporary table's row
	''' count.
	''' </summary>
	Public Overridable Function [Fill](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwTempInventoryDataAdapter.Fill
        ' Covariance not supported in VB.NET
        vwTempInventorySet = TryCast(dataSet, vwTempInventoryDataSet)
        If (Not vwTempInventorySet Is Nothing) Then
            Return Fill(vwTempInventorySet)
        End If
        vwTempInventorySet = New vwTempInventoryDataSet
        Fill(vwTempInventorySet)
        dataSet.Merge(vwTempInventorySet)
        Return vwTempInventorySet.iTempInventory.Rows.Count
	End Function
	#End Region
	#Region " Paging "
		''' <summary>
		''' The routing is the same as in Fill, but both branches return 0 whatever was read.
		''' </summary>
		Public Overridable Function [FillPage](ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempInventoryDataAdapter.FillPage
            vwTempInventorySet = TryCast(dataSet, vwTempInventoryDataSet)
            If (Not vwTempInventorySet Is Nothing) Then
                Return FillPage(vwTempInventorySet, startRow, maxRows)
            End If
            vwTempInventorySet = New vwTempInventoryDataSet
            FillPage(vwTempInventorySet, startRow, maxRows)
            dataSet.Merge(vwTempInventorySet)
            Return 0
		End Function

		''' <summary>
		''' Initialize must run before GetReadWriteConnection, because it decides which transaction
		''' that call receives. The order strings are rebuilt here, so changes to Order made after
		''' construction apply. maxRows -1 selects the unpaged query.
		''' </summary>
		Public Overridable Function [Fill](ByVal dataSet As vwTempInventoryDataSet) As Integer Implements IvwTempInventoryDataAdapter.Fill
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwTempInventorySet = dataSet
			rowiTempInventory = vwTempInventorySet.iTempInventory.NewiTempInventoryRow
			orderString = GetOrderString(Order, True)
			reverseOrderString = GetOrderString(Order, False)
			
			Dim rowsBefore As Integer = dataSet.iTempInventory.Rows.Count
			Try
				Me.executePrivate(0, -1)
			
			Finally
				Cleanup()
			End Try

			' Subtracting the earlier count makes rows already in the table before this call not
			' count toward the result.
			Return dataSet.iTempInventory.Rows.Count - rowsBefore
		End Function

		''' <summary>
		''' startRow is the number of rows to skip and maxRows the page size; a negative maxRows
		''' falls back to the unpaged query. The result is always 0.
		''' </summary>
		Public Overridable Function FillPage(ByVal dataSet As vwTempInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTempInventoryDataAdapter.FillPage
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwTempInventorySet = dataSet
			rowiTempInventory = vwTempInventorySet.iTempInventory.NewiTempInventoryRow
			orderString = GetOrderString(Order, True)
			reverseOrderString = GetOrderString(Order, False)
			
			Try
				Me.executePrivate(startRow, maxRows)
			
			Finally
				Cleanup()
			End Try

			Return 0
		End Function

		''' <summary>
		''' Unlike the fills, this skips Initialize, so it uses whatever transaction and filter are
		''' set at the time of the call.
		''' </summary>
		Public Overridable Function GetRecordCount() As Integer Implements IvwTempInventoryDataAdapter.GetRecordCount
			Dim li_return_value As Integer

			Try
				li_return_value = GetInternalRecordCount()
			
			Finally
				Cleanup()
			End Try
			
			Return li_return_value
		End Function

		''' <summary>
		''' Uses the same join and filterString as the select queries, so the count equals the
		''' number of rows an unpaged Fill would read; a DBNull result becomes 0.
		''' </summary>
		Private Function GetInternalRecordCount() As Integer
			Dim sFromClause As String
			
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			sFromClause = ""
			' sFromClause is empty, so with no filter the statement ends right after the joins,
			' followed by two spaces.
			scmdbuf = "SELECT COUNT(*) FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID])" & filterString & sFromClause & "  " 
			cmiTempInventorySelect1 = connDefault.GetCommand(scmdbuf, False)
			cmiTempInventorySelect1.ErrorMask = cmiTempInventorySelect1.ErrorMask Or ErrorMask.RecordNotFound
			iTempInventorySelect1 = cmiTempInventorySelect1.FetchData
			If iTempInventorySelect1.IsDBNull(0) Then
				m_RecordCount = 0
			Else
				m_RecordCount = iTempInventorySelect1.GetInt32(0)
			End If
			iTempInventorySelect1.Close()
			Return m_RecordCount
		End Function

        ''' <summary>
        ''' Builds one of three queries. With no paging it is a plain select. For the first page it
        ''' is TOP maxRows. For a later page it nests queries: for example, startRow 20 and maxRows
        ''' 10 pick the first 20 TempInventoryIDs in order, take the TOP 10 IDs not among them, then
        ''' select those rows in order. This relies on TempInventoryID identifying one joined row.
        ''' </summary>
        Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
            Dim fieldCounter As Integer
			
			m_WhereString = "" & filterString & "  "
			
			If maxRows < 0 Then
				'NO paging
				scmdbuf = "SELECT TM1.[TempInventorySelected], TM1.[TempInventoryID], TM1.[InventoryID], T2.[ItemID], T3.[ItemNo], T2.[InventoryInStockQty] FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID])" & m_WhereString & "" & orderString & " "
			Else
				' Paging with TOP needs a fixed order, so without an Order TempInventoryID
				' ascending is used; the typed Fill and FillPage rebuild orderString on their next
				' call.
				If orderString = "" Then orderString = " ORDER BY TM1.[TempInventoryID]"
				If startRow = 0 Then
					'Retrieve the first page of data.
					scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[TempInventorySelected], TM1.[TempInventoryID], TM1.[InventoryID], T2.[ItemID], T3.[ItemNo], T2.[InventoryInStockQty] FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID])" & m_WhereString & "" & orderString & ""
				Else
					'Retrieve the nth page of data
					If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
						sWhereSep = " WHERE "
					Else
						sWhereSep = " AND "
					End If

					' The count uses the same filter. Example: 25 matching rows, startRow 20 and
					' maxRows 10 give m_TopRowCount 5; startRow 30 gives 0, and nothing is read.
					' The page query below still uses TOP maxRows; m_TopRowCount only decides the
					' early return.
					Dim totalRecords As Integer = GetInternalRecordCount()
					
					m_TopRowCount = CInt(IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0)))
					If m_TopRowCount = 0 Then
						' This returns before any reader is opened and before the Cleanup at the
						' end of this method, so the caller's Finally does the cleanup.
						Return
					End If
					
					
					scmdbuf = "SELECT TM1.[TempInventorySelected], TM1.[TempInventoryID], TM1.[InventoryID], T2.[ItemID], T3.[ItemNo], T2.[InventoryInStockQty] FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID]) WHERE TM1.[TempInventoryID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[TempInventoryID]  FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID])" & m_WhereString & "" & sWhereSep & "TM1.[TempInventoryID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[TempInventoryID]  FROM (([iTempInventory] TM1 INNER JOIN [iInventory] T2 ON T2.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = T2.[ItemID])" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
				End If
			End If
			cmiTempInventorySelect2 = connDefault.GetCommand(scmdbuf, False)
			cmiTempInventorySelect2.ErrorMask = cmiTempInventorySelect2.ErrorMask Or ErrorMask.RecordNotFound
			iTempInventorySelect2 = cmiTempInventorySelect2.FetchData
			fieldCounter = 0
			' Stops after maxRows rows. With maxRows -1, fieldCounter never equals it, so every
			' row the reader returns is copied.
			Do While cmiTempInventorySelect2.HasMoreRows AndAlso Not fieldCounter = maxRows
				m_TempInventorySelected = dsDefault.Db.GetBoolean(iTempInventorySelect2, 0, m__TempInventorySelectedIsNull)
				m_TempInventoryID = dsDefault.Db.GetInt64(iTempInventorySelect2, 1, m__TempInventoryIDIsNull)
				m_InventoryID = dsDefault.Db.GetInt64(iTempInventorySelect2, 2, m__InventoryIDIsNull)
				m_ItemID = dsDefault.Db.GetInt64(iTempInventorySelect2, 3, m__ItemIDIsNull)
				m_ItemNo = dsDefault.Db.GetString(iTempInventorySelect2, 4, m__ItemNoIsNull)
				m_InventoryInStockQty = dsDefault.Db.GetInt32(iTempInventorySelect2, 5, m__InventoryInStockQtyIsNull)

				rowiTempInventory = vwTempInventorySet.iTempInventory.NewiTempInventoryRow()
				' IIf returns Object, so the value is boxed into the column, and DBNull keeps a
				' null database value null in the row.
				rowiTempInventory("TempInventorySelected") = IIf(m__TempInventorySelectedIsNull, Convert.DBNull, m_TempInventorySelected)
				rowiTempInventory("TempInventoryID") = IIf(m__TempInventoryIDIsNull, Convert.DBNull, m_TempInventoryID)
				rowiTempInventory("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
				rowiTempInventory("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
				rowiTempInventory("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
				rowiTempInventory("InventoryInStockQty") = IIf(m__InventoryInStockQtyIsNull, Convert.DBNull, m_InventoryInStockQty)
				' Adding the row and then accepting it leaves each fetched row Unchanged, so the
				' dataset shows no pending inserts after a fill.
				AddRowItempinventory()
				fieldCounter = fieldCounter + 1
				' Read moves the reader forward, and its result decides whether the loop runs
				' again.
				cmiTempInventorySelect2.HasMoreRows = iTempInventorySelect2.Read
			Loop
			iTempInventorySelect2.Close()
			Cleanup()
		End Sub

   	''' <summary>
   	''' Every fill and count calls this from a Finally block, so it runs even when a query throws.
   	''' </summary>
   	Protected Sub Cleanup()
		dsDefault.Dispose()
   	End Sub

	''' <summary>
	''' rowiTempInventory must be a detached row made from this table and not yet added, or
	''' AddiTempInventoryRow throws.
	''' </summary>
	Private Sub AddRowItempinventory()
		vwTempInventorySet.iTempInventory.AddiTempInventoryRow(rowiTempInventory)
		rowiTempInventory.AcceptChanges()
	End Sub
	#End Region
#End Region
#Region " Filter Condition "
	''' <summary>
	''' Setting Filter recomputes filterString and filterStringCond through QueryHelper; the getter
	''' returns the raw condition as it was set.
	''' </summary>
	Public Property [Filter]() As String Implements IvwTempInventoryDataAdapter.Filter
	Get
		Return filterCondition
	End Get
	Set(ByVal Value As String)
		filterCondition = Value
		filterString = QueryHelper.GetFilterString(filterCondition)
		filterStringCond = QueryHelper.AddFilterString(filterCondition)
	End Set
	End Property
#End Region
#Region " Order by "
    ''' <summary>
    ''' GetOrderString casts every item to OrderAttribute and reads Count, so a list holding other
    ''' types, or Nothing, makes the next fill throw.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

	Private Sub Init_order_Itempinventory()
		Me.Order = New ArrayList
	End Sub
#End Region
#Region " Type-specific Friends "
#End Region
#Region " Type-specific Methods "
    ''' <summary>
    ''' For example, Attribute.ItemNo maps to "T3.[ItemNo]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region
#Region " Initialize "
	''' <summary>
	''' Resets the per-call buffers and value fields so nothing from a previous fill carries into
	''' this one; both ResourceManager instances are created again on every call.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__TempInventorySelectedIsNull = False
		m_TempInventorySelected = False
		m__TempInventoryIDIsNull = False
		m_TempInventoryID = 0
		m__InventoryIDIsNull = False
		m_InventoryID = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__InventoryInStockQtyIsNull = False
		m_InventoryInStockQty = 0
		
		' The slot is read when no transaction is set or when the current one came from the slot;
		' an explicitly assigned transaction is kept.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' This must come after the assignment above, because the Transaction setter sets the
			' flag to False.
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
