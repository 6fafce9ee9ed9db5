Imports System.ComponentModel
Imports Deklarit.Data

''' <summary>
''' Reads the iInventoryItemTracking rows whose SerialNumber is not empty into the
''' iInventoryItemTracking table of a vwSerialNumberDataSet, with optional filtering, sorting and
''' paging, and can also count those rows. Fill and FillPage each run Initialize first, which resets
''' the working fields and takes the transaction from the thread's named data slot unless a caller
''' set one. They then open a connection through the DataStore, rebuild the ORDER BY text from Order
''' and call executePrivate, which builds the SQL and turns each record into an accepted row. Filter
''' and Order are read only when a fill or count builds its SQL. Cleanup disposes the DataStore
''' after every operation, and Update always throws.
''' </summary>
Public Class vwSerialNumberDataAdapter
	Implements IDataAdapter, IvwSerialNumberDataAdapter

#Region "DataSet"
	''' <summary>
	''' The typed DataSet currently being filled, assigned by every Fill and FillPage and used by
	''' executePrivate and AddRowIinventoryitemtracking to create and add rows.
	''' </summary>
	Private vwSerialNumberSet As vwSerialNumberDataSet
#End Region

#Region "Variables"
	''' <summary>
	''' Transaction passed to GetReadWriteConnection, resolved by Initialize before each fill.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter, so Initialize reloads it from the slot on every fill until a caller assigns one.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' Result of QueryHelper.AddFilterString for the Filter text, concatenated straight between "
	''' WHERE " and the SerialNumber test with no separator added here.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	''' <summary>
	''' Ascending ORDER BY clause built from Order, or empty when Order has no items.
	''' </summary>
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As System.Data.Common.DbParameter
#End Region

	Public Enum Attribute
		InventoryID = 0
		SerialNumber = 1
	End Enum
	''' <summary>
	''' Indexed by the Attribute enum value, so entry positions must match InventoryID = 0 and
	''' SerialNumber = 1.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[InventoryID]", "TM1.[SerialNumber]"}

#Region "Attribute variable"
	Private rowiInventoryItemTracking As vwSerialNumberDataSet.iInventoryItemTrackingRow
#End Region

#Region "RecordCount variables"
	''' <summary>
	''' Result of the last COUNT(*) query, and 0 when the count came back as DBNull.
	''' </summary>
	Dim m_RecordCount As Int32
#End Region

	''' <summary>
	''' Rows remaining for the requested page, used only to skip the query when it is 0.
	''' </summary>
	Dim m_TopRowCount As Int32

#Region "dataAdapter in-line code"
	Dim m_InventoryID As Int64
	Dim scmdbuf As String
	Dim m_WhereString As String
	Dim sWhereSep As String
#End Region

	''' <summary>
	''' Null flags set by Db.GetInt64 and Db.GetString for the current record, which decide whether
	''' a column gets DBNull.
	''' </summary>
	Dim m__InventoryIDIsNull As Boolean
	Dim m__SerialNumberIsNull As Boolean
	Dim m_SerialNumber As String

#Region "Data Helpers Data Code Starts"
	''' <summary>
	''' Created once in the constructor and reused by every fill and count, and Cleanup calls its
	''' Dispose after each one.
	''' </summary>
	Dim dsDefault As DataStore
#End Region

#Region "Resource Managers"
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
#End Region

#Region "Vars to hold Commands and Readers for each table"
	Dim connDefault As ReadWriteConnection
	''' <summary>
	''' Select1 runs the COUNT(*) query and Select2 fetches the rows themselves.
	''' </summary>
	Dim cmiInventoryItemTrackingSelect1 As ReadWriteCommand
	Dim iInventoryItemTrackingSelect1 As IDataReader
	Dim cmiInventoryItemTrackingSelect2 As ReadWriteCommand
	Dim iInventoryItemTrackingSelect2 As IDataReader
#End Region

#Region "Constructor"
	Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		'Init_order
		Init_order_Iinventoryitemtracking()

		'make sure that the order default strings are set even if you initialize the class with
		'funtions like Fill and not immediately call the ADO.NET Style sub new class.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region

#Region "Data Adapter related Properties"
	''' <summary>
	''' Assigning a transaction clears daTransactionFromSlot, so Initialize keeps it, while
	''' assigning Nothing lets Initialize read the thread slot again.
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

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
#End Region

	''' <summary>
	''' Example: items (InventoryID, ascending) and (SerialNumber, descending) give " ORDER BY
	''' TM1.[InventoryID],  TM1.[SerialNumber] DESC" for True, and for False every direction is
	''' flipped, giving " ORDER BY  TM1.[InventoryID] DESC,  TM1.[SerialNumber]".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim sOrderBy As String
		Dim orderAttributeItem As OrderAttribute
		Dim sComma As String
		sOrderBy = ""
		sComma = ""

		' An empty list returns an empty string, so no ORDER BY is appended.
		If (ListOrder.Count > 0) Then
			sComma = " ORDER BY "
		End If

		For Each orderAttributeItem In ListOrder
			If orderAttributeItem.OrderAttributeAscending = AscendingOrder Then
				sOrderBy = sOrderBy + sComma + " " + orderAttributeItem.OrderAttributeString
			Else
				sOrderBy = sOrderBy + sComma + " " + orderAttributeItem.OrderAttributeString + " DESC"
			End If
			sComma = ", "
		Next
		Return sOrderBy

	End Function

	''' <summary>
	''' Always reports Passthrough, and assignments are ignored.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
			' nothing to do
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
			' nothing to do
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each call, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mc As New System.Data.Common.DataTableMappingCollection()
			Return mc
		End Get
	End Property

	''' <summary>
	''' Returns the DataSet's existing tables without touching the database, and schemaType is not
	''' used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim dta(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dta, 0)
		Return dta
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Caches an empty parameter array on the first call and returns it from then on.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim f As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			' nothing to do
			ReDim fillDataParameters(-1)
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' A typed DataSet is filled directly, while any other DataSet gets a temporary typed set that
	''' is filled, merged in, and whose row count is returned.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwSerialNumberDataAdapter.Fill, IDataAdapter.Fill
		vwSerialNumberSet = TryCast(dataSet, vwSerialNumberDataSet)
		If (Not vwSerialNumberSet Is Nothing) Then
			Return Fill(vwSerialNumberSet)
		Else
			vwSerialNumberSet = New vwSerialNumberDataSet()
			Fill(vwSerialNumberSet)
			dataSet.Merge(vwSerialNumberSet)
			Return vwSerialNumberSet.iInventoryItemTracking.Rows.Count
		End If
	End Function

	''' <summary>
	''' Returns 0 in both branches, because the typed overload also returns 0.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSerialNumberDataAdapter.FillPage
		vwSerialNumberSet = TryCast(dataSet, vwSerialNumberDataSet)
		If (Not vwSerialNumberSet Is Nothing) Then
			Return FillPage(vwSerialNumberSet, startRow, maxRows)
		Else
			vwSerialNumberSet = New vwSerialNumberDataSet()
			FillPage(vwSerialNumberSet, startRow, maxRows)
			dataSet.Merge(vwSerialNumberSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Initialize must run before GetReadWriteConnection because it resolves the transaction that
	''' the connection uses. The return value is the number of rows added, for example 3 rows before
	''' and 8 after gives 5.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As vwSerialNumberDataSet) As Integer Implements IvwSerialNumberDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwSerialNumberSet = dataSet
		rowiInventoryItemTracking = vwSerialNumberSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
		Try
			' startRow 0 and maxRows -1 choose the unpaged query, and the read loop's nRows <> -1
			' check never stops it early.
			Me.executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As vwSerialNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSerialNumberDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		vwSerialNumberSet = dataSet
		rowiInventoryItemTracking = vwSerialNumberSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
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
	''' Counts the rows that pass the filter and have a non-empty SerialNumber, without calling
	''' Initialize, so it uses the transaction resolved by the last fill.
	''' </summary>
	Public Overridable Overloads Function GetRecordCount() As Integer Implements IvwSerialNumberDataAdapter.GetRecordCount
		Try
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim fs As String
		' Uses the same filter and SerialNumber test as executePrivate, so the count matches the
		' rows a fill reads.
		fs = " WHERE " + filterString + "  [SerialNumber] <> ''"
		scmdbuf = "SELECT COUNT(*) FROM [iInventoryItemTracking] TM1" & fs & "  "
		cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.IgnoreNoRecCountErr
		iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
		' A DBNull count is treated as 0.
		If iInventoryItemTrackingSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
		End If
		iInventoryItemTrackingSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' Builds one of three queries: all rows when maxRows &lt; 0, TOP maxRows when startRow is 0,
	''' and otherwise a nested NOT IN query that skips the first startRow ordered IDs. Example:
	''' startRow 20 and maxRows 10 select the TOP 10 IDs that are not among the TOP 20, all under
	''' the same ordering.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE " + filterString + "  TM1.[SerialNumber] <> ''"

		Dim nCount As Int32
		If (maxRows >= 0) Then
			' Paging needs a fixed order so that TOP and NOT IN pick the same row sequence, and
			' this falls back to the ID column when Order is empty.
			If orderString = "" Then orderString = " ORDER BY TM1.[InventoryItemTrackingID]"
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryItemTrackingID]" + ", TM1.[InventoryID]" + ", TM1.[SerialNumber] " & _
				 		"FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + ""
			Else
				' m_WhereString was just set to start with " WHERE ", so the NOT IN test is joined
				' with " AND ".
				If (m_WhereString.TrimEnd(" "c) = "") Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				nCount = GetInternalRecordCount()

				' Example with maxRows 10 and startRow 20: a count of 40 gives 10, a count of 25
				' gives 5, and a count of 15 gives 0, which returns without querying.
				m_TopRowCount = IIf(nCount >= (startRow + maxRows), maxRows, IIf(nCount >= startRow, nCount - startRow, 0))
				If (m_TopRowCount = 0) Then
					Return
				End If

				scmdbuf = "SELECT TM1.[InventoryItemTrackingID]" + ", TM1.[InventoryID]" + ", TM1.[SerialNumber] " & _
							"FROM [iInventoryItemTracking] TM1 WHERE TM1.[InventoryItemTrackingID] IN ( SELECT T" + _
							"OP " + maxRows.ToString() + " TM1.[InventoryItemTrackingID]" + " " + _
							" FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + sWhereSep + "TM1.[InventoryItemTrackingID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryItemTrackingID]" + " " + _
							" FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""

			End If
		Else
			scmdbuf = "SELECT TM1.[InventoryItemTrackingID]" + ", TM1.[InventoryID]" + ", TM1.[SerialNumber] " + _
							"FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + " "
		End If


		' The loop reads the columns of the current record before calling Read, and stores Read's
		' result in HasMoreRows to decide whether to continue.
		cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.IgnoreNoRecCountErr
		iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()
		Dim nRows As Integer
		nRows = 0

		' Stops after maxRows rows, and column 0 (InventoryItemTrackingID) is selected only for
		' paging and is not copied into the row.
		While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso nRows <> maxRows

			m_InventoryID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
			m_SerialNumber = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 2, m__SerialNumberIsNull)

			rowiInventoryItemTracking = vwSerialNumberSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
			' A set null flag stores DBNull, and otherwise the buffered value is boxed into the
			' column.
			rowiInventoryItemTracking("InventoryID") = IIf(m__InventoryIDIsNull = True, System.Convert.DBNull, CType(m_InventoryID, Object))
			rowiInventoryItemTracking("SerialNumber") = IIf(m__SerialNumberIsNull = True, System.Convert.DBNull, CType(m_SerialNumber, Object))
			AddRowIinventoryitemtracking()
			nRows = nRows + 1
			cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
		End While
		iInventoryItemTrackingSelect2.Close()
		' The caller's Finally also calls Cleanup, so the DataStore is disposed on the
		' early-return path too.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose() ' this will dispose all connection objects.
	End Sub

#Region "Property to set the filter condition"
	''' <summary>
	''' AcceptChanges after adding leaves each fetched row Unchanged rather than Added.
	''' </summary>
	Private Sub AddRowIinventoryitemtracking()
		vwSerialNumberSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking)
		rowiInventoryItemTracking.AcceptChanges()
	End Sub


	''' <summary>
	''' Setting the filter also rebuilds filterString, which the next fill or count uses.
	''' </summary>
	Public Property Filter() As String Implements IvwSerialNumberDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
#End Region

#Region "Order Helper Code"
	Private Sub Init_order_Iinventoryitemtracking()
		Order = New ArrayList()
	End Sub

	''' <summary>
	''' OrderAttributeString is looked up from attributeNames once at construction, and the
	''' single-argument constructor defaults to ascending.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = vwSerialNumberDataAdapter.attributeNames(OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = vwSerialNumberDataAdapter.attributeNames(OrderAttributeName)
		End Sub
	End Class


	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		Return attributeNames(attributeValue)
	End Function

	''' <summary>
	''' Clears the per-record buffers and paging fields, then picks the transaction.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		scmdbuf = ""

		m_WhereString = ""

		m_RecordCount = 0

		sWhereSep = ""
		m_TopRowCount = 0

		m__InventoryIDIsNull = False
		m_InventoryID = 0
		m__SerialNumberIsNull = False
		m_SerialNumber = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			' The Transaction setter clears daTransactionFromSlot, so the next line must set it
			' back to True to mark the value as coming from the slot.
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
