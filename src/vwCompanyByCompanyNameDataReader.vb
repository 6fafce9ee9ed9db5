' Opens a forward-only IDataReader over the active xCompanies rows whose CompanyName equals a
' given string, and leaves reading the rows to the caller. Open first calls init_reader, which
' disposes any store left from a previous Open, resets state, picks up the thread-slot transaction
' and creates a new DataStore. Open then builds the SQL from Filter and Order and executes it.
' Dispose closes the reader, then the connection, then the data store; these stay held until
' Close, Dispose or the next Open.
Imports System.Resources
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports DeklaritSecurity
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.Runtime.Remoting.Contexts

''' <summary>
'''   Reads the rows of the typed data set 'vwCompanyByCompanyNameDataSet.xml'.
''' </summary>
''' 
Public Class vwCompanyByCompanyNameDataReader
    Implements System.IDisposable

    '''<summary>
    ''' Variables and properties implemented to allow grouping of Data Access operations in Transactions.
    '''</summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Set only by Initialize when the transaction came from the thread slot; the Transaction
    ''' setter clears it so that an explicitly assigned transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String  'Original filter condition
    Private filterString As String  'Final filter string 
    Private filterStringCond As String
    Private orderString As String  ' Final order string
    Private reverseOrderString As String  ' Reverse order string
    Private orderArray As ArrayList  ' Tables Order
    Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' m_Disposed limits Dispose to doing its work once per Open.
    ''' </summary>
    Private m_Disposed, m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxCompaniesSelect3 As ReadWriteCommand
    Private xCompaniesSelect3 As IDataReader


    ''' <summary>
    '''  static string with attribute names 
    ''' </summary> 
    Private Shared attributeNames() As String = New String() {"TM1.[CompanyID]"}

    Public Enum Attribute
        ''' <remarks>
        ''' Maps to Column 'CompanyID' 
        ''' </remarks>
        CompanyID
    End Enum

    ''' <summary>
    ''' No data store is created here; it first appears on Open, so Cleanup has to handle a Nothing
    ''' store.
    ''' </summary>
    Sub New()
        Init_order_Xcompanies()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Ends any earlier Open before a new one starts: Dispose runs only when a store exists and has
    ''' not yet been disposed. Initialize then resets m_Disposed to False, so the new store can be
    ''' disposed later.
    ''' </summary>
    Private Sub init_reader()
        If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
            Dispose()
        End If
        xCompaniesSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub


    Overloads Function Open( _
               ByVal strCompanyName As String _
                               ) As IDataReader

        Call init_reader()
        m_Closed = False
        ' The connection joins the transaction that Initialize may have taken from the thread
        ' slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & "  (TM1.[CompanyIsActive] = 1) AND (TM1.[CompanyName] = @strCompanyName)"
        ' No default ordering is added here, so with an empty Order the server decides the row
        ' order.
        scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyIsActive], TM1.[CompanyName] FROM [xCompanies] TM1" & m_WhereString & " " & orderString & "  "
        cmxCompaniesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If (cmxCompaniesSelect3.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyName", DbType.String, 50))
        End If
        cmxCompaniesSelect3.SetParameter(0, strCompanyName)
        cmxCompaniesSelect3.ErrorMask = cmxCompaniesSelect3.ErrorMask Or ErrorMask.NoRowsReturned
        ' Outside a transaction the configured reader behavior is used; inside one the default
        ' behavior is used instead.
        xCompaniesSelect3 = cmxCompaniesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader stays open until Close or Dispose is called on this object.
        Return xCompaniesSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set before the work starts, so a second call does nothing. The nested Finally
    ''' blocks still close the connection and dispose the store when closing the reader throws.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xCompaniesSelect3 IsNot Nothing Then
                    xCompaniesSelect3.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Overloads Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Works like the adapter's version: an empty list gives an empty string, and entries whose
    ''' direction differs from AscendingOrder get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim CurOrder As OrderAttribute
        Dim Result As String = ""
        Dim Separator As String = ""
        If (ListOrder.Count > 0) Then
            Separator = " ORDER BY "
        End If
        For Each CurOrder In ListOrder
            If (CurOrder.OrderAttributeAscending = AscendingOrder) Then
                Result = Result + Separator + " " + CurOrder.OrderAttributeString
            Else
                Result = Result + Separator + " " + CurOrder.OrderAttributeString + " DESC"
            End If
            Separator = ", "
        Next CurOrder

        Return Result

    End Function

    Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The new filter takes effect on the next Open.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcompanies()
        Order = New ArrayList
    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' dsDefault is Nothing until the first Open.
        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        'Set Transaction to the current thread Transation that the Post Handler may have started
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' The setter clears the flag, so it is set to True again afterwards.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Maps an Attribute to the column expression and direction that GetOrderString uses.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = NordaRex.vwCompanyByCompanyNameDataReader.attributeNames(OrderAttributeName)
        End Sub

        Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = NordaRex.vwCompanyByCompanyNameDataReader.attributeNames(OrderAttributeName)
        End Sub

    End Class

End Class
