' Returns a forward-only IDataReader over eaReason rows whose ReasonDescription contains a search
' text, with the text from Filter and the sort from Order applied as in the adapter. Each Open
' disposes what the previous Open left, builds a new DataStore, resolves the transaction and runs
' the query. The caller reads the returned reader and then calls Close or Dispose, which closes
' that reader and its connection and disposes the DataStore.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Resources
Imports System.Threading
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.BusinessObjectBase

'''<summary>
'''	Represents a DataReader for Reason View
'''</summary>
Public Class vwReasonDataReader
    Implements IDisposable

#Region "DataAdapter fields's declarations (DEKLARIT)"
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    'Search conditions declarations
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim lV8strReas As String

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmeaReasonSelect3 As ReadWriteCommand
    Dim eaReasonSelect3 As IDataReader
    Private Shared attributeNames() As String = _
        New String() {"TM1.[ReasonID]", "TM1.[ReasonDescription]", "TM1.[ReasonNo]"}
#End Region

    '''<summary>
    '''	Initializes a new instance of the <see cref="vwReasonDataReader"/> class.
    '''</summary>
    Public Sub New()
        MyBase.New()
        Init_order_Eareason()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private Sub init_reader()
        ' Opening again first runs Dispose, which closes a reader and connection still open from
        ' the previous Open; after an explicit Close it does nothing, since m_Disposed is already
        ' True.
        If dsDefault IsNot Nothing Then Dispose()
        ' Initialize clears m_Disposed so the next Dispose works again, and resolves the
        ' transaction before the connection is taken.
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore per Open, because Dispose disposes the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, _
                                      DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    Public Property [Transaction]() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' An assigned transaction counts as explicit, so Initialize keeps it instead of
            ' reading the thread slot.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    Public Function Open(ByVal strReasonDescription As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same WHERE text as the adapter; filterString joins directly onto the LIKE test.
        m_WhereString = " WHERE " + filterString + "  TM1.[ReasonDescription] like '%' + @strReasonDescription + '%'"
        Me.scmdbuf = "SELECT TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] FROM [eaReason] TM1" _
                      + m_WhereString + " " + orderString + "  "
        cmeaReasonSelect3 = connDefault.GetCommand(scmdbuf, False)

        If (cmeaReasonSelect3.IDbCommand.Parameters.Count = 0) Then
            cmeaReasonSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strReasonDescription", DbType.AnsiString, 50))
        End If
        ' Trimmed and padded with % to 50 characters, so the test stays a contains match and empty
        ' text matches every non-null description.
        lV8strReas = StringUtil.PadRight(StringUtil.RTrim(strReasonDescription), 50, "%")
        cmeaReasonSelect3.SetParameter(0, lV8strReas)
        cmeaReasonSelect3.ErrorMask = cmeaReasonSelect3.ErrorMask _
                                    Or ErrorMask.IgnoreFetchNoRows
        ' With no transaction the configured reader behavior applies; inside a transaction Default
        ' is used. The returned reader is the one Dispose closes, so closing this object also
        ' closes it.
        eaReasonSelect3 = cmeaReasonSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return eaReasonSelect3
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting the flag first makes repeated Close or Dispose calls do nothing; nested Finally
        ' blocks make the connection close and Cleanup run even when closing the reader throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If eaReasonSelect3 IsNot Nothing Then eaReasonSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    'start of code inserted manually
                    Cleanup()
                    'end of code inserted manually
                End Try
            End Try
        End If
    End Sub
    Public Sub Close()
        Dispose()
    End Sub
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Same builder as in the adapter; an empty list gives an empty string, and unlike paged
    ''' adapter fills there is no ReasonID default.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) _
                                                                                    As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        If ListOrder.Count > 0 Then
            strSep = " ORDER BY "
        End If
        Dim orderAttribute As OrderAttribute
        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrder &= strSep & " " & orderAttribute.OrderAttributeString
            Else
                strOrder &= strSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            strSep = ", "
        Next
        Return (strOrder)
    End Function
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Eareason()
        ' An empty Order leaves the query without ORDER BY.
        Order = New ArrayList
    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    'start of code inserted manually
    Protected Sub Cleanup()
        ' Guarded because Dispose can run before any Open has created a DataStore.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        Me.scmdbuf = ""

        Me.m_WhereString = ""
        Me.lV8strReas = ""

        ' The setter clears daTransactionFromSlot, so the flag is set to True after the slot
        ' transaction is assigned.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

    'end of code inserted manually
    Public Enum Attribute
        ReasonID
        ReasonDescription
        ReasonNo
    End Enum
    ''' <summary>
    ''' One sort key; its SQL text is fixed from attributeNames at construction.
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
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

End Class
