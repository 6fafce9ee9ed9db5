' Reads the items of one sale order, joined with their item details, and returns them as a data
' reader over a DeKlarit DataStore. Each Open rebuilds the data store, takes the caller's
' transaction or else the one in the thread's named data slot, and builds the SELECT from the
' current Filter and Order. Set Order and Filter before Open, because Open recomputes the ORDER BY
' text and reads the stored filter text. Dispose closes the reader, then the connection, then the
' data store; Close just calls Dispose.
Option Explicit On 

Imports System
Imports System.Configuration
Imports System.Collections
Imports System.Threading
Imports DeKlarit.Data

Public Class vwSaleOrderItemBySaleOrderIDDataReader
    Implements IDisposable

    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter,
    ''' so Initialize knows it may replace it.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    ''' <summary>
    ''' Holds OrderAttribute items in sort priority; GetOrderString walks them in list order.
    ''' </summary>
    Dim orderArray As ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    Dim cmiSaleOrderItemSelect3 As ReadWriteCommand
    Dim iSaleOrderItemSelect3 As System.Data.IDataReader

    Enum Attribute
        SaleOrderItemID
        SaleOrderID
        ItemID
        ItemNo
        ItemAltNo
        ItemDescription
        SaleOrderItemPrice
        SaleOrderItemQty
        SaleOrderItemPickedQty
    End Enum

    ''' <summary>
    ''' Pairs a column with a sort direction and caches its SQL column text from attributeNames when
    ''' constructed.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Indexed by the Attribute enum value, so this order must match the enum's member order; TM1
    ''' and T2 are the aliases used in Open's join.
    ''' </summary>
    Private Shared attributeNames() As String = _
                            {"TM1.[SaleOrderItemID]", "TM1.[SaleOrderID]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemAltNo]", "T2.[ItemDescription]", "TM1.[SaleOrderItemPrice]", "TM1.[SaleOrderItemQty]", "TM1.[SaleOrderItemPickedQty]"}

    ''' <summary>
    ''' Default ordering is SaleOrderID ascending until the caller replaces Order.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Isaleorderitem()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

    End Sub


    Private Sub init_reader()
        ' A second Open disposes the previous reader, connection and data store first, so a reader
        ' returned earlier stops being usable.
        If dsDefault IsNot Nothing Then Dispose()

        Initialize()

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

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
    End Property


    Public Function Open(ByVal longSaleOrderID As Long) As IDataReader
        init_reader()

        'OPEN CONNECTION TO DEFAULT DATABASE
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' With no Filter set, filterString is Nothing, which concatenates as empty, leaving only
        ' the SaleOrderID test.
        m_WhereString = " WHERE " & filterString & "  TM1.[SaleOrderID] = @longSaleOrderID"

        'CREATE A COMMAND OBJECT
        scmdbuf = "SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & _
            m_WhereString & " " & orderString & "  "
        cmiSaleOrderItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none yet, so a command that already
        ' carries one does not get a second.
        If cmiSaleOrderItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
        End If
        cmiSaleOrderItemSelect3.SetParameter(0, longSaleOrderID)

        cmiSaleOrderItemSelect3.ErrorMask = cmiSaleOrderItemSelect3.ErrorMask Or DeKlarit.Data.ErrorMask.InvalidRecord
        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        iSaleOrderItemSelect3 = cmiSaleOrderItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iSaleOrderItemSelect3
    End Function


    ''' <summary>
    ''' The nested Finally blocks make the connection close and the data store dispose even if
    ''' closing the reader throws; m_Disposed stops a repeat run until init_reader resets it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iSaleOrderItemSelect3 IsNot Nothing Then iSaleOrderItemSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub


    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Emits a column plainly when its direction matches AscendingOrder, otherwise with DESC, so
    ''' False reverses every column. For a single SaleOrderID ascending entry, True gives " ORDER BY
    ''' TM1.[SaleOrderID]" and False adds " DESC"; an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sResult As String = ""
        Dim sComma As String = ""
        If ListOrder.Count > 0 Then
            sComma = " ORDER BY "
        End If
        For Each attr As OrderAttribute In ListOrder
            If attr.OrderAttributeAscending = AscendingOrder Then
                sResult = sResult & sComma & " " & attr.OrderAttributeString
            Else
                sResult = sResult & sComma & " " & attr.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next
        GetOrderString = sResult

    End Function
    Public Property Filter() As String
        Get
            Filter = Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            ' The filter text is recomputed on each set, so Open always uses the latest Filter.
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property
    Private Sub Init_order_Isaleorderitem()
        Me.Order = New System.Collections.ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.SaleOrderID, True))
    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function


    ''' <summary>
    ''' Only the data store is released here; Dispose closes the reader and connection before
    ''' calling this.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        'IF TRANSACTION IS NOTHING, CHECK IF TRANSACTION IS IN THREADS' JUNK SLOT
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeKlaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Assigning through the Transaction property clears the flag, so it must be set back
            ' to True afterwards.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
