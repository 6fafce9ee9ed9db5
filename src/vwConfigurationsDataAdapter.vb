Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwConfigurationsDataSet"/>
''' </summary>
Public Class vwConfigurationsDataAdapter
    Implements IDataAdapter, IvwConfigurationsDataAdapter
    ''' <summary>
    ''' Target set of the current call; every Fill and FillPage overload reassigns it, and
    ''' executePrivate and AddRowXconfigurations write into it.
    ''' </summary>
    Private vwConfigurationsSet As vwConfigurationsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread data slot through Initialize; the Transaction
    ''' setter clears it, so only an explicitly set transaction survives the next Initialize.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Text from QueryHelper.AddFilterString, placed between " WHERE " and the first LIKE condition
    ''' in every query, so it must read as a leading condition joined to them; "" leaves only the
    ''' LIKE conditions.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    ''' <summary>
    ''' The order of orderString with each direction inverted.
    ''' </summary>
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Keeps the last strKey, strValue and strPC arguments in its Value properties; Fill and
    ''' FillPage without those arguments reuse them.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Row being filled; executePrivate creates a new one for each record.
    ''' </summary>
    Private rowxConfigurations As vwConfigurationsDataSet.xConfigurationsRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit transaction is kept by Initialize, which replaces only a missing or
            ' slot-taken one.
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
            ' The list is read when a Fill or FillPage call starts, so a change takes effect at
            ' the next call.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: Order with ConfigurationKey ascending and ConfigurationPC descending gives, for
        ' True, " ORDER BY  TM1.[ConfigurationKey],  TM1.[ConfigurationPC] DESC", and for False
        ' the same columns with the directions swapped.
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' Only the first attribute is preceded by " ORDER BY ", each later one by ", "; an empty
        ' list gives "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            ' True keeps each attribute's direction; False inverts every one.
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
            ' The setter discards its value; the getter always returns Passthrough.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Likewise fixed at Ignore; the setter discards its value.
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection on each call, so mappings added to it are lost.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' No query is run: the set's existing tables are returned in order, whatever schemaType
        ' is.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once; these parameter names carry no "@" and are attached to no command: they only
        ' keep argument values.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramstrKey As DbParameter = factory.CreateParameter
            paramstrKey.ParameterName = "strKey"
            paramstrKey.DbType = DbType.String
            Dim paramstrValue As DbParameter = factory.CreateParameter
            paramstrValue.ParameterName = "strValue"
            paramstrValue.DbType = DbType.String
            Dim paramstrPC As DbParameter = factory.CreateParameter
            paramstrPC.ParameterName = "strPC"
            paramstrPC.DbType = DbType.String
            ' Position matters: SetFillParameters and the overloads without arguments read index 0
            ' as strKey, 1 as strValue and 2 as strPC.
            fillDataParameters = New DbParameter() {paramstrKey, paramstrValue, paramstrPC}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments so later calls without them can reuse them, creating the array first
    ''' when needed.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strKey
        fillDataParameters(1).Value = strValue
        fillDataParameters(2).Value = strPC
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer Implements IvwConfigurationsDataAdapter.Fill
        ' Initialize runs first because it clears AV8strKey, AV9strValu and AV10strPC, so the
        ' arguments are copied after it; it may also replace daCurrentTransaction from the thread
        ' slot before the connection is taken.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwConfigurationsSet = dataSet
        ' Arguments are kept twice: in fillDataParameters for later calls and in the AV fields
        ' that executePrivate reads.
        SetFillParameters(strKey, strValue, strPC)
        AV8strKey = strKey
        AV9strValu = strValue
        AV10strPC = strPC
        orderString = GetOrderString(Order, True)
        ' Recomputed each call, since Order may have changed and executePrivate may have
        ' overwritten orderString with its paging default.
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.xConfigurations.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Disposes dsDefault even when the query throws.
            Cleanup()
        End Try
        ' Rows added by this call: 10 before and 14 after gives 4.
        Return dataSet.xConfigurations.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        ' startRow is the number of matching rows to skip, maxRows the page size.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwConfigurationsSet = dataSet
        SetFillParameters(strKey, strValue, strPC)
        AV8strKey = strKey
        AV9strValu = strValue
        AV10strPC = strPC
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always 0, whatever was loaded.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer Implements IvwConfigurationsDataAdapter.GetRecordCount
        ' Unlike Fill, this does not call Initialize, so the current transaction and filterString
        ' are used as they stand; it also stores the arguments for later calls.
        Dim intTempValue As Integer
        Try
            SetFillParameters(strKey, strValue, strPC)
            intTempValue = GetInternalRecordCount(strKey, strValue, strPC)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Each argument is matched anywhere in its column, because the parameter is wrapped in '%'
        ' on both sides.
        scmdbuf = "SELECT COUNT(*) FROM [xConfigurations] TM1 WHERE " + filterString + "  ([ConfigurationKey] like '%' + @strKey + '%') AND ([ConfigurationValue] like '%' + @strValue + '%') AND ([ConfigurationPC] like '%' + @strPC + '%')  "
        cmxConfigurationsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The three parameters are added only when the command has none, so a command that already
        ' carries them gets no duplicates.
        If cmxConfigurationsSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Sizes 50, 250 and 50 equal the padding lengths used below.
            cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.String, 50))
            cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.String, 250))
            cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPC", DbType.String, 50))
        End If
        ' Trailing blanks are trimmed and the value is padded with '%' up to the parameter size:
        ' "abc" becomes "abc" followed by 47 '%'. The extra wildcards match any text, so ""
        ' matches every non-null value.
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        lV9strValu = StringUtil.PadRight(StringUtil.RTrim(strValue), 250, "%")
        lV10strPC = StringUtil.PadRight(StringUtil.RTrim(strPC), 50, "%")
        cmxConfigurationsSelect1.SetParameter(0, lV8strKey)
        cmxConfigurationsSelect1.SetParameter(1, lV9strValu)
        cmxConfigurationsSelect1.SetParameter(2, lV10strPC)
        cmxConfigurationsSelect1.ErrorMask = cmxConfigurationsSelect1.ErrorMask Or ErrorMask.DB
        xConfigurationsSelect1 = cmxConfigurationsSelect1.FetchData()
        ' A null first column counts as 0.
        If xConfigurationsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xConfigurationsSelect1.GetInt32(0)
        End If
        xConfigurationsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwConfigurationsDataAdapter.Fill
        ' Both paths run Fill on a typed set, which reuses arguments stored by an earlier call and
        ' throws ArgumentException when none are stored.
        vwConfigurationsSet = TryCast(dataSet, vwConfigurationsDataSet)
        If Not vwConfigurationsSet Is Nothing Then
            Return Fill(vwConfigurationsSet)
        Else
            vwConfigurationsSet = New vwConfigurationsDataSet
            Fill(vwConfigurationsSet)
            dataSet.Merge(vwConfigurationsSet)
        End If
        ' Row count of the fresh set, which equals the rows merged in.
        Return vwConfigurationsSet.xConfigurations.Rows.Count
    End Function

    ''' <summary>
    ''' Same two paths as Fill; the result is 0 on both.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        vwConfigurationsSet = TryCast(dataSet, vwConfigurationsDataSet)
        If Not vwConfigurationsSet Is Nothing Then
            Return FillPage(vwConfigurationsSet, startRow, maxRows)
        Else
            vwConfigurationsSet = New vwConfigurationsDataSet
            FillPage(vwConfigurationsSet, startRow, maxRows)
            dataSet.Merge(vwConfigurationsSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer Implements IvwConfigurationsDataAdapter.Fill
        ' Reuses the arguments of the last call that stored them; with none stored yet it throws
        ' ArgumentException.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
        ' Same reuse of stored arguments as the matching Fill; throws ArgumentException when none
        ' are stored.
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' maxRows below 0 reads every matching row, startRow 0 reads TOP maxRows, and any other
    ''' startRow uses the NOT IN subquery; it must run after Fill or FillPage has set the AV fields
    ''' and connDefault.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' This WHERE clause is never empty, so the paging branch always picks " AND " for
        ' sWhereSep.
        m_WhereString = " WHERE " + filterString + "  (TM1.[ConfigurationKey] like '%' + @strKey + '%') AND (TM1.[ConfigurationValue] like '%' + @strValue + '%') AND (TM1.[ConfigurationPC] like '%' + @strPC + '%')"
        If maxRows >= 0 Then
            ' Paging needs a fixed order; with no Order the key column is used, and orderString
            ' keeps it until the next Fill or FillPage recomputes it.
            If orderString = "" Then orderString = " ORDER BY TM1.[ConfigurationKey]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC] FROM [xConfigurations] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts with the same arguments; this reassigns connDefault and uses
                ' cmxConfigurationsSelect1, not the row command.
                Dim recordCount As Integer = GetInternalRecordCount(AV8strKey, AV9strValu, AV10strPC)
                ' Rows left on the page: with 35 matches, startRow 30 and maxRows 10, 35 is below
                ' 40 but at least 30, giving 5; with startRow 40 it is 0 and the method leaves
                ' without running the row query.
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the keys of the first startRow rows, the middle one
                ' the next maxRows keys not among them, and the outer one returns those rows
                ' sorted: startRow 30 with maxRows 10 yields rows 31 to 40. Rows are told apart
                ' only by ConfigurationKey, and since m_WhereString appears twice, each named
                ' parameter is used in both places.
                scmdbuf = "SELECT TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC] FROM [xConfigurations] TM1 WHERE TM1.[ConfigurationKey] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[ConfigurationKey]  FROM [xConfigurations] TM1" + m_WhereString + "" + sWhereSep + "TM1.[ConfigurationKey] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[ConfigurationKey]  FROM [xConfigurations] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC] FROM [xConfigurations] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxConfigurationsSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' Same guard against adding the parameters twice as in GetInternalRecordCount.
        If cmxConfigurationsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.String, 50))
            cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.String, 250))
            cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPC", DbType.String, 50))
        End If
        ' Same trimming and '%' padding as in the count, taken from the stored AV values.
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(AV8strKey), 50, "%")
        lV9strValu = StringUtil.PadRight(StringUtil.RTrim(AV9strValu), 250, "%")
        lV10strPC = StringUtil.PadRight(StringUtil.RTrim(AV10strPC), 50, "%")
        cmxConfigurationsSelect2.SetParameter(0, lV8strKey)
        cmxConfigurationsSelect2.SetParameter(1, lV9strValu)
        cmxConfigurationsSelect2.SetParameter(2, lV10strPC)
        cmxConfigurationsSelect2.ErrorMask = cmxConfigurationsSelect2.ErrorMask Or ErrorMask.DB
        xConfigurationsSelect2 = cmxConfigurationsSelect2.FetchData()
        Dim intCount As Integer = 0
        ' The counter stops the loop at maxRows; with -1 it never matches, so all rows are read.
        Do While cmxConfigurationsSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' These reads set the IsNull flags, which decide below whether DBNull is stored in the
            ' row.
            m_ConfigurationKey = dsDefault.Db.GetString(xConfigurationsSelect2, 0, m__ConfigurationKeyIsNull)
            m_ConfigurationValue = dsDefault.Db.GetString(xConfigurationsSelect2, 1, m__ConfigurationValueIsNull)
            m_ConfigurationPC = dsDefault.Db.GetString(xConfigurationsSelect2, 2, m__ConfigurationPCIsNull)

            rowxConfigurations = vwConfigurationsSet.xConfigurations.NewxConfigurationsRow()
            rowxConfigurations("ConfigurationKey") = IIf(m__ConfigurationKeyIsNull, Convert.DBNull, m_ConfigurationKey)
            rowxConfigurations("ConfigurationValue") = IIf(m__ConfigurationValueIsNull, Convert.DBNull, m_ConfigurationValue)
            rowxConfigurations("ConfigurationPC") = IIf(m__ConfigurationPCIsNull, Convert.DBNull, m_ConfigurationPC)
            AddRowXconfigurations()
            intCount = intCount + 1
            ' Advances the reader; False ends the loop.
            cmxConfigurationsSelect2.HasMoreRows = xConfigurationsSelect2.Read()
        Loop
        xConfigurationsSelect2.Close()
        ' The callers' Finally also runs Cleanup; the early exit for an empty page relies on that.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXconfigurations()
        vwConfigurationsSet.xConfigurations.AddxConfigurationsRow(rowxConfigurations)
        ' Marks each loaded row Unchanged, so the set shows no pending changes after a fill.
        rowxConfigurations.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwConfigurationsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Only AddFilterString is applied; the result is inserted into each query built
            ' afterwards.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xconfigurations()
        ' An empty list means no ORDER BY until attributes are added; GetOrderString needs a list,
        ' not Nothing.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute, so its order must match the enum; used only in ORDER BY text.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ConfigurationKey]", "TM1.[ConfigurationValue]", "TM1.[ConfigurationPC]"}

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
            ' An Attribute value outside 0 to 2 makes this lookup throw IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Shorthand for ascending order.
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
        ''' <summary>
        ''' ConfigurationKey is 0, ConfigurationValue 1 and ConfigurationPC 2, their positions in
        ''' attributeNames.
        ''' </summary>
        ConfigurationKey
        ConfigurationValue
        ConfigurationPC
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwConfigurationsDataAdapter.Attribute) As String
        ' Throws for a value outside the enum, as OrderAttribute does.
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the per-call fields, including the stored AV arguments, then picks the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8strKey = ""
        AV9strValu = ""
        AV10strPC = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""
        lV9strValu = ""
        lV10strPC = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__ConfigurationKeyIsNull = False
        m_ConfigurationKey = ""
        m__ConfigurationValueIsNull = False
        m_ConfigurationValue = ""
        m__ConfigurationPCIsNull = False
        m_ConfigurationPC = ""
        ' A transaction taken from the slot is refreshed on each call, while one set through
        ' Transaction is kept; a slot holding Nothing leaves Transaction Nothing.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment because the Transaction setter clears this flag.
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    ''' <summary>
    ''' State of one call at a time, overwritten by each Fill, FillPage or count.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_ConfigurationKey As String
    Private m_ConfigurationValue As String
    Private m_ConfigurationPC As String
    Private m__ConfigurationKeyIsNull As Boolean
    Private m__ConfigurationValueIsNull As Boolean
    Private m__ConfigurationPCIsNull As Boolean
    ''' <summary>
    ''' Raw filter arguments of the current fill, read by executePrivate.
    ''' </summary>
    Private AV8strKey As String
    Private AV9strValu As String
    Private AV10strPC As String
    ''' <summary>
    ''' Padded LIKE values bound to the commands.
    ''' </summary>
    Private lV8strKey As String
    Private lV9strValu As String
    Private lV10strPC As String
    ''' <summary>
    ''' Last SQL text built.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' " WHERE " or " AND " for the paging condition.
    ''' </summary>
    Private sWhereSep As String
    ''' <summary>
    ''' Created with the adapter from Configuration.ConnectionString; Cleanup disposes it after each
    ''' call.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' The count command and its reader, separate from the row command and reader below.
    ''' </summary>
    Private cmxConfigurationsSelect1 As ReadWriteCommand
    Private xConfigurationsSelect1 As IDataReader
    Private cmxConfigurationsSelect2 As ReadWriteCommand
    Private xConfigurationsSelect2 As IDataReader
#End Region

    Public Sub New()
        ' Starts with an empty Order, so both order strings are "".
        Init_order_Xconfigurations()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
