Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data
Imports System.Security.Cryptography


''' <summary>
''' Loads the asset types for one asset type id into sAssetTypeStringReturnDataSet, with Filter and
''' Order applied to the row queries. Each typed Fill, FillPage and GetRecordCount opens its own
''' connection and ends by disposing the data store through Cleanup.
''' </summary>
Public Class sAssetTypeStringReturnDataAdapter
    Implements IDataAdapter, IsAssetTypeStringReturnDataAdapter

#Region " Class Member Declarations "

    Private sAssetTypeStringReturnSet As sAssetTypeStringReturnDataSet
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter

    Private roweaAssetType As sAssetTypeStringReturnDataSet.eaAssetTypeRow

    Private AV8intAsse As Integer
    Private m_RecordCount As Integer
    Private m_AssetManufacturerID As Integer
    Private m_AssetTypeID As Int64
    Private m_AssetCategoryID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__AssetTypeIDIsNull As Boolean
    Private m__AssetTypeDescriptionIsNull As Boolean
    Private m__AssetTypeModelIsNull As Boolean
    Private m__AssetCategoryDescriptionIsNull As Boolean
    Private m__AssetManufacturerIDIsNull As Boolean
    Private m__AssetCategoryIDIsNull As Boolean
    Private m_AssetTypeDescription As String
    Private m_AssetTypeModel As String
    Private m_AssetCategoryDescription As String
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmeaAssetTypeSelect1 As ReadWriteCommand
    Private eaAssetTypeSelect1 As IDataReader
    Private cmeaAssetTypeSelect2 As ReadWriteCommand
    Private eaAssetTypeSelect2 As IDataReader

#End Region

#Region " Method Declarations "

    
    ''' <summary>
    ''' Adapter constructor.
    ''' </summary>
    ''' <remarks>Instantiates the Order fields and resolves
    ''' the order strings for reverse and normal order</remarks>
    Sub New()

        MyBase.New()

        ' The data store is created once, here. The transaction slot name lets it pick up a
        ' transaction held in the current thread's named data slot.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            NordaRex.Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)

        Init_order_Eaassettype()

        ' These strings come from the default order. Fill and FillPage rebuild them, so changes to
        ' Order made after construction still take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Set/Get the transaction 
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
        Get

            Return daCurrentTransaction

        End Get
    End Property

    ''' <summary>
    '''     Order array property used to set the Order for the rows to be fetched 
    ''' </summary>
    Public Property Order() As ArrayList
        Set(ByVal Value As ArrayList)

            orderArray = Value

        End Set
        Get

            Return orderArray

        End Get
    End Property


    ''' <summary>
    ''' Builds an ORDER BY clause from the list, or returns "" for an empty list. ListOrder must not
    ''' be Nothing. An attribute gets " DESC" when its ascending flag differs from AscendingOrder,
    ''' so passing False reverses every column. For example, [AssetTypeID ascending, AssetTypeModel
    ''' descending] with True gives " ORDER BY  TM1.[AssetTypeID],  TM1.[AssetTypeModel] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderAttribute As sAssetTypeStringReturnDataAdapter.OrderAttribute
        Dim strReturn As String = ""
        Dim strFieldSep As String = ""

        If ListOrder.Count > 0 Then
            strFieldSep = " ORDER BY "
        End If

        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strReturn = strReturn & strFieldSep & " " & orderAttribute.OrderAttributeString
            Else
                strReturn = strReturn & strFieldSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If

            ' Only the first attribute gets " ORDER BY "; every later one is joined with a comma.
            strFieldSep = ", "
        Next

        Return strReturn
    End Function

    ''' <summary>
    ''' Indicates or specifies what action should be taken when a table or column is missing. This
    ''' Property is inherited from the IDataAdapter interface and is not used in this 
    ''' implementations
    ''' </summary>
    ''' <remarks>Always returns MissingMappingAction.Passthrough</remarks>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set

    End Property

    ''' <summary>
    ''' Indicates or specifies what action should be taken when the existing DataSet schema does
    ''' not match the incoming data. This Property is inherited form the IDataAdapter interface
    '''    and is not used in this implementation.
    ''' </summary>
    ''' <remarks>Always returns MissingSchemaAction.Ignore</remarks>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set

    End Property

    ''' <summary>
    ''' Indicates how a source table is mapped to a dataset table. This Property is inherited 
    '''     from the IDataAdapter interface and is not used in this implementation.
    ''' </summary>
    ''' <remarks>Always returns a new DataTableMappingColection</remarks>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMapColl As New DataTableMappingCollection

            Return tableMapColl
        End Get
    End Property

    ''' <summary>
    ''' This metod is inherited from the IDataAdapter and is not used 
    '''     in this implementation.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim ret(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(ret, 0)

        Return ret

    End Function

    ''' <summary>
    ''' This method is inherited from the IDataAdapter interface and is not used.
    ''' </summary>
    ''' <remarks>Always raises an InvalidOperationException</remarks>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' This method is inherited from the IDataAdapter interface and is not used.
    ''' </summary>
    ''' <remarks>Returns the FillDataParameter Array</remarks>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        Dim newDBfactory As DbProviderFactory
        Dim parIntAsse As DbParameter

        ' The parameter array is built lazily and then kept. Its value is what the Fill and
        ' FillPage overloads without an id read back later.
        If Me.fillDataParameters Is Nothing Then

            newDBfactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            parIntAsse = newDBfactory.CreateParameter()

            parIntAsse.ParameterName = "intAssetTypeID"
            parIntAsse.DbType = DbType.Int32
            Me.fillDataParameters = New DbParameter() {parIntAsse}

        End If

        Return Me.fillDataParameters

    End Function


    ''' <summary>
    ''' This function is called from the Fill and FillPage functions to
    ''' set the fillDataParameters used by the query.
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetFillParameters(ByVal intAssetTypeID As Integer)
        If fillDataParameters Is Nothing Then

            Me.GetFillParameters()

        End If

        ' Storing the id here lets Fill(dataSet) and FillPage(dataSet, ...) reuse the last id
        ' without it being passed again.
        Me.fillDataParameters(0).Value = intAssetTypeID

    End Sub


    ''' <summary>
    ''' This function fills the dataset with the asset types matching
    ''' the given asset type id.
    ''' </summary>
    ''' <remarks>Returns the number of rows added</remarks>
    Public Overridable Function Fill(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal intAssetTypeID As Integer) As Integer Implements IsAssetTypeStringReturnDataAdapter.Fill


        ' Internal initialization
        Me.Initialize()
        ' And obtain a ReadWriteConnection.
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        sAssetTypeStringReturnSet = dataSet

        Me.SetFillParameters(intAssetTypeID)
        ' Initialize has just reset AV8intAsse to 0, so it must be set after Initialize.
        ' executePrivate binds this field, not the parameter array, to the command.
        Me.AV8intAsse = intAssetTypeID


        ' Get the order string and reverse order string
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)


        ' Execute the query
        Dim rowsBefore As Integer = dataSet.eaAssetType.Rows.Count
        Try
            ' Reads every row: with maxRows = -1 the row counter can never equal maxRows.
            Me.executePrivate(0, -1)

        Finally
            ' Close all connections if necessary
            Me.Cleanup()
        End Try

        Return dataSet.eaAssetType.Rows.Count - rowsBefore

    End Function


    ''' <summary>
    ''' This function fills the dataset with one page of the asset types matching
    ''' the given asset type id.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal intAssetTypeID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetTypeStringReturnDataAdapter.FillPage

        ' Internal initialization
        Me.Initialize()
        ' And obtain a ReadWriteConnection.
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        sAssetTypeStringReturnSet = dataSet

        Me.SetFillParameters(intAssetTypeID)
        Me.AV8intAsse = intAssetTypeID

        ' Get the order string and reverse order string
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)


        ' Execute the query
        Try
            ' Row numbers are zero-based. For example, startRow 20 and maxRows 10 load rows 21 to
            ' 30 of the ordered result.
            Me.executePrivate(startRow, maxRows)

        Finally
            ' Close all connections if necessary
            Me.Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    '''  Counts the asset types matching the given asset type id.
    ''' </summary>
    ''' <returns> Returns an Integer value</returns>
    Public Overridable Function GetRecordCount(ByVal intAssetTypeID As Integer) As Integer Implements IsAssetTypeStringReturnDataAdapter.GetRecordCount

        Try

            Me.SetFillParameters(intAssetTypeID)
            ' The count uses only the id and the same inner join as the row queries, so asset
            ' types without a matching category are not counted. Filter is applied as there.
            Return GetInternalRecordCount(intAssetTypeID)


        Finally

            Me.Cleanup()

        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal intAssetTypeID As Integer) As Integer

        ' Initialize is not called on this path, so the transaction is whatever was set before or
        ' taken by an earlier fill.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        Dim s As String


        s = " WHERE " & filterString & "  TM1.[AssetTypeID] = @intAssetTypeID"

        scmdbuf = "SELECT COUNT(*) FROM ([eaAssetType] TM1 INNER JOIN [eaAssetCategory] T2 ON T2.[AssetCategoryID] = TM1.[AssetCategoryID])" & s & "  "

        cmeaAssetTypeSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none. SetParameter(0, ...) relies on it
        ' sitting at index 0.
        If cmeaAssetTypeSelect1.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetTypeSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intAssetTypeID", DbType.Int32))
        End If

        cmeaAssetTypeSelect1.SetParameter(0, intAssetTypeID)
        cmeaAssetTypeSelect1.ErrorMask = cmeaAssetTypeSelect1.ErrorMask Or ErrorMask.Fatal

        eaAssetTypeSelect1 = cmeaAssetTypeSelect1.FetchData

        ' A NULL count is reported as 0.
        If eaAssetTypeSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = eaAssetTypeSelect1.GetInt32(0)
        End If
        eaAssetTypeSelect1.Close()


        Return m_RecordCount

    End Function

    ''' <summary>
    ''' This function fills the data set with all matching records
    ''' </summary>
    ''' <returns>The result of the typed Fill, or the number of rows merged</returns>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IsAssetTypeStringReturnDataAdapter.Fill


        ' The DataSet is taken as the typed set. The id then comes from the last value stored in
        ' the fill parameters.
        sAssetTypeStringReturnSet = TryCast(dataSet, sAssetTypeStringReturnDataSet)

        If Not (sAssetTypeStringReturnSet Is Nothing) Then
            Return Fill(sAssetTypeStringReturnSet)
        End If

        sAssetTypeStringReturnSet = New sAssetTypeStringReturnDataSet

        Fill(sAssetTypeStringReturnSet)

        dataSet.Merge(sAssetTypeStringReturnSet)

        Return sAssetTypeStringReturnSet.eaAssetType.Rows.Count

    End Function

    ''' <summary>
    ''' This function fills the data set with one page of the matching records
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetTypeStringReturnDataAdapter.FillPage

        sAssetTypeStringReturnSet = TryCast(dataSet, sAssetTypeStringReturnDataSet)

        If Not (sAssetTypeStringReturnSet Is Nothing) Then
            Return FillPage(sAssetTypeStringReturnSet, startRow, maxRows)
        End If

        sAssetTypeStringReturnSet = New sAssetTypeStringReturnDataSet

        FillPage(sAssetTypeStringReturnSet, startRow, maxRows)

        dataSet.Merge(sAssetTypeStringReturnSet)

        Return 0

    End Function

    Public Overridable Function Fill(ByVal dataSet As sAssetTypeStringReturnDataSet) As Integer Implements IsAssetTypeStringReturnDataAdapter.Fill

        ' The id is parsed from the cached fill parameter. An earlier typed Fill, FillPage or
        ' GetRecordCount sets it, or a caller can set it through GetFillParameters. Without the
        ' array, an ArgumentException is thrown.
        If Not (fillDataParameters Is Nothing) Then

            Return Me.Fill(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString()))

        Else

            Throw New ArgumentException()

        End If

        Return 0
    End Function


    Public Overridable Function FillPage(ByVal dataSet As sAssetTypeStringReturnDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetTypeStringReturnDataAdapter.FillPage

        If Not (fillDataParameters Is Nothing) Then

            Me.FillPage(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)

        Else

            Throw New ArgumentException()

        End If

        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim counter As Integer

        ' filterString is placed directly before the id condition with no separator of its own. It
        ' must therefore be empty or end with its own connector.
        m_WhereString = " WHERE " & filterString & "  TM1.[AssetTypeID] = @intAssetTypeID"


        ' There are three query shapes. A negative maxRows reads all rows. A startRow of 0 uses
        ' TOP maxRows. Any other startRow numbers the rows with ROW_NUMBER and keeps a window.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[AssetTypeID], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], T2.[AssetCategoryDescription], TM1.[AssetManufacturerID], TM1.[AssetCategoryID]  FROM ([eaAssetType] TM1 INNER JOIN [eaAssetCategory] T2 ON T2.[AssetCategoryID] = TM1.[AssetCategoryID])" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' ROW_NUMBER needs an ORDER BY inside OVER, so Order must hold at least one
                ' attribute on this path. The window is startRow + 1 to startRow + maxRows; for
                ' example, 40 and 20 give BETWEEN 41 AND 60.
                scmdbuf = " SELECT * FROM ( " & _
                    "SELECT  TM1.[AssetTypeID], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], T2.[AssetCategoryDescription], TM1.[AssetManufacturerID], TM1.[AssetCategoryID], ROW_NUMBER() OVER " & _
                    " ( " & orderString & " ) AS DK_PAGENUM " & _
                    "  FROM ([eaAssetType] TM1 INNER JOIN [eaAssetCategory] T2 ON T2.[AssetCategoryID] = TM1.[AssetCategoryID]) " & m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

            End If
        Else
            scmdbuf = "SELECT TM1.[AssetTypeID], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], T2.[AssetCategoryDescription], TM1.[AssetManufacturerID], TM1.[AssetCategoryID] FROM ([eaAssetType] TM1 INNER JOIN [eaAssetCategory] T2 ON T2.[AssetCategoryID] = TM1.[AssetCategoryID])" & m_WhereString & "" & orderString & " "

        End If

        cmeaAssetTypeSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmeaAssetTypeSelect2.IDbCommand.Parameters.Count = 0 Then
            cmeaAssetTypeSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intAssetTypeID", DbType.Int32))
        End If

        cmeaAssetTypeSelect2.SetParameter(0, AV8intAsse)
        cmeaAssetTypeSelect2.ErrorMask = cmeaAssetTypeSelect2.ErrorMask Or ErrorMask.Fatal

        eaAssetTypeSelect2 = cmeaAssetTypeSelect2.FetchData

        counter = 0
        ' Stops at maxRows rows even if the query returns more. Read at the end of each pass
        ' decides whether another row exists.
        Do While cmeaAssetTypeSelect2.HasMoreRows AndAlso (counter <> maxRows)

            m_AssetTypeID = dsDefault.Db.GetInt64(eaAssetTypeSelect2, 0, m__AssetTypeIDIsNull)

            m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetTypeSelect2, 1, m__AssetTypeDescriptionIsNull)

            m_AssetTypeModel = dsDefault.Db.GetString(eaAssetTypeSelect2, 2, m__AssetTypeModelIsNull)

            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetTypeSelect2, 3, m__AssetCategoryDescriptionIsNull)

            m_AssetManufacturerID = dsDefault.Db.GetInt32(eaAssetTypeSelect2, 4, m__AssetManufacturerIDIsNull)

            m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetTypeSelect2, 5, m__AssetCategoryIDIsNull)

            m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetTypeSelect2, 3, m__AssetCategoryDescriptionIsNull)


            roweaAssetType = sAssetTypeStringReturnSet.eaAssetType.NeweaAssetTypeRow

            ' A NULL flag from the read stores DBNull in the row instead of the default value left
            ' in the field.
            roweaAssetType("AssetTypeID") = IIf(m__AssetTypeIDIsNull, Convert.DBNull, m_AssetTypeID)

            roweaAssetType("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, Convert.DBNull, m_AssetTypeDescription)

            roweaAssetType("AssetTypeModel") = IIf(m__AssetTypeModelIsNull, Convert.DBNull, m_AssetTypeModel)

            roweaAssetType("AssetCategoryDescription") = IIf(m__AssetCategoryDescriptionIsNull, Convert.DBNull, m_AssetCategoryDescription)

            roweaAssetType("AssetManufacturerID") = IIf(m__AssetManufacturerIDIsNull, Convert.DBNull, m_AssetManufacturerID)

            ' The row is built completely before it is added to the table.
            AddRowEaassettype()

            counter = counter + 1
            cmeaAssetTypeSelect2.HasMoreRows = eaAssetTypeSelect2.Read
        Loop

        ' Close the data reader.
        eaAssetTypeSelect2.Close()
        Me.Cleanup()

    End Sub

    ''' <summary> 
    '''     Method that contains the logic to Dispose all the resources used by the datastores and query classes.
    ''' </summary>
    ''' <remarks> 
    '''     Connections are closed and the objects disposed
    ''' </remarks>        
    Protected Sub Cleanup()
        dsDefault.Dispose()
        
    End Sub

    ''' <summary>
    ''' Adds a DataRow to its corresponding DataTable
    ''' </summary>
    Private Sub AddRowEaassettype()

        Me.sAssetTypeStringReturnSet.eaAssetType.AddeaAssetTypeRow(roweaAssetType)
        ' Loaded rows are marked Unchanged, so they do not show up as new rows in the set's
        ' changes.
        roweaAssetType.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Filter string property to set the filter for the rows to be fetched
    ''' </summary>
    Public Property Filter() As String Implements IsAssetTypeStringReturnDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value

            ' The SQL fragment is rebuilt on every set. It affects Fill, FillPage and
            ' GetRecordCount.
            filterString = QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property


    Private Sub Init_order_Eaassettype()

        ' The default order is ascending AssetTypeID.
        Order = New ArrayList
        Order.Add(New sAssetTypeStringReturnDataAdapter.OrderAttribute(sAssetTypeStringReturnDataAdapter.Attribute.AssetTypeID, True))

    End Sub


    Public Shared Function GetAttributeName(ByVal attribute As sAssetTypeStringReturnDataAdapter.Attribute) As String
        ' The enum value is used as an index into attributeNames, so both must keep the same
        ' order.
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Function that resets values before and after each Query
    ''' </summary>
    ''' <remarks>Sets internal attributes and Member Class attributes
    ''' to default values for each query.</remarks>
    Private Sub Initialize()

        ' Per-query state is reset before each fill. Fill and FillPage set the id only after this
        ' call.
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8intAsse = 0

        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m__AssetTypeIDIsNull = False

        m_AssetTypeID = 0
        m__AssetTypeDescriptionIsNull = False

        m_AssetTypeDescription = ""
        m__AssetTypeModelIsNull = False

        m_AssetTypeModel = ""
        m__AssetCategoryDescriptionIsNull = False

        m_AssetCategoryDescription = ""
        m__AssetManufacturerIDIsNull = False

        m_AssetManufacturerID = 0
        m__AssetCategoryIDIsNull = False
        m_AssetCategoryID = 0


        ' The thread slot is used only when no transaction was assigned.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If

    End Sub

#End Region


#Region " Attribute Names and Enum "

    ''' <summary>
    ''' Represents and indicates the attribute names that the user could use to 
    ''' manipulate the query criteria (Filters and Order)
    ''' </summary>
    Public Enum Attribute
        AssetTypeID
        AssetTypeDescription
        AssetTypeModel
        AssetCategoryDescription
        AssetManufacturerID
    End Enum


    ''' <summary>
    ''' Positions match the Attribute enum. AssetCategoryDescription comes from the joined category
    ''' table T2.
    ''' </summary>
    Private Shared attributeNames() As String = { _
              "TM1.[AssetTypeID]", _
              "TM1.[AssetTypeDescription]", _
              "TM1.[AssetTypeModel]", _
              "T2.[AssetCategoryDescription]", _
              "TM1.[AssetManufacturerID]" _
              }

    ''' <summary>
    ''' The column text is resolved when the attribute is created, so GetOrderString needs no
    ''' lookup.
    ''' </summary>
    Public Class OrderAttribute

        ''' <summary>
        ''' Attribute Name used to set the order
        ''' </summary>
        Public OrderAttributeName As Attribute

        ''' <summary>
        ''' Represents the order of that field, if it is ascending (True) or descending (False)
        ''' </summary>
        Public OrderAttributeAscending As Boolean

        ''' <summary>
        ''' A complete string that represents the Order. It contains TableName and FieldName
        ''' </summary>
        Public OrderAttributeString As String

        ''' <summary>
        ''' Sets all the attributes (OrderAttributeName, and OrderAttributeAscending) according 
        ''' to the parameters.  It also sets OrderAttributeString pertaining 
        ''' how to sort.
        ''' </summary>
        ''' <param name="orderAttributeName">Attribute to be compared</param>
        ''' <param name="orderAttributeAscending">Tells if the order of this parameter is ascending or not</param>
        Public Sub New(ByVal orderAttributeName As Attribute, _
            ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = sAssetTypeStringReturnDataAdapter.attributeNames(Me.OrderAttributeName)

        End Sub


        ''' <summary>
        ''' Without a direction, the attribute sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True   'always initialize as ascending order.

            Me.OrderAttributeString = sAssetTypeStringReturnDataAdapter.attributeNames(Me.OrderAttributeName)

        End Sub

    End Class

#End Region

End Class
