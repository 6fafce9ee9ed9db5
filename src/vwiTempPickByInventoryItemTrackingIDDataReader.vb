Imports DeKlarit.Data

Public Class vwiTempPickByInventoryItemTrackingIDDataReader
    Implements IDisposable

#Region "Variable declaration"
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList
    ' scmdbuf is the variable which holds the SQL statement to execute
    Private scmdbuf As String

    ' m_WhereString is the variable which holds the filtering Where Clause of the SQL statement to execute
    ' This variable is set to '' if no specific condition to be set in WHERE clause and ' WHERE ' if a
    ' where condition (see example <<table join>>) needs to be set.
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ' data store object
    Private dsDefault As DataStore

    ' connection handle object
    Private connDefault As ReadWriteConnection

    ' command definitions for each temp table referenced

    ' command interface for command cmiTempPickSelect3
    Private cmiTempPickSelect3 As ReadWriteCommand

    ' data reader for command iTempPickSelect3
    Private iTempPickSelect3 As IDataReader


#End Region

#Region "Order note"
' The order arrays only take order attributes as parameters.
' Order attributes are defined as:
'   Name = attribute name
'   Ascending = true/false
'
' Sample order usage:
' We want to order on the city column in a descending way then on phone number also descending
' Example:
'
'   Dim dataAdapter as iTempPickDataAdapter
'   Dim dataSet as iTempPickDataSet
'
'   dataAdapter.Order.Clear
'   dataAdapter.Order.Add(New iTempPickDataAdapter.OrderAttribute(iTempPickDataAdapter.Attribute.City,False))
'   dataAdapter.Order.Add(New iTempPickDataAdapter.OrderAttribute(iTempPickDataAdapter.Attribute.Phone,False))
' Then use
'   intRecordCount = dataAdapter.Fill(dataSet)
'

#End Region

#Region "Order enumeration and arrays"

    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Enum Attribute
        InventoryItemTrackingID = 0
        TempPickID
        TempPickQty
        TempBackOrderQty
    End Enum

    ''' <summary>
    ''' Example: [InventoryItemTrackingID ascending, TempPickQty descending] with True gives " ORDER
    ''' BY  TM1.[InventoryItemTrackingID],  TM1.[TempPickQty] DESC". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String

        Dim iOrder As OrderAttribute
        Dim sOrderString As String
        Dim sOrderSep As String
        sOrderString = ""
        sOrderSep = ""
        If ListOrder.Count > 0 Then
            sOrderSep = " ORDER BY "
        End If
        For Each iOrder In ListOrder
            If iOrder.OrderAttributeAscending = AscendingOrder Then
                sOrderString = sOrderString & sOrderSep & " " & iOrder.OrderAttributeString
            Else
                sOrderString = sOrderString & sOrderSep & " " & iOrder.OrderAttributeString & " " & "DESC"
            End If
            sOrderSep = ", "
        Next
        Return sOrderString
    End Function

    ''' <summary>
    ''' Indexed by Attribute: entry n must be the column for enum value n. An enum value with no
    ''' entry makes OrderAttribute and GetAttributeName throw.
    ''' </summary>
    Private Shared attributeNames() As String = {
        "TM1.[InventoryItemTrackingID]", _
        "TM1.[TempPickID]", _
        "TM1.[TempPickQty]", _
        "TM1.[TempBackOrderQty]"
}

#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        Init_order_Itemppick()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
#End Region

#Region "Reader functions"
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    ' Public property to access the adapter transaction same as ADO OleDbAdapter object
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property


    ' Open the reader for the given inventory item tracking id
    Public Function Open(longInventoryItemTrackingID As Long) As System.Data.IDataReader

        ' Each Open builds a new data store and recomputes both order strings, so changes to Order
        ' made after construction take effect here.
        init_reader()

        ' flag set to open
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' process where string
        m_WhereString = " WHERE " & filterString & "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"
        ' The filter text goes into the SQL as written, ahead of the key test, and only the id is
        ' bound as a parameter. If Filter was never set, filterString is Nothing, which & joins as
        ' an empty string.
        scmdbuf = "SELECT TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] FROM [iTempPick] TM1" & m_WhereString & " " & orderString & "  "
        cmiTempPickSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' create parameters
        If cmiTempPickSelect3.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so a command that already
            ' carries it does not get a second one.
            cmiTempPickSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int64))
        End If

        ' set parameter values
        cmiTempPickSelect3.SetParameter(0, longInventoryItemTrackingID)
        ' Or keeps any bits already set while it turns on error handling.
        cmiTempPickSelect3.ErrorMask = cmiTempPickSelect3.ErrorMask Or ErrorMask.EnableErrorHandling

        ' open the reader
        iTempPickSelect3 = cmiTempPickSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        ' The caller reads from the returned reader but must release it through this object's
        ' Close or Dispose. Those calls also close the connection and dispose the data store.
        Open = iTempPickSelect3

    End Function ' Open ()


    ''' <summary>
    ''' The flag is set before anything is closed, so a second Dispose or Close does nothing. The
    ''' nested Finally blocks still close the connection and dispose the data store if closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iTempPickSelect3 IsNot Nothing Then iTempPickSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    ' dispose data store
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
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Itemppick()
        ' The default order is tracking id ascending. The query fixes that id, so this key alone
        ' does not order rows among themselves.
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwiTempPickByInventoryItemTrackingIDDataReader.Attribute) _
        As String
        Return (attributeNames(attribute))
    End Function

    Protected Sub Cleanup()

        ' dispose data store
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        ' A transaction is taken from the thread's named data slot only when none is set. One
        ' assigned through Transaction is kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType( _
            System.Threading.Thread.GetData( _
            System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
            System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
#End Region


End Class ' vwiTempPickByInventoryItemTrackingIDDataReader
