' Reads the active rows of the iLocation table whose description contains a search text into the
' typed vwiLocationDataSet. It can load them all at once or one page at a time, and it can also
' count the matching rows. Fill and FillPage follow one sequence: Initialize resets the per-call
' fields and resolves the transaction, a connection is taken from dsDefault, the WHERE and ORDER
' BY text is built from the optional Filter and the Order list, and executePrivate runs the SELECT
' and copies the rows into the iLocation table. GetRecordCount runs the same conditions as
' COUNT(*). The search text is kept in fillDataParameters, so the overloads without it reuse the
' last value stored there.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports System.Collections
Imports System.Text
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Exceptions


Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection


''' <summary>
''' Every fill overwrites the fields below, so two calls running at the same time on one instance
''' would share and clobber this state.
''' </summary>
Public Class vwiLocationDataAdapter
	Implements IDataAdapter
	Implements IvwiLocationDataAdapter

#Region "Class Member Declarations"
	''' <summary>
	''' This is the target dataset, assigned by Fill or FillPage before executePrivate runs;
	''' AddRowIlocation appends to its iLocation table.
	''' </summary>
	Private vwiLocationSet As vwiLocationDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' When True, the current transaction was read from the thread's named data slot, and
	''' Initialize may replace it on the next call; setting Transaction explicitly clears it so the
	''' given transaction sticks.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' A one-element array holding the search text, created lazily by GetFillParameters; the Fill
	''' and FillPage overloads without a description read their value from it.
	''' </summary>
	Private fillDataParameters() As DbParameter
	Private rowiLocation As vwiLocationDataSet.iLocationRow

	Dim m_RecordCount As Integer
	Dim m_TopRowCount As Integer
	Private m_iLocationID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	''' <summary>
	''' These flags are filled by the dsDefault.Db getters in executePrivate and decide whether a
	''' row column receives DBNull or the read value.
	''' </summary>
	Private m__iLocationIDIsNull As Boolean
	Private m__iLocationDescriptionIsNull As Boolean
	Private m__iLocationIsInactiveIsNull As Boolean
	Private m_iLocationIsInactive As Boolean

	Private AV8striLoc As String
	Private lV8striLoc As String
	Dim m_iLocationDescription As String
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmiLocationSelect1 As ReadWriteCommand
	Private iLocationSelect1 As IDataReader
	Private cmiLocationSelect2 As ReadWriteCommand
	Private iLocationSelect2 As IDataReader
#End Region

	''' <summary>
	''' The DataStore is built once per adapter with the SQL Server handler and the configured
	''' connection string. Order starts empty, so both order strings start as "".
	''' </summary>
	Public Sub New()
		MyBase.New()
		dsDefault = New DataStore(New SqlServer2005Handler() _
								, "System.Data.SqlClient" _
								, Configuration.ConnectionString _
								, DeklaritTransaction.TransactionSlotName)
		Init_order_Ilocation()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#Region "Transaction"
	''' <summary>
	''' Assigning a transaction marks it as explicit, so Initialize no longer overwrites it from the
	''' thread slot.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

#End Region

#Region "Sort Order"

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' ListOrder must not be Nothing because Count is read first. Items whose direction equals
	''' AscendingOrder are written plain and the rest get DESC, so passing False reverses every
	''' item. For example, with [iLocationDescription descending, iLocationID ascending] and True,
	''' the result is " ORDER BY  TM1.[iLocationDescription] DESC,  TM1.[iLocationID]"; with False,
	''' the DESC moves to iLocationID.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim itemOrder As OrderAttribute
		Dim resultString As String = ""
		Dim orderSep As String = ""
		If ListOrder.Count > 0 Then
			orderSep = " ORDER BY "
		End If
		For Each itemOrder In ListOrder
			If itemOrder.OrderAttributeAscending = AscendingOrder Then
				resultString = resultString & orderSep & " " & itemOrder.OrderAttributeString
			Else
				resultString = resultString & orderSep & " " & itemOrder.OrderAttributeString & " DESC"
			End If
			orderSep = ", "
		Next
		Return resultString
	End Function

#End Region
#Region "IDataAdapter Interface"
#Region "MissingMappingAction"
	''' <summary>
	''' The getter always reports Passthrough and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			'The mapping action is forced to Passthrough
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction _
		Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			'The schema action is forced Ignore
		End Set
	End Property
#End Region
	''' <summary>
	''' A new empty collection is returned on each read, so any mappings a caller adds to it are not
	''' kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection _
		Implements System.Data.IDataAdapter.TableMappings
		Get
			Return New System.Data.Common.DataTableMappingCollection()
		End Get
	End Property

	''' <summary>
	''' No schema is read from the database; the dataset's existing tables are copied into an array,
	''' and schemaType is not used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() _
			Implements IDataAdapter.FillSchema
		Dim ds(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(ds, 0)
		Return ds
	End Function

	''' <summary>
	''' The adapter is read-only, so any attempt to write back throws.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
			Implements IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Callers can set Value on the returned parameter and then use the Fill or FillPage overloads
	''' without a description, which read fillDataParameters(0).Value.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			'Create the parameter set
			Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim paramstriLocationDescription As DbParameter = dbProviderFactory.CreateParameter()
			paramstriLocationDescription.ParameterName = "striLocationDescription"
			paramstriLocationDescription.DbType = System.Data.DbType.AnsiString
			fillDataParameters = New DbParameter(0) {paramstriLocationDescription}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' This stores the search text so that later parameterless Fill or FillPage calls reuse it.
	''' </summary>
	Private Sub SetFillParameters(ByVal striLocationDescription As System.String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = striLocationDescription
	End Sub

#End Region
#Region "Fill DataSet"

	''' <summary>
	''' Order strings are rebuilt here, so changes to Order made after construction take effect on
	''' the next fill.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwiLocationDataSet _
		, ByVal striLocationDescription As System.String) As Integer _
		Implements IvwiLocationDataAdapter.Fill
		Initialize()
		'Open connections
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		'Fill member variables with values
		vwiLocationSet = dataSet
		SetFillParameters(striLocationDescription)
		Me.AV8striLoc = striLocationDescription
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		'Perform the query
		Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
		Try
			' A maxRows of -1 makes executePrivate load every matching row with no TOP.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return dataSet.iLocation.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' startRow is the number of matching rows to skip and maxRows the page size, both applied in
	''' executePrivate's SQL.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwiLocationDataSet _
		, ByVal striLocationDescription As System.String _
		, ByVal startRow As Int32 _
		, ByVal maxRows As Int32) As Integer _
		Implements IvwiLocationDataAdapter.FillPage
		Initialize()
		'Open connections
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		'Fill member variables with values
		vwiLocationSet = dataSet
		SetFillParameters(striLocationDescription)
		Me.AV8striLoc = striLocationDescription
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		'Perform the query
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function
#End Region
#Region "GetRecordCount"
	''' <summary>
	''' Unlike Fill, this does not call Initialize, so the transaction and Filter left by earlier
	''' calls are used as they stand.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal striLocationDescription As System.String) As Integer _
		Implements IvwiLocationDataAdapter.GetRecordCount
		Dim RecordCount As Integer
		Try
			SetFillParameters(striLocationDescription)
			'Perform the query
			RecordCount = GetInternalRecordCount(striLocationDescription)
		Finally
			Cleanup()
		End Try
		Return RecordCount
	End Function

	Private Function GetInternalRecordCount(ByVal striLocationDescription As System.String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' This local hides the field of the same name, so when executePrivate calls here
		' mid-build, its own m_WhereString stays intact for the paging query built next.
		Dim m_WhereString As String _
		   = " WHERE " & Me.filterString & "  ([iLocationDescription] like '%' + @striLocationDescription + '%') AND ([iLocationIsInactive] = 0)"
		' Counts with the Filter text and the fixed conditions.
		scmdbuf = "SELECT COUNT(*) FROM [iLocation] TM1" & m_WhereString & "  "
		cmiLocationSelect1 = connDefault.GetCommand(scmdbuf, False)
		If cmiLocationSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@striLocationDescription", System.Data.DbType.AnsiString, 250))
		End If
		' The trimmed description is padded with "%" to the parameter's declared width of 250
		' before binding.
		lV8striLoc = StringUtil.PadRight(StringUtil.RTrim(striLocationDescription), 250, "%")
		cmiLocationSelect1.SetParameter(0, lV8striLoc)
		cmiLocationSelect1.ErrorMask = cmiLocationSelect1.ErrorMask Or ErrorMask.NoDataException
		iLocationSelect1 = cmiLocationSelect1.FetchData()
		' A NULL count is read as 0.
		If iLocationSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iLocationSelect1.GetInt32(0)
		End If
		iLocationSelect1.Close()
		Return m_RecordCount
	End Function

#End Region
#Region "IDataAdapter Interface"
	''' <summary>
	''' A typed dataset is filled directly using the stored search text. Any other DataSet receives
	''' a temporary typed set merged into it, and the count returned is that temporary set's row
	''' count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer _
		Implements IDataAdapter.Fill, IvwiLocationDataAdapter.Fill
		vwiLocationSet = TryCast(dataSet, vwiLocationDataSet)
		If Not vwiLocationSet Is Nothing Then
			Return Fill(vwiLocationSet)
		Else
			vwiLocationSet = New vwiLocationDataSet
			Fill(vwiLocationSet)
			dataSet.Merge(vwiLocationSet)
			Return vwiLocationSet.iLocation.Rows.Count
		End If
	End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer _
		Implements IvwiLocationDataAdapter.FillPage
		vwiLocationSet = TryCast(dataSet, vwiLocationDataSet)
		If Not vwiLocationSet Is Nothing Then
			Return FillPage(vwiLocationSet, startRow, maxRows)
		Else
			vwiLocationSet = New vwiLocationDataSet
			FillPage(vwiLocationSet, startRow, maxRows)
			dataSet.Merge(vwiLocationSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' This requires fillDataParameters to exist, created by GetFillParameters or by an earlier
	''' call that received a description; otherwise it throws ArgumentException.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwiLocationDataSet) As Integer _
		Implements IvwiLocationDataAdapter.Fill
		If Not Me.fillDataParameters Is Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			Throw New System.ArgumentException()
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwiLocationDataSet _
			, ByVal startRow As Int32 _
			, ByVal maxRows As Int32) As Integer _
			Implements IvwiLocationDataAdapter.FillPage
		If Not Me.fillDataParameters Is Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New System.ArgumentException()
		End If
		Return 0
	End Function
#End Region
#Region "Private Execute"
	''' <summary>
	''' A maxRows below 0 loads all matching rows, a startRow of 0 uses a single TOP query, and any
	''' other startRow uses nested NOT IN subqueries to skip rows.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE " & Me.filterString & "  (TM1.[iLocationDescription] like '%' + @striLocationDescription + '%') AND (TM1.[iLocationIsInactive] = 0)"
		Dim rowCount As Integer

		If maxRows >= 0 Then
			' Paging ranks rows by orderString in both the inner and outer queries, so the key
			' column is used when Order is empty so that the TOP and NOT IN lists agree.
			If orderString = "" Then orderString = " ORDER BY TM1.[iLocationID]"

			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[iLocationID], TM1.[iLocationDescription], TM1.[iLocationIsInactive] FROM [iLocation] TM1" & m_WhereString & "" & orderString & ""
			Else
				' m_WhereString always holds a WHERE clause at this point, so the separator comes
				' out as " AND ".
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				rowCount = GetInternalRecordCount(AV8striLoc)

				' The page is clipped to the rows that exist; for example, with 25 matches,
				' startRow 20 and maxRows 10, 25 < 30 but 25 >= 20, giving 5, and with 15 matches
				' the result is 0.
				m_TopRowCount = CInt(IIf(rowCount >= startRow + maxRows, maxRows, IIf(rowCount >= startRow, rowCount - startRow, 0)))
				' When no rows fall inside the page, the method returns before any SELECT is
				' issued.
				If m_TopRowCount = 0 Then Return

				' The innermost SELECT takes the first startRow IDs in order, the middle one takes
				' the next maxRows IDs not among them, and the outer query returns those rows
				' re-sorted by the same order.
				scmdbuf = "SELECT TM1.[iLocationID], TM1.[iLocationDescription], TM1.[iLocationIsInactive] FROM [iLocation] TM1 WHERE TM1.[iLocationID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[iLocationID] " & " FROM [iLocation] TM1" & m_WhereString & "" & sWhereSep & "TM1.[iLocationID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[iLocationID] " & " FROM [iLocation] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
			End If
		Else
			scmdbuf = "SELECT TM1.[iLocationID], TM1.[iLocationDescription], TM1.[iLocationIsInactive] FROM [iLocation] TM1" & m_WhereString & "" & orderString & " "
		End If
		cmiLocationSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmiLocationSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@striLocationDescription", System.Data.DbType.AnsiString, 250))
		End If
		lV8striLoc = StringUtil.PadRight(StringUtil.RTrim(AV8striLoc), 250, "%")
		cmiLocationSelect2.SetParameter(0, lV8striLoc)
		cmiLocationSelect2.ErrorMask = cmiLocationSelect2.ErrorMask Or ErrorMask.NoDataException
		iLocationSelect2 = cmiLocationSelect2.FetchData()

		rowCount = 0
		' Each row is copied before Read() advances and updates HasMoreRows. With maxRows -1,
		' rowCount never equals it, so the loop runs until the rows run out.
		While cmiLocationSelect2.HasMoreRows And (rowCount <> maxRows)
			m_iLocationID = dsDefault.Db.GetInt64(iLocationSelect2, 0, m__iLocationIDIsNull)
			m_iLocationDescription = dsDefault.Db.GetString(iLocationSelect2, 1, m__iLocationDescriptionIsNull)
			m_iLocationIsInactive = dsDefault.Db.GetBoolean(iLocationSelect2, 2, m__iLocationIsInactiveIsNull)

			' Only the ID and the description are copied into the new row.
			rowiLocation = vwiLocationSet.iLocation.NewiLocationRow
			rowiLocation("iLocationID") _
				= IIf(m__iLocationIDIsNull, System.Convert.DBNull, m_iLocationID)
			rowiLocation("iLocationDescription") _
				= IIf(m__iLocationDescriptionIsNull, System.Convert.DBNull, m_iLocationDescription)

			AddRowIlocation()
			rowCount += 1
			cmiLocationSelect2.HasMoreRows = iLocationSelect2.Read()

		End While
		iLocationSelect2.Close()

		' dsDefault is disposed here, and Fill and FillPage call Cleanup again in their Finally
		' blocks.
		Cleanup()

	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowIlocation()
		vwiLocationSet.iLocation.AddiLocationRow(rowiLocation)
		' Loaded rows are marked Unchanged so the dataset does not treat them as pending inserts.
		rowiLocation.AcceptChanges()
	End Sub

#End Region
#Region "Filter"
	''' <summary>
	''' The text returned by QueryHelper.AddFilterString is placed verbatim between " WHERE " and
	''' the fixed conditions of every query built here; while Filter is unset, filterString is
	''' Nothing and concatenates as an empty string.
	''' </summary>
	Public Property Filter() As String Implements IvwiLocationDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)

		End Set
	End Property

#End Region
#Region "Attributes"

	''' <summary>
	''' This is indexed by the Attribute enum value, so each new enum member needs its column text
	''' at the same position.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[iLocationID]" _
												, "TM1.[iLocationDescription]"}

	Public Enum Attribute
		iLocationID = 0
		iLocationDescription = 1
	End Enum

	''' <summary>
	''' Each item of Order is one of these; the constructor resolves the column text once through
	''' attributeNames, and the one-argument form sorts ascending.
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
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	Private Sub Init_order_Ilocation()
		Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As vwiLocationDataAdapter.Attribute) As String
		Return attributeNames(attribute)
	End Function
#End Region

	''' <summary>
	''' This resets the per-call fields before each fill so values from a previous call do not leak
	''' into the next.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		Me.AV8striLoc = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8striLoc = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__iLocationIDIsNull = False
		m_iLocationID = 0
		m__iLocationDescriptionIsNull = False
		m_iLocationDescription = ""
		m__iLocationIsInactiveIsNull = False
		m_iLocationIsInactive = False

		' The slot value is read when no transaction is set or the last one also came from the
		' slot. The flag is set after the property assignment, because the setter clears it.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			daTransactionFromSlot = True
		End If

	End Sub

#Region "ConcurrencyViolationHandler"
#End Region

#Region "CheckNullForeignKeys"

#End Region 'CheckNullForeignKeys


End Class
