Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwItemByItemIDDataSet"/>
''' </summary>
Public Class vwItemByItemIDDataAdapter
    Implements IDataAdapter, IvwItemByItemIDDataAdapter
    Private vwItemByItemIDSet As vwItemByItemIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Is True when Initialize took the transaction from the thread's named data slot, and then
    ''' each later fill reads the slot again. A transaction assigned through the Transaction
    ''' property clears it and is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Holds the text that Filter derives. It is placed in both the count and select WHERE clauses
    ''' directly before the ItemID test. It stays Nothing until Filter is set, and VB string
    ''' concatenation treats Nothing as empty, so an unset filter adds nothing.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Is rebuilt from Order at the start of each fill. executePrivate replaces an empty value with
    ''' the ItemID order only when paging.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Holds a one-element array with the item ID. GetFillParameters creates it on first use, and
    ''' the Fill and FillPage overloads without an ID replay its value.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiItem As vwItemByItemIDDataSet.iItemRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment marks the transaction as owned by the caller, so Initialize
            ' will not overwrite it from the thread slot.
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
            ' Stores the caller's list itself, so later edits to it affect the next fill. A
            ' Nothing list makes that fill fail in GetOrderString when it reads Count.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' Makes the first separator the clause head and every later one a comma. An empty list
        ' never enters the loop and yields "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' For example, with ItemNo ascending then ItemID descending, AscendingOrder True gives
            ' " ORDER BY  TM1.[ItemNo],  TM1.[ItemID] DESC". False flips each direction, giving "
            ' ORDER BY  TM1.[ItemNo] DESC,  TM1.[ItemID]".
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so this stays Passthrough.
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
            ' Returns a new empty collection on each call, so mappings added to it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Copies out the tables the set already has and reads no schema from the database. A set
        ' with no tables gives an empty array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The SqlClient provider factory creates the parameter, typed Int64 to match the Long
            ' argument. Its Value stays unset until SetFillParameters runs.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongItemID As DbParameter = factory.CreateParameter
            paramlongItemID.ParameterName = "longItemID"
            paramlongItemID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramlongItemID}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal longItemID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Keeps the ID so the overloads without one can reuse it.
        fillDataParameters(0).Value = longItemID
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwItemByItemIDDataSet, ByVal longItemID As Long) As Integer Implements IvwItemByItemIDDataAdapter.Fill
        ' Initialize clears old state and settles the transaction before the connection is
        ' requested, so the connection enlists in it.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwItemByItemIDSet = dataSet
        SetFillParameters(longItemID)
        ' This is the value that executePrivate binds to @longItemID and passes to the count
        ' query.
        AV8longIte = longItemID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Taking the row count before and after returns only the rows this call added, whatever
        ' the table held already.
        Dim rowsBefore As Integer = dataSet.iItem.Rows.Count
        Try
            ' A start of 0 with maxRows -1 takes the unpaged branch. The read loop's count never
            ' reaches -1, so it reads every row.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwItemByItemIDDataSet, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwItemByItemIDSet = dataSet
        SetFillParameters(longItemID)
        AV8longIte = longItemID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 regardless of the rows read. The row total comes from GetRecordCount or the
        ' table.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longItemID As Long) As Integer Implements IvwItemByItemIDDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' This path skips Initialize. It uses the transaction left by the last fill or set
            ' through Transaction, plus the current Filter.
            SetFillParameters(longItemID)
            intTempValue = GetInternalRecordCount(longItemID)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal longItemID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Applies the same filter and ItemID test as executePrivate, so the paging arithmetic
        ' there works from a matching count.
        scmdbuf = "SELECT COUNT(*) FROM [iItem] TM1 WHERE " + filterString + "  ([ItemID] = @longItemID)  "
        cmiItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds the Int64 parameter only when the command has none yet, which keeps it from being
        ' added twice.
        If cmiItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        cmiItemSelect1.SetParameter(0, longItemID)
        cmiItemSelect1.ErrorMask = cmiItemSelect1.ErrorMask Or ErrorMask.DB
        iItemSelect1 = cmiItemSelect1.FetchData()
        ' Reads a NULL result as 0.
        If iItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iItemSelect1.GetInt32(0)
        End If
        ' Closes this reader before the select in executePrivate runs on the same connection
        ' during paging.
        iItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwItemByItemIDDataAdapter.Fill
        ' A typed set is filled directly, using the ID left in fillDataParameters. Any other set
        ' gets a fresh typed set, which is filled and then merged into it.
        vwItemByItemIDSet = TryCast(dataSet, vwItemByItemIDDataSet)
        If Not vwItemByItemIDSet Is Nothing Then
            Return Fill(vwItemByItemIDSet)
        Else
            vwItemByItemIDSet = New vwItemByItemIDDataSet
            Fill(vwItemByItemIDSet)
            dataSet.Merge(vwItemByItemIDSet)
        End If
        ' On the merge path the fresh set held only fetched rows, so this equals the number
        ' fetched.
        Return vwItemByItemIDSet.iItem.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemIDDataAdapter.FillPage
        ' Follows the same typed or merge split as Fill(DataSet), for one page.
        vwItemByItemIDSet = TryCast(dataSet, vwItemByItemIDDataSet)
        If Not vwItemByItemIDSet Is Nothing Then
            Return FillPage(vwItemByItemIDSet, startRow, maxRows)
        Else
            vwItemByItemIDSet = New vwItemByItemIDDataSet
            FillPage(vwItemByItemIDSet, startRow, maxRows)
            dataSet.Merge(vwItemByItemIDSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwItemByItemIDDataSet) As Integer Implements IvwItemByItemIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Needs a prior Fill, FillPage or GetRecordCount, or a value assigned through
            ' GetFillParameters, otherwise it throws ArgumentException. An unset Value makes
            ' ToString fail, and text that is not an integer makes Long.Parse throw.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwItemByItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Forms the base condition for the select branches. It always starts with " WHERE ".
        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID)"
        If maxRows >= 0 Then
            ' Paging by nested TOP needs a fixed order, so the code falls back to ItemID when no
            ' Order is set.
            If orderString = "" Then orderString = " ORDER BY TM1.[ItemID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive] FROM [iItem] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always begins with WHERE, so this test never holds and sWhereSep
                ' is always " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' For example, with startRow 20 and maxRows 10: 40 matching rows give
                ' m_TopRowCount 10, and 26 rows give 6. Fifteen rows give 0, so the method exits
                ' without a select and the caller's Finally disposes the store.
                Dim recordCount As Integer = GetInternalRecordCount(AV8longIte)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The inner NOT IN drops the first startRow IDs in the chosen order. The middle
                ' TOP takes the next maxRows IDs, and the outer select returns those rows in the
                ' same order. Each level repeats m_WhereString, so @longItemID appears three times
                ' against one parameter.
                scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive] FROM [iItem] TM1 WHERE TM1.[ItemID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[ItemID]  FROM [iItem] TM1" + m_WhereString + "" + sWhereSep + "TM1.[ItemID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[ItemID]  FROM [iItem] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' The unpaged branch reads all matching rows, and sorts them only when Order is
            ' non-empty.
            scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive] FROM [iItem] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        cmiItemSelect2.SetParameter(0, AV8longIte)
        cmiItemSelect2.ErrorMask = cmiItemSelect2.ErrorMask Or ErrorMask.DB
        ' The loop runs while HasMoreRows reports a current row. With maxRows 0 it reads nothing,
        ' and otherwise it stops after maxRows rows.
        iItemSelect2 = cmiItemSelect2.FetchData()
        Dim intCount As Integer = 0
        Do While cmiItemSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' Each getter reports through its flag whether the column was NULL. The IIf below then
            ' stores DBNull instead of the value, and ItemID is read as a 64-bit value.
            m_ItemID = dsDefault.Db.GetInt64(iItemSelect2, 0, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iItemSelect2, 1, m__ItemNoIsNull)
            m_ItemCheckoutLength = dsDefault.Db.GetInt32(iItemSelect2, 2, m__ItemCheckoutLengthIsNull)
            m_ItemIsInactive = dsDefault.Db.GetBoolean(iItemSelect2, 3, m__ItemIsInactiveIsNull)

            rowiItem = vwItemByItemIDSet.iItem.NewiItemRow()
            rowiItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowiItem("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
            rowiItem("ItemCheckoutLength") = IIf(m__ItemCheckoutLengthIsNull, Convert.DBNull, m_ItemCheckoutLength)
            rowiItem("ItemIsInactive") = IIf(m__ItemIsInactiveIsNull, Convert.DBNull, m_ItemIsInactive)
            AddRowIitem()
            intCount = intCount + 1
            cmiItemSelect2.HasMoreRows = iItemSelect2.Read()
        Loop
        iItemSelect2.Close()
        ' Disposes the store here, and the calling Fill or FillPage disposes it again in its
        ' Finally block.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIitem()
        vwItemByItemIDSet.iItem.AddiItemRow(rowiItem)
        ' Marks the row Unchanged so rows just read do not count as pending inserts.
        rowiItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwItemByItemIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Converts the filter once when it is set. The next count or fill uses the new text.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iitem()
        ' Starts with an empty list, so the ORDER BY is left off unless paging supplies ItemID.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Is indexed by Attribute values, so entries must stay in the enum's order.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ItemID]", "TM1.[ItemNo]", "TM1.[ItemCheckoutLength]", "TM1.[ItemIsInactive]"}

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
            ' Fixes the column text at construction. Changing OrderAttributeName later does not
            ' update it.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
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
        ''' <summary>
        ''' Values 0 to 3 index attributeNames.
        ''' </summary>
        ItemID
        ItemNo
        ItemCheckoutLength
        ItemIsInactive
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwItemByItemIDDataAdapter.Attribute) As String
        ' A value outside 0 to 3 throws IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Resets every per-fill field so values from an earlier fill cannot reach this one.
        AV8longIte = 0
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
        ' With no transaction, or one that came from the slot last time, this reads the current
        ' thread's slot again. The flag is set after the property setter has cleared it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_ItemID As Long
    Private m_ItemNo As String
    Private m_ItemCheckoutLength As Integer
    Private m_ItemIsInactive As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemCheckoutLengthIsNull As Boolean
    Private m__ItemIsInactiveIsNull As Boolean
    Private AV8longIte As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Is created with the adapter and shared by all its calls. Cleanup disposes it after every
    ''' fill or count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiItemSelect1 As ReadWriteCommand
    Private iItemSelect1 As IDataReader
    Private cmiItemSelect2 As ReadWriteCommand
    Private iItemSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Iitem()
        ' Built from the empty list, this gives "" for both. Each fill rebuilds them.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
