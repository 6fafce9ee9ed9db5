Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.Data
Imports Deklarit.EnterpriseLibrary
Imports Deklarit.Utils

'''<summary>
''' This class can be used to iterate over the records in a data readering manner.
''' Before using the reader you have to create an instance of this class
''' and then call init_reader once. After calling init_reader you can use the
''' Open method to create a data reader. As soon as you are ready with the
''' data reader, you should  call close to close the data reader.
'''</summary>
Public Class vwPurchaseOrderItemByItemIDDataReader
    Implements System.IDisposable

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
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiPurchaseOrderItemSelect3 As Deklarit.Data.ReadWriteCommand
    Private iPurchaseOrderItemSelect3 As IDataReader

    ''' <summary>
    ''' Same column table as the adapter's, indexed by this class's own Attribute enum.
    ''' </summary>
    Private Shared attributeNames As String() = New String(5) {"TM1.[ItemID]", "TM1.[PurchaseOrderID]", "T3.[PurchaseOrderNo]", "T2.[ItemNo]", "T2.[ItemAltNo]", "TM1.[PurchaseOrderItemQty]"}
    '''<summary>
    ''' This function initializes the data reader.
    ''' </summary>
    Public Sub New()

        ' Open rebuilds the ORDER BY text from Order each time, so later changes to Order
        ' apply to the next Open.
        Me.Init_order_Ipurchaseorderitem()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        ' Each Open builds a new DataStore, which Dispose releases through Cleanup.
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The disposed flag is cleared here, so the same object can be opened again after a
        ' Dispose.
        Me.m_Disposed = False
        Me.m_Closed = True
    End Sub

    '''<summary>
    ''' This property contains the System.Data.IDbTransaction object in which the
    ''' data adapter has to run. If this &quot;Transaction&quot; property is
    ''' <c>Null</c>, the data adapter will run inside the current
    ''' transaction stored in thread local storage.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Returns a reader whose connection and DataStore this object owns. Callers must call
    ''' Close or Dispose on this object when done.
    ''' </summary>
    Public Function Open(ByVal longItemID As Long) As System.Data.IDataReader
        Me.init_reader()
        Me.m_Closed = False
        ' Requested after init_reader, so it uses any transaction taken from the thread slot.
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' The filter text goes directly before the item condition, so it must be empty or end
        ' with a connector. This query has no paging, and rows come back in Order.
        Me.m_WhereString = " WHERE " & Me.filterString & "  TM1.[ItemID] = @longItemID"
        Me.scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], T2.[ItemNo], T2.[ItemAltNo], TM1.[PurchaseOrderItemQty], TM1.[ItemID] FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" + m_WhereString + " " + Me.orderString + "  "
        Me.cmiPurchaseOrderItemSelect3 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        ' The parameter is added only when absent, so SetParameter(0) addresses @longItemID.
        If cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Count = 0 Then
            Me.cmiPurchaseOrderItemSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        Me.cmiPurchaseOrderItemSelect3.SetParameter(0, longItemID)
        Me.cmiPurchaseOrderItemSelect3.ErrorMask = (Me.cmiPurchaseOrderItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoDataError)
        ' IIf returns Object, hence the CType. Configuration.ReaderCommandBehavior applies
        ' only outside a transaction; inside one, CommandBehavior.Default is used.
        Me.iPurchaseOrderItemSelect3 = Me.cmiPurchaseOrderItemSelect3.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.iPurchaseOrderItemSelect3
    End Function

    '''<summary>
    ''' The Dispose method should be called only once and 
    ''' must be called before the reader is destroyed.
    '''</summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' This guard makes repeated calls, including Close after Dispose, do nothing.
        If (Me.m_Disposed) Then
            'Already disposed.
            Exit Sub
        End If
        Me.m_Disposed = True
        ' The nested Finally blocks make the connection close and the store disposal run even
        ' if closing the reader or the connection throws.
        Try
            If iPurchaseOrderItemSelect3 IsNot Nothing Then iPurchaseOrderItemSelect3.Close()
        Finally
            Try
                If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
            Finally
                Me.Cleanup()
            End Try
        End Try
    End Sub

    '''<summary>
    ''' The Close method should be called only once and 
    ''' must be called before the reader is destroyed.
    '''</summary>
    Public Sub Close()
        ' Close and Dispose are the same operation.
        Me.Dispose()
    End Sub

    '''<summary>
    ''' This property contains an ArrayList of objects of type <see
    ''' cref="vwPurchaseOrderItemByItemIDDataReader.OrderAttribute"/> which
    ''' will decide which &quot;ORDER BY&quot; clause will be generated in the
    ''' SELECT statement of the data reader. 
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    '''<summary>
    ''' This function generates the &quot;ORDER BY&quot; clause of a SELECT
    ''' statement.
    ''' </summary>
    '''<returns>
    ''' The &quot;ORDER BY&quot; clause.
    '''</returns>
    '''<remarks>Normally this function is called by the data reader itself: 
    ''' you usually will <b>not</b> need to call this function directly.
    '''</remarks>
    '''<param name="ListOrder">An array list of objects of type <see cref="vwPurchaseOrderItemByItemIDDataReader.OrderAttribute"/>.
    ''' This list decides which attributes need to be included in the 
    ''' &quot;ORDER BY&quot; clause.
    '''</param>
    '''<param name="AscendingOrder"><para>If <c>true</c>, attribute values in the 
    ''' &quot;ORDER BY&quot; clause will be sorted in ascending order. 
    ''' Otherwise attribute values will be sorted in descending order.
    '''</para>
    '''<para>If specific attribute values in <paramref name="ListOrder"/> 
    ''' are individually marked ascending or descending (instead of using 
    ''' the default mechanism), the latter will not be affected by this 
    ''' parameter.
    '''</para>
    '''</param>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim AttributeOrder As vwPurchaseOrderItemByItemIDDataReader.OrderAttribute
        Dim ResultOrderString As String = ""
        Dim Separator As String = ""
        Dim AttributeIterator As IEnumerator = Nothing
        ' An empty Order gives an empty string; Nothing throws at Count.
        If ListOrder.Count > 0 Then Separator = " ORDER BY "
        Try
            AttributeIterator = ListOrder.GetEnumerator()
            While (AttributeIterator.MoveNext())
                AttributeOrder = CType(AttributeIterator.Current, vwPurchaseOrderItemByItemIDDataReader.OrderAttribute)
                ' DESC is added whenever an entry's flag differs from AscendingOrder, so False
                ' reverses every entry. Example: ItemID ascending gives " ORDER BY
                ' TM1.[ItemID] DESC".
                If AttributeOrder.OrderAttributeAscending = AscendingOrder Then
                    ResultOrderString = ResultOrderString & Separator & " " & AttributeOrder.OrderAttributeString
                Else
                    ResultOrderString = ResultOrderString + Separator + " " + AttributeOrder.OrderAttributeString + " DESC"
                End If
                Separator = ", "
            End While
        Finally
            If TypeOf AttributeIterator Is IDisposable Then
                CType(AttributeIterator, IDisposable).Dispose()
            End If
        End Try
        Return ResultOrderString
    End Function

    '''<summary>
    ''' A filter condition to be used for the data that will be read by the 
    ''' data reader, or empty if no filtering is to be done.
    ''' </summary>
    '''<remarks>The value of the property should be a valid condition string 
    ''' to be used in an SQL query directly after a WHERE keyword.
    ''' This filter string will be used in the SELECT statement of the data 
    ''' reader.
    ''' </remarks>
    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            ' Takes effect at the next Open; a reader that is already open keeps its query.
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ipurchaseorderitem()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.ItemID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwPurchaseOrderItemByItemIDDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' Unless a Transaction was set, the slot's transaction is taken on each Open.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread. _
                        GetData(System.Threading.Thread. _
                        GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If


    End Sub

    ''' <summary>
    ''' Pairs an Attribute with its sort direction and caches the column text at construction.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwPurchaseOrderItemByItemIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwPurchaseOrderItemByItemIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' The values are indexes into attributeNames; change both together.
    ''' </summary>
    Enum Attribute
        ItemID = 0
        PurchaseOrderID = 1
        PurchaseOrderNo = 2
        ItemNo = 3
        ItemAltNo = 4
        PurchaseOrderItemQty = 5
    End Enum
End Class
