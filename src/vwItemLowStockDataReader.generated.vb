' Runs a parameterized SQL Server query that lists active inventory items whose in-stock quantity
' has fallen to or below their minimum, joined with item and category data, and hands back the
' live data reader. Callers can set Order, Filter and Transaction, then call Open, read the
' returned reader, and finally call Close or Dispose. Each Open disposes any earlier store, reader
' and connection, then builds a new DataStore. The connection, command and reader are held in
' fields, so one instance serves one open reader at a time.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports System

' 	Datareader class for view "vwItemLowStock" from database "NordaRex".
Public Class vwItemLowStockDataReader
	Implements IDisposable

    ' Transaction that will be enrolled on Open().
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot rather than
    ''' assigned through the Transaction property.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Text produced by QueryHelper.AddFilterString from the Filter value; Open places it directly
    ''' after WHERE.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Recomputed on every Open from Order, so changes made to Order after construction still take
    ''' effect.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' Padded search values kept between the padding step and SetParameter; Initialize resets them
    ''' to empty on each Open.
    ''' </summary>
    Private lV8strItem As String
    Private lV9strItem As String
    Private lV10strIte As String
    Private lV11strIte As String
    Public Sub New()

        ' The default order has one entry, ItemSupplierCompanyName with ascending False, so
        ' orderString becomes " ORDER BY  T2.[ItemSupplierCompanyName] DESC".
        Init_order_Iinventory()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub
    Private Sub init_reader()
        ' A store left over from an earlier Open means a reader and connection may still be open;
        ' Dispose closes them before new ones are made.
        If dsDefault IsNot Nothing Then Dispose()

        ' Initialize clears the disposed flag that Dispose just set, so the next Dispose call does
        ' real work again.
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub
    Public Property Transaction As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            ' An explicit assignment clears the slot flag, so Initialize keeps this transaction on
            ' later Opens instead of rereading the thread slot.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
	Public Function Open(ByVal strItemNo as String, ByVal strItemDesc as String, ByVal strItemCategory as String, ByVal strItemType as String) as IDataReader
        init_reader()
		
		m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Rows qualify only when in-stock is at or below minimum, minimum differs from maximum,
        ' and the item is not inactive. Any Filter must be set before Open, because its text is
        ' read here.
        m_WhereString = " WHERE " & filterString & " " & " (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T2.[ItemDescription] like '%' + @strItemDesc + '%') AND (T3.[CategoryDescription] like '%' + @strItemCategory + '%') AND (T2.[ItemType] like '%' + @strItemType + '%') AND (TM1.[InventoryInStockQty] <= TM1.[InventoryMinStockQty]) AND (TM1.[InventoryMinStockQty] <> TM1.[InventoryMaxStockQty]) AND (T2.[ItemIsInactive] = 0)"

        scmdbuf = "SELECT TM1.[InventoryID], TM1.[ItemID], T2.[ItemSupplierCompanyName], T2.[ItemNo], T2.[ItemDescription], T2.[ItemSupplierPartNo], T2.[iSupplierCompanyID], TM1.[InventoryInStockQty], TM1.[InventoryMinStockQty], TM1.[InventoryMaxStockQty], TM1.[InventoryPackedQty], TM1.[InventoryReorderStockQty], T2.[ItemType], T2.[ItemIsInactive], T2.[CategoryID], T3.[CategoryDescription] FROM (([iInventory] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iCategory] T3 ON T3.[CategoryID] = T2.[CategoryID])" & _
            m_WhereString & " " & orderString & "  "

        cmiInventorySelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, which keeps them from being added
        ' twice.
        If cmiInventorySelect3.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", System.Data.DbType.String, 50))
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemDesc", System.Data.DbType.String, 500))
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCategory", System.Data.DbType.String, 50))
            cmiInventorySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemType", System.Data.DbType.String, 50))
        End If

        ' Trailing spaces are trimmed, then the value is padded with '%' to the parameter size.
        ' For example, "AB" becomes "AB" followed by 48 '%', which matches the same rows as
        ' '%AB%'.
        lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemNo), 50, "%")
        lV9strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemDesc), 500, "%")
        lV10strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemCategory), 50, "%")
        lV11strIte = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemType), 50, "%")

        cmiInventorySelect3.SetParameter(0, lV8strItem)
        cmiInventorySelect3.SetParameter(1, lV9strItem)
        cmiInventorySelect3.SetParameter(2, lV10strIte)
        cmiInventorySelect3.SetParameter(3, lV11strIte)

        cmiInventorySelect3.ErrorMask = cmiInventorySelect3.ErrorMask Or ErrorMask.MissingRecordMask

        ' Without a transaction, the configured reader behavior is used. Inside a transaction,
        ' Default behavior leaves the connection open for the transaction's other commands.
        iInventorySelect3 = cmiInventorySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

        ' This object keeps ownership of the returned reader; disposing this object closes it.
        Return iInventorySelect3
    End Function
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing until the next Open resets it.
        If Not m_Disposed Then
            m_Disposed = True

            'First close the DataReader (if needed), second close the connection (also if needed)
            Try
                If iInventorySelect3 IsNot Nothing Then iInventorySelect3.Close()
            Finally
                ' The nested Finally blocks still close the connection and run Cleanup if closing
                ' the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try

        End If
    End Sub
    Public Overloads Sub Close()
        Dispose()
    End Sub
    Public Property [Order] As ArrayList
        Get
            Return orderArray
        End Get
        Set
            orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' ListOrder must not be Nothing, because its Count is read. An empty list gives "". An entry
    ''' whose flag equals AscendingOrder is emitted plain; any other entry gets DESC. With
    ''' AscendingOrder False this builds the reverse ordering.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderString As String = ""
        Dim orderPattern As String = ""
        Dim oa As OrderAttribute

        If ListOrder.Count > 0 Then
            orderPattern = " ORDER BY "
        End If

        For Each oa In ListOrder

            If oa.OrderAttributeAscending = AscendingOrder Then
                orderString &= orderPattern & " " & oa.OrderAttributeString
            Else
                orderString &= orderPattern & " " & oa.OrderAttributeString & " DESC"
            End If

            ' After the first entry, later entries are joined with a comma, e.g. " ORDER BY  A,  B
            ' DESC".
            orderPattern = ", "

        Next

        Return orderString

    End Function
    Public Property Filter As String
        Get
            Return filterCondition
        End Get
        Set
            ' The raw condition is kept for the getter, and the transformed form is what Open
            ' uses.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iinventory()

        Order = New ArrayList()

        Order.Add(New OrderAttribute(Attribute.ItemSupplierCompanyName, False))

    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    Public Class OrderAttribute
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is resolved once here, by indexing attributeNames with the enum
            ' value.
            Me.OrderAttributeString = vwItemLowStockDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' When no direction is given, this overload defaults to ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwItemLowStockDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class
    ''' <summary>
    ''' The numeric order of these members must match attributeNames, because each value is used as
    ''' an index into that array.
    ''' </summary>
    Public Enum Attribute
        InventoryID
        ItemID
        ItemSupplierCompanyName
        ItemNo
        ItemDescription
        ItemSupplierPartNo
        iSupplierCompanyID
        InventoryInStockQty
        InventoryMinStockQty
        InventoryMaxStockQty
        InventoryPackedQty
        InventoryReorderStockQty
        ItemType
        ItemIsInactive
        CategoryID
        CategoryDescription
    End Enum

    ''' <summary>
    ''' Qualified column names, given in the same order as the Attribute enum.
    ''' </summary>
    Private Shared attributeNames() As String = { _
         "TM1.[InventoryID]", _
         "TM1.[ItemID]", _
         "T2.[ItemSupplierCompanyName]", _
         "T2.[ItemNo]", _
         "T2.[ItemDescription]", _
         "T2.[ItemSupplierPartNo]", _
         "T2.[iSupplierCompanyID]", _
         "TM1.[InventoryInStockQty]", _
         "TM1.[InventoryMinStockQty]", _
         "TM1.[InventoryMaxStockQty]", _
         "TM1.[InventoryPackedQty]", _
         "TM1.[InventoryReorderStockQty]", _
         "T2.[ItemType]", _
         "T2.[ItemIsInactive]", _
         "T2.[CategoryID]", _
         "T3.[CategoryDescription]" _
     }

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
    Private cmiInventorySelect3 As ReadWriteCommand
    Private iInventorySelect3 As IDataReader

    ''' <summary>
    ''' Disposes the store but leaves the field set, so the next Open still passes through Dispose
    ''' first.
    ''' </summary>
    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strItem = ""
        lV9strItem = ""
        lV10strIte = ""
        lV11strIte = ""

        ' If no transaction is manually set, then use the transaction on the thread
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' A transaction set explicitly is kept for later Opens; otherwise the thread slot is read
            ' on each Open.
            Me.Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            Me.daTransactionFromSlot = True
        End If

    End Sub

End Class
