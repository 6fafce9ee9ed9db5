' Loads inventory rows for one inventory ID into the iInventory table of a typed data set, with
' each row joined to its location, site and item so the location name, site name and item number
' come back too. The adapter only reads: callers may set Filter, Order and Transaction, then call
' Fill, FillPage or GetRecordCount. Each of these builds SQL text from the shared filterString and
' orderString fields, binds the ID as @longInventoryID and runs it on a connection from the data
' store. executePrivate copies each reader row into scalar fields with null flags, then into a new
' typed row that AddRowIinventory appends. Order entries are OrderAttribute objects that get their
' column text from attributeNames by Attribute index, so the enum and that array must stay in the
' same order.
Imports System.Data
Imports Deklarit.Data
Imports System.Reflection

Public Class vwInventoryByInventoryIDDataAdapter
    Implements System.Data.IDataAdapter
    Implements IvwInventoryByInventoryIDDataAdapter
    

#Region "Private member variables"

    ''' <summary>
    ''' Typed data set the current fill writes into. Every Fill or FillPage sets it before
    ''' executePrivate runs.
    ''' </summary>
    Private vwInventoryByInventoryIDSet As vwInventoryByInventoryIDDataSet
    ''' <summary>
    ''' daCurrentTransaction is the one passed to GetReadWriteConnection. daAssignedTransaction
    ''' holds only what was set through the Transaction property, so Initialize can tell whether to
    ''' take a transaction from the thread slot instead.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daAssignedTransaction As IDbTransaction
    ''' <summary>
    ''' Raw filter text as the caller set it. filterString below is the form returned by
    ''' QueryHelper.AddFilterString.
    ''' </summary>
    Private filterCondition As String
#End Region

#Region "Standard memvars"
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' Ascending and inverted ORDER BY clauses built from orderArray. Fill and FillPage rebuild
    ''' both on each call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList

    ''' <summary>
    ''' Holds the one Int64 parameter whose value is the last inventory ID requested. The
    ''' parameterless Fill and FillPage overloads read it back.
    ''' </summary>
    Private fillDataParameters() As Common.DbParameter
        Private rowiInventory As vwInventoryByInventoryIDDataSet.iInventoryRow
        
    Private m_RecordCount As Integer
    Private m_InventoryInStockQty As Integer
    Private m_InventoryMinStockQty As Integer
    Private m_InventoryMaxStockQty As Integer
    Private m_InventoryReorderStockQty As Integer
    Private m_InventoryPackedQty As Integer
    Private AV8longInv As Long
    Private m_InventoryID As Long
    Private m_ItemID As Long
    Private m_SiteID As Long
    Private m_LocationID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Each flag is set by the matching Db getter when its column is DBNull. executePrivate then
    ''' stores DBNull.Value in the row instead of the scratch value.
    ''' </summary>
    Private m__InventoryIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__InventoryInStockQtyIsNull As Boolean
    Private m__InventoryMinStockQtyIsNull As Boolean
    Private m__InventoryMaxStockQtyIsNull As Boolean
    Private m__InventoryReorderStockQtyIsNull As Boolean
    Private m__InventoryPackedQtyIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    Private m__SiteNameIsNull As Boolean
    Private m__LocationIDIsNull As Boolean
    Private m__LocationNameIsNull As Boolean
    Private m_ItemNo As String
    Private m_SiteName As String
    Private m_LocationName As String
    ''' <summary>
    ''' Created once in the constructor with the SQL Server handler and the configured connection
    ''' string. It supplies connections, parameters and the null-aware typed getters.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    
    ''' <summary>
    ''' Column expressions indexed by Attribute. The aliases match the queries: TM1 is iInventory,
    ''' T2 iLocation, T3 iSite, T4 iItem. SiteID is read from the location row, not the inventory
    ''' row.
    ''' </summary>
    Private Shared attributeNames As String() = { _
            "TM1.[InventoryID]", _
            "TM1.[ItemID]", _
            "T4.[ItemNo]", _
            "TM1.[InventoryInStockQty]", _
            "TM1.[InventoryMinStockQty]", _
            "TM1.[InventoryMaxStockQty]", _
            "TM1.[InventoryReorderStockQty]", _
            "TM1.[InventoryPackedQty]", _
            "T2.[SiteID]", _
            "T3.[SiteName]", _
            "TM1.[LocationID]", _
            "T2.[LocationName]" _
            }

    ''' <summary>
    ''' Each value is a position in attributeNames. The same order is used for the SELECT column
    ''' list, so it also matches the reader ordinals 0 to 11 in executePrivate.
    ''' </summary>
    Public Enum Attribute
        InventoryID
        ItemID
        ItemNo
        InventoryInStockQty
        InventoryMinStockQty
        InventoryMaxStockQty
        InventoryReorderStockQty
        InventoryPackedQty
        SiteID
        SiteName
        LocationID
        LocationName
    End Enum

#End Region

#Region "Resources"
    ''' <summary>
    ''' Both are assigned in Initialize at the start of every fill.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

#End Region

#Region "Prepare statements"
    Private connDefault As Deklarit.Data.ReadWriteConnection
    
        ''' <summary>
        ''' The Select1 command and reader serve the count query. The Select2 pair serves the row
        ''' query.
        ''' </summary>
        Private cmiInventorySelect1 As Deklarit.Data.ReadWriteCommand
        
        Private iInventorySelect1 As System.Data.IDataReader
        
        Private cmiInventorySelect2 As Deklarit.Data.ReadWriteCommand
        
        Private iInventorySelect2 As System.Data.IDataReader
        
#End Region

    ''' <summary>
    ''' Sets up the data store and the default order of InventoryID ascending, then renders it. With
    ''' that default orderString is " ORDER BY  TM1.[InventoryID]" and reverseOrderString adds "
    ''' DESC".
    ''' </summary>
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventory()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Setting a value fixes both fields, so Initialize will not replace it with the thread-slot
    ''' transaction. Setting Nothing lets the slot be used again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daAssignedTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list takes effect at the next Fill or FillPage, which re-render it.
    ''' GetRecordCount ignores order.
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
    ''' The " ORDER BY " separator goes before the first entry and ", " before each later one. An
    ''' entry gets " DESC" when its flag differs from AscendingOrder, so passing False reverses
    ''' every entry. Example: (InventoryID, asc) and (SiteName, desc) with True give " ORDER BY
    ''' TM1.[InventoryID],  T3.[SiteName] DESC". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttribute As vwInventoryByInventoryIDDataAdapter.OrderAttribute
        Dim ListString As String = ""
        Dim ListSep As String = ""
        If ListOrder.Count > 0 Then
            ListSep = " ORDER BY "
        End If
        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                ListString = ListString & ListSep & " " & orderAttribute.OrderAttributeString
            Else
                ListString = ListString & ListSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            ListSep = ", "
        Next orderAttribute
        Return ListString

    End Function


    ''' <summary>
    ''' Fixed answer for the IDataAdapter contract. The setter discards its value, as does the one
    ''' for MissingSchemaAction.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' NOP
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' NOP
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tmc As New Common.DataTableMappingCollection()
            Return tmc
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables as an array. schemaType is ignored and no schema is
    ''' read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)

        Return dt
    End Function

    ''' <summary>
    ''' Always throws, so this adapter never writes changes back.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException()
    End Function

    ''' <summary>
    ''' Creates the single parameter through the SqlClient factory on the first call. Later calls
    ''' return that same array.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongInventoryID As Common.DbParameter = factory.CreateParameter()
            paramlongInventoryID.ParameterName = "longInventoryID"
            paramlongInventoryID.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {paramlongInventoryID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the ID so a later parameterless Fill or FillPage can reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longInventoryID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longInventoryID
    End Sub


    ''' <summary>
    ''' Initialize must run first: it resets the scratch state and picks the transaction before a
    ''' connection is requested for it. The Finally block runs Cleanup even when the query throws.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryByInventoryIDDataSet, ByVal longInventoryID As Long) As Integer Implements IvwInventoryByInventoryIDDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryByInventoryIDSet = dataSet
        SetFillParameters(longInventoryID)
    AV8longInv = longInventoryID

    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
        ' Rows are counted before and after the fill so that only new rows are reported. Example:
        ' 3 rows before and 5 after returns 2.
        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        Try

            ' A maxRows of -1 selects the unpaged query, and the row loop cannot stop early
            ' because retrievalCount never equals -1.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same setup as Fill but with page bounds passed through. It returns 0 whatever was loaded, so
    ''' callers count rows from the table.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryByInventoryIDDataSet, ByVal longInventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByInventoryIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryByInventoryIDSet = dataSet
        SetFillParameters(longInventoryID)
    AV8longInv = longInventoryID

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
    ''' Does not call Initialize, so it uses whatever transaction the adapter already holds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longInventoryID As Long) As Integer Implements IvwInventoryByInventoryIDDataAdapter.GetRecordCount
        Try
            SetFillParameters(longInventoryID)
            Return GetInternalRecordCount(longInventoryID)
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount(ByVal longInventoryID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The count query uses alias TM1 and adds Filter and the inventory condition.
        Dim whereConditions As String = " WHERE " & filterString & "  TM1.[InventoryID] = @longInventoryID"
        scmdbuf = "SELECT COUNT(*) FROM ((([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID])" & whereConditions & "  "
            cmiInventorySelect1 = connDefault.GetCommand(scmdbuf, False)
            ' The parameter is added only if the command has none, so a command that already
            ' carries it does not get a second one.
            If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
                cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
            End If
            cmiInventorySelect1.SetParameter(0, longInventoryID)
            cmiInventorySelect1.ErrorMask = cmiInventorySelect1.ErrorMask Or ErrorMask.DuplicateRows
            iInventorySelect1 = cmiInventorySelect1.FetchData()
            ' A DBNull count is treated as 0.
            If iInventorySelect1.IsDBNull(0) Then
                m_RecordCount = 0
            Else
                m_RecordCount = iInventorySelect1.GetInt32(0)
            End If
            iInventorySelect1.Close()
            Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed set is filled in place. Any other data set gets a fresh typed set, filled and then
    ''' merged into it, and the result is that set's row count. Both paths use the ID stored by an
    ''' earlier call.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwInventoryByInventoryIDDataAdapter.Fill
        vwInventoryByInventoryIDSet = TryCast(dataSet, vwInventoryByInventoryIDDataSet)
        If Not vwInventoryByInventoryIDSet Is Nothing Then
            Return Fill(vwInventoryByInventoryIDSet)
        Else
            vwInventoryByInventoryIDSet = New vwInventoryByInventoryIDDataSet
            Fill(vwInventoryByInventoryIDSet)
            dataSet.Merge(vwInventoryByInventoryIDSet)
            Return vwInventoryByInventoryIDSet.iInventory.Rows.Count
        End If
    End Function


    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but this overload always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByInventoryIDDataAdapter.FillPage
        vwInventoryByInventoryIDSet = TryCast(dataSet, vwInventoryByInventoryIDDataSet)
        If Not vwInventoryByInventoryIDSet Is Nothing Then
            Return FillPage(vwInventoryByInventoryIDSet, startRow, maxRows)
        Else
            vwInventoryByInventoryIDSet = New vwInventoryByInventoryIDDataSet
            FillPage(vwInventoryByInventoryIDSet, startRow, maxRows)
            dataSet.Merge(vwInventoryByInventoryIDSet)
            Return 0
        End If
    End Function



    ''' <summary>
    ''' Reuses the stored inventory ID by parsing the parameter value's text. It throws
    ''' ArgumentException if no parameter array exists yet.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryByInventoryIDDataSet) As Integer Implements IvwInventoryByInventoryIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryByInventoryIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByInventoryIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Picks one of three SQL shapes. If maxRows &gt;= 0 and startRow is 0 it uses TOP maxRows. If
    ''' startRow &gt; 0 it uses a ROW_NUMBER window with BETWEEN startRow+1 AND startRow+maxRows, so
    ''' startRow 20 and maxRows 10 fetch rows 21 to 30. A negative maxRows fetches everything. The
    ''' windowed form needs a non-empty Order, because ROW_NUMBER requires an ORDER BY.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
            m_WhereString = " WHERE " & filterString & "  TM1.[InventoryID] = @longInventoryID"
        'Resolve SELECT
                If maxRows >= 0 Then
                    If startRow = 0 Then
                        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[InventoryID], TM1.[ItemID], T4.[ItemNo], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], T2.[SiteID], T3.[SiteName], TM1.[LocationID], T2.[LocationName]  FROM ((([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID])" & _
        m_WhereString & "" + orderString + ""
                    Else
                        If m_WhereString.TrimEnd(Char.Parse(" ")) = "".TrimEnd(Char.Parse(" ")) Then
                            sWhereSep = " WHERE "
                        Else
                            sWhereSep = " AND "
                        End If
                        scmdbuf = " SELECT * FROM ( " & _
                                  "SELECT  TM1.[InventoryID], TM1.[ItemID], T4.[ItemNo], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], T2.[SiteID], T3.[SiteName], TM1.[LocationID], T2.[LocationName]," & _
                                  " ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM " & _
                                  "  FROM ((([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID]) " & _
                                  m_WhereString & " ) " & _
                                  "AS DK_PAGE " & _
                                  "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
                    End If
                Else
        scmdbuf = "SELECT TM1.[InventoryID], TM1.[ItemID], T4.[ItemNo], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryReorderStockQty], TM1.[InventoryPackedQty], T2.[SiteID], T3.[SiteName], TM1.[LocationID], T2.[LocationName] FROM ((([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) INNER JOIN [iSite] T3 ON T3.[SiteID] = T2.[SiteID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = TM1.[ItemID])" & _
                        m_WhereString & "" + orderString + " "
                End If
        ' Binds the inventory ID the same way as the count query.
        cmiInventorySelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
        End If
        cmiInventorySelect2.SetParameter(0, AV8longInv)
        cmiInventorySelect2.ErrorMask = cmiInventorySelect2.ErrorMask Or ErrorMask.DuplicateRows
        ' The loop reads columns before its first Read call. It therefore relies on FetchData
        ' leaving the reader on the first row and setting HasMoreRows.
        iInventorySelect2 = cmiInventorySelect2.FetchData()
        Dim retrievalCount As Integer = 0
        ' Stops when rows run out or when maxRows rows are taken. A maxRows of 0 loads nothing,
        ' and the server-side TOP or BETWEEN already limits the set.
        Do While cmiInventorySelect2.HasMoreRows And retrievalCount <> maxRows
            ' Ordinals follow the SELECT column order. Each getter sets the matching IsNull flag.
            m_InventoryID = dsDefault.Db.GetInt64(iInventorySelect2, 0, m__InventoryIDIsNull)
                m_ItemID = dsDefault.Db.GetInt64(iInventorySelect2, 1, m__ItemIDIsNull)
        m_ItemNo = dsDefault.Db.GetString(iInventorySelect2, 2, m__ItemNoIsNull)
        m_InventoryInStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 3, m__InventoryInStockQtyIsNull)
        m_InventoryMinStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 4, m__InventoryMinStockQtyIsNull)
        m_InventoryMaxStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 5, m__InventoryMaxStockQtyIsNull)
        m_InventoryReorderStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 6, m__InventoryReorderStockQtyIsNull)
        m_InventoryPackedQty = dsDefault.Db.GetInt32(iInventorySelect2, 7, m__InventoryPackedQtyIsNull)
        m_SiteID = dsDefault.Db.GetInt64(iInventorySelect2, 8, m__SiteIDIsNull)
        m_SiteName = dsDefault.Db.GetString(iInventorySelect2, 9, m__SiteNameIsNull)
        m_LocationID = dsDefault.Db.GetInt64(iInventorySelect2, 10, m__LocationIDIsNull)
        m_LocationName = dsDefault.Db.GetString(iInventorySelect2, 11, m__LocationNameIsNull)
        m_SiteID = dsDefault.Db.GetInt64(iInventorySelect2, 8, m__SiteIDIsNull)
        m_LocationName = dsDefault.Db.GetString(iInventorySelect2, 11, m__LocationNameIsNull)
        m_SiteName = dsDefault.Db.GetString(iInventorySelect2, 9, m__SiteNameIsNull)
        m_ItemNo = dsDefault.Db.GetString(iInventorySelect2, 2, m__ItemNoIsNull)
        ' Builds a fresh typed row, writing DBNull.Value for each column whose flag was set by its
        ' getter.
        rowiInventory = vwInventoryByInventoryIDSet.iInventory.NewiInventoryRow()
        rowiInventory("InventoryID") = IIf(m__InventoryIDIsNull, DBNull.Value, m_InventoryID)
        rowiInventory("ItemID") = IIf(m__ItemIDIsNull, DBNull.Value, m_ItemID)
        rowiInventory("ItemNo") = IIf(m__ItemNoIsNull, DBNull.Value, m_ItemNo)
        rowiInventory("InventoryInStockQty") = IIf(m__InventoryInStockQtyIsNull, DBNull.Value, m_InventoryInStockQty)
        rowiInventory("InventoryMinStockQty") = IIf(m__InventoryMinStockQtyIsNull, DBNull.Value, m_InventoryMinStockQty)
        rowiInventory("InventoryMaxStockQty") = IIf(m__InventoryMaxStockQtyIsNull, DBNull.Value, m_InventoryMaxStockQty)
        rowiInventory("InventoryReorderStockQty") = IIf(m__InventoryReorderStockQtyIsNull, DBNull.Value, m_InventoryReorderStockQty)
        rowiInventory("InventoryPackedQty") = IIf(m__InventoryPackedQtyIsNull, DBNull.Value, m_InventoryPackedQty)
        rowiInventory("SiteID") = IIf(m__SiteIDIsNull, DBNull.Value, m_SiteID)
        rowiInventory("SiteName") = IIf(m__SiteNameIsNull, DBNull.Value, m_SiteName)
        rowiInventory("LocationID") = IIf(m__LocationIDIsNull, DBNull.Value, m_LocationID)
        rowiInventory("LocationName") = IIf(m__LocationNameIsNull, DBNull.Value, m_LocationName)
        AddRowIinventory()
                retrievalCount = retrievalCount + 1
                ' The loop's continue condition comes straight from Read.
                cmiInventorySelect2.HasMoreRows = iInventorySelect2.Read()
        Loop
        iInventorySelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the data store created in the constructor. Callers run it from Finally blocks so it
    ''' happens even after a failure.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the appended row Unchanged rather than Added, so change tracking on the
    ''' data set does not treat loaded rows as new.
    ''' </summary>
    Private Sub AddRowIinventory()
            vwInventoryByInventoryIDSet.iInventory.AddiInventoryRow(rowiInventory)
            rowiInventory.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The getter returns the raw text. The setter also recomputes filterString, which the next
    ''' query picks up.
    ''' </summary>
    Public Property Filter() As String Implements IvwInventoryByInventoryIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Default sort: InventoryID ascending.
    ''' </summary>
    Private Sub Init_order_Iinventory()
        Order = New ArrayList()
        Order.Add(New vwInventoryByInventoryIDDataAdapter.OrderAttribute(Attribute.InventoryID, True))
    End Sub

    ''' <summary>
    ''' Resolves the column text once, in the constructor. Changing OrderAttributeName later does
    ''' not update OrderAttributeString, which is what GetOrderString uses.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwInventoryByInventoryIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Shorthand for an ascending entry.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwInventoryByInventoryIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Returns the SQL column expression; for example, Attribute.LocationName gives
    ''' "T2.[LocationName]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Clears every scratch value and null flag so nothing from a previous fill carries over. If no
    ''' transaction was assigned through the property, it takes the one stored in the thread's named
    ''' data slot, which may be Nothing.
    ''' </summary>
    Private Sub Initialize()
            resourceManager = Deklarit.Utils.ResourceManager.Instance
            resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
            AV8longInv = 0
            scmdbuf = ""
            m_WhereString = ""
            m_RecordCount = 0
            sWhereSep = ""
            m__InventoryIDIsNull = False
            m_InventoryID = 0
            m__ItemIDIsNull = False
            m_ItemID = 0
            m__ItemNoIsNull = False
            m_ItemNo = ""
            m__InventoryInStockQtyIsNull = False
            m_InventoryInStockQty = 0
            m__InventoryMinStockQtyIsNull = False
            m_InventoryMinStockQty = 0
            m__InventoryMaxStockQtyIsNull = False
            m_InventoryMaxStockQty = 0
            m__InventoryReorderStockQtyIsNull = False
            m_InventoryReorderStockQty = 0
            m__InventoryPackedQtyIsNull = False
            m_InventoryPackedQty = 0
            m__SiteIDIsNull = False
            m_SiteID = 0
            m__SiteNameIsNull = False
            m_SiteName = ""
            m__LocationIDIsNull = False
            m_LocationID = 0
            m__LocationNameIsNull = False
            m_LocationName = ""
        If daAssignedTransaction Is Nothing Then
            daCurrentTransaction = System.Threading.Thread.GetData( _
            System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub


End Class
