' Loads purchase order item rows, joined to their item and their purchase order, from SQL Server
' into the iPurchaseOrderItem table of a vwPurchaseOrderItemDataSet. Rows are filtered by a
' purchase order number pattern, a closed flag and a positive item quantity. Each public Fill or
' FillPage overload ends in the parameterized Fill or FillPage, which resets per-call fields in
' Initialize, opens a connection and runs executePrivate. executePrivate builds one of three
' SELECT forms, copies each record into instance fields and then into a new accepted row.
' GetRecordCount runs a COUNT over the same joins and conditions, and the Order list supplies the
' ORDER BY text for the row queries.
Option Strict Off

Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Resources
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Data.DotNet
Imports Deklarit.Utils


Public Class vwPurchaseOrderItemDataAdapter
  Implements System.Data.IDataAdapter
  Implements IvwPurchaseOrderItemDataAdapter
  ''' <summary>
  ''' Target of the current fill; set by every Fill or FillPage overload before executePrivate adds
  ''' rows to it.
  ''' </summary>
  Private vwPurchaseOrderItemSet As vwPurchaseOrderItemDataSet
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction was taken from the thread's named data slot rather than
  ''' assigned through Transaction, so Initialize knows it may replace it.
  ''' </summary>
  Private daTransactionFromSlot As Boolean
  Private filterCondition As String
  Private filterString As String
  ''' <summary>
  ''' Not read anywhere in this class; filterString holds the text actually placed into queries.
  ''' </summary>
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList
  ''' <summary>
  ''' Cached provider parameters holding the last purchase order number and closed flag, which lets
  ''' the parameterless Fill and FillPage overloads repeat the previous criteria.
  ''' </summary>
  Private fillDataParameters As DbParameter()
  Private rowiPurchaseOrderItem As vwPurchaseOrderItemDataSet.iPurchaseOrderItemRow
  ''' <summary>
  ''' Scratch fields for one row being read; Initialize resets them before each fill so no value
  ''' carries over from the previous call.
  ''' </summary>
  Private m_RecordCount As Integer
  Private m_PurchaseOrderItemQty As Integer
  Private m_PurchaseOrderItemReceivedQty As Integer
  Private m_PurchaseOrderItemID As Long
  Private m_PurchaseOrderID As Long
  Private m_ItemID As Long
  Dim scmdbuf As String
  Dim m_WhereString As String
  Dim sWhereSep As String
  Dim AV9blnIsCl As Boolean
  Dim m__PurchaseOrderItemIDIsNull As Boolean
  Dim m__PurchaseOrderIDIsNull As Boolean
  Dim m__PurchaseOrderNoIsNull As Boolean
  Dim m__ItemIDIsNull As Boolean
  Dim m__ItemNoIsNull As Boolean
  Dim m__ItemDescriptionIsNull As Boolean
  Dim m__PurchaseOrderItemQtyIsNull As Boolean
  Dim m__PurchaseOrderItemReceivedQtyIsNull As Boolean
  Dim m__PurchaseOrderIsClosedIsNull As Boolean
  Dim m_PurchaseOrderIsClosed As Boolean
  Dim AV8strPurc As String
  Dim lV8strPurc As String
  Dim m_PurchaseOrderNo As String
  Dim m_ItemNo As String
  Dim m_ItemDescription As String
  Dim dsDefault As DataStore
  Dim resourceManager As System.Resources.ResourceManager
  Dim resourceManagerTables As System.Resources.ResourceManager
  Dim connDefault As ReadWriteConnection
  Dim cmiPurchaseOrderItemSelect1 As ReadWriteCommand
  Dim iPurchaseOrderItemSelect1 As IDataReader
  Dim cmiPurchaseOrderItemSelect2 As ReadWriteCommand
  Dim iPurchaseOrderItemSelect2 As IDataReader

  Sub New()
    ' Configures the SQL Server 2005 handler with the configured connection string and the
    ' transaction slot name used by Initialize.
    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Init_order_Ipurchaseorderitem()
    ' Builds the default ORDER BY strings now; Fill and FillPage rebuild them, so edits to Order
    ' made after construction still take effect.
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)
  End Sub

  ''' <summary>
  ''' Assigning a transaction marks it as explicit, so Initialize keeps it instead of reloading one
  ''' from the thread slot.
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

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' With the default order and AscendingOrder True this returns " ORDER BY  TM1.[PurchaseOrderID],
  ''' T2.[ItemNo]". With False, every attribute whose flag differs gains " DESC", which reverses the
  ''' whole sort. An empty list yields an empty string, so no ORDER BY clause is emitted.
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim sOrderByString As String = ""
    Dim sPrefix As String = ""
    If ListOrder.Count > 0 Then
      sPrefix = " ORDER BY "
    End If
    Dim o As OrderAttribute
    For Each o In ListOrder
      If o.OrderAttributeAscending = AscendingOrder Then
        sOrderByString &= sPrefix & " " & o.OrderAttributeString
      Else
        sOrderByString &= sPrefix & " " & o.OrderAttributeString & " DESC"
      End If
      ' After the first attribute the separator becomes a comma, so " ORDER BY " appears only
      ' once.
      sPrefix = ", "
    Next
    Return sOrderByString
  End Function


  Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      ' The setter ignores its value, so the adapter always reports pass-through mapping.
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      ' A new empty collection is returned on each call, so mappings added to it are not kept.
      Dim tableMapping As New DataTableMappingCollection
      Return tableMapping
    End Get
  End Property

  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
    ' Returns the tables already present in the DataSet without reading any schema from the
    ' database.
    Dim dataTables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(dataTables, 0)
    Return dataTables
  End Function

  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
    ' The adapter is read-only; rows are loaded with AcceptChanges, so nothing pending would be
    ' written anyway.
    Throw New InvalidOperationException
  End Function

  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    ' Parameters are created once through the SqlClient provider factory and then reused; index 0
    ' is the order number and index 1 the closed flag, which SetFillParameters and the
    ' parameterless Fill rely on.
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim parameter1 As DbParameter = factory.CreateParameter
      parameter1.ParameterName = "strPurchaseOrderNo"
      parameter1.DbType = DbType.String
      Dim parameter2 As DbParameter = factory.CreateParameter
      parameter2.ParameterName = "blnIsClosed"
      parameter2.DbType = DbType.Boolean
      fillDataParameters = New DbParameter() {parameter1, parameter2}
    End If
    Return fillDataParameters
  End Function

  Private Sub SetFillParameters(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean)
    If fillDataParameters Is Nothing Then
      ' Ensures the cached array exists before values are written into it.
      GetFillParameters()
    End If
    fillDataParameters(0).Value = strPurchaseOrderNo
    fillDataParameters(1).Value = blnIsClosed
  End Sub

  ''' <summary>
  ''' Returns only the rows this call added. For example, if the table held 5 rows and 12 match, the
  ''' result is 12, not 17.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer Implements IvwPurchaseOrderItemDataAdapter.Fill
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwPurchaseOrderItemSet = dataSet
    SetFillParameters(strPurchaseOrderNo, blnIsClosed)
    ' executePrivate reads the criteria from these fields, not from its arguments, so they must be
    ' set before it runs.
    AV8strPurc = strPurchaseOrderNo
    AV9blnIsCl = blnIsClosed
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)
    Dim rowsBefore As Integer = dataSet.iPurchaseOrderItem.Rows.Count
    Try
      ' A maxRows of -1 makes the read loop's count test never match, so every matching record is
      ' loaded.
      executePrivate(0, -1)
    Finally
      Cleanup()
    End Try
    Return dataSet.iPurchaseOrderItem.Rows.Count - rowsBefore
  End Function

  Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemDataSet, ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemDataAdapter.FillPage
    Initialize()
    ' FillPage follows the same setup as Fill but passes the caller's window to executePrivate.
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwPurchaseOrderItemSet = dataSet
    SetFillParameters(strPurchaseOrderNo, blnIsClosed)
    AV8strPurc = strPurchaseOrderNo
    AV9blnIsCl = blnIsClosed
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)
    Try
      executePrivate(startRow, maxRows)
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts matching rows without loading them, which suits paging together with FillPage.
  ''' </summary>
  Public Overridable Function GetRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer Implements IvwPurchaseOrderItemDataAdapter.GetRecordCount
    Try
      SetFillParameters(strPurchaseOrderNo, blnIsClosed)
      Return GetInternalRecordCount(strPurchaseOrderNo, blnIsClosed)
    Finally
      Cleanup()
    End Try
  End Function
  Private Function GetInternalRecordCount(ByVal strPurchaseOrderNo As String, ByVal blnIsClosed As Boolean) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' This query uses alias TM1 and takes Filter but not Order.
    Dim sCondition As String = " WHERE " & filterString & "  (T3.[PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND (TM1.[PurchaseOrderItemQty] > 0) AND (T3.[PurchaseOrderIsClosed] = @blnIsClosed)"
    scmdbuf = "SELECT COUNT(*) FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " & _
"INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderID] = TM1.[PurchaseOrderID])" & sCondition & "  "
    cmiPurchaseOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)
    ' A command reused from the connection may already carry its parameters, so they are added
    ' only when it has none.
    If cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", System.Data.DbType.[String], 50))
      cmiPurchaseOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", System.Data.DbType.[Boolean]))
    End If
    ' Trailing spaces are trimmed and the value is padded with '%' to 50 characters. "PO12"
    ' becomes "PO12" followed by 46 '%' wildcards, so inside LIKE '%' + @p + '%' it still matches
    ' any order number containing PO12.
    lV8strPurc = StringUtil.PadRight(StringUtil.RTrim(strPurchaseOrderNo), 50, "%")
    cmiPurchaseOrderItemSelect1.SetParameter(0, lV8strPurc)
    cmiPurchaseOrderItemSelect1.SetParameter(1, blnIsClosed)
    cmiPurchaseOrderItemSelect1.ErrorMask = cmiPurchaseOrderItemSelect1.ErrorMask Or (ErrorMask.DkUntilFirstData)
    iPurchaseOrderItemSelect1 = cmiPurchaseOrderItemSelect1.FetchData
    ' A NULL count is treated as zero.
    If iPurchaseOrderItemSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = iPurchaseOrderItemSelect1.GetInt32(0)
    End If
    iPurchaseOrderItemSelect1.Close()
    Return m_RecordCount
  End Function

  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPurchaseOrderItemDataAdapter.Fill
    ' A typed DataSet is filled directly. Any other DataSet receives the rows through a temporary
    ' typed set and Merge, and the returned value is the temporary set's row count.
    vwPurchaseOrderItemSet = TryCast(dataSet, vwPurchaseOrderItemDataSet)
    If vwPurchaseOrderItemSet IsNot Nothing Then
      Return (Fill(vwPurchaseOrderItemSet))
    Else
      vwPurchaseOrderItemSet = New vwPurchaseOrderItemDataSet
      Fill(vwPurchaseOrderItemSet)
      dataSet.Merge(vwPurchaseOrderItemSet)
      Return vwPurchaseOrderItemSet.iPurchaseOrderItem.Rows.Count
    End If
  End Function

  Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemDataAdapter.FillPage
    vwPurchaseOrderItemSet = TryCast(dataSet, vwPurchaseOrderItemDataSet)
    If vwPurchaseOrderItemSet IsNot Nothing Then
      Return (FillPage(vwPurchaseOrderItemSet, startRow, maxRows))
    Else
      vwPurchaseOrderItemSet = New vwPurchaseOrderItemDataSet
      FillPage(vwPurchaseOrderItemSet, startRow, maxRows)
      dataSet.Merge(vwPurchaseOrderItemSet)
      Return Nothing
    End If
  End Function

  Public Overridable Function Fill(ByVal dataSet As vwPurchaseOrderItemDataSet) As Integer Implements IvwPurchaseOrderItemDataAdapter.Fill
    If fillDataParameters IsNot Nothing Then
      ' Reuses the criteria stored by the last parameterized call. The parameter values must
      ' already be assigned, because they are converted back with ToString and Boolean.Parse.
      Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()))
    Else
      ' Without cached parameters there are no criteria to repeat, so the call is rejected.
      Throw New ArgumentException
    End If
    Return Nothing
  End Function

  Public Overridable Function FillPage(ByVal dataSet As vwPurchaseOrderItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPurchaseOrderItemDataAdapter.FillPage
    If fillDataParameters IsNot Nothing Then
      ' The result of the inner FillPage is not passed on; this overload returns 0 whatever was
      ' loaded.
      FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
    Else
      Throw New ArgumentException
    End If
    Return Nothing
  End Function

  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE " & filterString & "  (T3.[PurchaseOrderNo] like '%' + @strPurchaseOrderNo + '%') AND (TM1.[PurchaseOrderItemQty] > 0) AND (" & _
"T3.[PurchaseOrderIsClosed] = @blnIsClosed)"
    ' Three query shapes exist: TOP n for a first page, a ROW_NUMBER window for later pages, and
    ' an unbounded select when maxRows is negative.
    If maxRows >= 0 Then
      If startRow = 0 Then
        Dim maxes As [String] = maxRows.ToString()
        ' For the first page TOP limits the server-side result to maxRows rows, ordered by
        ' orderString.
        Me.scmdbuf = "SELECT TOP " & maxes & "  TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2" & _
    ".[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty], T3.[PurchaseOrderIsClosed] " & _
    " FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderI" & _
    "D] = TM1.[PurchaseOrderID])" & m_WhereString + "" & orderString & ""
      Else
        If String.Compare(m_WhereString.TrimEnd(New Char() {" "c}), "".TrimEnd(New Char() {" "c}), False, CultureInfo.CurrentCulture) = 0 Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If
        ' ROW_NUMBER numbers rows in Order sequence, and the outer query keeps the requested
        ' window. startRow 20 with maxRows 10 keeps DK_PAGENUM 21 through 30. orderString already
        ' holds the ORDER BY keyword that OVER requires.
        Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2." & _
    "[ItemDescription], TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty], T3.[PurchaseOrderIsClosed], ROW_NUMBER() OVER " & _
    " ( " & orderString & " ) AS DK_PAGENUM  " & _
          " FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrder" & _
    "ID] = TM1.[PurchaseOrderID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & startRow + 1 & " AND " & startRow + maxRows
      End If
    Else
      Me.scmdbuf = "SELECT TM1.[PurchaseOrderItemID], TM1.[PurchaseOrderID], T3.[PurchaseOrderNo], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], " & _
  "TM1.[PurchaseOrderItemQty], TM1.[PurchaseOrderItemReceivedQty], T3.[PurchaseOrderIsClosed] " & _
      "FROM (([iPurchaseOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [iPurchaseOrder] T3 ON T3.[PurchaseOrderI" & _
  "D] = TM1.[PurchaseOrderID])" & m_WhereString + "" & orderString + " "
    End If
    cmiPurchaseOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)
    If cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
      cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPurchaseOrderNo", System.Data.DbType.[String], 50))
      cmiPurchaseOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsClosed", System.Data.DbType.[Boolean]))
    End If
    ' Applies the same '%' padding as the count query so both return the same set of rows.
    lV8strPurc = StringUtil.PadRight(StringUtil.RTrim(AV8strPurc), 50, "%")
    cmiPurchaseOrderItemSelect2.SetParameter(0, lV8strPurc)
    cmiPurchaseOrderItemSelect2.SetParameter(1, AV9blnIsCl)
    cmiPurchaseOrderItemSelect2.ErrorMask = cmiPurchaseOrderItemSelect2.ErrorMask Or (ErrorMask.DkUntilFirstData)
    iPurchaseOrderItemSelect2 = cmiPurchaseOrderItemSelect2.FetchData
    Dim nCount As Integer = 0
    ' Stops when the reader is exhausted or maxRows rows have been added. With maxRows at -1 only
    ' exhaustion ends the loop.
    While cmiPurchaseOrderItemSelect2.HasMoreRows AndAlso (nCount <> maxRows)
      ' Column ordinals 0 to 8 follow the SELECT list order, which is the same in all three query
      ' forms. Each call also sets the matching IsNull flag.
      m_PurchaseOrderItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 0, m__PurchaseOrderItemIDIsNull)
      m_PurchaseOrderID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 1, m__PurchaseOrderIDIsNull)
      m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderNoIsNull)
      m_ItemID = dsDefault.Db.GetInt64(iPurchaseOrderItemSelect2, 3, m__ItemIDIsNull)
      m_ItemNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 4, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 5, m__ItemDescriptionIsNull)
      m_PurchaseOrderItemQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 6, m__PurchaseOrderItemQtyIsNull)
      m_PurchaseOrderItemReceivedQty = dsDefault.Db.GetInt32(iPurchaseOrderItemSelect2, 7, m__PurchaseOrderItemReceivedQtyIsNull)
      m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderItemSelect2, 8, m__PurchaseOrderIsClosedIsNull)
      m_ItemNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 4, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 5, m__ItemDescriptionIsNull)
      m_PurchaseOrderNo = dsDefault.Db.GetString(iPurchaseOrderItemSelect2, 2, m__PurchaseOrderNoIsNull)
      m_PurchaseOrderIsClosed = dsDefault.Db.GetBoolean(iPurchaseOrderItemSelect2, 8, m__PurchaseOrderIsClosedIsNull)
      rowiPurchaseOrderItem = vwPurchaseOrderItemSet.iPurchaseOrderItem.NewiPurchaseOrderItemRow
      ' When the flag is set, the column receives DBNull in place of the default value left in the
      ' field.
      rowiPurchaseOrderItem.Item("PurchaseOrderItemID") = IIf(m__PurchaseOrderItemIDIsNull, Convert.DBNull, m_PurchaseOrderItemID)
      rowiPurchaseOrderItem.Item("PurchaseOrderID") = IIf(m__PurchaseOrderIDIsNull, Convert.DBNull, m_PurchaseOrderID)
      rowiPurchaseOrderItem.Item("PurchaseOrderNo") = IIf(m__PurchaseOrderNoIsNull, Convert.DBNull, m_PurchaseOrderNo)
      rowiPurchaseOrderItem.Item("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
      rowiPurchaseOrderItem.Item("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
      rowiPurchaseOrderItem.Item("ItemDescription") = IIf(m__ItemDescriptionIsNull, Convert.DBNull, m_ItemDescription)
      rowiPurchaseOrderItem.Item("PurchaseOrderItemQty") = IIf(m__PurchaseOrderItemQtyIsNull, Convert.DBNull, m_PurchaseOrderItemQty)
      rowiPurchaseOrderItem.Item("PurchaseOrderItemReceivedQty") = IIf(m__PurchaseOrderItemReceivedQtyIsNull, Convert.DBNull, m_PurchaseOrderItemReceivedQty)
      AddRowIpurchaseorderitem()
      nCount = nCount + 1
      ' Advances the reader and records whether another row exists for the loop test.
      cmiPurchaseOrderItemSelect2.HasMoreRows = iPurchaseOrderItemSelect2.Read
    End While
    iPurchaseOrderItemSelect2.Close()
    Cleanup()
  End Sub

  ''' <summary>
  ''' Disposes the DataStore; every public fill and count path reaches this through a Finally block.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub


  Private Sub AddRowIpurchaseorderitem()
    vwPurchaseOrderItemSet.iPurchaseOrderItem.AddiPurchaseOrderItemRow(rowiPurchaseOrderItem)
    ' Accepting the row marks it Unchanged, so loaded rows do not appear as pending inserts in the
    ' DataSet.
    rowiPurchaseOrderItem.AcceptChanges()
  End Sub

  Public Property Filter() As String Implements IvwPurchaseOrderItemDataAdapter.Filter
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      ' Keeps the raw condition for the getter and the form returned by QueryHelper for building
      ' queries.
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  ''' <summary>
  ''' Default sort is by purchase order ID and then item number, both ascending.
  ''' </summary>
  Private Sub Init_order_Ipurchaseorderitem()
    Me.Order = New ArrayList
    Me.Order.Add(New OrderAttribute(Attribute.PurchaseOrderID, True))
    Me.Order.Add(New OrderAttribute(Attribute.ItemNo, True))
  End Sub

  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    ' Indexes attributeNames by the enum's numeric value.
    Return attributeNames(attribute)
  End Function


  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      ' Stores the qualified column text now, so GetOrderString can concatenate it without a
      ' further lookup.
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub

    Public Sub New(ByVal orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
  End Class

  ''' <summary>
  ''' Entries are listed in the same order as the Attribute members, because each member's numeric
  ''' value is used as its index. Adding a member requires adding its column here in the same
  ''' position.
  ''' </summary>
  Private Shared attributeNames() As String = {
    "TM1.[PurchaseOrderItemID]",
    "TM1.[PurchaseOrderID]",
    "T3.[PurchaseOrderNo]",
    "TM1.[ItemID]",
    "T2.[ItemNo]",
    "T2.[ItemDescription]",
    "TM1.[PurchaseOrderItemQty]",
    "TM1.[PurchaseOrderItemReceivedQty]"
    }

  Public Enum Attribute
    PurchaseOrderItemID
    PurchaseOrderID
    PurchaseOrderNo
    ItemID
    ItemNo
    ItemDescription
    PurchaseOrderItemQty
    PurchaseOrderItemReceivedQty
  End Enum

  Private Sub Initialize()
    ' Resource managers are fetched again on each fill.
    Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
    Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    Me.AV8strPurc = ""
    Me.AV9blnIsCl = False
    Me.scmdbuf = ""
    Me.m_WhereString = ""
    Me.lV8strPurc = ""
    Me.m_RecordCount = 0
    Me.sWhereSep = ""
    Me.m__PurchaseOrderItemIDIsNull = False
    Me.m_PurchaseOrderItemID = 0
    Me.m__PurchaseOrderIDIsNull = False
    Me.m_PurchaseOrderID = 0
    Me.m__PurchaseOrderNoIsNull = False
    Me.m_PurchaseOrderNo = ""
    Me.m__ItemIDIsNull = False
    Me.m_ItemID = 0
    Me.m__ItemNoIsNull = False
    Me.m_ItemNo = ""
    Me.m__ItemDescriptionIsNull = False
    Me.m_ItemDescription = ""
    Me.m__PurchaseOrderItemQtyIsNull = False
    Me.m_PurchaseOrderItemQty = 0
    Me.m__PurchaseOrderItemReceivedQtyIsNull = False
    Me.m_PurchaseOrderItemReceivedQty = 0
    Me.m__PurchaseOrderIsClosedIsNull = False
    Me.m_PurchaseOrderIsClosed = False
    ' Each fill re-reads the thread's ambient transaction unless one was assigned explicitly
    ' through Transaction.
    If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
      Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      daTransactionFromSlot = True
    End If
  End Sub

End Class
