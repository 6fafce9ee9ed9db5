' Fills the xCountries table of a vwCountryByNameDataSet with rows of [xCountries] whose
' CountryName equals a given name, either all of them or one page, and counts those rows. Each
' typed Fill or FillPage resets state through Initialize, gets a connection from the DataStore
' built in the constructor, stores the name, rebuilds the ORDER BY text from Order and hands off
' to executePrivate. executePrivate builds the SQL, reads rows and adds each through
' AddRowXcountries. The untyped overloads reuse the name held in the shared parameter array and
' throw ArgumentException until that array exists. The Filter text is spliced into every WHERE
' clause.
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Utils
Imports NordaRex.Configuration
Imports Deklarit.Data

Public Class vwCountryByNameDataAdapter
    Implements IDataAdapter
    Implements IvwCountryByNameDataAdapter

    '## DATA DECLARATIONS:

    ' ## TABLES DATASET USED BY ADAPTER
    Private vwCountryByNameSet As vwCountryByNameDataSet

    '#### TRANSACTION OBJECT
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when Initialize took the transaction from the thread slot rather than from the
    ''' Transaction setter; such a transaction is read from the slot again on every run.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    '## BASIC FILTER CONDITION
    Private filterCondition As String

    ''' <summary>
    ''' Output of QueryHelper.AddFilterString for the current Filter, placed right after " WHERE "
    ''' in every query; while no Filter is set it is Nothing and concatenates as empty text.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

  '##  DECLARACIÓN DE VARIABLES

    Private orderString As String
    Private reverseOrderString As String

    '## VARIABLES DECLARADAS PARA ORDENACIÓN
    Private orderArray As ArrayList

    '## PARAMETERS ARRAY:
    Private fillDataParameters() As DbParameter

    '### ROW VARIABLES AND DECLARATIONS
    Private rowxCountries As vwCountryByNameDataSet.xCountriesRow

    ''' <summary>
    ''' Total of matching rows from the last GetInternalRecordCount; a DBNull result is stored as 0.
    ''' </summary>
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the requested page can hold, computed in executePrivate before the paging
    ''' query is built.
    ''' </summary>
    Private m_TopRowCount As Integer
    Private m_CountryID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ''' <summary>
    ''' Passed to Db.GetInt64 with each row and read afterwards to choose between DBNull and
    ''' m_CountryID for the new row.
    ''' </summary>
    Private m__CountryIDIsNull As Boolean

    '## NULL COLUMNS USED IN JOINS
    Private m__CountryNameIsNull As Boolean


    '### VARIABLES FOR PARAMETERS FROM METHODS OR INPUT PARAMETERS
    Private AV8strName As String
    Private m_CountryName As String
    Private dsDefault As DataStore

    Private resManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
                
    Private cmxCountriesSelect1 As ReadWriteCommand
    Private xCountriesSelect1 As IDataReader
    Private cmxCountriesSelect2 As ReadWriteCommand
    Private xCountriesSelect2 As IDataReader
    '### ATTRIBUTES ARRAY: Contains actual attributes of the table
    Private Shared attributeNames() As String = {"TM1.[CountryID]"}

    Public Sub New()

        ' Built once per adapter; every later fill takes its connections and parameters from this
        ' same instance.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        Init_order_Xcountries()
        ' Order is still the empty list from Init_order_Xcountries here, so both strings start
        ' empty.
        Me.orderString = vwCountryByNameDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwCountryByNameDataAdapter.GetOrderString(Order, False)

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly set transaction clears the slot flag, so Initialize keeps it instead
            ' of reading the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property


    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' One ORDER BY entry; OrderAttributeString is looked up in attributeNames by the enum value,
    ''' so Attribute.CountryID gives "TM1.[CountryID]".
    ''' </summary>
    Public Class OrderAttribute

        '## Atributo a ordenar
        Public OrderAttributeName As Attribute

        '## Asc = true / Desc = false
        Public OrderAttributeAscending As Boolean

        '## Cadena identificativa
        Public OrderAttributeString As String

        '## Constructor(a,b): New orderBy (Atributo a ordenar, ascendente|descendente)
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        '## Constructor(a): New orderBy attribute ascending (Atributo a ordenar, ascendent)
        '## Ascending order by default
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Entries whose direction equals AscendingOrder are written plain, the rest get " DESC". For
    ''' one ascending CountryID entry, True gives " ORDER BY  TM1.[CountryID]" and False gives "
    ''' ORDER BY  TM1.[CountryID] DESC"; an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim resultString As String = ""
        Dim orderAttr As OrderAttribute
        Dim attr_name As String = ""

        If ListOrder.Count > 0 Then
            attr_name = " ORDER BY "
        End If

        ' For Each casts each item to OrderAttribute, so any other object placed in Order throws
        ' InvalidCastException here.
        For Each orderAttr In ListOrder
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                resultString = resultString & attr_name & " " & orderAttr.OrderAttributeString
                ' After the first entry the prefix becomes a comma, so later entries extend the
                ' same ORDER BY list.
                attr_name = ", "
            Else
                resultString = resultString & attr_name & " " & orderAttr.OrderAttributeString & " DESC"
                attr_name = ", "
            End If
        Next

        Return (resultString)
    End Function

    ''' <summary>
    ''' Always reports Passthrough; the setter ignores its value.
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
    ''' Each read returns a new empty collection; table mappings play no part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim ColMappings As New DataTableMappingCollection
            Return ColMappings
        End Get
    End Property

    ''' <summary>
    ''' Copies the tables already present in dataSet into an array; no schema is read from the
    ''' database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim Tables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(Tables, 0)

        Return Tables
    End Function

    ''' <summary>
    ''' The adapter only reads, so every Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function


    ''' <summary>
    ''' On the first call, creates one SqlClient parameter named strName of DbType.String; later
    ''' calls return the same array, whose Value holds the name last given to SetFillParameters.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameterStrName As DbParameter
            parameterStrName = factory.CreateParameter()
            parameterStrName.ParameterName = "strName"
            parameterStrName.DbType = DbType.String
      
            fillDataParameters = New DbParameter() {parameterStrName}
        End If
        Return fillDataParameters
    End Function


    ''' <summary>
    ''' Keeps the name in the shared parameter so that the untyped Fill and FillPage overloads can
    ''' reuse it later.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strName As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strName
    End Sub

    ''' <summary>
    ''' Returns only the rows added by this call, as the row count after minus the count before:
    ''' with 3 rows before and 5 after, it returns 2.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCountryByNameDataSet, ByVal strName As String) As Integer Implements IvwCountryByNameDataAdapter.Fill
      Me.Initialize()
      
      ' Uses the transaction that Initialize just resolved, which may come from the thread slot.
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      Me.vwCountryByNameSet = dataSet

      SetFillParameters(strName)
      Me.AV8strName = strName

      ' Order may have changed since construction, so the ORDER BY text is rebuilt on every call.
      Me.orderString = vwCountryByNameDataAdapter.GetOrderString(Me.Order, True)
      Me.reverseOrderString = vwCountryByNameDataAdapter.GetOrderString(Me.Order, False)

      Dim rowsBefore As Integer = dataSet.xCountries.Rows.Count
      Try
        ' With maxRows -1, executePrivate takes the unpaged branch, and its read loop never
        ' reaches i = -1, so every matching row is read.
        executePrivate(0, -1)
      Finally
        ' Disposes the DataStore even when the query throws.
        Me.Cleanup()
      End Try
      Return dataSet.xCountries.Rows.Count - rowsBefore

  End Function

  ''' <summary>
  ''' Same setup as Fill, but reads the page of maxRows rows starting at startRow; the result is
  ''' always 0, so callers count the added rows in dataSet.xCountries themselves.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As vwCountryByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountryByNameDataAdapter.FillPage
      Initialize()
      
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      Me.vwCountryByNameSet = dataSet

      SetFillParameters(strName)
      Me.AV8strName = strName

      Me.orderString = vwCountryByNameDataAdapter.GetOrderString(Me.Order, True)
      Me.reverseOrderString = vwCountryByNameDataAdapter.GetOrderString(Me.Order, False)

      Try
        executePrivate(startRow, maxRows)
      Finally
        Me.Cleanup()
      End Try

      Return 0

  End Function

    '### Use when you need a count of the total rowsets available
    Public Overridable Function GetRecordCount(ByVal strName As String) As Integer Implements IvwCountryByNameDataAdapter.GetRecordCount

        ' Initialize is not called here, so the connection uses daCurrentTransaction as left by an
        ' earlier run or by the Transaction setter.
        Try
            SetFillParameters(strName)
            ' The count query tests Filter and CountryName. Order does not enter it.
            GetRecordCount = GetInternalRecordCount(strName)

        Finally
            Me.Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Counts matching rows with COUNT(*) and the same Filter and name test as executePrivate;
    ''' executePrivate also calls it for paging, and it replaces connDefault and scmdbuf.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strName As String) As Integer

        Dim sWhereAND As String

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        sWhereAND = " WHERE " & filterString & "  [CountryName] = @strName"

        scmdbuf = "SELECT COUNT(*) FROM [xCountries] TM1" & sWhereAND & "  "
        cmxCountriesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds @strName only when the command has no parameters yet, so a command returned with
        ' its parameter already attached does not get a second one.
        If (cmxCountriesSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxCountriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxCountriesSelect1.SetParameter(0, strName)

        cmxCountriesSelect1.ErrorMask = cmxCountriesSelect1.ErrorMask Or ErrorMask.ReturnSecondSelectOnError
        xCountriesSelect1 = cmxCountriesSelect1.FetchData()

        ' A DBNull count is taken as 0.
        If (xCountriesSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCountriesSelect1.GetInt32(0)
        End If

        xCountriesSelect1.Close()

        Return m_RecordCount


    End Function

    ''' <summary>
    ''' A typed data set is filled directly. Any other DataSet is filled through a new typed set
    ''' that is then merged in, returning that set's full row count. The name comes from the stored
    ''' parameter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwCountryByNameDataAdapter.Fill, System.Data.IDataAdapter.Fill
        Me.vwCountryByNameSet = TryCast(dataSet, NORDAREX.vwCountryByNameDataSet)
        If Not Me.vwCountryByNameSet Is Nothing Then
            Return Fill(Me.vwCountryByNameSet)
        Else
            Me.vwCountryByNameSet = New NORDAREX.vwCountryByNameDataSet
            Fill(Me.vwCountryByNameSet)
            dataSet.Merge(Me.vwCountryByNameSet)
            Return vwCountryByNameSet.xCountries.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same routing for paging; the merged path also returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountryByNameDataAdapter.FillPage
        Me.vwCountryByNameSet = TryCast(dataSet, NORDAREX.vwCountryByNameDataSet)
        If Not Me.vwCountryByNameSet Is Nothing Then
            Return FillPage(Me.vwCountryByNameSet, startRow, maxRows)
        Else
            Me.vwCountryByNameSet = New NORDAREX.vwCountryByNameDataSet
            FillPage(Me.vwCountryByNameSet, startRow, maxRows)
            dataSet.Merge(Me.vwCountryByNameSet)
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Reuses the name stored by an earlier SetFillParameters; without a parameter array there is
    ''' no name to query, so it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCountryByNameDataSet) As Integer Implements IvwCountryByNameDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwCountryByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountryByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Three cases. With maxRows &lt; 0 it reads all matches in orderString order. With startRow 0
    ''' it uses SELECT TOP maxRows. Otherwise it uses a nested NOT IN query. Example: startRow 20,
    ''' maxRows 10, 25 matches gives m_TopRowCount 5, and the query takes up to 10 IDs outside the
    ''' first 20 in order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE " & filterString & "  TM1.[CountryName] = @strName"
        If maxRows >= 0 Then
            ' Paging needs a stable order for TOP and NOT IN to agree, so an empty Order falls
            ' back to CountryID.
            If Me.orderString = "" Then Me.orderString = " ORDER BY TM1.[CountryID]"
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[CountryID], TM1.[CountryName]" & " FROM " & "[xCountries]" & " TM1" & m_WhereString & "" & Me.orderString & ""

            Else
                ' m_WhereString was just set to a non-empty WHERE clause, so this comparison fails
                ' and sWhereSep becomes " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counting first lets a page past the end return before the paging query runs.
                Me.m_TopRowCount = GetInternalRecordCount(Me.AV8strName)
                ' If the count is at least startRow+maxRows, the page is full (maxRows). If it is
                ' at least startRow, the page holds the remainder. Otherwise it is 0. With maxRows
                ' 10 and startRow 20: 35 matches gives 10, 25 gives 5, 15 gives 0.
                Me.m_TopRowCount = CInt(IIf(Me.m_TopRowCount >= (startRow + maxRows), maxRows, IIf(Me.m_TopRowCount >= startRow, Me.m_TopRowCount - startRow, 0)))
                If Me.m_TopRowCount = 0 Then
                    ' Leaves without building a command or adding rows; the caller's Finally still
                    ' runs Cleanup.
                    Exit Sub
                End If
                ' The innermost query takes the first startRow matching IDs in order. The middle
                ' one takes the next maxRows matching IDs that are not among them. The outer one
                ' selects those rows in the same order.
                Me.scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryName]" & " FROM " & "[xCountries]" & " " & "TM1" & " WHERE" & " TM1.[CountryID]" & " IN ( " & "SELECT TOP " & maxRows.ToString() & " TM1.[CountryID] " & " FROM " & "[xCountries]" & " " & "TM1" & m_WhereString & "" & sWhereSep & "TM1.[CountryID]" & " NOT IN ( " & "SELECT TOP " & startRow.ToString() & " TM1.[CountryID] " & " FROM " & "[xCountries]" & " " & "TM1" & m_WhereString & "" & Me.orderString & ")" & Me.orderString & ")" & Me.orderString & ""
            End If
        Else
            Me.scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryName]" & " FROM " & "[xCountries]" & " " & "TM1" & m_WhereString & "" & Me.orderString & " "

        End If
        cmxCountriesSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If cmxCountriesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxCountriesSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxCountriesSelect2.SetParameter(0, Me.AV8strName)
        cmxCountriesSelect2.ErrorMask = cmxCountriesSelect2.ErrorMask Or ErrorMask.ReturnSecondSelectOnError
        xCountriesSelect2 = cmxCountriesSelect2.FetchData
        Dim i As Integer = 0

        ' Stops after maxRows rows or at the end of the data; HasMoreRows is updated from each
        ' Read below.
        While cmxCountriesSelect2.HasMoreRows AndAlso i <> maxRows

            ' The null flags are filled during these reads and decide below whether the row gets
            ' DBNull.
            Me.m_CountryID = Me.dsDefault.Db.GetInt64(xCountriesSelect2, 0, Me.m__CountryIDIsNull)
            Me.m_CountryName = Me.dsDefault.Db.GetString(xCountriesSelect2, 1, Me.m__CountryNameIsNull)
            rowxCountries = vwCountryByNameSet.xCountries.NewxCountriesRow()

            ''#### CountryID NOT NULL
            rowxCountries("CountryID") = (IIf(Me.m__CountryIDIsNull, System.Convert.DBNull, Me.m_CountryID))

            AddRowXcountries()
            i += 1

            ' Read advances the reader, and its False result at the end stops the loop.
            cmxCountriesSelect2.HasMoreRows = xCountriesSelect2.Read

        End While
        xCountriesSelect2.Close()

        ' The DataStore is disposed here, and again by the Finally block in Fill or FillPage.
        Me.Cleanup()

    End Sub

    ' ## Cleanup: clean up DataStores and clean tables
    Protected Sub Cleanup()
        ' #### : clean up DataStores
        dsDefault.Dispose()

        '### End of clean up
    End Sub

    Private Sub AddRowXcountries()
        '#### ADDING ROW TO TABLE
        vwCountryByNameSet.xCountries.AddxCountriesRow(rowxCountries)
        ' AcceptChanges marks the loaded row Unchanged, so the data set does not hold it as a
        ' pending insert.
        rowxCountries.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwCountryByNameDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' Keeps the raw condition for the getter and derives filterString, which every query
            ' places after " WHERE ".
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcountries()
        ' Order starts empty, so no ORDER BY is written until entries are added.
        Me.Order = New ArrayList
    End Sub

    Public Enum Attribute As Integer
        CountryID
    End Enum


    ''' <summary>
    ''' Maps an attribute to its column expression; CountryID gives "TM1.[CountryID]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        ' ### INITIALIZE method
        resManager = Deklarit.Utils.ResourceManager.Instance
        ' Resets the per-call fields to defaults so values from an earlier run do not carry into
        ' this one, then resolves the transaction.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        '#### INITIAL VALUES ASSIGNMENT
        Me.AV8strName = ""
        Me.scmdbuf = ""
        Me.m_WhereString = ""
    
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
    
        Me.m_TopRowCount = 0

        Me.m__CountryIDIsNull = False
        Me.m_CountryID = 0
    
        Me.m__CountryNameIsNull = False
   
        Me.m_CountryName = ""


        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' With no transaction set, the one in the thread's named slot is used.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must follow the setter call above, because the setter clears this flag.
            daTransactionFromSlot = True
        End If

        ' ### End INITIALIZE
    End Sub

End Class
