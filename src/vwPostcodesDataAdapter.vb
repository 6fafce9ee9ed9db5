Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwPostcodesDataSet"/>
''' </summary>
Public Class vwPostcodesDataAdapter
    Implements IDataAdapter, IvwPostcodesDataAdapter
    ''' <summary>
    ''' Target of the current fill, set by each Fill or FillPage; executePrivate adds its rows to
    ''' this set's xPostcodes table.
    ''' </summary>
    Private vwPostcodesSet As vwPostcodesDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; the flag below is True when Initialize took it
    ''' from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the text given to Filter; filterString is its QueryHelper form,
    ''' spliced verbatim into the WHERE clause of both the count and select queries.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order at the start of each Fill and FillPage, so changes to Order take effect
    ''' on the next fill.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created once by GetFillParameters and reused; slot 0 holds the last postcode text, which the
    ''' overloads without a postcode read back.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowxPostcodes As vwPostcodesDataSet.xPostcodesRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Marking the value as not from the slot makes Initialize keep it; assigning Nothing
            ' makes the next fill read the slot again.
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
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: one ascending PostcodeNumber entry gives " ORDER BY  TM1.[PostcodeNumber]" when
        ' AscendingOrder is True and the same text plus " DESC" when False, so False reverses each
        ' entry; an empty list gives "".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            ' After the first entry the separator becomes a comma, so two entries give " ORDER BY
            ' a,  b".
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed values; the setters discard what they are given.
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
            ' A new empty collection on every call, so mappings added to it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables the set already has; schemaType is ignored and nothing is read from
        ' the database.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Builds a single SqlClient parameter with a name and type but no value; later calls
        ' return the same array.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrPostcodeNumber As DbParameter = factory.CreateParameter
            paramstrPostcodeNumber.ParameterName = "strPostcodeNumber"
            paramstrPostcodeNumber.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrPostcodeNumber}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strPostcodeNumber As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Stores the postcode so the Fill and FillPage overloads without a postcode can repeat the
        ' last call.
        fillDataParameters(0).Value = strPostcodeNumber
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer Implements IvwPostcodesDataAdapter.Fill
        ' Initialize must come first: it resets the per-fill fields and may replace
        ' daCurrentTransaction, which the connection call then uses.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPostcodesSet = dataSet
        SetFillParameters(strPostcodeNumber)
        ' executePrivate and GetInternalRecordCount read the postcode from this field, not from
        ' the parameter array.
        AV8strPost = strPostcodeNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result counts only rows this call adds; rows already in the table are subtracted
        ' out.
        Dim rowsBefore As Integer = dataSet.xPostcodes.Rows.Count
        Try
            ' startRow 0 and maxRows -1 take the unpaged branch, and the loop limit intCount <> -1
            ' never ends the read early.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws; on success executePrivate has already called
            ' Cleanup once.
            Cleanup()
        End Try
        Return dataSet.xPostcodes.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwPostcodesSet = dataSet
        SetFillParameters(strPostcodeNumber)
        AV8strPost = strPostcodeNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always 0, whatever number of rows was added.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer Implements IvwPostcodesDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Unlike Fill, this does not call Initialize, so the transaction field is used as it
            ' stands and the filter and postcode fields are not reset.
            SetFillParameters(strPostcodeNumber)
            intTempValue = GetInternalRecordCount(strPostcodeNumber)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strPostcodeNumber As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The count query uses the same filter and postcode condition as executePrivate, so
        ' FillPage paging agrees with this count.
        scmdbuf = "SELECT COUNT(*) FROM [xPostcodes] TM1 WHERE " + filterString + "  ([PostcodeNumber] like '%' + @strPostcodeNumber + '%')  "
        cmxPostcodesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a reused command does not get
        ' a duplicate.
        If cmxPostcodesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxPostcodesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPostcodeNumber", DbType.String, 50))
        End If
        ' Trailing spaces are cut and the text is padded with '%' to 50 characters; "12" becomes
        ' "12" plus 48 '%', and with the '%' on each side the query matches any PostcodeNumber
        ' containing "12".
        lV8strPost = StringUtil.PadRight(StringUtil.RTrim(strPostcodeNumber), 50, "%")
        cmxPostcodesSelect1.SetParameter(0, lV8strPost)
        cmxPostcodesSelect1.ErrorMask = cmxPostcodesSelect1.ErrorMask Or ErrorMask.DB
        xPostcodesSelect1 = cmxPostcodesSelect1.FetchData()
        ' A null count is read as 0.
        If xPostcodesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xPostcodesSelect1.GetInt32(0)
        End If
        xPostcodesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwPostcodesDataAdapter.Fill
        ' A typed set is filled directly with the last postcode; any other set gets a new typed
        ' set that is filled and then merged in, and the count returned is the rows of that new
        ' set.
        vwPostcodesSet = TryCast(dataSet, vwPostcodesDataSet)
        If Not vwPostcodesSet Is Nothing Then
            ' Throws ArgumentException if no postcode has been given yet, because the parameter
            ' array does not exist.
            Return Fill(vwPostcodesSet)
        Else
            vwPostcodesSet = New vwPostcodesDataSet
            Fill(vwPostcodesSet)
            dataSet.Merge(vwPostcodesSet)
        End If
        Return vwPostcodesSet.xPostcodes.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        ' Same routing as Fill; the typed FillPage also needs a postcode from an earlier call.
        vwPostcodesSet = TryCast(dataSet, vwPostcodesDataSet)
        If Not vwPostcodesSet Is Nothing Then
            Return FillPage(vwPostcodesSet, startRow, maxRows)
        Else
            vwPostcodesSet = New vwPostcodesDataSet
            FillPage(vwPostcodesSet, startRow, maxRows)
            dataSet.Merge(vwPostcodesSet)
        End If
        ' Always 0.
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer Implements IvwPostcodesDataAdapter.Fill
        ' Reuses the postcode in parameter slot 0 as a string and fills with it.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPostcodesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' m_WhereString always starts with " WHERE ", so the empty-string test below never matches
        ' and sWhereSep is always " AND ".
        m_WhereString = " WHERE " + filterString + "  (TM1.[PostcodeNumber] like '%' + @strPostcodeNumber + '%')"
        ' A negative maxRows selects every matching row; zero or more selects a page.
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so PostcodeID is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[PostcodeID]"
            If startRow = 0 Then
                ' First page: TOP maxRows in sort order; maxRows 0 gives TOP 0 and no rows.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[PostcodeID], TM1.[PostcodeNumber] FROM [xPostcodes] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts matches first to clip the page. Example: 25 matches, startRow 20, maxRows
                ' 10 gives 5; startRow 30 gives 0 and the method returns without querying.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strPost)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Leaves without Cleanup here; the Finally in FillPage still calls it.
                    Exit Sub
                End If
                ' Innermost query takes the first startRow IDs in order, the middle one the next
                ' maxRows IDs not among them, and the outer one reads those rows sorted. Example:
                ' startRow 20, maxRows 10 gives rows 21 to 30.
                scmdbuf = "SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] FROM [xPostcodes] TM1 WHERE TM1.[PostcodeID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[PostcodeID]  FROM [xPostcodes] TM1" + m_WhereString + "" + sWhereSep + "TM1.[PostcodeID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[PostcodeID]  FROM [xPostcodes] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] FROM [xPostcodes] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxPostcodesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxPostcodesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxPostcodesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPostcodeNumber", DbType.String, 50))
        End If
        ' Same padding as the count query, so both queries match the same rows.
        lV8strPost = StringUtil.PadRight(StringUtil.RTrim(AV8strPost), 50, "%")
        cmxPostcodesSelect2.SetParameter(0, lV8strPost)
        cmxPostcodesSelect2.ErrorMask = cmxPostcodesSelect2.ErrorMask Or ErrorMask.DB
        xPostcodesSelect2 = cmxPostcodesSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops when the reader has no more rows or maxRows rows were added; with -1 only the end
        ' of data stops it.
        Do While cmxPostcodesSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The null flags are set by these reads, and a null value is stored as DBNull in the
            ' row.
            m_PostcodeID = dsDefault.Db.GetInt64(xPostcodesSelect2, 0, m__PostcodeIDIsNull)
            m_PostcodeNumber = dsDefault.Db.GetString(xPostcodesSelect2, 1, m__PostcodeNumberIsNull)

            rowxPostcodes = vwPostcodesSet.xPostcodes.NewxPostcodesRow()
            rowxPostcodes("PostcodeID") = IIf(m__PostcodeIDIsNull, Convert.DBNull, m_PostcodeID)
            rowxPostcodes("PostcodeNumber") = IIf(m__PostcodeNumberIsNull, Convert.DBNull, m_PostcodeNumber)
            ' AcceptChanges marks each added row Unchanged, so filled rows are not treated as
            ' pending inserts.
            AddRowXpostcodes()
            intCount = intCount + 1
            cmxPostcodesSelect2.HasMoreRows = xPostcodesSelect2.Read()
        Loop
        xPostcodesSelect2.Close()
        ' Disposes the data store once the reader is closed.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXpostcodes()
        vwPostcodesSet.xPostcodes.AddxPostcodesRow(rowxPostcodes)
        rowxPostcodes.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwPostcodesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted text goes directly before the postcode condition in both queries.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xpostcodes()
        ' An empty list, so queries have no ORDER BY unless paging adds the PostcodeID default.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value, so PostcodeID is 0 and PostcodeNumber is 1; both orders
    ''' must stay in step.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[PostcodeID]", "TM1.[PostcodeNumber]"}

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
            ' The column text is taken once here; GetOrderString reads it and never reads
            ' OrderAttributeName.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Without a direction the attribute sorts ascending.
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
        PostcodeID
        PostcodeNumber
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwPostcodesDataAdapter.Attribute) As String
        ' Same lookup as OrderAttribute uses; an integer outside the enum throws
        ' IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strPost = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strPost = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__PostcodeIDIsNull = False
        m_PostcodeID = 0
        m__PostcodeNumberIsNull = False
        m_PostcodeNumber = ""
        ' A transaction set through the property is kept; when none is set, or the last one came
        ' from the slot, the thread's named data slot is read again on each fill.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment, because the Transaction setter clears the flag.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_PostcodeID As Long
    Private m_PostcodeNumber As String
    Private m__PostcodeIDIsNull As Boolean
    Private m__PostcodeNumberIsNull As Boolean
    Private AV8strPost As String
    Private lV8strPost As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' One data store per adapter; every connection and command of this adapter comes from it, and
    ''' Cleanup disposes it after each operation.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxPostcodesSelect1 As ReadWriteCommand
    Private xPostcodesSelect1 As IDataReader
    Private cmxPostcodesSelect2 As ReadWriteCommand
    Private xPostcodesSelect2 As IDataReader
#End Region

    ''' <summary>
    ''' The order list starts empty, so both order strings start as "".
    ''' </summary>
    Public Sub New()
        Init_order_Xpostcodes()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
