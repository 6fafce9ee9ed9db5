' Opens a forward-only IDataReader over iLocation rows whose LocationName contains a search
' string, with optional Filter and Order applied to the SQL. Each Open first disposes any earlier
' reader, connection and data store, then creates a new DataStore and returns the live reader
' without reading from it. The caller ends the read with Close or Dispose. These close the reader,
' then the connection, then dispose the store, with each later step in a Finally block so it runs
' even if an earlier one throws.
Imports Deklarit.Data
Imports Deklarit.Utils


Public Class vwLocationDataReader
    Implements IDisposable

    
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private Shared attributeNames() As String = { _
            "TM1.[LocationID]", "TM1.[LocationName]", "TM1.[SiteID]"}

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strLoca As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiLocationSelect3 As ReadWriteCommand
    Private iLocationSelect3 As IDataReader


    ''' <summary>
    ''' No DataStore is created here, because each Open creates its own.
    ''' </summary>
    Sub New()
       
        Init_order_Ilocation()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    Private Sub init_reader()
        ' Reopening disposes the previous reader and connection first. Initialize then clears
        ' m_Disposed, so the next Dispose will run again.
        If dsDefault IsNot Nothing Then Dispose()
        
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        
            ' Unlike the adapter, this creates a new DataStore on every Open.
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

    Public Function Open(ByVal strLocationName As String) As IDataReader
        init_reader()
        m_Closed = False
	
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        ' filterString from Filter sits directly before the name condition in one WHERE.
        m_WhereString = " WHERE " & filterString & "  TM1.[LocationName] like '%' + @strLocationName + '%'"
	scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationName], TM1.[SiteID] FROM [iLocation] TM1" & m_WhereString & " " & orderString & "  "
        cmiLocationSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmiLocationSelect3.IDbCommand.Parameters.Count = 0 Then
        cmiLocationSelect3.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@strLocationName", System.Data.DbType.String, 250))
        End If
        ' RTrim then pad with '%' to the 250-character parameter size. For example, "East "
        ' becomes "East" followed by 246 '%' characters, matching names that contain "East".
        lV8strLoca = StringUtil.PadRight(StringUtil.RTrim(strLocationName), 250, "%")
        cmiLocationSelect3.SetParameter(0, lV8strLoca)
        cmiLocationSelect3.ErrorMask = cmiLocationSelect3.ErrorMask Or ErrorMask.NoDataFound
        ' With no transaction the configured reader behavior is used. Inside a transaction the
        ' default behavior is used instead.
        iLocationSelect3 = cmiLocationSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

            ' The connection stays open until Close or Dispose, so the caller must call one of
            ' them after reading.
            Return iLocationSelect3
    End Function
    
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing until the next Open resets it.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iLocationSelect3 IsNot Nothing Then iLocationSelect3.Close()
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
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY clause the same way as the adapter: an empty list gives "", and
    ''' AscendingOrder False flips every direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim c As vwLocationDataReader.OrderAttribute
        Dim orderString As String = ""
        Dim newComma As String = ""
        If ListOrder.Count > 0 Then
            newComma = " ORDER BY "
        End If
        For Each c In ListOrder
            If c.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & newComma & " " & c.OrderAttributeString
            Else
                orderString = orderString & newComma & " " & c.OrderAttributeString & " DESC"
            End If
            newComma = ", "
        Next
        Return orderString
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

    Private Sub Init_order_Ilocation()
        Order = New ArrayList
        
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwLocationDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' Dispose can run before any Open, when no DataStore exists yet.
        If dsDefault IsNot Nothing Then dsDefault.Dispose() 
    End Sub

    Class OrderAttribute
        Public OrderAttributeName As vwLocationDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As vwLocationDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As vwLocationDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Enum Attribute
        LocationID = 0
        LocationName = 1
        SiteID = 2
    End Enum

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strLoca = ""
        
        ' The transaction is taken from the thread's named data slot on each Open, unless the
        ' caller assigned one through Transaction.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
