Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Globalization
Imports System.Text
Imports System.Reflection
Imports System.Resources

''' <summary>
''' Reads the address rows of one company from SQL Server, joining the address table with its
''' country, state, postcode, suburb and address-type lookup tables, and copies them into the typed
''' xAddresses table of a vwAddressDataSet. Every Fill and FillPage overload ends in the company-id
''' version. That version resets per-call state in Initialize, gets a connection from the DataStore
''' for the current transaction, rebuilds the ORDER BY text from Order, and calls executePrivate.
''' executePrivate picks one of three SELECT forms (all rows, first page by TOP, later pages by
''' ROW_NUMBER), reads each record into the m_ fields and their IsNull flags, and appends a row.
''' GetRecordCount runs a COUNT(*) over the same joins and filter, and the single fill parameter
''' stores the company id that the overloads without an id reuse.
''' </summary>
Public Class vwAddressDataAdapter
    Implements System.Data.IDataAdapter
    Implements IvwAddressDataAdapter


    Public Sub New()
        MyBase.New()

        ' The DataStore gets the SQL Server 2005 handler, the SqlClient provider name, the
        ' configured connection string and the thread-slot name that Initialize later reads the
        ' ambient transaction from.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        Init_order_Xaddresses()

        ' The default order is turned into text here so orderString and reverseOrderString are
        ' valid right after construction; Fill and FillPage rebuild both, so later changes to
        ' Order apply on the next fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    ''' <summary>
    ''' Setting a transaction here clears daTransactionFromSlot, so Initialize keeps it instead of
    ''' replacing it with the thread-slot value; setting Nothing lets Initialize read the slot
    ''' again.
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

    Private vwAddressSet As vwAddressDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot; such a
    ''' transaction is looked up again on every Initialize.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw text given to Filter; filterString holds the form returned by
    ''' QueryHelper.AddFilterString, which is what gets placed into the WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' One-element array whose element 0 holds the company id; the Fill and FillPage overloads
    ''' without an id parse it back from there.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowxAddresses As vwAddressDataSet.xAddressesRow
    Private AV8intComp As Integer
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Buffers for the record being copied, each paired with an IsNull flag that the Db.GetInt64
    ''' and Db.GetString calls set, so SQL NULLs become DBNull in the row.
    ''' </summary>
    Private m_AddressID As Long
    Private m_AddressTypeID As Long
    Private m_SuburbID As Long
    Private m_PostcodeID As Long
    Private m_StateID As Long
    Private m_CountryID As Long
    Private m_CompanyID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__AddressIDIsNull As Boolean
    Private m__AddressTypeNameIsNull As Boolean
    Private m__AddressLine1IsNull As Boolean
    Private m__AddressLine2IsNull As Boolean
    Private m__SuburbNameIsNull As Boolean
    Private m__PostcodeNumberIsNull As Boolean
    Private m__StateNameIsNull As Boolean
    Private m__CountryNameIsNull As Boolean
    Private m__AddressTypeIDIsNull As Boolean
    Private m__SuburbIDIsNull As Boolean
    Private m__PostcodeIDIsNull As Boolean
    Private m__StateIDIsNull As Boolean
    Private m__CountryIDIsNull As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private m_AddressTypeName As String
    Private m_AddressLine1 As String
    Private m_AddressLine2 As String
    Private m_SuburbName As String
    Private m_PostcodeNumber As String
    Private m_StateName As String
    Private m_CountryName As String

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ' Shared connection to the database
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Select1 runs the COUNT(*) query and Select2 runs the row query; each keeps its own reader.
    ''' </summary>
    Private cmxAddressesSelect1 As ReadWriteCommand
    Private xAddressesSelect1 As System.Data.IDataReader
    Private cmxAddressesSelect2 As ReadWriteCommand
    Private xAddressesSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Indexed by the Attribute enum value, so positions must match the enum: Attribute.AddressID
    ''' (1) gives "TM1.[AddressID]". TM1 is xAddresses and T2 to T6 are the lookup tables, as
    ''' aliased in the joins below.
    ''' </summary>
    Private Shared attributeNames() As String = { _
         "TM1.[CompanyID]" _
        , "TM1.[AddressID]" _
        , "T6.[AddressTypeName]" _
        , "TM1.[AddressLine1]" _
        , "TM1.[AddressLine2]" _
        , "T5.[SuburbName]" _
        , "T4.[PostcodeNumber]" _
        , "T3.[StateName]" _
        , "T2.[CountryName]" _
        , "TM1.[AddressTypeID]" _
        , "TM1.[SuburbID]" _
        , "TM1.[PostcodeID]" _
        , "TM1.[StateID]" _
        , "TM1.[CountryID]" _
    }

    ''' <summary>
    ''' One ORDER BY term; the constructors resolve the column text from attributeNames once, so
    ''' GetOrderString only concatenates.
    ''' </summary>
    Public Class OrderAttribute

        Public Sub New(ByVal orderAttributeName As vwAddressDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwAddressDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Same as the constructor above, with ascending order by default.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As vwAddressDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwAddressDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        Public OrderAttributeName As vwAddressDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    ''' <summary>
    ''' Each member's value is its index into attributeNames, so a member added here needs an entry
    ''' at the same position there.
    ''' </summary>
    Public Enum Attribute
        'vwAddress     
        CompanyID
        AddressID
        AddressTypeName
        AddressLine1
        AddressLine2
        SuburbName
        PostcodeNumber
        StateName
        CountryName
        AddressTypeID
        SuburbID
        PostcodeID
        StateID
        CountryID
    End Enum

    ''' <summary>
    ''' Builds the ORDER BY clause; with AscendingOrder False, each term whose direction differs
    ''' gets DESC, which reverses the whole order. With the default list, True gives " ORDER BY
    ''' TM1.[CompanyID],  TM1.[AddressID]" and False gives the same clause with " DESC" after each
    ''' column.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim sOrderFields As String = ""
        Dim sOrderSep As String = ""
        Dim oOrderAttribute As OrderAttribute
        ' An empty list returns "", so the queries get no ORDER BY; the paging query for startRow
        ' > 0 puts this text inside ROW_NUMBER() OVER, which needs an ORDER BY, so Order must not
        ' be empty for later pages.
        If ListOrder.Count > 0 Then
            sOrderSep = " ORDER BY "
        End If

        For Each oOrderAttribute In ListOrder
            If oOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                sOrderFields = sOrderFields & sOrderSep & " " & oOrderAttribute.OrderAttributeString
            Else
                sOrderFields = sOrderFields & sOrderSep & " " & oOrderAttribute.OrderAttributeString & " DESC"
            End If
            ' From the second term on, the separator is a comma instead of the ORDER BY keyword.
            sOrderSep = ", "
        Next

        Return sOrderFields
    End Function


#Region "System.Data.IDataAdapter Members"

    ''' <summary>
    ''' Fixed value; the setter discards whatever is assigned, as does the MissingSchemaAction
    ''' setter below.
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
    ''' Returns a new empty collection on each call, so mappings added to it are not kept and play
    ''' no part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database: it returns the tables already in dataSet as an array and
    ''' ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim st(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(st, 0)
        Return st
    End Function

    ''' <summary>
    ''' The adapter is read-only; any Update call throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Lazily creates one Int32 parameter through the SqlClient provider factory and returns the
    ''' same array on every call, so a caller can set its Value and then call Fill(dataSet) without
    ''' an id.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim intCompanyIDParam As System.Data.Common.DbParameter = factory.CreateParameter
            intCompanyIDParam.ParameterName = "intCompanyID"
            intCompanyIDParam.DbType = System.Data.DbType.Int32
            Me.fillDataParameters = New System.Data.Common.DbParameter() {intCompanyIDParam}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the array exists before writing the company id into element 0.
    ''' </summary>
    Private Sub SetFillParameters(ByVal intCompanyID As Integer)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = intCompanyID
    End Sub

    ''' <summary>
    ''' Initialize must run before the connection is fetched, because it resolves
    ''' daCurrentTransaction, which GetReadWriteConnection receives.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer Implements IvwAddressDataAdapter.Fill
        Initialize()
        ' Initialize the shared connection to the database

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwAddressSet = dataSet
        SetFillParameters(intCompanyID)
        AV8intComp = intCompanyID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The result is the number of rows added, not the table size: with 10 rows already present
        ' and 4 fetched, 14 - 10 = 4 is returned.
        Dim rowsBefore As Integer = dataSet.xAddresses.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select the unpaged query, and the copy loop never reaches
            ' the -1 limit, so every matching row is read.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the DataStore is always released.
            Cleanup()
        End Try

        Return dataSet.xAddresses.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows is the page size; executePrivate turns them into TOP or
    ''' ROW_NUMBER limits.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        Initialize()
        ' Initialize the shared connection to the database

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwAddressSet = dataSet
        SetFillParameters(intCompanyID)
        AV8intComp = intCompanyID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Uses the current Filter and the given company, but not Order, since a count does not depend
    ''' on ordering.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intCompanyID As Integer) As Integer Implements IvwAddressDataAdapter.GetRecordCount
        Dim recordCount As Integer
        Try
            SetFillParameters(intCompanyID)
            recordCount = GetInternalRecordCount(intCompanyID)
        Finally
            Cleanup()
        End Try

        Return recordCount
    End Function

    Private Function GetInternalRecordCount(ByVal intCompanyID As Integer) As Integer

        ' Initialize the shared connection to the database
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' filterString goes directly before the company condition; when Filter was never set it is
        ' Nothing, which & concatenates as empty, leaving just the company test.
        Dim whereString As String = " WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"
        scmdbuf = "SELECT COUNT(*) FROM ((((([xAddresses] TM1 INNER JOIN [xCountries] T2 ON T2.[CountryID] = TM1.[CountryID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xSuburbs] T5 ON T5.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & whereString & "  "
        cmxAddressesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The @intCompanyID parameter is added only when the command has none, so the command
        ' never ends up with two.
        If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", System.Data.DbType.Int32))
        End If

        cmxAddressesSelect1.SetParameter(0, intCompanyID)
        cmxAddressesSelect1.ErrorMask = cmxAddressesSelect1.ErrorMask Or ErrorMask.EM_NO_RECORD_FOUND
        xAddressesSelect1 = cmxAddressesSelect1.FetchData()
        ' A NULL count is mapped to 0 rather than read with GetInt32.
        If xAddressesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xAddressesSelect1.GetInt32(0)
        End If
        xAddressesSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A plain DataSet is filled through a temporary vwAddressDataSet and merged in; in that branch
    ''' the count returned is the temporary table's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwAddressDataAdapter.Fill
        vwAddressSet = TryCast(dataSet, vwAddressDataSet)
        If vwAddressSet IsNot Nothing Then
            Return Fill(vwAddressSet)
        Else
            vwAddressSet = New vwAddressDataSet
            Fill(vwAddressSet)
            dataSet.Merge(vwAddressSet)
            Return vwAddressSet.xAddresses.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        vwAddressSet = TryCast(dataSet, vwAddressDataSet)
        If vwAddressSet IsNot Nothing Then
            Return FillPage(vwAddressSet, startRow, maxRows)
        Else
            vwAddressSet = New vwAddressDataSet
            FillPage(vwAddressSet, startRow, maxRows)
            dataSet.Merge(vwAddressSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Needs a company id stored earlier through GetFillParameters or a previous fill; without the
    ''' parameter array it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAddressDataSet) As Integer Implements IvwAddressDataAdapter.Fill
        If fillDataParameters IsNot Nothing Then
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException

        End If

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        If fillDataParameters IsNot Nothing Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException

        End If

        Return 0
    End Function

#End Region

    ''' <summary>
    ''' maxRows &lt; 0 means all rows; otherwise startRow 0 uses TOP maxRows, and startRow 20 with
    ''' maxRows 10 asks for DK_PAGENUM BETWEEN 21 AND 30.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"
        If maxRows >= 0 Then


            If startRow = 0 Then

                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T5.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T2.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[PostcodeID], TM1.[StateID], TM1.[CountryID], TM1.[CompanyID]  FROM ((((([xAddresses] TM1 INNER JOIN [xCountries] T2 ON T2.[CountryID] = TM1.[CountryID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xSuburbs] T5 ON T5.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & m_WhereString & "" & orderString & ""

            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' The inner query numbers the filtered rows in orderString order and the outer
                ' query keeps one window of them; the extra DK_PAGENUM column is never read, since
                ' the loop reads ordinals 0 to 13 only.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T5.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T2.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[PostcodeID], TM1.[StateID], TM1.[CountryID], TM1.[CompanyID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM ((((([xAddresses] TM1 INNER JOIN [xCountries] T2 ON T2.[CountryID] = TM1.[CountryID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xSuburbs] T5 ON T5.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If


        Else

            scmdbuf = "SELECT TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T5.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T2.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[PostcodeID], TM1.[StateID], TM1.[CountryID], TM1.[CompanyID] FROM ((((([xAddresses] TM1 INNER JOIN [xCountries] T2 ON T2.[CountryID] = TM1.[CountryID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xSuburbs] T5 ON T5.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & m_WhereString & "" & orderString & " "

        End If

        cmxAddressesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxAddressesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", System.Data.DbType.Int32))
        End If

        ' Binds the company id that the calling Fill or FillPage stored in AV8intComp.
        cmxAddressesSelect2.SetParameter(0, AV8intComp)
        cmxAddressesSelect2.ErrorMask = cmxAddressesSelect2.ErrorMask Or ErrorMask.EM_NO_RECORD_FOUND
        xAddressesSelect2 = cmxAddressesSelect2.FetchData()
        Dim rowsCopied As Integer = 0
        ' FetchData leaves the reader on the first record, so each pass copies the current record
        ' and advances with Read at the end. The loop stops once maxRows rows are copied; with
        ' maxRows 0 it copies none, and with -1 the limit is never hit.
        Do While cmxAddressesSelect2.HasMoreRows AndAlso rowsCopied <> maxRows
            ' Ordinals follow the SELECT column list: 0 AddressID, 1 AddressTypeName through 7
            ' CountryName, 8 to 12 the lookup ids, 13 CompanyID.
            m_AddressID = dsDefault.Db.GetInt64(xAddressesSelect2, 0, m__AddressIDIsNull)
            m_AddressTypeName = dsDefault.Db.GetString(xAddressesSelect2, 1, m__AddressTypeNameIsNull)
            m_AddressLine1 = dsDefault.Db.GetString(xAddressesSelect2, 2, m__AddressLine1IsNull)
            m_AddressLine2 = dsDefault.Db.GetString(xAddressesSelect2, 3, m__AddressLine2IsNull)
            m_SuburbName = dsDefault.Db.GetString(xAddressesSelect2, 4, m__SuburbNameIsNull)
            m_PostcodeNumber = dsDefault.Db.GetString(xAddressesSelect2, 5, m__PostcodeNumberIsNull)
            m_StateName = dsDefault.Db.GetString(xAddressesSelect2, 6, m__StateNameIsNull)
            m_CountryName = dsDefault.Db.GetString(xAddressesSelect2, 7, m__CountryNameIsNull)
            m_AddressTypeID = dsDefault.Db.GetInt64(xAddressesSelect2, 8, m__AddressTypeIDIsNull)
            m_SuburbID = dsDefault.Db.GetInt64(xAddressesSelect2, 9, m__SuburbIDIsNull)
            m_PostcodeID = dsDefault.Db.GetInt64(xAddressesSelect2, 10, m__PostcodeIDIsNull)
            m_StateID = dsDefault.Db.GetInt64(xAddressesSelect2, 11, m__StateIDIsNull)
            m_CountryID = dsDefault.Db.GetInt64(xAddressesSelect2, 12, m__CountryIDIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(xAddressesSelect2, 13, m__CompanyIDIsNull)

            m_CountryName = dsDefault.Db.GetString(xAddressesSelect2, 7, m__CountryNameIsNull)

            m_StateName = dsDefault.Db.GetString(xAddressesSelect2, 6, m__StateNameIsNull)

            m_PostcodeNumber = dsDefault.Db.GetString(xAddressesSelect2, 5, m__PostcodeNumberIsNull)

            m_SuburbName = dsDefault.Db.GetString(xAddressesSelect2, 4, m__SuburbNameIsNull)

            m_AddressTypeName = dsDefault.Db.GetString(xAddressesSelect2, 1, m__AddressTypeNameIsNull)

            ' The row comes detached from NewxAddressesRow and is filled column by column, with
            ' DBNull wherever the IsNull flag was set.
            rowxAddresses = vwAddressSet.xAddresses.NewxAddressesRow
            rowxAddresses("AddressID") = IIf(m__AddressIDIsNull, Convert.DBNull, m_AddressID)
            rowxAddresses("AddressTypeName") = IIf(m__AddressTypeNameIsNull, Convert.DBNull, m_AddressTypeName)
            rowxAddresses("AddressLine1") = IIf(m__AddressLine1IsNull, Convert.DBNull, m_AddressLine1)
            rowxAddresses("AddressLine2") = IIf(m__AddressLine2IsNull, Convert.DBNull, m_AddressLine2)
            rowxAddresses("SuburbName") = IIf(m__SuburbNameIsNull, Convert.DBNull, m_SuburbName)
            rowxAddresses("PostcodeNumber") = IIf(m__PostcodeNumberIsNull, Convert.DBNull, m_PostcodeNumber)
            rowxAddresses("StateName") = IIf(m__StateNameIsNull, Convert.DBNull, m_StateName)
            rowxAddresses("CountryName") = IIf(m__CountryNameIsNull, Convert.DBNull, m_CountryName)
            rowxAddresses("AddressTypeID") = IIf(m__AddressTypeIDIsNull, Convert.DBNull, m_AddressTypeID)
            rowxAddresses("SuburbID") = IIf(m__SuburbIDIsNull, Convert.DBNull, m_SuburbID)
            rowxAddresses("PostcodeID") = IIf(m__PostcodeIDIsNull, Convert.DBNull, m_PostcodeID)
            rowxAddresses("StateID") = IIf(m__StateIDIsNull, Convert.DBNull, m_StateID)
            rowxAddresses("CountryID") = IIf(m__CountryIDIsNull, Convert.DBNull, m_CountryID)
            AddRowXaddresses()
            rowsCopied += 1
            cmxAddressesSelect2.HasMoreRows = xAddressesSelect2.Read()
        Loop
        ' Closes the reader before the DataStore is released in Cleanup.
        xAddressesSelect2.Close()

        Cleanup()

    End Sub

    ''' <summary>
    ''' Releases the DataStore; executePrivate calls it, and every public fill and count calls it
    ''' again in a Finally block.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each fetched row Unchanged, so the dataset does not report the rows read
    ''' here as new inserts.
    ''' </summary>
    Private Sub AddRowXaddresses()

        vwAddressSet.xAddresses.AddxAddressesRow(rowxAddresses)
        rowxAddresses.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The getter returns the raw text while the setter stores the converted form, which applies
    ''' from the next fill or count on.
    ''' </summary>
    Public Property Filter() As String Implements IvwAddressDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Fill and FillPage rebuild the order text from this list each time, so both replacing it and
    ''' changing it in place apply on the next fill.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Private Sub Init_order_Xaddresses()
        ' Default order is CompanyID then AddressID, both ascending.
        Order = New ArrayList
        ' Every row shares the company id, so AddressID gives paging a fixed row sequence.
        Order.Add(New OrderAttribute(vwAddressDataAdapter.Attribute.CompanyID, True))
        Order.Add(New OrderAttribute(vwAddressDataAdapter.Attribute.AddressID, True))
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its table-qualified column text; a value outside the enum's range is
    ''' outside the array and throws.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwAddressDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-record buffer and flag, so nothing from an earlier fill carries over, and
    ''' loads the resource managers.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        AV8intComp = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__AddressIDIsNull = False
        m_AddressID = 0
        m__AddressTypeNameIsNull = False
        m_AddressTypeName = ""
        m__AddressLine1IsNull = False
        m_AddressLine1 = ""
        m__AddressLine2IsNull = False
        m_AddressLine2 = ""
        m__SuburbNameIsNull = False
        m_SuburbName = ""
        m__PostcodeNumberIsNull = False
        m_PostcodeNumber = ""
        m__StateNameIsNull = False
        m_StateName = ""
        m__CountryNameIsNull = False
        m_CountryName = ""
        m__AddressTypeIDIsNull = False
        m_AddressTypeID = 0
        m__SuburbIDIsNull = False
        m_SuburbID = 0
        m__PostcodeIDIsNull = False
        m_PostcodeID = 0
        m__StateIDIsNull = False
        m_StateID = 0
        m__CountryIDIsNull = False
        m_CountryID = 0
        m__CompanyIDIsNull = False
        m_CompanyID = 0

        ' The thread slot is read when no transaction is set or when the current one came from the
        ' slot; a transaction set through the property stays. The slot may give Nothing.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the Transaction property clears daTransactionFromSlot, so the next
            ' line must set it back to True.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

End Class
