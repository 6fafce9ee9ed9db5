Imports System.Resources
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Exceptions


''' <summary>
''' This class purpose is to allow to populate a minimal in-memory
''' storage (data reader in the .Net terminology or IDataReader
''' as known in the ADO terminology) with the information contained in a
''' single table. The class requires the following input arguments:
''' </summary>
Public Class vwCategoryByNameDataReader
    Implements IDisposable
    ''' <summary>
    ''' Holds the state of a single open reader. A second Open on the same instance releases the
    ''' reader and data store of the first before replacing them.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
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

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmiCategorySelect3 As ReadWriteCommand
    Dim iCategorySelect3 As IDataReader


    Public Sub New()
        Init_order_Icategory()
        ' Order is empty here, so no ORDER BY is added until sort columns are set.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <exclude />
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' A new data store is created on every Open. Dispose releases it through Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    ''' <summary>
    ''' Specifies a database transaction to be enrolled in while dealing with the database.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Opens a data reader.
    ''' </summary>
    ''' <param name="strName">The input argument is implied by whether the correspondig argument is an input only.</param>
    ''' <remarks> It is important to close the cursor once the data are no
    ''' longer needed. If you are leaving your application, then make sure you have
    ''' closed the data reader.
    ''' </remarks>
    Public Function Open(ByVal strName As String) As IDataReader
        ' Retrieval of the data store information
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        ' Initialization of the data store
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString is placed directly before the description condition, so it must be empty or
        ' end in a connector.
        m_WhereString = " WHERE " + filterString + "  TM1.[CategoryDescription] = @strName"
        scmdbuf = "SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1" + m_WhereString + " " + orderString + "  "
        cmiCategorySelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Creates parameters in the command objects
        ' If command does not contain any parameters, add them.
        If cmiCategorySelect3.IDbCommand.Parameters.Count = 0 Then
            cmiCategorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
        End If
        ' Sets the parameters in the command objects
        cmiCategorySelect3.SetParameter(0, strName)


        ' Specifies the fact that it is obligatory to have a match in the result set.
        cmiCategorySelect3.ErrorMask = cmiCategorySelect3.ErrorMask Or ErrorMask.DataActionNoData

        ' Performs the access to the database
        iCategorySelect3 = cmiCategorySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller reads from this reader. Close or Dispose on this object releases the reader,
        ' the connection and the data store together.
        Return iCategorySelect3
    End Function

    ''' <summary>
    ''' <exclude />
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' A repeated Dispose returns at once. Open clears the flag again, so the instance can be
        ' reopened after Close.
        If m_Disposed Then
            Exit Sub
        End If
        m_Disposed = True

        ' Nested Finally blocks let the connection close and the data store be released even if
        ' closing the reader throws.
        Try
            If iCategorySelect3 IsNot Nothing Then iCategorySelect3.Close()
        Finally
            Try
                If connDefault IsNot Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Closes a data reader.
    ''' </summary>
    Public Sub Close()
        ' Same as Dispose.
        Dispose()
    End Sub


    ''' <summary>
    ''' Specifies the sort columns and directions for future SELECT statements.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    '''    Make the SQL clause "ORDER BY" for the specified table
    ''' </summary>
    ''' <param name="ListOrder">The table for which the sort columns are desired</param>
    ''' <param name="AscendingOrder">Return the ascending or descending syntax for the ORDER BY clauses</param>
    ''' <returns>The corresponding order syntax</returns>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim StrComma As String = ""
        ' Example: one descending CategoryID entry with AscendingOrder True gives " ORDER BY
        ' TM1.[CategoryID] DESC". An empty list gives "".
        If ListOrder.Count > 0 Then StrComma = " ORDER BY "
        Dim anOrder As OrderAttribute
        For Each anOrder In ListOrder
            If (anOrder.OrderAttributeAscending = AscendingOrder) Then
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString
            Else
                OrderString = OrderString & StrComma & " " & anOrder.OrderAttributeString & " DESC"
            End If
            StrComma = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' Specifies a filter condition on this data adapter.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Takes effect on the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <exclude /> 
    Private Sub Init_order_Icategory()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Indexed by Attribute value. Each enum member needs an entry at the same position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[CategoryID]"}

    ''' <summary>
    ''' Represents a single attribute's sort direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of the table this Data Adapter is related to.
    ''' </summary>
    Public Enum Attribute
        CategoryID = 0
    End Enum

    ''' <exclude /> 
    Public Shared Function GetAttributeName(ByVal attribute As vwCategoryByNameDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function


    ''' <exclude /> 
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <exclude /> 
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""


        'If a transaction is not specified. Try to see if one
        'was started outside this code using the Enterprise Services 
        'transaction handler.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Only read when no transaction is set explicitly.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
End Class
