' Reads the rows of the iSaleOrder table whose SaleOrderID equals a given key, either copying them
' into a typed DataSet through the adapter class or handing them back as a live IDataReader
' through the reader class. The adapter's Fill and FillPage overloads store the key, call
' Initialize to reset per-call state and pick up a transaction, and then call executePrivate.
' executePrivate builds the SELECT from the Filter text, the key test, the Order list and optional
' paging, and copies each record into a typed row. The reader's Open builds the same unpaged
' SELECT and returns the open reader; Dispose or Close release it. Both classes turn their Order
' list of OrderAttribute objects into an ORDER BY clause, sorting ascending by SaleOrderID by
' default.
Option Strict Off
Option Explicit On 

Imports System.Data.Common

''' <summary>
''' Read-only adapter for the vwSaleOrderBySaleOrderID typed DataSet. Update always throws, and the
''' IDataAdapter mapping and schema members return fixed values.
''' </summary>
Public Class vwSaleOrderBySaleOrderIDDataAdapter
    Implements System.Data.IDataAdapter, IvwSaleOrderBySaleOrderIDDataAdapter
    
    Private vwSaleOrderBySaleOrderIDSet As vwSaleOrderBySaleOrderIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than assigned through
    ''' Transaction. Initialize uses it to decide whether to read the slot again on each call.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Lazily built one-element parameter array; slot 0 holds the last key passed to Fill, FillPage
    ''' or GetRecordCount, which the key-less Fill and FillPage overloads read back.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    Private rowiSaleOrder As vwSaleOrderBySaleOrderIDDataSet.iSaleOrderRow
    
    
    ''' <summary>
    ''' SQL column expressions indexed by the Attribute enum value, so the order of this array must
    ''' match the order of the enum members.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[SaleOrderID]", "TM1.[SaleOrderNo]", "TM1.[iCustomerCompanyID]", "TM1.[SaleOrderDate]", "TM1.[SaleOrderDeliveryNote]", "TM1.[SaleOrderGeneralNote]", "TM1.[SaleOrderIsClosed]", "TM1.[SaleOrderIsInactive]"}
    
    ''' <summary>
    ''' One DataStore per adapter instance, created when the field is initialized; Cleanup disposes
    ''' it after each fill and count.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiSaleOrderSelect1 As Deklarit.Data.ReadWriteCommand
    Dim iSaleOrderSelect1 As System.Data.IDataReader
    Dim cmiSaleOrderSelect2 As Deklarit.Data.ReadWriteCommand
    Dim iSaleOrderSelect2 As System.Data.IDataReader
    Dim m_RecordCount As Integer
    Dim AV8longSal As Long
    Dim m_SaleOrderID As Long
    Dim m_iCustomerCompanyID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m_SaleOrderDate As Date
    Dim m__SaleOrderIDIsNull As Boolean
    Dim m__SaleOrderNoIsNull As Boolean
    Dim m__iCustomerCompanyIDIsNull As Boolean
    Dim m__SaleOrderDateIsNull As Boolean
    Dim m__SaleOrderDeliveryNoteIsNull As Boolean
    Dim m__SaleOrderGeneralNoteIsNull As Boolean
    Dim m__SaleOrderIsClosedIsNull As Boolean
    Dim m_SaleOrderIsClosed As Boolean
    Dim m__SaleOrderIsInactiveIsNull As Boolean
    Dim m_SaleOrderIsInactive As Boolean
    Dim m_SaleOrderNo As String
    Dim m_SaleOrderDeliveryNote As String
    Dim m_SaleOrderGeneralNote As String
    
    ''' <summary>
    ''' Sets the default sort, SaleOrderID ascending, and precomputes the ORDER BY text; Fill and
    ''' FillPage recompute it anyway, so later changes to Order still take effect.
    ''' </summary>
    Public Sub New()
        Init_order_Isaleorder()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property 'Transaction
    
    
    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property 'Order

    ''' <summary>
    ''' Builds the ORDER BY clause from a list of OrderAttribute. An attribute gets DESC when its
    ''' direction differs from AscendingOrder, so passing False reverses every entry. For example,
    ''' with (SaleOrderID, ascending) and (SaleOrderDate, descending) and AscendingOrder True, the
    ''' result is " ORDER BY  TM1.[SaleOrderID],  TM1.[SaleOrderDate] DESC". An empty list yields an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim sOrders As String = ""
        Dim sSep As String = ""
        
        If ListOrder.Count > 0 Then sSep = " ORDER BY "
        
        For Each attribute In ListOrder
            If attribute.OrderAttributeAscending = AscendingOrder Then
                sOrders = sOrders + sSep + " " + attribute.OrderAttributeString
            Else
                sOrders = sOrders + sSep + " " + attribute.OrderAttributeString + " DESC"
            End If
            ' Only the first attribute is preceded by " ORDER BY "; each later one is preceded by
            ' a comma.
            sSep = ", "
        Next
        Return sOrders
    End Function 'GetOrderString
    
    ''' <summary>
    ''' Fixed at Passthrough; the setter discards whatever value is assigned.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed at Ignore; the setter discards whatever value is assigned.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property
    
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added by a caller are
            ' not kept.
            Dim collection As DataTableMappingCollection = New DataTableMappingCollection
            Return collection
        End Get
    End Property
    
    ''' <summary>
    ''' Does not touch the database: it returns the tables already in the given DataSet, in order,
    ''' and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return (dataTables)
    End Function
    
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function
    
    ''' <summary>
    ''' Creates the single Int64 parameter through the SqlClient provider factory on first use and
    ''' returns the same cached array after that.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim provider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            
            Dim longSaleOrderID As DbParameter = provider.CreateParameter
            longSaleOrderID.ParameterName = "longSaleOrderID"
            longSaleOrderID.DbType = DbType.Int64
            
            fillDataParameters = New DbParameter() {longSaleOrderID}
        End If
        Return fillDataParameters
    End Function
    
    Private Sub SetFillParameters(ByVal longSaleOrderID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Stores the key in the cached parameter so that Fill(dataSet) and FillPage(dataSet,
        ' startRow, maxRows) can later rerun with it.
        fillDataParameters(0).Value = longSaleOrderID
    End Sub
    
    
    ''' <summary>
    ''' Fills every matching row and returns how many rows the call added. For example, 2 rows
    ''' before and 3 after gives 1.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderIDDataSet, ByVal longSaleOrderID As Long) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.Fill
        Initialize()
        ' The connection is taken after Initialize, because Initialize may replace
        ' daCurrentTransaction with the thread-slot transaction that the connection must use.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwSaleOrderBySaleOrderIDSet = dataSet
        Call SetFillParameters(longSaleOrderID)
        AV8longSal = longSaleOrderID
        orderString = GetOrderString([Order], True)
        reverseOrderString = GetOrderString([Order], False)
        Dim rowsBefore As Integer = dataSet.iSaleOrder.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query in executePrivate, and the loop
            ' there never stops early because the row counter never reaches -1.
            executePrivate(0, -1)
            ' Cleanup
        Finally
            Cleanup()
        End Try
        Return dataSet.iSaleOrder.Rows.Count - rowsBefore
    End Function
    
    ''' <summary>
    ''' Fills one page of matching rows starting at the zero-based startRow. It returns 0 rather
    ''' than a row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderIDDataSet, ByVal longSaleOrderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.vwSaleOrderBySaleOrderIDSet = dataSet
        Call SetFillParameters(longSaleOrderID)
        AV8longSal = longSaleOrderID
        
        orderString = GetOrderString([Order], True)
        reverseOrderString = GetOrderString([Order], False)
        
        Try
            executePrivate(startRow, maxRows)
            ' Cleanup
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    
    ''' <summary>
    ''' Counts the matching rows without filling anything; the key is also stored for later key-less
    ''' fills.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longSaleOrderID As Long) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.GetRecordCount
        Dim iCount As Integer
        Try
            Call SetFillParameters(longSaleOrderID)
            iCount = GetInternalRecordCount(longSaleOrderID)
            ' Cleanup
        Finally
            Cleanup()
        End Try
        Return iCount
    End Function
    
    ''' <summary>
    ''' Counts rows by key and Filter condition. Initialize is not
    ''' called, so the transaction is whatever Transaction already holds.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longSaleOrderID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The Filter text sits between WHERE and the key test. When Filter was never set,
        ' filterString is Nothing, which VB concatenates as an empty string, leaving only the key
        ' condition.
        Dim recordCountWhereString As String = " WHERE " + filterString + "  [SaleOrderID] = @longSaleOrderID"
        
        scmdbuf = "SELECT COUNT(*) FROM [iSaleOrder] TM1" + recordCountWhereString + "  "
        cmiSaleOrderSelect1 = connDefault.GetCommand(scmdbuf, False)
        
        ' The @longSaleOrderID parameter is added only when the command has no parameters, so a
        ' command that already carries it does not get a second one.
        If cmiSaleOrderSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
        End If        
        cmiSaleOrderSelect1.SetParameter(0, longSaleOrderID)
        
        ' Execute SELECT statement
        cmiSaleOrderSelect1.ErrorMask = cmiSaleOrderSelect1.ErrorMask Or Deklarit.Data.ErrorMask.SqlExceptionMask
        iSaleOrderSelect1 = cmiSaleOrderSelect1.FetchData
        
        ' A NULL count is reported as 0.
        If iSaleOrderSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iSaleOrderSelect1.GetInt32(0)
        End If
        iSaleOrderSelect1.Close()
        ' Return RecordCount
        Return m_RecordCount
    End Function
    
    ''' <summary>
    ''' Any DataSet type other than vwSaleOrderBySaleOrderIDDataSet is filled through a new typed
    ''' set merged into it.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSaleOrderBySaleOrderIDDataAdapter.Fill
        ' For the typed DataSet, the typed Fill overload is used directly. For any other DataSet,
        ' a fresh typed set is filled and merged in, and the row count of that fresh set is
        ' returned.
        vwSaleOrderBySaleOrderIDSet = TryCast(dataSet, vwSaleOrderBySaleOrderIDDataSet)
        
        If vwSaleOrderBySaleOrderIDSet IsNot Nothing Then
            Return Fill(vwSaleOrderBySaleOrderIDSet)
        Else
            vwSaleOrderBySaleOrderIDSet = New vwSaleOrderBySaleOrderIDDataSet
            Fill(vwSaleOrderBySaleOrderIDSet)
            dataSet.Merge(vwSaleOrderBySaleOrderIDSet)
            Return vwSaleOrderBySaleOrderIDSet.iSaleOrder.Rows.Count
        End If
    End Function
    
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.FillPage
        ' Same dispatch as Fill(DataSet), but for one page; the merged path also returns 0.
        vwSaleOrderBySaleOrderIDSet = TryCast(dataSet, vwSaleOrderBySaleOrderIDDataSet)
        
        If vwSaleOrderBySaleOrderIDSet IsNot Nothing Then
            Return FillPage(vwSaleOrderBySaleOrderIDSet, startRow, maxRows)
        Else
            vwSaleOrderBySaleOrderIDSet = New vwSaleOrderBySaleOrderIDDataSet
            FillPage(vwSaleOrderBySaleOrderIDSet, startRow, maxRows)
            dataSet.Merge(vwSaleOrderBySaleOrderIDSet)
            Return 0
        End If
    End Function
    
    ''' <summary>
    ''' Reuses the key stored by an earlier call, read back by parsing the parameter value's text as
    ''' a Long. It throws ArgumentException when no parameter array exists yet.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSaleOrderBySaleOrderIDDataSet) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    
    ''' <summary>
    ''' Paged version of the key-less Fill; it needs a stored key in the same way and returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSaleOrderBySaleOrderIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderBySaleOrderIDDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            Call FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    
    
    ''' <summary>
    ''' Runs the query for the key in AV8longSal and appends typed rows to
    ''' vwSaleOrderBySaleOrderIDSet. A negative maxRows means all rows. maxRows with startRow 0 uses
    ''' TOP. Any other startRow numbers the rows with ROW_NUMBER over the current order and keeps
    ''' one range; for example, startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The key test is always part of the WHERE clause, so the filter can only narrow the rows
        ' for this SaleOrderID.
        m_WhereString = " WHERE " + filterString + "  TM1.[SaleOrderID] = @longSaleOrderID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[iCustomerCompanyID], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive]  FROM [iSaleOrder] TM1" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[iCustomerCompanyID], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   FROM [iSaleOrder] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[iCustomerCompanyID], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive] FROM [iSaleOrder] TM1" + m_WhereString + "" + orderString + " "
        End If
        
        ' All three query shapes bind the same single parameter, so the parameter code below
        ' applies to whichever text was built.
        cmiSaleOrderSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiSaleOrderSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
        End If
        cmiSaleOrderSelect2.SetParameter(0, AV8longSal)
         
        cmiSaleOrderSelect2.ErrorMask = cmiSaleOrderSelect2.ErrorMask Or Deklarit.Data.ErrorMask.SqlExceptionMask
        iSaleOrderSelect2 = cmiSaleOrderSelect2.FetchData 
        
        Dim iRowCount As Integer = 0       
        ' The loop stops at the end of the data or once maxRows rows are copied. With maxRows 0,
        ' no row is copied.
        While cmiSaleOrderSelect2.HasMoreRows AndAlso Not (iRowCount = maxRows)
            ' Each getter receives the column's IsNull flag; the IIf lines below read those flags
            ' to choose between the value and DBNull.
            m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderSelect2, 0, m__SaleOrderIDIsNull)
            m_SaleOrderNo = dsDefault.Db.GetString(iSaleOrderSelect2, 1, m__SaleOrderNoIsNull)
            m_iCustomerCompanyID = dsDefault.Db.GetInt64(iSaleOrderSelect2, 2, m__iCustomerCompanyIDIsNull)
            m_SaleOrderDate = dsDefault.Db.GetDateTime(iSaleOrderSelect2, 3, m__SaleOrderDateIsNull)
            m_SaleOrderDeliveryNote = dsDefault.Db.GetString(iSaleOrderSelect2, 4, m__SaleOrderDeliveryNoteIsNull)
            m_SaleOrderGeneralNote = dsDefault.Db.GetString(iSaleOrderSelect2, 5, m__SaleOrderGeneralNoteIsNull)
            m_SaleOrderIsClosed = dsDefault.Db.GetBoolean(iSaleOrderSelect2, 6, m__SaleOrderIsClosedIsNull)
            m_SaleOrderIsInactive = dsDefault.Db.GetBoolean(iSaleOrderSelect2, 7, m__SaleOrderIsInactiveIsNull)
            ' Populate table row
            rowiSaleOrder = vwSaleOrderBySaleOrderIDSet.iSaleOrder.NewiSaleOrderRow
            ' IIf evaluates both branches and returns Object, so each value is boxed before it is
            ' stored; DBNull is stored whenever the flag is set.
            rowiSaleOrder.Item("SaleOrderID") = IIf(m__SaleOrderIDIsNull, Convert.DBNull, m_SaleOrderID)
            rowiSaleOrder.Item("SaleOrderNo") = IIf(m__SaleOrderNoIsNull, Convert.DBNull, m_SaleOrderNo)
            rowiSaleOrder.Item("iCustomerCompanyID") = IIf(m__iCustomerCompanyIDIsNull, Convert.DBNull, m_iCustomerCompanyID)
            rowiSaleOrder.Item("SaleOrderDate") = IIf(m__SaleOrderDateIsNull, Convert.DBNull, m_SaleOrderDate)
            rowiSaleOrder.Item("SaleOrderDeliveryNote") = IIf(m__SaleOrderDeliveryNoteIsNull, Convert.DBNull, m_SaleOrderDeliveryNote)
            rowiSaleOrder.Item("SaleOrderGeneralNote") = IIf(m__SaleOrderGeneralNoteIsNull, Convert.DBNull, m_SaleOrderGeneralNote)
            rowiSaleOrder.Item("SaleOrderIsClosed") = IIf(m__SaleOrderIsClosedIsNull, Convert.DBNull, m_SaleOrderIsClosed)
            rowiSaleOrder.Item("SaleOrderIsInactive") = IIf(m__SaleOrderIsInactiveIsNull, Convert.DBNull, m_SaleOrderIsInactive)
            Call AddRowIsaleorder
            iRowCount = iRowCount + 1
           
            ' The loop condition depends on HasMoreRows, which is refreshed here from Read after
            ' each row is copied.
            cmiSaleOrderSelect2.HasMoreRows = iSaleOrderSelect2.Read()
           
        End While
        iSaleOrderSelect2.Close() 
        
        ' Cleanup
        Call Cleanup()
    End Sub
    
    ''' <summary>
    ''' Disposes the DataStore; executePrivate calls this itself, and the Finally blocks of the
    ''' callers call it again.
    ''' </summary>
    Protected Sub Cleanup()        
        dsDefault.Dispose()    
    End Sub
    
    Private Sub AddRowIsaleorder()
        vwSaleOrderBySaleOrderIDSet.iSaleOrder.AddiSaleOrderRow(rowiSaleOrder)
        ' AcceptChanges marks each loaded row as Unchanged, so filled rows do not appear as
        ' pending inserts in the DataSet.
        rowiSaleOrder.AcceptChanges()
    End Sub
    
    Public Property Filter() As String Implements IvwSaleOrderBySaleOrderIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' The raw condition is kept for the getter, and its converted form from QueryHelper is
            ' what the queries use.
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property 'Filter
    
    
    ''' <summary>
    ''' Default sort: a single ascending SaleOrderID entry.
    ''' </summary>
    Private Sub Init_order_Isaleorder()
        [Order] = New ArrayList
        Order.Add(New OrderAttribute(Attribute.SaleOrderID, True))
    End Sub
    ''' <summary>
    ''' Member values 0 to 7 are used directly as indexes into attributeNames, so SaleOrderDate (3)
    ''' maps to "TM1.[SaleOrderDate]".
    ''' </summary>
    Public Enum Attribute
        SaleOrderID
        SaleOrderNo
        iCustomerCompanyID
        SaleOrderDate
        SaleOrderDeliveryNote
        SaleOrderGeneralNote
        SaleOrderIsClosed
        SaleOrderIsInactive
    End Enum
    ''' <summary>
    ''' One sort entry: the column, its direction and the column expression copied from
    ''' attributeNames when the entry is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub 'New
        ''' <summary>
        ''' Single-argument form that always sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub 'New
    End Class
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    
    ''' <summary>
    ''' Resets the per-call fields, including AV8longSal and every value and null flag, so no value
    ''' from a previous fill leaks into the next one. It also loads the resource managers.
    ''' </summary>
    Private Sub Initialize()
            resourceManager = Deklarit.Utils.ResourceManager.Instance
            resourceManagerTables = New System.Resources.ResourceManager("Tables", [System].Reflection.Assembly.GetExecutingAssembly)
            AV8longSal = 0
            scmdbuf = ""
            m_WhereString = ""
            m_RecordCount = 0
            sWhereSep = ""
            m__SaleOrderIDIsNull = False
            m_SaleOrderID = 0
            m__SaleOrderNoIsNull = False
            m_SaleOrderNo = ""
            m__iCustomerCompanyIDIsNull = False
            m_iCustomerCompanyID = 0
            m__SaleOrderDateIsNull = False
            m_SaleOrderDate = Nothing
            m__SaleOrderDeliveryNoteIsNull = False
            m_SaleOrderDeliveryNote = ""
            m__SaleOrderGeneralNoteIsNull = False
            m_SaleOrderGeneralNote = ""
            m__SaleOrderIsClosedIsNull = False
            m_SaleOrderIsClosed = False
            m__SaleOrderIsInactiveIsNull = False
            m_SaleOrderIsInactive = False
            ' When no transaction was assigned, the one stored in the named thread slot is
            ' adopted.
            If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
                Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName))
                daTransactionFromSlot = True
            End If
    End Sub 
    
End Class


''' <summary>
''' Returns a live IDataReader over the matching iSaleOrder rows. The caller must call Dispose or
''' Close to release the reader, connection and DataStore, since each Open creates its own
''' DataStore.
''' </summary>
Public Class vwSaleOrderBySaleOrderIDDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    
    Private Shared attributeNames As String() = New String() {"TM1.[SaleOrderID]", "TM1.[SaleOrderNo]", "TM1.[iCustomerCompanyID]", "TM1.[SaleOrderDate]", "TM1.[SaleOrderDeliveryNote]", "TM1.[SaleOrderGeneralNote]", "TM1.[SaleOrderIsClosed]", "TM1.[SaleOrderIsInactive]"}
    
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so that repeated calls do nothing; init_reader and Initialize reset it for
    ''' each Open.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmiSaleOrderSelect3 As Deklarit.Data.ReadWriteCommand
    Dim iSaleOrderSelect3 As System.Data.IDataReader
    
    Public Sub New()
        Init_order_Isaleorder()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    
    ''' <summary>
    ''' Releases whatever a previous Open left behind before building a new DataStore. If Dispose
    ''' already ran, m_Disposed is True and that call does nothing.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property 'Transaction
    
    ''' <summary>
    ''' Unlike the adapter, this query has no paging and always returns the whole ordered result for
    ''' the key. The reader stays tied to this object's connection until Dispose runs.
    ''' </summary>
    Public Function Open(ByVal longSaleOrderID As Long) As System.Data.IDataReader
        Call init_reader()
        m_Closed = False
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " + filterString + "  TM1.[SaleOrderID] = @longSaleOrderID"
        
        scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], TM1.[iCustomerCompanyID], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[SaleOrderIsClosed], TM1.[SaleOrderIsInactive] FROM [iSaleOrder] TM1" + m_WhereString + " " + orderString + "  "
        cmiSaleOrderSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmiSaleOrderSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
        End If
        cmiSaleOrderSelect3.SetParameter(0, longSaleOrderID)
        
        ' Execute SELECT statement
        cmiSaleOrderSelect3.ErrorMask = cmiSaleOrderSelect3.ErrorMask Or Deklarit.Data.ErrorMask.SqlExceptionMask
        ' Configuration.ReaderCommandBehavior is used only when no transaction is set; inside a
        ' transaction, the default behavior is used.
        iSaleOrderSelect3 = cmiSaleOrderSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iSaleOrderSelect3
    End Function
    
    ''' <summary>
    ''' The nested Try/Finally blocks make the connection close and the store get disposed even if
    ''' closing the reader throws, and the close of the connection likewise runs before the store is
    ''' disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iSaleOrderSelect3 IsNot Nothing Then iSaleOrderSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Call Cleanup()
                End Try
            End Try
        End If
    End Sub
    
    Public Sub Close()
        Dispose()
    End Sub
    
    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property 'Order

    ''' <summary>
    ''' Same clause builder as in the adapter; DESC is added to every entry whose direction differs
    ''' from AscendingOrder.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim sOrders As String = ""
        Dim sSep As String = ""
        
        If ListOrder.Count > 0 Then sSep = " ORDER BY "
        
        For Each attribute In ListOrder
            If attribute.OrderAttributeAscending = AscendingOrder Then
                sOrders = sOrders + sSep + " " + attribute.OrderAttributeString
            Else
                sOrders = sOrders + sSep + " " + attribute.OrderAttributeString + " DESC"
            End If
            sSep = ", "
        Next
        Return sOrders
    End Function 'GetOrderString
    
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted filter is placed between WHERE and the key test in Open.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property 'Filter
    
    
    ''' <summary>
    ''' Default sort: SaleOrderID ascending.
    ''' </summary>
    Private Sub Init_order_Isaleorder()
        [Order] = New ArrayList
        Order.Add(New OrderAttribute(Attribute.SaleOrderID, True))
    End Sub
    ''' <summary>
    ''' Member values index this class's own attributeNames array and must stay in the same order.
    ''' </summary>
    Public Enum Attribute
        SaleOrderID
        SaleOrderNo
        iCustomerCompanyID
        SaleOrderDate
        SaleOrderDeliveryNote
        SaleOrderGeneralNote
        SaleOrderIsClosed
        SaleOrderIsInactive
    End Enum
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub 'New
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub 'New
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    
    ''' <summary>
    ''' Checks for Nothing, because Dispose can run before any Open has created a store.
    ''' </summary>
    Protected Sub Cleanup()        
        If dsDefault IsNot Nothing Then dsDefault.Dispose()    
    End Sub
    
    ''' <summary>
    ''' Resets state for a new Open and, unless a transaction was assigned explicitly, reads the
    ''' current thread-slot transaction again.
    ''' </summary>
    Private Sub Initialize()
            m_Disposed = False
            m_Closed = False
            scmdbuf = ""
            m_WhereString = ""
            ' When no transaction was assigned, the one in the named thread slot is adopted.
            If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
                Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName))
                ' Set after the property assignment, because that assignment clears the flag.
                daTransactionFromSlot = True
            End If
    End Sub 
    
End Class
