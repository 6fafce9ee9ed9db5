Imports System.Threading
Imports Deklarit.Data

'<summary>
'This class is used to perform queries against the iItemPrice
'table and return the results as readonly ADO.NET data readers.
'This class is provided for performance, read only situations. If you need
'updateable values, retrieve them via the corresponding collection objects.
'</summary>
Public Class vwItemPriceByItemIDDataReader
    Implements IDisposable

    Public Enum Attribute
        ItemPriceID
        ItemID
        ItemCost
        ItemAverageCost
        ItemSalePrice
        ItemSalePriceLevel1
        ItemSalePriceLevel2
        ItemSalePriceLevel3
        ItemSalePriceLevel4
        ItemSalePriceLevel5
    End Enum

    Public Class OrderAttribute

        Public OrderAttributeName As vwItemPriceByItemIDDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeNameValue As vwItemPriceByItemIDDataReader.Attribute, ByVal ascendingValue As Boolean)
            OrderAttributeName = attributeNameValue
            OrderAttributeAscending = ascendingValue
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeNameValue As vwItemPriceByItemIDDataReader.Attribute)
            OrderAttributeName = attributeNameValue
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

    End Class

    Public Sub New()

        ' Initialize the order string and order array.
        Init_order_Iitemprice()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    '<summary>
    'This initializes a data store, connections and commands
    'to databases. It is called by Open() before a database
    'query is made.
    '</summary>
    Private Overloads Sub init_reader()
        Initialize()

        ' Initialize the order string.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Create a default data store
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Set the object state
        m_Disposed = False
        m_Closed = True

    End Sub

#Region " Attributes "

    Dim daCurrentTransaction As IDbTransaction
    Dim daTransactionFromSlot As Boolean

    '<summary>
    ' This property gets or sets the current transaction.
    ' You can use this property in conjunction with/instead of a transaction attribute
    ' when you want to enroll objects that are retrieved from the database.
    '</summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String

#End Region

    '<summary>
    'This query fetches data from the iItemPrice table,
    'based on the filter criteria.
    '</summary>
    Public Overloads Function Open(ByVal longItemID As Long) As System.Data.IDataReader

        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Build filter, order and where strings.

        m_WhereString = " WHERE " + filterString + "  TM1.[ItemID] = @longItemID"

        scmdbuf = "SELECT TM1.[ItemPriceID], TM1.[ItemID], TM1.[ItemCost], " & _
         "TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], " & _
         "TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], " & _
         "TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5] FROM [iItemPrice] TM1" & _
         m_WhereString & " " & orderString & "  "

        ' Set up a command based on the needs of this query.

        cmiItemPriceSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Add parameters to the command.

        If cmiItemPriceSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", System.Data.DbType.Int64))
        End If

        cmiItemPriceSelect3.SetParameter(0, longItemID)

        ' Execute the query.  If the transaction is non-NULL
        ' then the DataReader will be opened with a CommandBehavior of
        ' Default; else the configured reader CommandBehavior is used.  This
        ' is because the SingleResult command behavior prevents the
        ' datareader from being used in conjunction with a transaction.  A NULL
        ' transaction implies that this is not a transactional operation,
        ' and that the SingleResult optimization is therefore permitted.

        cmiItemPriceSelect3.ErrorMask = cmiItemPriceSelect3.ErrorMask Or ErrorMask.ReadOnlyCursor
        iItemPriceSelect3 = cmiItemPriceSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iItemPriceSelect3
    End Function

#Region " IDisposable "

    ' Code to implement the disposable pattern

    '<summary>
    ' Dispose() closes the reader and the connection and
    ' releases the data store.
    '</summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then

            ' Do dispose code.

            ' Close the local data readers.

            m_Disposed = True

            Try

                ' Close readers/connections.

                If iItemPriceSelect3 IsNot Nothing Then iItemPriceSelect3.Close()

            Finally

                Try

                    If connDefault IsNot Nothing Then connDefault.Close()

                Finally

                    Cleanup()

                End Try
            End Try

        End If
    End Sub

    '<summary>
    ' Close() calls Dispose().
    '</summary>
    Public Sub Close()

        Dispose()

    End Sub

#End Region

#Region " Order Attributes "

    Dim orderArray As ArrayList

    '<summary>
    'This property gets or sets the current arraylist containing
    'the nested fields used to order the persistent classes that are returned.
    '</summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)

            orderArray = Value

        End Set
    End Property

    '<summary>
    ' This function takes an arraylist of sort attributes and returns a SQL ORDER
    ' BY string.
    '</summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim sSQLString As String = ""
        Dim sSeperator As String = ""
        Dim oOrder As OrderAttribute

        If ListOrder.Count > 0 Then
            sSeperator = " ORDER BY "
        End If

        For Each oOrder In ListOrder

            If oOrder.OrderAttributeAscending = AscendingOrder Then
                sSQLString = sSQLString & sSeperator & " " & oOrder.OrderAttributeString
            Else
                sSQLString = sSQLString & sSeperator & " " & oOrder.OrderAttributeString & " DESC"
            End If

            sSeperator = ", "

        Next

        Return sSQLString

    End Function

#End Region

#Region " Filter Interface "

    '<summary>
    ' This property gets or sets the current filter.
    ' Access to this property is delegated to the appropriate filter collection
    '</summary>
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


#End Region

    '<summary>
    'This function builds the default order statement for this class.
    'you can then sort by individual attributes by adding them to the 
    'arraylist returned by this function.
    '</summary>
    Private Overloads Sub Init_order_Iitemprice()

        Order = New ArrayList

        Order.Add(New OrderAttribute(Attribute.ItemPriceID, False))

    End Sub

    ' Functions

    '<summary>
    'This function is used to look up the table and column name given an
    '.NET data type representing an attribute of this object. This can be useful
    'when generically processing objects.
    '</summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String

        GetAttributeName = attributeNames(attributeValue)

    End Function

#Region " Custom Methods and Properties "
#End Region

#Region " State Management "

    ' Private variables

    '<summary>
    ' column names
    '</summary>
    Private Shared ReadOnly attributeNames() As String = {
        "TM1.[ItemPriceID]", _
        "TM1.[ItemID]", _
        "TM1.[ItemCost]", _
        "TM1.[ItemAverageCost]", _
        "TM1.[ItemSalePrice]", _
        "TM1.[ItemSalePriceLevel1]", _
        "TM1.[ItemSalePriceLevel2]", _
        "TM1.[ItemSalePriceLevel3]", _
        "TM1.[ItemSalePriceLevel4]", _
        "TM1.[ItemSalePriceLevel5]"}


    '<summary>
    'These variables are used to hold references to the DataStore,
    'Connection and Command objects used by this object to make database calls.
    '</summary>
    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiItemPriceSelect3 As Deklarit.Data.ReadWriteCommand
    Private iItemPriceSelect3 As System.Data.IDataReader

#Region " Data Connection Member "

    ' Member variables

    ' True if this object has been disposed.
    Private m_Disposed As Boolean

#End Region

#Region " Cursor Member "

    ' Member variables

    Private scmdbuf As String
    Private m_WhereString As String

    Private m_Closed As Boolean

#End Region

#Region " Initialization Methods "

    '<summary>
    'This method allows initialization of the data access object.
    'It also handles the clearing of state.
    '</summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' Get the transaction from the thread slot if it exists.
        Dim iSlot As LocalDataStoreSlot

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            iSlot = Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)
            Transaction = Thread.GetData(iSlot)
            daTransactionFromSlot = True
        End If

    End Sub

    '<summary>
    ' This method is the complement to the initialize method,
    ' allowing deterministic cleanup of the data store.
    '</summary>
    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

#End Region

#End Region

End Class
