Imports Deklarit.Data
Imports System.Data.Common
Imports System.Resources

''' <summary>
''' Reads the inventory item tracking rows for one InventoryID from SQL Server into a typed dataset,
''' joining in the pallet and lot descriptions, and exposes this through IDataAdapter and its own
''' adapter interface. Each Fill or FillPage call resets state in Initialize, picks a transaction,
''' and records the inventory id. It then builds the ORDER BY text from the Order list.
''' executePrivate uses that text, the filter and the paging arguments to build the SELECT, copies
''' each row into the target table, and Cleanup disposes the data store. The id is kept in the
''' cached fill parameter, so the overloads without an id reuse the last one set. The command text,
''' the readers and the per-row values all live in instance fields shared between these calls.
''' </summary>
Public Class vwInventoryItemTrackingByInventoryIDDataAdapter
    Implements IDataAdapter, IvwInventoryItemTrackingByInventoryIDDataAdapter


    ''' <summary>
    ''' Target dataset for the current fill. executePrivate and AddRowIinventoryitemtracking add
    ''' rows to its iInventoryItemTracking table.
    ''' </summary>
    Private vwInventoryItemTrackingByInventoryIDSet As vwInventoryItemTrackingByInventoryIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread data slot by Initialize rather than
    ''' set through Transaction. It tells Initialize whether to refresh the transaction from the
    ''' slot on the next fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A transaction set here from outside is kept across fills, because Initialize only
            ' replaces it when it is Nothing or came from the slot.
            daTransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items. GetOrderString turns it into ORDER BY text at each fill, so a
    ''' change made here applies from the next Fill or FillPage.
    ''' </summary>
    Private orderArray As ArrayList

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Joins the column expressions into one ORDER BY clause. With the default order and
    ''' AscendingOrder True, the result is " ORDER BY  TM1.[InventoryID],
    ''' TM1.[InventoryItemTrackingID]". With False, each ascending attribute gets " DESC" and each
    ''' descending attribute gets no suffix, so the sort is reversed. An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim iOrder As vwInventoryItemTrackingByInventoryIDDataAdapter.OrderAttribute
        Dim stOrder As String = ""
        Dim stOrderComma As String = ""
        If ListOrder.Count > 0 Then
            stOrderComma = " ORDER BY "
        End If
        For Each iOrder In ListOrder
            If iOrder.OrderAttributeAscending = AscendingOrder Then
                stOrder = stOrder + stOrderComma + " " + iOrder.OrderAttributeString
            Else
                stOrder = stOrder + stOrderComma + " " + iOrder.OrderAttributeString + " DESC"
            End If
            stOrderComma = ", "
        Next iOrder
        Return stOrder
    End Function

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Column mapping is not configurable: the getter always reports Passthrough and the
            ' setter discards its value.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            Return
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Schema handling is fixed to Ignore in the same way, and assignments have no effect.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            Return
        End Set
    End Property

    Public ReadOnly Property [TableMappings]() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new, empty collection is built on every read, so mappings added to it are not
            ' kept.
            Dim tableMap As DataTableMappingCollection
            tableMap = New DataTableMappingCollection
            Return tableMap
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' The dataset's current tables are returned as they are, without reading any schema from
        ' the database. A dataset with no tables gives Tables.Count - 1 = -1 as the upper bound,
        ' which is a zero-length array.
        Dim vDataTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(vDataTable, 0)
        Return vDataTable
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter is read-only, and any attempt to write changes back fails here.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter array is built lazily and then cached, so every later call returns the
        ' same DbParameter instance.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParamInventoryID As DbParameter
            dbParamInventoryID = factory.CreateParameter
            ' It holds a single Int64 value named longInventoryID. The parameterless Fill and
            ' FillPage overloads read it back to find the id.
            dbParamInventoryID.ParameterName = "longInventoryID"
            dbParamInventoryID.DbType = System.Data.DbType.Int64
            fillDataParameters = New DbParameter() {dbParamInventoryID}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal longInventoryID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Records the id in the cached parameter, so a later Fill(dataSet) or FillPage(dataSet,
        ' start, max) call without an id reuses this one.
        fillDataParameters(0).Value = longInventoryID
    End Sub

    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDDataSet, ByVal longInventoryID As Long) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.Fill
        ' Initialize must run before the connection is taken, because it may load the transaction
        ' from the thread slot that GetReadWriteConnection receives.
        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwInventoryItemTrackingByInventoryIDSet = dataSet
        SetFillParameters(longInventoryID)
        ' executePrivate binds the query parameter from AV8longInv, not from fillDataParameters.
        AV8longInv = longInventoryID

        ' The ORDER BY text is rebuilt from Order on each fill, so changes to Order take effect
        ' here.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Rows are appended to whatever the table already holds, so the result is the number
        ' added. For example, 5 rows before and 12 after returns 7.
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        Try
            ' Start row 0 with maxRows -1 selects the unpaged query and reads every matching row.
            executePrivate(0, -1)
        Finally
            ' The Finally block disposes the data store even when the query or row loading throws.
            Me.Cleanup()
        End Try
        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDDataSet, ByVal longInventoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.FillPage
        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwInventoryItemTrackingByInventoryIDSet = dataSet
        SetFillParameters(longInventoryID)
        AV8longInv = longInventoryID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        ' The result is always 0 here, not the number of rows added. Callers that need a count
        ' must compare the table's row count themselves.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the id and the current filter without filling anything. Order and
    ''' paging do not affect the count.
    ''' </summary>
    Public Overridable Function [GetRecordCount](ByVal longInventoryID As Long) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.GetRecordCount
        Dim RecordCount As Integer
        Try
            SetFillParameters(longInventoryID)
            RecordCount = GetInternalRecordCount(longInventoryID)
        Finally
            Me.Cleanup()
        End Try
        Return RecordCount
    End Function

    Private Function GetInternalRecordCount(ByVal longInventoryID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' This uses the same filter and id condition as executePrivate, so the count agrees with
        ' an unpaged Fill.
        Dim stWhereString As String = " WHERE " + filterString + "  TM1.[InventoryID] = @longInventoryID"
        scmdbuf = "SELECT COUNT(*) FROM (([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID])" + stWhereString + "  "
        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", System.Data.DbType.Int64))
        End If
        cmiInventoryItemTrackingSelect1.SetParameter(0, longInventoryID)

        ' Adds the IgnoreNoRows bit to the command's mask while keeping any bits already set.
        cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.IgnoreNoRows
        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
        ' A NULL count becomes 0.
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If
        iInventoryItemTrackingSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwInventoryItemTrackingByInventoryIDDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet is filled through a fresh typed
        ' dataset that is then merged into the caller's dataset.
        vwInventoryItemTrackingByInventoryIDSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDDataSet)
        If Not (vwInventoryItemTrackingByInventoryIDSet Is Nothing) Then
            Return Fill(vwInventoryItemTrackingByInventoryIDSet)
        Else
            vwInventoryItemTrackingByInventoryIDSet = New vwInventoryItemTrackingByInventoryIDDataSet
            Fill(vwInventoryItemTrackingByInventoryIDSet)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSet)
            ' In the merge case this returns the total rows in the fresh dataset, which equals the
            ' rows fetched, rather than the change in the caller's table.
            Return vwInventoryItemTrackingByInventoryIDSet.iInventoryItemTracking.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.FillPage
        vwInventoryItemTrackingByInventoryIDSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDDataSet)
        If Not (vwInventoryItemTrackingByInventoryIDSet Is Nothing) Then
            Return FillPage(vwInventoryItemTrackingByInventoryIDSet, startRow, maxRows)
        Else
            vwInventoryItemTrackingByInventoryIDSet = New vwInventoryItemTrackingByInventoryIDDataSet
            FillPage(vwInventoryItemTrackingByInventoryIDSet, startRow, maxRows)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSet)
            ' As with the typed FillPage, the merge case reports 0 rows.
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDDataSet) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.Fill
        ' These overloads have no id argument. They need SetFillParameters, or a caller of
        ' GetFillParameters, to have supplied one, and they throw ArgumentException when the
        ' parameter array was never built.
        If Not (fillDataParameters Is Nothing) Then
            ' The stored value goes through ToString and Long.Parse, so it must be text that
            ' parses as a 64-bit integer.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Holds the row being built between NewiInventoryItemTrackingRow and
    ''' AddRowIinventoryitemtracking.
    ''' </summary>
    Private rowiInventoryItemTracking As vwInventoryItemTrackingByInventoryIDDataSet.iInventoryItemTrackingRow
    ''' <summary>
    ''' These fields and the IsNull flags declared further down carry one database row's values from
    ''' the reader into the DataRow.
    ''' </summary>
    Private m_InventoryItemTrackingID As Long
    Private m_InventoryID As Long
    Private m_Quantity As Integer
    Private m_SerialNumber As String
    Private m_PalletID As Long
    Private m_PalletDescription As String
    Private m_LotID As Long
    Private m_LotDescription As String
    Private m_DateCode As String
    Private m_CheckOutQuantity As Integer

    ''' <summary>
    ''' Builds the SELECT from the filter, the ORDER BY text and the paging arguments, runs it with
    ''' AV8longInv as the id, and appends at most maxRows rows to the target table. A negative
    ''' maxRows means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim iRow As Integer


        ' filterString is placed ahead of the InventoryID condition inside the WHERE clause.
        ' Before any Filter is set, it is Nothing, which VB concatenates as an empty string.
        m_WhereString = " WHERE " + filterString + "  TM1.[InventoryID] = @longInventoryID"
        If maxRows >= 0 Then
            'add Top

            If startRow = 0 Then
                ' The first page needs no row numbering. For example, startRow 0 and maxRows 10
                ' gives SELECT TOP 10 with the normal ORDER BY.
                scmdbuf = "SELECT " + "TOP " + maxRows.ToString + "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[CheckOutQuantity]  FROM (([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID])" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Later pages number the rows in Order sequence and keep one window. For example,
                ' startRow 20 and maxRows 10 keeps DK_PAGENUM 21 through 30. ROW_NUMBER needs an
                ' ORDER BY in SQL Server, so Order must not be empty on this path.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[CheckOutQuantity], ROW_NUMBER() OVER " + _
                " ( " + orderString + " ) AS DK_PAGENUM  " + _
                " FROM (([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) " + m_WhereString + _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else

            ' A negative maxRows selects this unpaged query.
            scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[CheckOutQuantity] FROM (([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID])" + m_WhereString + "" + orderString + " "

        End If
        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", System.Data.DbType.Int64))
        End If
        ' The id bound here is AV8longInv, which Fill and FillPage set before calling this method.
        cmiInventoryItemTrackingSelect2.SetParameter(0, AV8longInv)

        cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.IgnoreNoRows
        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()
        iRow = 0
        ' The loop stops when rows run out or when iRow reaches maxRows. With -1, iRow never
        ' equals maxRows, so every row is read. With 0, no row is read.
        Do While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso (iRow <> maxRows)
            ' Each Db.Get call also sets the matching IsNull flag, which the assignments below use
            ' to choose between the value and DBNull.
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingIDIsNull)
            m_InventoryID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
            m_Quantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 2, m__QuantityIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 3, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 4, m__PalletIDIsNull)
            m_PalletDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 5, m__PalletDescriptionIsNull)
            m_LotID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 6, m__LotIDIsNull)
            m_LotDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 7, m__LotDescriptionIsNull)
            m_DateCode = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 8, m__DateCodeIsNull)
            m_CheckOutQuantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 9, m__CheckOutQuantityIsNull)
            m_LotDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 7, m__LotDescriptionIsNull)
            m_PalletDescription = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 5, m__PalletDescriptionIsNull)
            rowiInventoryItemTracking = vwInventoryItemTrackingByInventoryIDSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()

            ' A column that was NULL in the database is stored as DBNull rather than the 0 or
            ' empty string left in the field.
            rowiInventoryItemTracking("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
            rowiInventoryItemTracking("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
            rowiInventoryItemTracking("Quantity") = IIf(m__QuantityIsNull, Convert.DBNull, m_Quantity)
            rowiInventoryItemTracking("SerialNumber") = IIf(m__SerialNumberIsNull, Convert.DBNull, m_SerialNumber)
            rowiInventoryItemTracking("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
            rowiInventoryItemTracking("PalletDescription") = IIf(m__PalletDescriptionIsNull, Convert.DBNull, m_PalletDescription)
            rowiInventoryItemTracking("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
            rowiInventoryItemTracking("LotDescription") = IIf(m__LotDescriptionIsNull, Convert.DBNull, m_LotDescription)
            rowiInventoryItemTracking("DateCode") = IIf(m__DateCodeIsNull, Convert.DBNull, m_DateCode)
            rowiInventoryItemTracking("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, Convert.DBNull, m_CheckOutQuantity)

            Me.AddRowIinventoryitemtracking()
            iRow += 1
            ' HasMoreRows is refreshed from Read after each row is added, so the loop condition
            ' always reflects the next unread row.
            cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
        Loop
        iInventoryItemTrackingSelect2.Close()
        Me.Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' This disposes the data store that the constructor created. Fill, FillPage and
        ' GetRecordCount call it when they finish.
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' One sort key for the Order list: the column, its direction, and the SQL expression used in
    ''' ORDER BY.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value is used as an index into attributeNames. For example,
            ' Attribute.LotDescription is 7, which gives "T2.[LotDescription]".
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' A key created with only a column sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' The member order must match attributeNames, because each value's ordinal is used as its
    ''' array index.
    ''' </summary>
    Public Enum Attribute
        InventoryItemTrackingID
        InventoryID
        Quantity
        SerialNumber
        PalletID
        PalletDescription
        LotID
        LotDescription
        DateCode
        CheckOutQuantity
    End Enum


    ''' <summary>
    ''' Column expressions use the query aliases: TM1 is the tracking table, T2 the lot join and T3
    ''' the pallet join. These aliases exist only in the SELECT texts built in executePrivate and
    ''' GetInternalRecordCount.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
        "TM1.[InventoryItemTrackingID]", _
        "TM1.[InventoryID]", _
        "TM1.[Quantity]", _
        "TM1.[SerialNumber]", _
        "TM1.[PalletID]", _
        "T3.[PalletDescription]", _
        "TM1.[LotID]", _
        "T2.[LotDescription]", _
        "TM1.[DateCode]", _
        "TM1.[CheckOutQuantity]"}

    ''' <summary>
    ''' Inventory id bound by executePrivate. Fill and FillPage set it after Initialize resets it to
    ''' 0.
    ''' </summary>
    Dim AV8longInv As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_RecordCount As Integer
    Dim sWhereSep As String
    Dim m__InventoryItemTrackingIDIsNull, m__InventoryIDIsNull, m__QuantityIsNull, m__SerialNumberIsNull As Boolean
    Dim m__PalletIDIsNull, m__PalletDescriptionIsNull, m__LotIDIsNull, m__LotDescriptionIsNull As Boolean
    Dim m__DateCodeIsNull, m__CheckOutQuantityIsNull As Boolean
    ''' <summary>
    ''' Data store created in the constructor. It supplies connections, parameters and typed
    ''' readers, and Cleanup disposes it.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim defaultResourceManager, resourceManagerTables As ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmiInventoryItemTrackingSelect1 As ReadWriteCommand
    Dim iInventoryItemTrackingSelect1 As IDataReader
    Dim cmiInventoryItemTrackingSelect2 As ReadWriteCommand
    Dim iInventoryItemTrackingSelect2 As IDataReader


    ''' <summary>
    ''' Resets the command text, the per-row values and the null flags before every fill, so nothing
    ''' from an earlier call leaks into the next row.
    ''' </summary>
    Private Sub Initialize()
        defaultResourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8longInv = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__QuantityIsNull = False
        m_Quantity = 0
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
        m__CheckOutQuantityIsNull = False
        m_CheckOutQuantity = 0

        ' A transaction is loaded from the named thread data slot when none is set or when the
        ' current one also came from the slot. This picks up a new ambient transaction on each
        ' fill, while a transaction set through Transaction stays in place.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub 'Initialize

    'iInventoryItemTracking 
    Private Sub Init_order_Iinventoryitemtracking()
        ' The default order is InventoryID then InventoryItemTrackingID, both ascending.
        Order = New ArrayList
        ' Every row shares the inventory id, so InventoryItemTrackingID gives paging a fixed row
        ' sequence.
        Order.Add(New vwInventoryItemTrackingByInventoryIDDataAdapter.OrderAttribute(Attribute.InventoryID, True))
        Order.Add(New vwInventoryItemTrackingByInventoryIDDataAdapter.OrderAttribute(Attribute.InventoryItemTrackingID, True))
    End Sub 'Init_order_Iinventoryitemtracking

    ''' <summary>
    ''' Gives callers the SQL column expression for an attribute, using the same table as
    ''' OrderAttribute.
    ''' </summary>
    Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    'Declare new record to Iinventoryitemtracking 
    Private Sub AddRowIinventoryitemtracking()
        vwInventoryItemTrackingByInventoryIDSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking)
        ' AcceptChanges leaves the fetched row in the Unchanged state instead of Added, so the
        ' table shows no pending changes after a fill.
        rowiInventoryItemTracking.AcceptChanges()
    End Sub 'AddRowIinventoryitemtracking


    Public Property Filter() As String Implements IvwInventoryItemTrackingByInventoryIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition is kept for the getter. The text that QueryHelper builds from it
            ' is what executePrivate and GetInternalRecordCount place in their WHERE clauses.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Public Sub New()
        ' Every instance uses the SQL Server 2005 handler, the SqlClient provider and the
        ' configured connection string, and names the same transaction slot that Initialize reads.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventoryitemtracking()
        ' The ORDER BY strings are built once here from the default order and rebuilt at each
        ' fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub 'New

End Class 'vwInventoryItemTrackingByInventoryIDDataAdapter
