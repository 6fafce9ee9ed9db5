' Loads xCompanies rows whose CompanyName equals a given customer name into a typed data set,
' either all at once or one page at a time, and counts such rows. Fill and FillPage call
' Initialize, open a connection on the current transaction, store the name as the single fill
' parameter, rebuild the ORDER BY text from Order, and then pass control to executePrivate, which
' builds the SQL, reads the rows and adds them. Filter text is placed ahead of the name test in
' each query. Cleanup disposes the data store after each fill or count. Writing back is not
' supported.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Resources

Public Class vwCustomerCompanyIDByCustomerNameDataAdapter
	Implements IvwCustomerCompanyIDByCustomerNameDataAdapter
	Implements System.Data.IDataAdapter
	
	''' <summary>
	''' Target set that executePrivate adds rows to; each Fill or FillPage call sets it.
	''' </summary>
	Private vwCustomerCompanyIDByCustomerNameSet As vwCustomerCompanyIDByCustomerNameDataSet
	''' <summary>
	''' Transaction used for connections. When it is Nothing or was taken from the thread slot,
	''' Initialize reloads it from the slot on each fill.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
	''' setter, so Initialize may replace it.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' filterCondition keeps the text given to Filter. filterString is that text after
	''' AddFilterString, and it is what the queries use.
	''' </summary>
	Private filterCondition, filterString, filterStringCond As String
	Private orderString, reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' SQL column text for each Attribute value, indexed by the enum; CompanyID (0) maps to the
	''' only entry.
	''' </summary>
	Private Shared attributeNames() As String = New [String]() {"TM1.[CompanyID]"}
	''' <summary>
	''' Holds one parameter, the customer name, which GetFillParameters creates on first use. The
	''' Fill overloads that take no name read its Value.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	Private rowxCompanies As vwCustomerCompanyIDByCustomerNameDataSet.xCompaniesRow
	''' <summary>
	''' Last count from GetInternalRecordCount; executePrivate uses it when paging.
	''' </summary>
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	Private m_CompanyID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__CompanyIDIsNull As Boolean
	Private m__CompanyNameIsNull As Boolean
	Private AV8strCust As String
	Private m_CompanyName As String
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxCompaniesSelect1 As Deklarit.Data.ReadWriteCommand
	Private xCompaniesSelect1 As System.Data.IDataReader
	Private cmxCompaniesSelect2 As Deklarit.Data.ReadWriteCommand
	Private xCompaniesSelect2 As System.Data.IDataReader
	
	Public Sub New()
		
		MyBase.New
		' Each instance gets its own DataStore built from the configured connection string and the
		' thread slot named for transactions; Cleanup disposes it at the end of each fill or
		' count.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		' Order starts empty, so orderString and reverseOrderString start as empty strings.
		Init_order_Xcompanies
		orderString = GetOrderString(Order)
		reverseOrderString = GetOrderString(Order, false)
	End Sub
	
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set
			daCurrentTransaction = Value
			' Setting a transaction here clears the slot flag, so Initialize keeps it instead of
			' reading the thread slot.
			daTransactionFromSlot = False
		End Set
	End Property
	
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Builds an ORDER BY clause from OrderAttribute items; an empty list gives an empty string.
	''' Items whose ascending flag equals AscendingOrder are written plain and the others get DESC,
	''' so passing False reverses each direction. Example: one ascending CompanyID item gives "
	''' ORDER BY  TM1.[CompanyID]" for True and " ORDER BY  TM1.[CompanyID] DESC" for False. Each
	''' item must be an OrderAttribute, or the cast in the loop fails.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, Optional ByVal AscendingOrder As Boolean = True) As String
		Dim itemOrder As OrderAttribute
		Dim listOrderString As String = ""
		Dim separator As String = ""
		If ListOrder.Count > 0 Then
			separator = " ORDER BY "
		End If
		For Each itemOrder In ListOrder
			If itemOrder.OrderAttributeAscending = AscendingOrder Then
				listOrderString = listOrderString & separator & " " & itemOrder.OrderAttributeString
			Else
				listOrderString = listOrderString & separator & " " & itemOrder.OrderAttributeString & " DESC"
			End If
			' After the first item the separator becomes a comma, so the ORDER BY keyword is
			' written once.
			separator = ", "
		Next itemOrder
		Return listOrderString
	End Function
	
	''' <summary>
	''' Always reports Passthrough; the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set
			
		End Set
	End Property
	
	''' <summary>
	''' Always reports Ignore; the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set
			
		End Set
	End Property
	
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' Returns a new empty collection on each call, so mappings a caller adds to it are not
			' kept.
			Return New System.Data.Common.DataTableMappingCollection
		End Get
	End Property
	
	''' <summary>
	''' Returns the set's existing tables in a new array and changes no schema; schemaType is not
	''' used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
	
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Rows can only be read; any Update call throws.
		Throw New System.InvalidOperationException
	End Function
	
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			' The array is created once, and later calls return the same one, so the name stored
			' by SetFillParameters stays available to the Fill overloads that take no name.
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim strCustomerName As System.Data.Common.DbParameter = factory.CreateParameter
			strCustomerName.ParameterName = "strCustomerName"
			strCustomerName.DbType = System.Data.DbType.[String]
			fillDataParameters = New System.Data.Common.DbParameter() {strCustomerName}
		End If
		Return fillDataParameters
	End Function
	
	''' <summary>
	''' The name is stored on every call. The parameter array is created first when it does
	''' not exist yet.
	''' </summary>
	Private Sub SetFillParameters(ByVal strCustomerName As String)
		If fillDataParameters Is Nothing Then
			GetFillParameters
		End If
		fillDataParameters(0).Value = strCustomerName
	End Sub
	
	Public Overridable Function Fill(ByVal dataSet As vwCustomerCompanyIDByCustomerNameDataSet, ByVal strCustomerName As String) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.Fill
		
		' Initialize must run before the connection is taken, because it may load
		' daCurrentTransaction from the thread slot.
		Initialize
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwCustomerCompanyIDByCustomerNameSet = dataSet
		' Stores the name so that later Fill or FillPage calls without a name reuse it.
		SetFillParameters(strCustomerName)
		
		AV8strCust = strCustomerName
		
		' Order may have changed since construction, so the clauses are rebuilt on each fill.
		orderString = GetOrderString(Order)
		reverseOrderString = GetOrderString(Order, false)
		
		' Returning the difference counts only the rows added by this call when the set already
		' held rows. Example: 3 rows before and 5 after return 2.
		Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
		Try
			
			' A maxRows of -1 selects every matching row with no TOP.
			executePrivate(0, -1)
		Finally
			' Runs even when the query throws, so the data store is disposed either way.
			Cleanup
		End Try
		
		Return dataSet.xCompanies.Rows.Count - rowsBefore
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As vwCustomerCompanyIDByCustomerNameDataSet, ByVal strCustomerName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.FillPage
		
		Initialize
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwCustomerCompanyIDByCustomerNameSet = dataSet
		SetFillParameters(strCustomerName)
		
		AV8strCust = strCustomerName
		
		orderString = GetOrderString(Order)
		reverseOrderString = GetOrderString(Order, false)
		
		Try
			
			executePrivate(startRow, maxRows)
		Finally
			Cleanup
		End Try
		
		' Always returns 0; the number of rows added has to be read from the data set.
		Return 0
	End Function
	
	''' <summary>
	''' Does not call Initialize, so it uses whatever transaction is already set.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strCustomerName As String) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.GetRecordCount
		Dim recordCount As Integer
		Try
			SetFillParameters(strCustomerName)
			recordCount = GetInternalRecordCount(strCustomerName)
		Finally
			Cleanup
		End Try
		Return recordCount
	End Function
	
	''' <summary>
	''' Counts by name and Filter.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strCustomerName As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' filterString goes right after WHERE, ahead of the name test. Columns here are
		' unqualified while the table still carries the TM1 alias.
		Dim whereString As String = " WHERE " & filterString & "  [CompanyName] = @strCustomerName"
		scmdbuf = "SELECT COUNT(*) FROM [xCompanies] TM1" & whereString & "  "
		cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)
		' The name parameter is added only when the command has none, so a command that already
		' carries it does not get a second one.
		If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerName",  System.Data.DbType.String, 250))
		End If
		cmxCompaniesSelect1.SetParameter(0, strCustomerName)
		cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.zeroRowsAffected
		xCompaniesSelect1 = cmxCompaniesSelect1.FetchData
		
		' A NULL count reads as 0.
		If xCompaniesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xCompaniesSelect1.GetInt32(0)
		End If
		xCompaniesSelect1.Close()
		Return m_RecordCount
		
	End Function
	
	''' <summary>
	''' When dataSet is not a vwCustomerCompanyIDByCustomerNameDataSet, a new typed set is
	''' filled and merged into it.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwCustomerCompanyIDByCustomerNameDataAdapter.Fill
		' TryCast gives Nothing for any other DataSet type, which selects the merge path.
		vwCustomerCompanyIDByCustomerNameSet = TryCast(dataSet,vwCustomerCompanyIDByCustomerNameDataSet)
		If Not (vwCustomerCompanyIDByCustomerNameSet Is Nothing) Then
			' Uses the stored fill parameter; throws ArgumentException when no name was ever set.
			Return Fill(vwCustomerCompanyIDByCustomerNameSet)
		Else
			vwCustomerCompanyIDByCustomerNameSet = New vwCustomerCompanyIDByCustomerNameDataSet
			Fill(vwCustomerCompanyIDByCustomerNameSet)
			dataSet.Merge(vwCustomerCompanyIDByCustomerNameSet)
			' Returns the row count of the temporary typed set, which is the number of rows merged
			' in by this call.
			Return vwCustomerCompanyIDByCustomerNameSet.xCompanies.Rows.Count
		End If
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.FillPage
		vwCustomerCompanyIDByCustomerNameSet = TryCast(dataSet,vwCustomerCompanyIDByCustomerNameDataSet)
		If Not (vwCustomerCompanyIDByCustomerNameSet Is Nothing) Then
			' Like Fill, this needs a name stored by an earlier call.
			Return FillPage(vwCustomerCompanyIDByCustomerNameSet, startRow, maxRows)
		Else
			vwCustomerCompanyIDByCustomerNameSet = New vwCustomerCompanyIDByCustomerNameDataSet
			FillPage(vwCustomerCompanyIDByCustomerNameSet, startRow, maxRows)
			dataSet.Merge(vwCustomerCompanyIDByCustomerNameSet)
			Return 0
		End If
	End Function
	
	Public Overridable Function Fill(ByVal dataSet As vwCustomerCompanyIDByCustomerNameDataSet) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.Fill
		If Not (fillDataParameters Is Nothing) Then
			' The Value comes from the last SetFillParameters call, that is, the last Fill,
			' FillPage or GetRecordCount that took a name.
			Return Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function
	
	Public Overridable Function FillPage(ByVal dataSet As vwCustomerCompanyIDByCustomerNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.FillPage
		If Not (fillDataParameters Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function
	
	''' <summary>
	''' Builds one of three queries: all rows when maxRows is negative, the first maxRows rows with
	''' TOP when startRow is 0, or otherwise a page cut out with nested TOP and NOT IN. It then
	''' copies CompanyID from each returned row into a new xCompanies row until the rows run out or
	''' maxRows rows have been added.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		
		m_WhereString = " WHERE " & filterString & "  TM1.[CompanyName] = @strCustomerName"
		
		
		If maxRows >= 0 Then
			' Paging needs a stable order, so CompanyID is used when Order is empty.
			If orderString = "" Then orderString = " ORDER BY TM1.[CompanyID]"
			If startRow = 0 Then
				' Example: maxRows 10 with an empty Order gives SELECT TOP 10 ... ORDER BY
				' TM1.[CompanyID].
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[CompanyID], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & "" & orderString & ""
				
			Else
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				
				
				' Counting first lets an empty page return before the paging query runs.
				m_RecordCount = GetInternalRecordCount(AV8strCust)
				' Rows left on the page: maxRows when a full page exists, the remainder when the
				' page is partial, otherwise 0. Example: 25 rows with startRow 20 and maxRows 10
				' give 5; 15 rows give 0.
				m_TopRowCount = IIf(m_RecordCount >= (startRow + maxRows), maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0))
				If m_TopRowCount = 0 Then
					' Returning here skips the read and the Cleanup below; the caller's Finally
					' still runs Cleanup.
					Return
				End If
				' Skips the first startRow IDs with NOT IN, takes the next maxRows IDs, then
				' sorts again. Example: startRow 20 and maxRows 10 take the TOP 10 of the IDs
				' not in the TOP 20. Without an Order, SQL Server does not guarantee which
				' rows TOP picks, so the pages then follow CompanyID.
				scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName] FROM [xCompanies] TM1 WHERE TM1.[CompanyID] IN ( SELECT TOP " & _
					maxRows.ToString & " TM1.[CompanyID]  FROM [xCompanies] TM1" & m_WhereString & "" & sWhereSep & _
					"TM1.[CompanyID] NOT IN ( SELECT TOP " & _
					startRow.ToString & " TM1.[CompanyID]  FROM [xCompanies] TM1" & _
					m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
				
				
			End If
		Else
			' No TOP and no forced order: rows come in Order, or in database order when Order is
			' empty.
			scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & "" & orderString & " "
			
		End If
		cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerName",  System.Data.DbType.String, 250))
		End If
		' Reads AV8strCust, which Fill and FillPage set after Initialize cleared it.
		cmxCompaniesSelect2.SetParameter(0, AV8strCust)
		cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.zeroRowsAffected
		xCompaniesSelect2 = cmxCompaniesSelect2.FetchData
		
		Dim i As Integer = 0
		' The current row is read before Read advances, so the loop relies on FetchData leaving
		' the reader on the first row and setting HasMoreRows. With maxRows -1, i never equals
		' maxRows, and only the end of the rows stops the loop.
		Do While ((cmxCompaniesSelect2.HasMoreRows) AndAlso (i <> maxRows))
			
			
			
			m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
			
			m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyNameIsNull)
			
			
			rowxCompanies = vwCustomerCompanyIDByCustomerNameSet.xCompanies.NewxCompaniesRow
			
			
			
			' Only CompanyID is copied into the row, and a NULL id becomes DBNull.
			rowxCompanies.Item("CompanyID") = IIf(m__CompanyIDIsNull, System.Convert.DBNull, m_CompanyID)
			
			
			AddRowXcompanies
			i = i + 1
			
			cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read
		Loop
		
		
		xCompaniesSelect2.Close
		Cleanup
		
	End Sub
	
	
	Protected Sub Cleanup()
		
		dsDefault.Dispose
	End Sub
	
	Private Sub AddRowXcompanies()
		vwCustomerCompanyIDByCustomerNameSet.xCompanies.AddxCompaniesRow(rowxCompanies)
		' AcceptChanges marks the row Unchanged, so filled rows do not show up as pending inserts.
		rowxCompanies.AcceptChanges
	End Sub
	
	Public Property Filter() As String Implements IvwCustomerCompanyIDByCustomerNameDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set
			
			filterCondition = Value
			' The raw condition goes through AddFilterString. Fill, FillPage and
			' GetRecordCount use the result.
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	
	Private Sub Init_order_Xcompanies()
		Order = New ArrayList
		
	End Sub
	
	''' <summary>
	''' Maps an Attribute to its SQL column text by enum index.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
	
	
	''' <summary>
	''' Resets per-fill state. When no Transaction was set, the one in the thread's named data
	''' slot is taken.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		AV8strCust = ""
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__CompanyIDIsNull = False
		m_CompanyID = 0
		m__CompanyNameIsNull = False
		m_CompanyName = ""
		' Reading the slot again on each fill picks up the thread's current transaction; a
		' transaction set through the property is kept.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' The setter clears daTransactionFromSlot, so the next line sets the flag back to
			' True.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
				System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub
	
	''' <summary>
	''' One ORDER BY entry: the column, its direction, and the column text, looked up once in
	''' attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			' The default direction is ascending.
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class
	
	Enum Attribute
		CompanyID
	End Enum
End Class
