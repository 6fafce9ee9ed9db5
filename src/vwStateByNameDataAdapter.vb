Option Strict Off
Option Explicit On

Imports System.Data

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports Microsoft.VisualBasic

''' <summary>
''' Derived from DataAdapter class - Provides services to interact
''' with objects of type vwStateByNameDataSet.
''' </summary>
Public Class vwStateByNameDataAdapter
    Implements IDataAdapter
    Implements IvwStateByNameDataAdapter

#Region "Private Variables and Properties"
''' <summary>
''' Private variables for the Business Object
''' </summary>

    Private vwStateByNameSet As vwStateByNameDataSet

    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean

    '       Implementation of properties
''' <summary>
''' Word version of the condition string.
''' </summary>

    Private filterCondition As String

    '       Implementation of the Filter property
''' <summary>
''' String version of the condition
''' </summary>

    Private filterString As String

    Private filterStringCond As String

    '       Implementation of the Order property
''' <summary>
''' Order property ArrayList
''' </summary>

    Private orderString As String

    Private reverseOrderString As String

    Private orderArray As ArrayList

    ' Local variable to hold value for the Fill range
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Internal variables for each entity
    ''' </summary>

    Private rowxStates As vwStateByNameDataSet.xStatesRow

    '       Supporting internal variables
    Private m_RecordCount As Int32

    '       Supporting internal variables
    Private m_TopRowCount As Int32

    '       Supporting internal variables
    Private m_StateID As Int64

    Private scmdbuf As String

    '       Supporting internal variables
    Private m_WhereString As String

    '       Supporting internal variables
    Private sWhereSep As String

    Private m__StateIDIsNull As Boolean

    Private m__StateNameIsNull As Boolean

    Private AV8strName As String

    Private m_StateName As String

    Private dsDefault As Deklarit.Data.DataStore
    ' Declaration of ResourceManagers to be used for Enum type fields

Private resourceManagerCommon As ResourceManager
' ResourceManager for Common Resource File e.g. for enums and common messages

Private resourceManagerTables As ResourceManager
' ResourceManager for Tables Resource File

#Region "Declaration of transaction objects"

    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
''' Declaration of read write commands for xStatesSelect1
''' </summary>

    Private cmxStatesSelect1 As Deklarit.Data.ReadWriteCommand

    Private xStatesSelect1 As IDataReader

''' <summary>
''' Declaration of read write commands for xStatesSelect2
''' </summary>

    Private cmxStatesSelect2 As Deklarit.Data.ReadWriteCommand

    Private xStatesSelect2 As IDataReader

#End Region

#End Region

    '        Constructor
    '
    '        Stuff to be done in initialization
    '
    '        Interfaces to be implemented
    '
    '        - IDataAdapter
    '        - IvwStateByNameDataAdapter
    ''' <summary>
    ''' Basic constructor for the Adapter
    ''' </summary>
Public Sub New()
    MyBase.New()
    ' The data store is built once here and gets the ambient transaction slot name, so its
    ' connections can join a transaction kept on the current thread.
    dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)

    ' Order must hold a list before GetOrderString runs, because GetOrderString reads
    ' ListOrder.Count. An empty list gives an empty ORDER BY clause.
    Init_order_Xstates()
    
            ' These strings are rebuilt in Fill and FillPage, so changes made to Order after
            ' construction still take effect.
            orderString = GetOrderString(Order, true)
            reverseOrderString = GetOrderString(Order, false)
End Sub
''' <summary>
''' Transaction property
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
''' Builds the ORDER BY clause from the Order list
''' </summary>
Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                      ByVal AscendingOrder As Boolean) As String
    Dim attOrder As OrderAttribute
    Dim sOrder As String = ""
    Dim sSep As String = ""

    ' An empty list returns "" and the query keeps the database's own row order.
    If (ListOrder.Count > 0) Then
        sSep = " ORDER BY "
    End If

    For Each attOrder In ListOrder
        ' An entry whose direction matches AscendingOrder is written plain, otherwise it gets
        ' DESC. So false reverses every entry. With one ascending StateID entry, true gives "
        ' ORDER BY  TM1.[StateID]" and false gives " ORDER BY  TM1.[StateID] DESC".
        If (attOrder.OrderAttributeAscending = AscendingOrder) Then
            sOrder = sOrder & sSep & " " & attOrder.OrderAttributeString
        Else
            sOrder = sOrder & sSep & " " & attOrder.OrderAttributeString & " DESC"
        End If
        ' Only the first column follows " ORDER BY "; the rest are joined with ", ".
        sSep = ", "
    Next

    Return sOrder
End Function

#Region "Implementation of the interface IDataAdapter"

    '       Interface functions to be implemented
    '
    '    System.Data.OleDb.OleDbDataAdapter -    ok
    '    Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDataAdapter - ok
    Public Property MissingMappingAction() As       _
        System.Data.MissingMappingAction            _
        Implements IDataAdapter.MissingMappingAction

        Get
            ' The setter ignores its value, so this always reports Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ' System.Data.OleDb.OleDbDataAdapter -  ok
    ' Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDataAdapter - ok
    Public Property MissingSchemaAction() As       _
        System.Data.MissingSchemaAction           _
        Implements IDataAdapter.MissingSchemaAction

        Get
            ' The setter ignores its value, so this always reports Ignore.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ' System.Data.OleDb.OleDbDataAdapter - ok
    ' Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDataAdapter - ok
    Public ReadOnly Property TableMappings() As       _
        System.Data.ITableMappingCollection           _
        Implements IDataAdapter.TableMappings

        Get
            ' A new empty collection is returned on every call, so mappings added to it are
            ' not kept.
            Dim tableMappingCollection As New System.Data.Common.DataTableMappingCollection()

            Return tableMappingCollection
        End Get
    End Property

    ' System.Data.OleDb.OleDbDataAdapter - ok
    ' Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDataAdapter - not yet tested
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, _
                                            ByVal schemaType As System.Data.SchemaType) As _
System.Data.DataTable() Implements IDataAdapter.FillSchema

        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        Return dt
    End Function

    ' System.Data.OleDb.OleDbDataAdapter -  ok
    ' Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDataAdapter - ok
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads; any call to Update throws.
        Throw New InvalidOperationException()
    End Function
    '       Remark:
    '
    '        Use of Fill methods
    '
    '       When using the Fill method, the adapter must fill complex nested 
    '       XXXXSet objects. In order to optimise this work a two step process is
    '       used:
    ' (1)   Only values of the keys for the requested object are obtained with an
    '       SQL statement via the distinct keyword
    ' (2)   For each object (row of keys) the appropriate attribute values are
    '       selected by an SQL statement and put into the corresponding data set.
    '
    '       The use of statement (1) ensures that if duplicate records are avoided
    '       as far as we are concerned so that only distinct combinations of keys are
    '       present. However, as lower level information is not retrieved in
    '       statement (1) this methods becomes ineffective for objects which
    '       are not leaf nodes in the data set tree


    ''' <summary>
    ''' <p>DataAdapter function <b>GetFillParameters</b></p>
    ''' <p>Returns the fill parameters, creating them on first use.</p>
    ''' </summary>
            Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The array is created on first use with a single String parameter named strName, and
        ' the same array is returned after that.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim GetFillParametersParameter1 As DbParameter = factory.CreateParameter()
            GetFillParametersParameter1.ParameterName = "strName"
            GetFillParametersParameter1.DbType = DbType.String
            fillDataParameters = new DbParameter() {GetFillParametersParameter1}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Used to set the fill parameters
    ''' </summary>
           private sub SetFillParameters(ByVal strName as String)
        ' The name is stored on every call, while the queries get strName directly.
        If fillDataParameters Is Nothing Then
            GetFillParameters
        End If
        fillDataParameters(0).Value = strName
    End Sub


    ''' <summary>
    ''' The occurrence of the Fill method requires a strongly
    ''' typed dataset 
    ''' <p>Get all elements in the structure down to each level since
    ''' the base object and also the supporting data is
    ''' needed</p>
    ''' <p>If no child objects exist then these dataset objects are not
    ''' instantiated</p>
    ''' </summary>
           
                          Public Overridable Function Fill(ByVal dataSet As vwStateByNameDataSet, ByVal strName as String) As Integer Implements IvwStateByNameDataAdapter.Fill

        ' Initialize must run first. It picks up the thread's transaction, which the
        ' connection below uses, and it resets AV8strName, which is set afterwards.
        Initialize()
        
                
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwStateByNameSet = dataSet


        SetFillParameters(strName)

        ' The queries read the name from AV8strName, not from the fill parameters.
        AV8strName = strName

        

    
        orderString = GetOrderString(Order, true)
                           reverseOrderString = GetOrderString(Order, false)

        Dim rowsBefore As Integer = dataSet.xStates.Rows.Count
        Try
            ' A maxRows of -1 turns off paging and loads every matching row.
            executePrivate(0, -1)
        Finally
            ' The data store is disposed even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xStates.Rows.Count - rowsBefore

        End Function

          
                          Public Overridable Function FillPage(ByVal dataSet As vwStateByNameDataSet, ByVal strName as String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStateByNameDataAdapter.FillPage

        Initialize()
        
                
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwStateByNameSet = dataSet


        SetFillParameters(strName)

        AV8strName = strName

        

    
        orderString = GetOrderString(Order, true)
                           reverseOrderString = GetOrderString(Order, false)

        Try
            ' startRow is the number of matching rows to skip, and maxRows is the page size.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0

        End Function
       
                          ''' <summary>
                          ''' Initialize is not called here, so only a Transaction that is
                          ''' already set is used.
                          ''' </summary>
                          Public Overridable Function GetRecordCount(ByVal strName as String) As Integer Implements IvwStateByNameDataAdapter.GetRecordCount

        Try
            SetFillParameters(strName)
            Return GetInternalRecordCount(strName)
        Finally
            Cleanup()
        End Try

        End Function

        Private Function GetInternalRecordCount(ByVal strName as String) As Integer

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count filters on the Filter string and the name.
        Dim CountWhereString as String = " WHERE " & filterString & "  [StateName] = @strName"
           scmdbuf = "SELECT COUNT(*) FROM [xStates] TM1" + CountWhereString +  "  "
        cmxStatesSelect1 = connDefault.GetCommand(scmdbuf, false)
        ' @strName is added only when the command has no parameters yet, so it is never added
        ' twice.
        If (cmxStatesSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxStatesSelect1.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter("@strName", DbType.String, 50 ) )
        End If
        cmxStatesSelect1.SetParameter(0, strName)
        cmxStatesSelect1.ErrorMask = (cmxStatesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.UnexpectedEndOfData)
    xStatesSelect1 = cmxStatesSelect1.FetchData()
        ' A null result is read as a count of 0.
        If (xStatesSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xStatesSelect1.GetInt32(0)
        End If
        xStatesSelect1.Close()

        Return m_RecordCount


End Function

    ''' <summary>
    ''' Interface-conforming functions
    ''' <p>This requires the use of a DataSet object, in this case a strongly
    ''' typed DataSet has to be cast (down-cast) to this type used at a 
    ''' certain level of the object structure.</p>
    ''' </summary>
           
                    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwStateByNameDataAdapter.Fill
        ' TryCast gives Nothing unless dataSet is a vwStateByNameDataSet.
        vwStateByNameSet = TryCast(dataSet, vwStateByNameDataSet)
        If Not vwStateByNameSet Is Nothing Then
            Return Fill(vwStateByNameSet)
        Else
            ' Fill top level data set
            vwStateByNameSet = New vwStateByNameDataSet()
            Fill(vwStateByNameSet)
            ' Merge data values with the original data set
            dataSet.Merge(vwStateByNameSet)
            Return vwStateByNameSet.xStates.Rows.Count
        End If

    End Function
       
                Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStateByNameDataAdapter.FillPage
        vwStateByNameSet = TryCast(dataSet, vwStateByNameDataSet)
        If Not vwStateByNameSet Is Nothing Then
            Return FillPage(vwStateByNameSet, startRow, maxRows)
        Else
            ' Fill top level data set
            vwStateByNameSet = New vwStateByNameDataSet()
            FillPage(vwStateByNameSet, startRow, maxRows)
            ' Merge data values with the original data set
            dataSet.Merge(vwStateByNameSet)
            Return 0
        End If

    End Function

       
                    Public Overridable Function Fill(ByVal dataSet As vwStateByNameDataSet) As Integer Implements IvwStateByNameDataAdapter.Fill
        ' This overload takes the name stored in the fill parameters by an earlier call. It
        ' throws ArgumentException when the parameters were never created.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            throw New ArgumentException()
        End If
        ' Func must have a value
        Return 0
    End Function
       
                Public Overridable Function FillPage(ByVal dataSet As vwStateByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStateByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            throw New ArgumentException()
        End If
        ' Func must have a value
        Return 0
    End Function


#End Region

#Region "Code to  Populate the dataset"

    ''' <summary>
    ''' Main routine to retrieve data. 
    ''' <p>This routine sets up and populates the Xstates
    ''' DataSet items.</p>
    ''' </summary>
            Public Sub executePrivate(ByVal startRow as Integer, ByVal maxRows as Integer)

                
                ' Notice
                ' 
                ' (1) if view objects are of full type, need not be object full classes, 
                '     attributes only from more tables are OK
                ' (2) these attributes are called TM<n>
                    m_WhereString = " WHERE " & filterString & "  TM1.[StateName] = @strName"

        ' Any negative maxRows means no paging. With startRow 0, TOP alone is enough.
        if (maxRows >= 0) Then
            if orderString = "" Then orderString = " ORDER BY TM1.[StateID]"
            if (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[StateID], TM1.[StateName] FROM [xStates] TM1" & m_WhereString &   "" & orderString & ""
            Else

                    ' m_WhereString always begins with " WHERE " here, so sWhereSep is always
                    ' " AND ".
                    If (m_WhereString.TrimEnd(" ").CompareTo("".TrimEnd(" ")) = 0 ) Then
    sWhereSep = " WHERE "
Else
    sWhereSep = " AND "
End If
                ' totalRecords comes from a count on the name and Filter.
                Dim totalRecords As Int32 = GetInternalRecordCount(AV8strName)
                ' Rows left on the page. With 25 records and maxRows 10, startRow 20 gives 5
                ' and startRow 30 gives 0.
                m_TopRowCount = IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0))
                ' An empty page returns without running a query, and the dataset is left
                ' untouched.
                if m_TopRowCount = 0 then
                                        exit sub
                end if                    
                ' The innermost TOP picks the IDs of the first startRow rows in order. The
                ' middle query takes the next maxRows IDs not among them, and the outer query
                ' loads those rows in order. For example, startRow 20 and maxRows 10 yield
                ' rows 21 to 30.
                scmdbuf = "SELECT TM1.[StateID], TM1.[StateName] FROM [xStates] TM1 WHERE TM1.[StateID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[StateID]  FROM [xStates] TM1" & m_WhereString & "" & sWhereSep & "TM1.[StateID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[StateID]  FROM [xStates] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            ' Unpaged: every matching row, in Order.
            scmdbuf = "SELECT TM1.[StateID], TM1.[StateName] FROM [xStates] TM1" & m_WhereString & "" & orderString & " "
                        End If
    cmxStatesSelect2 = connDefault.GetCommand(scmdbuf, false)
        If (cmxStatesSelect2.IDbCommand.Parameters.Count = 0) Then
        cmxStatesSelect2.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter("@strName", DbType.String, 50 ) )
    
End If
    ' The name reaches the SQL only as the @strName parameter (size 50), not as query text.
    cmxStatesSelect2.SetParameter(0, AV8strName)
    cmxStatesSelect2.ErrorMask = (cmxStatesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.UnexpectedEndOfData)

        xStatesSelect2 = cmxStatesSelect2.FetchData()
        ' Add rows to appropriate objects
            Dim recordCount As Int32 = 0
            ' recordCount starts at 0 and only grows, so a maxRows of -1 never stops the loop
            ' early.
            Do While (cmxStatesSelect2.HasMoreRows AndAlso Not (recordCount = maxRows))

                m_StateID = dsDefault.Db.GetInt64(xStatesSelect2, 0, m__StateIDIsNull)
                m_StateName = dsDefault.Db.GetString(xStatesSelect2, 1, m__StateNameIsNull)

                            rowxStates = vwStateByNameSet.xStates.NewxStatesRow()

        ' A null StateID is stored as DBNull, not as 0.
        rowxStates.Item("StateID") = IIf((m__StateIDIsNull), Convert.DBNULL, m_StateID)

        AddRowXstates()

            ' Advance to the next record
                recordCount = recordCount + 1
                cmxStatesSelect2.HasMoreRows = xStatesSelect2.Read
                
            Loop

xStatesSelect2.Close()

    
        
        Cleanup()


End Sub


#End Region

''' <summary>
''' Cleanup the supporting variables
''' </summary>
Protected Sub Cleanup()
    dsDefault.Dispose()
End Sub

''' <summary>
''' AddRowXstates Function
''' </summary>
Private Sub AddRowXstates()
    vwStateByNameSet.xStates.AddxStatesRow(rowxStates)
    ' Rows are accepted straight away, so they load as Unchanged and GetChanges does not see
    ' them as inserts.
    rowxStates.AcceptChanges()
End Sub

''' <summary>
''' Filter property sets up the String version of the Condition,
''' from the Deklarit Namespace Data QueryHelper function AddFilterString()
''' </summary>
Public Property Filter() As String Implements IvwStateByNameDataAdapter.Filter
    Get
        ' Returns the condition as it was set, not the converted form used in the SQL.
        Return filterCondition
    End Get
    Set(ByVal Value As String)
        filterCondition = Value
        ' Only the converted text goes into the WHERE clause, placed before the name
        ' condition. With no Filter set, filterString is Nothing, which & treats as empty.
        filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
    End Set
End Property
''' <summary>
''' Init_order_Xstates Method
''' </summary>
Private Sub Init_order_Xstates()
    ' An empty list means Fill has no ORDER BY and pages follow StateID until the caller adds
    ' OrderAttribute entries.
    Order = New ArrayList()
End Sub


''' <summary>
''' Each member's value is its index in attributeNames, so a new member needs a matching entry at
''' the same position.
''' </summary>
Public Enum Attribute
                StateID

End Enum
Public Shared Function GetAttributeName(ByVal attributeValue As vwStateByNameDataAdapter.Attribute) as String
Return attributeNames(attributeValue)
End Function
''' <summary>
''' Supporting Variable attributeNames 
''' </summary>
Private Shared attributeNames() as String = { _
                        "TM1.[StateID]"
        }

''' <summary>
''' New Order Attribute Class
''' </summary>
Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    ''' <summary>
    ''' OrderAttribute Constructor
    ''' </summary>
    ''' <param name="attributeName"></param>
    ''' <param name="ascending"></param>
    Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)

        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = ascending
        ' The column text is looked up once here. An enum value with no entry in
        ' attributeNames throws IndexOutOfRangeException.
        Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub

    ''' <summary>
    ''' OrderAttributeString Constructor
    ''' </summary>
    ''' <param name="attributeName"></param>
    Public Sub New(ByVal attributeName As Attribute)

        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = True
        Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub

End Class

''' <summary>
''' Order property ArrayList
''' </summary>
 Public  Property Order() As ArrayList
 Get
   Return orderArray
 End Get
 Set (Byval Value As ArrayList)
   ' Setting Order to Nothing makes the next Fill or FillPage throw when the ORDER BY clause
   ' is built.
   orderArray = Value
 End Set
End Property

''' <summary>
''' Initialize the Variables
''' </summary>
Private Sub Initialize()

    ' Instance variables dealing with resources
    resourceManagerCommon = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    ' These resets keep values from a previous call out of this one.
    AV8strName = ""    
    scmdbuf = ""    
    m_WhereString = ""    
    m_RecordCount = 0    
    sWhereSep = ""    
    m_TopRowCount = 0    
    m__StateIDIsNull = false    
    m_StateID = 0    
    m__StateNameIsNull = false    
    m_StateName = ""

    ' A Transaction set by the caller is kept. Otherwise the one stored in the thread's named
    ' slot is used.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
        Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        daTransactionFromSlot = True
    End If

End Sub
End Class
