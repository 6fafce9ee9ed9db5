Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwPurchaseOrderDataAdapter
    Implements IDataAdapter, IvwPurchaseOrderDataAdapter

#Region "Class Data Members"
''' <summary>
''' Typed dataset being filled at the moment; each Fill and FillPage overload sets it, and
''' executePrivate and AddRowIpurchaseorder add their rows to it.
''' </summary>
Private vwPurchaseOrderSet As vwPurchaseOrderDataSet
''' <summary>
''' Passed to GetReadWriteConnection on every fill and count, so queries run inside this transaction
''' when one is held.
''' </summary>
Private daCurrentTransaction as IDbTransaction
''' <summary>
''' True when daCurrentTransaction was read from the thread's named data slot by Initialize, so the
''' next Initialize reads the slot again; an explicit set of Transaction clears it and keeps the
''' caller's value.
''' </summary>
Private daTransactionFromSlot As Boolean

#Const UseSqlClient = -1
#Const UseOleDB = 0
#Const UseODBC = 0

   ''' <summary>
   ''' filterCondition keeps the raw text given to Filter; filterString is its converted form,
   ''' spliced into the SQL directly after " WHERE " in both the count and the row queries.
   ''' </summary>
   Private filterCondition As String
   Private filterString As String
   Private filterStringCond As String
   ''' <summary>
   ''' Built from Order with GetOrderString at the start of every fill, so changes to Order after
   ''' construction take effect on the next fill.
   ''' </summary>
   Private orderString As String
   Private reverseOrderString As String
   Private orderArray As ArrayList

   ''' <summary>
   ''' Created lazily by GetFillParameters with the string at index 0 and the Boolean at index 1; it
   ''' keeps the last search values so the parameterless Fill and FillPage overloads can replay
   ''' them.
   ''' </summary>
   Private fillDataParameters() As DbParameter

   Private rowiPurchaseOrder As vwPurchaseOrderDataSet.iPurchaseOrderRow

''' <summary>
''' Total rows found by the last COUNT(*) query; executePrivate uses it to clamp a page.
''' </summary>
Private m_RecordCount As Integer
Private m_TopRowCount as Integer
Private m_PurchaseOrderID As Int64

''' <summary>
''' SQL text of the most recent command built, reused as scratch space by both the count and the row
''' queries.
''' </summary>
Private  scmdbuf as String
Private  m_WhereString as String
Private  sWhereSep as String
Dim  m_PurchaseOrderDatePlaced as DateTime
Dim  m_PurchaseOrderDateRequired as DateTime
''' <summary>
''' AV8strPurc and AV9blnIsCl hold the current search arguments between Fill and executePrivate,
''' which reads them instead of taking parameters.
''' </summary>
Private  AV9blnIsCl as Boolean
''' <summary>
''' Each IsNull flag is set by the matching dsDefault.Db.Get call in executePrivate and decides
''' whether that column gets DBNull in the new row.
''' </summary>
Private  m__PurchaseOrderIDIsNull as Boolean
Private  m__PurchaseOrderNoIsNull as Boolean
Private  m__PurchaseOrderDatePlacedIsNull as Boolean
Private  m__PurchaseOrderDateRequiredIsNull as Boolean
Private  m__PurchaseOrderStatusIsNull as Boolean
Private  m__PurchaseOrderRequisitionerIsNull as Boolean
Private  m__PurchaseOrderConfirmingToIsNull as Boolean
Private  m__PurchaseOrderShipToIsNull as Boolean
Private  m__PurchaseOrderShipviaIsNull as Boolean
Private  m__PurchaseOrderNoteIsNull as Boolean
Private  m__PurchaseOrderIsClosedIsNull as Boolean
Private  m_PurchaseOrderIsClosed as Boolean
Private  AV8strPurc as String
Private  lV8strPurc as String
Private  m_PurchaseOrderNo as String
Private  m_PurchaseOrderStatus as String
Private  m_PurchaseOrderRequisitioner as String
Private  m_PurchaseOrderConfirmingTo as String
Private  m_PurchaseOrderShipTo as String
Private  m_PurchaseOrderShipvia as String
Private  m_PurchaseOrderNote as String

   ''' <summary>
   ''' Data store for the SqlClient provider and the configured connection string; Cleanup disposes
   ''' it after each fill and count.
   ''' </summary>
   Private dsDefault As DataStore
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager
   Private connDefault As ReadWriteConnection


   ''' <summary>
   ''' Select1 and its reader serve the COUNT(*) query; Select2 and its reader serve the row query.
   ''' </summary>
   Private cmiPurchaseOrderSelect1 As ReadWriteCommand
   Private iPurchaseOrderSelect1 As IDataReader

   Private cmiPurchaseOrderSelect2 As ReadWriteCommand
   Private iPurchaseOrderSelect2 As IDataReader

#End Region

#Region "Attributes"
   ''' <summary>
   ''' Values are used as indexes into attributeNames, so the order of members must match that
   ''' array.
   ''' </summary>
   Enum Attribute
       PurchaseOrderID
       PurchaseOrderNo
       PurchaseOrderDatePlaced
       PurchaseOrderDateRequired
       PurchaseOrderStatus
       PurchaseOrderRequisitioner
       PurchaseOrderConfirmingTo
       PurchaseOrderShipTo
       PurchaseOrderShipvia
       PurchaseOrderNote
       PurchaseOrderIsClosed

   End Enum       'Attribute

#End Region

#Region "Attribute names array"
   ''' <summary>
   ''' Column names qualified with the alias TM1 that every query gives the iPurchaseOrder table;
   ''' GetOrderString copies them straight into ORDER BY.
   ''' </summary>
   Private Shared attributeNames() As String = _
           {"TM1.[PurchaseOrderID]", _
           "TM1.[PurchaseOrderNo]", _
           "TM1.[PurchaseOrderDatePlaced]", _
           "TM1.[PurchaseOrderDateRequired]", _
           "TM1.[PurchaseOrderStatus]", _
           "TM1.[PurchaseOrderRequisitioner]", _
           "TM1.[PurchaseOrderConfirmingTo]", _
           "TM1.[PurchaseOrderShipTo]", _
           "TM1.[PurchaseOrderShipvia]", _
           "TM1.[PurchaseOrderNote]", _
           "TM1.[PurchaseOrderIsClosed]"}

#End Region

#Region "Constructors"
   ''' <summary>
   ''' Order starts as an empty list, so both order strings are empty until sort keys are added.
   ''' </summary>
   Public Sub New()

       dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", _
       Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

       Init_order_Ipurchaseorder()

       orderString = GetOrderString(Order, True)
       reverseOrderString = GetOrderString(Order, False)
   End Sub
#End Region

#Region "Properties"

   ''' <summary>
   ''' Setting this clears daTransactionFromSlot so Initialize keeps the given transaction; setting
   ''' Nothing makes Initialize read the thread slot again.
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
   ''' <summary>
   ''' List of OrderAttribute items; any other item type fails the CType cast in GetOrderString.
   ''' </summary>
   Public Property Order() As ArrayList
       Get
           Return orderArray
       End Get

       Set(ByVal Value As ArrayList)
           orderArray = Value
       End Set
   End Property

   ''' <summary>
   ''' Builds an ORDER BY clause from the sort keys. For example, [PurchaseOrderNo ascending,
   ''' PurchaseOrderID descending] with AscendingOrder True gives " ORDER BY  TM1.[PurchaseOrderNo],
   ''' TM1.[PurchaseOrderID] DESC". With False every direction flips. An empty list gives no clause.
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
       Dim OrderAttrib As OrderAttribute
       Dim sortedOrder As Boolean

       Dim strBuf As String = ""
       Dim strSep As String = ""

           sortedOrder = (ListOrder.Count > 0)

           If (sortedOrder) Then
               strSep = " ORDER BY "
           End If

           Dim order As OrderAttribute
           For Each order In ListOrder

               OrderAttrib = CType(order, OrderAttribute)

               ' A key is written plain when its direction matches AscendingOrder and with DESC
               ' otherwise; this is how the reverse string inverts each key.
               If (OrderAttrib.OrderAttributeAscending = AscendingOrder) Then
                   strBuf = strBuf & strSep & " " & OrderAttrib.OrderAttributeString
               Else
                   strBuf = strBuf & strSep & " " & OrderAttrib.OrderAttributeString & " DESC"
               End If

               ' After the first key, later keys are joined with commas instead of the ORDER BY
               ' prefix.
               strSep = ", "
           Next

       Return strBuf
   End Function
#End Region

#Region "Fill methods - returning DataSet"

   ''' <summary>
   ''' Always reports Passthrough; the setter discards the value.
   ''' </summary>
   Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
       Get
           Return System.Data.MissingMappingAction.Passthrough
       End Get
       Set(ByVal Value As System.Data.MissingMappingAction)
       End Set
End Property

   ''' <summary>
   ''' Always reports Ignore; the setter discards the value.
   ''' </summary>
   Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
       Get
           Return System.Data.MissingSchemaAction.Ignore
       End Get
       Set(ByVal Value As System.Data.MissingSchemaAction)
       End Set
   End Property


   ''' <summary>
   ''' A new empty collection is returned on each get, so mappings added through it are not kept.
   ''' </summary>
   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
       Get
           Dim dtmc As New DataTableMappingCollection
           Return dtmc
       End Get
   End Property

   ''' <summary>
   ''' Returns the tables the dataset already holds without querying the database; schemaType is not
   ''' used.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
       Dim dataTables(dataSet.Tables.Count - 1) As DataTable
       dataSet.Tables.CopyTo(dataTables, 0)
       Return dataTables
   End Function 'FillSchema

   ''' <summary>
   ''' Writing back is not supported; every call throws.
   ''' </summary>
   Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
       Throw New InvalidOperationException
   End Function 'Update

   ''' <summary>
   ''' Parameters come from the SqlClient provider factory. SetFillParameters and the parameterless
   ''' Fill overloads depend on their positions.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
       If (fillDataParameters Is Nothing) Then
           Dim dbfactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
           
           Dim strPurchaseOrderNoParameter As DbParameter = dbfactory.CreateParameter
           strPurchaseOrderNoParameter.ParameterName = "strPurchaseOrderNo"
           strPurchaseOrderNoParameter.DbType = DbType.String

           Dim blnIsClosedParameter As DbParameter = dbfactory.CreateParameter
           blnIsClosedParameter.ParameterName = "blnIsClosed"
           blnIsClosedParameter.DbType = DbType.Boolean
           
           fillDataParameters = New DbParameter() {strPurchaseOrderNoParameter, blnIsClosedParameter}
       End If
       Return fillDataParameters
   End Function 'GetFillParameters

   ''' <summary>
   ''' Records the search so a later Fill(dataSet) call with no arguments repeats it.
   ''' </summary>
   Private Sub SetFillParameters(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean)
       If (fillDataParameters Is Nothing) Then
           GetFillParameters()
       End If
       fillDataParameters(0).Value = strPurchaseOrderNo
       fillDataParameters(1).Value = blnIsClosed
   End Sub 'SetFillParameters


   ''' <summary>
   ''' Initialize must run first: it resets the per-fill state and may load the thread's transaction
   ''' before GetReadWriteConnection uses daCurrentTransaction. The result is the number of rows
   ''' added, found as the difference in row count, so rows already in the table are not counted.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer Implements IvwPurchaseOrderDataAdapter.Fill
       Me.Initialize()
	connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       Me.vwPurchaseOrderSet = dataSet
       Me.SetFillParameters(strPurchaseOrderNo, blnIsClosed)
       AV8strPurc = strPurchaseOrderNo
	AV9blnIsCl = blnIsClosed

       orderString = GetOrderString(Order, True)
       reverseOrderString = GetOrderString(Order, False)

       Dim rowsBefore As Integer = dataSet.iPurchaseOrder.Rows.Count
       Try
           ' startRow 0 with maxRows -1 selects the unpaged query, and the read loop never stops
           ' early because nRecord never equals -1.
           executePrivate(0,-1)
       Finally
           ' In Finally, so the data store is disposed even when the query throws.
           Cleanup()
       End Try

       Return dataSet.iPurchaseOrder.Rows.Count - rowsBefore
   End Function

   ''' <summary>
   ''' Same preparation as Fill, but the rows read are not counted; GetRecordCount gives the total
   ''' for the same search.
   ''' </summary>
   Public Overridable Function FillPage (ByVal dataSet As vwPurchaseOrderDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderDataAdapter.FillPage
       Me.Initialize()
	connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       Me.vwPurchaseOrderSet = dataSet
       Me.SetFillParameters(strPurchaseOrderNo, blnIsClosed)
       AV8strPurc = strPurchaseOrderNo
	AV9blnIsCl = blnIsClosed

       orderString = GetOrderString(Order, True)
       reverseOrderString = GetOrderString(Order, False)

       Try
           executePrivate(startRow, maxRows)
       Finally
           Cleanup()
       End Try

       Return 0
   End Function

   ''' <summary>
   ''' Does not call Initialize, so it runs under whatever transaction is currently held and leaves
   ''' the other per-fill fields as they are.
   ''' </summary>
   Public Overridable Function GetRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer Implements IvwPurchaseOrderDataAdapter.GetRecordCount
       Try
           SetFillParameters(strPurchaseOrderNo, blnIsClosed)
           Return GetInternalRecordCount(strPurchaseOrderNo, blnIsClosed)
       Finally
           Cleanup()
       End Try
   End Function

   ''' <summary>
   ''' Counts rows with the same filter and search conditions as executePrivate; used by
   ''' GetRecordCount and to clamp paged reads.
   ''' </summary>
   Private Function GetInternalRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

	Dim whereString as String = " WHERE " + filterString + "  ([PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND ([PurchaseOrderIsClosed] = @blnIsClosed)"

	scmdbuf = "SELECT COUNT(*) FROM [iPurchaseOrder] TM1" + whereString + "  "
	cmiPurchaseOrderSelect1 = connDefault.GetCommand(scmdbuf, false)
	' The pair of parameters is added only when the command has none, so a command that already
	' carries them is not given duplicates.
	if (cmiPurchaseOrderSelect1.IDbCommand.Parameters.Count = 0) Then
		cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", DbType.String, 50))
		cmiPurchaseOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", DbType.Boolean))
	End If
	' Example: "PO12  " is trimmed to "PO12" and padded with 46 '%' to 50 characters; the trailing
	' wildcards do not narrow the match, so LIKE '%' + value + '%' finds every PurchaseOrderNo
	' containing "PO12".
	lV8strPurc = StringUtil.PadRight(StringUtil.RTrim(strPurchaseOrderNo), 50, "%")
	cmiPurchaseOrderSelect1.SetParameter(0, lV8strPurc)
	cmiPurchaseOrderSelect1.SetParameter(1, blnIsClosed)
	cmiPurchaseOrderSelect1.ErrorMask = cmiPurchaseOrderSelect1.ErrorMask or ErrorMask.RecordNotFound
	iPurchaseOrderSelect1 = cmiPurchaseOrderSelect1.FetchData()
	' A DBNull count maps to 0.
	If (iPurchaseOrderSelect1.IsDBNull(0)) Then
	   m_RecordCount = 0
	Else
	   m_RecordCount = iPurchaseOrderSelect1.GetInt32(0)
	End If

	' Closed before the page query reuses the same connection.
	iPurchaseOrderSelect1.Close()

       Return m_RecordCount
   End Function

#End Region

#Region "Fill methods - returning Strongly Typed DataSet"

   ''' <summary>
   ''' A typed dataset is filled directly. Any other dataset gets its rows through a fresh typed set
   ''' that is then merged in. Both paths call the parameterless typed Fill, which throws
   ''' ArgumentException unless a search has been set before.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPurchaseOrderDataAdapter.Fill
       Me.vwPurchaseOrderSet = TryCast(dataSet, vwPurchaseOrderDataSet)

       If (Not (Me.vwPurchaseOrderSet) Is Nothing) Then
           Return Me.Fill(vwPurchaseOrderSet)
       End If

       Me.vwPurchaseOrderSet = New vwPurchaseOrderDataSet
       Me.Fill(vwPurchaseOrderSet)

       dataSet.Merge(vwPurchaseOrderSet)
       Return vwPurchaseOrderSet.iPurchaseOrder.Rows.Count
   End Function 'Fill

	''' <summary>
	''' Same routing as Fill(DataSet), but for one page; the rows are merged into an untyped
	''' dataset.
	''' </summary>
	Public Overridable Function FillPage (ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderDataAdapter.FillPage
       Me.vwPurchaseOrderSet = TryCast(dataSet, vwPurchaseOrderDataSet)

       If (Not (Me.vwPurchaseOrderSet) Is Nothing) Then
           Return FillPage(Me.vwPurchaseOrderSet, startRow, maxRows)
       End If

       Me.vwPurchaseOrderSet = New vwPurchaseOrderDataSet
       FillPage(Me.vwPurchaseOrderSet, startRow, maxRows)

       dataSet.Merge(vwPurchaseOrderSet)
       Return 0
   End Function 'FillPage

   ''' <summary>
   ''' Replays the stored search; the stored Boolean round-trips through ToString and Boolean.Parse,
   ''' e.g. "True" back to True.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderDataSet) As Integer Implements IvwPurchaseOrderDataAdapter.Fill
       If (Not (fillDataParameters) Is Nothing) Then
           Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()))
       Else
           Throw New ArgumentException
       End If
       Return 0
   End Function 'Fill(vwPurchaseOrderDataSet)


Public Overridable Function FillPage (ByVal dataSet As vwPurchaseOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderDataAdapter.FillPage
       If (Not (fillDataParameters) Is Nothing) Then
           FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
       Else
           Throw New ArgumentException
       End If
       Return 0
   End Function 'FillPage(vwPurchaseOrderDataSet)


#End Region

#Region "Executes"
   ''' <summary>
   ''' Chooses one of three queries. When maxRows is negative, every matching row is read. When
   ''' startRow is 0, it uses TOP maxRows. Otherwise it uses a nested NOT IN window. Rows are then
   ''' copied into the typed table until the reader ends or maxRows rows are added.
   ''' </summary>
   Public Sub executePrivate(startRow As Integer, maxRows As Integer)

   m_WhereString = " WHERE " + filterString + "  (TM1.[PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND (TM1.[PurchaseOrderIsClosed] = @blnIsClosed)"
	if ( maxRows >= 0 ) then
		' A page needs a fixed order so the TOP and NOT IN windows select consistent rows. The
		' default sort by PurchaseOrderID is kept in orderString for the rest of this fill.
		if orderString = "" then orderString = " ORDER BY TM1.[PurchaseOrderID]"
		If ( startRow = 0 ) Then
			scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed] FROM [iPurchaseOrder] TM1" & m_WhereString & "" & orderString & ""
		Else
			' Picks the joiner appended after m_WhereString in the middle query: WHERE if the
			' clause is blank after trimming, AND otherwise.
			if ( String.Compare(m_WhereString.TrimEnd(" "c),"".TrimEnd(" "c), False , System.Globalization.CultureInfo.CurrentCulture) = 0 ) Then
				sWhereSep = " WHERE "
			Else
				sWhereSep = " AND "
			End If
			Dim recordCount As Integer
			recordCount = GetInternalRecordCount(AV8strPurc, AV9blnIsCl)
			' Clamps the page to the rows that exist. Example: with 25 matches, startRow 20 and
			' maxRows 10, the page holds 5 rows; with 15 matches it holds 0; with 40 matches it
			' holds 10.
			m_TopRowCount = IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
			' An empty page runs no query; the caller's Finally still calls Cleanup.
			If ( m_TopRowCount = 0 ) then
				return
			end if 
			' Example with startRow 20 and maxRows 10: the innermost query takes the first 20
			' matching IDs in order. The middle query takes the next 10 matching IDs not among
			' them. The outer query reselects those rows and sorts them.
			scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed] FROM [iPurchaseOrder] TM1 WHERE TM1.[PurchaseOrderID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[PurchaseOrderID]  FROM [iPurchaseOrder] TM1" & m_WhereString & "" & sWhereSep & "TM1.[PurchaseOrderID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[PurchaseOrderID]  FROM [iPurchaseOrder] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
		End If
	Else
		scmdbuf = "SELECT TM1.[PurchaseOrderID], TM1.[PurchaseOrderNo], TM1.[PurchaseOrderDatePlaced], TM1.[PurchaseOrderDateRequired], TM1.[PurchaseOrderStatus], TM1.[PurchaseOrderRequisitioner], TM1.[PurchaseOrderConfirmingTo], TM1.[PurchaseOrderShipTo], TM1.[PurchaseOrderShipvia], TM1.[PurchaseOrderNote], TM1.[PurchaseOrderIsClosed] FROM [iPurchaseOrder] TM1" & m_WhereString & "" & orderString & " "
	End If
	cmiPurchaseOrderSelect2 = connDefault.GetCommand(scmdbuf, False)
	If (cmiPurchaseOrderSelect2.IDbCommand.Parameters.Count = 0) Then
		cmiPurchaseOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", DbType.String, 50))
		cmiPurchaseOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", DbType.Boolean))
	End If
	' Pattern built the same way as in GetInternalRecordCount, from the stored search text.
	lV8strPurc = StringUtil.PadRight(StringUtil.RTrim(AV8strPurc), 50, "%")
	cmiPurchaseOrderSelect2.SetParameter(0, lV8strPurc)
	cmiPurchaseOrderSelect2.SetParameter(1, AV9blnIsCl)
	cmiPurchaseOrderSelect2.ErrorMask = cmiPurchaseOrderSelect2.ErrorMask or ErrorMask.RecordNotFound
	iPurchaseOrderSelect2 = cmiPurchaseOrderSelect2.FetchData()
	Dim nRecord as integer 
	nRecord = 0
	' With maxRows 0 on the first page, the loop ends at once because nRecord starts equal to
	' maxRows.
	While cmiPurchaseOrderSelect2.HasMoreRows AndAlso nRecord <> maxRows
		' Each Get call also sets the column's IsNull flag, which the row assignments below read.
		m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderSelect2, 0, m__PurchaseOrderIDIsNull)
		m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderSelect2, 1, m__PurchaseOrderNoIsNull)
		m_PurchaseOrderDatePlaced = dsDefault.Db.GetDateTime(iPurchaseOrderSelect2, 2, m__PurchaseOrderDatePlacedIsNull)
		m_PurchaseOrderDateRequired = dsDefault.Db.GetDateTime(iPurchaseOrderSelect2, 3, m__PurchaseOrderDateRequiredIsNull)
		m_PurchaseOrderStatus = dsDefault.Db.GetString(iPurchaseOrderSelect2, 4, m__PurchaseOrderStatusIsNull)
		m_PurchaseOrderRequisitioner = dsDefault.Db.GetString(iPurchaseOrderSelect2, 5, m__PurchaseOrderRequisitionerIsNull)
		m_PurchaseOrderConfirmingTo = dsDefault.Db.GetString(iPurchaseOrderSelect2, 6, m__PurchaseOrderConfirmingToIsNull)
		m_PurchaseOrderShipTo = dsDefault.Db.GetString(iPurchaseOrderSelect2, 7, m__PurchaseOrderShipToIsNull)
		m_PurchaseOrderShipvia = dsDefault.Db.GetString(iPurchaseOrderSelect2, 8, m__PurchaseOrderShipviaIsNull)
		m_PurchaseOrderNote = dsDefault.Db.GetString(iPurchaseOrderSelect2, 9, m__PurchaseOrderNoteIsNull)
		m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderSelect2, 10, m__PurchaseOrderIsClosedIsNull)

           ' Each column receives DBNull when its IsNull flag is set and the read value otherwise.
           rowiPurchaseOrder = vwPurchaseOrderSet.iPurchaseOrder.NewiPurchaseOrderRow
		rowiPurchaseOrder("PurchaseOrderID") = IIf (m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
		rowiPurchaseOrder("PurchaseOrderNo") = IIf (m__PurchaseOrderNoIsNull, Convert.DBNull, m_PurchaseOrderNo)
		rowiPurchaseOrder("PurchaseOrderDatePlaced") = IIf (m__PurchaseOrderDatePlacedIsNull, Convert.DBNull, m_PurchaseOrderDatePlaced)
		rowiPurchaseOrder("PurchaseOrderDateRequired") = IIf (m__PurchaseOrderDateRequiredIsNull, Convert.DBNull, m_PurchaseOrderDateRequired)
		rowiPurchaseOrder("PurchaseOrderStatus") = IIf (m__PurchaseOrderStatusIsNull, Convert.DBNull, m_PurchaseOrderStatus)
		rowiPurchaseOrder("PurchaseOrderRequisitioner") = IIf (m__PurchaseOrderRequisitionerIsNull, Convert.DBNull, m_PurchaseOrderRequisitioner)
		rowiPurchaseOrder("PurchaseOrderConfirmingTo") = IIf (m__PurchaseOrderConfirmingToIsNull, Convert.DBNull, m_PurchaseOrderConfirmingTo)
		rowiPurchaseOrder("PurchaseOrderShipTo") = IIf (m__PurchaseOrderShipToIsNull, Convert.DBNull, m_PurchaseOrderShipTo)
		rowiPurchaseOrder("PurchaseOrderShipvia") = IIf (m__PurchaseOrderShipviaIsNull, Convert.DBNull, m_PurchaseOrderShipvia)
		rowiPurchaseOrder("PurchaseOrderNote") = IIf (m__PurchaseOrderNoteIsNull, Convert.DBNull, m_PurchaseOrderNote)
		rowiPurchaseOrder("PurchaseOrderIsClosed") = IIf (m__PurchaseOrderIsClosedIsNull, Convert.DBNull, m_PurchaseOrderIsClosed)
           AddRowIpurchaseorder
           nRecord = nRecord + 1
		' Read returns False at the end of the results, which ends the loop.
		cmiPurchaseOrderSelect2.HasMoreRows = iPurchaseOrderSelect2.Read()
      End While
           iPurchaseOrderSelect2.Close()
           ' Disposes the store here; the caller's Finally calls Cleanup again, which also covers
           ' the early return and any exception.
           Me.Cleanup()
   End Sub
#End Region

#Region "Cleanup"
   ''' <summary>
   ''' Releases the data store after each fill and count.
   ''' </summary>
   Protected Sub Cleanup()
       dsDefault.Dispose()
   End Sub
#End Region


#Region "Helper methods"

   ''' <summary>
   ''' AcceptChanges marks the row Unchanged, so loaded rows are not reported as added by the
   ''' dataset's change tracking.
   ''' </summary>
   Private Sub AddRowIpurchaseorder()
       vwPurchaseOrderSet.iPurchaseOrder.AddiPurchaseOrderRow(rowiPurchaseOrder)
       rowiPurchaseOrder.AcceptChanges()
   End Sub


   ''' <summary>
   ''' The converted text is placed directly in the WHERE clause of the next fill or count.
   ''' </summary>
   Public Property Filter() As String Implements IvwPurchaseOrderDataAdapter.Filter
       Get
           Return filterCondition
       End Get
       Set(ByVal Value As String)
           filterCondition = Value
           filterString = QueryHelper.AddFilterString(filterCondition)
       End Set
   End Property

   Private Sub Init_order_Ipurchaseorder()
       Order = New ArrayList
   End Sub

   ''' <summary>
   ''' The enum value is used as an index; a value outside Attribute throws
   ''' IndexOutOfRangeException.
   ''' </summary>
   Public Shared Function GetAttributeName(ByVal attribute As vwPurchaseOrderDataAdapter.Attribute) As String
       Return attributeNames(attribute)
   End Function

   ''' <summary>
   ''' Resets every per-fill field so nothing carries over from the previous fill.
   ''' </summary>
   Private Sub Initialize()
       resourceManager = Deklarit.Utils.ResourceManager.Instance
       resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

       AV8strPurc = ""
       AV9blnIsCl = false
       scmdbuf = ""
       m_WhereString = ""
       lV8strPurc = ""
       m_RecordCount = 0
       sWhereSep = ""
       m_TopRowCount = 0
       m__PurchaseOrderIDIsNull =  false
       m_PurchaseOrderID =  0
       m__PurchaseOrderNoIsNull =  false
       m_PurchaseOrderNo =  ""
       m__PurchaseOrderDatePlacedIsNull =  false
       m_PurchaseOrderDatePlaced = DateTime.MinValue
       m__PurchaseOrderDateRequiredIsNull =  false
       m_PurchaseOrderDateRequired = DateTime.MinValue
       m__PurchaseOrderStatusIsNull =  false
       m_PurchaseOrderStatus =  ""
       m__PurchaseOrderRequisitionerIsNull =  false
       m_PurchaseOrderRequisitioner =  ""
       m__PurchaseOrderConfirmingToIsNull =  false
       m_PurchaseOrderConfirmingTo =  ""
       m__PurchaseOrderShipToIsNull =  false
       m_PurchaseOrderShipTo =  ""
       m__PurchaseOrderShipviaIsNull =  false
       m_PurchaseOrderShipvia =  ""
       m__PurchaseOrderNoteIsNull =  false
       m_PurchaseOrderNote =  ""
       m__PurchaseOrderIsClosedIsNull =  false
       m_PurchaseOrderIsClosed =  false

       ' Reads the current thread's named data slot when no transaction is held or when the held
       ' one came from that slot, so a fill on a thread with a slot transaction joins it.
       If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
           Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
           daTransactionFromSlot = True
       End If

   End Sub
#End Region

#Region "OrderAttribute class"
   ''' <summary>
   ''' One sort key. The column text is looked up from attributeNames when the key is built, so
   ''' GetOrderString needs no lookup.
   ''' </summary>
   Public Class OrderAttribute

       Public OrderAttributeName As Attribute
       Public OrderAttributeAscending As Boolean
       Public OrderAttributeString As String

       Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = orderAttributeAscending
           OrderAttributeString = attributeNames(OrderAttributeName)
       End Sub

       ''' <summary>
       ''' A key built without a direction sorts ascending.
       ''' </summary>
       Public Sub New(ByVal orderAttributeName As Attribute)
           Me.OrderAttributeName = orderAttributeName
           OrderAttributeAscending = True
           OrderAttributeString = attributeNames(OrderAttributeName)
       End Sub

   End Class
#End Region


End Class
