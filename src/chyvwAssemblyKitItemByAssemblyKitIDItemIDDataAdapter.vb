' Reads the iAssemblyKitItem rows that match one assembly kit id and one item id, either into a
' typed data set through an IDataAdapter implementation or as a raw IDataReader. Both classes
' build the SELECT text at run time from an optional filter string, the fixed key condition and an
' ORDER BY clause built from a list of OrderAttribute entries. They then bind the two Int64 keys
' as @longItemID and @longAssemblyKitID. The adapter's Fill and FillPage run Initialize, which
' picks up the thread-slot transaction when none was set, and then executePrivate, which runs the
' query, copies each row and disposes the data store. The reader creates a fresh data store on
' every Open and releases the reader, connection and store together in Dispose. Per-call state
' lives in instance fields, so an instance serves one call at a time.
Option Explicit On
Option Strict On
Imports System.Threading

''' -----------------------------------------------------------------------------
''' <summary>
''' Default Data Adapter for vwAssemblyKitItemByAssemblyKitIDItemID view
''' </summary>
''' -----------------------------------------------------------------------------
Public Class vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter
    Implements IDataAdapter, IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter

#Region "Private Members"
    ''' <summary>
    ''' Target typed data set for executePrivate and AddRowIassemblykititem. It is reassigned on
    ''' every Fill or FillPage call, so rows always go to the set passed to the latest call.
    ''' </summary>
    Private vwAssemblyKitItemByAssemblyKitIDItemIDSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection. It is either set by the caller or taken from
    ''' the thread slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. Initialize then refreshes it on
    ''' each call, while a transaction set through the property is kept as is.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Prepared form of filterCondition, concatenated straight after " WHERE ". When Filter was
    ''' never set it is Nothing, which VB string concatenation treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Cached two-entry parameter array: index 0 holds the assembly kit id and index 1 the item id.
    ''' It also remembers the last key values for the parameterless Fill and FillPage overloads.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Row under construction, shared between executePrivate, which fills it, and
    ''' AddRowIassemblykititem, which adds it.
    ''' </summary>
    Dim rowiAssemblyKitItem As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet.iAssemblyKitItemRow

    Private m_RecordCount As Integer
    Private m_AssemblyKitItemQuantity As Integer
    Private m_AssemblyKitID As Integer
    ''' <summary>
    ''' Key values copied by Fill and FillPage so that executePrivate, which takes only paging
    ''' arguments, can bind them.
    ''' </summary>
    Private AV8longAss As Long
    Private AV9longIte As Long

    Private m_AssemblyKitItemID As Long
    Private m_ItemID As Long

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags written ByRef by Db.GetInt64 and Db.GetInt32 for the current row. executePrivate
    ''' turns a set flag into DBNull in the typed row.
    ''' </summary>
    Private m__AssemblyKitItemIDIsNull As Boolean
    Private m__AssemblyKitItemQuantityIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__AssemblyKitIDIsNull As Boolean

#End Region

    ' Strongly typed Attribute Enumeration
    Enum Attribute
        ''' <summary>
        ''' Member positions must match the entries of attributeNames, because OrderAttribute and
        ''' GetAttributeName index that array with CInt of the enum value.
        ''' </summary>
        ItemID
        AssemblyKitItemID
        AssemblyKitItemQuantity
    End Enum

    ''' <summary>
    ''' Column expressions, qualified with the TM1 alias that every generated SELECT uses. Adding an
    ''' Attribute member without a matching entry here would make CInt(attribute) run past the
    ''' array.
    ''' </summary>
    Private Shared attributeNames As String() = _
        New String() {"TM1.[ItemID]", _
        "TM1.[AssemblyKitItemID]", _
        "TM1.[AssemblyKitItemQuantity]"}

#Region "Constructor"

    ''' <summary>
    ''' Creates the data store for SQL Server through the SqlClient provider, the configured
    ''' connection string and the transaction slot name, then installs the default sort and
    ''' precomputes its ORDER BY text.
    ''' </summary>
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore( _
            New Deklarit.Data.SqlServer2005Handler, _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        Call Init_order_Iassemblykititem()
        orderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, False)
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Setting a transaction explicitly clears daTransactionFromSlot, so Initialize will not
    ''' overwrite it with the thread-slot transaction.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ' Order Attribute
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ''' <summary>
        ''' Resolves the column expression once at construction, so GetOrderString only reads
        ''' OrderAttributeString.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        ''' <summary>
        ''' Defaults to ascending, the same as passing True to the two-argument constructor.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    ''' <summary>
    ''' Stores the list reference itself. Fill and FillPage recompute the order strings on each
    ''' call, so changes made to the list before a call take effect.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#End Region

#Region "SQL Order String"

    ''' <summary>
    ''' Builds an ORDER BY clause. Entries whose ascending flag equals AscendingOrder are emitted
    ''' plain and the others get DESC. For the default order [ItemID asc, AssemblyKitItemID asc],
    ''' True gives " ORDER BY  TM1.[ItemID],  TM1.[AssemblyKitItemID]" and False gives the same
    ''' columns each with DESC. Each entry must be this class's OrderAttribute, or the CType throws
    ''' InvalidCastException.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim iOrderEnum As System.Collections.IEnumerator
        Dim oOrderString As String = ""
        Dim sOrderSeparator As String = ""
        ' An empty list leaves the separator empty and the loop never runs, so the result is ""
        ' and the queries get no ORDER BY. A Nothing list throws at Count.
        If ListOrder.Count > 0 Then
            sOrderSeparator = " ORDER BY "
        End If
        Try
            iOrderEnum = ListOrder.GetEnumerator
            While iOrderEnum.MoveNext
                If (CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.OrderAttribute).OrderAttributeAscending = AscendingOrder) Then
                    oOrderString += sOrderSeparator + " " + CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.OrderAttribute).OrderAttributeString
                Else
                    oOrderString += sOrderSeparator + " " + CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.OrderAttribute).OrderAttributeString + " DESC"
                End If
                ' Only the first entry gets " ORDER BY ". Every later entry is joined with a
                ' comma.
                sOrderSeparator = ", "
            End While
        Finally
            ' ArrayList enumerators are not required to be disposable, so Dispose is called only
            ' when the enumerator supports it.
            If TypeOf iOrderEnum Is IDisposable Then
                CType(iOrderEnum, IDisposable).Dispose()
            End If
        End Try
        Return oOrderString

    End Function

#End Region

#Region "Schema Table Mapping"

    ''' <summary>
    ''' Reports a fixed value, and the setter discards any assignment.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' do nothing
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every access, so mappings added through this property are
    ''' not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New Global.System.Data.Common.DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet without reading any schema from the database.
    ''' schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema

        Dim rowCount As Integer = dataSet.Tables.Count
        ' Sized Count - 1 because VB array bounds are upper indexes. An empty data set gives New
        ' DataTable(-1) {}, a zero-length array.
        Dim returnTable As System.Data.DataTable() = New System.Data.DataTable(rowCount - 1) {}

        dataSet.Tables.CopyTo(returnTable, 0)
        Return returnTable

    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update

        ' The adapter only reads, so Update always throws.
        Throw New InvalidOperationException()

    End Function

#End Region

#Region "Private Methods for Fill operations"

#Region "Fill Data Parameters"

    ''' <summary>
    ''' Builds the parameter pair once through the SqlClient factory and caches it. The values stay
    ''' unset until SetFillParameters assigns them.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim selectParams As Data.Common.DbParameter = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter
            selectParams.ParameterName = "longAssemblyKitID"
            selectParams.DbType = DbType.Int64
            Dim selectParams0 As Data.Common.DbParameter = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter
            selectParams0.ParameterName = "longItemID"
            selectParams0.DbType = DbType.Int64

            Me.fillDataParameters = New Data.Common.DbParameter() {selectParams, selectParams0}
        End If
        Return Me.fillDataParameters
    End Function

#End Region

#Region "SetFillParameters"

    ''' <summary>
    ''' Writes the key values into the cached parameters in the order of GetFillParameters: assembly
    ''' kit id at 0, item id at 1.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longAssemblyKitID As Long, ByVal longItemID As Long)
        If (fillDataParameters Is Nothing) Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = longAssemblyKitID
        Me.fillDataParameters(1).Value = longItemID
    End Sub

#End Region

#Region "Fill"

    ''' <summary>
    ''' Appends every matching row to dataSet and returns how many rows were added.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
                ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, _
                ByVal longAssemblyKitID As Long, ByVal longItemID As Long) _
                As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.Fill
        ' Initialize must run before the connection is requested, because it may load the
        ' thread-slot transaction that GetReadWriteConnection receives.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwAssemblyKitItemByAssemblyKitIDItemIDSet = dataSet
        SetFillParameters(longAssemblyKitID, longItemID)
        ' Keeps the keys in fields for executePrivate, and also stores them in fillDataParameters
        ' for later parameterless calls.
        AV8longAss = longAssemblyKitID
        AV9longIte = longItemID
        ' Recomputed on each call so that any change to Order since construction is honoured.
        Me.orderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, False)
        ' Counted before the query because dataSet may already hold rows. With 3 rows before and 5
        ' after, Fill returns 2.
        Dim rowsBefore As Integer = dataSet.iAssemblyKitItem.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select the unlimited query shape in executePrivate and
            ' never stop its row loop early.
            Call executePrivate(0, -1)
        Finally
            ' executePrivate already calls Cleanup on success. This Finally also releases the data
            ' store when the query or row copying throws.
            Cleanup()
        End Try

        Return dataSet.iAssemblyKitItem.Rows.Count - rowsBefore

    End Function

#End Region

#Region "Fill Page"

    ''' <summary>
    ''' Appends one page of matching rows, starting after startRow rows in the current sort order
    ''' and holding at most maxRows rows.
    ''' </summary>
    Public Overridable Overloads Function FillPage( _
                ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, _
                ByVal longAssemblyKitID As Long, ByVal longItemID As Long, _
                ByVal startRow As Integer, ByVal maxRows As Integer) _
                As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwAssemblyKitItemByAssemblyKitIDItemIDSet = dataSet
        SetFillParameters(longAssemblyKitID, longItemID)
        AV8longAss = longAssemblyKitID
        AV9longIte = longItemID
        Me.orderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetOrderString(Order, False)
        Try
            Call executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        ' Returns 0 whatever number of rows was added. Callers needing the count must compare row
        ' counts themselves.
        Return 0

    End Function

#End Region

#Region "Get Record Count"

    ''' <summary>
    ''' Counts matching rows without filling a data set. It also stores the keys for the
    ''' parameterless Fill and FillPage overloads.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
                ByVal longAssemblyKitID As Long, ByVal longItemID As Long) _
                As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.GetRecordCount
        Try
            SetFillParameters(longAssemblyKitID, longItemID)
            GetRecordCount = GetInternalRecordCount(longAssemblyKitID, longItemID)
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same filter and key condition as executePrivate, so the count
    ''' matches what an unlimited Fill would add.
    ''' </summary>
    Private Function GetInternalRecordCount( _
                ByVal longAssemblyKitID As Long, ByVal longItemID As Long _
                ) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim whereString As String = " WHERE " + filterString + "  " + "([ItemID] = @longItemID) AND (" + "[AssemblyKitID] = @longAssemblyKitID" + ")"

        scmdbuf = "SELECT COUNT(*) FROM [iAssemblyKitItem] TM1" + whereString + "  "
        cmiAssemblyKitItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds the two parameters only when the command has none, so a command that already
        ' carries them does not get duplicates.
        If (cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        ' The indexes follow the order in which the parameters were added: item id at 0 and
        ' assembly kit id at 1. This is the reverse of fillDataParameters.
        cmiAssemblyKitItemSelect1.SetParameter(0, longItemID)
        cmiAssemblyKitItemSelect1.SetParameter(1, longAssemblyKitID)
        ' The bitwise Or adds NoRowsReturned while keeping any flags already set on the command.
        cmiAssemblyKitItemSelect1.ErrorMask = Deklarit.Data.ErrorMask.NoRowsReturned Or cmiAssemblyKitItemSelect1.ErrorMask
        iAssemblyKitItemSelect1 = cmiAssemblyKitItemSelect1.FetchData()

        ' A DBNull count is reported as 0 rather than raising an error from GetInt32.
        If iAssemblyKitItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iAssemblyKitItemSelect1.GetInt32(0)
        End If
        iAssemblyKitItemSelect1.Close()

        Return m_RecordCount

    End Function

#End Region

#Region "IDataAdapter Implementation"

    ''' <summary>
    ''' Fills a typed data set directly. For any other DataSet it fills a temporary typed set,
    ''' merges it into dataSet and returns the temporary set's row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.Fill

        vwAssemblyKitItemByAssemblyKitIDItemIDSet = TryCast(dataSet, vwAssemblyKitItemByAssemblyKitIDItemIDDataSet)
        If Not (vwAssemblyKitItemByAssemblyKitIDItemIDSet Is Nothing) Then
            Return Fill(vwAssemblyKitItemByAssemblyKitIDItemIDSet)
        Else
            Dim typedDataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
            typedDataSet = New vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
            Fill(typedDataSet)
            dataSet.Merge(typedDataSet)
            ' The count is taken from the temporary set, which started empty, so it equals the
            ' number of rows fetched.
            Return typedDataSet.iAssemblyKitItem.Rows.Count
        End If

    End Function
    ''' <summary>
    ''' Same dispatch as Fill(DataSet) for one page, and it returns 0 on both paths.
    ''' </summary>
    Public Overridable Overloads Function FillPage( _
        ByVal dataSet As System.Data.DataSet, _
        ByVal startRow As Integer, ByVal maxRows As Integer) _
        As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.FillPage

        vwAssemblyKitItemByAssemblyKitIDItemIDSet = TryCast(dataSet, vwAssemblyKitItemByAssemblyKitIDItemIDDataSet)
        If Not (vwAssemblyKitItemByAssemblyKitIDItemIDSet Is Nothing) Then
            Return FillPage(vwAssemblyKitItemByAssemblyKitIDItemIDSet, startRow, maxRows)
        Else
            Dim typedDataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
            typedDataSet = New vwAssemblyKitItemByAssemblyKitIDItemIDDataSet
            Me.FillPage(typedDataSet, startRow, maxRows)
            dataSet.Merge(typedDataSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Repeats the query with the keys remembered in fillDataParameters by an earlier keyed Fill,
    ''' FillPage or GetRecordCount. It throws ArgumentException when no parameters were ever built.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet) As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.Fill
        If Not (Me.fillDataParameters Is Nothing) Then
            ' The values are stored as Object and turned back into Long through ToString and
            ' Long.Parse.
            Return Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), Long.Parse(Me.fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Paged form of the parameterless Fill, with the same dependence on remembered key values.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwAssemblyKitItemByAssemblyKitIDItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.FillPage
        If Not (Me.fillDataParameters Is Nothing) Then
            Me.FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), Long.Parse(Me.fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
#End Region

#Region "executePrivate"

    ''' <summary>
    ''' Chooses one of three SELECT shapes from the paging arguments, binds the keys from AV9longIte
    ''' and AV8longAss, and appends each fetched row to the target data set. It disposes the data
    ''' store when it finishes.
    ''' </summary>
    Public Sub executePrivate( _
                ByVal startRow As Integer, _
                ByVal maxRows As Integer)

        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID) AND (TM1.[AssemblyKitID] = @longAssemblyKitID)"
        ' A negative maxRows means no limit. maxRows >= 0 with startRow 0 uses TOP, and any other
        ' startRow uses a ROW_NUMBER window.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' TOP n returns the first maxRows rows in orderString order. With maxRows 0 the
                ' query asks for no rows and the loop below exits at once.
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[AssemblyKitItemID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID], TM1.[AssemblyKitID]  FROM [iAssemblyKitItem] TM1" + m_WhereString + "" + orderString + ""
            Else
                If (m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" "))) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Numbers rows by orderString and keeps the numbers from startRow + 1 to startRow
                ' + maxRows. For example, startRow 20 and maxRows 10 give DK_PAGENUM between 21
                ' and 30. An empty orderString would leave OVER ( ) without the ORDER BY that
                ' ROW_NUMBER requires.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[AssemblyKitItemID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID], TM1.[AssemblyKitID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   FROM [iAssemblyKitItem] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            ' Unlimited form: the filtered rows in orderString order.
            scmdbuf = "SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID], TM1.[AssemblyKitID] FROM [iAssemblyKitItem] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiAssemblyKitItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmiAssemblyKitItemSelect2.IDbCommand.Parameters.Count = 0) Then
            cmiAssemblyKitItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiAssemblyKitItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        ' Index 0 is @longItemID and index 1 is @longAssemblyKitID, the order in which the
        ' parameters were added above.
        cmiAssemblyKitItemSelect2.SetParameter(0, AV9longIte)
        cmiAssemblyKitItemSelect2.SetParameter(1, AV8longAss)
        cmiAssemblyKitItemSelect2.ErrorMask = Deklarit.Data.ErrorMask.NoRowsReturned Or cmiAssemblyKitItemSelect2.ErrorMask
        iAssemblyKitItemSelect2 = cmiAssemblyKitItemSelect2.FetchData()

        Dim index As Integer = 0
        ' Stops when the reader runs out of rows or index reaches maxRows. With maxRows -1, index
        ' never equals it, so every row is read.
        While cmiAssemblyKitItemSelect2.HasMoreRows AndAlso (index <> maxRows)
            ' The column indexes follow the SELECT lists above: AssemblyKitItemID,
            ' AssemblyKitItemQuantity, ItemID, AssemblyKitID. Any change to those lists must
            ' change these indexes too.
            m_AssemblyKitItemID = dsDefault.Db.GetInt64(iAssemblyKitItemSelect2, 0, m__AssemblyKitItemIDIsNull)
            m_AssemblyKitItemQuantity = dsDefault.Db.GetInt32(iAssemblyKitItemSelect2, 1, m__AssemblyKitItemQuantityIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iAssemblyKitItemSelect2, 2, m__ItemIDIsNull)
            m_AssemblyKitID = dsDefault.Db.GetInt32(iAssemblyKitItemSelect2, 3, m__AssemblyKitIDIsNull)

            ' Only AssemblyKitItemID and AssemblyKitItemQuantity are copied into the row. The
            ' other two columns are read but not stored.
            rowiAssemblyKitItem = vwAssemblyKitItemByAssemblyKitIDItemIDSet.iAssemblyKitItem.NewiAssemblyKitItemRow
            ' IIf evaluates both branches and returns Object, so DBNull.Value or the boxed value
            ' can be assigned to the untyped column indexer.
            rowiAssemblyKitItem("AssemblyKitItemID") = IIf(m__AssemblyKitItemIDIsNull, DBNull.Value, m_AssemblyKitItemID)
            rowiAssemblyKitItem("AssemblyKitItemQuantity") = IIf(m__AssemblyKitItemQuantityIsNull, DBNull.Value, m_AssemblyKitItemQuantity)
            AddRowIassemblykititem()

            index += 1
            ' HasMoreRows is refreshed from Read after each row, so the loop condition sees
            ' whether the next row exists.
            cmiAssemblyKitItemSelect2.HasMoreRows = iAssemblyKitItemSelect2.Read()

        End While

        iAssemblyKitItemSelect2.Close()

        ' Releases the data store right after reading. Fill and FillPage call Cleanup again from
        ' their Finally blocks.
        Cleanup()
    End Sub

#End Region

#Region "Cleanup"

    ''' <summary>
    ''' Disposes dsDefault, which the adapter creates only in its constructor.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#End Region

#Region "AddRowIassemblykititem"

    Private Sub AddRowIassemblykititem()

        vwAssemblyKitItemByAssemblyKitIDItemIDSet.iAssemblyKitItem.AddiAssemblyKitItemRow(rowiAssemblyKitItem)
        ' Marks each added row as Unchanged, so the filled data set reports no pending inserts.
        rowiAssemblyKitItem.AcceptChanges()

    End Sub

#End Region

#End Region

#Region "Query Filter"

    ''' <summary>
    ''' Setting the filter also rebuilds filterString. Reading it returns the raw value that was
    ''' assigned.
    ''' </summary>
    Public Property Filter() As String Implements IvwAssemblyKitItemByAssemblyKitIDItemIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Assign user passed value
            filterCondition = Value
            ' Prepare WHERE string to be used in SQL statements
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Default Order Initialization"

    Private Sub Init_order_Iassemblykititem()
        ' The default sort is ItemID ascending, then AssemblyKitItemID ascending. Every row shares
        ' the item id, so AssemblyKitItemID gives paging a fixed row sequence.
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.ItemID, True))
        Order.Add(New OrderAttribute(Attribute.AssemblyKitItemID, True))
    End Sub

#End Region

#Region "Get Attribute Name"

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
#End Region

#Region "Private Variable Declaration and Initialization"

    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiAssemblyKitItemSelect1 As Deklarit.Data.ReadWriteCommand
    Dim iAssemblyKitItemSelect1 As System.Data.IDataReader
    Dim cmiAssemblyKitItemSelect2 As Deklarit.Data.ReadWriteCommand
    Dim iAssemblyKitItemSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Resets the per-call fields before each Fill or FillPage and picks up the thread transaction
    ''' when appropriate.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Non DB related
        AV8longAss = 0
        AV9longIte = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__AssemblyKitItemIDIsNull = False
        m_AssemblyKitItemID = 0
        m__AssemblyKitItemQuantityIsNull = False
        m_AssemblyKitItemQuantity = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__AssemblyKitIDIsNull = False
        m_AssemblyKitID = 0

        'Get current thread transaction: used when caller code has not set the Transaction
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Reloads the transaction stored in the thread's named data slot. This happens when no
            ' transaction was set or when the current one came from that slot.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must follow the assignment, because the Transaction setter has just cleared the
            ' flag.
            Me.daTransactionFromSlot = True
        End If

    End Sub
#End Region

End Class

''' -----------------------------------------------------------------------------
''' <summary>
''' Default Data Reader for vwAssemblyKitItemByAssemblyKitIDItemID view
''' </summary>
''' -----------------------------------------------------------------------------
Public Class vwAssemblyKitItemByAssemblyKitIDItemIDDataReader
    Implements IDisposable

#Region "Private Members"
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' Same meaning as in the adapter: True when the transaction came from the thread slot and
    ''' should be refreshed on each Open.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Closed-state flag set by init_reader, Initialize and Open. The shown members only write it.
    ''' </summary>
    Private m_Closed As Boolean

#End Region

    ' Strongly typed Attribute Enumeration
    Enum Attribute
        ItemID
        AssemblyKitItemID
        AssemblyKitItemQuantity
    End Enum

    ''' <summary>
    ''' Independent copy of the adapter's column list, indexed by this class's own Attribute enum.
    ''' </summary>
    Private Shared attributeNames As String() = _
     New String() {"TM1.[ItemID]", _
        "TM1.[AssemblyKitItemID]", _
        "TM1.[AssemblyKitItemQuantity]"}

#Region "Constructor"

    ''' <summary>
    ''' Sets the default order only. The data store is created later by init_reader on each Open.
    ''' </summary>
    Public Sub New()
        Init_order_Iassemblykititem()
        orderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.GetOrderString(Order, True)
        reverseOrderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.GetOrderString(Order, False)

    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Prepares a fresh data store for Open. An existing store is released first through Dispose,
    ''' then Initialize resolves the transaction and the order strings are rebuilt from Order.
    ''' </summary>
    Private Sub init_reader()
        If Not (dsDefault Is Nothing) Then Dispose()
        Initialize()
        orderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.GetOrderString(Order, True)
        reverseOrderString = vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore( _
                New Deklarit.Data.SqlServer2005Handler, _
                "System.Data.SqlClient", _
                Configuration.ConnectionString, _
                DeklaritTransaction.TransactionSlotName)
        ' Cleared after the new store exists so that a later Dispose releases this store, even
        ' when Dispose already ran for the previous one.
        m_Disposed = False
        ' Marks the reader closed until Open sets the flag to False right after init_reader
        ' returns.
        m_Closed = True

    End Sub

#End Region

#End Region

#Region "Public Properties"

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Open"

    ''' <summary>
    ''' Runs the unlimited query for the two keys and returns the open data reader. The caller reads
    ''' from it, and Dispose or Close later closes the reader, the connection and the store.
    ''' </summary>
    Public Function Open(ByVal longAssemblyKitID As Long, ByVal longItemID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same WHERE text as the adapter: the prepared filter followed by the key condition on
        ' TM1.
        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID) AND (TM1.[AssemblyKitID] = @longAssemblyKitID)"
        scmdbuf = "SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitItemQuantity], TM1.[ItemID], TM1.[AssemblyKitID] FROM [iAssemblyKitItem] TM1" + m_WhereString + " " + orderString + "  "
        cmiAssemblyKitItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Adds the two parameters only when the command has none, so a command that already
        ' carries them does not get duplicates.
        If (cmiAssemblyKitItemSelect3.IDbCommand.Parameters.Count = 0) Then
            cmiAssemblyKitItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiAssemblyKitItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        ' Item id at 0 and assembly kit id at 1, matching the order in which the parameters were
        ' added.
        cmiAssemblyKitItemSelect3.SetParameter(0, longItemID)
        cmiAssemblyKitItemSelect3.SetParameter(1, longAssemblyKitID)
        cmiAssemblyKitItemSelect3.ErrorMask = Deklarit.Data.ErrorMask.NoRowsReturned Or cmiAssemblyKitItemSelect3.ErrorMask
        ' Uses Configuration.ReaderCommandBehavior only when there is no transaction, and
        ' CommandBehavior.Default inside one. The IIf result is Object and must be cast back.
        iAssemblyKitItemSelect3 = cmiAssemblyKitItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iAssemblyKitItemSelect3
    End Function


#End Region

#Region "Implements IDisposable"
    ''' <summary>
    ''' Dispose this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_Disposed makes repeat calls do nothing until init_reader clears the flag again.
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Try/Finally blocks let each later release step run even when an earlier one
            ' throws: the reader first, then the connection, then the store.
            Try
                If Not (iAssemblyKitItemSelect3 Is Nothing) Then iAssemblyKitItemSelect3.Close()
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

#End Region

#Region "Close"

    ''' <summary>
    ''' Alias for Dispose, so closing releases the same resources.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

#End Region

#Region "Order Attribute"

    ''' <summary>
    ''' Separate type from the adapter's OrderAttribute. This class's GetOrderString casts to this
    ''' type, so adapter entries placed in this Order list throw InvalidCastException.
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
    ''' Read by init_reader on each Open, so changes made before Open apply to that query.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#End Region

#Region "SQL Order String"

    ''' <summary>
    ''' Same clause building as the adapter's GetOrderString, but over this class's OrderAttribute.
    ''' An empty list gives "" and a mismatched ascending flag adds DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim iOrderEnum As System.Collections.IEnumerator
        Dim oOrderString As String = ""
        Dim sOrderSeparator As String = ""
        If ListOrder.Count > 0 Then
            sOrderSeparator = " ORDER BY "
        End If
        Try
            iOrderEnum = ListOrder.GetEnumerator
            While iOrderEnum.MoveNext
                If (CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.OrderAttribute).OrderAttributeAscending = AscendingOrder) Then
                    oOrderString += sOrderSeparator + " " + CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.OrderAttribute).OrderAttributeString
                Else
                    oOrderString += sOrderSeparator + " " + CType(iOrderEnum.Current, vwAssemblyKitItemByAssemblyKitIDItemIDDataReader.OrderAttribute).OrderAttributeString + " DESC"
                End If
                sOrderSeparator = ", "
            End While
        Finally
            If TypeOf iOrderEnum Is System.IDisposable Then
                CType(iOrderEnum, IDisposable).Dispose()
            End If
        End Try
        Return oOrderString

    End Function

#End Region

#Region "Query Filter"

    ''' <summary>
    ''' Setting the filter rebuilds filterString, which the next Open places after " WHERE ".
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Assign user passed value
            filterCondition = Value
            ' Prepare WHERE string to be used in SQL statements
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Default Order Initialization"

    ''' <summary>
    ''' The reader's default sort is ItemID ascending only, with no second key.
    ''' </summary>
    Private Sub Init_order_Iassemblykititem()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.ItemID, True))
    End Sub

#End Region

#Region "Get Attribute Name"

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

#End Region

#Region "Cleanup"

    ''' <summary>
    ''' Checks for Nothing because Dispose can run before any Open has created a store.
    ''' </summary>
    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub

#End Region

#Region "Private Variable Declaration and Initialization"

    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiAssemblyKitItemSelect3 As Deklarit.Data.ReadWriteCommand
    Dim iAssemblyKitItemSelect3 As System.Data.IDataReader

    ''' <summary>
    ''' Resets the per-call fields and resolves the thread-slot transaction. It runs from
    ''' init_reader before the new data store is created.
    ''' </summary>
    Private Sub Initialize()

        ' Non DB related
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        'Get current thread transaction: used when caller code has not set the Transaction
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Same thread-slot lookup as the adapter's Initialize, and again the flag must be set
            ' after the property assignment.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If

    End Sub
#End Region

End Class
