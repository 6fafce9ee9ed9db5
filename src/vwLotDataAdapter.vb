Imports System.Data.Common
Imports System.Resources
Imports System.Reflection

Imports Deklarit.Data

''' <summary>
''' Reads rows of [iLot] into a vwLotDataSet, all at once or one page at a time, with an optional
''' filter and sort order; it cannot write back, because Update throws.
''' </summary>
Public Class vwLotDataAdapter
	Implements System.Data.IDataAdapter, IvwLotDataAdapter
#Region " Type-specific Attributes "
	
	''' <summary>
	''' Values index attributeNames, so LotID is 0 and LotDescription 1; the enum and that array
	''' must keep the same order.
	''' </summary>
	Public Enum Attribute
		LotID
		LotDescription
	End Enum
#End Region
#Region " Variables "
	Private vwLotSet As vwLotDataSet
	''' <summary>
	''' Either set through Transaction or read from the thread's named data slot by Initialize;
	''' daTransactionFromSlot records which, so only a slot-derived transaction is read again on the
	''' next fill.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As DbParameter
	Private rowiLot As vwLotDataSet.iLotRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	Private m_LotID As Long
	Private m_LotDescription As String
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__LotIDIsNull As Boolean
	Private m__LotDescriptionIsNull As Boolean
	''' <summary>
	''' One store serves every query this adapter runs; Cleanup disposes it at the end of each Fill,
	''' FillPage and GetRecordCount.
	''' </summary>
	Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmiLotSelect1 As ReadWriteCommand
	Private iLotSelect1 As IDataReader
	Private cmiLotSelect2 As ReadWriteCommand
	Private iLotSelect2 As IDataReader
	''' <summary>
	''' Column expressions qualified with the TM1 alias used by every query, indexed by Attribute.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[LotID]", _
		"TM1.[LotDescription]" _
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
        ''' <summary>
        ''' An Attribute value outside the enum's range makes the attributeNames lookup throw.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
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
	''' <summary>
	''' Starts with an empty Order list, so both order strings are empty until Order is filled and a
	''' fill recomputes them.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		Init_order_Ilot()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region
#Region " DataAdapter "
	''' <summary>
	''' Builds the ORDER BY clause from OrderAttribute items, flipping each direction when
	''' ascendingOrder is False. For [LotID ascending, LotDescription descending] and True the
	''' result is " ORDER BY  TM1.[LotID],  TM1.[LotDescription] DESC"; with False it is " ORDER BY
	''' TM1.[LotID] DESC,  TM1.[LotDescription]". An empty list yields an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal listOrder As ArrayList, ByVal ascendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim oAttr As vwLotDataAdapter.OrderAttribute
		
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
			' Clearing the flag keeps a transaction set here from being replaced by Initialize;
			' setting Nothing lets Initialize read the thread slot again.
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
		End Property

	#End Region
	#Region " System.Data.IDataAdapter Implementation "
	Public Property [MissingMappingAction]() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
	Get
		Return System.Data.MissingMappingAction.Passthrough
	End Get
	Set(ByVal Value As MissingMappingAction)
	End Set
	End Property

	Public Property [MissingSchemaAction]() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
	Get
		Return System.Data.MissingSchemaAction.Ignore
	End Get
	Set(ByVal Value As MissingSchemaAction)
	End Set
	End Property

	''' <summary>
	''' A new empty collection is built on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property [TableMappings]() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
	Get
		' TableMappings is only used when mapping table and column names
		Dim collection As New DataTableMappingCollection
		Return collection
	End Get
	End Property

	Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the data set's existing tables without querying the database; with no tables the
        ' array is empty.
        Dim TablesArray(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(TablesArray, 0)
        Return TablesArray
	End Function

	Public Overridable Function [Update](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	Public Overridable Function [GetFillParameters]() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Created once and cached; it holds zero parameters.
		If (fillDataParameters Is Nothing) Then
            Dim dbProvider As DbProviderFactory
            
            dbProvider = DbProviderFactories.GetFactory("System.Data.SqlClient")
            fillDataParameters = New DbParameter(-1) {}
        End If

        Return fillDataParameters
	End Function

	''' <summary>
	''' A vwLotDataSet is filled directly. Any other data set gets a temporary vwLotDataSet that is
	''' filled and merged in; the count returned is every row read, and because iLot has no key,
	''' Merge adds rows instead of matching existing ones.
	''' </summary>
	Public Overridable Function [Fill](ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwLotDataAdapter.Fill
        ' Covariance not supported in VB.NET
        vwLotSet = TryCast(dataSet, vwLotDataSet)
        If (Not vwLotSet Is Nothing) Then
            Return Fill(vwLotSet)
        End If
        vwLotSet = New vwLotDataSet
        Fill(vwLotSet)
        dataSet.Merge(vwLotSet)
        Return vwLotSet.iLot.Rows.Count
	End Function
	#End Region
	#Region " Paging "
		''' <summary>
		''' Same routing as Fill; for any data set the result is 0.
		''' </summary>
		Public Overridable Function [FillPage](ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLotDataAdapter.FillPage
            vwLotSet = TryCast(dataSet, vwLotDataSet)
            If (Not vwLotSet Is Nothing) Then
                Return FillPage(vwLotSet, startRow, maxRows)
            End If
            vwLotSet = New vwLotDataSet
            FillPage(vwLotSet, startRow, maxRows)
            dataSet.Merge(vwLotSet)
            Return 0
		End Function

		''' <summary>
		''' Order is read again here, so changes to Order made after construction take effect; the
		''' result is the number of rows added, measured against the count before the query.
		''' </summary>
		Public Overridable Function [Fill](ByVal dataSet As vwLotDataSet) As Integer Implements IvwLotDataAdapter.Fill
			' Initialize must run before the connection is taken, since it may load the
			' transaction from the thread slot.
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwLotSet = dataSet
			rowiLot = vwLotSet.iLot.NewiLotRow
			orderString = GetOrderString(Order, True)
			reverseOrderString = GetOrderString(Order, False)
			
			Dim rowsBefore As Integer = dataSet.iLot.Rows.Count
			' Cleanup runs even when the query throws.
			Try
				Me.executePrivate(0, -1)
			
			Finally
				Cleanup()
			End Try

			Return dataSet.iLot.Rows.Count - rowsBefore
		End Function

		''' <summary>
		''' startRow is the number of matching rows to skip and maxRows the page size; a negative
		''' maxRows loads every row, as Fill does.
		''' </summary>
		Public Overridable Function FillPage(ByVal dataSet As vwLotDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLotDataAdapter.FillPage
			Initialize()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			vwLotSet = dataSet
			rowiLot = vwLotSet.iLot.NewiLotRow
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
		''' Counts rows matching the current Filter; it does not call Initialize, so it uses the
		''' transaction as last set or loaded.
		''' </summary>
		Public Overridable Function GetRecordCount() As Integer Implements IvwLotDataAdapter.GetRecordCount
			Dim li_return_value As Integer

			Try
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
			scmdbuf = "SELECT COUNT(*) FROM [iLot] TM1" & filterString & sFromClause & "  " 
			cmiLotSelect1 = connDefault.GetCommand(scmdbuf, False)
			cmiLotSelect1.ErrorMask = cmiLotSelect1.ErrorMask Or ErrorMask.RecordNotFound
			iLotSelect1 = cmiLotSelect1.FetchData
			' A NULL count reads as 0.
			If iLotSelect1.IsDBNull(0) Then
				m_RecordCount = 0
			Else
				m_RecordCount = iLotSelect1.GetInt32(0)
			End If
			iLotSelect1.Close()
			Return m_RecordCount
		End Function

        ''' <summary>
        ''' Builds one of three SELECT statements (all rows, first page, later page) and appends
        ''' each row read to iLot.
        ''' </summary>
        Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
            Dim readRows As Integer
			
			' filterString is appended right after the table alias, and a non-blank one is later
			' joined with AND, so when set it carries its own WHERE keyword; with no filter this
			' string is only spaces.
			m_WhereString = "" & filterString & "  "
			
			If maxRows < 0 Then
				'NO paging
				scmdbuf = "SELECT TM1.[LotID], TM1.[LotDescription] FROM [iLot] TM1" & m_WhereString & "" & orderString & " "
			Else
				' TOP-based paging needs a fixed order, so LotID ascending is used when Order is
				' empty; only orderString changes.
				If orderString = "" Then orderString = " ORDER BY TM1.[LotID]"
				If startRow = 0 Then
					'Retrieve the first page of data.
					scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[LotID], TM1.[LotDescription] FROM [iLot] TM1" & m_WhereString & "" & orderString & ""
				Else
					'Retrieve the nth page of data
					If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
						' With a blank filter the NOT IN condition opens the WHERE clause;
						' otherwise it is joined to the filter with AND.
						sWhereSep = " WHERE "
					Else
						sWhereSep = " AND "
					End If

					' A separate COUNT query on the same connection sizes the requested page.
					Dim totalRecords As Integer = GetInternalRecordCount()
					
					' Rows on the requested page: with 25 matching rows, startRow 20 and maxRows
					' 10, 25 < 30 but 25 >= 20, giving 5; with 15 rows it is 0 and the method
					' returns without running the SELECT.
					m_TopRowCount = CInt(IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0)))
					If m_TopRowCount = 0 Then
						Return
					End If
					
					
					' The innermost TOP startRow picks the LotIDs to skip, the middle TOP maxRows
					' takes the next LotIDs not among them, and the outer query reads those lots
					' in the same order; this relies on LotID identifying each row.
					scmdbuf = "SELECT TM1.[LotID], TM1.[LotDescription] FROM [iLot] TM1 WHERE TM1.[LotID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[LotID]  FROM [iLot] TM1" & m_WhereString & "" & sWhereSep & "TM1.[LotID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[LotID]  FROM [iLot] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
				End If
			End If
			cmiLotSelect2 = connDefault.GetCommand(scmdbuf, False)
			cmiLotSelect2.ErrorMask = cmiLotSelect2.ErrorMask Or ErrorMask.RecordNotFound
			iLotSelect2 = cmiLotSelect2.FetchData
			readRows = 0
			' The current row is read before Read is called, so FetchData leaves the reader on the
			' first row and sets HasMoreRows; readRows never equals a negative maxRows, so without
			' paging every row is read.
			Do While cmiLotSelect2.HasMoreRows AndAlso Not readRows = maxRows
				m_LotID = dsDefault.Db.GetInt64(iLotSelect2, 0, m__LotIDIsNull)
				m_LotDescription = dsDefault.Db.GetString(iLotSelect2, 1, m__LotDescriptionIsNull)

				rowiLot = vwLotSet.iLot.NewiLotRow()
				' The null flags set by the reads decide whether a column receives DBNull.
				rowiLot("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
				rowiLot("LotDescription") = IIf(m__LotDescriptionIsNull, Convert.DBNull, m_LotDescription)
				AddRowIlot()
				readRows = readRows + 1
				cmiLotSelect2.HasMoreRows = iLotSelect2.Read
			Loop
			iLotSelect2.Close()
			' The store is disposed here as well as in the callers' Finally blocks; the early
			' return for an empty page skips this line.
			Cleanup()
		End Sub

   	Protected Sub Cleanup()
		dsDefault.Dispose()
   	End Sub

	Private Sub AddRowIlot()
		vwLotSet.iLot.AddiLotRow(rowiLot)
		' AcceptChanges marks each loaded row Unchanged, so rows read from the database do not
		' show as pending inserts.
		rowiLot.AcceptChanges()
	End Sub
	#End Region
#End Region
#Region " Filter Condition "
	Public Property [Filter]() As String Implements IvwLotDataAdapter.Filter
	Get
		Return filterCondition
	End Get
	Set(ByVal Value As String)
		' QueryHelper reformats the condition at assignment, so every later query uses the latest
		' Filter.
		filterCondition = Value
		filterString = QueryHelper.GetFilterString(filterCondition)
		filterStringCond = QueryHelper.AddFilterString(filterCondition)
	End Set
	End Property
#End Region
#Region " Order by "
    ''' <summary>
    ''' Holds OrderAttribute items; it must not be Nothing when a fill runs, since GetOrderString
    ''' reads Count.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

	Private Sub Init_order_Ilot()
		Me.Order = New ArrayList
	End Sub
#End Region
#Region " Type-specific Friends "
#End Region
#Region " Type-specific Methods "
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region
#Region " Initialize "
	''' <summary>
	''' Resets the per-query fields so values from the previous fill do not carry over.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__LotIDIsNull = False
		m_LotID = 0
		m__LotDescriptionIsNull = False
		m_LotDescription = ""
		
		' Assigning through the Transaction property clears daTransactionFromSlot, so the flag is
		' set back to True afterwards; a transaction set by the caller is left as it is.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
