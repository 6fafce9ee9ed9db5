' Reads rows of the SQL Server table eaMobileNewAsset whose NewAssetNo contains a search text and
' loads them, read-only, into the eaMobileNewAsset table of a vwMobileAssetDataSet. Each fill
' resets per-call state in Initialize and takes a connection from the DataStore. It then stores
' the search text as the single fill parameter, rebuilds the ORDER BY text from Order and hands
' off to executePrivate. executePrivate builds the SELECT, reads each row into the m_ fields and
' adds it as an unchanged DataRow. Paged fills first call GetInternalRecordCount to clip the page,
' and the fill and count methods dispose the DataStore in Finally blocks. The overloads without a
' search text replay the value held in the fill parameter, which must already exist.
Imports NordaRex.DeklaritTransaction
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Implements only the reading half of IDataAdapter: Update throws, and the schema and mapping
''' settings are fixed.
''' </summary>
Public Class vwMobileAssetDataAdapter
    Implements System.Data.IDataAdapter, IvwMobileAssetDataAdapter
    'Class attributes

    Public Enum Attribute
            ''' <summary>
            ''' Each value is the index of its column text in attributeNames and the ordinal of that
            ''' column in the SELECT list read by executePrivate, so the three orders must stay
            ''' aligned.
            ''' </summary>
            MobileNewAssetID = 0
            NewAssetNo = 1
            NewAssetTypeCode = 2
            NewAssetSiteBarcode = 3
            NewAssetLocationCode = 4
            NewAssetDescription = 5
            NewAssetSerialNo = 6
            NewAssetDepartmentCode = 7
    End Enum

    ''' <summary>
    ''' Column text carries the TM1 alias used by every query here, so OrderAttribute strings drop
    ''' straight into ORDER BY clauses.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
            "TM1.[MobileNewAssetID]", _
            "TM1.[NewAssetNo]", _
            "TM1.[NewAssetTypeCode]", _
            "TM1.[NewAssetSiteBarcode]", _
            "TM1.[NewAssetLocationCode]", _
            "TM1.[NewAssetDescription]", _
            "TM1.[NewAssetSerialNo]", _
            "TM1.[NewAssetDepartmentCode]"}


    Dim vwMobileAssetSet As vwMobileAssetDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread data slot rather than from a caller;
    ''' Initialize then re-reads the slot on each fill.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition is the raw text given to Filter; filterString is its derived form, spliced
    ''' into the WHERE clauses.
    ''' </summary>
    Dim filterCondition As String
    Dim filterString, filterStringCond As String
    Dim orderString As String
    ''' <summary>
    ''' The same order with every direction flipped, rebuilt together with orderString.
    ''' </summary>
    Dim reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items, empty after construction.
    ''' </summary>
    Dim orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters; slot 0 holds the search text that the overloads without
    ''' a search text read back.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter
    ' ROWS
    Dim roweaMobileNewAsset As vwMobileAssetDataSet.eaMobileNewAssetRow ''' Datarow of table eaMobileNewAsset
    ' /ROWS
    Dim m_RecordCount As Integer
    ''' <summary>
    ''' Size of the requested page, clipped to the rows left after startRow, as computed in
    ''' executePrivate.
    ''' </summary>
    Dim m_TopRowCount As Integer

    ' ATTRIBUTES
    Dim m_MobileNewAssetID As Long     ' ''' Attribute of table eaMobileNewAsset
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Set by the dsDefault.Db getters for each column read, to tell a database NULL from a real
    ''' value; Initialize resets them to False.
    ''' </summary>
    Dim m__MobileNewAssetIDIsNull, m__NewAssetNoIsNull, m__NewAssetTypeCodeIsNull, m__NewAssetSiteBarcodeIsNull, m__NewAssetLocationCodeIsNull, m__NewAssetDescriptionIsNull, m__NewAssetSerialNoIsNull, m__NewAssetDepartmentCodeIsNull As Boolean
    ''' <summary>
    ''' AV8strAsse keeps the raw search text of the current fill; lV8strAsse holds the LIKE pattern
    ''' built from it.
    ''' </summary>
    Dim AV8strAsse As String
    Dim lV8strAsse As String
    Dim m_NewAssetNo As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetTypeCode As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetSiteBarcode As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetLocationCode As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetDescription As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetSerialNo As String     ' ''' Attribute of table eaMobileNewAsset
    Dim m_NewAssetDepartmentCode As String     ' ''' Attribute of table eaMobileNewAsset

    ' /ATTRIBUTES

    Dim dsDefault As Deklarit.Data.DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Connection taken per fill from dsDefault and bound to the current transaction.
    ''' </summary>
    Dim connDefault As ReadWriteConnection

    ''' <summary>
    ''' Select1 and its reader serve the COUNT query; Select2 and its reader serve the row query.
    ''' </summary>
    Dim cmeaMobileNewAssetSelect1 As ReadWriteCommand
    Dim eaMobileNewAssetSelect1 As System.Data.IDataReader
    Dim cmeaMobileNewAssetSelect2 As ReadWriteCommand
    Dim eaMobileNewAssetSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Pairs a column with a sort direction. The column text is resolved from attributeNames at
    ''' construction, so later changes to OrderAttributeName do not change the text.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class


    ''' <summary>
    ''' Builds the DataStore for SQL Server from the configured connection string and the named
    ''' transaction slot. It then starts with an empty order, so both order strings are empty until
    ''' Order is filled.
    ''' </summary>
    Sub New()
        ' DB CONNECTION
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' /DB CONNECTION
        Init_order_Eamobilenewasset()
        ' CALL ROUTINE
        orderString = vwMobileAssetDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwMobileAssetDataAdapter.GetOrderString(Order, False)
        ' /CALL ROUTINE
    End Sub


    ''' <summary>
    ''' Setting this pins an explicit transaction: the flag is cleared, so Initialize stops
    ''' replacing it from the thread slot. Setting Nothing lets the next fill read the slot again.
    ''' </summary>
    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' The list is held by reference, and the order strings are only rebuilt at the start of each
    ''' fill, so changes take effect on the next call.
    ''' </summary>
    Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds an ORDER BY clause from OrderAttribute items. With AscendingOrder True each item
    ''' keeps its own direction; with False each is flipped. For [NewAssetNo ascending,
    ''' MobileNewAssetID descending], True gives ' ORDER BY  TM1.[NewAssetNo],
    ''' TM1.[MobileNewAssetID] DESC' and False gives ' ORDER BY  TM1.[NewAssetNo] DESC,
    ''' TM1.[MobileNewAssetID]'. An empty list yields an empty string.
    ''' </summary>
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim partialOrderString As String = ""
        Dim separatorString As String = ""

        If ListOrder.Count > 0 Then separatorString = " ORDER BY "

        ' Every element must be an OrderAttribute; any other type fails the cast in For Each.
        For Each attrOrder As OrderAttribute In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                partialOrderString = partialOrderString & separatorString & " " & attrOrder.OrderAttributeString
            Else
                partialOrderString = partialOrderString & separatorString & " " & attrOrder.OrderAttributeString & " DESC"
            End If
            ' After the first item, items are joined by commas rather than by a second ORDER BY.
            separatorString = ", "
        Next

        Return partialOrderString
    End Function


    ''' <summary>
    ''' Adds no schema: returns the dataset's existing tables as they are and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable 
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection on each call, so mappings a caller adds are not kept.
            Dim dataTableMappings As New System.Data.Common.DataTableMappingCollection 
            Return dataTableMappings
        End Get
    End Property

    ''' <summary>
    ''' Fixed values; the setters here and below discard whatever is assigned.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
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
    ''' <summary>
    ''' The adapter only reads, so any attempt to write changes back throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Created once with the SqlClient provider factory and then reused. A caller can set Value on
    ''' the returned parameter and later call a fill overload that takes no search text.
    ''' </summary>
    Public Overridable Overloads Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter1 As System.Data.Common.DbParameter = dbFactory.CreateParameter()
            parameter1.ParameterName = "strAssetNo"
            parameter1.DbType = System.Data.DbType.AnsiString
            fillDataParameters = New System.Data.Common.DbParameter() {parameter1}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Ensures the parameter array exists, then records the search text in it so the overloads
    ''' without a search text can replay it.
    ''' </summary>
    Private Overloads Sub SetFillParameters(ByVal strAssetNo as String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strAssetNo
    End Sub


    ''' <summary>
    ''' Loads every matching row and returns only how many rows this call added, from the table's
    ''' row count before and after. Example: a table holding 3 rows that ends with 10 returns 7.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet as vwMobileAssetDataSet, ByVal strAssetNo as String) As Integer Implements IvwMobileAssetDataAdapter.Fill
        ' INIT
        Initialize()
        ' /INIT
        ' INIT DB CONNECTION
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' /INIT
        vwMobileAssetSet = dataSet
        SetFillParameters(strAssetNo)
        ' COUNT ROUTINE
        ' /COUNT ROUTINE
        ' INIT KEYS
        AV8strAsse = strAssetNo
        ' /INIT KEYS
        ' CALL ROUTINE
        orderString = vwMobileAssetDataAdapter.GetOrderString(Order, True)
        ' Order may have changed since construction, so both strings are rebuilt here.
        reverseOrderString = vwMobileAssetDataAdapter.GetOrderString(Order, False)
        ' /CALL ROUTINE
        Dim rowsBefore As Integer = dataSet.eaMobileNewAsset.Rows.Count
        Try
            executePrivate(0,-1)
            Return dataSet.eaMobileNewAsset.Rows.Count - rowsBefore
        Finally
            ' Disposes the DataStore even when the query throws.
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Like Fill, but loads at most maxRows rows after skipping startRow; it returns 0 however many
    ''' rows were loaded.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet as vwMobileAssetDataSet, ByVal strAssetNo as String, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IvwMobileAssetDataAdapter.FillPage
        ' INIT
        Initialize()
        ' /INIT
        ' INIT DB CONNECTION
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' /INIT
        vwMobileAssetSet = dataSet
        SetFillParameters(strAssetNo)
        ' COUNT ROUTINE
        ' /COUNT ROUTINE
        ' INIT KEYS
        AV8strAsse = strAssetNo
        ' /INIT KEYS
        ' CALL ROUTINE
        orderString = vwMobileAssetDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwMobileAssetDataAdapter.GetOrderString(Order, False)
        ' /CALL ROUTINE
        Try
            executePrivate(startRow, maxRows)
            Return 0
        Finally
            Cleanup()
        End Try
    End Function


    ''' <summary>
    ''' Runs only the COUNT query. Unlike the fills it skips Initialize, so it reuses whatever
    ''' transaction is already set.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal strAssetNo as String) As Integer Implements IvwMobileAssetDataAdapter.GetRecordCount
        Try
            SetFillParameters(strAssetNo)
            Return GetInternalRecordCount(strAssetNo)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal strAssetNo as String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' INIT SQL FILTER AND COMMON ORDER
        Dim sWhereSep As String
        ' filterString goes between WHERE and the asset-number test, so the derived filter text
        ' must form a valid start of the condition. When Filter was never set it adds nothing,
        ' because VB concatenation treats Nothing as empty.
        sWhereSep = " WHERE " + filterString + "  [NewAssetNo] like '%' + @strAssetNo + '%'"
        ' /INIT SQL FILTER AND COMMON ORDER
        ' SQL COUNT
        scmdbuf = "SELECT COUNT(*) FROM [eaMobileNewAsset] TM1" & sWhereSep & "  "
        cmeaMobileNewAssetSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only if the command has none yet, so a command that already
        ' carries @strAssetNo does not get a second one.
        if cmeaMobileNewAssetSelect1.IDbCommand.Parameters.Count = 0 then
            cmeaMobileNewAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", System.Data.DbType.AnsiString, 50))
        End If
        ' Trailing spaces are trimmed and the text is padded with % to 50 characters. For 'AB '
        ' the value is 'AB' followed by 48 % signs; since % matches any run of characters, the
        ' test still means 'contains AB'. An empty search becomes 50 % signs and matches every
        ' non-NULL NewAssetNo.
        lV8strAsse = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strAssetNo),50,"%")
        cmeaMobileNewAssetSelect1.SetParameter(0,lV8strAsse)
        cmeaMobileNewAssetSelect1.ErrorMask = cmeaMobileNewAssetSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoSelectedRows
        eaMobileNewAssetSelect1 = cmeaMobileNewAssetSelect1.FetchData()
        ' COUNT(*) returns a single row; a NULL there is treated as zero.
        If eaMobileNewAssetSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = eaMobileNewAssetSelect1.GetInt32(0)
        End If
        eaMobileNewAssetSelect1.Close()
        ' /SQL COUNT

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A dataset of another type is filled through a new vwMobileAssetDataSet merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwMobileAssetDataAdapter.Fill
        ' A typed dataset is filled directly.
        vwMobileAssetSet = TryCast(dataSet, vwMobileAssetDataSet)
        If Not vwMobileAssetSet is Nothing Then
            Return Fill(vwMobileAssetSet)
        Else
            vwMobileAssetSet = new vwMobileAssetDataSet()
            Fill(vwMobileAssetSet)
            dataSet.Merge(vwMobileAssetSet)
            ' The temporary dataset started empty, so its row count equals the rows loaded.
            Return vwMobileAssetSet.eaMobileNewAsset.Rows.Count
        End If
    End Function


    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwMobileAssetDataAdapter.FillPage
        vwMobileAssetSet = TryCast(dataSet, vwMobileAssetDataSet)
        If Not vwMobileAssetSet is Nothing Then
            Return FillPage(vwMobileAssetSet,  startRow, maxRows)
        Else
            vwMobileAssetSet = new vwMobileAssetDataSet()
            FillPage(vwMobileAssetSet,  startRow, maxRows)
            dataSet.Merge(vwMobileAssetSet)
            ' Paged fills report 0 in both branches.
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Replays the search text stored in the fill parameter. If neither GetFillParameters nor an
    ''' earlier fill has created it, there is nothing to replay and an ArgumentException is thrown.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwMobileAssetDataSet) As Integer Implements IvwMobileAssetDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else 
            throw new System.ArgumentException()
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Paged counterpart of the overload above; it discards the inner result and returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwMobileAssetDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwMobileAssetDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet,  fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            throw new System.ArgumentException()
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Builds and runs the row query, then copies each result row into the target table. A maxRows
    ''' of -1, as Fill passes, means no limit; any value of 0 or above selects paging, which needs a
    ''' stable order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same filter and contains-test as GetInternalRecordCount, kept in a field so the paged
        ' subqueries can reuse it.
        m_WhereString = " WHERE " + filterString + "  TM1.[NewAssetNo] like '%' + @strAssetNo + '%'"


        ' SQL SELECT
        If maxRows >= 0 Then
            ' Paging falls back to ordering by MobileNewAssetID when no Order is set; this default
            ' stays in orderString only until the next fill rebuilds it.
            If orderString = "" Then orderString = " ORDER BY TM1.[MobileNewAssetID]"
            ' The first page needs only TOP.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[MobileNewAssetID], TM1.[NewAssetNo], TM1.[NewAssetTypeCode], " & _
                "TM1.[NewAssetSiteBarcode], TM1.[NewAssetLocationCode], TM1.[NewAssetDescription], " & _
                "TM1.[NewAssetSerialNo], TM1.[NewAssetDepartmentCode] FROM [eaMobileNewAsset] TM1" & _
                m_WhereString & "" & _
                orderString & ""
            Else
                ' m_WhereString always starts with WHERE at this point, so the nested condition is
                ' joined with AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep =" AND "
                End If
                Dim totalRecords As Integer
                ' The count uses the same filter, so the page can be clipped before the row query
                ' runs.
                totalRecords = GetInternalRecordCount(AV8strAsse)
                ' Rows left for this page: maxRows if the whole page fits, otherwise what remains
                ' after startRow, or 0 when startRow is past the end. Example: with 25 matches,
                ' startRow 20 and maxRows 10 give 5; startRow 30 gives 0.
                m_TopRowCount = CInt(IIf( totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0)))
                ' An empty page returns without running the row query or disposing here; the
                ' Finally in FillPage still disposes the DataStore.
                If m_TopRowCount = 0 Then Exit Sub 
                ' Skips the first startRow IDs in the chosen order, takes the next maxRows IDs,
                ' then selects those rows in the same order. With startRow 20 and maxRows 10 this
                ' returns rows 21 to 30.
                scmdbuf = "SELECT TM1.[MobileNewAssetID], TM1.[NewAssetNo], TM1.[NewAssetTypeCode], " & _
                "TM1.[NewAssetSiteBarcode], TM1.[NewAssetLocationCode], TM1.[NewAssetDescription], " & _
                "TM1.[NewAssetSerialNo], TM1.[NewAssetDepartmentCode] FROM [eaMobileNewAsset] TM1 WHERE " & _
                "TM1.[MobileNewAssetID] IN ( " & _
                "SELECT TOP " & maxRows.ToString & " TM1.[MobileNewAssetID] " & _
                " FROM [eaMobileNewAsset] TM1" & m_WhereString &"" & _
                sWhereSep &"TM1.[MobileNewAssetID] NOT IN ( " & _
                "SELECT TOP " & startRow.ToString & " TM1.[MobileNewAssetID] " & _
                " FROM [eaMobileNewAsset] TM1" & m_WhereString &"" & _
                orderString & ")" & _
                orderString & ")" & _
                orderString & ""
  
   
                ' /SQL SELECT
            End If
        Else
            ' SQL SELECT
            scmdbuf = "SELECT TM1.[MobileNewAssetID], TM1.[NewAssetNo], TM1.[NewAssetTypeCode], " & _
            "TM1.[NewAssetSiteBarcode], TM1.[NewAssetLocationCode], TM1.[NewAssetDescription], " & _
            "TM1.[NewAssetSerialNo], TM1.[NewAssetDepartmentCode] FROM [eaMobileNewAsset] TM1" & _
            m_WhereString & "" & _
            orderString & " "
            ' /SQL SELECT
        End If

        ' Command and parameter are set up as in GetInternalRecordCount, with the pattern rebuilt
        ' from AV8strAsse.
        cmeaMobileNewAssetSelect2 = connDefault.GetCommand(scmdbuf, False)
        if cmeaMobileNewAssetSelect2.IDbCommand.Parameters.Count = 0 then
            cmeaMobileNewAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", System.Data.DbType.AnsiString, 50))
        End If
    lV8strAsse = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strAsse),50, "%")
    cmeaMobileNewAssetSelect2.SetParameter(0,lV8strAsse)
    cmeaMobileNewAssetSelect2.ErrorMask = cmeaMobileNewAssetSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoSelectedRows
    ' The loop reads the current row before any Read call, so FetchData must leave the reader on
    ' the first row with HasMoreRows set.
    eaMobileNewAssetSelect2 = cmeaMobileNewAssetSelect2.FetchData()

        Dim rowIndex As Integer = 0
        ' rowIndex never equals -1, so an unlimited fill reads until HasMoreRows turns False;
        ' otherwise reading stops after maxRows rows.
        Do While cmeaMobileNewAssetSelect2.HasMoreRows AndAlso rowIndex <> maxRows
            ' Each getter reports NULL through the matching IsNull flag; column ordinals follow
            ' the SELECT list and the Attribute enum.
            m_MobileNewAssetID = dsDefault.Db.GetInt64(eaMobileNewAssetSelect2, 0, m__MobileNewAssetIDIsNull)
            m_NewAssetNo = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 1, m__NewAssetNoIsNull)
            m_NewAssetTypeCode = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 2, m__NewAssetTypeCodeIsNull)
            m_NewAssetSiteBarcode = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 3, m__NewAssetSiteBarcodeIsNull)
            m_NewAssetLocationCode = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 4, m__NewAssetLocationCodeIsNull)
            m_NewAssetDescription = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 5, m__NewAssetDescriptionIsNull)
            m_NewAssetSerialNo = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 6, m__NewAssetSerialNoIsNull)
            m_NewAssetDepartmentCode = dsDefault.Db.GetString(eaMobileNewAssetSelect2, 7, m__NewAssetDepartmentCodeIsNull)
            roweaMobileNewAsset = vwMobileAssetSet.eaMobileNewAsset.NeweaMobileNewAssetRow()
            ' NULL columns are stored as DBNull instead of the getter's value.
            roweaMobileNewAsset("MobileNewAssetID") = IIf(Me.m__MobileNewAssetIDIsNull, DBNull.Value, m_MobileNewAssetID)
            roweaMobileNewAsset("NewAssetNo") = IIf(Me.m__NewAssetNoIsNull, DBNull.Value, m_NewAssetNo)
            roweaMobileNewAsset("NewAssetTypeCode") = IIf(Me.m__NewAssetTypeCodeIsNull, DBNull.Value, m_NewAssetTypeCode)
            roweaMobileNewAsset("NewAssetSiteBarcode") = IIf(Me.m__NewAssetSiteBarcodeIsNull, DBNull.Value, m_NewAssetSiteBarcode)
            roweaMobileNewAsset("NewAssetLocationCode") = IIf(Me.m__NewAssetLocationCodeIsNull, DBNull.Value, m_NewAssetLocationCode)
            roweaMobileNewAsset("NewAssetDescription") = IIf(Me.m__NewAssetDescriptionIsNull, DBNull.Value, m_NewAssetDescription)
            roweaMobileNewAsset("NewAssetSerialNo") = IIf(Me.m__NewAssetSerialNoIsNull, DBNull.Value, m_NewAssetSerialNo)
            roweaMobileNewAsset("NewAssetDepartmentCode") = IIf(Me.m__NewAssetDepartmentCodeIsNull, DBNull.Value, m_NewAssetDepartmentCode)
            AddRowEamobilenewasset()
            ' TRANSFER OBJECT TO ATTRIBUTES
            ' /TRANSFER OBJECT TO ATTRIBUTES

            rowIndex += 1
            ' Advances the reader; False ends the loop.
            cmeaMobileNewAssetSelect2.HasMoreRows = eaMobileNewAssetSelect2.Read()
        Loop

        eaMobileNewAssetSelect2.Close()
        ' /SQL SELECT

        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the DataStore created in the constructor. Fill and FillPage call this in
        ' Finally blocks, and executePrivate also calls it after reading.
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so rows added by a fill do not show up as
    ''' pending inserts in the dataset.
    ''' </summary>
    Private Sub AddRowEamobilenewasset()
        vwMobileAssetSet.eaMobileNewAsset.AddeaMobileNewAssetRow(roweaMobileNewAsset)
        roweaMobileNewAsset.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting stores the raw condition and derives, through QueryHelper.AddFilterString, the text
    ''' inserted into every WHERE clause; the getter returns the raw condition.
    ''' </summary>
    Property Filter() As String Implements IvwMobileAssetDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' An empty order list means Fill emits no ORDER BY and pages follow MobileNewAssetID until
    ''' Order is set.
    ''' </summary>
    Private Sub Init_order_Eamobilenewasset()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Returns the TM1-qualified column text for an attribute; a value outside the enum raises an
    ''' index error from the array.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function


    ''' <summary>
    ''' Resets all per-fill fields so no values carry over from the previous call, and resolves the
    ''' transaction. Fill and FillPage call it first; GetRecordCount does not.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8strAsse = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strAsse = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__MobileNewAssetIDIsNull = false
        m_MobileNewAssetID = 0
        m__NewAssetNoIsNull = false
        m_NewAssetNo = ""
        m__NewAssetTypeCodeIsNull = false
        m_NewAssetTypeCode = ""
        m__NewAssetSiteBarcodeIsNull = false
        m_NewAssetSiteBarcode = ""
        m__NewAssetLocationCodeIsNull = false
        m_NewAssetLocationCode = ""
        m__NewAssetDescriptionIsNull = false
        m_NewAssetDescription = ""
        m__NewAssetSerialNoIsNull = false
        m_NewAssetSerialNo = ""
        m__NewAssetDepartmentCodeIsNull = false
        m_NewAssetDepartmentCode = ""
        ' TRANSACTION
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' An explicitly set transaction is kept. Otherwise the one in the thread's named data
            ' slot is taken, and the flag is set again after the property setter cleared it, so
            ' the slot is re-read on the next fill.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
        ' /TRANSACTION
    End Sub

End Class
