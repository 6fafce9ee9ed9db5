' Reads the rows of the [iLocation] table whose LocationID equals a given 64-bit id. The adapter
' class loads them into a typed vwLocationByLocationIDDataSet, and the reader class hands them
' back as a forward-only IDataReader. Both classes build their SQL from three parts: an optional
' filter string, a fixed condition on @longLocationID, and an ORDER BY clause made from their
' Order list. They run that SQL through a Deklarit DataStore connection. The adapter keeps the
' last id in its fill parameters, so its id-less Fill overloads can repeat it, and it can page
' results with TOP or ROW_NUMBER. Before each fill or open, a class keeps a Transaction that was
' assigned explicitly; if there is none, it takes the one stored in the thread's named transaction
' slot.
Option Strict Off
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Collections
Imports System.Resources
Imports Deklarit.Data

''' <summary>
''' Read-only adapter: Update throws, and the schema and mapping members of IDataAdapter return
''' fixed values and ignore assignments.
''' </summary>
Public Class vwLocationByLocationIDDataAdapter
    Implements IDataAdapter, IvwLocationByLocationIDDataAdapter

    ''' <summary>
    ''' Typed set that executePrivate adds rows to; every Fill and FillPage overload reassigns it
    ''' before querying.
    ''' </summary>
    Dim vwLocationByLocationIDSet As vwLocationByLocationIDDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so Initialize knows it may replace it.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Dim filterCondition As String
    ''' <summary>
    ''' Filter text already passed through QueryHelper.AddFilterString; it is placed directly in
    ''' front of the LocationID condition in every WHERE clause.
    ''' </summary>
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items; GetOrderString turns it into SQL, and the fill methods rebuild
    ''' the strings from it on every call.
    ''' </summary>
    Dim orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters; its single element carries the last requested
    ''' LocationID between calls.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    Dim rowiLocation As vwLocationByLocationIDDataSet.iLocationRow
    Dim m_RecordCount As Int32
    ''' <summary>
    ''' Indexed by the Attribute enum values, so the array order must match the enum order
    ''' (LocationID = 0, LocationName = 1).
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[LocationID]", "TM1.[LocationName]"}

    ''' <summary>
    ''' Sets the default sort of LocationID ascending and precomputes both order strings; Order can
    ''' be replaced later, and Fill recomputes them.
    ''' </summary>
    Public Sub New()
        Init_order_Ilocation()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Assigning a transaction clears daTransactionFromSlot, so Initialize keeps this transaction
    ''' instead of reading the thread slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause from ListOrder. When AscendingOrder is False, every item's
    ''' direction is inverted. For a single ascending LocationID item, True gives " ORDER BY
    ''' TM1.[LocationID]" and False gives " ORDER BY  TM1.[LocationID] DESC". An empty list gives
    ''' "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttibuteConcat As String = ""
        Dim orderAttributeConcatVirg As String = ""
        ' The separator starts as the ORDER BY keyword and becomes a comma after the first item,
        ' so only the first item carries the keyword.
        If (ListOrder.Count > 0) Then
            orderAttributeConcatVirg = " ORDER BY "
        End If
        Dim orderAttribute As OrderAttribute
        For Each orderAttribute In ListOrder
            ' An item gets DESC when its own direction differs from the requested one. That is how
            ' the reverse string flips every column.
            If (orderAttribute.OrderAttributeAscending = AscendingOrder) Then
                orderAttibuteConcat = orderAttibuteConcat + orderAttributeConcatVirg + " " + orderAttribute.OrderAttributeString
            Else
                orderAttibuteConcat = orderAttibuteConcat + orderAttributeConcatVirg + " " + orderAttribute.OrderAttributeString + " DESC"
            End If
            orderAttributeConcatVirg = ", "
        Next
        Return orderAttibuteConcat
    End Function

    ''' <summary>
    ''' Always reports Passthrough; assigned values are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each access, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema: it returns the tables already in dataSet and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tableArray(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tableArray, 0)
        Return tableArray
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim providerFactory As DbProviderFactory
            providerFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameterLongLocationID As DbParameter = providerFactory.CreateParameter()
            parameterLongLocationID.ParameterName = "longLocationID"
            parameterLongLocationID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {parameterLongLocationID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the parameter array exists and stores the id in it, so a later parameterless Fill
    ''' or FillPage reuses this id.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longLocationID As Int64)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longLocationID
    End Sub

    ''' <summary>
    ''' Fills dataSet with every matching row, in Order. The steps run in a fixed order: reset
    ''' state, obtain a connection, record the id, rebuild the order strings, then query.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwLocationByLocationIDDataSet, ByVal longLocationID As Int64) As Integer Implements IvwLocationByLocationIDDataAdapter.Fill

        ' Must run before the connection is requested, because it may replace Transaction with the
        ' one from the thread slot.
        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        vwLocationByLocationIDSet = dataSet
        Me.SetFillParameters(longLocationID)
        ' Initialize has just set AV8longLoc to 0, so the id has to be stored after it.
        ' executePrivate reads the id from here, not from fillDataParameters.
        AV8longLoc = longLocationID


        ' Recomputed here so that an Order list replaced after construction is used.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)


        ' Rows already in the table are counted first, so the result covers only this call.
        Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
        Try
            Me.executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try

        ' With 3 rows present beforehand and 1 row fetched, the result is 4 - 3 = 1.
        Return (dataSet.iLocation.Rows.Count - rowsBefore)
    End Function

    ''' <summary>
    ''' Same steps as Fill, but passes startRow and maxRows to executePrivate. The number of rows
    ''' added is not computed, and the method returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwLocationByLocationIDDataSet, ByVal longLocationID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IvwLocationByLocationIDDataAdapter.FillPage

        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        vwLocationByLocationIDSet = dataSet
        Me.SetFillParameters(longLocationID)
        AV8longLoc = longLocationID


        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)


        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try

        Return (0)
    End Function

    ''' <summary>
    ''' Unlike Fill, this does not call Initialize, so it uses whatever Transaction currently holds
    ''' and does not read the thread slot.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longLocationID As Int64) As Integer Implements IvwLocationByLocationIDDataAdapter.GetRecordCount
        Try
            Me.SetFillParameters(longLocationID)
            Return GetInternalRecordCount(longLocationID)
        Finally
            Me.Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same filter and id condition that executePrivate uses, and
    ''' stores the result in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longLocationID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Dim strWhere As String
        ' When Filter was never set, filterString is Nothing and concatenates as an empty string.
        strWhere = " WHERE " + filterString + "  [LocationID] = @longLocationID"
        scmdbuf = "SELECT COUNT(*) FROM [iLocation] TM1" & strWhere & "  "
        cmiLocationSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the returned command has none, so at most one is
        ' attached; SetParameter(0) then fills it.
        If (cmiLocationSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiLocationSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If

        cmiLocationSelect1.SetParameter(0, longLocationID)

        cmiLocationSelect1.ErrorMask = cmiLocationSelect1.ErrorMask Or ErrorMask.Ignore100

        iLocationSelect1 = cmiLocationSelect1.FetchData()
        ' A NULL count is reported as 0.
        If (iLocationSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iLocationSelect1.GetInt32(0)
        End If
        iLocationSelect1.Close()

        Return m_RecordCount
    End Function


    ''' <summary>
    ''' IDataAdapter entry point. A typed set is filled directly. Any other DataSet gets a new typed
    ''' set filled and merged into it, and the result is that set's row count. Both paths use the id
    ''' stored by an earlier call.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwLocationByLocationIDDataAdapter.Fill
        vwLocationByLocationIDSet = TryCast(dataSet, vwLocationByLocationIDDataSet)

        If (Not vwLocationByLocationIDSet Is Nothing) Then
            Return (Fill(vwLocationByLocationIDSet))
        End If

        ' The merge happens after the fill has run, so dataSet receives all fetched rows in one
        ' step.
        vwLocationByLocationIDSet = New vwLocationByLocationIDDataSet
        Fill(vwLocationByLocationIDSet)
        dataSet.Merge(vwLocationByLocationIDSet)

        Return (vwLocationByLocationIDSet.iLocation.Rows.Count)
    End Function

    ''' <summary>
    ''' Like Fill(DataSet), but for one page; it returns 0 on both paths.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IvwLocationByLocationIDDataAdapter.FillPage
        vwLocationByLocationIDSet = TryCast(dataSet, vwLocationByLocationIDDataSet)

        If (Not vwLocationByLocationIDSet Is Nothing) Then
            Return (FillPage(vwLocationByLocationIDSet, startRow, maxRows))
        End If

        vwLocationByLocationIDSet = New vwLocationByLocationIDDataSet
        FillPage(vwLocationByLocationIDSet, startRow, maxRows)
        dataSet.Merge(vwLocationByLocationIDSet)

        Return (0)

    End Function

    ''' <summary>
    ''' Repeats the last id stored in fillDataParameters. Without an earlier call that created the
    ''' parameters, it throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwLocationByLocationIDDataSet) As Integer Implements IvwLocationByLocationIDDataAdapter.Fill
        If (Not fillDataParameters Is Nothing) Then
            ' The stored value is turned into a string and parsed back, so it must hold a whole
            ' number within the Int64 range.
            Return Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw (New ArgumentException())
        End If
        Return (0)
    End Function

    ''' <summary>
    ''' Paged form of the id-less Fill, with the same precondition on fillDataParameters.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwLocationByLocationIDDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IvwLocationByLocationIDDataAdapter.FillPage
        If (Not fillDataParameters Is Nothing) Then
            Me.FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw (New ArgumentException())
        End If
        Return (0)
    End Function

    ''' <summary>
    ''' Builds and runs the SELECT, then adds one row to vwLocationByLocationIDSet for each record
    ''' read. Callers must already have set connDefault, AV8longLoc and the order strings. A maxRows
    ''' of -1 means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)


        m_WhereString = " WHERE " + filterString + "  TM1.[LocationID] = @longLocationID"
        ' There are three cases: no limit (maxRows < 0), the first page (TOP), or a later page
        ' (ROW_NUMBER).
        If (maxRows >= 0) Then
            ' The first page needs no row numbering. With maxRows = 5 the query is SELECT TOP 5
            ' ... in Order.
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[LocationName], TM1.[LocationID]  FROM [iLocation] TM1" + m_WhereString + "" + orderString + ""
            Else

                If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER numbers the rows in orderString's order, and the outer query keeps
                ' one window. For startRow = 10 and maxRows = 5 that is DK_PAGENUM BETWEEN 11 AND
                ' 15.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[LocationName], TM1.[LocationID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   " & _
                   "FROM [iLocation] TM1 " & m_WhereString & _
                   " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT TM1.[LocationName], TM1.[LocationID] FROM [iLocation] TM1" + m_WhereString + "" + orderString + " "
        End If

        ' The same parameter guard as in GetInternalRecordCount keeps @longLocationID at index 0
        ' for SetParameter.
        cmiLocationSelect2 = connDefault.GetCommand(scmdbuf, False)

        If (cmiLocationSelect2.IDbCommand.Parameters.Count = 0) Then
            cmiLocationSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If

        cmiLocationSelect2.SetParameter(0, AV8longLoc)

        cmiLocationSelect2.ErrorMask = cmiLocationSelect2.ErrorMask Or ErrorMask.Ignore100

        iLocationSelect2 = cmiLocationSelect2.FetchData()

        Dim iCount As Int32
        iCount = 0

        ' iCount starts at 0 and only grows, so a maxRows of -1 never matches it and reading
        ' continues to the end. Otherwise the loop stops after maxRows rows.
        While (cmiLocationSelect2.HasMoreRows AndAlso (iCount <> maxRows))

            ' Column indexes follow the SELECT list: 0 is LocationName and 1 is LocationID. The
            ' IsNull fields receive the null flags.
            Me.m_LocationName = dsDefault.Db.GetString(iLocationSelect2, 0, Me.m__LocationNameIsNull)
            Me.m_LocationID = dsDefault.Db.GetInt64(iLocationSelect2, 1, Me.m__LocationIDIsNull)


            rowiLocation = vwLocationByLocationIDSet.iLocation.NewiLocationRow()

            ' A NULL name is stored as DBNull rather than as the empty string that GetString
            ' produced.
            rowiLocation("LocationName") = IIf(Me.m__LocationNameIsNull, Convert.DBNull, Me.m_LocationName)

            AddRowIlocation()

            iCount = iCount + 1

            ' The loop condition depends on this assignment; without it the same record would be
            ' read again on each pass.
            cmiLocationSelect2.HasMoreRows = iLocationSelect2.Read()
        End While
        iLocationSelect2.Close()
        ' The store is disposed here as well as in the callers' Finally blocks; the Finally blocks
        ' make it run even if the query throws.
        Me.Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore that was created with the object; every fill and count call ends
    ''' here.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' The row is accepted right after it is added, so loaded rows are in the Unchanged state
    ''' rather than Added.
    ''' </summary>
    Private Sub AddRowIlocation()
        vwLocationByLocationIDSet.iLocation.AddiLocationRow(rowiLocation)
        rowiLocation.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting this affects the next query only; all three query builders read filterString when
    ''' they build their SQL.
    ''' </summary>
    Public Property Filter() As String Implements IvwLocationByLocationIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' The default sort is the LocationID column, ascending.
    ''' </summary>
    Private Sub Init_order_Ilocation()
        Me.Order = New ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.LocationID, True))

    End Sub

    ''' <summary>
    ''' Maps an Attribute value to its column expression through attributeNames; a value outside 0
    ''' to 1 throws.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Public Enum Attribute
        LocationID = 0
        LocationName
    End Enum

    ''' <summary>
    ''' One sort key. The column expression is resolved once, at construction, from the shared
    ''' attributeNames table.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwLocationByLocationIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Overload that defaults the direction to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwLocationByLocationIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Created once together with the adapter, using the SQL Server 2005 handler and the configured
    ''' connection string, and used by every call.
    ''' </summary>
    Dim dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Dim connDefault As ReadWriteConnection

    Dim cmiLocationSelect1 As ReadWriteCommand
    Dim iLocationSelect1 As IDataReader
    Dim cmiLocationSelect2 As ReadWriteCommand
    Dim iLocationSelect2 As IDataReader

    Private AV8longLoc As Int64
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m__LocationNameIsNull As Boolean
    Dim m__LocationIDIsNull As Boolean
    Dim m_LocationName As String
    Dim m_LocationID As Int64
    Dim resourceManager, resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Resets the per-call working fields and chooses the transaction; Fill and FillPage call it
    ''' first.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        AV8longLoc = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__LocationNameIsNull = False
        m_LocationName = ""
        m__LocationIDIsNull = False
        m_LocationID = 0

        ' A transaction obtained from the slot is replaced on each call. One assigned through the
        ' Transaction setter is kept until it is assigned again.
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            Me.daTransactionFromSlot = True
        End If
    End Sub

End Class

''' <summary>
''' Streams the matching rows as an IDataReader. The caller must Close or Dispose this object to
''' release the reader, the connection and the DataStore.
''' </summary>
Public Class vwLocationByLocationIDDataReader
    Implements IDisposable

    Dim daCurrentTransaction As IDbTransaction
    Dim daTransactionFromSlot As Boolean
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String
    Private Shared attributeNames() As String = {"TM1.[LocationID]", "TM1.[LocationName]"}
    ''' <summary>
    ''' m_Disposed makes Dispose run only once per Open; init_reader resets both flags.
    ''' </summary>
    Private m_Disposed, m_Closed As Boolean

    Public Sub New()
        Init_order_Ilocation()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Prepares for a new Open: it releases resources still held from a previous Open, resets
    ''' state, rebuilds the order strings and creates a new DataStore.
    ''' </summary>
    Private Sub init_reader()
        ' dsDefault is Nothing before the first Open, so this only applies when the object is
        ' reopened.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Builds the same unpaged SELECT as the adapter and returns the open reader. The caller reads
    ''' from it and then disposes this object, not only the returned reader.
    ''' </summary>
    Public Function Open(ByVal longLocationID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' filterString comes from the Filter property; when it was never set it is Nothing and
        ' adds nothing.
        m_WhereString = " WHERE " + filterString + "  TM1.[LocationID] = @longLocationID"

        scmdbuf = "SELECT TM1.[LocationName], TM1.[LocationID] FROM [iLocation] TM1" + m_WhereString + " " & orderString & "  "

        cmiLocationSelect3 = connDefault.GetCommand(scmdbuf, False)

        If (cmiLocationSelect3.IDbCommand.Parameters.Count = 0) Then
            cmiLocationSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If

        cmiLocationSelect3.SetParameter(0, longLocationID)

        cmiLocationSelect3.ErrorMask = cmiLocationSelect3.ErrorMask Or ErrorMask.Ignore100

        ' Without a transaction, the configured reader behavior is used. With one,
        ' CommandBehavior.Default is used, which does not close the connection when the reader
        ' closes.
        iLocationSelect3 = cmiLocationSelect3.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iLocationSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks make the connection close and the store dispose even if closing
    ''' the reader throws. Later calls do nothing until the next Open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not iLocationSelect3 Is Nothing Then iLocationSelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same as Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' The same ORDER BY builder as the adapter's: an empty list gives "", and items whose
    ''' direction differs from AscendingOrder get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttibuteConcat As String = ""
        Dim orderAttributeConcatVirg As String = ""
        If (ListOrder.Count > 0) Then
            orderAttributeConcatVirg = " ORDER BY "
        End If
        Dim orderAttribute As OrderAttribute
        For Each orderAttribute In ListOrder
            If (orderAttribute.OrderAttributeAscending = AscendingOrder) Then
                orderAttibuteConcat = orderAttibuteConcat + orderAttributeConcatVirg + " " + orderAttribute.OrderAttributeString
            Else
                orderAttibuteConcat = orderAttibuteConcat + orderAttributeConcatVirg + " " + orderAttribute.OrderAttributeString + " DESC"
            End If
            orderAttributeConcatVirg = ", "
        Next
        Return orderAttibuteConcat
    End Function


    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' The default sort is LocationID, ascending.
    ''' </summary>
    Private Sub Init_order_Ilocation()
        Me.Order = New ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.LocationID, True))

    End Sub

    ''' <summary>
    ''' Resolves an Attribute value through this class's own attributeNames table.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Public Enum Attribute
        LocationID = 0
        LocationName
    End Enum

    ''' <summary>
    ''' One sort key for the reader; its column text is taken from the reader's attributeNames
    ''' table.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwLocationByLocationIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwLocationByLocationIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Nothing until the first Open; init_reader creates a new one for each Open.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    Dim cmiLocationSelect3 As ReadWriteCommand
    Dim iLocationSelect3 As IDataReader
    ''' <summary>
    ''' The null check covers Dispose being called before any Open.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' The same transaction rule as the adapter: a transaction set explicitly is kept, and
        ' otherwise the thread slot's transaction is used.
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            Me.daTransactionFromSlot = True
        End If
    End Sub
End Class
