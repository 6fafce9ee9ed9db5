' Loads rows of the eaReason table whose ReasonDescription contains a search text into the
' eaReason table of a typed vwReasonDataSet, either all matches or one page. The IDataAdapter
' overloads and the overloads without a search text route to Fill or FillPage with a
' strReasonDescription. Those reset working state through Initialize, take a connection from the
' DataStore with the resolved transaction, rebuild the ORDER BY text from Order and call
' executePrivate. executePrivate and GetInternalRecordCount put the text from Filter before the
' same LIKE test, and paging relies on that count. Update throws, so the adapter only reads, and
' Cleanup disposes the DataStore after every fill or count.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Collections
Imports System.Resources
Imports System.Threading
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.BusinessObjectBase


'''<summary>
'''	Represents a DataAdapter for Reason View
'''</summary>
Public Class vwReasonDataAdapter
    Inherits System.Object
    Implements System.Data.IDataAdapter, IvwReasonDataAdapter

#Region "DataAdapter fields's declarations (DEKLARIT)"
    Private vwReasonSet As vwReasonDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot rather than
    ''' assigned through Transaction; Initialize re-reads the slot only in that case or when no
    ''' transaction is set.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    'Search conditions declarations
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds the single strReasonDescription parameter created by GetFillParameters; its Value is
    ''' the search text that the Fill and FillPage overloads without a text argument reuse.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    Dim roweaReason As vwReasonDataSet.eaReasonRow

    Dim m_RecordCount As Integer
    Dim m_TopRowCount As Integer

    Dim m_ReasonNo As Integer
    Dim m_ReasonID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String

    Dim m__ReasonIDIsNull As Boolean
    Dim m__ReasonDescriptionIsNull As Boolean
    Dim m__ReasonNoIsNull As Boolean

    Dim AV8strReas As String
    Dim lV8strReas As String
    Dim m_ReasonDescription As String
    Dim dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmeaReasonSelect1 As Deklarit.Data.ReadWriteCommand
    Dim eaReasonSelect1 As System.Data.IDataReader
    Dim cmeaReasonSelect2 As Deklarit.Data.ReadWriteCommand
    Dim eaReasonSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' Column expressions indexed by the Attribute enum value, so the order of this array must
    ''' match the order of the enum members; OrderAttribute and GetAttributeName both look up into
    ''' it.
    ''' </summary>
    Private Shared attributeNames() As String = _
        New String() {"TM1.[ReasonID]", "TM1.[ReasonDescription]", "TM1.[ReasonNo]"}
#End Region

    '''<summary>
    '''	Initializes a new instance of the <see cref="vwReasonDataAdapter"/> class.
    '''</summary>
    Public Sub New()
        MyBase.New()
        ' The DataStore is created once per adapter, while Cleanup disposes it at the end of every
        ' fill and count.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, _
                        DeklaritTransaction.TransactionSlotName)
        Init_order_Eareason()
        ' Order starts empty, so both order strings are empty here and a full fill has no ORDER BY
        ' until entries are added to Order.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub
    ''' <summary>
    ''' Assigning a transaction marks it as explicit, so Initialize keeps it instead of replacing it
    ''' with the thread-slot transaction.
    ''' </summary>
    Public Property [Transaction]() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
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
    ''' Builds an ORDER BY clause from OrderAttribute entries, the first prefixed by ORDER BY and
    ''' the rest by commas; an entry whose ascending flag differs from AscendingOrder gets DESC. For
    ''' [ReasonNo ascending, ReasonID descending], True gives " ORDER BY  TM1.[ReasonNo],
    ''' TM1.[ReasonID] DESC" and False gives the reverse directions. An empty list returns an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        If ListOrder.Count > 0 Then
            strSep = " ORDER BY "
        End If
        Dim orderAttribute As OrderAttribute
        ' Each element is cast to OrderAttribute, so Order must hold only that type.
        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrder &= strSep & " " & orderAttribute.OrderAttributeString
            Else
                strOrder &= strSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            strSep = ", "
        Next
        Return (strOrder)
    End Function
#Region "IDataAdapter implementation"
    '''<summary>
    '''	Implements MissingMappingAction property of IDataAdapter interface
    '''</summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed at Passthrough; the setter discards any assigned value.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'do nothing
        End Set
    End Property
    '''<summary>
    '''	Implements MissingSchemaAction property of IDataAdapter interface
    '''</summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed at Ignore; the setter discards any assigned value.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'do nothing
        End Set
    End Property
    '''<summary>
    '''	Implements TableMappings property of IDataAdapter interface
    '''</summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each read, so mappings added to it are not kept
            ' and columns are never remapped.
            Dim MappingsCollection As Common.DataTableMappingCollection
            MappingsCollection = New Common.DataTableMappingCollection
            Return MappingsCollection
        End Get
    End Property
    '''<summary>
    '''	Implements FillSchema method of IDataAdapter interface
    '''</summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' The actual data is added to the dataset in the Fill method
        Dim dta As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        ' Returns the tables already in the data set without adding schema; with no tables the
        ' array bound is Count - 1 = -1, giving a zero-length array.
        dataSet.Tables.CopyTo(dta, 0)
        Return dta
    End Function
    '''<summary>
    '''	Implements Update method of IDataAdapter interface - Throws an exception if called
    '''	This method should never be called for ReadOnly adapters
    '''</summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, and the rows it adds are accepted, so the filled set has no
        ' changes to write back.
        Throw New InvalidOperationException()
    End Function
    '''<summary>
    '''	Implements GetFillParameters Method of IDataAdapter interface
    '''</summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created once and the same array is returned on later calls, so a value
        ' a caller sets on it stays until the next fill overwrites it.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrReasonDescription As System.Data.Common.DbParameter = factory.CreateParameter
            paramstrReasonDescription.ParameterName = "strReasonDescription"
            paramstrReasonDescription.DbType = DbType.AnsiString
            fillDataParameters = New System.Data.Common.DbParameter() {paramstrReasonDescription}
        End If
        Return fillDataParameters
    End Function
    Private Sub SetFillParameters(ByVal strReasonDescription As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Storing the text here lets a later Fill(dataSet) or FillPage(dataSet, startRow, maxRows)
        ' repeat the same search.
        fillDataParameters(0).Value = strReasonDescription
    End Sub
#End Region

    '''<summary>
    '''	Selects all the records whose description contains the given text.
    '''</summary>
    Public Overridable Function Fill(ByVal dataSet As vwReasonDataSet, ByVal strReasonDescription As String) As Integer Implements IvwReasonDataAdapter.Fill
        ' Initialize resets the working fields and resolves the transaction before the connection
        ' is taken from the DataStore with it.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.vwReasonSet = dataSet
        SetFillParameters(strReasonDescription)

        ' AV8strReas keeps the raw text for executePrivate, which pads it into the LIKE parameter;
        ' the order strings are rebuilt next so entries added to Order after construction apply to
        ' this fill.
        AV8strReas = strReasonDescription

        'start of code added manually
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        'end of code added manually
        'start of code inserted manually
        Dim rowsBefore As Integer = dataSet.eaReason.Rows.Count
        Try
            ' startRow 0 with maxRows -1 makes executePrivate read every matching row with no TOP
            ' clause.
            executePrivate(0, -1)
        Finally
            Cleanup()
            'end of code inserted manually
        End Try
        Return dataSet.eaReason.Rows.Count - rowsBefore
    End Function
    Public Overridable Function FillPage(ByVal dataSet As vwReasonDataSet, ByVal strReasonDescription As String, _
                                ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReasonDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwReasonSet = dataSet
        SetFillParameters(strReasonDescription)

        AV8strReas = strReasonDescription

        'start of code added manually
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        'end of code added manually
        'start of code inserted manually
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
            'end of code inserted manually
        End Try
        ' FillPage reports 0 whatever number of rows the page added.
        Return 0
    End Function
    '''<summary>
    '''	Returns the number of records of the selection.
    '''</summary>
    Public Overridable Function GetRecordCount(ByVal strReasonDescription As String) As Integer Implements IvwReasonDataAdapter.GetRecordCount
        'start of code inserted manually
        Try
            ' Setting the parameter here also makes a later Fill without a search text use the
            ' same text.
            SetFillParameters(strReasonDescription)
            ' The count uses the same LIKE condition and Filter text as the fill.
            GetRecordCount = GetInternalRecordCount(strReasonDescription)
        Finally
            Cleanup()
            'end of code inserted manually
        End Try
    End Function
    Private Function GetInternalRecordCount(ByVal strReasonDescription As String) As Integer
        'start of code inserted manually
        Dim slctWhere As String
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString is placed directly before the LIKE test, so whatever QueryHelper builds
        ' from Filter must join onto it; with no Filter set it is Nothing and adds no text.
        slctWhere = " WHERE " + filterString + "  [ReasonDescription] like '%' + @strReasonDescription + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [eaReason] TM1" + slctWhere + "  "
        cmeaReasonSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none.
        If (cmeaReasonSelect1.IDbCommand.Parameters.Count = 0) Then
            cmeaReasonSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strReasonDescription", DbType.AnsiString, 50))
        End If
        ' The text is right-trimmed and padded with % to 50 characters, so "abc" becomes "abc"
        ' followed by 47 % signs; trailing % wildcards match anything, so the test stays a
        ' contains match, and empty text becomes all % and matches every non-null description.
        lV8strReas = StringUtil.PadRight(StringUtil.RTrim(strReasonDescription), 50, "%")
        cmeaReasonSelect1.SetParameter(0, lV8strReas)
        cmeaReasonSelect1.ErrorMask = cmeaReasonSelect1.ErrorMask Or ErrorMask.IgnoreFetchNoRows
        eaReasonSelect1 = cmeaReasonSelect1.FetchData()
        ' A NULL count is reported as 0.
        If eaReasonSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = eaReasonSelect1.GetInt32(0)
        End If
        eaReasonSelect1.Close()
        GetInternalRecordCount = Me.m_RecordCount
        'end of code inserted manually
    End Function
    '''<summary>
    '''	Implements the Fill method of the IDataAdapter interface
    '''</summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwReasonDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a temporary typed set that is
        ' filled and merged in, and the temporary set's row count is returned.
        Me.vwReasonSet = TryCast(dataSet, vwReasonDataSet)
        If Not Me.vwReasonSet Is Nothing Then
            Return Me.Fill(Me.vwReasonSet)
        Else
            Me.vwReasonSet = New vwReasonDataSet
            Me.Fill(Me.vwReasonSet)
            dataSet.Merge(Me.vwReasonSet)
            Return vwReasonSet.eaReason.Rows.Count
        End If
    End Function
    '''<summary>
    '''	Implements the FillPage method of the IvwReasonDataAdapter interface
    '''</summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReasonDataAdapter.FillPage
        Me.vwReasonSet = TryCast(dataSet, vwReasonDataSet)
        If Not Me.vwReasonSet Is Nothing Then
            Return Me.FillPage(Me.vwReasonSet, startRow, maxRows)
        Else
            Me.vwReasonSet = New vwReasonDataSet
            Me.FillPage(Me.vwReasonSet, startRow, maxRows)
            dataSet.Merge(Me.vwReasonSet)
            Return 0
        End If
    End Function
    '''<summary>
    '''	Implements the Fill method of the typed IDataAdapter interface
    '''</summary>
    Public Overridable Function Fill(ByVal dataSet As vwReasonDataSet) As Integer Implements IvwReasonDataAdapter.Fill
        'start of code inserted manually
        If Not fillDataParameters Is Nothing Then
            ' Repeats the search text last stored by SetFillParameters or set by the caller
            ' through GetFillParameters; with no parameter array yet there is no text to search
            ' for, so it throws.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
        'end of code inserted manually
    End Function
    '''<summary>
    '''	Implements the FillPage method of the typed IDataAdapter interface
    '''</summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReasonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReasonDataAdapter.FillPage
        'start of code inserted manually
        If Not fillDataParameters Is Nothing Then
            ' Same rule as the typed Fill; the inner result is discarded and 0 is returned.
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
        'end of code inserted manually
    End Function
    ''' <summary>
    ''' Builds and runs the select, adding one accepted row to the eaReason table per result. A
    ''' negative maxRows reads all matches in Order; zero or more selects a page, defaulting to
    ''' ReasonID order when Order is empty. startRow 0 uses a plain TOP, otherwise a nested NOT IN
    ''' query skips the first startRow IDs.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim irow As Integer
        Dim totalRecords As Integer

        ' Same WHERE text as the count in GetInternalRecordCount, so page bounds derived from the
        ' count agree with the rows this query returns.
        m_WhereString = " WHERE " + filterString + "  TM1.[ReasonDescription] like '%' + @strReasonDescription + '%'"

        If maxRows >= 0 Then
            ' The default written into orderString lasts only until the next Fill or FillPage
            ' rebuilds it from Order.
            If orderString = "" Then orderString = " ORDER BY TM1.[ReasonID]"
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  " _
                              + "TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] FROM [eaReason] TM1" _
                              + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always starts with WHERE at this point, so the separator is AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If
                totalRecords = GetInternalRecordCount(AV8strReas)
                ' Rows left on the page: with 25 matches, startRow 20 and maxRows 10, 25 is below
                ' 30 but at least 20, so 5; with startRow 30 it is 0 and nothing is read. The
                ' value only decides the early exit, since the query still asks for TOP maxRows.
                Me.m_TopRowCount = IIf(totalRecords >= (startRow + maxRows), maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query picks the first startRow IDs in Order sequence. The
                ' middle query takes the next maxRows IDs after those, and the outer query
                ' sorts them again. Pages line up only when ReasonID is unique and orderString gives
                ' a stable sequence; with an empty Order it is ReasonID, since TOP alone picks rows
                ' in no defined order.
                Me.scmdbuf = "SELECT TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] FROM [eaReason] TM1" _
                              + " WHERE TM1.[ReasonID] IN ( SELECT TOP " + maxRows.ToString + " TM1.[ReasonID] " _
                              + " FROM [eaReason] TM1" _
                              + m_WhereString + "" _
                              + sWhereSep + "TM1.[ReasonID] NOT IN ( SELECT TOP " + startRow.ToString + " TM1.[ReasonID] " _
                              + " FROM [eaReason] TM1" _
                              + m_WhereString + "" _
                              + orderString + ")" + orderString + ")" + orderString + ""

            End If
        Else
            Me.scmdbuf = "SELECT TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] FROM [eaReason] TM1" _
                          + m_WhereString + "" + orderString + " "
        End If
        cmeaReasonSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmeaReasonSelect2.IDbCommand.Parameters.Count = 0) Then
            cmeaReasonSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strReasonDescription", DbType.AnsiString, 50))
        End If
        ' Same padding as in GetInternalRecordCount, giving a contains match.
        lV8strReas = StringUtil.PadRight(StringUtil.RTrim(AV8strReas), 50, "%")
        cmeaReasonSelect2.SetParameter(0, lV8strReas)
        cmeaReasonSelect2.ErrorMask = cmeaReasonSelect2.ErrorMask _
                                    Or ErrorMask.IgnoreFetchNoRows
        eaReasonSelect2 = cmeaReasonSelect2.FetchData()
        irow = 0
        ' maxRows -1 never equals irow, so a full fill reads to the end; otherwise reading stops
        ' after maxRows rows. The current row is read before Read advances, so the first row is
        ' taken as already positioned by FetchData.
        Do While cmeaReasonSelect2.HasMoreRows And irow <> maxRows
            m_ReasonID = dsDefault.Db.GetInt64(eaReasonSelect2, 0, m__ReasonIDIsNull)
            m_ReasonDescription = dsDefault.Db.GetString(eaReasonSelect2, 1, m__ReasonDescriptionIsNull)
            m_ReasonNo = dsDefault.Db.GetInt32(eaReasonSelect2, 2, m__ReasonNoIsNull)

            'start of code inserted manually
            Me.roweaReason = Me.vwReasonSet.eaReason.NeweaReasonRow()
            ' A column whose null flag was set by the Db getter is stored as DBNull instead of the
            ' default value left in the field.
            Me.roweaReason("ReasonID") = IIf(Me.m__ReasonIDIsNull, DBNull.Value, Me.m_ReasonID)
            Me.roweaReason("ReasonDescription") = IIf(Me.m__ReasonDescriptionIsNull, DBNull.Value, Me.m_ReasonDescription)
            Me.roweaReason("ReasonNo") = IIf(Me.m__ReasonNoIsNull, DBNull.Value, Me.m_ReasonNo)
            AddRowEareason()
            irow = irow + 1
            'end of code inserted manually
            cmeaReasonSelect2.HasMoreRows = eaReasonSelect2.Read()
        Loop
        ' After the reader closes, the DataStore is disposed here and again in the caller's
        ' Finally block.
        eaReasonSelect2.Close()
        'start of code inserted manually
        Cleanup()
        'end of code inserted manually
    End Sub
    'start of code inserted manually
    Protected Sub Cleanup()
        ' Disposes the DataStore the constructor created.
        dsDefault.Dispose()
    End Sub
    Private Sub AddRowEareason()
        Me.vwReasonSet.eaReason.AddeaReasonRow(Me.roweaReason)
        ' Accepting each row leaves it Unchanged, so the filled set carries no pending inserts.
        Me.roweaReason.AcceptChanges()
    End Sub
    Public Property Filter() As String Implements IvwReasonDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Keeps the raw condition for the getter and the SQL fragment built by QueryHelper,
            ' which the select and the count place before the LIKE test.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Eareason()
        ' An empty Order means no ORDER BY for full fills and ReasonID order for paged fills.
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' The enum value is used directly as the array index.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)


        ' Working fields are reset so values from a previous call do not carry into this one.
        Me.AV8strReas = ""

        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strReas = ""


        m_RecordCount = 0
        sWhereSep = ""
        Me.m_TopRowCount = 0

        Me.m__ReasonIDIsNull = False
        Me.m_ReasonID = 0

        Me.m__ReasonDescriptionIsNull = False
        Me.m_ReasonDescription = ""

        Me.m__ReasonNoIsNull = False
        Me.m_ReasonNo = 0

        ' A transaction from the thread slot is refreshed on every call, while one assigned
        ' through Transaction is kept. The setter clears daTransactionFromSlot, so the flag must
        ' be set to True after the assignment.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

    'end of code inserted manually
    Public Enum Attribute
        ReasonID
        ReasonDescription
        ReasonNo
    End Enum
    ''' <summary>
    ''' One sort key for Order. OrderAttributeString is looked up from attributeNames when
    ''' constructed, so changing OrderAttributeName afterwards does not change the SQL.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Sorts ascending by default.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

End Class
