' Loads active companies whose name and company-type name both equal the given strings into the
' xCompanies table of a typed dataset, reading through a DataStore on a SQL Server connection.
' Each typed fill call runs Initialize, takes a connection bound to the current transaction, and
' stores the two criteria both in the cached parameters and in AV8strName/AV9strType. It then
' rebuilds the ORDER BY text from Order and runs executePrivate, which builds the SELECT,
' optionally paged, reads the rows and adds them to the table. The untyped and parameterless
' overloads all route into the three-argument typed Fill or FillPage. Filter text and Order
' entries stay on the instance between calls, while the per-query fields are reset each time.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text
Imports System.Threading
Imports System.Reflection
Imports System.Resources
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Common

Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit

Imports System.Security.Principal

Imports Deklarit.Data
Imports Deklarit.Utils

Imports System.Globalization

Public Class vwCompanyByCompanyNameCompanyTypeDataAdapter
    Implements IDataAdapter, IvwCompanyByCompanyNameCompanyTypeDataAdapter

    ''' <summary>
    ''' Order starts empty, so Fill produces no ORDER BY until entries are added. Fill and FillPage
    ''' recompute both order strings, so later changes to Order take effect.
    ''' </summary>
    Public Sub New()
        Init_order_Xcompanies()
        Me.orderString = Me.GetOrderString(Me.Order, True)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Builds the two-parameter array once through the SqlClient provider factory and returns the
    ''' same cached array on every later call. The parameters carry no values until
    ''' SetFillParameters assigns them.
    ''' </summary>
    Public Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramstrName As DbParameter = factory.CreateParameter()
            paramstrName.ParameterName = "strName"
            paramstrName.DbType = DbType.String

            Dim paramstrType As DbParameter = factory.CreateParameter()
            paramstrType.ParameterName = "strType"
            paramstrType.DbType = DbType.String

            fillDataParameters = New DbParameter(1) {paramstrName, paramstrType}

        End If
        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Adds no schema: it only returns the tables already in the dataset, in collection order, and
    ''' ignores schemaType. An empty dataset gives a zero-length array.
    ''' </summary>
    Public Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables

    End Function

    ''' <summary>
    ''' Writing back is not supported; any call throws, so changes made to filled rows cannot be
    ''' saved through this adapter.
    ''' </summary>
    Public Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update

        Throw New InvalidOperationException

    End Function

    ''' <summary>
    ''' Index 0 holds the name criterion and index 1 the type criterion. The parameterless Fill and
    ''' FillPage overloads read their values back from here.
    ''' </summary>
    Private fillDataParameters() As DbParameter


    ''' <summary>
    ''' Creates the cached array on first use so the two values have somewhere to go. The values
    ''' stay after the call and become the criteria for the parameterless Fill and FillPage
    ''' overloads.
    ''' </summary>
    Private Sub SetFillParameters(strName As String, strType As String)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strName
        fillDataParameters(1).Value = strType
    End Sub

    ''' <summary>
    ''' Initialize clears AV8strName and AV9strType to "", so they must be assigned after it and
    ''' before executePrivate. A maxRows of -1 means no paging.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet,  strName As String, strType As String) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.Fill

        ' re-initialize member variables
        Call Initialize()


        ' The connection joins whatever transaction Initialize just picked: either one set through
        ' Transaction or the one in the thread's transaction slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
         Me.vwCompanyByCompanyNameCompanyTypeSet = dataSet
        Call SetFillParameters(strName, strType)

        ' Set after Initialize, which blanks these fields; executePrivate and its record count
        ' read the criteria from here.
        AV8strName = strName
             AV9strType = strType
        
        Me.orderString = Me.GetOrderString(Me.Order, True)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
        ' The return value is the number of rows this call added. For example, 3 rows before and 8
        ' after gives 5, so rows already in the table are not counted.
        Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
            Try
            Call Me.executePrivate(0, -1)
        Finally
            ' Runs in Finally so the DataStore is released even when the query throws.
            Call Cleanup()
        End Try

        Return (dataSet.xCompanies.Rows.Count - rowsBefore)
    End Function ' Fill

    Public Overloads Function FillPage(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet, strName As String, strType As String , ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.FillPage

        ' re-initialize member variables
        Call Initialize()


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
         Me.vwCompanyByCompanyNameCompanyTypeSet = dataSet
        Call SetFillParameters(strName, strType)

        AV8strName = strName
             AV9strType = strType
        
        Me.orderString = Me.GetOrderString(Me.Order, True)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
            Try
            Call Me.executePrivate(startRow, maxRows)
        Finally
            Call Cleanup()
        End Try

        ' Always returns 0 rather than the number of rows added; callers must count xCompanies
        ' rows themselves.
        Return (0)
    End Function ' FillPage
    
    ''' <summary>
    ''' Does not call Initialize, so it runs with whatever transaction the last fill selected. It
    ''' also overwrites the cached parameter values that the parameterless Fill overloads reuse.
    ''' </summary>
    Public Function GetRecordCount(strName As String, strType As String) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.GetRecordCount

        Dim recordCount As Integer
        Try
            Call SetFillParameters(strName, strType)
            recordCount = GetInternalRecordCount(strName, strType)
        Finally
            Call Cleanup()
        End Try

        Return (recordCount)
    End Function ' GetRecordCount
    
     ''' <summary>
     ''' Counts matching rows with the same join and WHERE clause as executePrivate, so the paging
     ''' arithmetic agrees with what the page query can return. When executePrivate calls it while
     ''' paging, it also replaces connDefault and scmdbuf before the page query is built.
     ''' </summary>
     Private Function GetInternalRecordCount(strName As String, strType As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim sWhereString As String
        ' Filter text is placed straight after WHERE, ahead of the fixed conditions. With no
        ' Filter set, the Nothing string concatenates as empty.
        sWhereString = " WHERE " + Me.filterString + "  (TM1.[CompanyIsActive] = 1) AND (TM1.[CompanyName] = @strName) AND (T2.[CompanyTypeName] = @strType)"
              scmdbuf = "SELECT COUNT(*) FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & sWhereString & "  "
        cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Add parameter descriptors
        If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Descriptors are added only when the command has none yet, so a command that already
            ' carries them keeps them and only gets new values. Each is declared as a 50-character
            ' string.
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
        End If

        ' Set parameters
        cmxCompaniesSelect1.SetParameter(0, strName)
        cmxCompaniesSelect1.SetParameter(1, strType)

        ' Issue the SELECT statement
        cmxCompaniesSelect1.ErrorMask = (cmxCompaniesSelect1.ErrorMask Or ErrorMask.RecordCountMismatch)
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()

        ' A NULL count is treated as zero.
        If xCompaniesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompaniesSelect1.GetInt32(0)
        End If
        xCompaniesSelect1.Close()
     Return m_RecordCount
     
    End Function
        
    
    ''' <summary>
    ''' A plain DataSet is filled through a temporary typed dataset that is then merged in. The
    ''' count returned is the number of rows loaded into that temporary table.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCompanyByCompanyNameCompanyTypeDataAdapter.Fill
        ' implicit interface implementation
        vwCompanyByCompanyNameCompanyTypeSet = TryCast(dataSet, vwCompanyByCompanyNameCompanyTypeDataSet)
        If Not (vwCompanyByCompanyNameCompanyTypeSet Is Nothing) Then
            Return Me.Fill(vwCompanyByCompanyNameCompanyTypeSet)
        Else
            vwCompanyByCompanyNameCompanyTypeSet = New vwCompanyByCompanyNameCompanyTypeDataSet
            Me.Fill(vwCompanyByCompanyNameCompanyTypeSet)
            dataSet.Merge(vwCompanyByCompanyNameCompanyTypeSet)
            Return (vwCompanyByCompanyNameCompanyTypeSet.xCompanies.Rows.Count)
        End If
    End Function

    ''' <summary>
    ''' Same routing as the untyped Fill, but the result is 0 in both branches because the typed
    ''' FillPage always returns 0.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.FillPage
        ' implicit interface implementation
        vwCompanyByCompanyNameCompanyTypeSet = TryCast(dataSet, vwCompanyByCompanyNameCompanyTypeDataSet)
        If Not (vwCompanyByCompanyNameCompanyTypeSet Is Nothing) Then
            Return Me.FillPage(vwCompanyByCompanyNameCompanyTypeSet, startRow, maxRows)
        Else
            vwCompanyByCompanyNameCompanyTypeSet = New vwCompanyByCompanyNameCompanyTypeDataSet
            Me.FillPage(vwCompanyByCompanyNameCompanyTypeSet, startRow, maxRows)
            dataSet.Merge(vwCompanyByCompanyNameCompanyTypeSet)
            Return (0)
        End If
    End Function

    ''' <summary>
    ''' Reuses the criteria stored by an earlier three-argument call or by GetRecordCount. If the
    ''' parameter array has never been created, it throws ArgumentException.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.Fill
        If Not (Me.fillDataParameters Is Nothing) Then
            Return Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString(), Me.fillDataParameters(1).Value.ToString())
        Else
            Throw New ArgumentException
        End If
    End Function

    ''' <summary>
    ''' Same reuse of stored criteria as the parameterless typed Fill, with the paging arguments
    ''' passed through.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwCompanyByCompanyNameCompanyTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.FillPage
        If Not (Me.fillDataParameters Is Nothing) Then
            Return Me.FillPage(dataSet, Me.fillDataParameters(0).Value.ToString(), Me.fillDataParameters(1).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
    End Function

    ''' <summary>
    ''' Needs connDefault, the target dataset, AV8strName, AV9strType and the order strings to be
    ''' set first, as the Fill and FillPage overloads do. A negative maxRows loads every matching
    ''' row; otherwise at most maxRows rows are loaded, starting at the zero-based startRow.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Build base WHERE clause
        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[CompanyIsActive] = 1) AND (TM1.[CompanyName] = @strName) AND (T2.[CompanyTypeName] = @strType)"

        ' Build (page) SELECT statement
        If (Not (maxRows < 0)) Then
            ' Paging needs a fixed order, so CompanyID is used when Order is empty. orderString
            ' keeps this value until the next Fill or FillPage recomputes it.
            If Me.orderString = "" Then Me.orderString = " ORDER BY TM1.[CompanyID]"
            ' The first page needs no skipping and is a plain TOP query; a maxRows of 0 here
            ' returns no rows.
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[CompanyID], TM1.[CompanyTypeID], TM1.[CompanyIsActive], T2.[CompanyTypeName], TM1.[CompanyName] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & Me.orderString & ""
            Else
                ' m_WhereString was just set to a non-empty clause, so this comparison never
                ' matches and the separator is always AND.
                If (String.Compare(m_WhereString.TrimEnd(New Char() {" "c}), "".TrimEnd(New Char() {" "c}), False, CultureInfo.CurrentCulture) = 0) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                Dim recordCount As Integer = Me.GetInternalRecordCount(AV8strName, AV9strType)
                ' Rows the page can hold. With 25 matches, startRow 20 and maxRows 10: 25 is below
                ' 30 but at least 20, giving 5. With 15 matches the page starts past the end and
                ' gives 0.
                m_TopRowCount = CInt(IIf((recordCount >= (startRow + maxRows)), maxRows, IIf((recordCount >= startRow), (recordCount - startRow), 0)))

                ' An empty page returns before any query; the caller's Finally still runs Cleanup.
                If m_TopRowCount = 0 Then
                    Return
                End If

                ' Skips the first startRow CompanyIDs and then takes the next maxRows IDs. This
                ' depends on CompanyID being unique and on each TOP subquery seeing the same
                ' ordering. With an empty Order that is CompanyID, since without ORDER BY SQL
                ' Server does not fix which rows TOP picks.
                scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyTypeID], TM1.[CompanyIsActive], T2.[CompanyTypeName], TM1.[CompanyName] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID]) WHERE TM1.[CompanyID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[CompanyID]  FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & sWhereSep & "TM1.[CompanyID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[CompanyID]  FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & Me.orderString & ")" & Me.orderString & ")" & Me.orderString & ""
            End If
        Else
            ' Unpaged: every matching row, sorted only if Order has entries.
            scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyTypeID], TM1.[CompanyIsActive], T2.[CompanyTypeName], TM1.[CompanyName] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & Me.orderString & " "
        End If

        ' Create Command object
        cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Add parameter descriptors
        If cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
        End If

        ' Set parameters
        cmxCompaniesSelect2.SetParameter(0, Me.AV8strName)
        cmxCompaniesSelect2.SetParameter(1, Me.AV9strType)

        ' Issue the SELECT statement
        cmxCompaniesSelect2.ErrorMask = (cmxCompaniesSelect2.ErrorMask Or ErrorMask.RecordCountMismatch)
        xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()

        ' Loop thru rows for this SELECT statement
                Dim iPageRow As Integer = 0
        ' The loop ends at the end of the reader or after maxRows rows. With maxRows -1 the
        ' counter never equals it, so every row is read.
        While (cmxCompaniesSelect2.HasMoreRows AndAlso (iPageRow <> maxRows))
            m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
                    m_CompanyTypeID = dsDefault.Db.GetInt64(xCompaniesSelect2, 1, m__CompanyTypeIDIsNull)
                    m_CompanyIsActive = dsDefault.Db.GetBoolean(xCompaniesSelect2, 2, m__CompanyIsActiveIsNull)
                    m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 3, m__CompanyTypeNameIsNull)
                    m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 4, m__CompanyNameIsNull)

            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 3, m__CompanyTypeNameIsNull)
                    rowxCompanies = vwCompanyByCompanyNameCompanyTypeSet.xCompanies.NewxCompaniesRow

            ' Only CompanyID is assigned to the new row, as DBNull when the column was NULL; the
            ' other values read above are not copied into it.
            rowxCompanies.Item("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, Me.m_CompanyID)
                    Me.AddRowXcompanies()

                    iPageRow = iPageRow + 1
            cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read
        End While

        xCompaniesSelect2.Close()
        Cleanup()
    End Sub


    Protected Sub Cleanup()
        ' Disposes the DataStore created with the adapter; every Fill, FillPage and GetRecordCount
        ' call ends here.
        dsDefault.Dispose()

    End Sub

    Private Sub AddRowXcompanies()
        vwCompanyByCompanyNameCompanyTypeSet.xCompanies.AddxCompaniesRow(rowxCompanies)
        ' AcceptChanges marks the loaded row Unchanged, so it does not count as a pending insert
        ' for GetChanges or HasChanges.
        rowxCompanies.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting a transaction explicitly clears daTransactionFromSlot, so Initialize keeps it.
    ''' Setting Nothing makes the next call take the transaction from the thread slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Entries must be OrderAttribute objects, since GetOrderString casts each one. Changes take
    ''' effect on the next Fill or FillPage.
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
    ''' With AscendingOrder True, each entry is ascending unless its own flag is False; with False,
    ''' every flag is inverted. One ascending CompanyID entry gives " ORDER BY  TM1.[CompanyID]" for
    ''' True, and the same with " DESC" for False. An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim fullOrderString As String = ""
        Dim orderStringSeparator As String = ""
        If (ListOrder.Count > 0) Then
            orderStringSeparator = " ORDER BY "
        End If
        For Each o As OrderAttribute In ListOrder
            If (o.OrderAttributeAscending = AscendingOrder) Then
                fullOrderString = fullOrderString & orderStringSeparator & " " & o.OrderAttributeString
            Else
                fullOrderString = fullOrderString & orderStringSeparator & " " & o.OrderAttributeString & " DESC"
            End If
            orderStringSeparator = ", "
        Next
        Return fullOrderString
    End Function

    ''' <summary>
    ''' Fixed at Passthrough; assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it are neither kept nor
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
#Region "Filter Implementation"
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    ''' <summary>
    ''' The raw condition is kept for the getter. The text QueryHelper builds from it is what the
    ''' queries insert after WHERE.
    ''' </summary>
    Public Property Filter() As String Implements IvwCompanyByCompanyNameCompanyTypeDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region


    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList
#Region "Attributes enumeration"

    Enum Attribute
        CompanyID
    End Enum

    ''' <summary>
    ''' Indexed by Attribute value, so each enum member needs an entry at the same position;
    ''' CompanyID is 0 and maps to the first entry.
    ''' </summary>
    Shared attributeNames As String() = {
        "TM1.[CompanyID]"
        }


    ''' <summary>
    ''' Captures the SQL column text when constructed; the single-argument form sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

#End Region

    Private Sub Init_order_Xcompanies()
        Order = New ArrayList
    End Sub
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#Region "Local Variables Definition"

    Dim vwCompanyByCompanyNameCompanyTypeSet As vwCompanyByCompanyNameCompanyTypeDataSet
    Dim AV8strName As String
    Dim AV9strType As String

    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_RecordCount As Integer
    Dim sWhereSep As String
    Dim m_TopRowCount As Integer
    Dim m__CompanyIDIsNull As Boolean
    Dim m_CompanyID As Int64
    Dim m__CompanyTypeIDIsNull As Boolean
    Dim m_CompanyTypeID As Int64
    Dim m__CompanyIsActiveIsNull As Boolean
    Dim m_CompanyIsActive As Boolean
    Dim m__CompanyTypeNameIsNull As Boolean
    Dim m_CompanyTypeName As String
    Dim m__CompanyNameIsNull As Boolean
    Dim m_CompanyName As String

#End Region

    ''' <summary>
    ''' Created once per adapter instance from the configured connection string and the transaction
    ''' slot name; Cleanup disposes it after each call.
    ''' </summary>
    Dim dsDefault As DataStore = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection

    Dim cmxCompaniesSelect1 As ReadWriteCommand
    Dim xCompaniesSelect1 As IDataReader
    Dim cmxCompaniesSelect2 As ReadWriteCommand
    Dim xCompaniesSelect2 As IDataReader
    Dim rowxCompanies As vwCompanyByCompanyNameCompanyTypeDataSet.xCompaniesRow

    ''' <summary>
    ''' Resets the per-query fields before each fill. The transaction is reloaded from the thread's
    ''' named data slot whenever none is set or the current one came from that slot. So a slot
    ''' transaction is refreshed on each call, while one set through Transaction is kept.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8strName = ""

        AV9strType = ""

        scmdbuf = ""

        m_WhereString = ""

        m_RecordCount = 0

        sWhereSep = ""

        m_TopRowCount = 0

        m__CompanyIDIsNull = False

        m_CompanyID = 0

        m__CompanyTypeIDIsNull = False

        m_CompanyTypeID = 0

        m__CompanyIsActiveIsNull = False

        m_CompanyIsActive = False

        m__CompanyTypeNameIsNull = False

        m_CompanyTypeName = ""

        m__CompanyNameIsNull = False

        m_CompanyName = ""


        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub


End Class ' vwCompanyByCompanyNameCompanyTypeDataAdapter
