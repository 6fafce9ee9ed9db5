Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwInventoryByItemNoSiteIDLocationIDDataSet"/>
''' </summary>
Public Class vwInventoryByItemNoSiteIDLocationIDDataAdapter
    Implements IDataAdapter, IvwInventoryByItemNoSiteIDLocationIDDataAdapter
    ''' <summary>
    ''' Data set receiving the current fill. The typed overloads set it to their argument; the
    ''' DataSet overloads set it to a temporary set when the caller's set is not typed.
    ''' </summary>
    Private vwInventoryByItemNoSiteIDLocationIDSet As vwInventoryByItemNoSiteIDLocationIDDataSet
    ''' <summary>
    ''' Transaction handed to the DataStore. Initialize refills it from the thread slot unless the
    ''' Transaction property set it.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
    ''' on the next fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Output of QueryHelper.AddFilterString. It is placed right after WHERE and ahead of the fixed
    ''' item, site and location conditions, in both the count and the select.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order at the start of every Fill and FillPage.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Three parameters in fixed positions: 0 is the item number, 1 the site ID and 2 the location
    ''' ID. The argument-less Fill and FillPage read their values back from here.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being filled; executePrivate replaces it with a fresh row for each record.
    ''' </summary>
    Private rowiInventory As vwInventoryByItemNoSiteIDLocationIDDataSet.iInventoryRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An explicit transaction clears the slot flag, so Initialize keeps it.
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
            ' Must not be Nothing when a fill starts, because GetOrderString reads its Count.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' " ORDER BY " is only the first separator, so an empty list returns "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' DESC is written when the attribute's flag differs from AscendingOrder, so passing
            ' False flips every entry. For example, [ItemNo ascending] gives " ORDER BY
            ' T3.[ItemNo]" with True and " ORDER BY  T3.[ItemNo] DESC" with False.
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Always Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; the setter discards the value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables without database access, ignoring schemaType. An
    ''' empty set yields a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Built once through the SqlClient factory, with names and types but no values. Later calls
    ''' return the same array, so values set by SetFillParameters persist between calls.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrItemNo As DbParameter = factory.CreateParameter
            paramstrItemNo.ParameterName = "strItemNo"
            paramstrItemNo.DbType = DbType.String
            Dim paramlongSiteID As DbParameter = factory.CreateParameter
            paramlongSiteID.ParameterName = "longSiteID"
            paramlongSiteID.DbType = DbType.Int64
            Dim paramlongLocationID As DbParameter = factory.CreateParameter
            paramlongLocationID.ParameterName = "longLocationID"
            paramlongLocationID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramstrItemNo, paramlongSiteID, paramlongLocationID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the array on first use, then stores the three arguments by position so the
    ''' argument-less overloads can reuse them.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strItemNo As String, ByVal longSiteID As Long, ByVal longLocationID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strItemNo
        fillDataParameters(1).Value = longSiteID
        fillDataParameters(2).Value = longLocationID
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, ByVal strItemNo As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.Fill
        ' Initialize resets the AV fields to "" and 0, so the argument copies below must come
        ' after it. It also reads the transaction before GetReadWriteConnection uses it.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryByItemNoSiteIDLocationIDSet = dataSet
        ' Keeps the arguments in fillDataParameters for later argument-less calls. The query
        ' itself binds the AV copies.
        SetFillParameters(strItemNo, longSiteID, longLocationID)
        AV8strItem = strItemNo
        AV9longSit = longSiteID
        AV10longLo = longLocationID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return is the number of rows added. For example, 2 rows before and 4 fetched give 6
        ' - 2 = 4.
        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        Try
            ' A maxRows of -1 means the unpaged query and no limit in the read loop.
            executePrivate(0, -1)
        Finally
            ' Runs in Finally so the DataStore is disposed even when the query throws.
            Cleanup()
        End Try
        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, ByVal strItemNo As String, ByVal longSiteID As Long, ByVal longLocationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.FillPage
        ' Same preparation as Fill. It returns 0 rather than a row count, so callers read the
        ' table to see what arrived.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryByItemNoSiteIDLocationIDSet = dataSet
        SetFillParameters(strItemNo, longSiteID, longLocationID)
        AV8strItem = strItemNo
        AV9longSit = longSiteID
        AV10longLo = longLocationID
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
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.GetRecordCount
        ' It does not call Initialize, so it uses the transaction the adapter already holds. It
        ' also stores the arguments for later argument-less fills.
        Dim intTempValue As Integer
        Try
            SetFillParameters(strItemNo, longSiteID, longLocationID)
            intTempValue = GetInternalRecordCount(strItemNo, longSiteID, longLocationID)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Joins each inventory row to its location and item. The site test goes through the
        ' location (T2.SiteID), and the filter text sits between WHERE and the fixed conditions.
        scmdbuf = "SELECT COUNT(*) FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID]) WHERE " + filterString + "  (T3.[ItemNo] = @strItemNo) AND (T2.[SiteID] = @longSiteID) AND (TM1.[LocationID] = @longLocationID)  "
        cmiInventorySelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none. Their order must match the
        ' SetParameter positions 0 to 2 below.
        If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        cmiInventorySelect1.SetParameter(0, strItemNo)
        cmiInventorySelect1.SetParameter(1, longSiteID)
        cmiInventorySelect1.SetParameter(2, longLocationID)
        cmiInventorySelect1.ErrorMask = cmiInventorySelect1.ErrorMask Or ErrorMask.DB
        iInventorySelect1 = cmiInventorySelect1.FetchData()
        ' A DBNull count is reported as 0.
        If iInventorySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventorySelect1.GetInt32(0)
        End If
        iInventorySelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwInventoryByItemNoSiteIDLocationIDDataAdapter.Fill
        ' A typed set is filled with the stored parameter values. Any other set receives a
        ' temporary typed set through Merge, and the count returned is that temporary set's row
        ' count.
        vwInventoryByItemNoSiteIDLocationIDSet = TryCast(dataSet, vwInventoryByItemNoSiteIDLocationIDDataSet)
        If Not vwInventoryByItemNoSiteIDLocationIDSet Is Nothing Then
            Return Fill(vwInventoryByItemNoSiteIDLocationIDSet)
        Else
            vwInventoryByItemNoSiteIDLocationIDSet = New vwInventoryByItemNoSiteIDLocationIDDataSet
            Fill(vwInventoryByItemNoSiteIDLocationIDSet)
            dataSet.Merge(vwInventoryByItemNoSiteIDLocationIDSet)
        End If
        Return vwInventoryByItemNoSiteIDLocationIDSet.iInventory.Rows.Count
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but both branches return 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.FillPage
        vwInventoryByItemNoSiteIDLocationIDSet = TryCast(dataSet, vwInventoryByItemNoSiteIDLocationIDDataSet)
        If Not vwInventoryByItemNoSiteIDLocationIDSet Is Nothing Then
            Return FillPage(vwInventoryByItemNoSiteIDLocationIDSet, startRow, maxRows)
        Else
            vwInventoryByItemNoSiteIDLocationIDSet = New vwInventoryByItemNoSiteIDLocationIDDataSet
            FillPage(vwInventoryByItemNoSiteIDLocationIDSet, startRow, maxRows)
            dataSet.Merge(vwInventoryByItemNoSiteIDLocationIDSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.Fill
        ' Requires the stored values, from an earlier call with arguments or from values the
        ' caller put on GetFillParameters' array. Without the array it throws ArgumentException. A
        ' value that is Nothing makes ToString throw, and a non-numeric site or location value
        ' makes Long.Parse throw.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Long.Parse(fillDataParameters(1).Value.ToString()), Long.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryByItemNoSiteIDLocationIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.FillPage
        ' Same rules as the argument-less Fill: the three stored values must be set, and the two
        ' IDs must parse as Long.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), Long.Parse(fillDataParameters(1).Value.ToString()), Long.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' m_WhereString always starts with " WHERE " and carries the three parameter conditions, so
    ''' every query shape below is limited to one item, site and location.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  (T3.[ItemNo] = @strItemNo) AND (T2.[SiteID] = @longSiteID) AND (TM1.[LocationID] = @longLocationID)"
        If maxRows >= 0 Then
            ' TOP needs a fixed order for stable pages, so InventoryID is used when Order is
            ' empty. The next fill rebuilds orderString from Order.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryID]"
            ' The first page needs no skip, only TOP maxRows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID], T3.[ItemNo] FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString is never blank here, so this always picks " AND " and the skip
                ' condition joins the existing conditions.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Later pages first count the matching rows, using the AV copies that the same
                ' parameters bind.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strItem, AV9longSit, AV10longLo)
                ' The result is maxRows when the page fits, the remainder when it is partial, and
                ' 0 past the end. For example, with 12 rows and startRow 10: maxRows 5 gives 2,
                ' and startRow 15 gives 0.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                ' Past the end, the method leaves before the select and adds no rows. Only the
                ' zero case is used; the TOP below still uses maxRows.
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow InventoryIDs in order, the middle
                ' query the next maxRows IDs not among them, and the outer query reselects those
                ' rows in order. For example, startRow 10 and maxRows 5 give rows 11 to 15. All
                ' three levels repeat the same joins and conditions, so the same three parameters
                ' serve each level.
                scmdbuf = "SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID], T3.[ItemNo] FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID]) WHERE TM1.[InventoryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryID]  FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + sWhereSep + "TM1.[InventoryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryID]  FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged case: one SELECT with the conditions and the current order.
            scmdbuf = "SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID], T3.[ItemNo] FROM (([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iItem] T3 ON T3.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + " "
        End If
        cmiInventorySelect2 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none. Their order matches the
        ' SetParameter positions below and the @ names used in every query shape.
        If cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        ' Binds the AV copies made in Fill or FillPage after Initialize, not fillDataParameters.
        cmiInventorySelect2.SetParameter(0, AV8strItem)
        cmiInventorySelect2.SetParameter(1, AV9longSit)
        cmiInventorySelect2.SetParameter(2, AV10longLo)
        cmiInventorySelect2.ErrorMask = cmiInventorySelect2.ErrorMask Or ErrorMask.DB
        iInventorySelect2 = cmiInventorySelect2.FetchData()
        Dim intCount As Integer = 0
        ' The loop stops after maxRows rows or when the reader runs out. A maxRows of -1 never
        ' matches the counter, so all rows are read.
        Do While cmiInventorySelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Ordinals 0 to 5 follow the column order shared by every SELECT above: InventoryID,
            ' InventoryInStockQty, LocationID, SiteID, ItemID, ItemNo.
            m_InventoryID = dsDefault.Db.GetInt64(iInventorySelect2, 0, m__InventoryIDIsNull)
            m_InventoryInStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 1, m__InventoryInStockQtyIsNull)
            m_LocationID = dsDefault.Db.GetInt64(iInventorySelect2, 2, m__LocationIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iInventorySelect2, 3, m__SiteIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iInventorySelect2, 4, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iInventorySelect2, 5, m__ItemNoIsNull)

            rowiInventory = vwInventoryByItemNoSiteIDLocationIDSet.iInventory.NewiInventoryRow()
            ' The IsNull flag passed with each read chooses DBNull over the buffered value.
            rowiInventory("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
            rowiInventory("InventoryInStockQty") = IIf(m__InventoryInStockQtyIsNull, Convert.DBNull, m_InventoryInStockQty)
            rowiInventory("LocationID") = IIf(m__LocationIDIsNull, Convert.DBNull, m_LocationID)
            rowiInventory("SiteID") = IIf(m__SiteIDIsNull, Convert.DBNull, m_SiteID)
            rowiInventory("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiInventory("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            AddRowIinventory()
            intCount = intCount + 1
            ' The reader advances only after the current row is copied.
            cmiInventorySelect2.HasMoreRows = iInventorySelect2.Read()
        Loop
        iInventorySelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore; the next fill or count gets a connection from it again.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventory()
        vwInventoryByItemNoSiteIDLocationIDSet.iInventory.AddiInventoryRow(rowiInventory)
        ' AcceptChanges leaves fetched rows Unchanged, so they are not treated as pending inserts.
        rowiInventory.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwInventoryByItemNoSiteIDLocationIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' No query runs here. The next count or fill uses the new filterString.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Gives Order an empty list, so the constructor's order strings are "".
    ''' </summary>
    Private Sub Init_order_Iinventory()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum, so the order must match it. Aliases TM1, T2 and T3 are the
    ''' inventory, location and item tables of the FROM clause.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryID]", "TM1.[InventoryInStockQty]", "TM1.[LocationID]", "T2.[SiteID]", "TM1.[ItemID]", "T3.[ItemNo]"}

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
            ' The column expression is looked up once. An Attribute cast from an integer outside 0
            ' to 5 throws IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Same as the other constructor, with ascending order.
        ''' </summary>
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
        ''' Values 0 to 5 index attributeNames and follow the SELECT column order.
        ''' </summary>
        InventoryID
        InventoryInStockQty
        LocationID
        SiteID
        ItemID
        ItemNo
    End Enum

    ''' <summary>
    ''' Returns the alias-qualified column expression, the same text OrderAttribute uses.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwInventoryByItemNoSiteIDLocationIDDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the argument copies, the query text, the counters and the record buffers. Fill and
    ''' FillPage therefore set the AV fields only after calling this.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strItem = ""
        AV9longSit = 0
        AV10longLo = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__InventoryInStockQtyIsNull = False
        m_InventoryInStockQty = 0
        m__LocationIDIsNull = False
        m_LocationID = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        ' Transaction is set first because its setter clears daTransactionFromSlot; the flag is
        ' then restored to True so the slot is read again on the next fill.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    ''' <summary>
    ''' Counters and per-record buffers. Each value has an IsNull flag that decides whether DBNull
    ''' goes into the row.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_InventoryID As Long
    Private m_InventoryInStockQty As Integer
    Private m_LocationID As Long
    Private m_SiteID As Long
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m__InventoryIDIsNull As Boolean
    Private m__InventoryInStockQtyIsNull As Boolean
    Private m__LocationIDIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private AV8strItem As String
    Private AV9longSit As Long
    Private AV10longLo As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One DataStore per adapter instance, for SQL Server, on the configured connection string and
    ''' the named transaction slot. Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pair 1 runs the COUNT(*) query; pair 2 runs the row select.
    ''' </summary>
    Private cmiInventorySelect1 As ReadWriteCommand
    Private iInventorySelect1 As IDataReader
    Private cmiInventorySelect2 As ReadWriteCommand
    Private iInventorySelect2 As IDataReader
#End Region

    ''' <summary>
    ''' Starts with an empty Order, so both order strings are "" until Order is filled and a fill
    ''' rebuilds them.
    ''' </summary>
    Public Sub New()
        Init_order_Iinventory()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
