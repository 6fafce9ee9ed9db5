' Reads the order lines of one sale order for one item into the iSaleOrderItem table of a typed
' data set, joining each line to iItem to add ItemNo and ItemDescription. Callers pass both ids to
' Fill or FillPage, or use the parameterless overloads, which read the ids kept in
' fillDataParameters by SetFillParameters or set by a caller on the array from GetFillParameters.
' Each fill first runs Initialize, then takes a connection for the current transaction and
' rebuilds the ORDER BY text from Order. executePrivate then builds and runs the SELECT and copies
' each reader row into a new data set row. Filter text goes ahead of the key conditions in both
' the row query and the count query, and the data store is disposed when each call ends.
Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data

''' <summary>
''' Implements IDataAdapter for reading only: Update throws, table mappings are not used, and the
''' schema and mapping actions are fixed values.
''' </summary>
Public Class vwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter
  Implements IDataAdapter, IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter

  ''' <summary>
  ''' Target set of the current fill, where AddRowIsaleorderitem adds rows; the DataSet dispatchers
  ''' may point it at a temporary set that is merged afterwards.
  ''' </summary>
  Private vwSaleOrderItemBySaleOrderIDAndItemIDSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
  ''' <summary>
  ''' Transaction handed to the data store when a connection is taken; Nothing lets Initialize fetch
  ''' one from the thread slot.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
  ''' on each fill rather than keeping the earlier value.
  ''' </summary>
  Private daTransactionFromSlot As Boolean
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      ' Setting a transaction directly marks it as the caller's, so Initialize keeps it and does
      ' not replace it from the slot.
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' Raw text given to Filter; filterString holds the form returned by the query helper, which both
  ''' queries place right after WHERE.
  ''' </summary>
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String

  ''' <summary>
  ''' ORDER BY text built from Order, rebuilt on every fill so changes made to Order after
  ''' construction take effect.
  ''' </summary>
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList
  ''' <summary>
  ''' Entries must be OrderAttribute objects, because GetOrderString converts each element to that
  ''' type when it loops.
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
  ''' Index 0 holds SaleOrderID and index 1 ItemID; the parameterless Fill and FillPage parse both
  ''' values as Int64.
  ''' </summary>
  Private fillDataParameters() As DbParameter

  Private rowiSaleOrderItem As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet.iSaleOrderItemRow

  Private m_RecordCount As Integer
  Private m_SaleOrderItemQty As Int32
  Private m_SaleOrderItemPickedQty As Int32
  ''' <summary>
  ''' Ids bound to the row query in executePrivate; the Fill and FillPage overloads that take ids
  ''' set them from their arguments.
  ''' </summary>
  Private AV8longSal As Int64
  Private AV9longIte As Int64
  Private m_SaleOrderItemID As Int64
  Private m_SaleOrderID As Int64
  Private m_ItemID As Int64
  Private scmdbuf As String
  Private m_WhereString As String
  Private sWhereSep As String
  ''' <summary>
  ''' Set by the reader helpers for each column of the current row; a True flag makes that column
  ''' DBNull in the data set row.
  ''' </summary>
  Private m__SaleOrderItemIDIsNull As Boolean
  Private m__SaleOrderIDIsNull As Boolean
  Private m__ItemIDIsNull As Boolean
  Private m__ItemNoIsNull As Boolean
  Private m__ItemDescriptionIsNull As Boolean
  Private m__SaleOrderItemQtyIsNull As Boolean
  Private m__SaleOrderItemPickedQtyIsNull As Boolean
  Private m_ItemNo As String
  Private m_ItemDescription As String

  ''' <summary>
  ''' One store per adapter for SQL Server, using the configured connection string and the same
  ''' thread slot name that Initialize reads; Cleanup disposes it at the end of each call.
  ''' </summary>
  Private dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager

  ''' <summary>
  ''' Both query methods build their commands on this connection, which is taken again for the
  ''' current transaction on every call.
  ''' </summary>
  Private connDefault As Deklarit.Data.ReadWriteConnection

  'start of select statement for iSaleOrderItem
  Private cmiSaleOrderItemSelect1 As Deklarit.Data.ReadWriteCommand
  ''' <summary>
  ''' Reader for the COUNT query; the Select2 pair below serves the row query.
  ''' </summary>
  Private iSaleOrderItemSelect1 As IDataReader
  Private cmiSaleOrderItemSelect2 As Deklarit.Data.ReadWriteCommand
  Private iSaleOrderItemSelect2 As IDataReader

#Region "Constructors"
  ''' <summary>
  ''' Sets the default sort so Order and orderString are ready before the first fill.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    Init_order_Isaleorderitem()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub
#End Region 'Constructors


#Region "Subclasses"
  ''' <summary>
  ''' Each value indexes attributeNames, so the members must stay in the same order as that array.
  ''' </summary>
  Public Enum Attribute As Integer
    SaleOrderItemID
    SaleOrderID
    ItemID
    ItemNo
    ItemDescription
    SaleOrderItemQty
    SaleOrderItemPickedQty
  End Enum

  ''' <summary>
  ''' Entries whose direction matches AscendingOrder are written plain; the others get DESC.
  ''' Passing False therefore gives the reversed sort. With the default order, True gives " ORDER
  ''' BY  TM1.[ItemID],  TM1.[SaleOrderItemID]" and False gives " ORDER BY  TM1.[ItemID] DESC,
  ''' TM1.[SaleOrderItemID] DESC". An empty list gives "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim strDBString As String = ""
    Dim strConcat As String = ""
    Dim anOrder As OrderAttribute
    If ListOrder.Count > 0 Then
      strConcat = " ORDER BY "
    End If
    For Each anOrder In ListOrder
      If anOrder.OrderAttributeAscending = AscendingOrder Then
        strDBString = strDBString & strConcat & " " & anOrder.OrderAttributeString
      Else
        strDBString = strDBString & strConcat & " " & anOrder.OrderAttributeString & " DESC"
      End If
      ' After the first entry the separator becomes a comma, so ORDER BY appears only once.
      strConcat = ", "
    Next
    Return strDBString
  End Function

  ''' <summary>
  ''' One sort key; OrderAttributeString is the qualified column looked up from attributeNames when
  ''' the key is created.
  ''' </summary>
  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String
    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub
    ''' <summary>
    ''' Omitting the direction gives an ascending key.
    ''' </summary>
    Public Sub New(ByVal orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub
  End Class

#End Region 'Subclasses

#Region "IDataAdapter methods"
  ''' <summary>
  ''' The setters below ignore the value, so these actions can't be changed.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection is returned on each read, so mappings added to it have no effect.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      Dim mappings As New DataTableMappingCollection
      Return mappings
    End Get
  End Property

  ''' <summary>
  ''' Builds no schema and reads no database; it returns the tables the set already holds.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function

  ''' <summary>
  ''' Saving changes back through this adapter is not supported.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
    Throw New InvalidOperationException
  End Function
#End Region 'IDataAdapter methods

#Region "IDataAdapterDispatcher methods"
  ' Dispatch method for DataSet Fill
  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer
    ' A data set of another type is filled through a temporary typed set and then merged into
    ' it.
    vwSaleOrderItemBySaleOrderIDAndItemIDSet = TryCast(dataSet, vwSaleOrderItemBySaleOrderIDAndItemIDDataSet)
    If Not vwSaleOrderItemBySaleOrderIDAndItemIDSet Is Nothing Then
      Return Fill(vwSaleOrderItemBySaleOrderIDAndItemIDSet)
    Else
      vwSaleOrderItemBySaleOrderIDAndItemIDSet = New vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
      Fill(vwSaleOrderItemBySaleOrderIDAndItemIDSet)
      dataSet.Merge(vwSaleOrderItemBySaleOrderIDAndItemIDSet)
      ' The temporary set starts empty, so its row count equals the rows read by this call.
      Return vwSaleOrderItemBySaleOrderIDAndItemIDSet.iSaleOrderItem.Rows.Count
    End If
  End Function
  ' Dispatch method for IDataAdapter Fill
  Private Function FillIDataAdapter(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill
    Return Me.Fill(dataSet)
  End Function
  ' Dispatch method for list/view interface
  Private Function FillListIvwSaleOrderItemBySaleOrderIDAndItemID(ByVal dataSet As DataSet) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.Fill
    Return Me.Fill(dataSet)
  End Function
  ' Dispatch method for DataSet FillPage
  Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.FillPage
    vwSaleOrderItemBySaleOrderIDAndItemIDSet = TryCast(dataSet, vwSaleOrderItemBySaleOrderIDAndItemIDDataSet)
    If Not vwSaleOrderItemBySaleOrderIDAndItemIDSet Is Nothing Then
      Return FillPage(vwSaleOrderItemBySaleOrderIDAndItemIDSet, startRow, maxRows)
    Else
      vwSaleOrderItemBySaleOrderIDAndItemIDSet = New vwSaleOrderItemBySaleOrderIDAndItemIDDataSet
      FillPage(vwSaleOrderItemBySaleOrderIDAndItemIDSet, startRow, maxRows)
      dataSet.Merge(vwSaleOrderItemBySaleOrderIDAndItemIDSet)
      ' The result is 0 on both paths, as the typed FillPage returns 0.
      Return 0
    End If
  End Function
#End Region 'IDataAdapterDispatcher methods

#Region "Fill methods"

  ''' <summary>
  ''' Throws ArgumentException when neither SetFillParameters nor GetFillParameters has created the
  ''' parameter array.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.Fill
    If Not fillDataParameters Is Nothing Then
      Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()))
    Else
      Throw New ArgumentException
    End If
    Return 0
  End Function

  Public Overridable Overloads Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.FillPage
    If Not fillDataParameters Is Nothing Then
      FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
    Else
      Throw New ArgumentException
    End If
    Return 0
  End Function


  ''' <summary>
  ''' Returns the rows added by this call, not the table total: with 3 rows already in
  ''' iSaleOrderItem and 5 after the read, it returns 2.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal longSaleOrderID As Int64, ByVal longItemID As Int64) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.Fill
    Initialize()
    ' Must follow Initialize, which may replace daCurrentTransaction with the one from the thread
    ' slot.
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwSaleOrderItemBySaleOrderIDAndItemIDSet = dataSet
    SetFillParameters(longSaleOrderID, longItemID)
    AV8longSal = longSaleOrderID
    AV9longIte = longItemID
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    Dim rowsBefore As Integer = dataSet.iSaleOrderItem.Rows.Count
    Try
      ' Start 0 and maxRows -1 choose the unpaged query, and the read loop never hits its row
      ' limit.
      executePrivate(0, -1)
    Finally
      Cleanup()
    End Try
    Return dataSet.iSaleOrderItem.Rows.Count - rowsBefore
  End Function

  ''' <summary>
  ''' startRow counts from zero, and a negative maxRows reads every matching row. The return value
  ''' is always 0, not a row count.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As vwSaleOrderItemBySaleOrderIDAndItemIDDataSet, ByVal longSaleOrderID As Int64, ByVal longItemID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.FillPage
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwSaleOrderItemBySaleOrderIDAndItemIDSet = dataSet
    SetFillParameters(longSaleOrderID, longItemID)
    AV8longSal = longSaleOrderID
    AV9longIte = longItemID
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    Try
      executePrivate(startRow, maxRows)
    Finally
      Cleanup()
    End Try
    Return 0
  End Function
#End Region 'Fill methods

#Region "GetRecordCount methods"
  ''' <summary>
  ''' Initialize is not called here, so the count uses whatever transaction the adapter already
  ''' holds.
  ''' </summary>
  Public Overridable Function GetRecordCount(ByVal longSaleOrderID As Int64, ByVal longItemID As Int64) As Integer Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.GetRecordCount
    Try
      SetFillParameters(longSaleOrderID, longItemID)
      Return GetInternalRecordCount(longSaleOrderID, longItemID)
    Finally
      Cleanup()
    End Try
  End Function
  Private Function GetInternalRecordCount(ByVal longSaleOrderID As Int64, ByVal longItemID As Int64) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' The count applies Filter and the key conditions. The inner join counts only lines whose
    ' item exists in iItem.
    Dim whereString As String = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[SaleOrderID] = @longSaleOrderID)"
    ' Same join and WHERE text as the row query, so the count matches the rows an unpaged Fill
    ' would read.
    scmdbuf = "SELECT COUNT(*) FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & whereString & "  "
    cmiSaleOrderItemSelect1 = connDefault.GetCommand( _
     scmdbuf, False)
    ' Parameters are added only to a command that has none, so a command already carrying them
    ' gets no duplicates.
    If cmiSaleOrderItemSelect1.IDbCommand.Parameters.Count = 0 Then
      cmiSaleOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
      cmiSaleOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
    End If
    ' Indexes follow the Add order above: 0 is ItemID and 1 is SaleOrderID, the reverse of this
    ' method's argument order.
    cmiSaleOrderItemSelect1.SetParameter(0, longItemID)
    cmiSaleOrderItemSelect1.SetParameter(1, longSaleOrderID)
    cmiSaleOrderItemSelect1.ErrorMask = cmiSaleOrderItemSelect1.ErrorMask Or ErrorMask.NotifyNoRowsFound
    iSaleOrderItemSelect1 = cmiSaleOrderItemSelect1.FetchData
    ' A DBNull in the first column is reported as a count of 0.
    If iSaleOrderItemSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = iSaleOrderItemSelect1.GetInt32(0)
    End If
    iSaleOrderItemSelect1.Close()

    Return m_RecordCount
  End Function
#End Region

#Region "GetFillParameters methods"
  ''' <summary>
  ''' Creates the two parameters once and returns the same array each time, so values a caller sets
  ''' on it are the ids the parameterless Fill and FillPage read.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim parmSaleOrderID As DbParameter = factory.CreateParameter()
      parmSaleOrderID.ParameterName = "longSaleOrderID"
      parmSaleOrderID.DbType = DbType.Int64
      Dim parmItemID As DbParameter = factory.CreateParameter()
      parmItemID.ParameterName = "longItemID"
      parmItemID.DbType = DbType.Int64
      fillDataParameters = New DbParameter() {parmSaleOrderID, parmItemID}
    End If
    Return fillDataParameters
  End Function
#End Region 'GetFillParameters methods

#Region "SetFillParameters methods"

#End Region 'SetFillParameters methods

#Region "FillCommon methods"
  Private Sub SetFillParameters(ByVal longSaleOrderID As Int64, ByVal longItemID As Int64)
    ' Values are written on every call, and the parameterless Fill and FillPage read those.
    If fillDataParameters Is Nothing Then
      GetFillParameters()
    End If
    fillDataParameters(0).Value = longSaleOrderID
    fillDataParameters(1).Value = longItemID
  End Sub
  Public Overloads Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    'iSaleOrderItem
    Dim thisRow As Integer
    ' The text from Filter goes directly before the key conditions, and no connector is added
    ' here. Before any Filter is set, filterString is Nothing, which VB joins as empty text.
    m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[SaleOrderID] = @longSaleOrderID)"
    If maxRows >= 0 Then
      ' For the first page a TOP query is enough; for example maxRows 10 gives SELECT TOP 10 with
      ' the normal ORDER BY.
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty]  FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & ""
      Else
        If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If
        ' Later pages number the rows with ROW_NUMBER over orderString and keep a window of them.
        ' For example, startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30. ROW_NUMBER needs
        ' an ORDER BY, so this path relies on Order being non-empty.
        scmdbuf = " SELECT * FROM ( SELECT  TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
      End If
    Else
      ' A negative maxRows selects every matching row, sorted by orderString.
      scmdbuf = "SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemDescription], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty] FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & " "
    End If
    cmiSaleOrderItemSelect2 = connDefault.GetCommand( _
        scmdbuf, False)
    If cmiSaleOrderItemSelect2.IDbCommand.Parameters.Count = 0 Then
      cmiSaleOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
      cmiSaleOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", DbType.Int64))
    End If
    ' Indexes match the Add order: 0 is ItemID and 1 is SaleOrderID.
    cmiSaleOrderItemSelect2.SetParameter(0, AV9longIte)
    cmiSaleOrderItemSelect2.SetParameter(1, AV8longSal)
    cmiSaleOrderItemSelect2.ErrorMask = cmiSaleOrderItemSelect2.ErrorMask Or ErrorMask.NotifyNoRowsFound
    iSaleOrderItemSelect2 = cmiSaleOrderItemSelect2.FetchData

    thisRow = 0
    ' Columns are read before Read is called, so the reader is already on its first row when the
    ' loop starts. The loop also stops once thisRow reaches maxRows; with -1 that never happens,
    ' so all rows are read.
    Do While (cmiSaleOrderItemSelect2.HasMoreRows) AndAlso Not maxRows = thisRow
      ' Each helper returns the column value and sets the matching IsNull flag.
      m_SaleOrderItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 0, m__SaleOrderItemIDIsNull)
      m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 1, m__SaleOrderIDIsNull)
      m_ItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 2, m__ItemIDIsNull)
      m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemDescriptionIsNull)
      m_SaleOrderItemQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 5, m__SaleOrderItemQtyIsNull)
      m_SaleOrderItemPickedQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 6, m__SaleOrderItemPickedQtyIsNull)
      m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
      m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemDescriptionIsNull)
      rowiSaleOrderItem = vwSaleOrderItemBySaleOrderIDAndItemIDSet.iSaleOrderItem.NewiSaleOrderItemRow
      ' IIf evaluates both branches, which costs nothing here as each is a plain value; a column
      ' flagged null becomes DBNull.
      rowiSaleOrderItem("SaleOrderItemID") = IIf(m__SaleOrderItemIDIsNull, System.Convert.DBNull, CType(m_SaleOrderItemID, Object))
      rowiSaleOrderItem("SaleOrderID") = IIf(m__SaleOrderIDIsNull, System.Convert.DBNull, CType(m_SaleOrderID, Object))
      rowiSaleOrderItem("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, CType(m_ItemID, Object))
      rowiSaleOrderItem("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, CType(m_ItemNo, Object))
      rowiSaleOrderItem("ItemDescription") = IIf(m__ItemDescriptionIsNull, System.Convert.DBNull, CType(m_ItemDescription, Object))
      rowiSaleOrderItem("SaleOrderItemQty") = IIf(m__SaleOrderItemQtyIsNull, System.Convert.DBNull, CType(m_SaleOrderItemQty, Object))
      rowiSaleOrderItem("SaleOrderItemPickedQty") = IIf(m__SaleOrderItemPickedQtyIsNull, System.Convert.DBNull, CType(m_SaleOrderItemPickedQty, Object))
      AddRowIsaleorderitem()

      thisRow = thisRow + 1
      ' The next row's existence is stored on the command, and the loop condition reads it.
      cmiSaleOrderItemSelect2.HasMoreRows = iSaleOrderItemSelect2.Read()
    Loop

    iSaleOrderItemSelect2.Close()

    Cleanup()
  End Sub

  ''' <summary>
  ''' Each public entry point that takes ids calls this in a Finally block, so the store is disposed
  ''' even when a query throws.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  Private Sub AddRowIsaleorderitem()

    vwSaleOrderItemBySaleOrderIDAndItemIDSet.iSaleOrderItem.AddiSaleOrderItemRow(rowiSaleOrderItem)
    ' Marks the row Unchanged, so rows read from the database are not treated as new inserts.
    rowiSaleOrderItem.AcceptChanges()
  End Sub

#End Region 'FillCommon methods

#Region "Filter methods"
  ''' <summary>
  ''' The filter persists across fills until it is set again; both the count and the row query use
  ''' it.
  ''' </summary>
  Public Property Filter() As String Implements IvwSaleOrderItemBySaleOrderIDAndItemIDDataAdapter.Filter
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property
#End Region 'Filter methods

  Private Sub Init_order_Isaleorderitem()
    Order = New ArrayList
    ' Default sort is by item, ascending, then by SaleOrderItemID. Every row shares the item id,
    ' so SaleOrderItemID gives paging a fixed row sequence.
    Order.Add(New OrderAttribute(Attribute.ItemID, True))
    Order.Add(New OrderAttribute(Attribute.SaleOrderItemID, True))
  End Sub
  ''' <summary>
  ''' Qualified column for each Attribute value, in enum order; TM1 is iSaleOrderItem and T2 the
  ''' joined iItem in every query.
  ''' </summary>
  Private Shared attributeNames() As String = {"TM1.[SaleOrderItemID]", "TM1.[SaleOrderID]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemDescription]", "TM1.[SaleOrderItemQty]", "TM1.[SaleOrderItemPickedQty]"}

  ' this could be implemented as hashtable returned to the caller,
  ' but I hate weakly typed stuff
  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    ' The enum value indexes the array directly, so a value outside the enum range throws
    ' IndexOutOfRangeException.
    Return attributeNames(attribute)
  End Function

  ''' <summary>
  ''' Runs at the start of each Fill and FillPage. It clears the row buffers and ids from an earlier
  ''' call and settles the transaction before a connection is taken.
  ''' </summary>
  Private Sub Initialize()

    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


    AV8longSal = 0
    AV9longIte = 0
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0
    sWhereSep = ""
    m__SaleOrderItemIDIsNull = False
    m_SaleOrderItemID = 0
    m__SaleOrderIDIsNull = False
    m_SaleOrderID = 0
    m__ItemIDIsNull = False
    m_ItemID = 0
    m__ItemNoIsNull = False
    m_ItemNo = ""
    m__ItemDescriptionIsNull = False
    m_ItemDescription = ""
    m__SaleOrderItemQtyIsNull = False
    m_SaleOrderItemQty = 0
    m__SaleOrderItemPickedQtyIsNull = False
    m_SaleOrderItemPickedQty = 0

    ' With no transaction set, the one stored in the thread's named slot is used. This is the
    ' same slot name the data store was created with.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' Must come after the assignment, because the Transaction setter clears this flag.
      daTransactionFromSlot = True
    End If
  End Sub


End Class
