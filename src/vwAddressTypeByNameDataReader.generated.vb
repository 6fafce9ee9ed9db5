' Opens a forward-only data reader over the xAddressTypes rows whose AddressTypeName equals a
' given name, applying the optional Filter and Order. Each Open first disposes whatever the
' previous Open left. init_reader then resets state, rebuilds the ORDER BY strings and creates a
' new DataStore before a connection is taken and the query is executed. The caller reads from the
' returned IDataReader but releases everything through Close or Dispose on this object, which
' closes the reader, then the connection, then the DataStore.
Imports System.Data.SqlTypes
Imports Deklarit.Data

''' <summary>
''' The 'Primary Key' data reader for the Xaddresstypes table.
''' </summary>
Public Class vwAddressTypeByNameDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True while the transaction came from the thread slot; setting Transaction explicitly clears
    ''' it, so Initialize keeps the caller's transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Public Overloads Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The helper's result goes directly before the AddressTypeName test in Open's WHERE
            ' clause, so it must be empty or end with a connector; an unset filter concatenates as
            ' empty.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


#Region " order_Xaddresstypes "

    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As System.Collections.ArrayList

    Public Enum Attribute
        AddressTypeID
    End Enum

    ''' <summary>
    ''' Indexed by the integer value of Attribute, so entries must stay in enum order.
    ''' </summary>
    Shared attributeNames() As String = New String() { _
        "TM1.[AddressTypeID]"}

    Public Class OrderAttribute
        Public OrderAttributeName As vwAddressTypeByNameDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As vwAddressTypeByNameDataReader.Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As vwAddressTypeByNameDataReader.Attribute)
            Me.New(attributeName, True)
        End Sub
    End Class

    ''' <summary> 
    ''' The property holds list of the attributes on which ordering will be peformed. 
    ''' </summary> 
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary> 
    ''' Method return string which is used in SQL ORDER BY statement. 
    ''' </summary> 
    ''' <param name="ListOrder">List of OrderAttriutes that will be used for sorting</param> 
    ''' <param name="AscendingOrder">It indicates should be OrderAttribute taken as ascending or desceding</param> 
    ''' <returns> Returns Order by clasule </returns> 
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As vwAddressTypeByNameDataReader.OrderAttribute
        Dim result As String = ""
        Dim OrderSeparator As String = ""

        If (ListOrder.Count > 0) Then
            OrderSeparator = " ORDER BY "
        End If

        For Each orderItem In ListOrder
            ' Items whose direction differs from AscendingOrder get DESC, so False gives the
            ' reverse of the order that True gives.
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                result = result & OrderSeparator & " " & orderItem.OrderAttributeString
            Else
                result = result & OrderSeparator & " " & orderItem.OrderAttributeString & " DESC"
            End If
            OrderSeparator = ", "
        Next orderItem

        Return result
    End Function

    ''' <summary>
    ''' Returns the column name used for the specified attribute.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As vwAddressTypeByNameDataReader.Attribute) As String
        Return attributeNames(attributeValue)
    End Function

    ''' <summary>
    ''' Initializes the sort order to the default sort order. You can use the Order
    ''' property to change this.
    '''  </summary>
    Private Sub Init_order_Xaddresstypes()
        ' An empty list makes Open's query carry no ORDER BY.
        Order = New System.Collections.ArrayList
    End Sub

#End Region

    Dim scmdbuf As String
    Dim m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
#Region " Commands and Querydefs "

    Private cmxAddressTypesSelect3 As ReadWriteCommand
        Private xAddressTypesSelect3 As System.Data.IDataReader

#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()

        ' No DataStore is made here; Open creates one, so Dispose and Cleanup must cope with
        ' Nothing.
        Init_order_Xaddresstypes()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

#End Region

    'Temporary reader initialization
    Private Sub init_reader()
        Initialize()

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Re-arms Dispose, which the Dispose call at the start of Open had marked as done.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Function Open( _
                ByVal strName As String _
                ) As System.Data.IDataReader

        ' Releases the previous reader, connection and DataStore; on a new object these are all
        ' Nothing and the null checks skip them.
        Me.Dispose()
        Me.init_reader()
        m_Closed = False
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        m_WhereString = " WHERE " & _
            filterString & _
            "  TM1.[AddressTypeName] = @strName"

        ' The query has an ORDER BY only when Order is non-empty.
        Me.scmdbuf = "SELECT TM1.[AddressTypeID], TM1.[AddressTypeName] FROM [xAddressTypes] TM1" & m_WhereString & " " & orderString & "  "
        Me.cmxAddressTypesSelect3 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmxAddressTypesSelect3.IDbCommand.Parameters.Count = 0 Then
            Me.cmxAddressTypesSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", System.Data.DbType.String, 50))
        End If
        Me.cmxAddressTypesSelect3.SetParameter(0, strName)
        Me.cmxAddressTypesSelect3.ErrorMask = Me.cmxAddressTypesSelect3.ErrorMask Or ErrorMask.ColumnIsNull
        ' Outside a transaction the configured reader behaviour is used; inside one the default
        ' behaviour is used.
        Me.xAddressTypesSelect3 = Me.cmxAddressTypesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return xAddressTypesSelect3
    End Function

#Region " IDisposable Members "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeated Close or Dispose calls do nothing until the next Open re-arms the flag.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Me.xAddressTypesSelect3 IsNot Nothing Then Me.xAddressTypesSelect3.Close()
            Finally
                ' The nested Finally blocks make the connection close and Cleanup run even if
                ' closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close() 'reader can disconnect the dataset and return connection to the pool
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close data reader object
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

#End Region

    Protected Sub Cleanup()
        If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        Me.scmdbuf = ""
        Me.m_WhereString = ""

        ' Refreshes the transaction from the thread slot unless the caller set one explicitly; the
        ' setter clears the flag, so it is set back to True afterwards.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
