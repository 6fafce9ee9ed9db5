' Reads the iJobItem rows that match one JobItemID, either into a typed
' vwJobItemByJobItemIDDataSet through a read-only IDataAdapter or as a live IDataReader. Both
' classes build their SELECT from the same pieces: the Filter text placed right after WHERE, the
' key condition on @longJobItemID, and an ORDER BY text that GetOrderString builds from the Order
' list (JobItemID ascending by default). Each adapter fill first calls Initialize to reset
' per-call state and pick up a transaction from the thread's named data slot. It then opens a
' connection, runs the query through executePrivate, copies each row into the set and disposes the
' DataStore. The reader's Open builds a new DataStore on each call and returns a reader that stays
' open until Close or Dispose.
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Resources
Imports System.Reflection
Imports System.Threading

#Region "SqlServer2005 Data Adapter for View: vwJobItemByJobItemID"

''' <summary>
''' Read-only adapter. Fills only insert rows into the set, Update always throws, and the mapping
''' and schema members are fixed.
''' </summary>
Public Class vwJobItemByJobItemIDDataAdapter
    Implements IDataAdapter, IvwJobItemByJobItemIDDataAdapter

#Region "Data Members"
    ''' <summary>
    ''' Target set that executePrivate adds rows to. Every fill overload assigns it before querying,
    ''' so it always points at the set of the latest call.
    ''' </summary>
    Private vwJobItemByJobItemIDSet As vwJobItemByJobItemIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than set by a caller.
    ''' Initialize uses it to decide whether to re-read the slot.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Filter text after QueryHelper.AddFilterString, spliced verbatim between WHERE and the key
    ''' condition. While no Filter is set it is Nothing, which VB concatenation treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String, reverseOrderString As String
    Private orderArray As ArrayList
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Sets the default order before building the order strings, because GetOrderString reads
    ''' Order.Count and would fail on Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Ijobitem()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
#End Region

#Region "Transaction Property"
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A caller-supplied transaction clears the slot flag, so Initialize keeps it instead
            ' of replacing it with the thread slot's value.
            daTransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Order Property and Methods"
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    'to allow to build the OrderString independently from the DA instance
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sOrder As OrderAttribute
        Dim strTem As String = ""
        Dim strSep As String = ""

        ' An empty list gives an empty string. Otherwise the first entry is prefixed by " ORDER BY
        ' " and later ones by ", ". For the default [JobItemID ascending] with AscendingOrder True
        ' the result is " ORDER BY  TM1.[JobItemID]"; with False it is " ORDER BY  TM1.[JobItemID]
        ' DESC".
        If ListOrder.Count > 0 Then
            strSep = " ORDER BY "
        End If

        For Each sOrder In ListOrder
            ' An entry is written without DESC only when its own direction equals AscendingOrder,
            ' so passing False flips every entry. For example, JobItemQty descending comes out
            ' plain.
            If sOrder.OrderAttributeAscending = AscendingOrder Then
                strTem += strSep + " " + sOrder.OrderAttributeString
            Else
                strTem += strSep + " " + sOrder.OrderAttributeString + " DESC"
            End If
            strSep = ", "
        Next

        Return strTem
    End Function

#End Region

#Region "IDataAdapter Implementation"
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IvwJobItemByJobItemIDDataAdapter.Fill
        ' Anything other than a vwJobItemByJobItemIDDataSet gives Nothing here and is filled
        ' through a new typed set merged into it.
        vwJobItemByJobItemIDSet = TryCast(dataSet, vwJobItemByJobItemIDDataSet)
        If Not vwJobItemByJobItemIDSet Is Nothing Then
            Return Fill(vwJobItemByJobItemIDSet)
        Else
            vwJobItemByJobItemIDSet = New vwJobItemByJobItemIDDataSet
            Fill(vwJobItemByJobItemIDSet)
            dataSet.Merge(vwJobItemByJobItemIDSet)
            ' The typed set was new and empty, so its row count equals the number of rows just
            ' fetched and merged.
            Return vwJobItemByJobItemIDSet.iJobItem.Rows.Count
        End If
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobItemIDDataAdapter.FillPage
        vwJobItemByJobItemIDSet = TryCast(dataSet, vwJobItemByJobItemIDDataSet)
        If Not vwJobItemByJobItemIDSet Is Nothing Then
            Return FillPage(vwJobItemByJobItemIDSet, startRow, maxRows)
        Else
            vwJobItemByJobItemIDSet = New vwJobItemByJobItemIDDataSet
            FillPage(vwJobItemByJobItemIDSet, startRow, maxRows)
            dataSet.Merge(vwJobItemByJobItemIDSet)
            ' This path, like the typed FillPage, reports 0 whatever number of rows was added.
            Return 0
        End If
    End Function

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter ignores assignments.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            '!!! Do nothing. Can't change this property in the DA
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            '!!! Do nothing. Can't change this property in the DA
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            'warning: table mapping functionality not supported in dkdataadapter
            Dim table_mapping As New DataTableMappingCollection
            ' A new empty collection is built on each read, so mappings added to it are not kept
            ' or used.
            Return table_mapping
        End Get
    End Property

    ''' <summary>
    ''' Changes no schema. It returns the set's existing tables copied into a new array; a set with
    ''' no tables gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        'create new table
        Dim new_datatable_array(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(new_datatable_array, 0) 'copy existing tables
        Return new_datatable_array
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
        ' The view cannot be written through this adapter.
        Throw New InvalidOperationException
    End Function
#End Region

#Region "Fill Specific"
    'DOMTag:FillTypeId
    Private fillDataParameters() As DbParameter
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once and then reused, so a value a caller writes into the returned array is what
        ' the keyless Fill and FillPage later parse.
        If fillDataParameters Is Nothing Then
            Dim new_df As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param_longJobItemID As DbParameter = new_df.CreateParameter
            param_longJobItemID.ParameterName = "longJobItemID"
            param_longJobItemID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param_longJobItemID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Ensures the shared parameter array exists, then stores the key in its single slot so later
    ''' keyless fills reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longJobItemID As Int64)
        'set parameter values for paramarray
        If fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        'sets values in fillDataParameters array
        fillDataParameters(0).Value = longJobItemID
    End Sub

    Public Overridable Overloads Function Fill(ByVal dataSet As vwJobItemByJobItemIDDataSet, ByVal longJobItemID As Int64) As Integer Implements IvwJobItemByJobItemIDDataAdapter.Fill
        ' Initialize resets AV8longJob and the other per-call fields and may replace the
        ' transaction, so it must run before the connection is taken and before the key is stored.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobItemByJobItemIDSet = dataSet
        SetFillParameters(longJobItemID)
        ' executePrivate binds AV8longJob, not the method argument, so this assignment must follow
        ' Initialize, which sets it to 0.
        AV8longJob = longJobItemID
        ' Rebuilt on each fill, so changes made to Order after construction take effect.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' The count is taken before the query so the return value is only the rows this call
        ' added. For example, 3 rows before and 4 after returns 1.
        Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
        Try

            ' maxRows -1 selects the unpaged query. The read loop's counter starts at 0 and only
            ' grows, so it never equals -1 and every row is read.
            Me.executePrivate(0, -1)

        Finally
            Cleanup()
        End Try
        Return dataSet.iJobItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' startRow is zero-based: 0 selects TOP maxRows, and any other value uses the ROW_NUMBER query
    ''' in executePrivate.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwJobItemByJobItemIDDataSet, ByVal longJobItemID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobItemIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwJobItemByJobItemIDSet = dataSet
        SetFillParameters(longJobItemID)
        AV8longJob = longJobItemID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try

            Me.executePrivate(startRow, maxRows)

        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The count applies Filter and the key condition.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal longJobItemID As Int64) As Integer Implements IvwJobItemByJobItemIDDataAdapter.GetRecordCount
        ' Does not call Initialize, so it keeps whatever transaction is already set, whether from
        ' the Transaction property or from an earlier fill.
        Dim recordCount As Integer
        Try
            SetFillParameters(longJobItemID)
            recordCount = GetInternalRecordCount(longJobItemID)
        Finally
            Cleanup()
        End Try
        Return recordCount
    End Function

    Private Overloads Function GetInternalRecordCount(ByVal longJobItemID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim whereString As String
        ' Uses the same Filter text and key condition as the fills, so the count matches an
        ' unpaged fill with the same key.
        whereString = " WHERE " + filterString + "  [JobItemID] = @longJobItemID"
        scmdbuf = "SELECT COUNT(*) FROM [iJobItem] TM1" & whereString & "  "
        cmiJobItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        'DK_NOUPDATE_START
        If cmiJobItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobItemID", DbType.Int64))
        End If
        ' The parameter is only added when the command has none, and it is then set by position 0,
        ' so the command carries one parameter.
        cmiJobItemSelect1.SetParameter(0, longJobItemID)
        ' Or-ing adds IgnoreNoRecordFound while keeping the mask bits already set.
        cmiJobItemSelect1.ErrorMask = cmiJobItemSelect1.ErrorMask Or ErrorMask.IgnoreNoRecordFound
        iJobItemSelect1 = Me.cmiJobItemSelect1.FetchData
        ' A DBNull count becomes 0. The result is also kept in m_RecordCount.
        If iJobItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iJobItemSelect1.GetInt32(0)
        End If
        iJobItemSelect1.Close()
        'DK_NOUPDATE_END
        Return m_RecordCount
    End Function
#End Region

#Region "Data Members"
    Private AV8longJob As Int64
    Private m_JobItemID As Int64
    Private m_RecordCount As Integer
    Private m_JobItemQty As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ''' <summary>
    ''' Out flags filled by the Db getters in executePrivate. They tell whether the matching column
    ''' was NULL in the current row.
    ''' </summary>
    Private m__JobItemQtyIsNull As Boolean
    Private m__JobItemIDIsNull As Boolean
#End Region

#Region "DataStore and ResourceManager"
    ''' <summary>
    ''' Created once per adapter and disposed by Cleanup after every fill or count.
    ''' </summary>
    Private dsDefault As DataStore = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

#End Region

#Region "Table iJobItem, no updates"
    ''' <summary>
    ''' Command and reader pair 1 serves the count query and pair 2 serves the fill query; the
    ''' readers are closed before each method returns.
    ''' </summary>
    Private cmiJobItemSelect1 As Deklarit.Data.ReadWriteCommand
    Private iJobItemSelect1 As IDataReader
    Private cmiJobItemSelect2 As Deklarit.Data.ReadWriteCommand
    Private iJobItemSelect2 As IDataReader

    Private rowiJobItem As vwJobItemByJobItemIDDataSet.iJobItemRow
#End Region

    ''' <summary>
    ''' Keyless fill. It needs a key stored earlier in the parameter array and parses it back from
    ''' text into a Long.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwJobItemByJobItemIDDataSet) As Integer Implements IvwJobItemByJobItemIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            'call fill method with parameters read from FillParameterArray
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' Raised when neither a keyed fill nor GetFillParameters has created the parameter
            ' array.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwJobItemByJobItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobItemIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            'call fill method with parameters read from FillParameterArray
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECTs, binds AV8longJob, and appends each fetched row to the current
    ''' target set. The caller must already have set connDefault, orderString and the target set.
    ''' </summary>
    Public Shadows Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  TM1.[JobItemID] = @longJobItemID"
        Dim intTem1 As Integer
        ' maxRows of 0 or more pages the query; a negative value reads every matching row. With
        ' startRow 0 a plain TOP is enough.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[JobItemQty], TM1.[JobItemID] " + " FROM [iJobItem] TM1" + m_WhereString + "" + orderString + ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Rows are numbered in Order inside OVER, so paging past the first row needs a
                ' non-empty Order. For example, startRow 20 and maxRows 10 gives BETWEEN 21 AND
                ' 30.
                scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[JobItemQty], TM1.[JobItemID], " & "ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM  " & " FROM [iJobItem] TM1 " + m_WhereString + " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            ' Unpaged query, used by Fill.
            scmdbuf = "SELECT TM1.[JobItemQty], TM1.[JobItemID]" + " FROM [iJobItem] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiJobItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        'DK_NOUPDATE_START
        If cmiJobItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobItemID", DbType.Int64))
        End If
        cmiJobItemSelect2.SetParameter(0, AV8longJob)
        cmiJobItemSelect2.ErrorMask = cmiJobItemSelect2.ErrorMask Or ErrorMask.IgnoreNoRecordFound
        iJobItemSelect2 = cmiJobItemSelect2.FetchData
        intTem1 = 0
        ' The counter caps the rows at maxRows even if the database returns more. HasMoreRows is
        ' refreshed from Read at the end of each pass.
        While cmiJobItemSelect2.HasMoreRows AndAlso intTem1 <> maxRows
            m_JobItemQty = dsDefault.Db.GetInt32(iJobItemSelect2, 0, m__JobItemQtyIsNull)
            m_JobItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 1, m__JobItemIDIsNull)
            rowiJobItem = vwJobItemByJobItemIDSet.iJobItem.NewiJobItemRow
            ' IIf yields an Object, so a NULL quantity is stored as DBNull rather than the reset
            ' 0.
            rowiJobItem.Item("JobItemQty") = IIf(m__JobItemQtyIsNull, Convert.DBNull, m_JobItemQty)
            AddRowIjobitem()
            intTem1 = intTem1 + 1
            cmiJobItemSelect2.HasMoreRows = iJobItemSelect2.Read
        End While
        iJobItemSelect2.Close()
        'DK_NOUPDATE_END
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the adapter's DataStore. The fill methods reach it from both executePrivate and
    ''' their Finally blocks.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIjobitem()
        vwJobItemByJobItemIDSet.iJobItem.AddiJobItemRow(rowiJobItem)
        ' Accepting the row marks it Unchanged, so filled rows do not show as pending inserts in
        ' the set or after a Merge.
        rowiJobItem.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwJobItemByJobItemIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Both the raw condition and the derived text are kept. The getter returns the raw
            ' one, while the queries use filterString.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Each value is an index into attributeNames, so the enum and the array must stay in the same
    ''' order.
    ''' </summary>
    Public Enum Attribute
        JobItemID = 0
        JobItemQty = 1
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Resolves the column text once, when the attribute is built, so GetOrderString only
            ' concatenates strings.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Index 0 matches Attribute.JobItemID and index 1 matches Attribute.JobItemQty.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[JobItemID]", "TM1.[JobItemQty]"}

    Private Sub Init_order_Ijobitem()
        Order = New ArrayList
        ' The default order is JobItemID ascending, which also gives the ROW_NUMBER query its
        ' ORDER BY.
        Order.Add(New OrderAttribute(Attribute.JobItemID, True))

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8longJob = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m__JobItemQtyIsNull = False
        m_JobItemQty = 0
        m__JobItemIDIsNull = False
        m_JobItemID = 0

        ' The thread slot is re-read when no transaction is set or the current one came from the
        ' slot, so slot transactions follow the thread while one set explicitly is kept. The flag
        ' is set after the property assignment because the setter clears it.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

End Class
#End Region

#Region "SqlServer2005 Reader for View: vwJobItemByJobItemID"
''' <summary>
''' Forward-only reader over the same query. It owns its reader, connection and DataStore from Open
''' until Close or Dispose.
''' </summary>
Public Class vwJobItemByJobItemIDDataReader
    Implements IDisposable

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        Init_order_Ijobitem()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private Sub init_reader()
        ' A second Open on the same instance first disposes the reader, connection and DataStore
        ' left by the previous one.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' A new DataStore is made on each Open because Dispose disposes the previous one.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Resets the dispose guard so the next Dispose runs again; Open then sets m_Closed back to
        ' False.
        m_Closed = True
    End Sub
#End Region

#Region "Transaction Property"
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Data Members"
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String
    Private orderString As String, reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String

#End Region
#Region "Data Adapters in this class"
    'DOMTag: Readers_Open_Fillparameters
    Public Function Open(ByVal longJobItemID As Int64) As System.Data.IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " + filterString + "  TM1.[JobItemID] = @longJobItemID"
        scmdbuf = "SELECT TM1.[JobItemQty], TM1.[JobItemID]" + " FROM [iJobItem] TM1" + m_WhereString + " " + orderString + "  "
        cmiJobItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmiJobItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiJobItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobItemID", DbType.Int64))
        End If
        cmiJobItemSelect3.SetParameter(0, longJobItemID)
        cmiJobItemSelect3.ErrorMask = cmiJobItemSelect3.ErrorMask Or ErrorMask.IgnoreNoRecordFound
        ' Outside a transaction the configured ReaderCommandBehavior is used; inside one, Default
        ' is used.
        iJobItemSelect3 = cmiJobItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller reads this reader and must then call Close or Dispose on this object, which
        ' also closes the connection and the DataStore.
        Return iJobItemSelect3
    End Function

    Private cmiJobItemSelect3 As Deklarit.Data.ReadWriteCommand
    Private iJobItemSelect3 As IDataReader

#End Region
#Region "Data Store and Resource Manager"

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
#End Region

#Region "Dispose and Close Methods"
    Private m_Disposed As Boolean
    ''' <summary>
    ''' The guard makes repeated calls no-ops until the next Open resets it. The nested Finally
    ''' blocks still close the connection and dispose the DataStore if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try

                If Not iJobItemSelect3 Is Nothing Then iJobItemSelect3.Close()

            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Private m_Closed As Boolean
    Public Sub Close()
        ' Closing is the same as disposing; the instance can be reopened with Open.
        Dispose()
    End Sub


#End Region

#Region "Order Property and Methods"
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    'to allow to build the OrderString independently from the DA instance
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sOrder As OrderAttribute
        Dim strTem As String = ""
        Dim strSep As String = ""

        ' Builds the order text the same way as the adapter. An empty list gives no ORDER BY.
        If ListOrder.Count > 0 Then
            strSep = " ORDER BY "
        End If

        For Each sOrder In ListOrder
            If sOrder.OrderAttributeAscending = AscendingOrder Then
                strTem += strSep + " " + sOrder.OrderAttributeString
            Else
                strTem += strSep + " " + sOrder.OrderAttributeString + " DESC"
            End If
            strSep = ", "
        Next

        Return strTem
    End Function

#End Region
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ijobitem()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.JobItemID, True))

    End Sub

    Public Enum Attribute
        JobItemID = 0
        JobItemQty = 1
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Private Shared attributeNames() As String = New String() {"TM1.[JobItemID]", "TM1.[JobItemQty]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' dsDefault stays Nothing until the first Open, so Dispose before any Open does nothing
        ' here.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' Same transaction rule as the adapter: an explicit transaction is kept, and a missing or
        ' slot-sourced one is re-read from the thread slot.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
End Class
#End Region
