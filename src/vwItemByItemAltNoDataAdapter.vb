' Fills the iItem table of a typed data set with rows from the iItem database table whose
' ItemAltNo and ItemIsInactive equal two given values, acting as a read-only IDataAdapter. Every
' Fill and FillPage overload ends in the typed Fill or FillPage that takes both values. That
' method resets state through Initialize, takes a connection from dsDefault, stores the values for
' the parameterless overloads, rebuilds the ORDER BY text from Order and calls executePrivate.
' executePrivate builds the SELECT, runs it and appends the rows. Filter and Order must be set
' before a fill to shape its query. GetRecordCount runs the matching COUNT(*) query, which
' executePrivate also uses to size later pages.
Option Explicit On 
Option Strict On

Imports Deklarit.Data
Imports Deklarit

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Collections
Imports System.Reflection

Public Class vwItemByItemAltNoDataAdapter
    Implements IDataAdapter, IvwItemByItemAltNoDataAdapter
    ''' <summary>
    ''' Typed set that executePrivate appends rows to; each Fill or FillPage sets it before
    ''' querying.
    ''' </summary>
    Private vwItemByItemAltNoSet As vwItemByItemAltNoDataSet
    ''' <summary>
    ''' Transaction passed to every connection taken from dsDefault.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot, so Initialize reads the
    ''' slot again on each fill; False when it was set explicitly through Transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition is the raw text given to Filter; filterString is the converted form that
    ''' queries place right after WHERE.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Two parameters, the alternate number first and the inactive flag second, holding the values
    ''' from the last SetFillParameters call; the parameterless Fill and FillPage read them by
    ''' position.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being built in executePrivate, added to the table by AddRowIitem.
    ''' </summary>
    Private rowiItem As vwItemByItemAltNoDataSet.iItemRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_ItemCheckoutLength As Integer
    ''' <summary>
    ''' The m_ fields hold the current reader row's column values, and each m__...IsNull flag
    ''' records whether that column was null.
    ''' </summary>
    Private m_ItemID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' AV9blnInac and AV8strItem keep the inactive flag and alternate number of the current fill,
    ''' so executePrivate can bind them and pass them to GetInternalRecordCount.
    ''' </summary>
    Private AV9blnInac As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemCheckoutLengthIsNull As Boolean
    Private m__ItemIsInactiveIsNull As Boolean
    Private m_ItemIsInactive As Boolean
    Private m__ItemAltNoIsNull As Boolean
    Private AV8strItem As String
    Private m_ItemNo As String
    Private m_ItemAltNo As String

    '----------------------------------------------
    '               Construtors
    '----------------------------------------------

    Public Sub New()
        Init_order_Iitem()
        ' Order starts empty, so both strings are empty here; every fill rebuilds them, so later
        ' changes to Order still take effect.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    '----------------------------------------------
    '               Declarations
    '----------------------------------------------
    Dim dsDefault As New DataStore(New SqlServer2005Handler, _
    "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    '----------------------------------------------
    '               Connections Section
    '----------------------------------------------
    Dim connDefault As ReadWriteConnection

    '----------------------------------------------
    '               Command Section
    '----------------------------------------------

    '----------------------------------------------
    Dim cmiItemSelect1 As ReadWriteCommand
    ''' <summary>
    ''' iItemSelect1 reads the single COUNT(*) value; cmiItemSelect2 and iItemSelect2 below carry
    ''' the row query of executePrivate.
    ''' </summary>
    Dim iItemSelect1 As IDataReader

    '----------------------------------------------
    Dim cmiItemSelect2 As ReadWriteCommand
    Dim iItemSelect2 As IDataReader
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from replacing this transaction with the one in
            ' the thread slot.
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As System.Collections.ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the Order items into one ORDER BY clause, adding DESC to items whose direction differs
    ''' from AscendingOrder; an empty list gives "". Example: ItemNo ascending then ItemID
    ''' descending gives " ORDER BY  TM1.[ItemNo],  TM1.[ItemID] DESC" with True, and " ORDER BY
    ''' TM1.[ItemNo] DESC,  TM1.[ItemID]" with False.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sOrderString As String = ""
        Dim sInitSep As String = ""
        If ListOrder.Count > 0 Then
            sInitSep = " ORDER BY "
        End If
        For Each ord As OrderAttribute In ListOrder
            If ord.OrderAttributeAscending = AscendingOrder Then
                sOrderString += sInitSep + " " + ord.OrderAttributeString
            Else
                sOrderString += sInitSep + " " + ord.OrderAttributeString + " DESC"
            End If
            ' From the second item on, the separator is a comma, so ORDER BY appears only once.
            sInitSep = ", "
        Next
        Return sOrderString
    End Function

    ''' <summary>
    ''' The setter discards its value, so Passthrough is always reported.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so Ignore is always reported.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on every read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dtMapping As New DataTableMappingCollection()
            Return dtMapping
        End Get
    End Property

    ''' <summary>
    ''' No database call: the tables already in the data set are copied into an array and returned,
    ''' whatever schemaType is.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Only reading is supported; every Update call throws.
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' The parameters are built once from the SqlClient provider factory and reused afterwards;
    ''' their Value stays unset until SetFillParameters runs or a caller sets it on the returned
    ''' array.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim strItemAltNo As DbParameter = factory.CreateParameter()
            strItemAltNo.ParameterName = "strItemAltNo"
            strItemAltNo.DbType = System.Data.DbType.String
            Dim blnInactive As DbParameter = factory.CreateParameter()
            blnInactive.ParameterName = "blnInactive"
            blnInactive.DbType = System.Data.DbType.Boolean
            Me.fillDataParameters = New DbParameter() {strItemAltNo, blnInactive}
        End If
        Return Me.fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strItemAltNo As String, ByVal blnInactive As Boolean)

        ' The array is created on first use. Every call stores its arguments, replacing the
        ' earlier values. The parameterless Fill and FillPage overloads read
        ' these stored values.
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = strItemAltNo
        Me.fillDataParameters(1).Value = blnInactive
    End Sub

    Public Overridable Function Fill(ByVal dataSet As vwItemByItemAltNoDataSet _
    , ByVal strItemAltNo As String _
    , ByVal blnInactive As Boolean _
    ) As Integer Implements IvwItemByItemAltNoDataAdapter.Fill
        ' Initialize must run first, because it resets the row fields and resolves the transaction
        ' that the connection below uses.
        Initialize()

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.vwItemByItemAltNoSet = dataSet

        Me.SetFillParameters(strItemAltNo _
 , blnInactive _
 )
        ' The arguments are also kept in fields, because executePrivate binds these fields rather
        ' than the parameter array.
        Me.AV8strItem = strItemAltNo
        Me.AV9blnInac = blnInactive

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        ' Rows already in the table are counted so that only the added rows are returned: 3 rows
        ' before and 8 after gives 5.
        Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
        Try
            Me.executePrivate(0, -1) 'startRow is 0 and maxRows is -1 for full fill
        Finally
            ' Cleanup disposes dsDefault even when the query throws.
            Me.Cleanup()
        End Try
        Return dataSet.iItem.Rows.Count - rowsBefore

    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwItemByItemAltNoDataSet _
    , ByVal strItemAltNo As String _
    , ByVal blnInactive As Boolean _
    , ByVal startRow As Integer _
    , ByVal maxRows As Integer _
    ) As Integer Implements IvwItemByItemAltNoDataAdapter.FillPage
        ' Same steps as Fill, except that startRow and maxRows choose a page. The result is 0
        ' whatever the page holds; the added rows are found in dataSet.iItem.
        Initialize()

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.vwItemByItemAltNoSet = dataSet

        Me.SetFillParameters(strItemAltNo _
 , blnInactive _
 )
        Me.AV8strItem = strItemAltNo
        Me.AV9blnInac = blnInactive

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Stores the values for the parameterless fills, then counts the matching rows; Cleanup runs
    ''' whether or not the count succeeds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strItemAltNo As String _
    , ByVal blnInactive As Boolean _
    ) As Integer Implements IvwItemByItemAltNoDataAdapter.GetRecordCount
        Try
            Me.SetFillParameters(strItemAltNo _
   , blnInactive _
   )
            Return Me.GetInternalRecordCount(strItemAltNo _
 , blnInactive _
 )
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal strItemAltNo As String _
    , ByVal blnInactive As Boolean _
    ) As Integer

        ' The connection uses the current transaction field; this method does not call Initialize.
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' The Filter condition, the alternate number and the inactive flag are counted.
        Dim sWhereString As String = " WHERE " + filterString + "  (" _
 & "[ItemAltNo] = @strItemAltNo) AND ([ItemIsInactive] = @blnInactive)"
        ' TM1 is an alias for iItem. The Filter text sits between WHERE and the two fixed
        ' conditions, and an unset filter adds nothing to the string.
        Me.scmdbuf = "SELECT COUNT(*) FROM [iItem] TM1" + sWhereString + "  "
        Me.cmiItemSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        '---------------------------------------------------
        ' select
        '---------------------------------------------------
        With Me.cmiItemSelect1
            ' Parameters are added only when the command has none. Their positions 0 and 1 must
            ' match the SetParameter calls below, and the alternate number is declared with size
            ' 50.
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemAltNo" _
 , System.Data.DbType.String _
 , 50 _
 ))
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@blnInactive" _
 , System.Data.DbType.Boolean _
 ))
            End If
            .SetParameter(0, strItemAltNo)
            .SetParameter(1, blnInactive)
            .ErrorMask = .ErrorMask Or ErrorMask.KeyMissing
            Me.iItemSelect1 = Me.cmiItemSelect1.FetchData()
            ' A null first column is taken as 0 rows.
            If Me.iItemSelect1.IsDBNull(0) Then
                Me.m_RecordCount = 0
            Else
                Me.m_RecordCount = Me.iItemSelect1.GetInt32(0)
            End If
            Me.iItemSelect1.Close()
        End With
        Return Me.m_RecordCount
    End Function

    Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemByItemAltNoDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet gets a new typed set filled and merged
        ' into it.
        Me.vwItemByItemAltNoSet = TryCast(dataSet, vwItemByItemAltNoDataSet)
        If Not Me.vwItemByItemAltNoSet Is Nothing Then
            'dataset was created with wizard
            With Me
                Return .Fill(vwItemByItemAltNoSet)
            End With
        Else
            'dataset was not created with wizard
            Me.vwItemByItemAltNoSet = New vwItemByItemAltNoDataSet()
            With Me
                .Fill(vwItemByItemAltNoSet)
            End With
            dataSet.Merge(vwItemByItemAltNoSet)
            ' Returns the number of rows in the new typed set, which before the merge holds
            ' exactly the rows this fill read.
            Return vwItemByItemAltNoSet.iItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Like Fill(DataSet) but for one page; the result is 0 in both branches.
    ''' </summary>
    Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemAltNoDataAdapter.FillPage
        Me.vwItemByItemAltNoSet = TryCast(dataSet, vwItemByItemAltNoDataSet)
        If Not Me.vwItemByItemAltNoSet Is Nothing Then
            'dataset was created with wizard
            With Me
                Return .FillPage(vwItemByItemAltNoSet, startRow, maxRows)
            End With
        Else
            'dataset was not created with wizard
            Me.vwItemByItemAltNoSet = New vwItemByItemAltNoDataSet()
            With Me
                .FillPage(vwItemByItemAltNoSet, startRow, maxRows)
            End With
            dataSet.Merge(vwItemByItemAltNoSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Refills with the values from the last SetFillParameters call, or with values set on the
    ''' array returned by GetFillParameters. The flag is turned into text and back through
    ''' Boolean.Parse, so it must read True or False. Without stored parameters an ArgumentException
    ''' is thrown.
    ''' </summary>
    Overridable Function Fill(ByVal dataSet As vwItemByItemAltNoDataSet) As Integer Implements IvwItemByItemAltNoDataAdapter.Fill
        If Not Me.fillDataParameters Is Nothing Then
            'dataset created with wizard
            With Me
                Return .Fill(dataSet, _
                Me.fillDataParameters(0).Value.ToString, _
                Boolean.Parse(Me.fillDataParameters(1).Value.ToString))
            End With
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the parameterless Fill, with the same need for stored parameters; it returns
    ''' 0.
    ''' </summary>
    Overridable Function FillPage(ByVal dataSet As vwItemByItemAltNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemAltNoDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing Then
            'dataset created with wizard
            With Me
                .FillPage(dataSet, _
                Me.fillDataParameters(0).Value.ToString, _
                Boolean.Parse(Me.fillDataParameters(1).Value.ToString), _
                startRow, maxRows)
            End With
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECTs. A negative maxRows reads every matching row, startRow 0 uses
    ''' TOP maxRows, and any later page nests TOP subqueries. It binds AV8strItem and AV9blnInac, so
    ''' a fill method must set them first, and it appends each row to vwItemByItemAltNoSet.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE " + filterString + " " + " (TM1.[ItemAltNo] = @strItemAltNo) AND (TM1.[ItemIsInactive] = @blnInactive)"
        Dim totRecords As Integer
        If maxRows >= 0 Then 'FillPage
            ' Paging needs a fixed order, so an empty Order falls back to ItemID; a full fill has
            ' no ORDER BY in that case.
            If orderString = "" Then orderString = " ORDER BY TM1.[ItemID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + _
                        " " + " TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemAltNo] FROM [iItem] TM1" + _
                        m_WhereString + "" + orderString + ""
            Else
                'Removing trailing spaces of m_WhereString and comparing to where clause that has only filtercondition.
                If m_WhereString.TrimEnd(" "c) = ("").TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' A COUNT(*) with the same filter and values gives the total rows. Because
                ' m_WhereString always begins with WHERE, sWhereSep above is AND, which joins the
                ' NOT IN test to that clause.
                totRecords = Me.GetInternalRecordCount(Me.AV8strItem, Me.AV9blnInac)
                ' Rows in this page: maxRows when a full page remains, the remainder when the page
                ' is partial, otherwise 0. With 25 rows, startRow 20 and maxRows 10, 25 < 30 but
                ' 25 >= 20, giving 5; with 15 rows the result is 0 and nothing is read.
                m_TopRowCount = CInt(IIf((totRecords >= startRow + maxRows), maxRows, IIf(totRecords >= startRow, totRecords - startRow, 0)))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If

                ' The innermost TOP startRow picks the ItemIDs to skip. The middle TOP maxRows
                ' takes the next ItemIDs. The outer query returns them in order again. This relies
                ' on ItemID being unique. With an empty Order the pages follow ItemID, since SQL
                ' Server does not guarantee which rows each TOP picks without ORDER BY.
                scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemAltNo] FROM [iItem] TM1" + _
                " WHERE TM1.[ItemID] IN " + _
                "( SELECT TOP " + maxRows.ToString + " TM1.[ItemID] " + " FROM [iItem] TM1" + m_WhereString + "" + sWhereSep + _
                "TM1.[ItemID] NOT IN " + _
                "( SELECT TOP " + startRow.ToString + " TM1.[ItemID] " + " FROM [iItem] TM1" + m_WhereString + "" + orderString + _
                ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Full fill: no TOP and no row limit, and orderString may be empty.
            scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemAltNo] FROM [iItem] TM1" + m_WhereString + "" + orderString + " "
        End If
        Me.cmiItemSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        '---------------------------------------------------
        ' select
        '---------------------------------------------------
        With Me.cmiItemSelect2

            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemAltNo" _
 , DbType.String _
 , 50 _
 ))
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@blnInactive" _
 , DbType.Boolean _
 ))
            End If
            ' The values come from the fields set by the calling fill, not from method arguments.
            .SetParameter(0, AV8strItem)
            .SetParameter(1, AV9blnInac)
            .ErrorMask = .ErrorMask Or ErrorMask.KeyMissing

            Me.iItemSelect2 = Me.cmiItemSelect2.FetchData()

            Dim recordCount As Integer = 0
            ' maxRows is -1 on a full fill, so the count never reaches it and the loop ends only
            ' when the rows run out; for a page it also stops after maxRows rows.
            Do While cmiItemSelect2.HasMoreRows AndAlso Not _
(recordCount = maxRows)
                m_ItemID = Me.dsDefault.Db.GetInt64(Me.iItemSelect2, 0, Me.m__ItemIDIsNull)
                m_ItemNo = Me.dsDefault.Db.GetString(Me.iItemSelect2, 1, Me.m__ItemNoIsNull)
                m_ItemCheckoutLength = Me.dsDefault.Db.GetInt32(Me.iItemSelect2, 2, Me.m__ItemCheckoutLengthIsNull)
                m_ItemIsInactive = Me.dsDefault.Db.GetBoolean(Me.iItemSelect2, 3, Me.m__ItemIsInactiveIsNull)
                m_ItemAltNo = Me.dsDefault.Db.GetString(Me.iItemSelect2, 4, Me.m__ItemAltNoIsNull)

                ' Only ItemID, ItemNo and ItemCheckoutLength are copied into the new row, and a
                ' null column becomes DBNull.
                Me.rowiItem = vwItemByItemAltNoSet.iItem.NewiItemRow()
                rowiItem.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, Me.m_ItemID)
                rowiItem.Item("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, Me.m_ItemNo)
                rowiItem.Item("ItemCheckoutLength") = IIf(m__ItemCheckoutLengthIsNull, System.Convert.DBNull, Me.m_ItemCheckoutLength)
                Me.AddRowIitem()
                recordCount += 1
                ' Read advances the reader, and its result decides whether the loop goes on.
                .HasMoreRows = Me.iItemSelect2.Read
            Loop

            Me.iItemSelect2.Close()
            ' dsDefault is disposed here and again by the Finally block of the calling fill.
            Me.Cleanup()
        End With
    End Sub


    ''' <summary>
    ''' Disposes the data store that every connection in this class is taken from.
    ''' </summary>
    Protected Sub Cleanup()
        'Get rid of data store
        Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Accepting the row marks it unchanged, so the filled table shows no pending changes.
    ''' </summary>
    Private Sub AddRowIitem()
        vwItemByItemAltNoSet.iItem.AddiItemRow(rowiItem)
        rowiItem.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwItemByItemAltNoDataAdapter.Filter
        'Get filter condition
        Get
            Return filterCondition
        End Get
        'Set filter condition and transform in string
        Set(ByVal Value As String)
            filterCondition = Value
            ' Queries use this converted text, not the raw value that Get returns.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Order starts as an empty list; callers add OrderAttribute items to it.
    ''' </summary>
    Private Sub Init_order_Iitem()
        Me.Order = New ArrayList()
    End Sub


    ''' <summary>
    ''' Returns the qualified column text for an Attribute, using its number as an index into
    ''' attributeNames.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    ''' <summary>
    ''' Entries must stay in the same order as the Attribute members: ItemID 0, ItemNo 1,
    ''' ItemCheckoutLength 2.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[ItemID]", "TM1.[ItemNo]", "TM1.[ItemCheckoutLength]"}

    Public Enum Attribute As Integer
        ItemID
        ItemNo
        ItemCheckoutLength
    End Enum

    ''' <summary>
    ''' One ORDER BY item: the column, its direction, and the column text looked up once at
    ''' construction. The one-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    ''' <summary>
    ''' Resets every per-query field before a fill. The transaction is taken from the thread's named
    ''' data slot unless one was set through Transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8strItem = ""
        AV9blnInac = False
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__ItemCheckoutLengthIsNull = False
        m_ItemCheckoutLength = 0
        m__ItemIsInactiveIsNull = False
        m_ItemIsInactive = False
        m__ItemAltNoIsNull = False
        m_ItemAltNo = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning Transaction clears daTransactionFromSlot, so the next line must set it
            ' back to True; otherwise the next fill would keep this transaction instead of reading
            ' the slot again.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
