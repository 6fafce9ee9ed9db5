Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwAddressTypesDataSet"/>
''' </summary>
Public Class vwAddressTypesDataAdapter
    Implements IDataAdapter, IvwAddressTypesDataAdapter
    ''' <summary>
    ''' The set that receives the rows of the current call; each Fill and FillPage assigns it before
    ''' executePrivate, which adds its rows here.
    ''' </summary>
    Private vwAddressTypesSet As vwAddressTypesDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot in Initialize rather than set
    ''' through Transaction; Initialize reads the slot again only in that case or when no
    ''' transaction is set.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Built from Filter by QueryHelper and placed directly before the LIKE test in both the count
    ''' and the select queries; while Filter is unset it is Nothing, which string concatenation
    ''' treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute objects; Fill and FillPage rebuild orderString from it on each call,
    ''' so changes take effect on the next call.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created once by GetFillParameters; the same array is returned to callers, so a Value they
    ''' assign is what the parameterless Fill and FillPage overloads pass on.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' The row being built in executePrivate; AddRowXaddresstypes reads it from here.
    ''' </summary>
    Private rowxAddressTypes As vwAddressTypesDataSet.xAddressTypesRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment clears the slot flag, so Initialize keeps this transaction
            ' instead of replacing it with the thread slot's value.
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
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' With an empty list the keyword is never added and the result is "". A Nothing list
        ' throws at Count.
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' The flag flips directions. For [AddressTypeName ascending, AddressTypeID descending]
            ' with True, the result is " ORDER BY  TM1.[AddressTypeName],  TM1.[AddressTypeID]
            ' DESC"; with False, DESC moves to AddressTypeName.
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
            ' Always reports Passthrough; the setter does not store the value it is given.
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
            ' A new empty collection is returned on every read, so mappings added to it are not
            ' kept.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables the set already has, copied into a new array, and ignores schemaType;
        ' for a set with no tables, Tb is a zero-length array.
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
            ' The SqlClient factory must be registered with DbProviderFactories, or GetFactory
            ' throws.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrAddressType As DbParameter = factory.CreateParameter
            paramstrAddressType.ParameterName = "strAddressType"
            paramstrAddressType.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramstrAddressType}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strAddressType As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Index 0 is the only parameter; the parameterless overloads read it back through Value.
        fillDataParameters(0).Value = strAddressType
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String) As Integer Implements IvwAddressTypesDataAdapter.Fill
        ' Initialize must run first: it resolves the transaction that GetReadWriteConnection is
        ' given and resets the per-call fields.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwAddressTypesSet = dataSet
        SetFillParameters(strAddressType)
        ' executePrivate and GetInternalRecordCount read the filter argument from AV8strAddr, not
        ' from their parameters.
        AV8strAddr = strAddressType
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return value is the number of rows this call added: a table with 3 rows that has 8
        ' afterwards gives 5.
        Dim rowsBefore As Integer = dataSet.xAddressTypes.Rows.Count
        Try
            ' Row 0 with maxRows -1 selects every matching row without TOP.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is disposed on every path.
            Cleanup()
        End Try
        Return dataSet.xAddressTypes.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwAddressTypesSet = dataSet
        SetFillParameters(strAddressType)
        AV8strAddr = strAddressType
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' The result is 0 however many rows were loaded; GetRecordCount gives the number of
        ' matches.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strAddressType As String) As Integer Implements IvwAddressTypesDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' Initialize is not called on this path, so the transaction is not read from the
            ' thread slot here. The value is also stored for later parameterless fills.
            SetFillParameters(strAddressType)
            intTempValue = GetInternalRecordCount(strAddressType)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strAddressType As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Unlike the select, this condition has no TM1 prefix on the column; filterString is
        ' inserted before the LIKE test, so the filter text has to join onto it.
        scmdbuf = "SELECT COUNT(*) FROM [xAddressTypes] TM1 WHERE " + filterString + "  ([AddressTypeName] like '%' + @strAddressType + '%')  "
        cmxAddressTypesSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmxAddressTypesSelect1.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so a command that already
            ' carries it does not get a second one.
            cmxAddressTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAddressType", DbType.String, 50))
        End If
        ' The argument is right-trimmed and padded with '%' up to the 50-character parameter size;
        ' "Home" becomes "Home" followed by 46 '%', and extra wildcards only widen the match to
        ' names containing Home.
        lV8strAddr = StringUtil.PadRight(StringUtil.RTrim(strAddressType), 50, "%")
        cmxAddressTypesSelect1.SetParameter(0, lV8strAddr)
        cmxAddressTypesSelect1.ErrorMask = cmxAddressTypesSelect1.ErrorMask Or ErrorMask.DB
        xAddressTypesSelect1 = cmxAddressTypesSelect1.FetchData()
        ' A NULL count is read as 0.
        If xAddressTypesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xAddressTypesSelect1.GetInt32(0)
        End If
        xAddressTypesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwAddressTypesDataAdapter.Fill
        ' A typed set is filled directly and the rows added are returned; for any other set a new
        ' typed set is filled and merged in, and its row count is returned.
        vwAddressTypesSet = TryCast(dataSet, vwAddressTypesDataSet)
        If Not vwAddressTypesSet Is Nothing Then
            ' The typed overload uses the parameter value stored earlier, so a previous call or
            ' GetFillParameters must have supplied it.
            Return Fill(vwAddressTypesSet)
        Else
            vwAddressTypesSet = New vwAddressTypesDataSet
            Fill(vwAddressTypesSet)
            dataSet.Merge(vwAddressTypesSet)
        End If
        Return vwAddressTypesSet.xAddressTypes.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        vwAddressTypesSet = TryCast(dataSet, vwAddressTypesDataSet)
        If Not vwAddressTypesSet Is Nothing Then
            Return FillPage(vwAddressTypesSet, startRow, maxRows)
        Else
            vwAddressTypesSet = New vwAddressTypesDataSet
            FillPage(vwAddressTypesSet, startRow, maxRows)
            dataSet.Merge(vwAddressTypesSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer Implements IvwAddressTypesDataAdapter.Fill
        ' Without a parameter array this throws ArgumentException; if the array exists but Value
        ' is still Nothing, the ToString call throws instead.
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
    Public Overridable Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' The result of the call is discarded, and this overload returns 0.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The LIKE test is always present, so m_WhereString is never empty.
        m_WhereString = " WHERE " + filterString + "  (TM1.[AddressTypeName] like '%' + @strAddressType + '%')"
        If maxRows >= 0 Then
            ' TOP needs a defined order, so paging falls back to AddressTypeID when no Order was
            ' set. This change to orderString lasts only until the next Fill rebuilds it.
            If orderString = "" Then orderString = " ORDER BY TM1.[AddressTypeID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' Because m_WhereString always holds the LIKE test, this always picks " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count must run before scmdbuf is built here, because GetInternalRecordCount
                ' overwrites scmdbuf, lV8strAddr and connDefault.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strAddr)
                ' For 25 matches, startRow 20 and maxRows 10: 25 < 30 but 25 >= 20, so 5. For 15
                ' matches, startRow is past the end, so 0 and nothing is loaded.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' The caller's Finally still disposes the data store on this early exit.
                    Exit Sub
                End If
                ' The innermost query takes the first startRow IDs in order, the middle one takes
                ' the next maxRows IDs that are not among them, and the outer one loads the rows
                ' with those IDs in the same order.
                scmdbuf = "SELECT TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1 WHERE TM1.[AddressTypeID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[AddressTypeID]  FROM [xAddressTypes] TM1" + m_WhereString + "" + sWhereSep + "TM1.[AddressTypeID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[AddressTypeID]  FROM [xAddressTypes] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' With a negative maxRows there is no TOP; orderString may be "", in which case the
            ' order is left to the server.
            scmdbuf = "SELECT TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxAddressTypesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxAddressTypesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxAddressTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAddressType", DbType.String, 50))
        End If
        lV8strAddr = StringUtil.PadRight(StringUtil.RTrim(AV8strAddr), 50, "%")
        cmxAddressTypesSelect2.SetParameter(0, lV8strAddr)
        cmxAddressTypesSelect2.ErrorMask = cmxAddressTypesSelect2.ErrorMask Or ErrorMask.DB
        xAddressTypesSelect2 = cmxAddressTypesSelect2.FetchData()
        Dim intCount As Integer = 0
        ' The intCount check stops after maxRows rows; with -1 it never matches, so every row is
        ' read.
        Do While cmxAddressTypesSelect2.HasMoreRows AndAlso intCount <> maxRows
            m_AddressTypeID = dsDefault.Db.GetInt64(xAddressTypesSelect2, 0, m__AddressTypeIDIsNull)
            m_AddressTypeName = dsDefault.Db.GetString(xAddressTypesSelect2, 1, m__AddressTypeNameIsNull)

            rowxAddressTypes = vwAddressTypesSet.xAddressTypes.NewxAddressTypesRow()
            ' Null flags from the reader become DBNull. The column names must match those of
            ' vwAddressTypesDataSet, or the row indexer throws ArgumentException.
            rowxAddressTypes("AddressTypeID") = IIf(m__AddressTypeIDIsNull, Convert.DBNull, m_AddressTypeID)
            rowxAddressTypes("AddressTypeName") = IIf(m__AddressTypeNameIsNull, Convert.DBNull, m_AddressTypeName)
            AddRowXaddresstypes()
            intCount = intCount + 1
            cmxAddressTypesSelect2.HasMoreRows = xAddressTypesSelect2.Read()
        Loop
        xAddressTypesSelect2.Close()
        ' Disposes the data store here as well as in the caller's Finally.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXaddresstypes()
        vwAddressTypesSet.xAddressTypes.AddxAddressTypesRow(rowxAddressTypes)
        ' The row is accepted right away, so it counts as Unchanged and GetChanges does not report
        ' filled rows as inserts.
        rowxAddressTypes.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwAddressTypesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Both forms are kept: the raw condition for the getter, and the built string for the
            ' queries.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xaddresstypes()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum, so the order must match it: AddressTypeID is 0 and
    ''' AddressTypeName is 1. A new enum member needs an entry in the same position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[AddressTypeID]", "TM1.[AddressTypeName]"}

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
            ' Visual Basic ignores case, so OrderAttributeName here is the parameter; a value
            ' outside the enum range throws IndexOutOfRangeException.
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
        AddressTypeID
        AddressTypeName
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwAddressTypesDataAdapter.Attribute) As String
        ' Same lookup as OrderAttribute: an out-of-range value throws.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strAddr = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strAddr = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__AddressTypeIDIsNull = False
        m_AddressTypeID = 0
        m__AddressTypeNameIsNull = False
        m_AddressTypeName = ""
        ' The slot is read when no transaction is set or the current one came from the slot.
        ' Setting the property clears the flag, so it must be set back to True after the
        ' assignment.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_AddressTypeID As Long
    Private m_AddressTypeName As String
    Private m__AddressTypeIDIsNull As Boolean
    Private m__AddressTypeNameIsNull As Boolean
    Private AV8strAddr As String
    Private lV8strAddr As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' A single DataStore per adapter instance, built from the configured connection string and the
    ''' transaction slot name; Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxAddressTypesSelect1 As ReadWriteCommand
    Private xAddressTypesSelect1 As IDataReader
    Private cmxAddressTypesSelect2 As ReadWriteCommand
    Private xAddressTypesSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Starts with an empty order list, so both order strings are "" until Order is changed.
        Init_order_Xaddresstypes()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
