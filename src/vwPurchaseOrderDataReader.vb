Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Open returns the same reader that Dispose closes. Keep this object until reading is done, then
''' dispose it to release the reader, connection and data store.
''' </summary>
Public Class vwPurchaseOrderDataReader
    Implements System.IDisposable '

    'The disposable implementation is to close the reader and connection when the object is destroyed.
    '
    ' _________________________________________________________
    '

    'Local variables
    '
    ' _________________________________________________________
    '
    ' To add code to initialize local variables,
    ' please use the Initialize() method below
    '
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    ' Variable used to implement the ORDER BY clause
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String

    ' Local variables
    '
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    '====================================================================
    ' Public Constructor for vwPurchaseOrderDataReader
    '====================================================================
    '
    Public Sub New()
        ' Order starts as an empty list, so by default no ORDER BY clause is added.
        Init_order_Ipurchaseorder()
        ' Construct the order string out of the list of order attributes
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    '====================================================================
    ' _init_reader
    ' Note: New state of the object is set here
    '====================================================================
    '
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        'Construct the order string out of the list of order attributes
        '===============================================================
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        '
        ' Get new instances of the data store and connection
        '===============================================================
        '
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        '
        ' Set initial state of object
        '===============================================================
        '
        m_Disposed = False
        m_Closed = True
        '
        ' To add code that should be invoked when this method is run,
        ' please use the Initialize() method below.
        '
    End Sub
    '
    '================================================================
    'Used for adding the current transaction to the new objects
    '================================================================
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    '====================================================================
    ' Opens the reader, executes the query, and populates the DataReader
    '====================================================================
    '
    Public Function Open( _
                                                                    ByVal strPurchaseOrderNo As String, _
                                                                    ByVal blnIsClosed As Boolean _
                                                                     ) As System.Data.IDataReader
        '
        ' Clean up from any possible previous Open() and if there
        '   has been any changes to the states.
        '

        init_reader()
        '
        ' When the first explicit Open() is exectued, m_Closed is reset.
        '
        m_Closed = False
        ' This must come after init_reader, which may have filled the transaction from the thread
        ' slot. That way the connection joins the same transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        '
        ' _________________________________________________________
        '
        ' Set up the Where condition used in the SELECT
        '
        m_WhereString = " WHERE " & filterString & _
            "  (TM1.[PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND " & _
            "(TM1.[PurchaseOrderIsClosed] = @blnIsClosed)"
        '
        scmdbuf = "SELECT " & _
"TM1.[PurchaseOrderID], " & _
"TM1.[PurchaseOrderNo], " & _
"TM1.[PurchaseOrderDatePlaced], " & _
"TM1.[PurchaseOrderDateRequired], " & _
"TM1.[PurchaseOrderStatus], " & _
"TM1.[PurchaseOrderRequisitioner], " & _
"TM1.[PurchaseOrderConfirmingTo], " & _
"TM1.[PurchaseOrderShipTo], " & _
"TM1.[PurchaseOrderShipvia], " & _
"TM1.[PurchaseOrderNote], " & _
"TM1.[PurchaseOrderIsClosed] " & _
"FROM [iPurchaseOrder] TM1" & m_WhereString & " " & orderString & "  "

        '
        ' Get a selection and an associated internal reader obect
        cmiPurchaseOrderSelect3 = connDefault.GetCommand(scmdbuf, False)

        'add parameters
        If cmiPurchaseOrderSelect3.IDbCommand.Parameters.Count = 0 Then
            ' The parameters are added only once per command. Their order must match the indexes 0
            ' and 1 used in SetParameter below.
            cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", System.Data.DbType.String, 50))
            cmiPurchaseOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", System.Data.DbType.Boolean))
        End If

        '
        lV8strPurc = StringUtil.PadRight(StringUtil.RTrim(strPurchaseOrderNo), 50, "%")
        ' The trimmed number is padded to 50 characters with '%', the parameter's size. For
        ' example "PO12" becomes "PO12" plus 46 '%' signs. Inside the LIKE pattern these act as
        ' wildcards, so this is still a substring match. An empty input becomes all '%' and
        ' matches every non-null order number.
        cmiPurchaseOrderSelect3.SetParameter(0, lV8strPurc)
        cmiPurchaseOrderSelect3.SetParameter(1, blnIsClosed)
        cmiPurchaseOrderSelect3.ErrorMask = cmiPurchaseOrderSelect3.ErrorMask Or ErrorMask.NoRowFound
        ' Inside a transaction the Default behavior is used; the configured reader behavior
        ' applies only when no transaction is set.
        iPurchaseOrderSelect3 = cmiPurchaseOrderSelect3.ExecuteReader(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default)))
        Return iPurchaseOrderSelect3
        '
    End Function
    '
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' m_Disposed is set before any cleanup, so a second call does nothing even if the first
        ' one threw. A later Open resets it.
        If Not m_Disposed Then
            'If this is the first and only dispose , then clean up and
            '   close the stream and command
            '
            m_Disposed = True
            ' The nested Finally blocks mean the connection close and Cleanup still run when
            ' closing the reader throws.
            Try
                If iPurchaseOrderSelect3 IsNot Nothing Then iPurchaseOrderSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    'Release used resources
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    '====================================================================
    ' Close
    ' Note: The function calls dispose(), so that both methods will give
    '   the same results
    '====================================================================
    '
    Public Sub Close()
        ' Close and Dispose behave the same, and Open can be called again afterwards.
        Dispose()
    End Sub

    '====================================================================
    ' Order
    ' Note: The order attributes is used the construct an
    '   ORDER BY clause.The clause is appended to the where clause
    '   in the Open() operation, to implement an ORDER BY.
    '====================================================================
    ' _____________________________________________
    ' Sorted output
    ' _____________
    '
    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    '====================================================================
    ' GetOrderString
    ' Note: This pair of functions create ORDER BY conditions from a
    '   list of order attributes
    '====================================================================
    '
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ordAttr As OrderAttribute
        Dim ordString As String
        Dim separator As String
        'Loop through all orderAttributes
        ordString = ""
        separator = ""
        ' ListOrder must not be Nothing. An empty list yields "", so no ORDER BY clause is added.
        If (ListOrder.Count > 0) Then
            separator = " ORDER BY "
        End If
        For Each ordAttr In ListOrder
            ' An attribute whose direction matches AscendingOrder gets no suffix, and the others
            ' get DESC. Passing False therefore reverses every direction. For example, [No
            ' ascending, DatePlaced descending] with True gives " ORDER BY  TM1.[PurchaseOrderNo],
            ' TM1.[PurchaseOrderDatePlaced] DESC".
            If (ordAttr.OrderAttributeAscending = AscendingOrder) Then
                ordString = ordString & separator & " " & _
                 ordAttr.OrderAttributeString
            Else
                ordString = ordString & separator & " " & _
                    ordAttr.OrderAttributeString & " DESC"
            End If
            ' Only the first attribute is preceded by ORDER BY, and each later one is preceded by
            ' a comma.
            separator = ", "
        Next
        Return ordString
    End Function
    '
    ' _____________________________________________
    ' Unsorted output
    ' _______________
    '
    '====================================================================
    ' Filter
    ' Note: This property is used to prepare the reader, by fetching
    '   all rows fullfilling a condition that is connected with AND
    '   to the other conditions in the where clause
    '====================================================================
    '
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The filter text is placed into the SQL string itself, ahead of the fixed conditions,
            ' rather than passed as a parameter.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    '
    ' _____________________________________________
    ' Non-sorted output
    ' __________________
    '
    '====================================================================
    ' Init_order_Ipurchaseorder
    ' Note: This is the function used to create an object that is used
    '   when writing the ORDER BY clause. It is separated from the New()
    '   procedure, so it is possible to make changes that will not be
    '   overwritten when code is regenerated.
    '   If another unique order is wanted, create a copy of this
    '   function with new parameters, for example:  Init_order_Ipurchaseorder(ByVal Descending as Boolean)
    '   Use the parameters to implement different orders
    '====================================================================
    '
    Private Sub Init_order_Ipurchaseorder()
        Dim ord As ArrayList
        ord = New ArrayList()
        Me.Order = ord
    End Sub
    '====================================================================
    ' GetAttributeName
    '====================================================================
    '
    Public Enum Attribute
        PurchaseOrderID
        PurchaseOrderNo
        PurchaseOrderDatePlaced
        PurchaseOrderDateRequired
        PurchaseOrderStatus
        PurchaseOrderRequisitioner
        PurchaseOrderConfirmingTo
        PurchaseOrderShipTo
        PurchaseOrderShipvia
        PurchaseOrderNote
        PurchaseOrderIsClosed
    End Enum
    '
    Private Shared attributeNames() As String = New String() { _
"TM1.[PurchaseOrderID]", _
"TM1.[PurchaseOrderNo]", _
"TM1.[PurchaseOrderDatePlaced]", _
"TM1.[PurchaseOrderDateRequired]", _
"TM1.[PurchaseOrderStatus]", _
"TM1.[PurchaseOrderRequisitioner]", _
"TM1.[PurchaseOrderConfirmingTo]", _
"TM1.[PurchaseOrderShipTo]", _
"TM1.[PurchaseOrderShipvia]", _
"TM1.[PurchaseOrderNote]", _
"TM1.[PurchaseOrderIsClosed]" _
    }
    '
    Public Shared Function GetAttributeName( _
        ByVal attr As Attribute _
         ) As String
        ' The array is indexed by the enum value, so the Attribute members and attributeNames must
        ' stay in the same order.
        Return attributeNames(attr)

    End Function
    '
    '
    ' Class data member definitions
    ' _____________________________________________________________
    '
    Private lV8strPurc As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiPurchaseOrderSelect3 As ReadWriteCommand
    Private iPurchaseOrderSelect3 As System.Data.IDataReader

    ' _________________________________________________________
    '
    ' Cleanup
    ' Note: This code is executed on Dispose(), and is the place
    '   to add code for resource de-allocation
    '====================================================================
    '
    ' Release used resources
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    '
    '====================================================================
    ' Initialize variables
    ' Note: To add code that should be run when this class is initialized,
    '   please add the code to the bottom of this method.
    '
    ' _______________________________________________________________
    '
    Private Sub Initialize()
        '
        ' Initialize the data members for the class
        '
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strPurc = ""
        ' An explicitly set Transaction wins. Otherwise the one stored in the thread's named data
        ' slot is used.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
    '=====================================================================
    ' OrderAttribute
    Public Class OrderAttribute

        Public OrderAttributeName As vwPurchaseOrderDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String


        Public Sub New(ByVal attributeName As vwPurchaseOrderDataReader.Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            ' The column text is fixed at construction. Changing OrderAttributeName afterwards
            ' does not update it.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As vwPurchaseOrderDataReader.Attribute)
            Me.OrderAttributeName = attributeName
            ' Without a direction, the attribute sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

End Class
