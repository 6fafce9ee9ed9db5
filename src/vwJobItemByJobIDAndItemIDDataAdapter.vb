' Reads the iJobItem rows whose JobID and ItemID match two given ids into the iJobItem table of a
' vwJobItemByJobIDAndItemIDDataSet, either all at once or one page at a time, and counts matching
' rows. Each typed Fill or FillPage call runs Initialize to pick up a transaction. It then takes a
' connection from the DataStore, stores the ids in the fill parameters and in AV8longJob and
' AV9longIte, and rebuilds the ORDER BY text from Order. Control then passes to executePrivate,
' which builds the SELECT, reads each record and adds it through AddRowIjobitem. The IDataAdapter
' and dataset-only overloads reuse ids stored by an earlier call, so an id-taking call, or values
' set on the GetFillParameters array, must come first.
Option Strict Off
Option Explicit On

Imports System.Reflection

Imports Deklarit.Data

Public Class vwJobItemByJobIDAndItemIDDataAdapter
	Implements System.Data.IDataAdapter, IvwJobItemByJobIDAndItemIDDataAdapter

	' member variables
	Private vwJobItemByJobIDAndItemIDSet As vwJobItemByJobIDAndItemIDDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread data slot rather than the Transaction
	''' setter; Initialize then reads the slot again on every fill.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' Text built from Filter and placed right after WHERE, ahead of the id conditions; while
	''' Filter is never set it stays Nothing and adds nothing to the concatenated SQL.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Built on first need by GetFillParameters. Index 0 holds the job id and index 1 the item id,
	''' which are the positions the dataset-only Fill and FillPage overloads parse back.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	Dim rowiJobItem As vwJobItemByJobIDAndItemIDDataSet.iJobItemRow

	Dim m_RecordCount As Integer

	Dim m_JobItemQty As Integer
	''' <summary>
	''' Job and item ids that executePrivate binds to its query. Initialize resets both to 0, so
	''' Fill and FillPage assign them right after calling it.
	''' </summary>
	Dim AV8longJob As Int64
	Dim AV9longIte As Int64
	Dim m_JobItemID As Int64
	Dim m_JobID As Int64
	Dim m_ItemID As Int64

	Dim scmdbuf As String
	Dim m_WhereString As String
	Dim sWhereSep As String

	''' <summary>
	''' Null flags filled by the column reads in executePrivate; each one makes its column's row
	''' value DBNull.Value instead of the number read.
	''' </summary>
	Dim m__JobItemIDIsNull As Boolean
	Dim m__JobIDIsNull As Boolean
	Dim m__JobItemQtyIsNull As Boolean
	Dim m__ItemIDIsNull As Boolean


	Dim dsDefault As DataStore
	Dim defaultResourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As ReadWriteConnection
	Dim cmiJobItemSelect1 As ReadWriteCommand
	Dim iJobItemSelect1 As IDataReader
	Dim cmiJobItemSelect2 As ReadWriteCommand
	Dim iJobItemSelect2 As IDataReader

	' constructors
	Public Sub New()
		' Created once per adapter. Every Fill, FillPage and GetRecordCount takes its connection
		' from this store and calls Cleanup on it afterward.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Me.Init_order_Ijobitem()
		' With the default order this gives " ORDER BY  TM1.[ItemID],  TM1.[JobItemID]".
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	' properties

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag makes Initialize keep an explicitly set transaction. Assigning
			' Nothing lets the next fill take the thread slot's transaction again.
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
	''' An entry whose direction equals AscendingOrder is written plain, and any other entry gets
	''' DESC, so passing False flips every entry. For [ItemID asc, JobItemID asc] with False the
	''' result is " ORDER BY  TM1.[ItemID] DESC,  TM1.[JobItemID] DESC". An empty list gives an
	''' empty string, so no ORDER BY is emitted.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Result As String = ""
		Dim orderString As String = ""
		Dim attributeOrder As vwJobItemByJobIDAndItemIDDataAdapter.OrderAttribute

		If (ListOrder.Count > 0) Then
			orderString = " ORDER BY "
		End If
		For Each attributeOrder In ListOrder
			If (attributeOrder.OrderAttributeAscending = AscendingOrder) Then
				Result = Result & orderString & " " & attributeOrder.OrderAttributeString
			Else
				Result = Result & orderString & " " & attributeOrder.OrderAttributeString & " DESC"
			End If
			' Every entry after the first is joined by a comma instead of the ORDER BY keyword.
			orderString = ", "
		Next

		GetOrderString = Result
	End Function

	' functions

	' the following methods are a direct implementation of the IDataAdapter
	' interface. They are used for compatibility reasons. However, it
	' is recommended that you don't use these methods at all since passing
	' Datasets or DataTables to the method, you don't get any type safety

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter below discards whatever is assigned.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each read, so mappings added to it are not
			' kept, and Fill never consults them.
			Dim mapping As New System.Data.Common.DataTableMappingCollection
			Return mapping
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' No database access: the schema is just the tables already in the dataset, copied into an
		' array, and schemaType is ignored. An empty dataset gives a zero-length array because the
		' upper bound is Count - 1 = -1.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Rows are only read by this adapter; any write-back through IDataAdapter fails.
		Throw New InvalidOperationException
	End Function

	''' <summary>
	''' The parameter objects are created once and cached, and the same array is returned on every
	''' call. Values a caller assigns to it are therefore what the dataset-only Fill and FillPage
	''' overloads parse later. The names carry no @ prefix, and these objects are never added to a
	''' command.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim _factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim pLongJobID As System.Data.Common.DbParameter = _factory.CreateParameter()
			pLongJobID.ParameterName = "longJobID"
			pLongJobID.DbType = System.Data.DbType.Int64

			Dim pLongItemID As System.Data.Common.DbParameter = _factory.CreateParameter()
			pLongItemID.ParameterName = "longItemID"
			pLongItemID.DbType = System.Data.DbType.Int64

			fillDataParameters = New System.Data.Common.DbParameter() {pLongJobID, pLongItemID}
		End If
		GetFillParameters = fillDataParameters
	End Function

	Private Sub SetFillParameters(ByVal longJobID As Int64, ByVal longItemID As Int64)
		' Values are stored on every call. The dataset-only Fill and FillPage overloads read
		' the most recent job and item ids.
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = longJobID
		fillDataParameters(1).Value = longItemID
	End Sub

	''' <summary>
	''' Returns the number of rows read.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwJobItemByJobIDAndItemIDDataSet, ByVal longJobID As Int64, ByVal longItemID As Int64) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.Fill
		' Initialize must run before the connection is taken, because it may replace the
		' transaction with the one in the thread slot.
		Me.Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwJobItemByJobIDAndItemIDSet = dataSet
		Me.SetFillParameters(longJobID, longItemID)
		AV8longJob = longJobID
		AV9longIte = longItemID
		'Initialize order after initialize for transaction scenarios
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		' Counting before and after makes the result the number of rows this call added, not the
		' table total: 3 existing rows plus 5 fetched returns 5.
		Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
		Try
			' execute the query
			Me.executePrivate(0, -1)
		Finally
			' Runs even when the query throws, so the DataStore is disposed on every path.
			Me.Cleanup()
		End Try
		Return dataSet.iJobItem.Rows.Count - rowsBefore
	End Function


	Public Overridable Function FillPage(ByVal dataSet As vwJobItemByJobIDAndItemIDDataSet, ByVal longJobID As Int64, ByVal longItemID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.FillPage
		Me.Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwJobItemByJobIDAndItemIDSet = dataSet
		Me.SetFillParameters(longJobID, longItemID)
		AV8longJob = longJobID
		AV9longIte = longItemID
		'Initialize order after initialize for transaction scenarios
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		Try
			' execute the query
			Me.executePrivate(startRow, maxRows)
		Finally
			Me.Cleanup()
		End Try
		' The paged fill reports no row count; callers read the table itself or use
		' GetRecordCount.
		Return 0
	End Function


	Public Overridable Function GetRecordCount(ByVal longJobID As Int64, ByVal longItemID As Int64) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.GetRecordCount
		Try
			' GetRecordCount does not call Initialize, so it uses the transaction left by the last
			' fill or by the Transaction setter. It still updates the ids that the dataset-only
			' overloads read later.
			Me.SetFillParameters(longJobID, longItemID)
			' The count uses the Filter and the two ids.
			Return GetInternalRecordCount(longJobID, longItemID)
		Finally
			Me.Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal longJobID As Int64, ByVal longItemID As Int64) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Uses the same filter and id conditions as executePrivate, so the count matches the rows
		' that a full Fill returns for the same ids and Filter.
		Dim strStr_whereString As String = " WHERE " & filterString & "  ([ItemID] = @longItemID) AND ([JobID] = @longJobID)"

		scmdbuf = "SELECT COUNT(*) FROM [iJobItem] TM1" & strStr_whereString & "  "
		cmiJobItemSelect1 = connDefault.GetCommand(scmdbuf, False)

		' Parameters are added only to a command that has none. Position 0 is then the item id and
		' position 1 the job id, which is the order the SetParameter calls below rely on.
		If cmiJobItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
			cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
		End If
		cmiJobItemSelect1.SetParameter(0, longItemID)
		cmiJobItemSelect1.SetParameter(1, longJobID)
		cmiJobItemSelect1.ErrorMask = cmiJobItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.LockMessage

		iJobItemSelect1 = cmiJobItemSelect1.FetchData()
		' A DBNull count is treated as zero.
		If iJobItemSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iJobItemSelect1.GetInt32(0)
		End If
		iJobItemSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' A typed dataset is filled directly. Any other DataSet gets a fresh typed set that is filled
	''' and merged into it. The result is the fresh set's row count, which equals the rows fetched
	''' because that set started empty.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwJobItemByJobIDAndItemIDDataAdapter.Fill
		vwJobItemByJobIDAndItemIDSet = TryCast(dataSet, vwJobItemByJobIDAndItemIDDataSet)
		If Not vwJobItemByJobIDAndItemIDSet Is Nothing Then
			Return Fill(vwJobItemByJobIDAndItemIDSet)
		Else
			vwJobItemByJobIDAndItemIDSet = New vwJobItemByJobIDAndItemIDDataSet
			Fill(vwJobItemByJobIDAndItemIDSet)
			dataSet.Merge(vwJobItemByJobIDAndItemIDSet)
			Return vwJobItemByJobIDAndItemIDSet.iJobItem.Rows.Count
		End If
	End Function


	''' <summary>
	''' Same delegation as Fill(DataSet) but for one page; this overload always returns 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.FillPage
		vwJobItemByJobIDAndItemIDSet = TryCast(dataSet, vwJobItemByJobIDAndItemIDDataSet)
		If Not vwJobItemByJobIDAndItemIDSet Is Nothing Then
			Return FillPage(vwJobItemByJobIDAndItemIDSet, startRow, maxRows)
		Else
			vwJobItemByJobIDAndItemIDSet = New vwJobItemByJobIDAndItemIDDataSet
			FillPage(vwJobItemByJobIDAndItemIDSet, startRow, maxRows)
			dataSet.Merge(vwJobItemByJobIDAndItemIDSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Needs the ids from an earlier id-taking call or from values set on the GetFillParameters
	''' array; with no parameter array yet it throws ArgumentException. The stored values are turned
	''' back into Int64 through their text form.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwJobItemByJobIDAndItemIDDataSet) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.Fill
		If Not (fillDataParameters Is Nothing) Then
			Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString))
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwJobItemByJobIDAndItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDAndItemIDDataAdapter.FillPage
		If Not (fillDataParameters Is Nothing) Then
			FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	' methods 

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		' Every form of the query below shares this WHERE text, with the optional filter coming
		' before the id conditions.
		m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[JobID] = @longJobID)"

		' A negative maxRows reads everything; otherwise maxRows is the page size and startRow is
		' zero-based. Page one uses TOP. Later pages number the rows with ROW_NUMBER over the
		' current order and keep a window: startRow 20 with maxRows 10 keeps DK_PAGENUM 21 to 30.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[JobItemID], TM1.[JobID], TM1.[JobItemQty], TM1.[ItemID] " & " FROM [iJobItem] TM1" & m_WhereString & "" & orderString & ""
			Else
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[JobItemID], TM1.[JobID], TM1.[JobItemQty], TM1.[ItemID], ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM  " & " FROM [iJobItem] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT TM1.[JobItemID], TM1.[JobID], TM1.[JobItemQty], TM1.[ItemID] FROM [iJobItem] TM1" & m_WhereString & "" & orderString & " "
		End If
		' creating the command object
		cmiJobItemSelect2 = connDefault.GetCommand(scmdbuf, False)
		' set parameters
		If cmiJobItemSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", System.Data.DbType.Int64))
			cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", System.Data.DbType.Int64))
		End If
		cmiJobItemSelect2.SetParameter(0, AV9longIte)
		cmiJobItemSelect2.SetParameter(1, AV8longJob)
		cmiJobItemSelect2.ErrorMask = cmiJobItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.LockMessage

		' executing the query
		iJobItemSelect2 = cmiJobItemSelect2.FetchData()
		Dim intIteration As Integer = 0
		' Comparing intIteration with maxRows caps the rows added at maxRows. With maxRows -1 the
		' count never matches, so the loop runs until no rows remain, and maxRows 0 adds no row at
		' all.
		While cmiJobItemSelect2.HasMoreRows AndAlso intIteration <> maxRows
			' fetching single record
			m_JobItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 0, m__JobItemIDIsNull)
			m_JobID = dsDefault.Db.GetInt64(iJobItemSelect2, 1, m__JobIDIsNull)
			m_JobItemQty = dsDefault.Db.GetInt32(iJobItemSelect2, 2, m__JobItemQtyIsNull)
			m_ItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 3, m__ItemIDIsNull)
			' create row values
			rowiJobItem = vwJobItemByJobIDAndItemIDSet.iJobItem.NewiJobItemRow()
			' Each null flag from the reads above chooses DBNull.Value over the number for its
			' column.
			rowiJobItem("JobItemID") = IIf(m__JobItemIDIsNull, DBNull.Value, m_JobItemID)
			rowiJobItem("JobID") = IIf(m__JobIDIsNull, DBNull.Value, m_JobID)
			rowiJobItem("JobItemQty") = IIf(m__JobItemQtyIsNull, DBNull.Value, m_JobItemQty)
			' add the row object to the dataset
			AddRowIjobitem()
			intIteration += 1
			' The reader advances only after the row is added, so the HasMoreRows check in the
			' loop condition refers to the next record.
			cmiJobItemSelect2.HasMoreRows = iJobItemSelect2.Read()
		End While
		iJobItemSelect2.Close()
		Me.Cleanup()

	End Sub


	' cleanup
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	' batch methods
	Private Sub AddRowIjobitem()
		' AcceptChanges marks the fetched row Unchanged, so the dataset does not report it as a
		' pending insert.
		vwJobItemByJobIDAndItemIDSet.iJobItem.AddiJobItemRow(rowiJobItem)
		rowiJobItem.AcceptChanges()
	End Sub

	' Support for filter property

	Public Property Filter() As String Implements IvwJobItemByJobIDAndItemIDDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Only the translated filterString reaches the SQL, while the raw condition is kept
			' for the getter. The change applies from the next query, since every query rebuilds
			' its WHERE text.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	' Support for OrderString 

	'order initialization Ijobitem
	Private Sub Init_order_Ijobitem()
		' Default sort: ItemID ascending, then JobItemID ascending. Every row shares the item id,
		' so JobItemID gives paging a fixed row sequence.
		Me.Order = New ArrayList
		Me.Order.Add(New OrderAttribute(Attribute.ItemID, True))
		Me.Order.Add(New OrderAttribute(Attribute.JobItemID, True))
	End Sub


	' Support for GetAttributeName
	Public Shared Function GetAttributeName(ByVal attributeValue As vwJobItemByJobIDAndItemIDDataAdapter.Attribute) As String
		' Indexes attributeNames by the enum's numeric value, so the array order must match the
		' Attribute enum: ItemID 0, JobItemID 1, JobID 2, JobItemQty 3.
		GetAttributeName = attributeNames(attributeValue)
	End Function
	''' <summary>
	''' Column expressions in Attribute order; they carry the TM1 alias that every SELECT here gives
	''' to iJobItem.
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[JobItemID]", "TM1.[JobID]", "TM1.[JobItemQty]"}

	' Support for Initialize
	Private Sub Initialize()
		defaultResourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		' Resets the per-query state so nothing carries over from an earlier fill.
		AV8longJob = 0
		AV9longIte = 0
		scmdbuf = ""
		m_WhereString = ""


		m_RecordCount = 0
		sWhereSep = ""

		m__JobItemIDIsNull = False
		m_JobItemID = 0
		m__JobIDIsNull = False
		m_JobID = 0
		m__JobItemQtyIsNull = False
		m_JobItemQty = 0
		m__ItemIDIsNull = False
		m_ItemID = 0

		' The transaction in the thread slot is taken only when none is set.
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' The slot is read not only when no transaction is set but also on every fill while
			' the current one came from the slot, so a changed slot value replaces it.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
			System.Data.IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' The member values double as indexes into attributeNames.
	''' </summary>
	Public Enum Attribute
		ItemID
		JobItemID
		JobID
		JobItemQty
	End Enum

	''' <summary>
	''' One sort key in Order: its column, its direction, and the SQL column text looked up from
	''' attributeNames when it is constructed.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		''' <summary>
		''' The single-argument form sorts ascending.
		''' </summary>
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class
End Class
