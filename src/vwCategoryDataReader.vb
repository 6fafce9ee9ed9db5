Option Strict On
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Opens a forward-only IDataReader over the CategoryID and CategoryDescription columns of
''' iCategory, using the same filter, ordering and transaction rules as the adapter but without
''' copying rows into a data set. Open calls init_reader, which releases any earlier open, resets
''' state, rebuilds the ORDER BY text from Order and creates a new DataStore. It then runs the query
''' and returns the live reader. Dispose or Close releases the reader, connection and store, and the
''' object can be opened again afterwards.
''' </summary>
Public Class vwCategoryDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so that repeated calls do nothing; init_reader clears it so that each open
    ''' can be released.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiCategorySelect3 As ReadWriteCommand
    Private iCategorySelect3 As IDataReader

    Public Sub New()
        Init_order_Icategory()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases the previous open's reader, connection and store before the DataStore is
        ' replaced; this has an effect only if that open was not already disposed.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        ' Order strings are rebuilt on each open, so changes made to Order since construction take
        ' effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler(), _
                              "System.Data.SqlClient", _
                               Configuration.ConnectionString, _
                               DeklaritTransaction.TransactionSlotName)


        m_Disposed = False
        ' Marked closed until Open sets it back to False once the store is ready.
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get

        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property


    Public Function Open() As System.Data.IDataReader

        init_reader()
        m_Closed = False
        ' The connection is requested with the transaction that Initialize may just have taken
        ' from the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = "" + filterString + "  "
        ' With no Order entries, no ORDER BY clause is added, so the database decides the row
        ' order.
        scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + " " + orderString + "  "

        cmiCategorySelect3 = connDefault.GetCommand(scmdbuf, False)
        cmiCategorySelect3.ErrorMask = cmiCategorySelect3.ErrorMask Or ErrorMask.RowNotFound
        ' CommandBehavior.Default is used inside a transaction; otherwise the configured reader
        ' behavior applies.
        iCategorySelect3 = cmiCategorySelect3.ExecuteReader(CType(IIf(Not daCurrentTransaction Is Nothing, CommandBehavior.Default, Configuration.ReaderCommandBehavior), CommandBehavior))

        ' The caller reads from this reader, but this object keeps the reference and closes it in
        ' Dispose.
        Return iCategorySelect3

    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks still release the connection and the store if closing the
            ' reader throws, and still release the store if closing the connection throws.
            Try
                If Not iCategorySelect3 Is Nothing Then iCategorySelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try

        End If
    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, _
                    ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text comes from attributeNames, indexed by the enum's numeric value, so
            ' the enum and the array must stay in the same order.
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Same algorithm as the adapter's: False flips every entry's direction, and an empty list
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim Cod_order As String = ""
        Dim Sorder As String = ""

        If ListOrder.Count > 0 Then Sorder = " ORDER BY "

        Dim Order As OrderAttribute
        For Each Order In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                Cod_order = Cod_order & Sorder & " " & Order.OrderAttributeString
            Else
                Cod_order = Cod_order & Sorder & " " & Order.OrderAttributeString & " DESC"
            End If
            Sorder = ", "
        Next

        Return Cod_order
    End Function

    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' The fragments are computed once here and are read by Open.
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Icategory()
        Order = New ArrayList
    End Sub


    Private Shared attributeNames() As String = New String() {"TM1.[CategoryID]", "TM1.[CategoryDescription]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' An explicitly set transaction is kept; otherwise the thread slot's current value is
        ' used, and the flag marks it as replaceable on the next open.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Values index attributeNames, so members must stay in the array's order.
    ''' </summary>
    Public Enum Attribute
        [CategoryID]
        [CategoryDescription]
    End Enum
End Class
