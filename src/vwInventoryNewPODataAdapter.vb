' Loads rows of the iInventoryNewPO table into the iInventoryNewPO table of a
' vwInventoryNewPODataSet, either all at once or one page at a time, and counts the rows that
' match the current filter. Callers set Filter and Order first. Each Fill or FillPage then resets
' its buffers in Initialize, takes a connection from the DataStore built in the constructor, and
' has executePrivate build the SELECT from the filter and ORDER BY strings and copy each record
' into a new typed row. The transaction comes from the Transaction property or, when none was set
' explicitly, from the thread's named data slot. Update throws, so rows cannot be written back
' through this adapter.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Reflection
Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Business
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Public Class vwInventoryNewPODataAdapter
    Implements IDataAdapter
    Implements IvwInventoryNewPODataAdapter
    
    ''' <summary>
    ''' Values are used as indexes into attributeNames, so their order must match that array entry
    ''' for entry; GetAttributeName and OrderAttribute both depend on it.
    ''' </summary>
    Public Enum Attribute
        InventoryNewPONo
        InventoryNewPODatePlaced
        InventoryNewPODateRequired
        InventoryNewPOShipTo
    End Enum
    
    ''' <summary>
    ''' One sort key for Order; the column text is resolved once at construction, so GetOrderString
    ''' only has to join the stored strings.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
        
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
    End Class
    
    Private vwInventoryNewPOSet As vwInventoryNewPODataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the caller, which
    ''' tells Initialize it may replace it.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the caller's text; filterString is the converted form placed straight
    ''' after the table alias in every SELECT and COUNT built here.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString, reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter
    Private rowiInventoryNewPO As vwInventoryNewPODataSet.iInventoryNewPORow
    
    Private m_RecordCount As Int32
    Private m_TopRowCount As Int32
    
    Private scmdbuf As String
    Private m_WhereString, sWhereSep As String
    
    Private m_InventoryNewPODatePlaced As DateTime
    Private m_InventoryNewPODateRequired As DateTime
    Private m__InventoryNewPONoIsNull As Boolean
    Private m__InventoryNewPODatePlacedIsNull As Boolean
    Private m__InventoryNewPODateRequiredIsNull As Boolean
    Private m__InventoryNewPOShipToIsNull As Boolean
    Private m_InventoryNewPONo As String
    Private m_InventoryNewPOShipTo As String
    
    ''' <summary>
    ''' Column expressions qualified with the TM1 alias that every query in this class gives the
    ''' table.
    ''' </summary>
    Private Shared attributeNames() As String = New String()   { _
        "TM1.[InventoryNewPONo]", _
        "TM1.[InventoryNewPODatePlaced]", _
        "TM1.[InventoryNewPODateRequired]", _
        "TM1.[InventoryNewPOShipTo]"}
    
    Private dsDefault As DataStore
    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiInventoryNewPOSelect1 As ReadWriteCommand
    Private iInventoryNewPOSelect1 As IDataReader
    Private cmiInventoryNewPOSelect2 As ReadWriteCommand
    Private iInventoryNewPOSelect2 As IDataReader
    
    Public Sub New()
        
        MyBase.New()
        
        ' Built once per adapter with the SQL Server 2005 handler and the configured connection
        ' string; every fill and count takes its connection from this store.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iinventorynewpo()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            ' Setting the transaction explicitly clears the slot flag, so Initialize keeps this
            ' value instead of reading the thread slot again.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set
            orderArray = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Joins the Order entries into one ORDER BY clause. A key is written plain when its direction
    ''' equals AscendingOrder and with DESC otherwise, so passing False reverses every key. For
    ''' [PONo ascending, DatePlaced descending] and True the result is " ORDER BY
    ''' TM1.[InventoryNewPONo],  TM1.[InventoryNewPODatePlaced] DESC"; with False the DESC moves to
    ''' PONo. An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString, sep As String
        Dim orderItem As OrderAttribute
        orderString = ""
        sep = ""
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & sep & " " & orderItem.OrderAttributeString
            Else
                orderString = orderString & sep & " " & orderItem.OrderAttributeString & " DESC"
            End If
            sep = ", "
        Next
        
        Return orderString
    End Function
    
    
    ''' <summary>
    ''' The adapter does no table or schema mapping: both setters discard the value and the getters
    ''' report fixed actions.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set
        End Set
    End Property
            
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set
        End Set
    End Property
    
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the dataset's existing tables as an array; no schema is read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim copyTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(copyTables, 0)
        Return copyTables
    End Function
    
    Public Overridable Function Update(ByVal dataSet As DataSet) As Int32 Implements IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function
            
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            
            fillDataParameters = New DbParameter() {}
        End If
        Return fillDataParameters
    End Function
    
    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset gets a temporary typed set that is
    ''' filled and merged in, and the count returned is the number of rows read into that temporary
    ''' set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwInventoryNewPODataAdapter.Fill
        vwInventoryNewPOSet = TryCast(dataSet, vwInventoryNewPODataSet)
        If vwInventoryNewPOSet IsNot Nothing Then
            Return Fill(vwInventoryNewPOSet)
        Else
            vwInventoryNewPOSet = New vwInventoryNewPODataSet
            Fill(vwInventoryNewPOSet)
            dataSet.Merge(vwInventoryNewPOSet)
            Return vwInventoryNewPOSet.iInventoryNewPO.Rows.Count
        End If
    End Function
    
    ''' <summary>
    ''' Same routing as Fill, but the untyped path returns 0 whatever was merged.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewPODataAdapter.FillPage
        vwInventoryNewPOSet = TryCast(dataSet, vwInventoryNewPODataSet)
        If vwInventoryNewPOSet IsNot Nothing Then
            Return FillPage(vwInventoryNewPOSet, startRow, maxRows)
        Else
            vwInventoryNewPOSet = New vwInventoryNewPODataSet
            FillPage(vwInventoryNewPOSet, startRow, maxRows)
            dataSet.Merge(vwInventoryNewPOSet)
            Return 0
        End If
    End Function
    
    ''' <summary>
    ''' Reads every matching row, since maxRows of -1 makes executePrivate skip TOP and paging. The
    ''' result is measured against rowsBefore, so rows already in the table are not counted.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryNewPODataSet) As Integer Implements IvwInventoryNewPODataAdapter.Fill
        
        ' Must run before the connection is taken, because it may load the thread-slot transaction
        ' that GetReadWriteConnection receives.
        Initialize()
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewPOSet = dataSet
        rowiInventoryNewPO = vwInventoryNewPOSet.iInventoryNewPO.NewiInventoryNewPORow
        
        ' Rebuilt on every call so that changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        
        Dim rowsBefore As Integer = dataSet.iInventoryNewPO.Rows.Count
        Try
            executePrivate(0, -1)
            
            
        Finally
            
            ' Runs even when the query throws, so the DataStore is released on every path.
            Cleanup()
        End Try
        Return dataSet.iInventoryNewPO.Rows.Count - rowsBefore
        
    End Function
    
    ''' <summary>
    ''' Reads at most maxRows rows after skipping the first startRow rows of the filtered, ordered
    ''' result; a negative maxRows reads everything, as Fill does.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryNewPODataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryNewPODataAdapter.FillPage
        
        Initialize()
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryNewPOSet = dataSet
        rowiInventoryNewPO = vwInventoryNewPOSet.iInventoryNewPO.NewiInventoryNewPORow
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        
        Try
            executePrivate(startRow, maxRows)
            
            
        Finally
            
            Cleanup()
        End Try
        
    End Function
    
    ''' <summary>
    ''' Counts with the current filter, then releases the DataStore. It does not call Initialize, so
    ''' it uses whatever transaction the adapter already holds.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Int32 Implements IvwInventoryNewPODataAdapter.GetRecordCount
        Try
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    
    Private Function GetInternalRecordCount() As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        ' The count uses the same filter as the select, so it covers only the matching rows.
        scmdbuf = "SELECT COUNT(*) FROM [iInventoryNewPO] TM1" & filterString & "  "
        
        
        cmiInventoryNewPOSelect1 = connDefault.GetCommand( _
        scmdbuf, False)
        cmiInventoryNewPOSelect1.ErrorMask = cmiInventoryNewPOSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ExecuteReader
        iInventoryNewPOSelect1 = cmiInventoryNewPOSelect1.FetchData()
        ' A null count leaves m_RecordCount at Nothing, which for Int32 is 0.
        If iInventoryNewPOSelect1.IsDBNull(0) Then
            m_RecordCount = Nothing
        Else
            m_RecordCount = iInventoryNewPOSelect1.GetInt32(0)
        End If
        
        iInventoryNewPOSelect1.Close()
        
        Return m_RecordCount
    End Function
    
    ''' <summary>
    ''' Builds one of three SELECT forms and copies the results into typed rows. A negative maxRows
    ''' reads everything, startRow 0 uses a plain TOP, and any other startRow takes the first
    ''' maxRows ids that are not among the first startRow ids.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        
        m_WhereString = "" & filterString & "  "
        
        If maxRows >= 0 Then
            ' Paging needs a fixed order so the TOP subqueries select the same rows on each pass;
            ' the key column is used when Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryNewPOID]"
            
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[InventoryNewPOID], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1" & m_WhereString & "" & orderString & ""
            Else
                
                ' With no filter the NOT IN condition must open its own WHERE; otherwise it is
                ' joined to the filter with AND.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                
                Dim nRecordCount As Integer = GetInternalRecordCount()
                ' Rows actually left for this page. For 25 matching rows, startRow 20 and maxRows
                ' 10: 25 < 30 but 25 >= 20, so 5. For 15 matching rows the result is 0, and the
                ' method returns before querying without adding any rows.
                m_TopRowCount = IIf(nRecordCount >= startRow + maxRows, maxRows, IIf(nRecordCount >= startRow, nRecordCount - startRow, 0))
                If m_TopRowCount = 0 Then Exit Sub
                
                ' The same orderString is used for the skipped set, the taken set and the outer
                ' query, so all three agree on which rows come first.
                scmdbuf = "SELECT TM1.[InventoryNewPOID], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1 WHERE TM1.[InventoryNewPOID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[InventoryNewPOID]  FROM [iInventoryNewPO] TM1" & m_WhereString & "" & sWhereSep & "TM1.[InventoryNewPOID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[InventoryNewPOID]  FROM [iInventoryNewPO] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            scmdbuf = "SELECT TM1.[InventoryNewPOID], TM1.[InventoryNewPONo], TM1.[InventoryNewPODatePlaced], TM1.[InventoryNewPODateRequired], TM1.[InventoryNewPOShipTo] FROM [iInventoryNewPO] TM1" & m_WhereString & "" & orderString & " "
        End If
        
        cmiInventoryNewPOSelect2 = connDefault.GetCommand( _
        scmdbuf, False)
        cmiInventoryNewPOSelect2.ErrorMask = cmiInventoryNewPOSelect2.ErrorMask Or Deklarit.Data.ErrorMask.ExecuteReader
        iInventoryNewPOSelect2 = cmiInventoryNewPOSelect2.FetchData()
        Dim nRow As Integer = 0
        ' nRow counts up from 0, so with maxRows -1 the limit is never reached and only
        ' HasMoreRows ends the loop. The current record is read before Read advances, so the first
        ' record is the one FetchData returned.
        While cmiInventoryNewPOSelect2.HasMoreRows AndAlso nRow <> maxRows
            ' Each getter sets the matching IsNull flag, and that flag decides below whether the
            ' column receives DBNull.Value.
            m_InventoryNewPONo = dsDefault.Db.GetString(iInventoryNewPOSelect2, 1, m__InventoryNewPONoIsNull)
            m_InventoryNewPODatePlaced = dsDefault.Db.GetDateTime(iInventoryNewPOSelect2, 2, m__InventoryNewPODatePlacedIsNull)
            m_InventoryNewPODateRequired = dsDefault.Db.GetDateTime(iInventoryNewPOSelect2, 3, m__InventoryNewPODateRequiredIsNull)
            m_InventoryNewPOShipTo = dsDefault.Db.GetString(iInventoryNewPOSelect2, 4, m__InventoryNewPOShipToIsNull)
            
            rowiInventoryNewPO = vwInventoryNewPOSet.iInventoryNewPO.NewiInventoryNewPORow
            rowiInventoryNewPO.Item("InventoryNewPONo") = IIf( _
            m__InventoryNewPONoIsNull, _
            CType(DBNull.Value, Object), _
            CType(m_InventoryNewPONo, Object))
            rowiInventoryNewPO.Item("InventoryNewPODatePlaced") = IIf( _
            m__InventoryNewPODatePlacedIsNull, _
            CType(DBNull.Value, Object), _
            CType(m_InventoryNewPODatePlaced, Object))
            rowiInventoryNewPO.Item("InventoryNewPODateRequired") = IIf( _
            m__InventoryNewPODateRequiredIsNull, _
            CType(DBNull.Value, Object), _
            CType(m_InventoryNewPODateRequired, Object))
            rowiInventoryNewPO.Item("InventoryNewPOShipTo") = IIf( _
            m__InventoryNewPOShipToIsNull, _
            CType(DBNull.Value, Object), _
            CType(m_InventoryNewPOShipTo, Object))
            AddRowIinventorynewpo()
            
            nRow = nRow + 1
            cmiInventoryNewPOSelect2.HasMoreRows = iInventoryNewPOSelect2.Read()
        End While
        
        iInventoryNewPOSelect2.Close()
        
        Cleanup()
    End Sub
    
    Protected Sub Cleanup()
        
        ' ..Cleanup
        dsDefault.Dispose()
    End Sub
            
    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so the loaded rows do not appear as pending
    ''' inserts in the dataset.
    ''' </summary>
    Private Sub AddRowIinventorynewpo()
        vwInventoryNewPOSet.iInventoryNewPO.AddiInventoryNewPORow(rowiInventoryNewPO)
        rowiInventoryNewPO.AcceptChanges()
    End Sub
            
    ''' <summary>
    ''' The filter is converted once through QueryHelper, and later fills and counts reuse the
    ''' converted string until the filter is set again.
    ''' </summary>
    Public Property Filter As String Implements IvwInventoryNewPODataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    
    Private Sub Init_order_Iinventorynewpo()
        Order = New ArrayList
    End Sub
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Int32))
    End Function
    
    ''' <summary>
    ''' Resets every per-call buffer and per-record value so nothing carries over from a previous
    ''' fill.
    ''' </summary>
    Private Sub Initialize()
        
        resourceManager = deklarit.utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager( _
        "Tables", _
        Assembly.GetExecutingAssembly())
        
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = Nothing
        sWhereSep = ""
        m_TopRowCount = Nothing
        m__InventoryNewPONoIsNull = False
        m_InventoryNewPONo = ""
        m__InventoryNewPODatePlacedIsNull = False
        m_InventoryNewPODatePlaced = Nothing
        m__InventoryNewPODateRequiredIsNull = False
        m_InventoryNewPODateRequired = Nothing
        m__InventoryNewPOShipToIsNull = False
        m_InventoryNewPOShipTo = ""
        
        ' Unless the caller set Transaction explicitly, the thread's named slot is read again on
        ' every call, which picks up a transaction started on this thread after an earlier fill.
        ' Assigning through the property clears the flag, so the flag is set back to True
        ' afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
    
End Class
