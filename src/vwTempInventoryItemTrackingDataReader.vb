' Runs a fixed SQL Server query that joins temporary tracking rows to inventory tracking,
' inventory, lot and pallet tables and returns the result as an open IDataReader. Callers may set
' Filter, Order and Transaction before calling Open, which rebuilds the data store, the ORDER BY
' text and the transaction on every call. The returned reader shares its connection with this
' object, so Close or Dispose must be called when reading is finished.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports Deklarit.Data
Public Class vwTempInventoryItemTrackingDataReader
    Implements IDisposable
    ''' <summary>
    ''' Set by the Transaction property or taken from the thread's named data slot.
    ''' daTransactionFromSlot records which source supplied it.
    ''' </summary>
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
    Private cmiTempInventoryItemTrackingSelect3 As Deklarit.Data.ReadWriteCommand
    Private iTempInventoryItemTrackingSelect3 As IDataReader
    ''' <summary>
    ''' This ORDER BY text comes from an empty list. init_reader rebuilds it at Open, so an Order
    ''' assigned after construction still takes effect.
    ''' </summary>
    Public Sub New()
        Init_order_Itempinventoryitemtracking
        orderstring = getorderstring(order, TRUE)
        reverseorderstring = getorderstring(order, FALSE)
    End Sub 'New

    Private Sub init_reader()
        ' Frees any data store, reader and connection left from an earlier Open before new ones
        ' are created. The m_Disposed guard makes this do nothing if Close was already called.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderstring = getorderstring(order, TRUE)
        reverseorderstring = getorderstring(order, FALSE)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = FALSE
        m_Closed = TRUE
    End Sub 'init_reader

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment clears the slot flag, so Initialize keeps this transaction
            ' instead of reading the thread slot again.
            daTransactionFromSlot = False
        End Set
    End Property 'Transaction
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = FALSE
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The filter text goes between WHERE and the fixed stock condition, so it has to join onto
        ' that condition. If Filter was never set, the Nothing string concatenates as empty and
        ' only rows with positive Quantity or CheckOutQuantity are returned.
        m_WhereString = " WHERE " & filterstring & "  (T2.[Quantity] > 0 or T2.[CheckOutQuantity] > 0)"
        scmdbuf = "SELECT TM1.[TempInventoryItemTrackingSelected], T2.[InventoryID], TM1.[TempInventoryItemTrackingID], TM1.[InventoryItemTrackingID], T5.[ItemID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], T2.[Quantity], T2.[CheckOutQuantity] FROM (((([iTempInventoryItemTracking] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID]) LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & m_WhereString & " " & orderstring & "  "
        cmiTempInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, FALSE)
        cmiTempInventoryItemTrackingSelect3.ErrorMask = cmiTempInventoryItemTrackingSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoRecord
        ' With no transaction, the configured reader behavior is used. Inside a transaction,
        ' Default is used so the shared connection stays open after the reader closes.
        iTempInventoryItemTrackingSelect3 = cmiTempInventoryItemTrackingSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Open = iTempInventoryItemTrackingSelect3
    End Function 'Open
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' The nested Finally blocks still close the connection and dispose the data store if
        ' closing the reader throws.
        If Not m_Disposed Then
            m_Disposed = TRUE
            Try
                If iTempInventoryItemTrackingSelect3 IsNot Nothing Then iTempInventoryItemTrackingSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub 'Dispose
    Public Sub Close()
        Dispose()
    End Sub
    ''' <summary>
    ''' Each value is an index into attributeNames, so the two must stay in the same order.
    ''' </summary>
    Public Enum Attribute
        TempInventoryItemTrackingSelected = 0
        InventoryID = 1
        TempInventoryItemTrackingID = 2
        InventoryItemTrackingID = 3
        ItemID = 4
        SerialNumber = 5
        PalletID = 6
        PalletDescription = 7
        LotID = 8
        LotDescription = 9
        DateCode = 10
        Quantity = 11
        CheckOutQuantity = 12
    End Enum
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ''' <summary>
        ''' The column text is looked up once here and later used as is by GetOrderString. The
        ''' one-argument overload defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = true
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property 'Order
    ''' <summary>
    ''' Each attribute whose direction matches AscendingOrder is written plain, and the others get
    ''' DESC. Passing False flips every direction. For example, [ItemID ascending, Quantity
    ''' descending] with True gives " ORDER BY  T5.[ItemID],  T2.[Quantity] DESC", and with False
    ''' gives " ORDER BY  T5.[ItemID] DESC,  T2.[Quantity]". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim ListPrefix As String = ""
        If (ListOrder.Count > 0) Then
            ListPrefix = " ORDER BY "
        End If
        Dim orderAtt As OrderAttribute
        For Each orderAtt In ListOrder
            If (orderAtt.OrderAttributeAscending = AscendingOrder) Then
                orderString = orderString & ListPrefix & " " & orderAtt.OrderAttributeString
            Else
                orderString = orderString & ListPrefix & " " & orderAtt.OrderAttributeString & " DESC"
            End If
            ListPrefix = ", "
        Next orderAtt
        GetOrderString = orderString
    End Function 'GetOrderString
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted text is cached here and used by the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Itempinventoryitemtracking()
        Order = New ArrayList
    End Sub
    Private Shared attributeNames As String() = { _
        "TM1.[TempInventoryItemTrackingSelected]", _
        "T2.[InventoryID]", _
        "TM1.[TempInventoryItemTrackingID]", _
        "TM1.[InventoryItemTrackingID]", _
        "T5.[ItemID]", _
        "T2.[SerialNumber]", _
        "T2.[PalletID]", _
        "T4.[PalletDescription]", _
        "T2.[LotID]", _
        "T3.[LotDescription]", _
        "T2.[DateCode]", _
        "T2.[Quantity]", _
        "T2.[CheckOutQuantity]"}
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        GetAttributeName = attributeNames(attribute)
    End Function
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        m_Disposed = FALSE
        m_Closed = FALSE
        scmdbuf = ""
        m_WhereString = ""
        ' A transaction that came from the thread slot is re-read on every Open, so the reader
        ' follows whatever transaction the current thread holds. Going through the Transaction
        ' setter clears the flag, which is why it is set again right after.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub
End Class
