' Loads rows from a SQL Server join of iSaleOrder with xCompanies into the iSaleOrder table of a
' vwSaleOrderDataSet, filtered by an inactive flag, a substring of the sale order number and
' optional extra Filter text, and sorted by the caller's Order list. The typed Fill and FillPage
' overloads run Initialize, take a connection from dsDefault under the current transaction, and
' store their two arguments both in fillDataParameters and in AV8blnInac and AV9strSale. They then
' rebuild the order strings from Order and call executePrivate, which builds the SQL, reads each
' row into the m_ buffers and adds it to the set. The overloads without filter arguments replay
' the values last stored in fillDataParameters, so an argument-taking call must have run first.
' GetRecordCount runs the same WHERE clause as a COUNT query, and every call overwrites the shared
' instance fields.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Reflection

Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Only reading is supported: Update throws, and the IDataAdapter members that would configure
''' mapping or schema handling ignore what is assigned to them.
''' </summary>
Public Class vwSaleOrderDataAdapter 
    Implements System.Data.IDataAdapter
    Implements IvwSaleOrderDataAdapter

    ''' <summary>
    ''' The set that executePrivate and AddRowIsaleorder write into. Every Fill and FillPage
    ''' overload assigns it before rows are read.
    ''' </summary>
    Dim vwSaleOrderSet As vwSaleOrderDataSet

    ''' <summary>
    ''' The columns a caller can sort on. Each value is used as an index into attributeNames.
    ''' </summary>
    Public Enum Attribute
        SaleOrderID
        SaleOrderNo
        CompanyName
        SaleOrderDate
        SaleOrderDeliveryNote
        SaleOrderGeneralNote
    End Enum 'Attribute

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread's named data slot. Setting the
    ''' Transaction property clears it, which lets Initialize tell an explicitly set transaction
    ''' apart from one taken from the slot.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String 
    ''' <summary>
    ''' This is the result of QueryHelper.AddFilterString. It is pasted between " WHERE " and the
    ''' fixed conditions of both queries. When Filter was never set it is Nothing, and VB
    ''' concatenation treats that as an empty string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Holds the ORDER BY clause built from Order. executePrivate may replace an empty value with a
    ''' sort on SaleOrderID.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters. Index 0 holds the inactive flag and index 1 holds the
    ''' sale order number text.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    Private rowiSaleOrder As vwSaleOrderDataSet.iSaleOrderRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' The number of rows the paged query may return, clipped to what remains after startRow.
    ''' </summary>
    Private m_TopRowCount As Integer

    ''' <summary>
    ''' Per-row buffers filled by executePrivate before each value is copied into a new row.
    ''' </summary>
    Private m_SaleOrderID As Long
    Private m_iCustomerCompanyID As Long
    ''' <summary>
    ''' Indexed by the Attribute enum, so the order of entries must match the enum. The TM1 and T2
    ''' aliases are those of the executePrivate queries.
    ''' </summary>
    Private Shared attributeNames() as String = New String() _
    { _
        "TM1.[SaleOrderID]", _
        "TM1.[SaleOrderNo]", _
        "T2.[CompanyName]", _
        "TM1.[SaleOrderDate]", _
        "TM1.[SaleOrderDeliveryNote]", _
        "TM1.[SaleOrderGeneralNote]" _
    }

    private scmdbuf as String
    private m_WhereString as String
    private sWhereSep as String

    Private m_SaleOrderDate As DateTime 
    ''' <summary>
    ''' The arguments of the current fill, kept so that executePrivate and its paging count can read
    ''' them after the call has moved on.
    ''' </summary>
    Private AV8blnInac As Boolean 
    
    ''' <summary>
    ''' Each flag is set by the matching dsDefault.Db getter and decides whether the row column gets
    ''' DBNull.
    ''' </summary>
    Private m__SaleOrderIDIsNull as Boolean
    Private m__SaleOrderNoIsNull as Boolean
    Private m__CompanyNameIsNull as Boolean
    Private m__SaleOrderDateIsNull as Boolean
    Private m__SaleOrderDeliveryNoteIsNull as Boolean
    Private m__SaleOrderGeneralNoteIsNull as Boolean
    Private m__iCustomerCompanyIDIsNull as Boolean
    Private m__SaleOrderIsInactiveIsNull as Boolean
    Private AV9strSale As String 
    Private lV9strSale As String 
    Private m_SaleOrderIsInactive As Boolean 
    
    Private m_SaleOrderNo As String 
    Private m_CompanyName As String 
    Private m_SaleOrderDeliveryNote As String 
    Private m_SaleOrderGeneralNote As String 
    ''' <summary>
    ''' A SqlClient store that uses Configuration.ConnectionString and the transaction slot name.
    ''' Cleanup disposes it after each call, and the next call asks it for a connection again.
    ''' </summary>
    Private dsDefault as DataStore = new DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault as ReadWriteConnection
    ''' <summary>
    ''' The COUNT command, used by GetInternalRecordCount.
    ''' </summary>
    Private cmiSaleOrderSelect1 as ReadWriteCommand
    
    Private iSaleOrderSelect1 as IDataReader
    
    ''' <summary>
    ''' The row-loading command, used by executePrivate.
    ''' </summary>
    Private cmiSaleOrderSelect2 as ReadWriteCommand
    
    Private iSaleOrderSelect2 as IDataReader
    
    public Sub New()
        MyBase.New
        ' Order must exist before GetOrderString runs, because it reads ListOrder.Count. Starting
        ' with an empty list gives empty order strings.
        Init_order_Isaleorder()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal newTransaction As IDbTransaction)
            ' Clearing the flag keeps Initialize from replacing this transaction with the one in
            ' the thread slot.
            daCurrentTransaction = newTransaction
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
    ''' Each entry adds its column, followed by DESC whenever its direction differs from
    ''' AscendingOrder. For [SaleOrderDate ascending, CompanyName descending], True gives " ORDER BY
    ''' TM1.[SaleOrderDate],  T2.[CompanyName] DESC" and False gives " ORDER BY  TM1.[SaleOrderDate]
    ''' DESC,  T2.[CompanyName]". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sVarResult As String = ""
        Dim OrderSeparator As String = "" 
        Dim oneOrderAtt As OrderAttribute

        If ListOrder.Count > 0 Then
            OrderSeparator = " ORDER BY "
        End If
        For Each oneOrderAtt in ListOrder
            If  oneOrderAtt.OrderAttributeAscending = AscendingOrder then
                sVarResult = sVarResult & OrderSeparator & " " & oneOrderAtt.OrderAttributeString
            ELSE
                sVarResult = sVarResult & OrderSeparator & " " & oneOrderAtt.OrderAttributeString & " DESC"
            End If
            OrderSeparator = ", "
        next
        Return sVarResult
    End Function

#Region "IDataAdapter Implementation"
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

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept.
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property
     
    ''' <summary>
    ''' Nothing is read from the database. The tables already in dataSet are returned as they are
    ''' and schemaType is not used. A set with no tables gives an empty array.
    ''' </summary>
    Public Function FillSchema(ByVal dataSet as System.Data.DataSet, ByVal schemaType as SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim returnTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(returnTables, 0)
        Return returnTables
    End Function

    Public Function Update(ByVal dataSet as System.Data.DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function


    Public Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The array is built once and the same instance is returned afterward, so values written
        ' by SetFillParameters stay in place for the parameterless Fill and FillPage overloads.
        if fillDataParameters is Nothing then
            dim factory as DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            dim paramblnInactive as DbParameter = factory.CreateParameter()
            paramblnInactive.ParameterName = "blnInactive"
            paramblnInactive.DbType = DbType.Boolean
            dim paramstrSaleOrderNo as DbParameter = factory.CreateParameter()
            paramstrSaleOrderNo.ParameterName = "strSaleOrderNo"
            paramstrSaleOrderNo.DbType = DbType.String
            fillDataParameters = new DbParameter() {paramblnInactive, paramstrSaleOrderNo}
        end if
        return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments so that later parameterless Fill or FillPage calls repeat this same
    ''' query.
    ''' </summary>
    Private Sub SetFillParameters(ByVal blnInactive as Boolean, ByVal strSaleOrderNo as String)
        if fillDataParameters is Nothing then
            GetFillParameters
        end if
        fillDataParameters(0).Value = blnInactive
        fillDataParameters(1).Value = strSaleOrderNo
    End Sub

    ' Define the Select Statement 

    Public Overloads Function Fill(ByVal dataSet As vwSaleOrderDataSet , ByVal blnInactive as Boolean, ByVal strSaleOrderNo as String) as Integer Implements IvwSaleOrderDataAdapter.Fill
        ' Initialize must come first, because it may load daCurrentTransaction from the thread
        ' slot, and the next line opens the connection with that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSaleOrderSet = dataSet
        SetFillParameters(blnInactive, strSaleOrderNo)

        Me.AV8blnInac = blnInactive

        Me.AV9strSale = strSaleOrderNo

        ' The order strings are rebuilt here, so changes made to Order after construction apply to
        ' this call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' The result is the number of rows added. A set holding 5 rows that gains 3 returns 8 - 5
        ' = 3.
        Dim rowsBefore As Integer = dataSet.iSaleOrder.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query, and the read loop never reaches iCount =
            ' -1, so every matching row is loaded.
            executePrivate(0, -1)

        Finally
            ' This disposes dsDefault even when executePrivate throws.
            Cleanup
        End Try

        Return dataSet.iSaleOrder.Rows.Count - rowsBefore
    End Function

    ' Define the Paging Select Statement 

    Public Overloads Function FillPage(ByVal dataSet As vwSaleOrderDataSet , ByVal blnInactive as Boolean, ByVal strSaleOrderNo as String, ByVal startRow as Integer, ByVal maxRows as Integer) as Integer Implements IvwSaleOrderDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwSaleOrderSet = dataSet
        SetFillParameters(blnInactive, strSaleOrderNo)

        Me.AV8blnInac = blnInactive

        Me.AV9strSale = strSaleOrderNo

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow is a zero-based count of rows to skip, and maxRows is the page size.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup
        End Try

        ' Returns 0 whatever the number of rows added.
        Return 0
    End Function

    ' Returns the number of rows in the DB for this Select

    Public Overloads Function GetRecordCount(ByVal blnInactive as Boolean, ByVal strSaleOrderNo as String) as Integer Implements IvwSaleOrderDataAdapter.GetRecordCount
        
        Try
            ' The arguments are stored as well, so a later parameterless Fill repeats this filter.
            ' Initialize is not called, so the transaction is the one from the last Initialize or
            ' from the Transaction property.
            SetFillParameters(blnInactive, strSaleOrderNo)
            Return GetInternalRecordCount(blnInactive, strSaleOrderNo)
        Finally
            Cleanup
        End Try
        
    End Function 'getRecordCount

	
    ' Returns the number of rows in the DB for this Select 

    Private Function GetInternalRecordCount(ByVal blnInactive as Boolean, ByVal strSaleOrderNo as String) as Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The same fixed conditions as executePrivate, so the count matches what an unpaged Fill
        ' with the same Filter would load.
        Dim sbWhere as String = " WHERE " + filterString + "  (TM1.[SaleOrderNo] like '%' + @strSaleOrderNo + '%') AND (TM1.[SaleOrderIsInactive] = @blnInactive)"

        scmdbuf = "SELECT COUNT(*) FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" + sbWhere + "  "

        cmiSaleOrderSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command carries none, so they are bound by position:
        ' 0 is the number text and 1 is the flag.
        If  (cmiSaleOrderSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiSaleOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
            cmiSaleOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean) )
        End If

        ' Trailing spaces are cut and the value is padded with '%' to the 50-character parameter
        ' size. "SO1 " becomes "SO1" followed by 47 '%' characters, and inside '%' +
        ' @strSaleOrderNo + '%' that matches any SaleOrderNo containing SO1. An empty argument
        ' becomes 50 '%' characters and matches every non-null number.
        lV9strSale = StringUtil.PadRight(StringUtil.RTrim(strSaleOrderNo), 50, "%")

        cmiSaleOrderSelect1.SetParameter(0, lV9strSale)
        cmiSaleOrderSelect1.SetParameter(1, blnInactive)

        ' Or keeps the flags already on the command and adds CommandNoLostCursorError.
        cmiSaleOrderSelect1.ErrorMask = cmiSaleOrderSelect1.ErrorMask Or ErrorMask.CommandNoLostCursorError 

        iSaleOrderSelect1 = cmiSaleOrderSelect1.FetchData()
        
        ' A null value in the single COUNT column is reported as 0.
        If  iSaleOrderSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iSaleOrderSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning because executePrivate calls this method while
        ' building the paged query and then runs its own command on connDefault.
        iSaleOrderSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Without filter arguments, this replays the values stored in fillDataParameters. The typed
    ''' path returns the number of rows added, while the untyped path returns every row in the
    ''' temporary set, which is the number merged.
    ''' </summary>
    Public Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSaleOrderDataAdapter.Fill
        vwSaleOrderSet = TryCast(dataSet, vwSaleOrderDataSet)
        If vwSaleOrderSet IsNot Nothing Then
            ' A typed set is filled directly. Any other DataSet is filled through a new typed set
            ' and then merged.
            Return Fill(vwSaleOrderSet)
        Else
            vwSaleOrderSet = new vwSaleOrderDataSet()
            Fill(vwSaleOrderSet)
            dataSet.Merge(vwSaleOrderSet)
            Return vwSaleOrderSet.iSaleOrder.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same flow as the untyped Fill, but for one page. It always returns 0.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderDataAdapter.FillPage
        vwSaleOrderSet = TryCast(dataSet, vwSaleOrderDataSet)
        If vwSaleOrderSet IsNot Nothing Then
            Return FillPage(vwSaleOrderSet, startRow, maxRows)
        Else
            vwSaleOrderSet = new vwSaleOrderDataSet()
            FillPage(vwSaleOrderSet, startRow, maxRows)
            dataSet.Merge(vwSaleOrderSet)
            Return 0
        End If
    End Function

    Public Overloads Function Fill(ByVal dataSet As vwSaleOrderDataSet) As Integer Implements IvwSaleOrderDataAdapter.Fill
        ' Stored values are turned back into arguments through ToString: a flag of True becomes
        ' "True", which Boolean.Parse reads back as True. Without earlier parameters there is
        ' nothing to replay, so the call fails.
        If fillDataParameters IsNot Nothing Then
            Return Fill(dataSet, Boolean.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString)
        Else
            Throw new ArgumentException()
        End If
        Return 0
    End Function	

    ''' <summary>
    ''' Pages with the stored filter values and throws if none were ever set.
    ''' </summary>
    Public Overloads Function FillPage(ByVal dataSet As vwSaleOrderDataSet, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IvwSaleOrderDataAdapter.FillPage
        If fillDataParameters IsNot Nothing Then
            FillPage(dataSet, Boolean.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString, startRow, maxRows)
        Else
            Throw new ArgumentException()
        End If
        Return 0
    End Function

#End Region

    'Executes the fill statement 

    Public Sub executePrivate(ByVal startRow as Integer, ByVal maxRows as Integer )

        ' Built at call time, so a Filter change applies to the next fill.
        m_WhereString = " WHERE " + filterString + "  (TM1.[SaleOrderNo] like '%' + @strSaleOrderNo + '%') AND (TM1.[SaleOrderIsInactive] = @blnInactive)"

        Dim iCount as Integer
        ' There are three shapes: a negative maxRows selects everything, startRow 0 uses a single
        ' TOP, and any other startRow uses nested TOP queries. A default sort on SaleOrderID is
        ' forced only when paging.
        if maxRows >= 0 Then
            ' This writes the field itself, but every Fill and FillPage rebuilds orderString from
            ' Order before calling here.
            if orderString = "" Then orderString = " ORDER BY TM1.[SaleOrderID]"
            
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString  & "  TM1.[SaleOrderID], TM1.[SaleOrderNo], T2.[CompanyName], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[iCustomerCompanyID] AS iCustomerCompanyID, TM1.[SaleOrderIsInactive] FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString always begins with " WHERE " at this point, so the AND separator
                ' is the one chosen.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The total row count is used to shrink or skip the last page.
                iCount = GetInternalRecordCount(AV8blnInac, AV9strSale)
                ' With 25 matching rows and maxRows 10: startRow 10 gives 25 >= 20, so 10 rows;
                ' startRow 20 gives 25 < 30 but 25 >= 20, so 25 - 20 = 5 rows; startRow 30 gives
                ' 0.
                m_TopRowCount = IIf((iCount >= (startRow + maxRows)), maxRows, IIf(iCount >= startRow , iCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Leaving here adds no rows and skips this method's Cleanup. The Finally block
                    ' of the calling Fill or FillPage still runs Cleanup.
                    Exit Sub
                End If
                ' The innermost TOP startRow picks the IDs to skip, the middle TOP maxRows takes
                ' the next IDs, and the outer query loads those rows. All three use the same
                ' orderString, and SaleOrderID identifies a row, so the pages line up only when
                ' orderString gives a fixed sort. An empty Order falls back to SaleOrderID.
                scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], T2.[CompanyName], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[iCustomerCompanyID] AS iCustomerCompanyID, TM1.[SaleOrderIsInactive] FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID]) WHERE TM1.[SaleOrderID] IN ( SELECT TOP " & maxRows.ToString  & " TM1.[SaleOrderID]  FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" & m_WhereString & "" & sWhereSep & "TM1.[SaleOrderID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[SaleOrderID]  FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
                scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], T2.[CompanyName], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[iCustomerCompanyID] AS iCustomerCompanyID, TM1.[SaleOrderIsInactive] FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" & m_WhereString & "" & orderString & " "
        End If


        ' Parameter handling and padding match GetInternalRecordCount, with values taken from the
        ' stored AV9strSale and AV8blnInac.
        cmiSaleOrderSelect2 = connDefault.GetCommand(scmdbuf, False)

        If  (cmiSaleOrderSelect2.IDbCommand.Parameters.Count = 0) Then
            cmiSaleOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
            cmiSaleOrderSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean) )
        End If

        lV9strSale = StringUtil.PadRight(StringUtil.RTrim(AV9strSale), 50, "%")

        cmiSaleOrderSelect2.SetParameter(0, lV9strSale)
        cmiSaleOrderSelect2.SetParameter(1, Me.AV8blnInac)

        cmiSaleOrderSelect2.ErrorMask = cmiSaleOrderSelect2.ErrorMask Or ErrorMask.CommandNoLostCursorError 
        iSaleOrderSelect2 = cmiSaleOrderSelect2.FetchData()
        iCount = 0
        
        ' Reading stops at the end of the reader or once maxRows rows are added. With maxRows 0,
        ' the loop ends before the first row.
        Do While cmiSaleOrderSelect2.HasMoreRows AndAlso Not iCount = maxRows
            ' Each getter also sets its IsNull flag, which the IIf calls below turn into DBNull
            ' for the row column.
            m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderSelect2, 0, m__SaleOrderIDIsNull)
            m_SaleOrderNo = dsDefault.Db.GetString(iSaleOrderSelect2, 1, m__SaleOrderNoIsNull)
            m_CompanyName = dsDefault.Db.GetString(iSaleOrderSelect2, 2, m__CompanyNameIsNull)
            m_SaleOrderDate = dsDefault.Db.GetDateTime(iSaleOrderSelect2, 3, m__SaleOrderDateIsNull)
            m_SaleOrderDeliveryNote = dsDefault.Db.GetString(iSaleOrderSelect2, 4, m__SaleOrderDeliveryNoteIsNull)
            m_SaleOrderGeneralNote = dsDefault.Db.GetString(iSaleOrderSelect2, 5, m__SaleOrderGeneralNoteIsNull)
            m_iCustomerCompanyID = dsDefault.Db.GetInt64(iSaleOrderSelect2, 6, m__iCustomerCompanyIDIsNull)
            m_SaleOrderIsInactive = dsDefault.Db.GetBoolean(iSaleOrderSelect2, 7, m__SaleOrderIsInactiveIsNull)

            m_CompanyName = dsDefault.Db.GetString(iSaleOrderSelect2, 2, m__CompanyNameIsNull)

            ' Only the six view columns are copied into the row. IIf evaluates both branches,
            ' which is harmless because the buffers always hold a value.
            rowiSaleOrder = vwSaleOrderSet.iSaleOrder.NewiSaleOrderRow()
            rowiSaleOrder ("SaleOrderID") = IIf(m__SaleOrderIDIsNull, DBNull.Value, m_SaleOrderID)
            rowiSaleOrder ("SaleOrderNo") = IIf(m__SaleOrderNoIsNull, DBNull.Value, m_SaleOrderNo)
            rowiSaleOrder ("CompanyName") = IIf(m__CompanyNameIsNull, DBNull.Value, m_CompanyName)
            rowiSaleOrder ("SaleOrderDate") = IIf(m__SaleOrderDateIsNull, DBNull.Value, m_SaleOrderDate)
            rowiSaleOrder ("SaleOrderDeliveryNote") = IIf(m__SaleOrderDeliveryNoteIsNull, DBNull.Value, m_SaleOrderDeliveryNote)
            rowiSaleOrder ("SaleOrderGeneralNote") = IIf(m__SaleOrderGeneralNoteIsNull, DBNull.Value, m_SaleOrderGeneralNote)
            ' The row is added and then accepted, so loaded rows are in the Unchanged state rather
            ' than pending inserts.
            AddRowIsaleorder() 
            iCount = iCount + 1
            
            ' Read advances the reader, and False ends the loop.
            cmiSaleOrderSelect2.HasMoreRows = iSaleOrderSelect2.Read()
        Loop
        iSaleOrderSelect2.Close()

        ' Fill and FillPage call Cleanup again in their Finally blocks.
        Cleanup()
    End Sub
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIsaleorder()
        vwSaleOrderSet.iSaleOrder.AddiSaleOrderRow(rowiSaleOrder)
        rowiSaleOrder.AcceptChanges()
    End Sub

    
    ''' <summary>
    ''' Setting Filter stores the raw text and the string produced by AddFilterString. Both queries
    ''' pick it up the next time they build their WHERE clause.
    ''' </summary>
    Public Property Filter() As String Implements IvwSaleOrderDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal value As string)
            Me.filterCondition = value
            Me.filterString = Deklarit.Data.QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
    Private Sub Init_order_Isaleorder()
        Order = new Arraylist()
        
    End Sub
    ''' <summary>
    ''' Returns the aliased column expression, such as "T2.[CompanyName]" for Attribute.CompanyName.
    ''' </summary>
    Public Shared Function GetAttributeName(byVal attribute as Attribute) As String
        return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' One entry of Order. The column text is looked up once at construction, so New
    ''' OrderAttribute(Attribute.SaleOrderDate, False) carries "TM1.[SaleOrderDate]" with a
    ''' descending sort.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' This overload sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Resets every per-call buffer and flag, so values left by an earlier fill cannot leak into
    ''' this one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly())

        AV8blnInac = False
        AV9strSale = ""
        scmdbuf = ""
        m_WhereString = ""
        lV9strSale = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__SaleOrderIDIsNull = False
        m_SaleOrderID = 0
        m__SaleOrderNoIsNull = False
        m_SaleOrderNo = ""
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__SaleOrderDateIsNull = False
        m_SaleOrderDate = Nothing
        m__SaleOrderDeliveryNoteIsNull = False
        m_SaleOrderDeliveryNote = ""
        m__SaleOrderGeneralNoteIsNull = False
        m_SaleOrderGeneralNote = ""
        m__iCustomerCompanyIDIsNull = False
        m_iCustomerCompanyID = 0
        m__SaleOrderIsInactiveIsNull = False
        m_SaleOrderIsInactive = False

        ' The transaction is reloaded from the thread's named data slot when none is set or when
        ' the current one came from the slot. Assigning through the property clears the flag, so
        ' it is set back to True right after.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub
End Class 'vwSaleOrderDataAdapter
