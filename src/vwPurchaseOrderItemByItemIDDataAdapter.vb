Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.Data
Imports Deklarit.EnterpriseLibrary
Imports Deklarit.Utils

'''<summary>
''' This class can be used to create and fill instances of the 
''' <see cref="NordaRex.vwPurchaseOrderItemByItemIDDataSet"/>
''' class.
''' </summary>
Public Class vwPurchaseOrderItemByItemIDDataAdapter
    Implements System.Data.IDataAdapter, IvwPurchaseOrderItemByItemIDDataAdapter

    Private vwPurchaseOrderItemByItemIDSet As vwPurchaseOrderItemByItemIDDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter
    Private rowiPurchaseOrderItem As vwPurchaseOrderItemByItemIDDataSet.iPurchaseOrderItemRow
    Private m_RecordCount As Integer
    Private m_PurchaseOrderItemQty As Integer
    Private AV8longIte As Long
    Private m_PurchaseOrderID As Long
    Private m_ItemID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__PurchaseOrderIDIsNull As Boolean
    Private m__PurchaseOrderNoIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemAltNoIsNull As Boolean
    Private m__PurchaseOrderItemQtyIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m_PurchaseOrderNo As String
    Private m_ItemNo As String
    Private m_ItemAltNo As String
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiPurchaseOrderItemSelect1 As Deklarit.Data.ReadWriteCommand
    Private iPurchaseOrderItemSelect1 As IDataReader
    Private cmiPurchaseOrderItemSelect2 As Deklarit.Data.ReadWriteCommand
    Private iPurchaseOrderItemSelect2 As IDataReader

    ''' <summary>
    ''' Indexed by the Attribute enum, so the order here must match its values 0 to 5. An
    ''' Attribute outside that range throws IndexOutOfRangeException in GetAttributeName and in
    ''' the OrderAttribute constructors.
    ''' </summary>
    Private Shared attributeNames As String() = New String(5) {"TM1.[ItemID]", "TM1.[PurchaseOrderID]", "T3.[PurchaseOrderNo]", "T2.[ItemNo]", "T2.[ItemAltNo]", "TM1.[PurchaseOrderItemQty]"}
    '''<summary>
    ''' This function initializes the data adapter.
    ''' </summary>
    Public Sub New()
        ' The store is built once per adapter, while Cleanup disposes it at the end of every
        ' Fill, FillPage and GetRecordCount call.
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' The default sort is ItemID ascending. The order strings are rebuilt in every Fill
        ' and FillPage, so changes made to Order after construction still apply.
        Init_order_Ipurchaseorderitem()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    '''<summary>
    ''' This property contains the System.Data.IDbTransaction object in which the
    ''' data adapter has to run. If this &quot;Transaction&quot; property is
    ''' <c>Null</c>, the data adapter will run inside the current
    ''' transaction stored in thread local storage.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    '''<summary>
    ''' This property contains an ArrayList of objects of type <see
    ''' cref="vwPurchaseOrderItemByItemIDDataAdapter.OrderAttribute"/> which
    ''' will decide which &quot;ORDER BY&quot; clause will be generated in the
    ''' SELECT statements which are used by the 
    ''' <see cref="Fill(NordaRex.vwPurchaseOrderItemByItemIDDataSet)"/>, 
    ''' <see cref="Fill(NordaRex.vwPurchaseOrderItemByItemIDDataSet, Long)"/>
    ''' and 
    ''' <see cref="GetRecordCount(Long)"/>
    ''' methods.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    '''<summary>
    ''' This function generates the &quot;ORDER BY&quot; clause of a SELECT
    ''' statement, used internally by the <see cref="Fill(NordaRex.vwPurchaseOrderItemByItemIDDataSet)"/>, 
    ''' <see
    ''' cref="Fill(NordaRex.vwPurchaseOrderItemByItemIDDataSet, Long)"/> 
    ''' and <see cref="GetRecordCount(Long)"/> methods of the data adapter.
    ''' </summary>
    '''<returns>
    ''' The &quot;ORDER BY&quot; clause.
    '''</returns>
    '''<remarks>Normally this function is called by the data adapter itself: 
    ''' you usually will <b>not</b> need to call this function directly.
    '''</remarks>
    '''<param name="ListOrder">An array list of objects of type <see cref="vwPurchaseOrderItemByItemIDDataAdapter.OrderAttribute"/>.
    ''' This list decides which attributes need to be included in the 
    ''' &quot;ORDER BY&quot; clause.
    '''</param>
    '''<param name="AscendingOrder"><para>If <c>true</c>, attribute values in the 
    ''' &quot;ORDER BY&quot; clause will be sorted in ascending order. 
    ''' Otherwise attribute values will be sorted in descending order.
    '''</para>
    '''<para>If specific attribute values in <paramref name="ListOrder"/> 
    ''' are individually marked ascending or descending (instead of using 
    ''' the default mechanism), the latter will not be affected by this 
    ''' parameter.
    '''</para>
    '''</param>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim AttributeOrder As vwPurchaseOrderItemByItemIDDataAdapter.OrderAttribute
        Dim ResultOrderString As String = ""
        Dim Separator As String = ""
        Dim AttributeIterator As IEnumerator = Nothing
        ' An empty list yields an empty string, so the query gets no ORDER BY. A list that is
        ' Nothing throws at Count.
        If ListOrder.Count > 0 Then Separator = " ORDER BY "
        Try
            AttributeIterator = ListOrder.GetEnumerator()
            While (AttributeIterator.MoveNext())
                AttributeOrder = CType(AttributeIterator.Current, vwPurchaseOrderItemByItemIDDataAdapter.OrderAttribute)
                ' An entry gets DESC whenever its own flag differs from AscendingOrder, so
                ' passing False reverses every entry. Example: ItemID ascending plus
                ' PurchaseOrderNo descending gives " ORDER BY  TM1.[ItemID],
                ' T3.[PurchaseOrderNo] DESC" for True and " ORDER BY  TM1.[ItemID] DESC,
                ' T3.[PurchaseOrderNo]" for False.
                If AttributeOrder.OrderAttributeAscending = AscendingOrder Then
                    ResultOrderString = ResultOrderString & Separator & " " & AttributeOrder.OrderAttributeString
                Else
                    ResultOrderString = ResultOrderString + Separator + " " + AttributeOrder.OrderAttributeString + " DESC"
                End If
                Separator = ", "
            End While
        Finally
            ' The check lets cleanup work for any IEnumerator, whether or not it is
            ' disposable.
            If TypeOf AttributeIterator Is IDisposable Then
                CType(AttributeIterator, IDisposable).Dispose()
            End If
        End Try
        Return ResultOrderString
    End Function

    '''<summary>
    ''' This property has no effect.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter discards what is assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    '''<summary>
    ''' This property has no effect.
    ''' </summary>
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    '''<summary>
    ''' This property has no effect.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new, empty collection is returned on each read, so mappings added to it are
            ' lost.
            Dim tmc As New System.Data.Common.DataTableMappingCollection
            Return tmc
        End Get
    End Property

    '''<summary>
    ''' This function has no effect.
    ''' </summary>
    ''' <param name="dataSet">A dataset.</param>
    ''' <param name="schemaType">A schema type.</param>
    ''' <returns>An array of DataTable objects.</returns>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        Return dt
    End Function

    '''<summary>
    ''' This method will generate an InvalidOperationException if called: 
    ''' the vwPurchaseOrderItemByItemIDDataAdapter cannot be used to update the database.
    ''' </summary>
    '''<exception cref="System.InvalidOperationException">The 
    ''' vwPurchaseOrderItemByItemIDDataAdapter cannot update the database: calling 
    ''' this method will always generate an 
    ''' InvalidOperationException.
    ''' </exception>
    '''<returns>No value: this method always generates the InvalidOperationException.</returns>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    '''<summary>
    ''' This function returns an array of DbParameter objects which must be filled 
    ''' with data before the Fill method can be invoked.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array is created once per adapter and then reused. The Fill and FillPage
        ' overloads without an item ID read its first element's Value.
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parLongItemID As DbParameter = dbProviderFactory.CreateParameter()
            parLongItemID.ParameterName = "longItemID"
            parLongItemID.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {parLongItemID}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal longItemID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longItemID
    End Sub

    '''<summary>
    ''' This function loads data into the given dataset using the 
    ''' parameter values that have been provided for the query.
    ''' </summary>
    '''<remarks>The dataset object must be filled with the value 
    ''' members of the parameters covering the arguments of this 
    ''' function.
    ''' </remarks>
    '''<param name="longItemID">Value for parameter longItemID.</param>
    Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal longItemID As Long) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.Fill
        ' Initialize resets the row buffers. If no Transaction is set, it takes the one stored
        ' in the thread's named data slot.
        Me.Initialize()
        ' The connection is requested with the transaction that Initialize may have just
        ' filled in, so this must come after Initialize.
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.vwPurchaseOrderItemByItemIDSet = dataSet
        Me.SetFillParameters(longItemID)
        ' The query reads the item ID from AV8longIte, not from the fill parameter array.
        Me.AV8longIte = longItemID
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
        Try
            ' Start 0 with maxRows -1 selects the unpaged query, and the row loop never
            ' reaches the -1 limit, so all rows are read.
            Me.executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try
        Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
    End Function

    '''<summary>
    ''' This function loads data into the given dataset using the 
    ''' parameter values that have been provided for the query.
    ''' </summary>
    '''<remarks>The dataset object must be filled with the value 
    ''' members of the parameters covering the arguments of this 
    ''' function.
    ''' </remarks>
    '''<param name="longItemID">Value for parameter longItemID.</param>
    Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.FillPage
        Me.Initialize()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.vwPurchaseOrderItemByItemIDSet = dataSet
        Me.SetFillParameters(longItemID)
        Me.AV8longIte = longItemID
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' Example: startRow 20 and maxRows 10 read rows 21 to 30 in Order. startRow 0 uses
            ' TOP 10 instead. A negative maxRows reads every row and ignores startRow.
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function


    '''<summary>
    ''' This function returns the number of records for the given 
    ''' parameter value.
    ''' </summary>
    '''<param name="longItemID">Value for parameter longItemID.</param>
    Public Overridable Function GetRecordCount(ByVal longItemID As Long) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.GetRecordCount
        Dim rtnValue As Integer

        Try
            Me.SetFillParameters(longItemID)
            rtnValue = Me.GetInternalRecordCount(longItemID)
        Finally
            Me.Cleanup()
        End Try

        Return rtnValue

    End Function

    ''' <summary>
    ''' The count uses Filter and the item condition; Order does not apply. Initialize is not run
    ''' here, so Transaction is only what the caller or an earlier Fill set.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longItemID As Long) As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Dim sWhereString As String = " WHERE " & filterString & "  TM1.[ItemID] = @longItemID"

        Me.scmdbuf = "SELECT COUNT(*) FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + sWhereString + "  "
        Me.cmiPurchaseOrderItemSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        ' The parameter is added only when the command has none, so SetParameter(0) always
        ' addresses @longItemID.
        If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        Me.cmiPurchaseOrderItemSelect1.SetParameter(0, longItemID)
        Me.cmiPurchaseOrderItemSelect1.ErrorMask = (Me.cmiPurchaseOrderItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoDataError)
        Me.iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData()
        If Me.iPurchaseOrderItemSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = Me.iPurchaseOrderItemSelect1.GetInt32(0)
        End If
        Me.iPurchaseOrderItemSelect1.Close()

        Return m_RecordCount
    End Function

    '''<summary>
    ''' This method loads data into the given dataset using the 
    ''' fill parameter values.
    ''' </summary>
    '''<returns>0 for success.</returns>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPurchaseOrderItemByItemIDDataAdapter.Fill
        ' A DataSet of another type gives Nothing here and is filled through a merge.
        vwPurchaseOrderItemByItemIDSet = TryCast(dataSet, vwPurchaseOrderItemByItemIDDataSet)
        If Not vwPurchaseOrderItemByItemIDSet Is Nothing Then
            Return Me.Fill(vwPurchaseOrderItemByItemIDSet)
        Else
            vwPurchaseOrderItemByItemIDSet = New vwPurchaseOrderItemByItemIDDataSet
            Me.Fill(vwPurchaseOrderItemByItemIDSet)
            dataSet.Merge(vwPurchaseOrderItemByItemIDSet)
            Return vwPurchaseOrderItemByItemIDSet.iPurchaseOrderItem.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.FillPage
        vwPurchaseOrderItemByItemIDSet = TryCast(dataSet, vwPurchaseOrderItemByItemIDDataSet)
        If Not vwPurchaseOrderItemByItemIDSet Is Nothing Then
            Return Me.FillPage(vwPurchaseOrderItemByItemIDSet, startRow, maxRows)
        Else
            vwPurchaseOrderItemByItemIDSet = New vwPurchaseOrderItemByItemIDDataSet
            Me.FillPage(vwPurchaseOrderItemByItemIDSet, startRow, maxRows)
            dataSet.Merge(vwPurchaseOrderItemByItemIDSet)
            Return 0
        End If
    End Function

    '''<summary>
    ''' This method loads data into the given dataset using the 
    ''' fill parameter values.
    ''' </summary>
    '''<returns>0 for success.</returns>
    Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.Fill
        ' Requires GetFillParameters to have been called and its first Value set to the item
        ' ID. Without the array an ArgumentException is thrown, and a Value of Nothing throws
        ' NullReferenceException in ToString.
        If Not Me.fillDataParameters Is Nothing Then
            Return Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    '''<summary>
    ''' This method loads a page of data into the given dataset using the 
    ''' fill parameter values.
    ''' </summary>
    '''<returns>0 for success.</returns>
    Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemByItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemByItemIDDataAdapter.FillPage
        ' Same precondition as Fill: the item ID comes from the first fill parameter.
        If Not Me.fillDataParameters Is Nothing Then
            Me.FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    '''<summary>
    ''' This method executes the query and adds the rows read to the dataset.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The filter text goes directly before the item condition, so it must be empty or end
        ' with a connector such as AND for the WHERE clause to parse. This method expects
        ' connDefault, AV8longIte and the target dataset to have been set by Fill or FillPage.
        m_WhereString = " WHERE " & filterString & "  TM1.[ItemID] = @longItemID"
        If (maxRows >= 0) Then
            ' With startRow 0, TOP maxRows is enough. maxRows 0 gives TOP 0 and no rows.
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], T2.[ItemNo], T2.[ItemAltNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID]  FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c)) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER needs the ORDER BY taken from orderString, so Order must not be
                ' empty when a page past the first is requested. Row numbers start at 1:
                ' startRow 20 and maxRows 10 give BETWEEN 21 AND 30. startRow + maxRows must
                ' fit in an Integer, or the addition overflows.
                Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], T2.[ItemNo], T2.[ItemAltNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + CStr(startRow + 1) + " AND " + CStr((startRow + maxRows))

            End If
        Else
            ' A negative maxRows means no TOP and no row numbering, so startRow has no effect.
            Me.scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], T2.[ItemNo], T2.[ItemAltNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + "" + orderString + " "
        End If

        Me.cmiPurchaseOrderItemSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If

        Me.cmiPurchaseOrderItemSelect2.SetParameter(0, Me.AV8longIte)

        Me.cmiPurchaseOrderItemSelect2.ErrorMask = (Me.cmiPurchaseOrderItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoDataError)

        Me.iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData
        Dim RowCount As Integer = 0

        ' Columns are read before Read is called, so each pass handles the row that FetchData
        ' or the previous Read left current. The RowCount test ends the loop only when maxRows
        ' is not negative. With -1 the loop runs until HasMoreRows is False.
        While (Me.cmiPurchaseOrderItemSelect2.HasMoreRows AndAlso (RowCount <> maxRows))
            ' Indices follow the SELECT lists. Index 0 is PurchaseOrderItemID and is not read.
            ' Indices 1 to 6 are PurchaseOrderID, PurchaseOrderNo, ItemNo, ItemAltNo,
            ' PurchaseOrderItemQty and ItemID. All three query forms must keep this column
            ' order.
            Me.m_PurchaseOrderID = dsDefault. _
                            Db.GetInt64(Me.iPurchaseOrderItemSelect2, 1, Me.m__PurchaseOrderIDIsNull)

            Me.m_PurchaseOrderNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 2, Me.m__PurchaseOrderNoIsNull)

            Me.m_ItemNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 3, Me.m__ItemNoIsNull)

            Me.m_ItemAltNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 4, Me.m__ItemAltNoIsNull)

            Me.m_PurchaseOrderItemQty = dsDefault. _
                            Db.GetInt32(Me.iPurchaseOrderItemSelect2, 5, Me.m__PurchaseOrderItemQtyIsNull)

            Me.m_ItemID = dsDefault. _
                            Db.GetInt64(Me.iPurchaseOrderItemSelect2, 6, Me.m__ItemIDIsNull)

            Me.m_ItemNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 3, Me.m__ItemNoIsNull)

            Me.m_ItemAltNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 4, Me.m__ItemAltNoIsNull)

            Me.m_PurchaseOrderNo = dsDefault. _
                            Db.GetString(Me.iPurchaseOrderItemSelect2, 2, Me.m__PurchaseOrderNoIsNull)

            Me.rowiPurchaseOrderItem = Me.vwPurchaseOrderItemByItemIDSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow

            ' The IsNull flags set by the reads choose between DBNull and the value. ItemID
            ' and PurchaseOrderItemID are not copied into the row.
            Me.rowiPurchaseOrderItem.Item("PurchaseOrderID") = IIf(Me.m__PurchaseOrderIDIsNull, DBNull.Value, CType(Me.m_PurchaseOrderID, Object))

            Me.rowiPurchaseOrderItem.Item("PurchaseOrderNo") = IIf(Me.m__PurchaseOrderNoIsNull, DBNull.Value, CType(Me.m_PurchaseOrderNo, Object))

            Me.rowiPurchaseOrderItem.Item("ItemNo") = IIf(Me.m__ItemNoIsNull, DBNull.Value, CType(Me.m_ItemNo, Object))

            Me.rowiPurchaseOrderItem.Item("ItemAltNo") = IIf(Me.m__ItemAltNoIsNull, DBNull.Value, CType(Me.m_ItemAltNo, Object))

            Me.rowiPurchaseOrderItem.Item("PurchaseOrderItemQty") = IIf(Me.m__PurchaseOrderItemQtyIsNull, DBNull.Value, CType(Me.m_PurchaseOrderItemQty, Object))

            Me.AddRowIpurchaseorderitem()

            RowCount += 1

            Me.cmiPurchaseOrderItemSelect2.HasMoreRows = Me.iPurchaseOrderItemSelect2.Read()
        End While

        Me.iPurchaseOrderItemSelect2.Close()

        Me.Cleanup()
    End Sub

    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub

    Private Sub AddRowIpurchaseorderitem()
        vwPurchaseOrderItemByItemIDSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(Me.rowiPurchaseOrderItem)
        ' Marks the row Unchanged, so the dataset does not report loaded rows as pending
        ' inserts.
        Me.rowiPurchaseOrderItem.AcceptChanges()
    End Sub

    '''<summary>
    ''' A condition to be used for filtering, or empty if no filtering 
    ''' is to be done.
    ''' </summary>
    '''<remarks>The value of the property should be a valid condition string 
    ''' to be used in an SQL query directly after a WHERE keyword.
    ''' </remarks>
    Public Property Filter() As String Implements IvwPurchaseOrderItemByItemIDDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' filterString is recomputed only here. The queries use it, not filterCondition.
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ipurchaseorderitem()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.ItemID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        Me.AV8longIte = 0
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""

        Me.m__PurchaseOrderIDIsNull = False
        Me.m_PurchaseOrderID = 0

        Me.m__PurchaseOrderNoIsNull = False
        Me.m_PurchaseOrderNo = ""

        Me.m__ItemNoIsNull = False
        Me.m_ItemNo = ""

        Me.m__ItemAltNoIsNull = False
        Me.m_ItemAltNo = ""

        Me.m__PurchaseOrderItemQtyIsNull = False
        Me.m_PurchaseOrderItemQty = 0

        Me.m__ItemIDIsNull = False
        Me.m_ItemID = 0

        ' Unless a Transaction was set, the slot's transaction is taken on each call.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread. _
                        GetData(System.Threading.Thread. _
                        GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If


    End Sub

    ''' <summary>
    ''' Pairs an Attribute with its sort direction and caches the column text from
    ''' attributeNames when constructed.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderItemByItemIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderItemByItemIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' The values are indexes into attributeNames; change both together.
    ''' </summary>
    Enum Attribute
        ItemID = 0
        PurchaseOrderID = 1
        PurchaseOrderNo = 2
        ItemNo = 3
        ItemAltNo = 4
        PurchaseOrderItemQty = 5
    End Enum

End Class
