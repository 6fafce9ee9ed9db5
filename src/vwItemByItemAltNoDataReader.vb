' Opens a forward-only data reader over iItem rows whose ItemAltNo and ItemIsInactive match two
' given values, with an optional Filter and Order. Open first tears down any earlier query, then
' creates a new DataStore through init_reader, takes a connection, runs the SELECT and hands the
' live reader to the caller. The caller must call Dispose or Close when done. That closes the
' reader, then the connection, and then disposes the data store. Option Strict Off lets Enum
' values index arrays and lets the untyped slot value be assigned without a cast.
Option Strict Off
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit

Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Collections
Imports System.Reflection.Emit

Public Class vwItemByItemAltNoDataReader
    Implements IDisposable

    '----------------------------------------------
    '               Private variables
    '----------------------------------------------
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True means the transaction came from the thread data slot and is read again on every Open;
    ''' setting Transaction clears it.
    ''' </summary>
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
    ''' m_Disposed makes repeated Dispose calls do nothing; init_reader resets it so the object can
    ''' be opened again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    '----------------------------------------------
    '               Construtors
    '----------------------------------------------

    Public Sub New()
        Init_order_Iitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    '----------------------------------------------
    '               Declarations
    '----------------------------------------------
    Dim dsDefault As DataStore

    '----------------------------------------------
    '               Connections Section
    '----------------------------------------------
    Dim connDefault As ReadWriteConnection

    '----------------------------------------------
    '               Command Section
    '----------------------------------------------
    '----------------------------------------------
    Dim cmiItemSelect3 As ReadWriteCommand
    Dim iItemSelect3 As IDataReader


    '----------------------------------------------------
    '   Initialization of Database and connections
    '----------------------------------------------------
    Private Sub init_reader()


        ' Open calls this before every query. A fresh DataStore is created because Cleanup sets
        ' the previous one to Nothing.
        Initialize()

        ' Order is read here, so it must be set before Open to shape the query.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag keeps Initialize from replacing this transaction with the one in
            ' the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal strItemAltNo As String _
                    , ByVal blnInactive As Boolean _
                    ) As IDataReader

        ' If an earlier query is still live, its reader and connection are closed and its store
        ' disposed before the new one starts.
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The Filter text sits between WHERE and the fixed conditions, and an unset filter adds
        ' nothing.
        m_WhereString = " WHERE " + filterString + " " _
        + " (TM1.[ItemAltNo] = @strItemAltNo) AND (TM1.[ItemIsInactive] = @blnInactive)"
        scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemNo], TM1.[ItemCheckoutLength], TM1.[ItemIsInactive], TM1.[ItemAltNo] FROM [iItem] TM1" + m_WhereString + " " + orderString + "  "
        cmiItemSelect3 = connDefault.GetCommand(scmdbuf, False)

    '---------------------------------------------------
    ' select
    '---------------------------------------------------
    With cmiItemSelect3
        ' Parameters are added only when the command has none; positions 0 and 1 must match the
        ' SetParameter calls below.
        If .IDbCommand.Parameters.Count = 0 Then
            .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemAltNo" _
 , DbType.String _
 , 50 _
 ))
            .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive" _
 , DbType.Boolean _
 ))
        End If
        .SetParameter(0, strItemAltNo)
        .SetParameter(1, blnInactive)
        .ErrorMask = .ErrorMask Or ErrorMask.KeyMissing
        ' Outside a transaction the configured reader behavior is used; inside one the default
        ' behavior is used.
        iItemSelect3 = cmiItemSelect3.ExecuteReader( _
        IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default) _
 )

    End With

        ' The returned reader stays open on connDefault and can be read until Dispose or Close.
        Return iItemSelect3
    End Function

    ''' <summary>
    ''' Runs once per Open. The nested Try/Finally blocks still close the connection and dispose the
    ''' store, in that order, when closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iItemSelect3 IsNot Nothing Then iItemSelect3.Close()
                iItemSelect3 = Nothing
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                    connDefault = Nothing
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY builder as in the adapter: items with the other direction get DESC, and an
    ''' empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList _
    , ByVal AscendingOrder As Boolean) As String
        Dim sOrderString As String = ""
        Dim sInitSep As String = ""
        If ListOrder.Count > 0 Then
            sInitSep = " ORDER BY "
        End If
        For Each ord As OrderAttribute In ListOrder
            If ord.OrderAttributeAscending = AscendingOrder Then
                sOrderString += sInitSep + " " + ord.OrderAttributeString
            Else
                sOrderString += sInitSep + " " + ord.OrderAttributeString + " DESC"
            End If
            sInitSep = ", "
        Next
        Return sOrderString
    End Function

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute _
                        , ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' With Option Strict Off, the enum indexes the array without CInt.
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Entries must stay in the order of the Attribute members, because the enum value is used as
    ''' the index.
    ''' </summary>
    Private Shared attributeNames() As String = { _
    "TM1.[ItemID]", _
    "TM1.[ItemNo]", _
    "TM1.[ItemCheckoutLength]"}

    Public Enum Attribute As Integer
        ItemID
        ItemNo
        ItemCheckoutLength
    End Enum

    Public Property Filter() As String
        'Get filter condition
        Get
            Return filterCondition
        End Get
        'Set filter condition and transform in string
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    Private Sub Init_order_Iitem()
        Order = New ArrayList()
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function


    ''' <summary>
    ''' Setting dsDefault to Nothing lets Open tell whether a store is still live.
    ''' </summary>
    Protected Sub Cleanup()
        'Get rid of data store
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
        dsDefault = Nothing

    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' Reads the thread's named data slot unless a transaction was set explicitly; assigning
        ' Transaction clears the flag, so it is set back to True afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then

            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))

            daTransactionFromSlot = True
        End If
    End Sub


End Class
