' Reads the rows of the iInventoryItemTracking table that match one inventory ID and one serial
' number into a typed dataset table, either all of them or one page, and can count those rows.
' Fill and FillPage call Initialize, take a connection, store the two key values in both the
' parameter array and the fields that executePrivate binds, and rebuild the ORDER BY text from
' Order. executePrivate then builds the SQL, reads each row and appends it to the table. Filter
' adds its condition ahead of the key conditions in both the row query and the count query. The
' overloads without key arguments reuse the values last placed in the parameter array and throw if
' that array was never created.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwInventoryItemTrackingByInventoryIDSerialNoDataAdapter
    Implements Idataadapter, IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter

	''' <summary>
	''' The typed dataset the current fill appends to; each fill overload assigns it before any rows
	''' are read.
	''' </summary>
	Dim vwInventoryItemTrackingByInventoryIDSerialNoSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet
	''' <summary>
	''' The transaction handed to the data store when a connection is taken. The flag below is True
	''' when Initialize took it from the thread's named data slot, so later fills read the slot
	''' again, and False once a caller sets Transaction explicitly.
	''' </summary>
	Dim daCurrentTransaction As IDbTransaction
	Dim daTransactionFromSlot As Boolean

    ''' <summary>
    ''' filterCondition keeps the Filter text as given. filterString is the form built from it by
    ''' QueryHelper.AddFilterString and is placed straight after " WHERE " in both queries.
    ''' </summary>
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String

    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList

    ''' <summary>
    ''' Created on demand by GetFillParameters: element 0 holds the inventory ID and element 1 the
    ''' serial number, and the key-less fill overloads read both back.
    ''' </summary>
    Dim fillDataParameters() As DbParameter

	''' <summary>
	''' The row currently being built in the read loop and handed to AddRowIinventoryitemtracking.
	''' </summary>
	Private rowiInventoryItemTracking As vwInventoryItemTrackingByInventoryIDSerialNoDataSet.iInventoryItemTrackingRow 

    Private m_RecordCount As Integer

    ''' <summary>
    ''' Per-column buffers. For each column the read loop fills a value field and its matching
    ''' IsNull flag, then writes DBNull into the row when the flag is set. AV8longInv and AV9strSeri
    ''' are the key values bound to the row query.
    ''' </summary>
    Private m_Quantity As Integer
    Private m_CheckOutQuantity As Integer
    Private AV8longInv As Long
    Private m_InventoryItemTrackingID As Long
    Private m_InventoryID As Long
    Private m_PalletID As Long
    Private m_LotID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__InventoryItemTrackingIDIsNull As Boolean
    Private m__InventoryIDIsNull As Boolean
    Private m__SerialNumberIsNull As Boolean
    Private m__PalletIDIsNull As Boolean
    Private m__LotIDIsNull As Boolean
    Private m__DateCodeIsNull As Boolean
    Private m__QuantityIsNull As Boolean
    Private m__CheckOutQuantityIsNull As Boolean
    Private AV9strSeri As String
    Private m_SerialNumber As String
    Private m_DateCode As String
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' The data store uses the SQL Server handler, the SqlClient provider, the configured
    ''' connection string and the transaction slot name. Cleanup disposes it after each fill and
    ''' count, and later calls take a connection from this same instance again.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 and its reader serve the COUNT query; Select2 and its reader serve the row query.
    ''' </summary>
    Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
    Private iInventoryItemTrackingSelect1 As IDataReader
    Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
    Private iInventoryItemTrackingSelect2 As IDataReader

    ''' <summary>
    ''' The default sort is InventoryID ascending, then InventoryItemTrackingID ascending. Order can
    ''' be replaced before a fill, since Fill and FillPage rebuild both order strings each time.
    ''' </summary>
    Public Sub New()
        Init_order_Iinventoryitemtracking()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Setting a value marks the transaction as the caller's, so Initialize will not replace it
    ''' with the slot value. Setting Nothing makes the next fill read the slot again.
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
    ''' An attribute whose direction matches AscendingOrder is written plain and the rest get DESC,
    ''' so passing False reverses every column. With the default order, True gives " ORDER BY
    ''' TM1.[InventoryID],  TM1.[InventoryItemTrackingID]" and False gives " ORDER BY
    ''' TM1.[InventoryID] DESC,  TM1.[InventoryItemTrackingID] DESC". An empty list yields an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim sep As String = ""
        ' With an empty list sep stays "" and no ORDER BY keyword is produced.
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If
        For Each oa As OrderAttribute In ListOrder
            If oa.OrderAttributeAscending = AscendingOrder Then
                OrderString += sep & " " & oa.OrderAttributeString
            Else
                OrderString += sep & " " & oa.OrderAttributeString & " DESC"
            End If
            ' After the first attribute the separator becomes a comma, so only the first column
            ' carries the ORDER BY keyword.
            sep = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' The list is read again at each fill, so replacing it or adding to it changes the ordering of
    ''' later fills. Each OrderAttribute's column text is fixed when that attribute is constructed.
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
    ''' The getter always returns Passthrough and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements Idataadapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements Idataadapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each get returns a new, empty collection, so mappings added to it are not kept between
    ''' calls.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements Idataadapter.TableMappings
        Get
            Dim dtm As DataTableMappingCollection = New DataTableMappingCollection()
            Return dtm
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the dataset as an array. No schema is read from the database
    ''' and schemaType is not consulted.
    ''' </summary>
    Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements Idataadapter.FillSchema
    	Dim dt(dataSet.Tables.Count - 1) As System.Data.DataTable	' Create dummy return type
    	dataSet.Tables.CopyTo(dt, 0) 		' copy to dummy table
    	return dt
    End Function

    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements Idataadapter.Update
	   	Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' The array is built once through the SqlClient provider factory. Callers set Value on the
    ''' returned objects, and the key-less fill overloads then parse those values. These parameters
    ''' are never attached to a command, so their names carry no @ prefix.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements Idataadapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dpf As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim Long_InventoryIDParam As DbParameter = dpf.CreateParameter
            Long_InventoryIDParam.ParameterName = "longInventoryID"
            Long_InventoryIDParam.DbType = DbType.Int64

            Dim Varchar_SerialNumberParam As DbParameter = dpf.CreateParameter
            Varchar_SerialNumberParam.ParameterName = "strSerialNumber"
            Varchar_SerialNumberParam.DbType = DbType.String

            fillDataParameters = New DbParameter() { Long_InventoryIDParam, Varchar_SerialNumberParam }

        End If
        Return fillDataParameters
	End Function

    ''' <summary>
    ''' Overwrites both values, so after a Fill with explicit keys the key-less overloads repeat
    ''' that same key pair.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longInventoryID As Long, ByVal strSerialNumber As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longInventoryID
        fillDataParameters(1).Value = strSerialNumber
    End Sub

    ''' <summary>
    ''' Rows are
    ''' appended to the table, which is not cleared first.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.Fill
        ' Initialize must run before the connection is taken, because it may set Transaction from
        ' the thread slot, and GetReadWriteConnection uses that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryItemTrackingByInventoryIDSerialNoSet = dataSet
        SetFillParameters(longInventoryID, strSerialNumber)
        ' executePrivate binds from these fields rather than from fillDataParameters. Initialize
        ' has just reset them to 0 and "", so they must be assigned after it.
        AV8longInv = longInventoryID
		AV9strSeri = strSerialNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The table is not cleared, so the result is a difference of counts: with 3 rows already
        ' present and 5 fetched, 8 - 3 = 5 is returned.
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        Try
            executePrivate(0, -1)
            Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
        Finally
            ' The data store is disposed even when executePrivate throws.
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows is the page size. The method returns 0 rather
    ''' than the number of rows added.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryItemTrackingByInventoryIDSerialNoSet = dataSet
        SetFillParameters(longInventoryID, strSerialNumber)
        AV8longInv = longInventoryID
		AV9strSeri = strSerialNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
            Return 0
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Initialize is not called here, so the count runs under whatever Transaction is currently
    ''' set. The keys are also stored in the parameter array, so later key-less fills use them.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal longInventoryID As Long, ByVal strSerialNumber As String) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.GetRecordCount
        Try
            SetFillParameters(longInventoryID, strSerialNumber)
            Return GetInternalRecordCount(longInventoryID, strSerialNumber)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The count applies the Filter string and the inventory ID and serial number conditions.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longInventoryID As Long, ByVal strSerialNumber As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim strWhere As String
        ' Unlike the row query, the columns here carry no TM1 prefix. An unset filterString adds
        ' nothing, leaving only the two key conditions.
        strWhere = " WHERE " & filterString & "  ([InventoryID] = @longInventoryID) AND ([SerialNumber] = @strSerialNumber)"

        scmdbuf = "SELECT COUNT(*) FROM [iInventoryItemTracking] TM1" & strWhere & "  "

        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)

		' Parameters are added only when the command has none. If parameters are already present
		' they are kept and only their values are set by position, so position 0 must stay the
		' inventory ID and position 1 the 50-character serial number.
		if cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
	    	cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
	    	cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
		End If

        cmiInventoryItemTrackingSelect1.SetParameter(0, longInventoryID)
        cmiInventoryItemTrackingSelect1.SetParameter(1, strSerialNumber)

		cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.DataNotFound

        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
        ' A DBNull in the first column is reported as a count of 0.
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If

        ' The reader is closed here, and the data store is disposed by the Finally block in
        ' GetRecordCount.
        iInventoryItemTrackingSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements Idataadapter.Fill, IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.Fill
        ' TryCast yields Nothing for any other DataSet type, which selects the merge path. There a
        ' fresh typed dataset is filled and merged in, and its total row count, which equals the
        ' rows fetched, is returned.
        vwInventoryItemTrackingByInventoryIDSerialNoSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDSerialNoDataSet)
        If Not vwInventoryItemTrackingByInventoryIDSerialNoSet Is Nothing Then
            Return Fill(vwInventoryItemTrackingByInventoryIDSerialNoSet)
        Else
            ' Merge the returned DataSet into the DataSet the user passed
            vwInventoryItemTrackingByInventoryIDSerialNoSet = New vwInventoryItemTrackingByInventoryIDSerialNoDataSet()
            Fill(vwInventoryItemTrackingByInventoryIDSerialNoSet)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSerialNoSet)
            Return vwInventoryItemTrackingByInventoryIDSerialNoSet.iInventoryItemTracking.Rows.Count
        End If
    End Function
    
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.FillPage
        ' As with Fill, any other DataSet type is filled through a fresh typed dataset and then
        ' merged in.
        vwInventoryItemTrackingByInventoryIDSerialNoSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDSerialNoDataSet)
        If Not vwInventoryItemTrackingByInventoryIDSerialNoSet Is Nothing Then
            Return FillPage(vwInventoryItemTrackingByInventoryIDSerialNoSet, startRow, maxRows)
        Else
            ' Merge the returned DataSet into the DataSet the user passed
            vwInventoryItemTrackingByInventoryIDSerialNoSet = New vwInventoryItemTrackingByInventoryIDSerialNoDataSet()
            FillPage(vwInventoryItemTrackingByInventoryIDSerialNoSet, startRow, maxRows)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSerialNoSet)
            Return 0
        End If
    End Function
    
    Public Overridable Overloads Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.Fill
        ' Use the parameter values that were set through GetFillParameters() to get the
        ' return resultset
        If Not fillDataParameters Is Nothing Then
		    ' Values are converted through their string form, so the inventory ID value must be
		    ' text that parses as a Long, for example 42 or "42".
		    Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString)
        Else
            ' This is reached only when neither GetFillParameters, nor a fill with explicit keys,
            ' nor GetRecordCount has created the parameter array.
            Throw New ArgumentException()
        End If
		Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.FillPage
        ' Use the parameter values that were set through GetFillParameters() to get the
        ' return resultset
        If Not fillDataParameters Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' maxRows -1, passed by Fill, means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim iRow As Integer
        m_WhereString = " WHERE " & filterString & "  (TM1.[InventoryID] = @longInventoryID) AND (TM1.[SerialNumber] = @strSerialNumber)"
        ' There are three query forms. With maxRows below 0, all matching rows are selected. With
        ' startRow 0, TOP maxRows is used, so startRow 0 and maxRows 25 gives SELECT TOP 25 with
        ' the ORDER BY. Any other startRow uses the ROW_NUMBER window.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity]  FROM [iInventoryItemTracking] TM1" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare((m_WhereString.TrimEnd(New Char() {" "c})), ("".TrimEnd(New Char() {" "c})), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Numbering follows orderString and starts at 1, and BETWEEN is inclusive, so
                ' startRow 10 with maxRows 5 returns rows 11 through 15.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM [iInventoryItemTracking] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity] FROM [iInventoryItemTracking] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
        End If

        ' The binding follows the same positional rule as the count query, using the key fields
        ' set by Fill or FillPage.
        cmiInventoryItemTrackingSelect2.SetParameter(0, AV8longInv)
        cmiInventoryItemTrackingSelect2.SetParameter(1, AV9strSeri)

        cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.DataNotFound

        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()

        iRow = 0
        ' The loop stops when the reader has no more rows or iRow reaches maxRows. With -1, iRow
        ' never equals maxRows, so every row is read; with 0, no row is added.
        Do While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso iRow <> maxRows
            ' Each column read also sets the IsNull field passed with it, and the assignments
            ' below test that field to choose between DBNull and the value.
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingIDIsNull)
            m_InventoryID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 2, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 3, m__PalletIDIsNull)
            m_LotID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 4, m__LotIDIsNull)
            m_DateCode = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 5, m__DateCodeIsNull)
            m_Quantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 6, m__QuantityIsNull)
            m_CheckOutQuantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 7, m__CheckOutQuantityIsNull)
			rowiInventoryItemTracking = vwInventoryItemTrackingByInventoryIDSerialNoSet.iInventoryItemTracking.NewiInventoryItemTrackingRow() 
            rowiInventoryItemTracking.Item("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
            rowiInventoryItemTracking.Item("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
            rowiInventoryItemTracking.Item("SerialNumber") = IIf(m__SerialNumberIsNull, Convert.DBNull, m_SerialNumber)
            rowiInventoryItemTracking.Item("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
            rowiInventoryItemTracking.Item("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
            rowiInventoryItemTracking.Item("DateCode") = IIf(m__DateCodeIsNull, Convert.DBNull, m_DateCode)
            rowiInventoryItemTracking.Item("Quantity") = IIf(m__QuantityIsNull, Convert.DBNull, m_Quantity)
            rowiInventoryItemTracking.Item("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, Convert.DBNull, m_CheckOutQuantity)
            ' The row is added and then accepted, so fetched rows arrive in the Unchanged state.
            AddRowIinventoryitemtracking()
            iRow += 1
            cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
        Loop
        iInventoryItemTrackingSelect2.Close()
        ' The data store is disposed as soon as reading ends. Fill and FillPage dispose it again
        ' in their Finally blocks, which also covers the case where reading throws.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
		dsDefault.Dispose()
    End Sub

	Private Sub AddRowIinventoryitemtracking()
        vwInventoryItemTrackingByInventoryIDSerialNoSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking) 
		' With AcceptChanges, the dataset's change tracking does not report fetched rows as
		' inserts.
		rowiInventoryItemTracking.AcceptChanges() 
    End Sub

	''' <summary>
	''' The new value takes effect on the next fill or count, since both queries read filterString
	''' when they are built.
	''' </summary>
	Public Property Filter() As String Implements IvwInventoryItemTrackingByInventoryIDSerialNoDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
	End Property

    Private Sub Init_order_Iinventoryitemtracking()
        Order = New ArrayList()
		' Every row shares the inventory id, so InventoryItemTrackingID gives paging a fixed row
		' sequence.
		Order.Add(New OrderAttribute(Attribute.InventoryID, true))
		Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, true))
    End Sub
    
	''' <summary>
	''' Indexes attributeNames by the enum's numeric value, so Attribute.PalletID, which is 3, gives
	''' "TM1.[PalletID]".
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-query buffer and flag so nothing from a previous fill carries over, then
    ''' decides which transaction to use.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance 
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8longInv = 0
		AV9strSeri = ""
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m__InventoryItemTrackingIDIsNull = false
		m_InventoryItemTrackingID = 0
		m__InventoryIDIsNull = false
		m_InventoryID = 0
		m__SerialNumberIsNull = false
		m_SerialNumber = ""
		m__PalletIDIsNull = false
		m_PalletID = 0
		m__LotIDIsNull = false
		m_LotID = 0
		m__DateCodeIsNull = false
		m_DateCode = ""
		m__QuantityIsNull = false
		m_Quantity = 0
		m__CheckOutQuantityIsNull = false
		m_CheckOutQuantity = 0
	    ' Assigning through the Transaction property clears the slot flag, so the flag is set back
	    ' to True afterwards. This lets a transaction that came from the slot be refreshed on
	    ' every fill.
	    If Transaction is Nothing OrElse daTransactionFromSlot Then
    		Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    		daTransactionFromSlot = True
	    End If
    End Sub

    ''' <summary>
    ''' The entries must stay in the same order as the Attribute enum, because OrderAttribute and
    ''' GetAttributeName index this array by enum value.
    ''' </summary>
    Shared attributeNames As String() = new String() { _
		"TM1.[InventoryItemTrackingID]", _
		"TM1.[InventoryID]", _
		"TM1.[SerialNumber]", _
		"TM1.[PalletID]", _
		"TM1.[LotID]", _
		"TM1.[DateCode]", _
		"TM1.[Quantity]", _
		"TM1.[CheckOutQuantity]" _
	}
    
	''' <summary>
	''' Pairs a column with a sort direction. The column's SQL text is looked up once, at
	''' construction.
	''' </summary>
	Public Class OrderAttribute
	    Public OrderAttributeName As Attribute
	    Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

	    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
	        Me.OrderAttributeName = orderAttributeName
	        Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
	    End Sub

	    ''' <summary>
	    ''' With no direction given, the attribute sorts ascending.
	    ''' </summary>
	    Public Sub New(ByVal orderAttributeName As Attribute)
	        Me.OrderAttributeName = orderAttributeName
	        OrderAttributeAscending = true
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
	    End Sub
	End Class
	
	''' <summary>
	''' Values 0 through 7 match the positions of the column names in attributeNames.
	''' </summary>
	Public Enum Attribute
    	InventoryItemTrackingID
    	InventoryID
    	SerialNumber
    	PalletID
    	LotID
    	DateCode
    	Quantity
    	CheckOutQuantity
    End Enum
End Class
