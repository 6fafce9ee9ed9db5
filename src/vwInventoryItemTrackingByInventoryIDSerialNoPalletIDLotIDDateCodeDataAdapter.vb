Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' See complete table description : <see cref="vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet"/>
''' </summary>
Public Class vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter
    Implements IDataAdapter, IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter
    ''' <summary>
    ''' The typed set the current fill writes into. Each Fill and FillPage overload sets it before
    ''' executePrivate appends rows to it.
    ''' </summary>
    Private vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Initialize took the transaction from the thread's named data slot. A later
    ''' Initialize then reads the slot again. A transaction assigned through the Transaction
    ''' property clears this flag and is kept across fills.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' The filter text converted by QueryHelper.AddFilterString. It is concatenated right after
    ''' WHERE in both the count query and the select queries. Until Filter is set it is Nothing,
    ''' which VB string concatenation treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Rebuilt from Order at the start of every fill, so a change to Order takes effect on the next
    ''' fill.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' A lazily created cache of five parameters that keeps the last argument values. The
    ''' parameterless Fill and FillPage overloads read these values back. They are not attached to
    ''' the SQL commands.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowiInventoryItemTracking As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet.iInventoryItemTrackingRow

    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag marks this transaction as chosen by the caller, so Initialize will
            ' not overwrite it from the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            ' Order must not be Nothing when a fill runs, because GetOrderString reads
            ' ListOrder.Count.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes the ORDER BY clause from the OrderAttribute list, or "" for an empty list.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' The keyword is added only before the first item, and each later item is preceded by a
        ' comma. An item gets DESC when its direction differs from AscendingOrder. For example,
        ' the list [InventoryID ascending, Quantity descending] with True gives " ORDER BY
        ' TM1.[InventoryID],  TM1.[Quantity] DESC". The same list with False gives " ORDER BY
        ' TM1.[InventoryID] DESC,  TM1.[Quantity]".
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The value is fixed, and the setter ignores what it is given.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on every call, so mappings added to it are lost.
            Return New DataTableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the set's existing tables without querying the database. The schemaType argument
        ' is ignored.
        Dim Tb(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(Tb, 0)
        Return Tb
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Creates the parameters once, in the fixed order InventoryID, SerialNumber, PalletID,
        ' LotID, DateCode. SetFillParameters and the parameterless Fill overloads rely on indexes
        ' 0 to 4 following this order.
        If fillDataParameters Is Nothing Then
            ' GetFactory needs the SqlClient provider to be registered with DbProviderFactories,
            ' and it throws otherwise.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlongInventoryID As DbParameter = factory.CreateParameter
            paramlongInventoryID.ParameterName = "longInventoryID"
            paramlongInventoryID.DbType = DbType.Int64
            Dim paramstrSerialNumber As DbParameter = factory.CreateParameter
            paramstrSerialNumber.ParameterName = "strSerialNumber"
            paramstrSerialNumber.DbType = DbType.String
            Dim paramlongPalletID As DbParameter = factory.CreateParameter
            paramlongPalletID.ParameterName = "longPalletID"
            paramlongPalletID.DbType = DbType.Int64
            Dim paramlongLotID As DbParameter = factory.CreateParameter
            paramlongLotID.ParameterName = "longLotID"
            paramlongLotID.DbType = DbType.Int64
            Dim paramstrDateCode As DbParameter = factory.CreateParameter
            paramstrDateCode.ParameterName = "strDateCode"
            paramstrDateCode.DbType = DbType.String
            fillDataParameters = New DbParameter() {paramlongInventoryID, paramstrSerialNumber, paramlongPalletID, paramlongLotID, paramstrDateCode}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal longPalletID As Long, ByVal longLotID As Long, ByVal strDateCode As String)
        ' Makes sure the parameter array exists, so the values can be stored even when
        ' GetFillParameters was never called.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longInventoryID
        fillDataParameters(1).Value = strSerialNumber
        fillDataParameters(2).Value = longPalletID
        fillDataParameters(3).Value = longLotID
        fillDataParameters(4).Value = strDateCode
    End Sub

    ''' <summary>
    ''' Fills the data set with the rows matching the arguments and the filter set beforehand.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal longPalletID As Long, ByVal longLotID As Long, ByVal strDateCode As String) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.Fill
        ' Initialize resets the per-fill fields and chooses the transaction, so it must run before
        ' the connection is taken for daCurrentTransaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = dataSet
        SetFillParameters(longInventoryID, strSerialNumber, longPalletID, longLotID, strDateCode)
        ' These AV fields, rather than the parameter array, are what executePrivate binds to the
        ' select command.
        AV8longInv = longInventoryID
        AV9strSeri = strSerialNumber
        AV10longPa = longPalletID
        AV11longLo = longLotID
        AV12strDat = strDateCode
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The return value counts only the rows this call added. For example, a set that already
        ' holds 3 rows and receives 5 more returns 5.
        Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
        Try
            ' A maxRows of -1 selects the unpaged query, and the read loop never reaches intCount
            ' = -1, so every matching row is read.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query fails. On success dsDefault.Dispose is called twice,
            ' because executePrivate also calls Cleanup.
            Cleanup()
        End Try
        Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fills one page of the rows matching the arguments: maxRows rows after the first startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal longPalletID As Long, ByVal longLotID As Long, ByVal strDateCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.FillPage
        ' Follows the same set-up as the full Fill. The only difference is that startRow and
        ' maxRows reach executePrivate.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = dataSet
        SetFillParameters(longInventoryID, strSerialNumber, longPalletID, longLotID, strDateCode)
        AV8longInv = longInventoryID
        AV9strSeri = strSerialNumber
        AV10longPa = longPalletID
        AV11longLo = longLotID
        AV12strDat = strDateCode
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always returns 0, whatever was fetched. Use GetRecordCount for the total number of
        ' matching rows.
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows matching the arguments, for paging with FillPage.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal longPalletID As Long, ByVal longLotID As Long, ByVal strDateCode As String) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.GetRecordCount
        Dim intTempValue As Integer
        Try
            ' This path does not call Initialize, so it uses whatever transaction is currently
            ' held. It also stores the arguments for later parameterless fills.
            SetFillParameters(longInventoryID, strSerialNumber, longPalletID, longLotID, strDateCode)
            intTempValue = GetInternalRecordCount(longInventoryID, strSerialNumber, longPalletID, longLotID, strDateCode)
        Finally
            Cleanup()
        End Try
        Return intTempValue
    End Function

    Private Function GetInternalRecordCount(ByVal longInventoryID As Long, ByVal strSerialNumber As String, ByVal longPalletID As Long, ByVal longLotID As Long, ByVal strDateCode As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts with the same filter and the same five equality conditions as the select, so the
        ' count and the pages cover the same rows.
        scmdbuf = "SELECT COUNT(*) FROM [iInventoryItemTracking] TM1 WHERE " + filterString + "  ([InventoryID] = @longInventoryID) AND ([SerialNumber] = @strSerialNumber) AND ([PalletID] = @longPalletID) AND ([LotID] = @longLotID) AND ([DateCode] = @strDateCode)  "
        cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them just gets new values.
        If cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPalletID", DbType.Int64))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLotID", DbType.Int64))
            cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDateCode", DbType.String, 50))
        End If
        cmiInventoryItemTrackingSelect1.SetParameter(0, longInventoryID)
        cmiInventoryItemTrackingSelect1.SetParameter(1, strSerialNumber)
        cmiInventoryItemTrackingSelect1.SetParameter(2, longPalletID)
        cmiInventoryItemTrackingSelect1.SetParameter(3, longLotID)
        cmiInventoryItemTrackingSelect1.SetParameter(4, strDateCode)
        cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or ErrorMask.DB
        iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
        ' A NULL count is treated as 0.
        If iInventoryItemTrackingSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning. The count is also left in m_RecordCount.
        iInventoryItemTrackingSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills any data set: a plain one receives a filled typed set through Merge.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.Fill
        ' A typed set goes straight to the parameterless typed Fill, which reuses the last stored
        ' arguments. Any other set gets a new typed set that is filled and merged in. Merge
        ' matches the table by its name.
        vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet)
        If Not vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet Is Nothing Then
            Return Fill(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet)
        Else
            vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet
            Fill(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet)
        End If
        ' In the merge path this is the row count of the new typed set, which is the number of
        ' rows that were merged.
        Return vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet.iInventoryItemTracking.Rows.Count
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.FillPage
        ' Dispatches the same way as Fill(DataSet), but pages instead.
        vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet)
        If Not vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet Is Nothing Then
            Return FillPage(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet, startRow, maxRows)
        Else
            vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet = New vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet
            FillPage(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet, startRow, maxRows)
            dataSet.Merge(vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet)
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' Values stored by an earlier call are read back through ToString and Long.Parse.
            ' Before any arguments are stored, this throws ArgumentException, or fails on a
            ' Nothing value if only GetFillParameters has run.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), Long.Parse(fillDataParameters(2).Value.ToString()), Long.Parse(fillDataParameters(3).Value.ToString()), fillDataParameters(4).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <remarks>
    ''' It assumes the parameters are already set.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' Runs the argument-taking FillPage with the stored values.
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), Long.Parse(fillDataParameters(2).Value.ToString()), Long.Parse(fillDataParameters(3).Value.ToString()), fillDataParameters(4).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The custom filter comes first, followed by the five fixed conditions. This same WHERE
        ' text is reused in every subquery below.
        m_WhereString = " WHERE " + filterString + "  (TM1.[InventoryID] = @longInventoryID) AND (TM1.[SerialNumber] = @strSerialNumber) AND (TM1.[PalletID] = @longPalletID) AND (TM1.[LotID] = @longLotID) AND (TM1.[DateCode] = @strDateCode)"
        ' A non-negative maxRows means a page is requested. Any negative value reads all rows.
        If maxRows >= 0 Then
            ' Paging needs a deterministic order, so the key column is used when no Order was
            ' given.
            If orderString = "" Then orderString = " ORDER BY TM1.[InventoryItemTrackingID]"
            If startRow = 0 Then
                ' The first page needs only TOP. For example, maxRows 20 gives "SELECT TOP 20
                ' ...".
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity] FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString always holds the fixed conditions at this point, so the separator
                ' is chosen as AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count is used to trim the page. For example, with 45 matches, startRow 40
                ' and maxRows 20, the page holds 5 rows. With 30 matches and startRow 40 it holds
                ' 0, and the method exits without querying.
                Dim recordCount As Integer = GetInternalRecordCount(AV8longInv, AV9strSeri, AV10longPa, AV11longLo, AV12strDat)
                m_TopRowCount = IIf((recordCount >= (startRow + maxRows)), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow keys in order. The middle query
                ' takes the next maxRows keys that are not among them. The outer query reads those
                ' rows and re-sorts them. For example, startRow 40 and maxRows 20 give TOP 20 ...
                ' NOT IN (TOP 40 ...).
                scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity] FROM [iInventoryItemTracking] TM1 WHERE TM1.[InventoryItemTrackingID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[InventoryItemTrackingID]  FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + sWhereSep + "TM1.[InventoryItemTrackingID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[InventoryItemTrackingID]  FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' The unpaged form has no TOP. orderString may be empty here, in which case the row
            ' order is left to the database.
            scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity] FROM [iInventoryItemTracking] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longPalletID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLotID", DbType.Int64))
            cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDateCode", DbType.String, 50))
        End If
        ' Parameters are bound by position, so these values must follow the order in which the
        ' parameters were added above.
        cmiInventoryItemTrackingSelect2.SetParameter(0, AV8longInv)
        cmiInventoryItemTrackingSelect2.SetParameter(1, AV9strSeri)
        cmiInventoryItemTrackingSelect2.SetParameter(2, AV10longPa)
        cmiInventoryItemTrackingSelect2.SetParameter(3, AV11longLo)
        cmiInventoryItemTrackingSelect2.SetParameter(4, AV12strDat)
        cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.DB
        iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()
        Dim intCount As Integer = 0
        ' Stops after maxRows rows or at the end of the data. With maxRows -1 only the end of the
        ' data stops it.
        Do While cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso intCount <> maxRows
            ' The IsNull flag passed with each read is what the assignments below test, so that
            ' DBNull is stored instead of the value.
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingIDIsNull)
            m_InventoryID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 2, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 3, m__PalletIDIsNull)
            m_LotID = dsDefault.Db.GetInt64(iInventoryItemTrackingSelect2, 4, m__LotIDIsNull)
            m_DateCode = dsDefault.Db.GetString(iInventoryItemTrackingSelect2, 5, m__DateCodeIsNull)
            m_Quantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 6, m__QuantityIsNull)
            m_CheckOutQuantity = dsDefault.Db.GetInt32(iInventoryItemTrackingSelect2, 7, m__CheckOutQuantityIsNull)

            rowiInventoryItemTracking = vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
            ' IIf evaluates both branches and boxes the result, and the DataRow indexer converts
            ' it to the column type.
            rowiInventoryItemTracking("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
            rowiInventoryItemTracking("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
            rowiInventoryItemTracking("SerialNumber") = IIf(m__SerialNumberIsNull, Convert.DBNull, m_SerialNumber)
            rowiInventoryItemTracking("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
            rowiInventoryItemTracking("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
            rowiInventoryItemTracking("DateCode") = IIf(m__DateCodeIsNull, Convert.DBNull, m_DateCode)
            rowiInventoryItemTracking("Quantity") = IIf(m__QuantityIsNull, Convert.DBNull, m_Quantity)
            rowiInventoryItemTracking("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, Convert.DBNull, m_CheckOutQuantity)
            ' The row is appended to the current target set and then accepted.
            AddRowIinventoryitemtracking()
            intCount = intCount + 1
            ' The result of advancing the reader is stored back into HasMoreRows, which the loop
            ' condition tests.
            cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
        Loop
        iInventoryItemTrackingSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' dsDefault is created once per adapter in its field initializer, and every fill and count
        ' call disposes it here.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowIinventoryitemtracking()
        vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking)
        ' Accepting the row leaves it Unchanged instead of Added, so fetched rows do not show up
        ' in GetChanges or HasChanges.
        rowiInventoryItemTracking.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String Implements IvwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition is kept for the getter. Only the converted form enters the SQL.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iinventoryitemtracking()
        ' Order starts empty, so there is no ORDER BY until the caller adds items, apart from the
        ' key order used when paging.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' This array is indexed by the Attribute enum value, so its order must match the enum's
    ''' declaration order.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryItemTrackingID]", "TM1.[InventoryID]", "TM1.[SerialNumber]", "TM1.[PalletID]", "TM1.[LotID]", "TM1.[DateCode]", "TM1.[Quantity]", "TM1.[CheckOutQuantity]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is resolved once here. Changing OrderAttributeName later does not
            ' update OrderAttributeString. An enum value outside 0 to 7 fails on the array index.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        InventoryItemTrackingID
        InventoryID
        SerialNumber
        PalletID
        LotID
        DateCode
        Quantity
        CheckOutQuantity
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwInventoryItemTrackingByInventoryIDSerialNoPalletIDLotIDDateCodeDataAdapter.Attribute) As String
        ' Maps an enum value to its TM1-qualified column, using the same array as OrderAttribute.
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        ' Resets all per-fill state, so values from the previous fill never leak into the next
        ' query.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8longInv = 0
        AV9strSeri = ""
        AV10longPa = 0
        AV11longLo = 0
        AV12strDat = ""
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__SerialNumberIsNull = False
        m_SerialNumber = ""
        m__PalletIDIsNull = False
        m_PalletID = 0
        m__LotIDIsNull = False
        m_LotID = 0
        m__DateCodeIsNull = False
        m_DateCode = ""
        m__QuantityIsNull = False
        m_Quantity = 0
        m__CheckOutQuantityIsNull = False
        m_CheckOutQuantity = 0
        ' The transaction is re-read from the thread's data slot when none is set or when the last
        ' one came from the slot. The property setter clears the flag, so the flag must be set
        ' True after the assignment.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

#Region " Private fields "
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_InventoryItemTrackingID As Long
    Private m_InventoryID As Long
    Private m_SerialNumber As String
    Private m_PalletID As Long
    Private m_LotID As Long
    Private m_DateCode As String
    Private m_Quantity As Integer
    Private m_CheckOutQuantity As Integer
    Private m__InventoryItemTrackingIDIsNull As Boolean
    Private m__InventoryIDIsNull As Boolean
    Private m__SerialNumberIsNull As Boolean
    Private m__PalletIDIsNull As Boolean
    Private m__LotIDIsNull As Boolean
    Private m__DateCodeIsNull As Boolean
    Private m__QuantityIsNull As Boolean
    Private m__CheckOutQuantityIsNull As Boolean
    Private AV8longInv As Long
    Private AV9strSeri As String
    Private AV10longPa As Long
    Private AV11longLo As Long
    Private AV12strDat As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Built from Configuration.ConnectionString with the SQL Server 2005 handler. It is shared by
    ''' every call on this adapter instance.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
    Private iInventoryItemTrackingSelect1 As IDataReader
    Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
    Private iInventoryItemTrackingSelect2 As IDataReader
#End Region

    Public Sub New()
        ' A new adapter starts with an empty Order, so both order strings begin as "".
        Init_order_Iinventoryitemtracking()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
End Class
