' Reads the rows of the xDepartment table whose DepartmentName exactly matches a given name into a
' typed dataset, with an optional filter, order and page. Each typed Fill or FillPage runs
' Initialize, which resets state and picks up the thread's transaction. It then takes a
' connection, stores the name in a one-element parameter array and rebuilds the ORDER BY strings
' from Order, and executePrivate builds the SQL, copies rows and disposes the data store. The
' overloads that take no name reuse the one stored by an earlier fill or count, so such a call
' must come first. The partial reader class keeps its own copies of the order and transaction
' state and builds a new data store in each init_reader.
Imports System
Imports System.Configuration
Imports System.Collections
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports System.Reflection

''' <summary>
''' Read-only adapter: Update throws, and the schema and mapping members return fixed values, so the
''' only way in is through the Fill, FillPage and GetRecordCount paths.
''' </summary>
Public Class vwDepartmentByNameDataAdapter
    Implements System.Data.IDataAdapter, IvwDepartmentByNameDataAdapter

    Dim vwDepartmentByNameSet As vwDepartmentByNameDataSet
    Dim daCurrentTransaction As IDbTransaction		
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot, which lets
    ''' Initialize replace it on every call; false once a caller assigns Transaction directly.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Dim filterCondition As String
    ''' <summary>
    ''' filterString is built by the Filter setter and goes between " WHERE " and the name
    ''' condition; if Filter is never set it stays Nothing, which VB concatenates as an empty
    ''' string.
    ''' </summary>
    Dim filterString, filterStringCond As String
    Dim orderString, reverseOrderString As string
    Dim orderArray as ArrayList
    ''' <summary>
    ''' A single parameter named strName, created lazily; its Value holds the name that the
    ''' parameterless Fill and FillPage overloads reuse.
    ''' </summary>
    dim fillDataParameters as System.Data.Common.DbParameter()
    Dim rowxDepartment as vwDepartmentByNameDataSet.xDepartmentRow
    Dim m_RecordCount as integer
    Dim m_TopRowCount as integer
    Dim m_DepartmentID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Null flags filled by the Db getters while reading a row and checked before the value is
    ''' stored, so a NULL column becomes DBNull rather than 0 or "".
    ''' </summary>
    Dim m__DepartmentIDIsNull As Boolean 
    Dim AV8strName As String 
    Dim m_DepartmentName As String
    Dim m__DepartmentNameIsNull As Boolean 
    Dim dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxDepartmentSelect1 As ReadWriteCommand
    Private xDepartmentSelect1 As IDataReader
    Private cmxDepartmentSelect2 As ReadWriteCommand
    Private xDepartmentSelect2 As IDataReader
    
    ''' <summary>
    ''' The data store comes from the configured connection string. Order starts as an empty list,
    ''' so Fill adds no ORDER BY and pages follow DepartmentID until the caller fills Order.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xdepartment()
        orderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, False)
    End Sub
	
	Public Property Transaction () as IDbTransaction
		get
			Transaction = daCurrentTransaction
		end get
		set
			daCurrentTransaction = value
			' Marks the transaction as caller-owned so that Initialize keeps it instead of
			' reloading it from the thread slot.
			daTransactionFromSlot = False
		end set	
	End Property

    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property	

    ''' <summary>
    ''' Returns Nothing for an empty list, since the function result is then never assigned; callers
    ''' compare it with "", which VB treats as equal to Nothing.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As string
        Dim strOrderAttributename As String
        Dim oa As vwDepartmentByNameDataAdapter.OrderAttribute
        Dim firstSep as String = " ORDER BY "
        If ListOrder.Count > 0 Then
          For Each oa In ListOrder
            ' With AscendingOrder False, an ascending attribute gets DESC and a descending one
            ' does not, which gives the reverse ordering from the same list.
            If (oa.OrderAttributeAscending = AscendingOrder) Then
               strOrderAttributeName &= firstSep & " " & oa.OrderAttributeString
            Else
               strOrderAttributeName &= firstSep & " " & oa.OrderAttributeString & " DESC"
            End If   
            ' With two entries and AscendingOrder True the result is " ORDER BY
            ' TM1.[DepartmentID],  <second>": only the first entry gets ORDER BY, and each later
            ' one is joined with a comma.
            firstSep = ", " 
          next       
          GetOrderString = strOrderAttributeName               
        End If
    End Function

	Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set
        End Set
    End Property
	
	Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set
        End Set
    End Property
	
	ReadOnly Property TableMappings as ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on each get, so mappings added through this property
            ' are not kept.
            TableMappings = New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property
	
	Public Overridable Function FillSchema(dataSet as DataSet, schemaType as SchemaType) as System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the dataset without adding or changing any schema;
        ' schemaType is ignored.
        Dim tables(dataSet.Tables.Count - 1) as System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        FillSchema = tables
    End Function
    
	Public Overridable Function Update(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException
    End Function
	

    Public Overridable Function GetFillParameters As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created only once per adapter, with type String and no value until
        ' SetFillParameters assigns one.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parm_strName As System.Data.Common.DbParameter = factory.CreateParameter()
            parm_strName.ParameterName = "strName"
            parm_strName.DbType = DbType.String
            fillDataParameters = New System.Data.Common.DbParameter() {parm_strName}
        End If
        GetFillParameters = fillDataParameters
    End Function
	
    Private Sub SetFillParameters(strName As String)
        ' Makes sure the array exists before index 0 is written, even if GetFillParameters was
        ' never called.
        If fillDataParameters Is Nothing Then
            GetFillParameters
        End If
        fillDataParameters(0).Value = strName
    End Sub
    
''' <summary>
''' Initialize must run before the connection is taken, because it may load the transaction from the
''' thread slot. It also clears AV8strName, so the name is assigned after it. The order strings are
''' rebuilt so that changes to Order after construction take effect.
''' </summary>
Public Overridable Function Fill(ByVal dataSet As vwDepartmentByNameDataSet, ByVal strName As String) As Integer Implements IvwDepartmentByNameDataAdapter.Fill
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwDepartmentByNameSet = dataSet  
    SetFillParameters(strName)     
    AV8strName = strName

    orderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, True)
    reverseOrderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, False)

    ' Counts rows before the fill so that the return value is only the rows this call added, not
    ' rows already in the dataset.
    Dim rowsBefore As Integer = dataSet.xDepartment.Rows.Count
    Try
        executePrivate(0, -1)
    Finally
   
        ' Runs even if the query throws, so the data store is released on every exit.
        Cleanup()
    End Try
    Return dataSet.xDepartment.Rows.Count - rowsBefore
End Function	

Public Overridable Function FillPage(ByVal dataSet As vwDepartmentByNameDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentByNameDataAdapter.FillPage
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwDepartmentByNameSet = dataSet
    SetFillParameters(strName)
    AV8strName = strName
	
    orderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, True)
    reverseOrderString = vwDepartmentByNameDataAdapter.GetOrderString(Order, False)
	
    Try
        executePrivate(startRow, maxRows)
    Finally    
        Cleanup()
    End Try
    ' Returns 0 no matter how many rows the page added; callers must count rows in the dataset
    ' themselves.
    Return 0
End Function
	
    Public Overridable Function GetRecordCount(ByVal strName As String) As Integer Implements IvwDepartmentByNameDataAdapter.GetRecordCount
        Try
            ' Stores the name as well, so a later parameterless Fill or FillPage uses the same
            ' name as this count.
            SetFillParameters(strName)        
            GetRecordCount = GetInternalRecordCount(strName)
		Finally		    
            Cleanup()
		End Try	
    End Function

    Private Function GetInternalRecordCount(ByVal strName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)        
        Dim sWhere As String
        ' The count uses Filter and the name condition. Order is not applied here.
        sWhere = " WHERE " & filterString & "  [DepartmentName] = @strName"
        scmdbuf = "SELECT COUNT(*) FROM [xDepartment] TM1" & sWhere & "  " 
        cmxDepartmentSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds @strName only when the command has no parameters, so it is never added twice;
        ' SetParameter(0) then needs it at index 0.
        If cmxDepartmentSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxDepartmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        cmxDepartmentSelect1.SetParameter(0, strName)   
        cmxDepartmentSelect1.ErrorMask = cmxDepartmentSelect1.ErrorMask Or ErrorMask.DBMS_MERGE_FETCH_ERRORS  
        xDepartmentSelect1 = cmxDepartmentSelect1.FetchData()         
        ' A NULL count is read as 0 rows.
        If xDepartmentSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else 
            m_RecordCount = xDepartmentSelect1.GetInt32(0)
        End If
        xDepartmentSelect1.Close()
        GetInternalRecordCount = m_RecordCount
    End Function

    ''' <summary>
    ''' Any other dataset is filled through a new vwDepartmentByNameDataSet that is merged into it. The name used
    ''' is the one stored by the last fill or count.
    ''' </summary>
    Public Overridable Function Fill (ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwDepartmentByNameDataAdapter.Fill
        ' A typed dataset goes straight to the typed overload; anything else is filled through a
        ' temporary typed set that is merged in, and the return is that set's full row count.
        vwDepartmentByNameSet = TryCast(dataSet, vwDepartmentByNameDataSet)
        If Not vwDepartmentByNameSet Is Nothing Then
            Fill = Fill (vwDepartmentByNameSet)
        Else
            vwDepartmentByNameSet = New vwDepartmentByNameDataSet
            Fill (vwDepartmentByNameSet)
            dataSet.Merge(vwDepartmentByNameSet)
            Fill = vwDepartmentByNameSet.xDepartment.Rows.Count
        End If					
    End Function
	
    Public Overridable Function FillPage (ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentByNameDataAdapter.FillPage
        vwDepartmentByNameSet = TryCast(dataSet, vwDepartmentByNameDataSet)
        If Not vwDepartmentByNameSet Is Nothing Then
            FillPage = FillPage (vwDepartmentByNameSet, startRow, maxRows)
        Else
            vwDepartmentByNameSet = New vwDepartmentByNameDataSet
            FillPage (vwDepartmentByNameSet, startRow, maxRows)
            dataSet.Merge(vwDepartmentByNameSet)
            FillPage = 0
        End If					
    End Function

    Public Overridable Function Fill (ByVal dataSet As vwDepartmentByNameDataSet) As Integer Implements IvwDepartmentByNameDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Needs a name stored by an earlier fill or count; if the array was never created, an
            ' ArgumentException is thrown instead.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New System.ArgumentException
        End If
        Fill = 0
    End Function
	
    Public Overridable Function FillPage(ByVal dataSet As vwDepartmentByNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentByNameDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        FillPage = 0
	End Function


Protected Sub Cleanup()
    dsDefault.Dispose()
End Sub

    Private Sub AddRowXdepartment()
        ' AcceptChanges leaves the new row Unchanged, so the fetched rows do not show as pending
        ' inserts.
        vwDepartmentByNameSet.xDepartment.AddxDepartmentRow(rowxDepartment)
        rowxDepartment.AcceptChanges()
    End Sub
	
    Public Property Filter() As String Implements IvwDepartmentByNameDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        
        Set(ByVal value As String)
            filterCondition = value
            ' The condition is turned into SQL as soon as it is set, so executePrivate and the
            ' count use the stored filterString rather than the raw text.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
	
	Private Sub Init_order_Xdepartment()		
		Order = New ArrayList
        End Sub 
		
Public Enum Attribute
    DepartmentID
End Enum

Public Shared Function GetAttributeName(ByVal attribute As Attribute) As string 
    ' The enum value indexes attributeNames directly, so DepartmentID (0) maps to
    ' "TM1.[DepartmentID]"; any new enum member needs a matching array entry at the same position.
    Return attributeNames(attribute)
End Function

    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As string

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column expression is copied when the object is built, and GetOrderString reads
            ' this string rather than looking up the name again.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Dim resourceManager As ResourceManager
    Dim resourceManagerTables As ResourceManager
	''' <summary>
	''' Column expressions use the TM1 alias that every query in this class gives to [xDepartment].
	''' </summary>
	Private Shared attributeNames () as String = {"TM1.[DepartmentID]"}
	
	Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        ' AV8strName is cleared here, which is why each Fill assigns the name only after calling
        ' Initialize.
        AV8strName = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
        m__DepartmentIDIsNull = False
        m_DepartmentID = 0
        m__DepartmentNameIsNull = False
        m_DepartmentName = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The property setter clears daTransactionFromSlot, so the flag must be set back to
            ' True on the next line, after the assignment.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
    
        
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Built fresh on every call from the current filterString and the @strName condition.
        m_WhereString = " WHERE " & filterString & " " & " TM1.[DepartmentName] = @strName"
        ' maxRows of -1, as passed by Fill, skips paging and selects every matching row.
        If maxRows >= 0 Then
          ' Paging needs a stable order, so DepartmentID is used when Order is empty.
          If orderString = "" Then orderString = " ORDER BY TM1.[DepartmentID]"
          If startRow = 0 Then
            scmdbuf = "SELECT TOP " & maxRows.ToString() & " " & " TM1.[DepartmentID], TM1.[DepartmentName] FROM [xDepartment] TM1" & m_WhereString & "" & orderString & ""
          Else
              ' m_WhereString was just set to start with " WHERE", so the trimmed compare with ""
              ' fails and the join word becomes " AND ".
              If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0) Then
                 sWhereSep = " WHERE " 
              Else
                 sWhereSep = " AND " 
              End If
              Dim RecordCount As Integer
              RecordCount = GetInternalRecordCount(AV8strName)
              ' With 25 matching rows, startRow 20 and maxRows 10, 25 >= 30 fails and 25 >= 20
              ' holds, giving 5; with startRow 30 the result is 0 and the method exits before
              ' querying.
              m_TopRowCount = IIf (RecordCount >= startRow + maxRows, maxRows,  IIf (RecordCount >= startRow, RecordCount - startRow, 0))
              If (m_TopRowCount = 0) Then
                Exit Sub
              End If
              ' Skips the first startRow IDs in the chosen order with NOT IN, then takes the next
              ' maxRows IDs; for startRow 20 and maxRows 10 that is the 21st to 30th matching row,
              ' and the outer query re-applies the order.
              scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentName] FROM [xDepartment] TM1 WHERE TM1.[DepartmentID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[DepartmentID]  FROM [xDepartment] TM1" & m_WhereString & "" & sWhereSep & "TM1.[DepartmentID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[DepartmentID]  FROM [xDepartment] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
          End If
        Else
            scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentName] FROM [xDepartment] TM1" & m_WhereString & "" & orderString & " "
        End If

	
        cmxDepartmentSelect2 = connDefault.GetCommand(scmdbuf, False)	
    
      If cmxDepartmentSelect2.IDbCommand.Parameters.Count = 0 Then
        cmxDepartmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
      End If
      
      ' Binds the name stored by the caller, which is also what the paging count used.
      cmxDepartmentSelect2.SetParameter(0, AV8strName)   
        cmxDepartmentSelect2.ErrorMask = cmxDepartmentSelect2.ErrorMask Or ErrorMask.DBMS_MERGE_FETCH_ERRORS  

        xDepartmentSelect2 = cmxDepartmentSelect2.FetchData()
         
      
            Dim row As Integer = 0
            ' row counts the rows copied; with maxRows -1 it never equals maxRows, so the loop
            ' stops only when the reader runs out.
            While cmxDepartmentSelect2.HasMoreRows AndAlso row <> maxRows
                m_DepartmentID = dsDefault.Db.GetInt64(xDepartmentSelect2, 0, m__DepartmentIDIsNull)
                m_DepartmentName = dsDefault.Db.GetString(xDepartmentSelect2, 1, m__DepartmentNameIsNull)
                rowxDepartment = vwDepartmentByNameSet.xDepartment.NewxDepartmentRow()
                ' Only DepartmentID is written into the new row, as DBNull when the fetched value
                ' was NULL.
                rowxDepartment.Item("DepartmentID") = IIf(m__DepartmentIDIsNull, Convert.DBNull, m_DepartmentID)
                AddRowXdepartment()
                row = row + 1
                ' The next Read decides whether the loop continues; HasMoreRows is expected to be
                ' true after FetchData when a first row exists.
                cmxDepartmentSelect2.HasMoreRows = xDepartmentSelect2.Read()
            End While
        
  
        xDepartmentSelect2.Close()
    
        ' Disposes the data store here as well as in the callers' Finally blocks.
        Cleanup()
    End Sub
    
		
 End  Class


    Partial Public Class vwDepartmentByNameDataReader
            Implements System.IDisposable
            
    ''' <summary>
    ''' The reader keeps its own transaction and order state, separate from any adapter.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction		
    Dim daTransactionFromSlot As Boolean
    Dim filterCondition As String
    Dim filterString, filterStringCond As String
    Dim orderString, reverseOrderString As string
    Dim orderArray as ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Public Sub New()
        Init_order_Xdepartment()
        orderString = vwDepartmentByNameDataReader.GetOrderString(Order, True)
        reverseOrderString = vwDepartmentByNameDataReader.GetOrderString(Order, False)
    End Sub
	
    Private Sub init_reader()
        ' Disposes any data store left from an earlier run before a new one is built.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = vwDepartmentByNameDataReader.GetOrderString(Order, True)
        reverseOrderString = vwDepartmentByNameDataReader.GetOrderString(Order, False) 


        ' A new data store is created on every init_reader, after Initialize and the order
        ' strings, and the reader starts out marked closed and not disposed.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
	
	Public Property Transaction () As IDbTransaction
		get
			Transaction = daCurrentTransaction
		end get
		set
			daCurrentTransaction = value
			' As in the adapter, a transaction set by the caller is kept and not replaced from the
			' thread slot.
			daTransactionFromSlot = False
		end set	
	End Property

End Class
