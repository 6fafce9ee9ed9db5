Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwReportInventoryItemsDataSet"/>
''' </summary>
Public Class vwReportInventoryItemsDataAdapter
    Implements IDataAdapter, IvwReportInventoryItemsDataAdapter
    ''' <summary>
    ''' The typed set being filled at the moment. Fill and FillPage set it, and executePrivate adds
    ''' each fetched row to its iInventoryItemTracking table.
    ''' </summary>
    Private vwReportInventoryItemsSet As vwReportInventoryItemsDataSet
    ''' <summary>
    ''' The transaction used for each connection. When the flag below it is True, the value came
    ''' from the thread slot and is reloaded on the next fill. When it is False, a caller supplied
    ''' it.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition is the caller's text, and filterString is the fragment built from it.
    ''' filterString goes directly after WHERE, before the quantity, site and location conditions.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' An empty order string leaves unpaged results unsorted. Paged queries substitute
    ''' TM1.[InventoryItemTrackingID].
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' One shared pair of parameter objects, holding site then location. The overloads that take no
    ''' ids read their values back.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiInventoryItemTracking As vwReportInventoryItemsDataSet.iInventoryItemTrackingRow

    ''' <summary>
    ''' m_RecordCount is the last COUNT result. m_TopRowCount only tells executePrivate whether a
    ''' later page has any rows.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Row buffers. Each reader column lands here with its IsNull flag before being copied into the
    ''' DataRow as a value or DBNull.
    ''' </summary>
    Private m_InventoryItemTrackingID As Long
    Private m_InventoryID As Long
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m_SerialNumber As String
    Private m_PalletID As Long
    Private m_PalletDescription As String
    Private m_LotID As Long
    Private m_LotDescription As String
    Private m_DateCode As String
    Private m_Quantity As Integer
    Private m_CheckOutQuantity As Integer
    Private m_SiteID As Long
    Private m_LocationID As Long
    Private m__InventoryItemTrackingIDIsNull As Boolean
    Private m__InventoryIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__SerialNumberIsNull As Boolean
    Private m__PalletIDIsNull As Boolean
    Private m__PalletDescriptionIsNull As Boolean
    Private m__LotIDIsNull As Boolean
    Private m__LotDescriptionIsNull As Boolean
    Private m__DateCodeIsNull As Boolean
    Private m__QuantityIsNull As Boolean
    Private m__CheckOutQuantityIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    Private m__LocationIDIsNull As Boolean
    ''' <summary>
    ''' The ids bound to the main select. They are written after Initialize has zeroed them.
    ''' </summary>
    Private AV8longSit As Long
    Private AV9longLoc As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' The SQL Server DataStore for this adapter. Cleanup disposes it after each operation.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
    Private iInventoryItemTrackingSelect1 As IDataReader
    Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
    Private iInventoryItemTrackingSelect2 As IDataReader

    Public Sub New()
        ' The empty order list must exist before GetOrderString reads it.
        Init_order_Iinventoryitemtracking()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' A non-Nothing transaction set here survives Initialize. Nothing is replaced from the
            ' thread slot on the next fill.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            ' Kept by reference. Entries must be OrderAttribute objects, and changes apply at the
            ' next fill, when orderString is rebuilt.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: [Quantity descending] with AscendingOrder True gives " ORDER BY  TM1.[Quantity]
        ' DESC". With False it gives " ORDER BY  TM1.[Quantity]". An empty list gives "".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' DESC marks an attribute whose direction differs from the requested one.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value, so this adapter always reports Passthrough.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A fresh empty collection is returned each time, so mappings added to it do not
            ' persist.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the data set's existing tables without consulting the database, and ignores
        ' schemaType.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created on first use and shared afterwards. Setting Value on these objects and then
        ' calling the one-argument Fill is another way to supply the ids.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongSiteID As DbParameter = factory.CreateParameter
            ' No @ prefix is needed, since the SQL binds separate @-named parameters taken from
            ' AV8longSit and AV9longLoc.
            paramlongSiteID.ParameterName = "longSiteID"
            paramlongSiteID.DbType = DbType.Int64
            Dim paramlongLocationID As DbParameter = factory.CreateParameter
            paramlongLocationID.ParameterName = "longLocationID"
            paramlongLocationID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramlongSiteID, paramlongLocationID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the array if needed, then records the ids for later replay.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longSiteID As Long, ByVal longLocationID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longSiteID
        fillDataParameters(1).Value = longLocationID
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer Implements IvwReportInventoryItemsDataAdapter.Fill
        ' Initialize may load the transaction from the thread slot, so it must run before
        ' GetReadWriteConnection receives daCurrentTransaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwReportInventoryItemsSet = dataSet
        SetFillParameters(longSiteID, longLocationID)
        ' These assignments come after Initialize because Initialize resets both fields to zero.
        AV8longSit = longSiteID
        AV9longLoc = longLocationID
        ' Picks up any Order changes made since construction.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Existing rows are kept. For example, 2 rows before and 9 after returns 7.
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        Try
            ' -1 selects the unpaged query, and the loop reads until the reader is exhausted,
            ' because intCount never equals -1.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query fails, so the DataStore is always disposed.
            Cleanup()
        End Try
        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal longSiteID As Long, ByVal longLocationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportInventoryItemsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwReportInventoryItemsSet = dataSet
        SetFillParameters(longSiteID, longLocationID)
        AV8longSit = longSiteID
        AV9longLoc = longLocationID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always 0. The page itself is in dataSet.iInventoryItemTracking.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer Implements IvwReportInventoryItemsDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' No Initialize here. The existing transaction and filter are used unchanged.
            SetFillParameters(longSiteID, longLocationID)
            intTempValue = GetInternalRecordCount(longSiteID, longLocationID)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    ''' <summary>
    ''' The joins and conditions mirror executePrivate, so this counts exactly the rows an unpaged
    ''' fill would load. executePrivate reuses it to size pages past the first.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The LEFT JOINs keep tracking rows that have no lot or pallet. Rows whose Quantity and
        ' CheckOutQuantity are both zero or less are excluded. The site is matched through the
        ' location and the location through the inventory row.
        scmdbuf = "SELECT COUNT(*) FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID]) WHERE " + filterString + "  (TM1.[Quantity] > 0 or TM1.[CheckOutQuantity] > 0) AND (T5.[SiteID] = @longSiteID) AND (T4.[LocationID] = @longLocationID)  "
        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when GetCommand returns a command without any, which avoids a
        ' duplicate pair.
        If cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        ' Position 0 binds @longSiteID and position 1 binds @longLocationID.
        cmiInventoryItemTrackingSelect1.SetParameter(0, longSiteID)
        cmiInventoryItemTrackingSelect1.SetParameter(1, longLocationID)
        cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.DataActionNoData
        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
        ' A null result counts as 0.
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If
        ' Closed before the page query opens the next reader.
        iInventoryItemTrackingSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwReportInventoryItemsDataAdapter.Fill
        ' A typed set is filled in place. Otherwise a temporary typed set is filled and merged.
        ' Both routes need the ids stored beforehand, or ArgumentException is thrown.
        vwReportInventoryItemsSet = TryCast(dataSet, vwReportInventoryItemsDataSet)
        If Not vwReportInventoryItemsSet Is Nothing Then
            Return Fill(vwReportInventoryItemsSet)
        Else
            vwReportInventoryItemsSet = New vwReportInventoryItemsDataSet
            Fill(vwReportInventoryItemsSet)
            ' Merge adds the iInventoryItemTracking table to a plain data set if that table is
            ' missing.
            dataSet.Merge(vwReportInventoryItemsSet)
        End If
        ' All rows in the temporary set were just loaded, so this equals the number of rows
        ' merged.
        Return vwReportInventoryItemsSet.iInventoryItemTracking.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportInventoryItemsDataAdapter.FillPage
        ' Dispatches like Fill(DataSet) but always returns 0.
        vwReportInventoryItemsSet = TryCast(dataSet, vwReportInventoryItemsDataSet)
        If Not vwReportInventoryItemsSet Is Nothing Then
            Return FillPage(vwReportInventoryItemsSet, startRow, maxRows)
        Else
            vwReportInventoryItemsSet = New vwReportInventoryItemsDataSet
            FillPage(vwReportInventoryItemsSet, startRow, maxRows)
            dataSet.Merge(vwReportInventoryItemsSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwReportInventoryItemsDataSet) As Integer Implements IvwReportInventoryItemsDataAdapter.Fill
        ' Rebuilds the ids from the stored parameter values through ToString and Int64.Parse. With
        ' no array stored, ArgumentException is thrown.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwReportInventoryItemsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportInventoryItemsDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Chooses the unpaged, first-page or later-page SELECT, binds the stored ids, and copies each
    ''' row into vwReportInventoryItemsSet.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The quantity, site and location conditions are always present, so the string always
        ' holds a WHERE clause.
        m_WhereString = " WHERE " + filterString + "  (TM1.[Quantity] > 0 or TM1.[CheckOutQuantity] > 0) AND (T5.[SiteID] = @longSiteID) AND (T4.[LocationID] = @longLocationID)"
        If maxRows >= 0 Then
            ' Paging needs a stable order, so the tracking key is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryItemTrackingID]"
            ' The first page is just TOP maxRows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" + m_WhereString + "" + orderString + ""
            Else
                ' Because m_WhereString starts with " WHERE ", this test is never true, and " AND
                ' " joins the NOT IN condition.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer = GetInternalRecordCount(AV8longSit, AV9longLoc)
                ' Example: 12 matching rows, startRow 10 and maxRows 5 give 2. 40 rows give 5. 8
                ' rows give 0.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                ' No query runs for an empty page, and the set is left untouched.
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The inner TOP startRow ids are excluded, the next TOP maxRows ids are chosen,
                ' and the outer query returns those rows in order. For example, startRow 10 and
                ' maxRows 5 return rows 11 to 15.
                scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID]) WHERE TM1.[InventoryItemTrackingID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryItemTrackingID]  FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" + m_WhereString + "" + sWhereSep + "TM1.[InventoryItemTrackingID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryItemTrackingID]  FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged query. It is sorted only when Order has entries.
            scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" + m_WhereString + "" + orderString + " "
        End If
        ' Parameters are added to this command only if it has none.
        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect2.SetParameter(0, AV8longSit)
        cmiInventoryItemTrackingSelect2.SetParameter(1, AV9longLoc)
        cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.DataActionNoData
        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Copies the current row, then calls Read. Read's result feeds HasMoreRows for the next
        ' test, and intCount caps a page at maxRows rows.
        Do While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Ordinals 0 to 13 match the SELECT columns, the Attribute enum and attributeNames, in
            ' that same order.
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingIDIsNull)
            m_InventoryID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 2, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 3, m__ItemNoIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 4, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 5, m__PalletIDIsNull)
            ' PalletDescription and LotDescription come from LEFT JOINs, so they read as null for
            ' rows without a pallet or lot.
            m_PalletDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 6, m__PalletDescriptionIsNull)
            m_LotID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 7, m__LotIDIsNull)
            m_LotDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 8, m__LotDescriptionIsNull)
            m_DateCode = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 9, m__DateCodeIsNull)
            m_Quantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 10, m__QuantityIsNull)
            m_CheckOutQuantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 11, m__CheckOutQuantityIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 12, m__SiteIDIsNull)
            m_LocationID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 13, m__LocationIDIsNull)

            ' The typed factory method gives a detached iInventoryItemTrackingRow.
            rowiInventoryItemTracking = vwReportInventoryItemsSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
            ' IIf yields DBNull when the IsNull flag is set, and the boxed buffer value otherwise.
            rowiInventoryItemTracking("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
            rowiInventoryItemTracking("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
            rowiInventoryItemTracking("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiInventoryItemTracking("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiInventoryItemTracking("SerialNumber") = IIf(m__SerialNumberIsNull, Convert.DBNull, m_SerialNumber)
            rowiInventoryItemTracking("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
            rowiInventoryItemTracking("PalletDescription") = IIf(m__PalletDescriptionIsNull, Convert.DBNull, m_PalletDescription)
            rowiInventoryItemTracking("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
            rowiInventoryItemTracking("LotDescription") = IIf(m__LotDescriptionIsNull, Convert.DBNull, m_LotDescription)
            rowiInventoryItemTracking("DateCode") = IIf(m__DateCodeIsNull, Convert.DBNull, m_DateCode)
            rowiInventoryItemTracking("Quantity") = IIf(m__QuantityIsNull, Convert.DBNull, m_Quantity)
            rowiInventoryItemTracking("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, Convert.DBNull, m_CheckOutQuantity)
            rowiInventoryItemTracking("SiteID") = IIf(m__SiteIDIsNull, Convert.DBNull, m_SiteID)
            rowiInventoryItemTracking("LocationID") = IIf(m__LocationIDIsNull, Convert.DBNull, m_LocationID)
            AddRowIinventoryitemtracking()
            intCount = intCount + 1
            ' Read's result decides whether another row follows.
            cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
        Loop
        ' Closes the reader and disposes the DataStore once the query is done.
        iInventoryItemTrackingSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the shared DataStore. All public fill and count paths reach it in a Finally block.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventoryitemtracking()
        vwReportInventoryItemsSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking)
        ' AcceptChanges leaves the loaded row Unchanged rather than Added, so it is not reported
        ' as a pending change.
        rowiInventoryItemTracking.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwReportInventoryItemsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' QueryHelper.AddFilterString turns the caller's text into the fragment placed after
            ' WHERE, and the next count or fill uses it.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iinventoryitemtracking()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value, so the two lists must keep the same order.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryItemTrackingID]", "TM1.[InventoryID]", "T4.[ItemID]", "T6.[ItemNo]", "TM1.[SerialNumber]", "TM1.[PalletID]", "T3.[PalletDescription]", "TM1.[LotID]", "T2.[LotDescription]", "TM1.[DateCode]", "TM1.[Quantity]", "TM1.[CheckOutQuantity]", "T5.[SiteID]", "T4.[LocationID]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Example: Attribute.CheckOutQuantity has value 11, which gives
            ' "TM1.[CheckOutQuantity]". Values outside 0 to 13 throw IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        ''' <summary>
        ''' Values 0 to 13 double as indexes into attributeNames.
        ''' </summary>
        InventoryItemTrackingID
        InventoryID
        ItemID
        ItemNo
        SerialNumber
        PalletID
        PalletDescription
        LotID
        LotDescription
        DateCode
        Quantity
        CheckOutQuantity
        SiteID
        LocationID
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwReportInventoryItemsDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        ' The resource managers are rebuilt on every fill.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8longSit = 0
        AV9longLoc = 0
        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__SerialNumberIsNull = False
        m_SerialNumber = ""
        m__PalletIDIsNull = False
        m_PalletID = 0
        m__PalletDescriptionIsNull = False
        m_PalletDescription = ""
        m__LotIDIsNull = False
        m_LotID = 0
        m__LotDescriptionIsNull = False
        m_LotDescription = ""
        m__DateCodeIsNull = False
        m_DateCode = ""
        m__QuantityIsNull = False
        m_Quantity = 0
        m__CheckOutQuantityIsNull = False
        m_CheckOutQuantity = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__LocationIDIsNull = False
        m_LocationID = 0
        ' A caller-supplied transaction is kept. Otherwise the thread slot's transaction is loaded
        ' each time. The flag is set after assignment because the Transaction setter resets it to
        ' False.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

End Class
