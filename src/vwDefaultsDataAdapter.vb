Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwDefaultsDataSet"/>
''' </summary>
Public Class vwDefaultsDataAdapter
    Implements IDataAdapter, IvwDefaultsDataAdapter
    ''' <summary>
    ''' Typed data set that the current Fill or FillPage writes into; executePrivate and
    ''' AddRowXdefaults both read it.
    ''' </summary>
    Private vwDefaultsSet As vwDefaultsDataSet
    ''' <summary>
    ''' Transaction used when a connection is requested; it is set either by the Transaction
    ''' property or by Initialize from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
    ''' on each fill; assigning Transaction resets it to False and keeps the caller's transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Filter text from QueryHelper.AddFilterString, placed right after WHERE in both the count and
    ''' the select queries; until Filter is set it is Nothing, which VB string concatenation treats
    ''' as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause rebuilt from Order at each fill; it is "" when Order is empty.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached one-parameter array holding the last key; the Fill and FillPage overloads that take
    ''' no key read its Value.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being built in executePrivate and handed to AddRowXdefaults.
    ''' </summary>
    Private rowxDefaults As vwDefaultsDataSet.xDefaultsRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as supplied by the caller, so Initialize does not replace it
            ' with the one in the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            ' Fill and FillPage rebuild the order strings from this list on every call, so a
            ' change takes effect on the next fill.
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
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' Example: Order holding DefaultKey ascending and then DefaultID descending gives " ORDER
        ' BY  TM1.[DefaultKey],  TM1.[DefaultID] DESC" with AscendingOrder True; with False the
        ' DESC moves to DefaultKey, so False reverses every direction.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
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
            ' Always Passthrough; the setter discards the value assigned.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Always Ignore; as above, the setter keeps nothing.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection on each call, so mappings added through it are not kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in dataSet, copied into an array; the set is left unchanged
        ' and schemaType is not used; with no tables the upper bound -1 gives an empty array.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once per adapter through the SqlClient provider factory; later calls return the
        ' same array, so a Value set on it is what the key-less Fill and FillPage overloads use.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrKey As DbParameter = factory.CreateParameter
            paramstrKey.ParameterName = "strKey"
            paramstrKey.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrKey}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strKey As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Stores the key so the key-less overloads can repeat this query.
        fillDataParameters(0).Value = strKey
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.Fill
        ' Initialize has to run first: it resets the working fields and takes the thread-slot
        ' transaction before GetReadWriteConnection reads daCurrentTransaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwDefaultsSet = dataSet
        SetFillParameters(strKey)
        ' executePrivate binds @strKey from this field, and it passes the field on when it counts
        ' rows for a later page.
        AV8strKey = strKey
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The count is taken before loading so that only the rows added by this call are returned;
        ' for example, 3 rows before and 5 read returns 5, not 8.
        Dim rowsBefore As Integer = dataSet.xDefaults.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects every matching row, with no TOP in the query and
            ' no limit in the read loop.
            executePrivate(0, -1)
        Finally
            ' Cleanup disposes dsDefault even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xDefaults.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwDefaultsSet = dataSet
        SetFillParameters(strKey)
        AV8strKey = strKey
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' Passes the page bounds through; executePrivate picks the query shape from them.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Unlike Fill, this path does not call Initialize, so it uses daCurrentTransaction as
            ' it already stands.
            SetFillParameters(strKey)
            intTempValue = GetInternalRecordCount(strKey)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strKey As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same filter and key condition as executePrivate, so the count equals what a
        ' full Fill would load.
        scmdbuf = "SELECT COUNT(*) FROM [xDefaults] TM1 WHERE " + filterString + "  ([DefaultKey] like '%' + @strKey + '%')  "
        cmxDefaultsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds @strKey only when the command has no parameter yet, so a command that already
        ' carries it does not get a second one.
        If cmxDefaultsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxDefaultsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.String, 50))
        End If
        ' The value bound is strKey after StringUtil.RTrim and StringUtil.PadRight with width 50
        ' and "%", the size declared for @strKey; the SQL wraps it in '%' on both sides, so the
        ' match can fall anywhere inside DefaultKey.
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        cmxDefaultsSelect1.SetParameter(0, lV8strKey)
        cmxDefaultsSelect1.ErrorMask = cmxDefaultsSelect1.ErrorMask Or ErrorMask.DB
        xDefaultsSelect1 = cmxDefaultsSelect1.FetchData()
        ' A DBNull count is read as 0.
        If xDefaultsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xDefaultsSelect1.GetInt32(0)
        End If
        xDefaultsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwDefaultsDataAdapter.Fill
        ' TryCast gives Nothing for any data set that is not a vwDefaultsDataSet, which selects
        ' the merge path.
        vwDefaultsSet = TryCast(dataSet, vwDefaultsDataSet)
        If Not vwDefaultsSet Is Nothing Then
            ' A typed set goes to the key-less overload, which needs fillDataParameters already
            ' set.
            Return Fill(vwDefaultsSet)
        Else
            vwDefaultsSet = New vwDefaultsDataSet
            Fill(vwDefaultsSet)
            ' Merge copies the loaded xDefaults rows into the caller's set; the count returned is
            ' the row count of the temporary typed set.
            dataSet.Merge(vwDefaultsSet)
        End If
        Return vwDefaultsSet.xDefaults.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        vwDefaultsSet = TryCast(dataSet, vwDefaultsDataSet)
        If Not vwDefaultsSet Is Nothing Then
            Return FillPage(vwDefaultsSet, startRow, maxRows)
        Else
            vwDefaultsSet = New vwDefaultsDataSet
            FillPage(vwDefaultsSet, startRow, maxRows)
            dataSet.Merge(vwDefaultsSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwDefaultsDataSet) As Integer Implements IvwDefaultsDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Reuses the key stored by the last SetFillParameters call or assigned through
            ' GetFillParameters.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' WHERE clause shared by all three query shapes, with filterString placed before the key
        ' test.
        m_WhereString = " WHERE " + filterString + "  (TM1.[DefaultKey] like '%' + @strKey + '%')"
        ' maxRows 0 or more requests a page; a negative value requests all rows.
        If maxRows >= 0 Then
            ' Paging needs a fixed row order; when Order is empty, rows are ordered by DefaultID.
            If orderString = "" Then orderString = " ORDER BY TM1.[DefaultID]"
            If startRow = 0 Then
                ' The first page needs no skipping, only TOP maxRows.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue] FROM [xDefaults] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' Joins the NOT IN test with " WHERE " when there is no WHERE clause and with "
                ' AND " otherwise.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' For later pages the matches are counted first, to find out whether the page
                ' holds any rows at all.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strKey)
                ' Example: with 25 matches, startRow 20 and maxRows 10, the test 25 >= 30 fails
                ' and 25 >= 20 holds, giving 5; with 15 matches the result is 0 and the method
                ' returns without querying.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow IDs in order, which are the rows to
                ' skip; the middle one takes the next TOP maxRows IDs not among them; the outer
                ' one reads full rows for those IDs and sorts again, because IN keeps no order.
                ' With startRow 20 and maxRows 10 this returns matches 21 to 30, with DefaultID
                ' telling the rows apart.
                scmdbuf = "SELECT TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue] FROM [xDefaults] TM1 WHERE TM1.[DefaultID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[DefaultID]  FROM [xDefaults] TM1" + m_WhereString + "" + sWhereSep + "TM1.[DefaultID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[DefaultID]  FROM [xDefaults] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue] FROM [xDefaults] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxDefaultsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxDefaultsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxDefaultsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.String, 50))
        End If
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(AV8strKey), 50, "%")
        cmxDefaultsSelect2.SetParameter(0, lV8strKey)
        cmxDefaultsSelect2.ErrorMask = cmxDefaultsSelect2.ErrorMask Or ErrorMask.DB
        xDefaultsSelect2 = cmxDefaultsSelect2.FetchData()
        Dim intCount As Integer = 0
        ' With maxRows -1, intCount never reaches it, so the loop reads to the end; otherwise it
        ' stops after maxRows rows.
        Do While cmxDefaultsSelect2.HasMoreRows AndAlso intCount <> maxRows
            m_DefaultID = dsDefault.Db.GetInt64(xDefaultsSelect2, 0, m__DefaultIDIsNull)
            m_DefaultKey = dsDefault.Db.GetString(xDefaultsSelect2, 1, m__DefaultKeyIsNull)
            m_DefaultValue = dsDefault.Db.GetString(xDefaultsSelect2, 2, m__DefaultValueIsNull)

            rowxDefaults = vwDefaultsSet.xDefaults.NewxDefaultsRow()
            ' The null flags filled in by the Db.Get calls make the row store DBNull in place of
            ' the values read.
            rowxDefaults("DefaultID") = IIf(m__DefaultIDIsNull, Convert.DBNull, m_DefaultID)
            rowxDefaults("DefaultKey") = IIf(m__DefaultKeyIsNull, Convert.DBNull, m_DefaultKey)
            rowxDefaults("DefaultValue") = IIf(m__DefaultValueIsNull, Convert.DBNull, m_DefaultValue)
            AddRowXdefaults()
            intCount = intCount + 1
            ' Reads the next row; False ends the loop.
            cmxDefaultsSelect2.HasMoreRows = xDefaultsSelect2.Read()
        Loop
        xDefaultsSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXdefaults()
        vwDefaultsSet.xDefaults.AddxDefaultsRow(rowxDefaults)
        ' AcceptChanges marks the loaded row Unchanged, so it does not count as a pending insert.
        rowxDefaults.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwDefaultsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The filter is converted once here; the queries only use filterString.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xdefaults()
        ' Starts empty, so the order strings stay "" until Order is assigned.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute values, so this array must keep the same order as the enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[DefaultID]", "TM1.[DefaultKey]", "TM1.[DefaultValue]"}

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
            ' Example: Attribute.DefaultKey, value 1, maps to "TM1.[DefaultKey]".
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' This overload sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        DefaultID
        DefaultKey
        DefaultValue
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwDefaultsDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Resets the working fields so nothing carries over from an earlier fill.
        AV8strKey = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__DefaultIDIsNull = False
        m_DefaultID = 0
        m__DefaultKeyIsNull = False
        m_DefaultKey = ""
        m__DefaultValueIsNull = False
        m_DefaultValue = ""
        ' Reads the slot when no transaction is set or when the current one came from the slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' This must follow the assignment, because the Transaction setter clears the flag;
            ' setting it back makes the next fill read the slot again.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_DefaultID As Long
    Private m_DefaultKey As String
    Private m_DefaultValue As String
    Private m__DefaultIDIsNull As Boolean
    Private m__DefaultKeyIsNull As Boolean
    Private m__DefaultValueIsNull As Boolean
    Private AV8strKey As String
    Private lV8strKey As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Created once with the adapter from SqlServer2005Handler, the SqlClient provider and
    ''' Configuration.ConnectionString; every query gets its connection from it.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxDefaultsSelect1 As ReadWriteCommand
    Private xDefaultsSelect1 As IDataReader
    Private cmxDefaultsSelect2 As ReadWriteCommand
    Private xDefaultsSelect2 As IDataReader
#End Region

    Public Sub New()
        Init_order_Xdefaults()
        ' With the empty Order from Init_order_Xdefaults, both order strings start as "".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
