' Runs one parameterised query over effective item prices joined to their items, taxes and
' categories and hands the caller an open IDataReader. Open first calls init_reader, which
' disposes anything left from an earlier open, resets state, picks the transaction and creates a
' fresh DataStore. Open then builds the SQL from Filter, Order and fixed partial-match conditions,
' binds the criteria and executes. The Filter and Order properties must be set before Open,
' because the SQL text is built there. Dispose or Close releases the reader, then the connection,
' then the DataStore.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit
Imports Deklarit.Utils
Public Class vwReportItemDataReader
    Implements IDisposable
    ''' <summary>
    ''' Transaction passed to the data store when a connection is requested; either set by the
    ''' caller or copied from the thread's named transaction slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so it is read again from the slot
    ''' on the next open; an explicitly set transaction keeps this False.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Each value indexes attributeNames, so the declaration order here must match that array entry
    ''' for entry.
    ''' </summary>
    Public Enum Attribute As Integer
        ItemID
        ItemNo
        ItemBarcodeNo
        ItemAltNo
        ItemSupplierPartNo
        ItemCategoryNo
        ItemDescription
        ItemCost
        ItemSalePrice
        TaxAmount
        ItemManufacturerCompanyName
        ItemPriceEffective
    End Enum
    ''' <summary>
    ''' Column expressions qualified with the query's table aliases (TM1 item price, T2 item, T3
    ''' tax), used verbatim in ORDER BY clauses.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
        "TM1.[ItemID]",  _
        "T2.[ItemNo]",  _
        "T2.[ItemBarcodeNo]",  _
        "T2.[ItemAltNo]",  _
        "T2.[ItemSupplierPartNo]",  _
        "T2.[ItemCategoryNo]",  _
        "T2.[ItemDescription]",  _
        "TM1.[ItemCost]",  _
        "TM1.[ItemSalePrice]",  _
        "T3.[TaxAmount]",  _
        "T2.[ItemManufacturerCompanyName]",  _
        "TM1.[ItemPriceEffective]"}
    ''' <summary>
    ''' Default ordering is ItemNo ascending until the caller replaces Order.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Iitemprice()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private Sub init_reader()
        ' Dispose does nothing if already disposed; otherwise it closes the previous reader and
        ' connection before the DataStore is replaced.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore is made on every open, because Dispose disposes the previous one through
        ' Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Marks an explicitly assigned transaction so Initialize will not overwrite it from
            ' the thread slot.
            daTransactionFromSlot = False
        End Set
    End Property
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strItem As String
    Private lV9strCate As String
    Private lV10strTyp As String
    Private lV11strAlt As String
    Private lV12strDes As String
    Private lV13strCat As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiItemPriceSelect3 As ReadWriteCommand
    Private iItemPriceSelect3 As IDataReader
    ''' <summary>
    ''' Every text criterion is matched as a substring; only rows with ItemPriceEffective = 1 and
    ''' the given inactive flag are returned. The returned reader stays tied to this object's
    ''' connection, so the caller must Close or Dispose this object when done.
    ''' </summary>
    Public Function Open(ByVal strItemNo As String, ByVal strCategory As String, ByVal strType As String, ByVal strAltNo As String, ByVal strDescription As String, ByVal strCategoryNo As String, ByVal blnInactive As Boolean) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The filter text is placed directly after WHERE and before the first fixed condition; an
        ' unset Filter leaves filterString as Nothing, which concatenates as empty.
        m_WhereString = " WHERE " & filterString & "  (T2.[ItemNo] like '%' + @strItemNo + '%') AND (T4.[CategoryDescription] like '%' + @strCategory + '%') AND (T2.[ItemType] like '%' + @strType + '%') AND (T2.[ItemAltNo] like '%' + @strAltNo + '%') AND (T2.[ItemDescription] like '%' + @strDescription + '%') AND (T2.[ItemCategoryNo] like '%' + @strCategoryNo + '%') AND (TM1.[ItemPriceEffective] = 1) AND (T2.[ItemIsInactive] = @blnInactive)"
        scmdbuf = "SELECT TM1.[ItemPriceID], TM1.[ItemID], T2.[ItemNo], T2.[ItemBarcodeNo], T2.[ItemAltNo], T2.[ItemSupplierPartNo], T2.[ItemCategoryNo], T2.[ItemDescription], TM1.[ItemCost], TM1.[ItemSalePrice], T3.[TaxAmount], T2.[ItemManufacturerCompanyName], TM1.[ItemPriceEffective], T2.[TaxID], T2.[CategoryID], T2.[ItemIsInactive], T2.[ItemType], T4.[CategoryDescription] FROM ((([iItemPrice] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iTax] T3 ON T3.[TaxID] = T2.[TaxID]) INNER JOIN [iCategory] T4 ON T4.[CategoryID] = T2.[CategoryID])" & m_WhereString & " " & orderString & "  "
        cmiItemPriceSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates. SetParameter below binds by position, so indices 0 to 6
        ' must follow this Add order.
        If cmiItemPriceSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", System.Data.DbType.String, 50))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", System.Data.DbType.String, 50))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", System.Data.DbType.String, 50))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAltNo", System.Data.DbType.String, 50))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", System.Data.DbType.String, 500))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryNo", System.Data.DbType.String, 50))
            cmiItemPriceSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", System.Data.DbType.Boolean))
        End If
        ' Trailing spaces are trimmed and the value is padded with '%' to the parameter size (50,
        ' or 500 for the description). Trailing '%' in LIKE matches anything, so "AB" still
        ' matches any ItemNo containing "AB".
        lV8strItem = StringUtil.PadRight(StringUtil.RTrim(strItemNo), 50, "%")
        lV9strCate = StringUtil.PadRight(StringUtil.RTrim(strCategory), 50, "%")
        lV10strTyp = StringUtil.PadRight(StringUtil.RTrim(strType), 50, "%")
        lV11strAlt = StringUtil.PadRight(StringUtil.RTrim(strAltNo), 50, "%")
        lV12strDes = StringUtil.PadRight(StringUtil.RTrim(strDescription), 500, "%")
        lV13strCat = StringUtil.PadRight(StringUtil.RTrim(strCategoryNo), 50, "%")
        cmiItemPriceSelect3.SetParameter(0, lV8strItem)
        cmiItemPriceSelect3.SetParameter(1, lV9strCate)
        cmiItemPriceSelect3.SetParameter(2, lV10strTyp)
        cmiItemPriceSelect3.SetParameter(3, lV11strAlt)
        cmiItemPriceSelect3.SetParameter(4, lV12strDes)
        cmiItemPriceSelect3.SetParameter(5, lV13strCat)
        cmiItemPriceSelect3.SetParameter(6, blnInactive)
        cmiItemPriceSelect3.ErrorMask = cmiItemPriceSelect3.ErrorMask Or ErrorMask.NotFound
        ' The configured reader behaviour is applied only outside a transaction; inside one,
        ' CommandBehavior.Default is used.
        iItemPriceSelect3 = cmiItemPriceSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return iItemPriceSelect3
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Try/Finally blocks make the connection close and the DataStore cleanup run
            ' even if closing the reader throws.
            Try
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
    Public Sub Close()
        Dispose()
    End Sub
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property
    Private orderArray As ArrayList
    ''' <summary>
    ''' Builds the ORDER BY clause, or an empty string for an empty list. With AscendingOrder False
    ''' every direction is flipped: for [ItemNo ascending, ItemCost descending], True gives " ORDER
    ''' BY  T2.[ItemNo],  TM1.[ItemCost] DESC" and False gives " ORDER BY  T2.[ItemNo] DESC,
    ''' TM1.[ItemCost]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim TempResult As String = ""
        Dim Str As String = ""
        If ListOrder.Count > 0 Then
            Str = " ORDER BY "
        End If
        Dim Current As OrderAttribute
        For Each Current In ListOrder
            If Current.OrderAttributeAscending = AscendingOrder Then
                TempResult &= Str & " " & Current.OrderAttributeString
            Else
                TempResult &= Str & " " & Current.OrderAttributeString & " DESC"
            End If
            ' After the first entry, each later entry is prefixed with a comma instead of ORDER
            ' BY.
            Str = ", "
        Next
        Return TempResult
    End Function
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column expression is resolved once, when the attribute is created.
            OrderAttributeString = vwReportItemDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = vwReportItemDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Changing the filter takes effect at the next Open, where filterString is inserted
            ' into the WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Iitemprice()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.ItemNo, True))
    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' Called after the reader and connection are closed, so the DataStore is released last.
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
        lV9strCate = ""
        lV10strTyp = ""
        lV11strAlt = ""
        lV12strDes = ""
        lV13strCat = ""
        ' The slot is consulted when there is no transaction, or when the current one came from
        ' the slot, so an explicitly set transaction survives repeated opens.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Assigning through the property sets daTransactionFromSlot to False, so the next line
            ' must run after this one to mark the value as slot-sourced.
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub
End Class
