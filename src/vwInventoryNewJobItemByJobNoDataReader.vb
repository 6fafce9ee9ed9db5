' Opens a forward-only data reader over the iInventoryNewJobItem rows for one job number, with the
' same filter and order rules as the adapter but without paging. Each Open disposes any earlier
' state, then runs init_reader to reset fields, pick up the thread-slot transaction and create a
' new data store. It then builds and executes the SELECT. The caller reads the returned
' IDataReader and calls Dispose or Close, which closes the reader, the connection and the data
' store in that order.
Imports Deklarit.Data
Imports System.Threading
Imports Deklarit.Utils

Public Class vwInventoryNewJobItemByJobNoDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String

    Private m_WhereString As String

    ''' <summary>
    ''' m_Disposed makes Dispose a no-op after its first run; Initialize clears it so that each Open
    ''' can be disposed again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection

    Private cmiInventoryNewJobItemSelect3 As ReadWriteCommand
    Private iInventoryNewJobItemSelect3 As IDataReader

    Private Shared attributeNames() As String = New String() {"TM1.[NewJobItemNo]", "TM1.[NewJobItemQty]"}

    ''' <summary>
    ''' The data store is not created here; init_reader creates it on each Open.
    ''' </summary>
    Public Sub New()
        Init_order_Iinventorynewjobitem()
        Me.orderString = vwInventoryNewJobItemByJobNoDataReader.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwInventoryNewJobItemByJobNoDataReader.GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Initialize runs first so the transaction is settled before Open takes a connection; a new
    ''' DataStore is needed on every Open because Dispose disposes the previous one.
    ''' </summary>
    Private Sub init_reader()

        Initialize()
        Me.orderString = vwInventoryNewJobItemByJobNoDataReader.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwInventoryNewJobItemByJobNoDataReader.GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal jobNo As String) As IDataReader

        ' A reader left over from an earlier Open is closed and its store disposed before new
        ' state is created.
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same WHERE layout as the adapter: the filter text comes before the job test.
        m_WhereString = " WHERE " & filterString & "  TM1.[NewJobNo] = @JobNo"
        ' There is no ID fallback here: with an empty Order, the query has no ORDER BY.
        scmdbuf = "SELECT TM1.[InventoryNewJobItemID], TM1.[NewJobItemNo], TM1.[NewJobItemQty], TM1.[NewJobNo] FROM [iInventoryNewJobItem] TM1" & m_WhereString & " " & orderString & "  "

        cmiInventoryNewJobItemSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmiInventoryNewJobItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryNewJobItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNo", DbType.String, 50))
        End If


        cmiInventoryNewJobItemSelect3.SetParameter(0, jobNo)

        cmiInventoryNewJobItemSelect3.ErrorMask = cmiInventoryNewJobItemSelect3.ErrorMask Or ErrorMask.IgnoreNoDataFound

        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is passed.
        iInventoryNewJobItemSelect3 = cmiInventoryNewJobItemSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))

        Open = iInventoryNewJobItemSelect3

    End Function

    ''' <summary>
    ''' Each step runs inside nested Finally blocks, so the connection is closed and the store
    ''' disposed even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If (m_Disposed) Then
            Exit Sub
        End If

        m_Disposed = True
        Try
            If iInventoryNewJobItemSelect3 IsNot Nothing Then iInventoryNewJobItemSelect3.Close()
        Finally
            Try
                If connDefault IsNot Nothing Then connDefault.Close()
            Finally
                If dsDefault IsNot Nothing Then Cleanup()
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Close does exactly what Dispose does.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Built the same way as the adapter's GetOrderString, using this class's OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrderString As String = ""
        Dim strCurrentSep As String = ""
        If ListOrder.Count > 0 Then strCurrentSep = " ORDER BY "

        For Each Attrib As vwInventoryNewJobItemByJobNoDataReader.OrderAttribute In ListOrder
            If Attrib.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & strCurrentSep & " " & Attrib.OrderAttributeString
            Else
                strOrderString = strOrderString & strCurrentSep & " " & Attrib.OrderAttributeString & " DESC"
            End If
            strCurrentSep = ", "
        Next

        Return strOrderString
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Takes effect at the next Open.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set

    End Property


    Private Sub Init_order_Iinventorynewjobitem()
        Me.Order = New ArrayList()
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the adapter's transaction rule: the thread-slot transaction is picked up unless one
    ''' was set explicitly through Transaction.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False


        scmdbuf = ""
        m_WhereString = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

    Public Enum Attribute
        NewJobItemNo
        NewJobItemQty
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As vwInventoryNewJobItemByJobNoDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String


        Public Sub New(ByVal orderAttributeName As vwInventoryNewJobItemByJobNoDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


        Public Sub New(ByVal orderAttributeName As vwInventoryNewJobItemByJobNoDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class


End Class
