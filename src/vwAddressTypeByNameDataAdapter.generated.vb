' Loads the xAddressTypes rows whose AddressTypeName equals a given name into a
' vwAddressTypeByNameDataSet, either all at once or as a page, and counts those rows. Each Fill or
' FillPage call runs Initialize to reset per-call state and pick up a thread-slot transaction. It
' then takes a connection from the DataStore made in the constructor, stores the name in both the
' cached fill parameter and AV8strName, and rebuilds the ORDER BY strings from Order. Finally
' executePrivate builds the SELECT, reads each row and appends it through AddRowXaddresstypes.
' Filter and Order persist across calls, and the Fill and FillPage overloads without a name reuse
' the last name given. Update throws, and the mapping and schema settings are fixed.
Imports System.Data.SqlTypes
Imports Deklarit.Data

''' <summary>
''' The 'Primary Key' dataadapter for the Xaddresstypes table.
''' </summary>
Public Class vwAddressTypeByNameDataAdapter
    Implements IDataAdapter
    Implements IvwAddressTypeByNameDataAdapter


    Dim vwAddressTypeByNameSet As vwAddressTypeByNameDataSet

    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection on every fill or count; it is either set by the
    ''' caller or taken from the thread's named data slot by Initialize.
    ''' </summary>
    Dim daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction came from the thread slot, so Initialize refreshes it on
    ''' each call; an explicit set clears the flag and the caller's transaction is kept.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Public Overloads Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String

    Public Property Filter() As String Implements IvwAddressTypeByNameDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The helper's result is pasted directly in front of the AddressTypeName test in every
            ' WHERE clause, so it must be empty or end with a connector; an unset filter is
            ' Nothing, which VB concatenation treats as an empty string.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


#Region " order_Xaddresstypes "

    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As System.Collections.ArrayList

    Public Enum Attribute
        AddressTypeID
    End Enum

    ''' <summary>
    ''' SQL column text for each Attribute value, indexed by the enum's integer value, so entries
    ''' must stay in the same order as the enum members.
    ''' </summary>
    Shared attributeNames() As String = New String() { _
        "TM1.[AddressTypeID]"}

    Public Class OrderAttribute
        Public OrderAttributeName As vwAddressTypeByNameDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As vwAddressTypeByNameDataAdapter.Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            ' The column text is looked up once here, so it is fixed when the OrderAttribute is
            ' created.
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As vwAddressTypeByNameDataAdapter.Attribute)
            Me.New(attributeName, True)
        End Sub
    End Class

    ''' <summary> 
    ''' The property holds list of the attributes on which ordering will be peformed. 
    ''' </summary> 
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary> 
    ''' Method return string which is used in SQL ORDER BY statement. 
    ''' </summary> 
    ''' <param name="ListOrder">List of OrderAttriutes that will be used for sorting</param> 
    ''' <param name="AscendingOrder">It indicates should be OrderAttribute taken as ascending or desceding</param> 
    ''' <returns> Returns Order by clasule </returns> 
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As OrderAttribute
        Dim result As String = ""
        Dim OrderSeparator As String = ""

        ' An empty list yields an empty string; one ascending AddressTypeID item yields " ORDER BY
        ' TM1.[AddressTypeID]", and a second item would be joined with ", ".
        If (ListOrder.Count > 0) Then
            OrderSeparator = " ORDER BY "
        End If

        For Each orderItem In ListOrder
            ' An item is written plain when its own direction matches AscendingOrder and with DESC
            ' otherwise, so passing False flips every item and gives the reverse order string.
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                result = result & OrderSeparator & " " & orderItem.OrderAttributeString
            Else
                result = result & OrderSeparator & " " & orderItem.OrderAttributeString & " DESC"
            End If
            OrderSeparator = ", "
        Next orderItem

        Return result
    End Function

    ''' <summary>
    ''' Returns the column name used for the specified attribute.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As vwAddressTypeByNameDataAdapter.Attribute) As String
        Return attributeNames(attributeValue)
    End Function

    ''' <summary>
    ''' Initializes the sort order to the default sort order. You can use the Order
    ''' property to change this.
    '''  </summary>
    Private Sub Init_order_Xaddresstypes()
        ' The default order is empty, so GetOrderString returns "" and only the paged query in
        ' executePrivate adds an ORDER BY of its own.
        Order = New System.Collections.ArrayList
    End Sub

#End Region

#Region " IDataAdapter "

#Region " MissingMappingAction "

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value; the action reported is always Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'no implementation
        End Set
    End Property
#End Region

#Region " MissingSchemaAction "

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores its value; the action reported is always Ignore.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'no implementation
        End Set
    End Property
#End Region

#Region " TableMappings "

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each call, so mappings added to it are not kept.
            Dim tm As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection
            Return tm
        End Get
    End Property
#End Region

#Region " FillSchema "

    Public Overridable Overloads Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        'do nothing for now.
        Dim dta(dataSet.Tables.Count - 1) As System.Data.DataTable
        ' Returns the tables already in the set without reading any schema from the database.
        dataSet.Tables.CopyTo(dta, 0)
        Return dta
    End Function

#End Region

#Region " Update "

    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads; any attempt to save changes throws.
        Throw New System.InvalidOperationException
    End Function

#End Region

    ''' <summary>
    ''' This method is used to add the Fill command parameters to the data adapter.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The single strName parameter is created once through the SqlClient provider factory and
        ' cached; its Value carries the last name between calls.
        If (fillDataParameters Is Nothing) Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim _strName As System.Data.Common.DbParameter
            _strName = factory.CreateParameter
            _strName.ParameterName = "strName"
            _strName.DbType = DbType.String
            fillDataParameters = New System.Data.Common.DbParameter() {_strName}
        End If

        Return fillDataParameters
    End Function

    Private Sub SetFillParameters( _
        ByVal strName As String _
        )
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' Keeps the name so the Fill and FillPage overloads that take no name can reuse it later.
        fillDataParameters(0).Value = strName
    End Sub

    Private fillDataParameters As System.Data.Common.DbParameter()

#End Region

#Region " Fill "

    Public Overridable Overloads Function Fill( _
                        ByVal dataSet As vwAddressTypeByNameDataSet, _
                        ByVal strName As String _
                        ) As Integer Implements IvwAddressTypeByNameDataAdapter.Fill
        'fill DataSet
        Initialize()
        ' executePrivate and GetInternalRecordCount both run their commands on connDefault.
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwAddressTypeByNameSet = dataSet

        SetFillParameters(strName)
        ' executePrivate binds AV8strName to @strName, so it must be set before executePrivate
        ' runs.
        AV8strName = strName

        ' Recomputed on every call so that changes made to Order since the last fill take effect.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        ' The result is the number of rows this call added: with 3 rows before and 5 after it
        ' returns 2, and rows already present are not counted.
        Dim rowsBefore As Integer = dataSet.xAddressTypes.Rows.Count
        Try
            ' maxRows -1 selects the unpaged query, and because rowsRead counts up from 0 it never
            ' equals -1, so no read limit applies.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the DataStore is disposed on failure too.
            Cleanup()
        End Try
        Return dataSet.xAddressTypes.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function FillPage( _
                        ByVal dataSet As vwAddressTypeByNameDataSet, _
                        ByVal strName As String, _
                        ByVal startRow As Integer, _
                        ByVal maxRows As Integer _
                        ) As Integer Implements IvwAddressTypeByNameDataAdapter.FillPage
        'fill DataSet
        Initialize()
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwAddressTypeByNameSet = dataSet

        SetFillParameters(strName)
        AV8strName = strName

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 whatever was loaded; the number of rows is available from the table or from
        ' GetRecordCount.
        Return 0
    End Function
    ''' <Summary>
    ''' GetRecordCount of data which will be filtered by parameters
    ''' </Summary>
    Public Overridable Function GetRecordCount( _
                            ByVal strName As String _
                            ) As Integer Implements IvwAddressTypeByNameDataAdapter.GetRecordCount
        Dim recordCount As Integer
        Try
            SetFillParameters(strName)
            ' No Initialize call here, so the count runs under whatever transaction the adapter
            ' already holds.
            recordCount = GetInternalRecordCount(strName)
        Finally
            Cleanup()
        End Try
        Return recordCount
    End Function
    Private Function GetInternalRecordCount( _
                            ByVal strName As String _
                            ) As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same filter and name test as executePrivate, so the count matches the rows an
        ' unpaged fill would load.
        Dim statementPartWhere As String = " WHERE " & filterString & "  [AddressTypeName] = @strName"
        Me.scmdbuf = "SELECT COUNT(*) FROM [xAddressTypes] TM1" & statementPartWhere & "  "
        Me.cmxAddressTypesSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        ' Adds @strName only when the command has no parameters, so a command that already carries
        ' one is not given a second.
        If Me.cmxAddressTypesSelect1.IDbCommand.Parameters.Count = 0 Then
            Me.cmxAddressTypesSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", System.Data.DbType.String, 50))
        End If
        Me.cmxAddressTypesSelect1.SetParameter(0, strName)
        Me.cmxAddressTypesSelect1.ErrorMask = Me.cmxAddressTypesSelect1.ErrorMask Or ErrorMask.ColumnIsNull
        Me.xAddressTypesSelect1 = Me.cmxAddressTypesSelect1.FetchData()
        ' A null count is read as 0 rather than raising an error.
        If Me.xAddressTypesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = (Me.xAddressTypesSelect1.GetInt32(0))
        End If
        Me.xAddressTypesSelect1.Close()
        Return m_RecordCount
    End Function

    'Summary
    '  Fills the specified dataset with data from the database.
    '
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwAddressTypeByNameDataAdapter.Fill, IDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a temporary typed set whose rows
        ' are merged in.
        vwAddressTypeByNameSet = TryCast(dataSet, vwAddressTypeByNameDataSet)
        If Not vwAddressTypeByNameSet Is Nothing Then
            Return Fill(vwAddressTypeByNameSet)
        Else
            'we were passed some other kind of DataSet
            vwAddressTypeByNameSet = New vwAddressTypeByNameDataSet
            Fill(vwAddressTypeByNameSet)
            ' Merge copies the loaded rows into the caller's set; the return value is every row
            ' loaded into the temporary set.
            dataSet.Merge(vwAddressTypeByNameSet)
            Return vwAddressTypeByNameSet.xAddressTypes.Rows.Count
        End If
    End Function

    'Summary
    '  Fills the specified dataset with data from the database.
    '
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypeByNameDataAdapter.FillPage
        vwAddressTypeByNameSet = TryCast(dataSet, vwAddressTypeByNameDataSet)
        If Not vwAddressTypeByNameSet Is Nothing Then
            Return FillPage(vwAddressTypeByNameSet, startRow, maxRows)
        Else
            'we were passed some other kind of DataSet
            vwAddressTypeByNameSet = New vwAddressTypeByNameDataSet
            FillPage(vwAddressTypeByNameSet, startRow, maxRows)
            dataSet.Merge(vwAddressTypeByNameSet)
            Return 0
        End If
    End Function
    Public Overridable Overloads Function Fill( _
                    ByVal dataSet As vwAddressTypeByNameDataSet _
                    ) As Integer Implements IvwAddressTypeByNameDataAdapter.Fill
        ' Reuses the name from the last call; if no fill parameter was ever created there is no
        ' name to use and ArgumentException is thrown.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function
    Public Overridable Overloads Function FillPage( _
                    ByVal dataSet As vwAddressTypeByNameDataSet, _
                    ByVal startRow As Integer, _
                    ByVal maxRows As Integer _
                     ) As Integer Implements IvwAddressTypeByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function
#End Region

#Region " DataAdapter: Defines its select, update, delete, insert operations. "

    Private cmxAddressTypesSelect2 As ReadWriteCommand
    Dim xAddressTypesSelect2 As System.Data.IDataReader

    ''' <Summary>
    ''' WORKER: Only this routine should execute datastore access for filling the dataset.
    ''' </Summary>
    Public Sub executePrivate( _
                        ByVal startRow As Integer, _
                        ByVal maxRows As Integer _
                        )
        'determine the where condition
        m_WhereString = " WHERE " & _
                    filterString & _
                    "  TM1.[AddressTypeName] = @strName"
        'ExecutePrivate
        If maxRows >= 0 Then
            If orderString = "" Then orderString = " ORDER BY TM1.[AddressTypeID]"
            ' With nothing to skip, a single TOP maxRows query gives the page.
            If startRow = 0 Then 'implemented new version of paging when we have startRow=0
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1" & m_WhereString & "" & orderString & ""
            Else
                'If Where is empty we don't need to put AND after WHERE
                If m_WhereString.TrimEnd(" "c) = "" Then sWhereSep = " WHERE " Else sWhereSep = " AND "
                ' get row count to determine how many rows are to be returned
                Dim recordCount As Integer = GetInternalRecordCount(AV8strName)
                ' Rows left after the skip, capped at maxRows: with 25 matching rows, startRow 20
                ' and maxRows 10 it is 5; with 15 rows it is 0 and no page query is run.
                Me.m_TopRowCount = CInt(IIf(recordCount >= (startRow + maxRows), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0)))
                ' if Startrow is > than max rows return, return nothing
                If Me.m_TopRowCount = 0 Then Return ' nothing to return
                ' The innermost TOP startRow list holds the rows to skip, the middle TOP maxRows
                ' takes the next ones, and the outer query sorts them again. startRow 20 and
                ' maxRows 10 return rows 21 to 30. The same orderString must appear in all three
                ' places for the skipped and taken sets to line up. With an empty Order it is
                ' AddressTypeID, since without ORDER BY which rows TOP picks is not defined.
                scmdbuf = "SELECT TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1 WHERE TM1.[AddressTypeID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[AddressTypeID]  FROM [xAddressTypes] TM1" & m_WhereString & "" & sWhereSep & "TM1.[AddressTypeID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[AddressTypeID]  FROM [xAddressTypes] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            ' The unpaged query has an ORDER BY only when Order is non-empty.
            scmdbuf = "SELECT TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1" & m_WhereString & "" & orderString & " "
        End If
        Me.cmxAddressTypesSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        ' The same guard as in GetInternalRecordCount against a second @strName parameter.
        If Me.cmxAddressTypesSelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmxAddressTypesSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", System.Data.DbType.String, 50))
        End If
        Me.cmxAddressTypesSelect2.SetParameter(0, AV8strName)
        Me.cmxAddressTypesSelect2.ErrorMask = Me.cmxAddressTypesSelect2.ErrorMask Or ErrorMask.ColumnIsNull
        Me.xAddressTypesSelect2 = Me.cmxAddressTypesSelect2.FetchData()
        Dim rowsRead As Integer = 0
        ' Reading stops after maxRows rows or at the end of the data, whichever comes first.
        While Me.cmxAddressTypesSelect2.HasMoreRows AndAlso rowsRead <> maxRows
            m_AddressTypeID = Me.dsDefault.Db.GetInt64(Me.xAddressTypesSelect2, 0, m__AddressTypeIDIsNull)
            m_AddressTypeName = Me.dsDefault.Db.GetString(Me.xAddressTypesSelect2, 1, m__AddressTypeNameIsNull)
            rowxAddressTypes = vwAddressTypeByNameSet.xAddressTypes.NewxAddressTypesRow()
            ' A null ID is stored as DBNull rather than as the 0 left in m_AddressTypeID.
            rowxAddressTypes.Item("AddressTypeID") = IIf(m__AddressTypeIDIsNull, Convert.DBNull, m_AddressTypeID)
            AddRowXaddresstypes()
            rowsRead += 1
            ' Advances the reader; the result is what ends the loop at the end of the data.
            Me.cmxAddressTypesSelect2.HasMoreRows = Me.xAddressTypesSelect2.Read
        End While
        Me.xAddressTypesSelect2.Close()
        ' Disposes the DataStore once reading ends; Fill and FillPage call Cleanup again in their
        ' Finally blocks.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub
#End Region

#Region " TABLES: xAddressTypes "

    ' Row Method; it appends row to xAddressTypes table
    Private Sub AddRowXaddresstypes()
        vwAddressTypeByNameSet.xAddressTypes.AddxAddressTypesRow(rowxAddressTypes)
        ' AcceptChanges marks the row Unchanged, so loaded rows do not appear as pending inserts
        ' in the set.
        rowxAddressTypes.AcceptChanges()
    End Sub

#End Region

    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
#Region " Commands and Querydefs "

    Private cmxAddressTypesSelect1 As ReadWriteCommand
        Private xAddressTypesSelect1 As System.Data.IDataReader

#End Region

#Region " Data Holders "

    Dim rowxAddressTypes As vwAddressTypeByNameDataSet.xAddressTypesRow

#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        ' One DataStore per adapter for SQL Server through SqlClient, using the configured
        ' connection string and the thread-slot name that Initialize also reads transactions from.
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xaddresstypes()
        ' Order is still empty here, so both strings are empty until Order is filled and a fill
        ' recomputes them.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

#End Region

#Region " Attributes "

    '=============== attributes for Prefix TM1 (AddressTypeNames) =================

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer

    Private m_AddressTypeID As Long 'local copy

    Dim AV8strName As String
    Dim scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    Private m__AddressTypeIDIsNull As Boolean 'local copy
    Private m__AddressTypeNameIsNull As Boolean 'local copy
    Dim m_AddressTypeName As String 'local copy

#End Region

#Region " InitializeVariables "

    Private Sub Initialize()
        'Initialize local variables
        'this sub was inserted because declarations using literals do not always work
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8strName = ""

        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__AddressTypeIDIsNull = False
        m_AddressTypeID = 0
        m__AddressTypeNameIsNull = False
        m_AddressTypeName = ""
        ' The property setter clears daTransactionFromSlot, so the flag is set back to True after
        ' the assignment to record that this transaction came from the slot.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
