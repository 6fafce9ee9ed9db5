' Loads the iInventoryNewJobItem rows for one job number into a typed dataset, either all at once
' or one page at a time, and counts those rows. Each Fill or FillPage call first runs Initialize
' and takes a connection. It then stores the job number in both the parameter array and AV8JobNo
' and rebuilds the ORDER BY text from Order. After that, executePrivate builds the SELECT, reads
' the rows and adds them to the table. Filter and Order persist across calls, while Initialize
' resets the per-call fields, so AV8JobNo must be set after it. The untyped and job-less overloads
' route into the typed overloads that take a job number.
Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data

Public Class vwInventoryNewJobItemByJobNoDataAdapter
    Implements IDataAdapter, IvwInventoryNewJobItemByJobNoDataAdapter

    ''' <summary>
    ''' Target dataset for the current fill; executePrivate and AddRowIinventorynewjobitem add rows
    ''' to its iInventoryNewJobItem table.
    ''' </summary>
    Private vwInventoryNewJobItemByJobNoSet As vwInventoryNewJobItemByJobNoDataSet

    ''' <summary>
    ''' When daTransactionFromSlot is True, the transaction came from the thread's named data slot
    ''' and Initialize refreshes it on every fill; setting Transaction explicitly clears the flag,
    ''' so that transaction is kept.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    ''' <summary>
    ''' filterCondition keeps the text as it was set through Filter; filterString is the form
    ''' returned by QueryHelper.AddFilterString that is pasted into every WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' GetOrderString builds these from Order at construction and again on each fill, so changes to
    ''' Order take effect on the next fill.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' One-element array holding the JobNo parameter; it is created lazily, and its value is what
    ''' the job-less Fill and FillPage overloads reuse.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    Private rowiInventoryNewJobItem As vwInventoryNewJobItemByJobNoDataSet.iInventoryNewJobItemRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer

    Private m_NewJobItemQty As Integer

    Private scmdbuf As String

    Private m_WhereString As String
    Private sWhereSep As String

    Private m__NewJobItemNoIsNull As Boolean

    Private m__NewJobItemQtyIsNull As Boolean

    Private m__NewJobNoIsNull As Boolean

    Private AV8JobNo As String
    Private m_NewJobItemNo As String
    Private m_NewJobNo As String
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmiInventoryNewJobItemSelect1 As ReadWriteCommand
    Private iInventoryNewJobItemSelect1 As IDataReader
    Private cmiInventoryNewJobItemSelect2 As ReadWriteCommand
    Private iInventoryNewJobItemSelect2 As IDataReader

    ''' <summary>
    ''' Indexed by the Attribute enum value, so the entry order must match the enum: NewJobItemNo is
    ''' 0 and NewJobItemQty is 1.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[NewJobItemNo]", "TM1.[NewJobItemQty]"}

    ''' <summary>
    ''' Order starts empty, so both order strings start as "" and Fill's query carries no ORDER BY
    ''' until Order is filled. Pages then follow InventoryNewJobItemID.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventorynewjobitem()
        Me.orderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Joins each OrderAttribute's column after a single ORDER BY and adds DESC when the
    ''' attribute's direction differs from AscendingOrder, so False gives the reverse order. For
    ''' [NewJobItemQty descending, NewJobItemNo ascending], True gives " ORDER BY
    ''' TM1.[NewJobItemQty] DESC,  TM1.[NewJobItemNo]"; with False the DESC moves to NewJobItemNo.
    ''' An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrderString As String = ""
        Dim strCurrentSep As String = ""
        If ListOrder.Count > 0 Then strCurrentSep = " ORDER BY "

        For Each Attrib As vwInventoryNewJobItemByJobNoDataAdapter.OrderAttribute In ListOrder
            If Attrib.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & strCurrentSep & " " & Attrib.OrderAttributeString
            Else
                strOrderString = strOrderString & strCurrentSep & " " & Attrib.OrderAttributeString & " DESC"
            End If
            strCurrentSep = ", "
        Next

        Return strOrderString
    End Function


    ''' <summary>
    ''' The setters here discard their value; the adapter always reports Passthrough for mapping and
    ''' Ignore for schema.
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
    ''' A new empty collection is returned on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Returns the dataset's existing tables without reading the database; schemaType plays no
    ''' part.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' The adapter only reads; every Update call throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

        Throw New InvalidOperationException()

    End Function

    ''' <summary>
    ''' Creates the JobNo parameter through the SqlClient provider factory on the first call and
    ''' returns the same array afterwards; its Value stays unset until SetFillParameters runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then

            Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim param_JobNo As System.Data.Common.DbParameter
            param_JobNo = providerFactory.CreateParameter()
            param_JobNo.ParameterName = "JobNo"
            param_JobNo.DbType = DbType.String

            Me.fillDataParameters = New DbParameter() {param_JobNo}
        End If

        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' The array is created when first needed, and every call stores the job number. The
    ''' explicit overloads query with AV8JobNo, not with this value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal jobNo As String)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = jobNo
    End Sub

    ''' <summary>
    ''' Returns only the rows this call added: with 3 rows already in the table and 5 read, Count
    ''' goes from 3 to 8 and 5 is returned.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwInventoryNewJobItemByJobNoDataSet, ByVal jobNo As String) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.Fill

        Initialize()
        ' The connection is bound to the transaction that Initialize may have just taken from the
        ' thread slot, so it must come after Initialize.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewJobItemByJobNoSet = dataSet

        SetFillParameters(jobNo)
        ' Must follow Initialize, which blanks this field.
        AV8JobNo = jobNo
        Me.orderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, False)


        Dim rowsBefore As Integer = dataSet.iInventoryNewJobItem.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects the unpaged branch, and the read loop never
            ' counts up to -1, so all matching rows are loaded.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return dataSet.iInventoryNewJobItem.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Loads at most maxRows rows that follow the first startRow rows of the ordered result.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwInventoryNewJobItemByJobNoDataSet, ByVal jobNo As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewJobItemByJobNoSet = dataSet

        SetFillParameters(jobNo)
        AV8JobNo = jobNo
        Me.orderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwInventoryNewJobItemByJobNoDataAdapter.GetOrderString(Me.Order, False)


        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try


    End Function

    ''' <summary>
    ''' Counts by job number and Filter.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal jobNo As String) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.GetRecordCount

        ' The Finally block disposes the data store through Cleanup even if counting throws.
        Try
            SetFillParameters(jobNo)
            GetRecordCount = GetInternalRecordCount(jobNo)
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same filter and job test as the row query and treats a NULL
    ''' count as 0. GetRecordCount uses it directly, and executePrivate uses it to size a later
    ''' page.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal jobNo As String) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim whereString As String
        ' The filter text sits between WHERE and the job test, so it must be empty or end in its
        ' own connector; an unset Filter concatenates as empty in Visual Basic.
        whereString = " WHERE " & filterString & "  [NewJobNo] = @JobNo"
        scmdbuf = "SELECT COUNT(*) FROM [iInventoryNewJobItem] TM1" & whereString & "  "

        cmiInventoryNewJobItemSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The @JobNo parameter is added only when the command has none, so a command that already
        ' carries it does not get a second one.
        If cmiInventoryNewJobItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNo", DbType.String, 50))
        End If


        cmiInventoryNewJobItemSelect1.SetParameter(0, jobNo)

        ' Adds IgnoreNoDataFound to the command's existing error mask rather than replacing the
        ' mask.
        cmiInventoryNewJobItemSelect1.ErrorMask = cmiInventoryNewJobItemSelect1.ErrorMask Or ErrorMask.IgnoreNoDataFound

        iInventoryNewJobItemSelect1 = cmiInventoryNewJobItemSelect1.FetchData()

        If iInventoryNewJobItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryNewJobItemSelect1.GetInt32(0)
        End If

        iInventoryNewJobItemSelect1.Close()
        GetInternalRecordCount = m_RecordCount


    End Function

    ''' <summary>
    ''' A typed dataset goes straight to the typed overload. Any other DataSet is filled through a
    ''' temporary typed set that is then merged in, and the function returns the temporary set's row
    ''' count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwInventoryNewJobItemByJobNoDataAdapter.Fill

        vwInventoryNewJobItemByJobNoSet = TryCast(dataSet, vwInventoryNewJobItemByJobNoDataSet)
        If Not vwInventoryNewJobItemByJobNoSet Is Nothing Then
            Return Fill(vwInventoryNewJobItemByJobNoSet)
        End If

        vwInventoryNewJobItemByJobNoSet = New vwInventoryNewJobItemByJobNoDataSet()

        Fill(vwInventoryNewJobItemByJobNoSet)

        dataSet.Merge(vwInventoryNewJobItemByJobNoSet)

        Return vwInventoryNewJobItemByJobNoSet.iInventoryNewJobItem.Rows.Count


    End Function

    ''' <summary>
    ''' Routes the same way as Fill(DataSet), but for a single page.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.FillPage

        vwInventoryNewJobItemByJobNoSet = TryCast(dataSet, vwInventoryNewJobItemByJobNoDataSet)
        If Not vwInventoryNewJobItemByJobNoSet Is Nothing Then
            Return FillPage(vwInventoryNewJobItemByJobNoSet, startRow, maxRows)
        End If

        vwInventoryNewJobItemByJobNoSet = New vwInventoryNewJobItemByJobNoDataSet()

        FillPage(vwInventoryNewJobItemByJobNoSet, startRow, maxRows)

        dataSet.Merge(vwInventoryNewJobItemByJobNoSet)

        Return 0


    End Function


    ''' <summary>
    ''' Reuses the job number that an earlier call with a job number stored in the parameter array;
    ''' if the array does not exist yet, it throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwInventoryNewJobItemByJobNoDataSet) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.Fill

        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)

        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Follows the same rule as the Fill above and loads the page through the overload that takes a
    ''' job number.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwInventoryNewJobItemByJobNoDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewJobItemByJobNoDataAdapter.FillPage

        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)

        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Builds one of three SELECTs: all rows when maxRows is negative, a plain TOP query for the
    ''' first page, or a nested TOP/NOT IN query for later pages. It then copies each row it reads
    ''' into the target table until maxRows rows have been added.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim rowCount As Integer
        Dim rowLoop As Integer


        m_WhereString = " WHERE " & filterString & "  TM1.[NewJobNo] = @JobNo"

        If maxRows >= 0 Then        ' Call here SELECT TOP ....  
            ' The fallback is written into orderString itself, so it lasts until the next fill
            ' rebuilds orderString from Order.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryNewJobItemID]"
            ' First page: TOP maxRows alone is enough, so no count query runs.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[InventoryNewJobItemID], TM1.[NewJobItemNo], TM1.[NewJobItemQty], TM1.[NewJobNo] FROM [iInventoryNewJobItem] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString always begins with " WHERE " from the assignment above, so the
                ' trimmed text is never empty and sWhereSep becomes " AND ", which joins the NOT
                ' IN test to the existing conditions.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                rowCount = GetInternalRecordCount(AV8JobNo)
                ' Rows left for this page, clamped to the range 0 to maxRows. With 25 matching
                ' rows and maxRows 10: startRow 10 gives 10, startRow 20 gives 5, and startRow 30
                ' gives 0, in which case the method returns with no rows added. The SQL below
                ' still asks for TOP maxRows.
                m_TopRowCount = CInt(IIf(rowCount >= (startRow + maxRows), maxRows, IIf(rowCount >= (startRow), (rowCount - startRow), 0)))

                If m_TopRowCount = 0 Then
                    Exit Sub
                End If

                ' The inner query takes the first startRow IDs. The middle query takes the next
                ' maxRows IDs that are not among them. The outer query loads those rows in the
                ' same order. Pages only line up when InventoryNewJobItemID is unique and
                ' orderString gives a stable order. Without ORDER BY, SQL Server does not
                ' guarantee which rows TOP picks, so an empty Order falls back to the ID.
                scmdbuf = "SELECT TM1.[InventoryNewJobItemID], TM1.[NewJobItemNo], TM1.[NewJobItemQty], TM1.[NewJobNo] FROM [iInventoryNewJobItem] TM1" & " WHERE TM1.[InventoryNewJobItemID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[InventoryNewJobItemID] " & " FROM [iInventoryNewJobItem] TM1" & m_WhereString & "" & sWhereSep & "TM1.[InventoryNewJobItemID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[InventoryNewJobItemID] " & " FROM [iInventoryNewJobItem] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""

            End If
        Else
            ' Unpaged branch: orderString may be empty here, in which case the query has no ORDER
            ' BY.
            scmdbuf = "SELECT TM1.[InventoryNewJobItemID], TM1.[NewJobItemNo], TM1.[NewJobItemQty], TM1.[NewJobNo] FROM [iInventoryNewJobItem] TM1" & m_WhereString & "" & orderString & " "

        End If


        cmiInventoryNewJobItemSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmiInventoryNewJobItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNo", DbType.String, 50))
        End If


        ' Binds AV8JobNo, the same value that was passed to the page count.
        cmiInventoryNewJobItemSelect2.SetParameter(0, AV8JobNo)

        cmiInventoryNewJobItemSelect2.ErrorMask = cmiInventoryNewJobItemSelect2.ErrorMask Or ErrorMask.IgnoreNoDataFound

        iInventoryNewJobItemSelect2 = cmiInventoryNewJobItemSelect2.FetchData()

        rowLoop = 0
        ' With maxRows -1, rowLoop never equals maxRows, so only HasMoreRows ends the loop; with a
        ' page size, the count also caps the rows added. The current row is copied before Read
        ' advances, so the reader is expected to sit on the first row after FetchData.
        While ((cmiInventoryNewJobItemSelect2.HasMoreRows) AndAlso (rowLoop <> maxRows))

            ' Columns are read by their position in the SELECT list (1 NewJobItemNo, 2
            ' NewJobItemQty, 3 NewJobNo); each call also sets the matching null flag.
            m_NewJobItemNo = dsDefault.Db.GetString(iInventoryNewJobItemSelect2, 1, m__NewJobItemNoIsNull)
            m_NewJobItemQty = dsDefault.Db.GetInt32(iInventoryNewJobItemSelect2, 2, m__NewJobItemQtyIsNull)
            m_NewJobNo = dsDefault.Db.GetString(iInventoryNewJobItemSelect2, 3, m__NewJobNoIsNull)

            rowiInventoryNewJobItem = vwInventoryNewJobItemByJobNoSet.iInventoryNewJobItem.NewiInventoryNewJobItemRow()
            ' A null column is written as DBNull instead of the placeholder value left in the
            ' field.
            rowiInventoryNewJobItem("NewJobItemNo") = IIf(m__NewJobItemNoIsNull, Convert.DBNull, m_NewJobItemNo)

            rowiInventoryNewJobItem("NewJobItemQty") = IIf(m__NewJobItemQtyIsNull, Convert.DBNull, m_NewJobItemQty)

            AddRowIinventorynewjobitem()

            rowLoop = rowLoop + 1
            cmiInventoryNewJobItemSelect2.HasMoreRows = iInventoryNewJobItemSelect2.Read()

        End While

        iInventoryNewJobItemSelect2.Close()
        ' The early exit above returns before this Cleanup; in both cases the callers' Finally
        ' blocks run Cleanup as well.
        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so loaded rows do not appear as pending inserts
    ''' in the dataset.
    ''' </summary>
    Private Sub AddRowIinventorynewjobitem()

        vwInventoryNewJobItemByJobNoSet.iInventoryNewJobItem.AddiInventoryNewJobItemRow(rowiInventoryNewJobItem)
        rowiInventoryNewJobItem.AcceptChanges()

    End Sub


    Public Property Filter() As String Implements IvwInventoryNewJobItemByJobNoDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Both forms are stored at once; counts and fills made after this use the converted
            ' text.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set

    End Property


    Private Sub Init_order_Iinventorynewjobitem()
        Me.Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its qualified column name through attributeNames.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the per-call fields before a fill. The transaction is taken from the thread's named
    ''' data slot when none is set or the current one came from that slot; the flag is set after the
    ''' assignment because the Transaction setter clears it.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        AV8JobNo = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__NewJobItemNoIsNull = False
        m_NewJobItemNo = ""
        m__NewJobItemQtyIsNull = False
        m_NewJobItemQty = 0
        m__NewJobNoIsNull = False
        m_NewJobNo = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

    Public Enum Attribute
        NewJobItemNo
        NewJobItemQty
    End Enum

    ''' <summary>
    ''' One ORDER BY term: the column, its direction, and the SQL column text, which is looked up
    ''' once at construction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwInventoryNewJobItemByJobNoDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String


        Public Sub New(ByVal orderAttributeName As vwInventoryNewJobItemByJobNoDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


        ''' <summary>
        ''' This overload defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As vwInventoryNewJobItemByJobNoDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class


End Class
