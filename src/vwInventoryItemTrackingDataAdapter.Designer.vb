Imports System.ComponentModel
Imports Deklarit.Data
Imports DeklaritException
Imports Deklarit.Data.DataStore
Imports System.Resources
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Reflection
Imports Utils = Deklarit.Utils

Public Class vwInventoryItemTrackingDataAdapter
    Implements IDataAdapter, IvwInventoryItemTrackingDataAdapter

#Region "Column Names"

    Private Shared attributeNames() As String = New String() { _
            "T4.[InventoryItemTrackingSelect]", _
            "TM1.[InventoryItemTrackingID]", _
            "TM1.[InventoryID]", _
            "T4.[ItemID]", _
            "T6.[ItemNo]", _
            "TM1.[SerialNumber]", _
            "TM1.[PalletID]", _
            "T3.[PalletDescription]", _
            "TM1.[LotID]", _
            "T2.[LotDescription]", _
            "TM1.[DateCode]", _
            "TM1.[Quantity]", _
            "TM1.[CheckOutQuantity]" _
        }

#End Region

#Region "[vwInventoryItemTracking] Attribute Indexer"

    ''' <summary>
    ''' Indexer to specify the colums to select for the Select Statement
    ''' </summary>
    ''' <remarks>Can be used in a Generic way to specify the order of the fields that need to be 
    ''' selected in order to simplify the code in the program controlling page alignment.</remarks>
    Public Enum Attribute
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[InventoryItemTrackingSelect] 
        ''' </summary>
        InventoryItemTrackingSelect = 0
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[InventoryItemTrackingID] 
        ''' </summary>
        InventoryItemTrackingID = 1
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[InventoryID] 
        ''' </summary>
        InventoryID = 2
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[ItemID] 
        ''' </summary>
        ItemID = 3
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[ItemNo] 
        ''' </summary>
        ItemNo = 4
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[SerialNumber] 
        ''' </summary>
        SerialNumber = 5
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[PalletID] 
        ''' </summary>
        PalletID = 6
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[PalletDescription] 
        ''' </summary>
        PalletDescription = 7
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[LotID] 
        ''' </summary>
        LotID = 8
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[LotDescription] 
        ''' </summary>
        LotDescription = 9
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[DateCode] 
        ''' </summary>
        DateCode = 10
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[Quantity] 
        ''' </summary>
        Quantity = 11
        ''' <summary>
        ''' Attribute [vwInventoryItemTracking].[CheckOutQuantity] 
        ''' </summary>
        CheckOutQuantity = 12
    End Enum

#End Region

#Region "Order Attribute Class"

    Public Class OrderAttribute
        Public OrderAttributeName As vwInventoryItemTrackingDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwInventoryItemTrackingDataAdapter.Attribute, _
                                     ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As vwInventoryItemTrackingDataAdapter.Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#End Region
    Private vwInventoryItemTrackingSet As vwInventoryItemTrackingDataSet
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowiInventoryItemTracking As vwInventoryItemTrackingDataSet.iInventoryItemTrackingRow

    Public Sub New()
        MyBase.New()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventoryitemtracking()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Current Transaction for the DataAdapter
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specification of the Order of attributes and the direction for the order
    ''' </summary>
    ''' <remarks>For example: Order.Add(New vwInventoryItemTrackingDataAdapter.OrderAttribute(vwInventoryItemTrackingDataAdapter.Attribute, True))</remarks>
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrderString As String = ""
        Dim strOrderbyClause As String = ""
        If ListOrder.Count > 0 Then
            strOrderbyClause = " ORDER BY "
        End If
        For Each Order As vwInventoryItemTrackingDataAdapter.OrderAttribute In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & strOrderbyClause & " " & Order.OrderAttributeString
            Else
                strOrderString = strOrderString & strOrderbyClause & " " & Order.OrderAttributeString & " DESC"
            End If
            strOrderbyClause = ", "
        Next
        Return strOrderString
    End Function

#Region "FillSchema and Update"

    Public Property MissingMappingAction As System.Data.MissingMappingAction _
     Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction As System.Data.MissingSchemaAction _
     Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings As System.Data.ITableMappingCollection _
     Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, _
                                           ByVal schemaType As System.Data.SchemaType) _
                                 As System.Data.DataTable() _
                                 Implements IDataAdapter.FillSchema
        Dim retArray(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(retArray, 0)
        Return retArray
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
     Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()

    End Function

#End Region

#Region "Fill"
    ''' <summary>
    ''' Array with the parameters for Fill
    ''' </summary>
    ''' <remarks></remarks>

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then


            Dim objProviderFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim strItemNo As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            strItemNo.ParameterName = "strItemNo"
            strItemNo.DbType = DbType.String

            Dim strSerialNumber As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            strSerialNumber.ParameterName = "strSerialNumber"
            strSerialNumber.DbType = DbType.String

            Dim strPallet As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            strPallet.ParameterName = "strPallet"
            strPallet.DbType = DbType.String

            Dim strLot As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            strLot.ParameterName = "strLot"
            strLot.DbType = DbType.String

            Dim strDateCode As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            strDateCode.ParameterName = "strDateCode"
            strDateCode.DbType = DbType.String

            Dim longSiteID As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            longSiteID.ParameterName = "longSiteID"
            longSiteID.DbType = DbType.Int64

            Dim longLocationID As System.Data.Common.DbParameter = objProviderFactory.CreateParameter


            longLocationID.ParameterName = "longLocationID"
            longLocationID.DbType = DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {strItemNo, _
                    strSerialNumber, strPallet, strLot, strDateCode, longSiteID, longLocationID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Sets the Fill Parameters, creating them the first time they are needed
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub SetFillParameters(ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strItemNo
        fillDataParameters(1).Value = strSerialNumber
        fillDataParameters(2).Value = strPallet
        fillDataParameters(3).Value = strLot
        fillDataParameters(4).Value = strDateCode
        fillDataParameters(5).Value = longSiteID
        fillDataParameters(6).Value = longLocationID
    End Sub

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' Main Fill method
    ''' </summary>
    ''' <remarks></remarks>

    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingDataSet, ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.Fill
        Initialize()
        connDefault = DsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwInventoryItemTrackingSet = dataSet
        SetFillParameters(strItemNo, strSerialNumber, strPallet, strLot, strDateCode, longSiteID, longLocationID)
        AV8strItem = strItemNo
        AV9strSeri = strSerialNumber
        AV10strPal = strPallet
        AV11strLot = strLot
        AV12strDat = strDateCode
        AV13longSi = longSiteID
        AV14longLo = longLocationID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        Try
            executePrivate(0, -1)

        Finally
            Cleanup()
        End Try


        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fill method for Page loading 
    ''' </summary>
    ''' <remarks></remarks>

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingDataSet, ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.FillPage
        Initialize()
        connDefault = DsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwInventoryItemTrackingSet = dataSet
        SetFillParameters(strItemNo, strSerialNumber, strPallet, strLot, strDateCode, longSiteID, longLocationID)
        AV8strItem = strItemNo
        AV9strSeri = strSerialNumber
        AV10strPal = strPallet
        AV11strLot = strLot
        AV12strDat = strDateCode
        AV13longSi = longSiteID
        AV14longLo = longLocationID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)

        Finally
            Cleanup()
        End Try


        Return 0
    End Function

    Private iInventoryItemTrackingSelect1 As IDataReader

    Public Overridable Function GetRecordCount(ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.GetRecordCount

        Try

            SetFillParameters(strItemNo, strSerialNumber, strPallet, strLot, strDateCode, longSiteID, longLocationID)

            Return GetInternalRecordCount(strItemNo, strSerialNumber, strPallet, strLot, strDateCode, longSiteID, longLocationID)

        Finally
            Cleanup()
        End Try
    End Function

    Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand

    ''' <summary>
    ''' Private GetRecordCount Method
    ''' </summary>

    Private Function GetInternalRecordCount(ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As Integer


        connDefault = DsDefault.GetReadWriteConnection(daCurrentTransaction)


        Dim sWhere As String = " WHERE " &
                              filterString & "  (T6.[ItemNo] like '%' + @strItemNo + '%') AND (TM1.[SerialNumber] like '%' + @strSerialNumber + '%') AND (COALESCE(T3.[PalletDescription], '') like '%' + @strPallet + '%') AND (COALESCE(T2.[LotDescription], '') like '%' + @strLot + '%') AND (TM1.[DateCode] like '%' + @strDateCode + '%') AND (TM1.[Quantity] > 0 or TM1.[CheckOutQuantity] > 0) AND (T5.[SiteID] = @longSiteID) AND (T4.[LocationID] = @longLocationID)"


        scmdbuf = "SELECT COUNT(*) FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" & sWhere & "  "
        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strPallet", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strLot", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strDateCode", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        lV8strItem = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strItemNo), 50, "%")
        lV9strSeri = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strSerialNumber), 50, "%")
        lV10strPal = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strPallet), 50, "%")
        lV11strLot = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strLot), 50, "%")
        lV12strDat = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(strDateCode), 50, "%")
        cmiInventoryItemTrackingSelect1.SetParameter(0, lV8strItem)
        cmiInventoryItemTrackingSelect1.SetParameter(1, lV9strSeri)
        cmiInventoryItemTrackingSelect1.SetParameter(2, lV10strPal)
        cmiInventoryItemTrackingSelect1.SetParameter(3, lV11strLot)
        cmiInventoryItemTrackingSelect1.SetParameter(4, lV12strDat)
        cmiInventoryItemTrackingSelect1.SetParameter(5, longSiteID)
        cmiInventoryItemTrackingSelect1.SetParameter(6, longLocationID)
        cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.DataNotFound
        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If
        iInventoryItemTrackingSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
     Implements System.Data.IDataAdapter.Fill, IvwInventoryItemTrackingDataAdapter.Fill
        vwInventoryItemTrackingSet = TryCast(dataSet, vwInventoryItemTrackingDataSet)
        If Not (vwInventoryItemTrackingSet Is Nothing) Then
            Return Fill(vwInventoryItemTrackingSet)
        Else
            vwInventoryItemTrackingSet = New vwInventoryItemTrackingDataSet()
            Fill(vwInventoryItemTrackingSet)
            dataSet.Merge(vwInventoryItemTrackingSet)
            Return vwInventoryItemTrackingSet.iInventoryItemTracking.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.FillPage
        vwInventoryItemTrackingSet = TryCast(dataSet, vwInventoryItemTrackingDataSet)
        If Not (vwInventoryItemTrackingSet Is Nothing) Then
            Return FillPage(vwInventoryItemTrackingSet, startRow, maxRows)
        Else
            vwInventoryItemTrackingSet = New vwInventoryItemTrackingDataSet()
            FillPage(vwInventoryItemTrackingSet, startRow, maxRows)
            dataSet.Merge(vwInventoryItemTrackingSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingDataSet) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), _
           fillDataParameters(4).Value.ToString(), Long.Parse(fillDataParameters(5).Value.ToString()), Long.Parse(fillDataParameters(6).Value.ToString()))
        End If
        Throw New ArgumentException
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwInventoryItemTrackingDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            Return FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), _
           fillDataParameters(4).Value.ToString(), Long.Parse(fillDataParameters(5).Value.ToString()), Long.Parse(fillDataParameters(6).Value.ToString()), startRow, maxRows)
        End If
        Throw New ArgumentException
    End Function

    ''' <summary>
    ''' execute private method used for both Fill and FillPage
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE " &
                 filterString & "  (T6.[ItemNo] like '%' + @strItemNo + '%') AND (TM1.[SerialNumber] like '%' + @strSerialNumber + '%') AND (COALESCE(T3.[PalletDescription], '') like '%' + @strPallet + '%') AND (COALESCE(T2.[LotDescription], '') like '%' + @strLot + '%') AND (TM1.[DateCode] like '%' + @strDateCode + '%') AND (TM1.[Quantity] > 0 or TM1.[CheckOutQuantity] > 0) AND (T5.[SiteID] = @longSiteID) AND (T4.[LocationID] = @longLocationID)"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() &
                                  "  T4.[InventoryItemTrackingSelect], TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] " &
                                   " FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" & _
                                 m_WhereString & "" & orderString & ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                scmdbuf = " SELECT * FROM ( SELECT " & " T4.[InventoryItemTrackingSelect], TM1.[InventoryItemTrackingID], " +
                 "TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], " +
                 "TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], " +
                 "T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], " +
                 "TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM  " _
                 & " FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN " _
                 + "[iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON " _
                 + "T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON " _
                 + "T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON " _
                 + "T6.[ItemID] = T4.[ItemID]) " _
                 & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            'Non-paged Code

            scmdbuf = "SELECT T4.[InventoryItemTrackingSelect], TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], " +
                        "TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" & m_WhereString & "" & orderString & " "
        End If


        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strPallet", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strLot", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@strDateCode", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(DsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        lV8strItem = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV8strItem), 50, "%")
        lV9strSeri = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV9strSeri), 50, "%")
        lV10strPal = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV10strPal), 50, "%")
        lV11strLot = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV11strLot), 50, "%")
        lV12strDat = Utils.StringUtil.PadRight(Utils.StringUtil.RTrim(AV12strDat), 50, "%")
        cmiInventoryItemTrackingSelect2.SetParameter(0, lV8strItem)
        cmiInventoryItemTrackingSelect2.SetParameter(1, lV9strSeri)
        cmiInventoryItemTrackingSelect2.SetParameter(2, lV10strPal)
        cmiInventoryItemTrackingSelect2.SetParameter(3, lV11strLot)
        cmiInventoryItemTrackingSelect2.SetParameter(4, lV12strDat)
        cmiInventoryItemTrackingSelect2.SetParameter(5, AV13longSi)
        cmiInventoryItemTrackingSelect2.SetParameter(6, AV14longLo)
        cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.DataNotFound
        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData
        Dim iRowCounter As Integer = 0
        Do While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso iRowCounter <> maxRows
            m_InventoryItemTrackingSelect = DsDefault.Db.GetBoolean(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingSelectIsNull)


            m_InventoryItemTrackingID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryItemTrackingIDIsNull)


            m_InventoryID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 2, m__InventoryIDIsNull)


            m_ItemID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 3, m__ItemIDIsNull)


            m_ItemNo = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 4, m__ItemNoIsNull)


            m_SerialNumber = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 5, m__SerialNumberIsNull)


            m_PalletID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 6, m__PalletIDIsNull)


            m_PalletDescription = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 7, m__PalletDescriptionIsNull)


            m_LotID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 8, m__LotIDIsNull)


            m_LotDescription = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 9, m__LotDescriptionIsNull)


            m_DateCode = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 10, m__DateCodeIsNull)


            m_Quantity = DsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 11, m__QuantityIsNull)


            m_CheckOutQuantity = DsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 12, m__CheckOutQuantityIsNull)


            m_SiteID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 13, m__SiteIDIsNull)


            m_LocationID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 14, m__LocationIDIsNull)

            m_LotDescription = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 9, m__LotDescriptionIsNull)

            m_PalletDescription = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 7, m__PalletDescriptionIsNull)

            m_InventoryItemTrackingSelect = DsDefault.Db.GetBoolean(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingSelectIsNull)

            m_ItemID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 3, m__ItemIDIsNull)

            m_LocationID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 14, m__LocationIDIsNull)

            m_SiteID = DsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 13, m__SiteIDIsNull)

            m_ItemNo = DsDefault.Db.GetString(iInventoryItemTrackingSelect2, 4, m__ItemNoIsNull)

            rowiInventoryItemTracking = vwInventoryItemTrackingSet.iInventoryItemTracking.NewiInventoryItemTrackingRow
            rowiInventoryItemTracking("InventoryItemTrackingSelect") = IIf(m__InventoryItemTrackingSelectIsNull, Convert.DBNull, m_InventoryItemTrackingSelect)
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
            AddRowIinventoryitemtracking()

            iRowCounter += 1
            cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
        Loop
        iInventoryItemTrackingSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Cleans up the DeklaritDataStore for this DataAdapter
    ''' </summary>
    ''' <remarks></remarks>

    Protected Sub Cleanup()
        DsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventoryitemtracking()
        vwInventoryItemTrackingSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(Me.rowiInventoryItemTracking)
        rowiInventoryItemTracking.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwInventoryItemTrackingDataAdapter.Filter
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

        Order.Add(New OrderAttribute(Attribute.ItemNo, True))

    End Sub

    ''' <summary>
    ''' Return the Attribute Name 
    ''' </summary>
    ''' <remarks></remarks>


    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

#Region "Other Code"
    Private dsDefault As DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As ReadWriteConnection
    Private m_RecordCount As Integer
    Private iInventoryItemTrackingSelect2 As IDataReader
    Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
    Private AV13longSi As Long
    Private AV14longLo As Long
    Private m_InventoryItemTrackingID As Long
    Private m_InventoryID As Long
    Private m_ItemID As Long
    Private m_PalletID As Long
    Private m_LotID As Long
    Private m_SiteID As Long
    Private m_LocationID As Long
    Private sWhereSep As String
    Private m__InventoryItemTrackingSelectIsNull As Boolean
    Private m_InventoryItemTrackingSelect As Boolean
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
    Private AV8strItem As String
    Private AV9strSeri As String
    Private AV10strPal As String
    Private AV11strLot As String
    Private AV12strDat As String
    Private lV8strItem As String
    Private lV9strSeri As String
    Private lV10strPal As String
    Private lV11strLot As String
    Private lV12strDat As String
    Private m_ItemNo As String
    Private m_SerialNumber As String
    Private m_PalletDescription As String
    Private m_LotDescription As String
    Private m_DateCode As String
    Private m_Quantity As Integer
    Private m_CheckOutQuantity As Integer
    ''' <summary>
    ''' Initializes all variables and sets the default values for variables.
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub Initialize()
        resourceManager = Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())
        AV8strItem = ""
        AV9strSeri = ""
        AV10strPal = ""
        AV11strLot = ""
        AV12strDat = ""
        AV13longSi = 0
        AV14longLo = 0
        scmdbuf = ""
        m_WhereString = ""
        lV8strItem = ""
        lV9strSeri = ""
        lV10strPal = ""
        lV11strLot = ""
        lV12strDat = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__InventoryItemTrackingSelectIsNull = False
        m_InventoryItemTrackingSelect = False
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
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

#End Region
End Class
