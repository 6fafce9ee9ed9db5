Option Strict Off
Option Explicit On
Option Infer Off

Imports System.Data.Common
Imports Deklarit.Data

#Region "Summary"
' ADO.NET DataSet Compliant Data Adapter (returns Standalone DataSet)
#End Region
''' <summary>
''' Fills the typed dataset with the SaleOrderID of every iSaleOrder row whose SaleOrderNo
''' matches, optionally filtered, sorted and paged. Update is not supported.
''' </summary>
Public Class vwSaleOrderBySaleOrderNoDataAdapter
	' **********************
	'    Public variables
	' **********************
	Implements IDataAdapter
	Implements IvwSaleOrderBySaleOrderNoDataAdapter
	Private vwSaleOrderBySaleOrderNoSet As vwSaleOrderBySaleOrderNoDataSet
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters As DbParameter()

	Private rowiSaleOrder As vwSaleOrderBySaleOrderNoDataSet.iSaleOrderRow

	Private m_RecordCount As Int32
	Private m_TopRowCount As Integer
	Private m_SaleOrderID As Int64

	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String

	Private m__SaleOrderIDIsNull As Boolean
	''' <summary>
	''' Indexed by the Attribute enum value; a new enum member needs its column at the same
	''' index here.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[SaleOrderID]"}
	Private m__SaleOrderNoIsNull As Boolean

	Private AV8strSale As String
	Private m_SaleOrderNo As String

	Private dsDefault As New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private resourceManager As Resources.ResourceManager
	Private resourceManagerTables As Resources.ResourceManager
	Private connDefault As ReadWriteConnection

	Private cmiSaleOrderSelect1 As ReadWriteCommand
	Private iSaleOrderSelect1 As IDataReader
	Private cmiSaleOrderSelect2 As ReadWriteCommand
	Private iSaleOrderSelect2 As IDataReader
	Public Enum Attribute
		SaleOrderID
	End Enum

	' **********************
	'    Constructors
	' **********************
	Public Sub New()
		Init_order_Isaleorder()


		' Set orderString to string used in order by with respect to page sorting
		orderString = GetOrderString(Order, True)

		' Set reverseOrderString to reverse of above page
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	' *****************************
	'    Public Property Interface
	' *****************************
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

	''' <summary>
	''' Entries whose direction matches AscendingOrder are written plain, the others get DESC,
	''' so passing False reverses the whole sort. Example: one ascending SaleOrderID entry gives
	''' " ORDER BY  TM1.[SaleOrderID]" for True and the same with " DESC" for False. An empty
	''' list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim d_Order As String = ""
		Dim sOrderSep As String = ""
		Dim Attrib As vwSaleOrderBySaleOrderNoDataAdapter.OrderAttribute

		If (ListOrder.Count > 0) Then
			sOrderSep = " ORDER BY "
		End If
		For Each Attrib In ListOrder
			If (Attrib.OrderAttributeAscending = AscendingOrder) Then
				d_Order = d_Order & sOrderSep & " " & Attrib.OrderAttributeString
			Else
				d_Order = d_Order & sOrderSep & " " & Attrib.OrderAttributeString & " DESC"
			End If
			sOrderSep = ", "
		Next
		Return d_Order
	End Function


	' *****************************
	'    Generic Adapter Functions
	' *****************************
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
			' not supporting anything but passthrough
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
			' ignored
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each call, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim retCollection As DataTableMappingCollection = New DataTableMappingCollection
			Return retCollection
		End Get
	End Property

	''' <summary>
	''' An empty dataset yields a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		' for this function, the schema is already filled, so just return the tables.
		Dim returnArray(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(returnArray, 0)
		Return returnArray
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' this function is not supported by this adapter. This adapter returns tables as standalone data tables
		Throw New InvalidOperationException
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' create array with just one element
		If (fillDataParameters Is Nothing) Then
			Dim dbProviderFactory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = dbProviderFactory.CreateParameter
			parameter.ParameterName = "strSaleOrderNo"
			parameter.DbType = DbType.String
			fillDataParameters = New DbParameter() {parameter}
		Else
			' do nothing
		End If
		Return fillDataParameters
	End Function

	' sets the parameters where the parameters is a scalar for the ease of use
	Private Sub SetFillParameters(ByVal strSaleOrderNo As String)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		' set the value here
		fillDataParameters(0).Value = strSaleOrderNo
	End Sub

	''' <summary>
	''' Returns the number of rows read.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal strSaleOrderNo As String) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.Fill
		' Initialization.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwSaleOrderBySaleOrderNoSet = dataSet


		' Begin processing data.
		SetFillParameters(strSaleOrderNo)

		Me.AV8strSale = strSaleOrderNo


		' Set orderString to string used in order by with respect to page sorting
		orderString = GetOrderString(Order, True)

		' Set reverseOrderString to reverse of above page
		reverseOrderString = GetOrderString(Order, False)

		Dim rowsBefore As Integer = dataSet.iSaleOrder.Rows.Count
		Try
			executePrivate(0, -1)
		Finally
			Me.Cleanup()
		End Try
		Return dataSet.iSaleOrder.Rows.Count - rowsBefore

	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal strSaleOrderNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.FillPage
		' FillPage gets rows paging from a parent row
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwSaleOrderBySaleOrderNoSet = dataSet


		' Begin processing data.
		SetFillParameters(strSaleOrderNo)

		Me.AV8strSale = strSaleOrderNo


		' Set orderString to string used in order by with respect to page sorting
		orderString = GetOrderString(Order, True)

		' Set reverseOrderString to reverse of above page
		reverseOrderString = GetOrderString(Order, False)

		Try
			executePrivate(startRow, maxRows)
		Finally
			Me.Cleanup()
		End Try
		Return 0

	End Function

	Public Overridable Function GetRecordCount(ByVal strSaleOrderNo As String) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.GetRecordCount
		Dim retval As Integer

		Try
			SetFillParameters(strSaleOrderNo)
			retval = GetInternalRecordCount(strSaleOrderNo)
		Finally
			Cleanup()
		End Try

		Return retval

	End Function

	' this came from the filler to generate just the count for the internal table
	Private Function GetInternalRecordCount(ByVal strSaleOrderNoG As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim sWhereString As String = " WHERE " & filterString & "  [SaleOrderNo] = @strSaleOrderNo"
		scmdbuf = "SELECT COUNT(*) FROM [iSaleOrder] TM1" & sWhereString & "  "
		cmiSaleOrderSelect1 = connDefault.GetCommand(scmdbuf, False)

		' The parameter is added only when the command has none; SetParameter(0, ...) then
		' fills the first parameter.
		If (cmiSaleOrderSelect1.IDbCommand.Parameters.Count = 0) Then
			cmiSaleOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
		Else
			' Actually, we need to check for data type etc, to ensure this is not problem, for now, we will assume this is not a problem
		End If
		cmiSaleOrderSelect1.SetParameter(0, strSaleOrderNoG)

		cmiSaleOrderSelect1.ErrorMask = cmiSaleOrderSelect1.ErrorMask Or ErrorMask.FirstRowOnly
		iSaleOrderSelect1 = cmiSaleOrderSelect1.FetchData()
		' take the default return when no record is found to be 0
		If (iSaleOrderSelect1.IsDBNull(0)) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iSaleOrderSelect1.GetInt32(0)
		End If
		iSaleOrderSelect1.Close()
		GetInternalRecordCount = m_RecordCount
		Return GetInternalRecordCount

	End Function

	' Adapts ADO.NET Fill to new client - Standalone Datasets
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSaleOrderBySaleOrderNoDataAdapter.Fill
		' A DataSet of another type gives Nothing here.
		vwSaleOrderBySaleOrderNoSet = TryCast(dataSet, vwSaleOrderBySaleOrderNoDataSet)

		' this is used when multiple tables are being filled at the same time.
		If (vwSaleOrderBySaleOrderNoSet Is Nothing) Then
			vwSaleOrderBySaleOrderNoSet = New vwSaleOrderBySaleOrderNoDataSet
			Fill(vwSaleOrderBySaleOrderNoSet)
			dataSet.Merge(vwSaleOrderBySaleOrderNoSet)
			Return vwSaleOrderBySaleOrderNoSet.iSaleOrder.Rows.Count
		Else
			' The field is typed as the typed dataset, so this call binds to the typed
			' overload and does not recurse.
			Return Fill(vwSaleOrderBySaleOrderNoSet)
		End If

	End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.FillPage
		vwSaleOrderBySaleOrderNoSet = TryCast(dataSet, vwSaleOrderBySaleOrderNoDataSet)

		' this is used when multiple tables are being filled at the same time.
		If (vwSaleOrderBySaleOrderNoSet Is Nothing) Then
			vwSaleOrderBySaleOrderNoSet = New vwSaleOrderBySaleOrderNoDataSet
			FillPage(vwSaleOrderBySaleOrderNoSet, startRow, maxRows)
			dataSet.Merge(vwSaleOrderBySaleOrderNoSet)
			Return 0
		Else
			Return FillPage(vwSaleOrderBySaleOrderNoSet, startRow, maxRows)
		End If

	End Function

	' *****************************
	'    Generic Fill Functions
	' *****************************
	Public Overridable Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.Fill
		If (Not fillDataParameters Is Nothing) Then
			' re-working the function from the pattern for improvement
			Return Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderNoDataAdapter.FillPage
		If (Not fillDataParameters Is Nothing) Then
			' re-working the function from the pattern for improvement
			FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)

		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function


	' ************************************
	'     Private Class Support Functions
	' ************************************
	' executes fill
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim i As Integer

		' filterString goes directly before the order-number condition, so it must be empty or
		' end in a connector that joins the two.
		m_WhereString = " WHERE " & filterString & "  TM1.[SaleOrderNo] = @strSaleOrderNo"

		' a negative maxRows reads all rows
		If (maxRows >= 0) Then
			If orderString = "" Then orderString = " ORDER BY TM1.[SaleOrderID]"
			' base select on the startrow from active page pointer
			If (startRow = 0) Then
				' if start row is 0 use that base select
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[SaleOrderID], TM1.[SaleOrderNo] " & _
					"FROM [iSaleOrder] TM1" & _
					 m_WhereString & _
					 orderString
			Else
				' It may be a problem to the connection object that scmdbuf is being changed during the execution
				' I do not know if we get data at once or data is fetched on demand

				If (String.Compare(m_WhereString.TrimEnd(" "), "".TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' the actual page for the operation
				' we want the full recordcount whether it is 0 or not, we did not page before this
				m_RecordCount = GetInternalRecordCount(AV8strSale)

				' to Handle the end needs
				m_TopRowCount = IIf(m_RecordCount >= (startRow + maxRows), maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0))
				If (m_TopRowCount = 0) Then
					' not found record
					Exit Sub
				End If

				' Innermost query takes the first startRow IDs in page order, the middle one
				' the next maxRows IDs not among them, and the outer one re-sorts that page.
				' Example: startRow 20, maxRows 10 returns rows 21 to 30. With an empty Order
				' the pages follow SaleOrderID, so which rows fall on each page is fixed.
				scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo] " & _
					"FROM [iSaleOrder] TM1 " & _
					"WHERE TM1.[SaleOrderID] IN " & _
					"( " & _
					"SELECT TOP " & maxRows.ToString & " TM1.[SaleOrderID]  " & "FROM [iSaleOrder] TM1" & m_WhereString & _
					sWhereSep & "TM1.[SaleOrderID] NOT IN ( " & _
					"SELECT TOP " & startRow.ToString & " TM1.[SaleOrderID]  " & _
					"FROM [iSaleOrder] TM1" & m_WhereString & _
					orderString & ")" & _
					orderString & ")" & _
					orderString
			End If
		Else
			scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo] " & _
				"FROM [iSaleOrder] TM1" & _
				 m_WhereString & _
				 orderString & " "

		End If

		' execute the procedure call
		cmiSaleOrderSelect2 = connDefault.GetCommand(scmdbuf, False)

		If (cmiSaleOrderSelect2.IDbCommand.Parameters.Count = 0) Then
			cmiSaleOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
		Else
			' Actually, we need to check for data type etc, to ensure this is not problem, for now, we will assume this is not a problem
		End If
		cmiSaleOrderSelect2.SetParameter(0, AV8strSale)

		cmiSaleOrderSelect2.ErrorMask = cmiSaleOrderSelect2.ErrorMask Or ErrorMask.FirstRowOnly
		iSaleOrderSelect2 = cmiSaleOrderSelect2.FetchData()

		i = 0
		' A negative maxRows never equals i, so every row is read; maxRows 0 reads none.
		While (cmiSaleOrderSelect2.HasMoreRows AndAlso (i <> maxRows))
			m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderSelect2, 0, m__SaleOrderIDIsNull)
			m_SaleOrderNo = dsDefault.Db.GetString(iSaleOrderSelect2, 1, m__SaleOrderNoIsNull)
			rowiSaleOrder = vwSaleOrderBySaleOrderNoSet.iSaleOrder.NewiSaleOrderRow()
			' Only the ID is copied into the row; a database null becomes DBNull.
			rowiSaleOrder("SaleOrderID") = IIf(m__SaleOrderIDIsNull, Convert.DBNull, m_SaleOrderID)
			AddRowIsaleorder()
			i += 1
			' Retrieving next row from data source.
			cmiSaleOrderSelect2.HasMoreRows = iSaleOrderSelect2.Read()
		End While
		iSaleOrderSelect2.Close()

		Me.Cleanup()
	End Sub

	' Cleans-Up Class
	Protected Sub Cleanup()
		dsDefault.Dispose()

	End Sub

	''' <summary>
	''' Accepting changes leaves the loaded rows Unchanged, so the dataset holds no pending
	''' inserts.
	''' </summary>
	Private Sub AddRowIsaleorder()
		vwSaleOrderBySaleOrderNoSet.iSaleOrder.AddiSaleOrderRow(rowiSaleOrder)
		rowiSaleOrder.AcceptChanges()
	End Sub

	' **********************
	'    Public Properties
	' **********************
	Public Property Filter() As String Implements IvwSaleOrderBySaleOrderNoDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)

		End Set
	End Property

	Private Sub Init_order_Isaleorder()
		Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As vwSaleOrderBySaleOrderNoDataAdapter.Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Resets all per-call state so values from an earlier fill do not carry into this one.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		AV8strSale = ""
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__SaleOrderIDIsNull = False
		m_SaleOrderID = 0
		m__SaleOrderNoIsNull = False
		m_SaleOrderNo = ""
		' With no transaction set, the one stored in the thread's named data slot is used, so
		' a fill on the same thread joins that transaction.
		If (Me.Transaction Is Nothing = True OrElse Me.daTransactionFromSlot) Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

	' **********************
	'  Inner Class
	' **********************
	Public Class OrderAttribute
		Public OrderAttributeName As vwSaleOrderBySaleOrderNoDataAdapter.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As vwSaleOrderBySaleOrderNoDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		''' <summary>
		''' Defaults to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As vwSaleOrderBySaleOrderNoDataAdapter.Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class


End Class

''' <summary>
''' Opens a forward-only reader over the same query as the adapter, with Filter and Order but no
''' paging. Dispose closes the reader, the connection and the data store.
''' </summary>
Public Class vwSaleOrderBySaleOrderNoDataReader
	Implements IDisposable
	' **********************
	'    Public variables
	' **********************
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	Private Shared attributeNames() As String = {"TM1.[SaleOrderID]"}

	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection

	Private cmiSaleOrderSelect3 As ReadWriteCommand
	Private iSaleOrderSelect3 As IDataReader
	Public Enum Attribute
		SaleOrderID
	End Enum

	' **********************
	'    Constructors
	' **********************
	Public Sub New()
		Init_order_Isaleorder()


		' Set orderString to string used in order by with respect to page sorting
		orderString = GetOrderString(Order, True)

		' Set reverseOrderString to reverse of above page
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()

		' Set orderString to string used in order by with respect to page sorting
		orderString = GetOrderString(Order, True)

		' Set reverseOrderString to reverse of above page
		reverseOrderString = GetOrderString(Order, False)

		' A new data store is made on each Open, so the one disposed by an earlier Dispose is
		' not reused.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Initialization.

		' Page variables.
		m_Disposed = False
		' Open sets this back to False once it has run.
		m_Closed = True
	End Sub

	' *****************************
	'    Public Property Interface
	' *****************************
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	Public Function Open(ByVal strSaleOrderNo As String) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & filterString & "  TM1.[SaleOrderNo] = @strSaleOrderNo"

		scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo] " & _
			"FROM [iSaleOrder] TM1" & _
			 m_WhereString & " " & _
			 orderString & "  "
		cmiSaleOrderSelect3 = connDefault.GetCommand(scmdbuf, False)

		If (cmiSaleOrderSelect3.IDbCommand.Parameters.Count = 0) Then
			cmiSaleOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
		Else
			' Actually, we need to check for data type etc, to ensure this is not problem, for now, we will assume this is not a problem
		End If
		cmiSaleOrderSelect3.SetParameter(0, strSaleOrderNo)

		cmiSaleOrderSelect3.ErrorMask = cmiSaleOrderSelect3.ErrorMask Or ErrorMask.FirstRowOnly
		' Under a transaction CommandBehavior.Default is used, which leaves the connection
		' open when the reader closes.
		iSaleOrderSelect3 = cmiSaleOrderSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		' The caller reads from this reader before calling Dispose or Close, since both close
		' it.
		Return iSaleOrderSelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, so repeated calls do nothing.
		If (Not m_Disposed) Then
			m_Disposed = True
			' The nested Finally blocks still close the connection and dispose the store when
			' an earlier close throws.
			Try
				If Not iSaleOrderSelect3 Is Nothing Then iSaleOrderSelect3.Close()
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		' implemented by Dispose method.
		Dispose()
	End Sub

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim d_Order As String = ""
		Dim sOrderSep As String = ""
		Dim Attrib As vwSaleOrderBySaleOrderNoDataReader.OrderAttribute

		If (ListOrder.Count > 0) Then
			sOrderSep = " ORDER BY "
		End If
		For Each Attrib In ListOrder
			If (Attrib.OrderAttributeAscending = AscendingOrder) Then
				d_Order = d_Order & sOrderSep & " " & Attrib.OrderAttributeString
			Else
				d_Order = d_Order & sOrderSep & " " & Attrib.OrderAttributeString & " DESC"
			End If
			sOrderSep = ", "
		Next
		Return d_Order
	End Function

	' **********************
	'    Public Properties
	' **********************
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property


	Private Sub Init_order_Isaleorder()
		Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As vwSaleOrderBySaleOrderNoDataReader.Attribute) As String
		Return attributeNames(attribute)
	End Function

	' Cleans-Up Class
	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		' With no transaction set, the one stored in the thread's named data slot is used.
		If (Me.Transaction Is Nothing = True OrElse Me.daTransactionFromSlot) Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub


	' **********************
	'  Inner Class
	' **********************
	Public Class OrderAttribute
		Public OrderAttributeName As vwSaleOrderBySaleOrderNoDataReader.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As vwSaleOrderBySaleOrderNoDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		''' <summary>
		''' Defaults to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As vwSaleOrderBySaleOrderNoDataReader.Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

End Class
