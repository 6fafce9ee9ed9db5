Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data


''' <summary>
''' Read-only adapter that loads the rows of one assembly kit into the typed dataset's
''' iAssemblyKitItem table, either all at once or one page at a time. Each row is joined to the item
''' table so that it carries ItemNo.
''' </summary>
Public Class vwAssemblyKitItemDataAdapter
    Implements IDataAdapter, IvwAssemblyKitItemDataAdapter

    ''' <summary>
    ''' Members are used as indexes into attributeNames, so their order must match that array entry
    ''' for entry.
    ''' </summary>
    Enum Attribute
        AssemblyKitItemID
        AssemblyKitID
        ItemID
        ItemNo
        AssemblyKitItemQuantity
    End Enum

    ''' <summary>
    ''' One sort key for the Order list. The constructors look up the column expression once from
    ''' attributeNames, so Attribute.ItemNo gives "T2.[ItemNo]".
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#Region " Private member variables and initialization "
    ''' <summary>
    ''' Target dataset of the current fill. Each Fill and FillPage sets it before executePrivate
    ''' adds rows to it.
    ''' </summary>
    Private vwAssemblyKitItemSet As vwAssemblyKitItemDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction was taken from the thread's named data slot rather than set
    ''' through Transaction, so Initialize refreshes it on each fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Cached single Int64 parameter holding the last kit id given. The Fill and FillPage overloads
    ''' that take no kit id read it back from here.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    Private rowiAssemblyKitItem As vwAssemblyKitItemDataSet.iAssemblyKitItemRow
    Dim m_RecordCount As Int32
    Dim m_TopRowCount As Int32
    Dim m_AssemblyKitID As Int32
    Dim m_AssemblyKitItemQuantity As Int32
    Dim AV8longAss As Int64
    Dim m_AssemblyKitItemID As Int64
    Dim m_ItemID As Int64
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m__AssemblyKitItemIDIsNull As Boolean
    Dim m__AssemblyKitIDIsNull As Boolean
    Dim m__ItemIDIsNull As Boolean
    Dim m__ItemNoIsNull As Boolean
    Dim m__AssemblyKitItemQuantityIsNull As Boolean
    Dim m_ItemNo As String
    ''' <summary>
    ''' One DataStore per adapter, built for SQL Server with the configured connection string and
    ''' the transaction slot name. Every fill and count gets its connection from it, and Cleanup
    ''' disposes it.
    ''' </summary>
    Dim dsDefault As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmiAssemblyKitItemSelect1 As ReadWriteCommand
    Dim iAssemblyKitItemSelect1 As IDataReader
    Dim cmiAssemblyKitItemSelect2 As ReadWriteCommand
    Dim iAssemblyKitItemSelect2 As IDataReader
    ''' <summary>
    ''' Column expressions using the query aliases, TM1 for iAssemblyKitItem and T2 for iItem,
    ''' indexed by Attribute.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[AssemblyKitItemID]", "TM1.[AssemblyKitID]", "TM1.[ItemID]", "T2.[ItemNo]", "TM1.[AssemblyKitItemQuantity]"}

    ''' <summary>
    ''' Starts with an empty sort list, so both order strings stay empty until Order is filled and a
    ''' fill rebuilds them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Iassemblykititem()
        Me.orderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, False)
    End Sub

#End Region 'Private member variables and initialization

#Region " Methods to get and set transaction "
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Setting a transaction here clears the slot flag, so Initialize keeps this
            ' transaction instead of replacing it with the thread slot's value.
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property
#End Region 'Methods to get and set transaction

#Region " Methods to get and set Order array "
    ''' <summary>
    ''' The list is read each time a fill runs, so OrderAttribute items added after construction
    ''' still apply.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property
#End Region 'Methods to get and set Order array

#Region " Method to get OrderString "
    ''' <summary>
    ''' Items whose flag equals AscendingOrder are written plain and the rest get DESC. With [ItemNo
    ''' ascending, Quantity descending], True gives " ORDER BY  T2.[ItemNo],
    ''' TM1.[AssemblyKitItemQuantity] DESC" and False gives the opposite directions. An empty list
    ''' gives "". An item that is not an OrderAttribute fails the For Each cast.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim currentAttribute As OrderAttribute
        Dim OrderStr As String = ""
        Dim currentOrderSeparator As String = ""

        If ListOrder.Count > 0 Then
            currentOrderSeparator = " ORDER BY "
        End If

        For Each currentAttribute In ListOrder
            If currentAttribute.OrderAttributeAscending = AscendingOrder Then
                OrderStr = OrderStr + currentOrderSeparator + " " + currentAttribute.OrderAttributeString
            Else
                OrderStr = OrderStr + currentOrderSeparator + " " + currentAttribute.OrderAttributeString + " DESC"
            End If
            currentOrderSeparator = ", "
        Next
        Return OrderStr
    End Function
#End Region 'Method to get OrderString


#Region " Methods for IDataAdapter implementation "
    ''' <summary>
    ''' Fixed at Passthrough; the setter ignores its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter ignores its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are neither kept nor
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Returns the dataset's existing tables unchanged. schemaType is not used and no schema is
    ''' read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Writing back is not supported; this adapter only loads rows.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Created lazily through the SqlClient provider factory and then cached. Later calls return
    ''' the same parameter object and the value stored in it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parmlongAssemblyKitID As DbParameter = factory.CreateParameter()
            parmlongAssemblyKitID.ParameterName = "longAssemblyKitID"
            parmlongAssemblyKitID.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {parmlongAssemblyKitID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the kit id so the overloads without one can reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longAssemblyKitID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = longAssemblyKitID
    End Sub

    ''' <summary>
    ''' Loads every row for the kit and returns how many were added; 3 rows before and 8 after gives
    ''' 5. Initialize runs first so the transaction is resolved before the connection is requested.
    ''' The order strings are rebuilt so changes to Order take effect. Cleanup runs in Finally even
    ''' when the query throws.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal longAssemblyKitID As Long) As Int32 Implements IvwAssemblyKitItemDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwAssemblyKitItemSet = dataSet
        SetFillParameters(longAssemblyKitID)
        AV8longAss = longAssemblyKitID
        orderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.iAssemblyKitItem.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query, and the read loop's iRow <>
            ' maxRows test never stops it early.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iAssemblyKitItem.Rows.Count - rowsBefore
    End Function
    ''' <summary>
    ''' Same setup as Fill, but loads at most maxRows rows starting at the zero-based startRow. It
    ''' returns 0 whatever was loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal longAssemblyKitID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwAssemblyKitItemDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwAssemblyKitItemSet = dataSet
        SetFillParameters(longAssemblyKitID)
        AV8longAss = longAssemblyKitID
        orderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwAssemblyKitItemDataAdapter.GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Counts the kit's rows that also match Filter, without loading them. It does not call
    ''' Initialize, so it uses whatever transaction is currently held.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longAssemblyKitID As Long) As Int32 Implements IvwAssemblyKitItemDataAdapter.GetRecordCount
        Dim returnValue As Integer
        Try
            SetFillParameters(longAssemblyKitID)
            returnValue = GetInternalRecordCount(longAssemblyKitID)
        Finally
            Cleanup()
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Also called from executePrivate during paging to size the requested page. The filter text
    ''' sits directly before the kit condition; a Filter never set adds nothing, because VB
    ''' concatenation treats Nothing as empty.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longAssemblyKitID As Long) As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim jtcmdbuf As String = " WHERE " + Me.filterString + "  TM1.[AssemblyKitID] = @longAssemblyKitID"
        scmdbuf = "SELECT COUNT(*) FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & jtcmdbuf & "  "
        cmiAssemblyKitItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The command may come back with its parameter already attached, so the parameter is added
        ' only once.
        If cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        cmiAssemblyKitItemSelect1.SetParameter(0, longAssemblyKitID)
        cmiAssemblyKitItemSelect1.ErrorMask = cmiAssemblyKitItemSelect1.ErrorMask Or ErrorMask.IgnoreRecordAlreadyExists
        iAssemblyKitItemSelect1 = cmiAssemblyKitItemSelect1.FetchData()
        ' A NULL count is read as zero.
        If (iAssemblyKitItemSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iAssemblyKitItemSelect1.GetInt32(0)
        End If
        iAssemblyKitItemSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Otherwise rows go into a new typed dataset that is
    ''' merged in, and that temporary table's row count is returned. Both paths take the kit id from
    ''' the last fill or count, and throw ArgumentException if none was ever given.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwAssemblyKitItemDataAdapter.Fill
        vwAssemblyKitItemSet = TryCast(dataSet, vwAssemblyKitItemDataSet)
        If Not vwAssemblyKitItemSet Is Nothing Then
            Return Fill(vwAssemblyKitItemSet)
        Else
            vwAssemblyKitItemSet = New vwAssemblyKitItemDataSet
            Fill(vwAssemblyKitItemSet)
            dataSet.Merge(vwAssemblyKitItemSet)
            Return vwAssemblyKitItemSet.iAssemblyKitItem.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Untyped counterpart of FillPage: it merges a page loaded into a temporary typed dataset and
    ''' returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyKitItemDataAdapter.FillPage
        vwAssemblyKitItemSet = TryCast(dataSet, vwAssemblyKitItemDataSet)
        If Not vwAssemblyKitItemSet Is Nothing Then
            Return FillPage(vwAssemblyKitItemSet, startRow, maxRows)
        Else
            vwAssemblyKitItemSet = New vwAssemblyKitItemDataSet
            FillPage(vwAssemblyKitItemSet, startRow, maxRows)
            dataSet.Merge(vwAssemblyKitItemSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reuses the kit id stored by SetFillParameters, parsed back from the parameter's value.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAssemblyKitItemDataSet) As Integer Implements IvwAssemblyKitItemDataAdapter.Fill
        If Not Me.fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwAssemblyKitItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyKitItemDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing Then
            FillPage(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECTs, binds the kit id and appends each row read to iAssemblyKitItem.
    ''' A negative maxRows means no paging. Otherwise startRow 0 uses a plain TOP, and larger
    ''' offsets use nested TOP and NOT IN subqueries.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim RecordCount As Integer
        m_WhereString = " WHERE " + Me.filterString + "  TM1.[AssemblyKitID] = @longAssemblyKitID"
        If maxRows >= 0 Then
            ' Paging relies on a fixed row order, so it falls back to the AssemblyKitItemID key
            ' when Order is empty.
            If Me.orderString = "" Then Me.orderString = " ORDER BY TM1.[AssemblyKitItemID]"
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[ItemID], T2.[ItemNo], TM1.[AssemblyKitItemQuantity] FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & Me.orderString & ""
            Else
                ' m_WhereString always begins with WHERE at this point, so the comparison is never
                ' zero and the separator is AND.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                RecordCount = GetInternalRecordCount(AV8longAss)
                ' Rows left for the page. With 12 rows, startRow 10 and maxRows 5, it gives 2.
                ' With 20 rows it gives 5. With 8 rows it gives 0, and the method returns before
                ' querying.
                m_TopRowCount = IIf(RecordCount >= (startRow + maxRows), maxRows, IIf(RecordCount >= startRow, RecordCount - startRow, 0))

                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow keys in order, the middle one takes
                ' the next maxRows keys outside those, and the outer query fetches those rows in
                ' order. For startRow 10 and maxRows 5 this yields the 11th to 15th rows.
                scmdbuf = "SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[ItemID], T2.[ItemNo], TM1.[AssemblyKitItemQuantity] FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) WHERE TM1.[AssemblyKitItemID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[AssemblyKitItemID]  FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & sWhereSep & "TM1.[AssemblyKitItemID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[AssemblyKitItemID]  FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & Me.orderString & ")" & Me.orderString & ")" & Me.orderString & ""
            End If

        Else
            scmdbuf = "SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[ItemID], T2.[ItemNo], TM1.[AssemblyKitItemQuantity] FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & Me.orderString & " "
        End If
        cmiAssemblyKitItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiAssemblyKitItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        cmiAssemblyKitItemSelect2.SetParameter(0, AV8longAss)
        cmiAssemblyKitItemSelect2.ErrorMask = cmiAssemblyKitItemSelect2.ErrorMask Or ErrorMask.IgnoreRecordAlreadyExists
        iAssemblyKitItemSelect2 = cmiAssemblyKitItemSelect2.FetchData()
        Dim iRow As Integer = 0
        ' Each row is read before Read() advances, so the command's HasMoreRows flag must already
        ' describe the first row once FetchData returns. With maxRows -1 the counter never
        ' matches, so every row is read.
        While (cmiAssemblyKitItemSelect2.HasMoreRows) AndAlso iRow <> maxRows
            m_AssemblyKitItemID = dsDefault.Db.GetInt64(iAssemblyKitItemSelect2, 0, m__AssemblyKitItemIDIsNull) ' AssemblyKitItemID
            m_AssemblyKitID = dsDefault.Db.GetInt32(iAssemblyKitItemSelect2, 1, m__AssemblyKitIDIsNull) ' AssemblyKitID
            m_ItemID = dsDefault.Db.GetInt64(iAssemblyKitItemSelect2, 2, m__ItemIDIsNull) ' ItemID
            m_ItemNo = dsDefault.Db.GetString(iAssemblyKitItemSelect2, 3, m__ItemNoIsNull) ' ItemNo
            m_AssemblyKitItemQuantity = dsDefault.Db.GetInt32(iAssemblyKitItemSelect2, 4, m__AssemblyKitItemQuantityIsNull) ' AssemblyKitItemQuantity
            m_ItemNo = dsDefault.Db.GetString(iAssemblyKitItemSelect2, 3, m__ItemNoIsNull) ' Subform Iassemblykititem
            rowiAssemblyKitItem = vwAssemblyKitItemSet.iAssemblyKitItem.NewiAssemblyKitItemRow
            ' Values are boxed so both IIf branches are Object. IIf evaluates both branches, and
            ' the null flag decides which one is stored.
            rowiAssemblyKitItem("AssemblyKitItemID") = IIf(m__AssemblyKitItemIDIsNull, DBNull.Value, CType(m_AssemblyKitItemID, Object))
            rowiAssemblyKitItem("AssemblyKitID") = IIf(m__AssemblyKitIDIsNull, DBNull.Value, CType(m_AssemblyKitID, Object))
            rowiAssemblyKitItem("ItemID") = IIf(m__ItemIDIsNull, DBNull.Value, CType(m_ItemID, Object))
            rowiAssemblyKitItem("ItemNo") = IIf(m__ItemNoIsNull, DBNull.Value, CType(m_ItemNo, Object))
            rowiAssemblyKitItem("AssemblyKitItemQuantity") = IIf(m__AssemblyKitItemQuantityIsNull, DBNull.Value, CType(m_AssemblyKitItemQuantity, Object))
            AddRowIassemblykititem()
            iRow = iRow + 1
            cmiAssemblyKitItemSelect2.HasMoreRows = iAssemblyKitItemSelect2.Read()
        End While
        iAssemblyKitItemSelect2.Close()
        ' Callers also run Cleanup in their Finally blocks, which covers the early Exit Sub and
        ' any exception raised here.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so loaded rows do not show up as pending inserts.
    ''' </summary>
    Private Sub AddRowIassemblykititem()
        vwAssemblyKitItemSet.iAssemblyKitItem.AddiAssemblyKitItemRow(rowiAssemblyKitItem)
        rowiAssemblyKitItem.AcceptChanges()
    End Sub

#End Region 'Methods for IDataAdapter implementation

#Region " Methods for FilterString implementation "
    ''' <summary>
    ''' The getter returns the raw condition. The setter stores the text from
    ''' QueryHelper.AddFilterString, which every query places right before the kit condition.
    ''' </summary>
    Public Property Filter() As String Implements IvwAssemblyKitItemDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region 'Methods for FilterString implementation

#Region " Method to initialize component order "
    Private Sub Init_order_Iassemblykititem()
        Order = New ArrayList
    End Sub
#End Region 'Method to initialize order

#Region " Method to get attribute name "
    ''' <summary>
    ''' Gives the same column text that OrderAttribute uses, for callers building their own
    ''' expressions.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function
#End Region 'Method to get attribute name

#Region " Method to initialize member variables "
    ''' <summary>
    ''' Resets the per-fill scratch fields and resolves the transaction. If none is set, or the last
    ''' one came from the thread slot, the thread's named data slot is read again, which may yield
    ''' Nothing.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Global.Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8longAss = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__AssemblyKitItemIDIsNull = False
        m_AssemblyKitItemID = 0
        m__AssemblyKitIDIsNull = False
        m_AssemblyKitID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__AssemblyKitItemQuantityIsNull = False
        m_AssemblyKitItemQuantity = 0
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
#End Region 'Method to initialize member variables

End Class 'vwAssemblyKitItemDataAdapter
