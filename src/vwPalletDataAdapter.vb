Imports System.Data.Common
Imports System.Resources
Imports System.Reflection

Imports Deklarit.Data

Public Class vwPalletDataAdapter
	Implements System.Data.IDataAdapter, IvwPalletDataAdapter
#Region " Type-specific Attributes "
	
	Public Enum Attribute
		PalletID
		PalletDescription
	End Enum
#End Region
#Region " Variables "
	''' <summary>
	''' Typed set receiving rows. Each fill overload assigns it before executePrivate runs, so calls
	''' on one instance must not overlap.
	''' </summary>
	Private vwPalletSet As vwPalletDataSet
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' Filter text from QueryHelper.GetFilterString, appended directly after the table alias in the
	''' count and select statements. A non-empty value therefore has to bring its own WHERE keyword.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As DbParameter
	Private rowiPallet As vwPalletDataSet.iPalletRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	Private m_PalletID As Long
	Private m_PalletDescription As String
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__PalletIDIsNull As Boolean
	Private m__PalletDescriptionIsNull As Boolean
	''' <summary>
	''' SQL Server data store through System.Data.SqlClient with the configured connection string.
	''' Cleanup disposes it after each fill and count.
	''' </summary>
	Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmiPalletSelect1 As ReadWriteCommand
	Private iPalletSelect1 As IDataReader
	Private cmiPalletSelect2 As ReadWriteCommand
	Private iPalletSelect2 As IDataReader
	''' <summary>
	''' Indexed by the Attribute enum, so entries follow its order: PalletID at 0 and
	''' PalletDescription at 1.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[PalletID]", _
		"TM1.[PalletDescription]" _
	}
#End Region
#Region " Inner classes "
    ''' <summary>
    ''' This class represents an attribute of a ORDER BY clause
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
			' The enum value is the array index, so an Attribute member without a matching entry
			' fails here.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region
#Region " Constructors "
	Public Sub New()
		MyBase.New()
		
		' Order starts as an empty list, so both order strings are "" until entries are added.
		Init_order_Ipallet()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region
#Region " DataAdapter "
	Public Shared Function GetOrderString(ByVal listOrder As ArrayList, ByVal ascendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim oAttr As vwPalletDataAdapter.OrderAttribute
		
		' Example with PalletID ascending and PalletDescription descending. True gives " ORDER BY
		' TM1.[PalletID],  TM1.[PalletDescription] DESC", and False gives " ORDER BY
		' TM1.[PalletID] DESC,  TM1.[PalletDescription]", so every direction is reversed.
		sResult = ""
		sSep = ""
		If listOrder.Count > 0 Then sSep = " ORDER BY "
		For Each oAttr In listOrder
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
		Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			' An explicit assignment clears the slot flag, so Initialize no longer replaces this
			' transaction.
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
		End Property

	#End Region
	#Region " System.Data.IDataAdapter Implementation "
	Public Property [MissingMappingAction]() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
	Get
		' Always Passthrough; assignments are ignored.
		Return System.Data.MissingMappingAction.Passthrough
	End Get
	Set(ByVal Value As MissingMappingAction)
	End Set
	End Property

	Public Property [MissingSchemaAction]() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
	Get
		' Always Ignore; assignments are ignored.
		Return System.Data.MissingSchemaAction.Ignore
	End Get
	Set(ByVal Value As MissingSchemaAction)
	End Set
	End Property

	Public ReadOnly Property [TableMappings]() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
	Get
		' TableMappings is only used when mapping table and column names
		Dim collection As New DataTableMappingCollection
		' A new collection on every read, so nothing added to it is kept.
		Return collection
	End Get
	End Property

	Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Copies the data set's existing tables into an array without querying the database.
        Dim TablesArray(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(TablesArray, 0)
        Return TablesArray
	End Function

	Public Overridable Function [Update](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Every call throws; this adapter never writes.
		Throw New InvalidOperationException()
	End Function

	Public Overridable Function [GetFillParameters]() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The query takes no parameters, so the array built on first call and returned afterwards
		' is empty.
		If (fillDataParameters Is Nothing) Then
            Dim dbProvider As DbProviderFactory
            
            dbProvider = DbProviderFactories.GetFactory("System.Data.SqlClient")
            fillDataParameters = New DbParameter(-1) {}
        End If

        Return fillDataParameters
	End Function

	Public Overridable Function [Fill](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPalletDataAdapter.Fill
        ' Covariance not supported in VB.NET
        vwPalletSet = TryCast(dataSet, vwPalletDataSet)
        ' A typed set is filled directly. Otherwise a temporary typed set is filled, merged into
        ' the caller's set, and its row count returned.
        If (Not vwPalletSet Is Nothing) Then
            Return Fill(vwPalletSet)
        End If
        vwPalletSet = New vwPalletDataSet
        Fill(vwPalletSet)
        dataSet.Merge(vwPalletSet)
        Return vwPalletSet.iPallet.Rows.Count
	End Function
	#End Region
	#Region " Paging "
		Public Overridable Function [FillPage](ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPalletDataAdapter.FillPage
            vwPalletSet = TryCast(dataSet, vwPalletDataSet)
            ' Same dispatch as Fill. The result is always 0.
            If (Not vwPalletSet Is Nothing) Then
                Return FillPage(vwPalletSet, startRow, maxRows)
            End If
            vwPalletSet = New vwPalletDataSet
            FillPage(vwPalletSet, startRow, maxRows)
            dataSet.Merge(vwPalletSet)
            Return 0
		End Function

		Public Overridable Function [Fill](ByVal dataSet As vwPalletDataSet) As Integer Implements IvwPalletDataAdapter.Fill
			' Initialize runs first so the reset fields and any thread transaction are in place
			' before the connection is opened.
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwPalletSet = dataSet
			rowiPallet = vwPalletSet.iPallet.NewiPalletRow
			orderString = GetOrderString(Order, True)
			reverseOrderString = GetOrderString(Order, False)
			
			' Rows are appended to what the set already holds, so the result is only the increase.
			' For example, 4 before and 10 after returns 6.
			Dim rowsBefore As Integer = dataSet.iPallet.Rows.Count
			Try
				Me.executePrivate(0, -1)
			
			Finally
				Cleanup()
			End Try

			Return dataSet.iPallet.Rows.Count - rowsBefore
		End Function

		Public Overridable Function FillPage(ByVal dataSet As vwPalletDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPalletDataAdapter.FillPage
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwPalletSet = dataSet
			rowiPallet = vwPalletSet.iPallet.NewiPalletRow
			orderString = GetOrderString(Order, True)
			reverseOrderString = GetOrderString(Order, False)
			
			Try
				Me.executePrivate(startRow, maxRows)
			
			Finally
				Cleanup()
			End Try

			Return 0
		End Function

		Public Overridable Function GetRecordCount() As Integer Implements IvwPalletDataAdapter.GetRecordCount
			Dim li_return_value As Integer

			Try
				' This path does not call Initialize, so the transaction is whatever Transaction
				' last held.
				li_return_value = GetInternalRecordCount()
			
			Finally
				Cleanup()
			End Try
			
			Return li_return_value
		End Function

		Private Function GetInternalRecordCount() As Integer
			Dim sFromClause As String
			
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			sFromClause = ""
			' The total covers the whole table narrowed only by filterString, because sFromClause
			' is always empty.
			scmdbuf = "SELECT COUNT(*) FROM [iPallet] TM1" & filterString & sFromClause & "  " 
			cmiPalletSelect1 = connDefault.GetCommand(scmdbuf, False)
			cmiPalletSelect1.ErrorMask = cmiPalletSelect1.ErrorMask Or ErrorMask.RecordNotFound
			iPalletSelect1 = cmiPalletSelect1.FetchData
			' A NULL count is treated as 0.
			If iPalletSelect1.IsDBNull(0) Then
				m_RecordCount = 0
			Else
				m_RecordCount = iPalletSelect1.GetInt32(0)
			End If
			iPalletSelect1.Close()
			Return m_RecordCount
		End Function

        Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
            Dim readRows As Integer
			
			' Just the filter text plus padding, so it is blank when no filter is set.
			m_WhereString = "" & filterString & "  "
			
			If maxRows < 0 Then
				'NO paging
				scmdbuf = "SELECT TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1" & m_WhereString & "" & orderString & " "
			Else
				' Paging needs a fixed order, so PalletID is used when Order is empty.
				If orderString = "" Then orderString = " ORDER BY TM1.[PalletID]"
				If startRow = 0 Then
					'Retrieve the first page of data.
					scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1" & m_WhereString & "" & orderString & ""
				Else
					'Retrieve the nth page of data
					If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
						' Reached only without a filter. The page query then opens its own WHERE
						' before the NOT IN test.
						sWhereSep = " WHERE "
					Else
						' With a filter present, the NOT IN test is joined to it.
						sWhereSep = " AND "
					End If

					' Example: 25 records, startRow 20 and maxRows 10 give m_TopRowCount 5. With
					' 18 records it is 0, the method returns, and the page query never runs.
					Dim totalRecords As Integer = GetInternalRecordCount()
					
					m_TopRowCount = CInt(IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0)))
					If m_TopRowCount = 0 Then
						Return
					End If
					
					
					' The innermost subquery takes the first startRow PalletIDs in order, the
					' middle one takes the next maxRows IDs not among them, and the outer query
					' returns those rows sorted. With startRow 20 and maxRows 10 this yields rows
					' 21 to 30.
					scmdbuf = "SELECT TM1.[PalletID], TM1.[PalletDescription] FROM [iPallet] TM1 WHERE TM1.[PalletID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[PalletID]  FROM [iPallet] TM1" & m_WhereString & "" & sWhereSep & "TM1.[PalletID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[PalletID]  FROM [iPallet] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
				End If
			End If
			cmiPalletSelect2 = connDefault.GetCommand(scmdbuf, False)
			cmiPalletSelect2.ErrorMask = cmiPalletSelect2.ErrorMask Or ErrorMask.RecordNotFound
			iPalletSelect2 = cmiPalletSelect2.FetchData
			readRows = 0
			' With maxRows -1 the counter never equals it, so all rows are read. The current row
			' is consumed before Read moves on.
			Do While cmiPalletSelect2.HasMoreRows AndAlso Not readRows = maxRows
				m_PalletID = dsDefault.Db.GetInt64(iPalletSelect2, 0, m__PalletIDIsNull)
				m_PalletDescription = dsDefault.Db.GetString(iPalletSelect2, 1, m__PalletDescriptionIsNull)

				rowiPallet = vwPalletSet.iPallet.NewiPalletRow()
				' IIf returns an Object, so each column gets DBNull when its null flag was set and
				' the value otherwise.
				rowiPallet("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
				rowiPallet("PalletDescription") = IIf(m__PalletDescriptionIsNull, Convert.DBNull, m_PalletDescription)
				AddRowIpallet()
				readRows = readRows + 1
				cmiPalletSelect2.HasMoreRows = iPalletSelect2.Read
			Loop
			iPalletSelect2.Close()
			Cleanup()
		End Sub

   	Protected Sub Cleanup()
		' Disposes the data store. The Finally blocks in the callers repeat it, so it also runs
		' after an exception or an early return.
		dsDefault.Dispose()
   	End Sub

	Private Sub AddRowIpallet()
		vwPalletSet.iPallet.AddiPalletRow(rowiPallet)
		' AcceptChanges leaves the row Unchanged, so the filled set has no pending inserts.
		rowiPallet.AcceptChanges()
	End Sub
	#End Region
#End Region
#Region " Filter Condition "
	Public Property [Filter]() As String Implements IvwPalletDataAdapter.Filter
	Get
		Return filterCondition
	End Get
	Set(ByVal Value As String)
		filterCondition = Value
		' The queries use filterString; filterStringCond is kept next to it from AddFilterString.
		filterString = QueryHelper.GetFilterString(filterCondition)
		filterStringCond = QueryHelper.AddFilterString(filterCondition)
	End Set
	End Property
#End Region
#Region " Order by "
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

	Private Sub Init_order_Ipallet()
		' An empty list rather than Nothing, since GetOrderString reads Count.
		Me.Order = New ArrayList
	End Sub
#End Region
#Region " Type-specific Friends "
#End Region
#Region " Type-specific Methods "
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Works for every Attribute member because the array holds one name per member in enum
        ' order.
        Return attributeNames(attribute)
    End Function
#End Region
#Region " Initialize "
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__PalletIDIsNull = False
		m_PalletID = 0
		m__PalletDescriptionIsNull = False
		m_PalletDescription = ""
		
		' Loads the transaction from the thread's named slot when none is set or the current one
		' came from the slot. An empty slot yields Nothing and is checked again on the next fill.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
