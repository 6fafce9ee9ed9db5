' Loads rows of the iAssemblyItems table that match one assembly id and one item id into the typed
' dataset vwAssemblyItemsByAssemblyIDItemIDDataSet, and counts such rows. Every fill path ends in
' the keyed Fill or FillPage. That method resets state with Initialize and opens a connection from
' the DataStore. It then stores the keys in the cached parameter array and in AV8longAss and
' AV9longIte, rebuilds the ORDER BY text from Order and runs executePrivate. executePrivate builds
' the SQL, reads each row and adds it to the dataset. The overloads without keys reuse the values
' an earlier call left in the parameter array, while the IDataAdapter members for schema, mappings
' and updates return fixed values or throw InvalidOperationException.
Option Strict On
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.VisualBasic
Imports System.Threading
Imports Deklarit.Utils.ResourceManager


Public Class vwAssemblyItemsByAssemblyIDItemIDDataAdapter
  Implements System.Data.IDataAdapter
  Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter

  ''' <summary>
  ''' The typed dataset being filled; each Fill or FillPage sets it, and executePrivate and
  ''' AddRowIassemblyitems add rows to it.
  ''' </summary>
  Dim vwAssemblyItemsByAssemblyIDItemIDSet As vwAssemblyItemsByAssemblyIDItemIDDataSet

  ''' <summary>
  ''' Transaction handed to GetReadWriteConnection; daTransactionFromSlot records whether it came
  ''' from the thread's data slot rather than from the Transaction property.
  ''' </summary>
  Private daCurrentTransaction As System.Data.IDbTransaction
  Private daTransactionFromSlot As Boolean
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList

  ''' <summary>
  ''' Sets the default sort and precomputes both order strings; Fill and FillPage rebuild them, so
  ''' these values matter only until the first query.
  ''' </summary>
  Public Sub New()
    Init_order_Iassemblyitems()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  Public Property Transaction() As IDbTransaction
  Get
    Return daCurrentTransaction
  End Get
  Set(ByVal Value As IDbTransaction)
    daCurrentTransaction = Value
    ' Clearing the flag marks the transaction as caller-owned, so Initialize will not replace it
    ' with the slot value.
    daTransactionFromSlot = False
  End Set
  End Property

  ''' <summary>
  ''' Elements must be OrderAttribute instances of this class: GetOrderString converts each one in
  ''' its For Each and throws InvalidCastException on any other type, and a Nothing list fails at
  ''' its Count check.
  ''' </summary>
  Public Property Order() As ArrayList
  Get
    Return Me.orderArray
  End Get
  Set(ByVal Value As ArrayList)
    Me.orderArray = Value
  End Set
  End Property

  ''' <summary>
  ''' Builds the ORDER BY clause from the attribute list. AscendingOrder = False flips every
  ''' attribute's direction. Example: the default list [ItemID ascending, AssemblyItemID
  ''' ascending] gives " ORDER BY  TM1.[ItemID],  TM1.[AssemblyItemID]" for True and " ORDER BY
  ''' TM1.[ItemID] DESC,  TM1.[AssemblyItemID] DESC" for False. An empty list gives "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim sReturn As String, sSep As String
    Dim OrderAttr As vwAssemblyItemsByAssemblyIDItemIDDataAdapter.OrderAttribute

    sReturn = "" : sSep = ""
    If ListOrder.Count > 0 Then
      sSep = " ORDER BY "
    End If

    For Each OrderAttr In ListOrder
      If OrderAttr.OrderAttributeAscending = AscendingOrder Then
        sReturn = sReturn & sSep & " " & OrderAttr.OrderAttributeString
      Else
        sReturn = sReturn & sSep & " " & OrderAttr.OrderAttributeString & " DESC"
      End If
      sSep = ", "
    Next

    Return (sReturn)
  End Function

  Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
  Get
    ' The setter discards its value, so the getter always reports Passthrough.
    Return System.Data.MissingMappingAction.Passthrough
  End Get
  Set(ByVal Value As MissingMappingAction)
  End Set
  End Property

  Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
  Get
    ' Same pattern: any assigned value is dropped and Ignore is always returned.
    Return System.Data.MissingSchemaAction.Ignore
  End Get
  Set(ByVal Value As MissingSchemaAction)
  End Set
  End Property

  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
  Get
    ' A new empty collection is built on every read, so mappings added through this property are
    ' not kept.
    Dim dtm As New DataTableMappingCollection()
    Return dtm
  End Get
  End Property

  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
    ' Copies the dataset's existing tables into an array without reading schema from the database
    ' and ignores schemaType; with no tables the upper bound is -1, giving an empty array.
    Dim adt(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(adt, 0)
    Return adt
  End Function

  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Throw New InvalidOperationException
  End Function

  ''' <summary>
  ''' Cached parameter array shared by GetFillParameters, SetFillParameters and the key-less Fill
  ''' and FillPage overloads; index 0 holds the assembly id and index 1 the item id.
  ''' </summary>
  Private fillDataParameters As DbParameter()

  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    ' Built once with the SqlClient provider factory and then returned as the same array, so
    ' values a caller assigns here are the ones the key-less overloads later parse. These
    ' parameters are never bound to the SQL commands, which create their own.
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim paramlongAssemblyID As DbParameter = factory.CreateParameter()
      paramlongAssemblyID.ParameterName = "longAssemblyID"
      paramlongAssemblyID.DbType = DbType.Int64

      Dim paramlongItemID As DbParameter = factory.CreateParameter()
      paramlongItemID.ParameterName = "longItemID"
      paramlongItemID.DbType = DbType.Int64

      fillDataParameters = New DbParameter() {paramlongAssemblyID, paramlongItemID}
    End If

    Return fillDataParameters
  End Function


  ''' <summary>
  ''' The cache is created when needed, and the keys are stored in it on every call.
  ''' </summary>
  Private Sub SetFillParameters(ByVal longAssemblyID As Long, ByVal longItemID As Long)
    If fillDataParameters Is Nothing Then
      GetFillParameters()
    End If
    fillDataParameters(0).Value = longAssemblyID
    fillDataParameters(1).Value = longItemID

  End Sub
  
  ''' <summary>
  ''' Initialize resets AV8longAss and AV9longIte to 0, so the keys must be assigned after it and
  ''' before executePrivate. The order strings are rebuilt here, so changes to Order after
  ''' construction take effect. Cleanup runs even when the
  ''' query fails.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal longAssemblyID As Long, ByVal longItemID As Long) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.Fill
    ' Initialize runs before the connection is opened because it decides which transaction
    ' GetReadWriteConnection receives.
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwAssemblyItemsByAssemblyIDItemIDSet = dataSet

    SetFillParameters(longAssemblyID, longItemID)

    AV8longAss = longAssemblyID
    AV9longIte = longItemID
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    ' The return value is the number of rows this call added, found by comparing counts: 3 rows
    ' before and 5 after returns 2.
    Dim rowsBefore As Integer = dataSet.iAssemblyItems.Rows.Count
    Try
      ' startRow 0 with maxRows -1 selects every matching row without paging.
      executePrivate(0, -1)
    Finally
      Cleanup()
    End Try
    Return dataSet.iAssemblyItems.Rows.Count - rowsBefore
  End Function

  ''' <summary>
  ''' Same steps as the keyed Fill, but passes the page bounds to executePrivate and returns 0
  ''' whatever was added.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal longAssemblyID As Long, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.FillPage
    Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwAssemblyItemsByAssemblyIDItemIDSet = dataSet

    SetFillParameters(longAssemblyID, longItemID)

    AV8longAss = longAssemblyID
    AV9longIte = longItemID
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    Try
      executePrivate(startRow,maxRows)
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts every row matching both keys and Filter.
  ''' </summary>
  Public Overridable Function GetRecordCount(ByVal longAssemblyID As Long, ByVal longItemID As Long) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.GetRecordCount
    ' Does not call Initialize, so the transaction used is whatever the last fill or Transaction
    ' assignment left; it also stores the keys for later key-less fills.
    Dim GetRecordCountValue As Integer
    Try
      SetFillParameters(longAssemblyID, longItemID)
      GetRecordCountValue = GetInternalRecordCount(longAssemblyID, longItemID)
    Finally
      Cleanup()
    End Try
    Return GetRecordCountValue
  End Function

  Private Function GetInternalRecordCount(ByVal longAssemblyID As Long, ByVal longItemID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' filterString is joined straight onto the key conditions with no separator, so a non-empty
    ' filter must carry its own joining operator.
    Dim countCondition As String = " WHERE " & filterString & "  ([ItemID] = @longItemID) AND ([AssemblyID] = @longAssemblyID)"
    scmdbuf = "SELECT COUNT(*) FROM [iAssemblyItems] TM1" & countCondition & "  "
    cmiAssemblyItemsSelect1 = connDefault.GetCommand(scmdbuf, False)
    ' Parameters are added only when the command has none, so a command already carrying them gets
    ' no duplicates; index 0 is @longItemID and 1 is @longAssemblyID, the reverse of
    ' fillDataParameters.
    If cmiAssemblyItemsSelect1.IDbCommand.Parameters.Count = 0 Then
      cmiAssemblyItemsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", System.Data.DbType.Int64))
      cmiAssemblyItemsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyID", System.Data.DbType.Int64))
    End If
    cmiAssemblyItemsSelect1.SetParameter(0, longItemID)
    cmiAssemblyItemsSelect1.SetParameter(1, longAssemblyID)
    cmiAssemblyItemsSelect1.ErrorMask = cmiAssemblyItemsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.MoreThanOneRowAffected
    iAssemblyItemsSelect1 = cmiAssemblyItemsSelect1.FetchData()
    ' COUNT(*) yields one row; a DBNull there is still mapped to 0.
    If iAssemblyItemsSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = iAssemblyItemsSelect1.GetInt32(0)
    End If
    iAssemblyItemsSelect1.Close()
    Return m_RecordCount
  End Function

  ''' <summary>
  ''' A typed set is filled directly; any other DataSet gets a temporary typed set that is filled,
  ''' merged into it, and whose row count is returned.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.Fill
    vwAssemblyItemsByAssemblyIDItemIDSet = TryCast(dataSet, vwAssemblyItemsByAssemblyIDItemIDDataSet)
    If Not vwAssemblyItemsByAssemblyIDItemIDSet Is Nothing Then
      Return Fill(vwAssemblyItemsByAssemblyIDItemIDSet)
    Else
      vwAssemblyItemsByAssemblyIDItemIDSet = New vwAssemblyItemsByAssemblyIDItemIDDataSet
      Fill(vwAssemblyItemsByAssemblyIDItemIDSet)
      dataSet.Merge(vwAssemblyItemsByAssemblyIDItemIDSet)
      Return vwAssemblyItemsByAssemblyIDItemIDSet.iAssemblyItems.Rows.Count
    End If
  End Function

  ''' <summary>
  ''' Same routing as Fill(DataSet) with the page bounds passed through; the merge path returns 0.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.FillPage
    vwAssemblyItemsByAssemblyIDItemIDSet = TryCast(dataSet, vwAssemblyItemsByAssemblyIDItemIDDataSet)
    If Not vwAssemblyItemsByAssemblyIDItemIDSet Is Nothing Then
      Return FillPage(vwAssemblyItemsByAssemblyIDItemIDSet, startRow, maxRows)
    Else
      vwAssemblyItemsByAssemblyIDItemIDSet = New vwAssemblyItemsByAssemblyIDItemIDDataSet
      FillPage(vwAssemblyItemsByAssemblyIDItemIDSet, startRow, maxRows)
      dataSet.Merge(vwAssemblyItemsByAssemblyIDItemIDSet)
      Return 0
    End If
  End Function

  Public Overridable Function Fill(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.Fill
    ' Keys come from the cached parameters, so a keyed call or an assignment to both parameter
    ' values must come first; with no cache this throws ArgumentException, and a parameter whose
    ' Value is still Nothing fails in ToString.
    If Not fillDataParameters Is Nothing Then
      Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()))
    Else
      Throw New System.ArgumentException()
    End If
    Return 0
  End Function

  Public Overridable Function FillPage(ByVal dataSet As vwAssemblyItemsByAssemblyIDItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.FillPage
    If Not fillDataParameters Is Nothing Then
      FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
    Else
      Throw New System.ArgumentException()
    End If
    Return 0
  End Function

  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim sWhereString As String

    ' Rebuilt on every call; filterString goes directly before the key conditions.
    m_WhereString = " WHERE " & filterString & "  (TM1.[ItemID] = @longItemID) AND (TM1.[AssemblyID] = @longAssemblyID)"

    ' Three query shapes: maxRows below 0 reads everything, startRow 0 with a limit uses TOP, and
    ' a non-zero start numbers rows with ROW_NUMBER over the current order and keeps a window.
    ' Example: startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30.
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[AssemblyItemID], TM1.[AssemblyItemQuantity], TM1.[ItemID], TM1.[AssemblyID]  FROM [iAssemblyItems] TM1" & m_WhereString & "" & orderString & ""
      Else
        sWhereString = m_WhereString.TrimEnd(" "c)
        If String.Compare(sWhereString, "") = 0 Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If

        ' ROW_NUMBER needs an ORDER BY, so this branch relies on Order being non-empty;
        ' orderString already begins with ORDER BY.
        scmdbuf = " SELECT * FROM ( SELECT  TM1.[AssemblyItemID], TM1.[AssemblyItemQuantity], TM1.[ItemID], TM1.[AssemblyID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM [iAssemblyItems] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT TM1.[AssemblyItemID], TM1.[AssemblyItemQuantity], TM1.[ItemID], TM1.[AssemblyID] FROM [iAssemblyItems] TM1" & m_WhereString & "" & orderString & " "
    End If
    cmiAssemblyItemsSelect2 = connDefault.GetCommand(scmdbuf, False)
    If cmiAssemblyItemsSelect2.IDbCommand.Parameters.Count = 0 Then
      cmiAssemblyItemsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", System.Data.DbType.Int64))
      cmiAssemblyItemsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyID", System.Data.DbType.Int64))
    End If
    ' AV9longIte and AV8longAss, set by Fill after Initialize, feed @longItemID and
    ' @longAssemblyID in that index order.
    cmiAssemblyItemsSelect2.SetParameter(0, AV9longIte)
    cmiAssemblyItemsSelect2.SetParameter(1, AV8longAss)
    cmiAssemblyItemsSelect2.ErrorMask = cmiAssemblyItemsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.MoreThanOneRowAffected
    iAssemblyItemsSelect2 = cmiAssemblyItemsSelect2.FetchData()
    Dim iteration As Integer = 0
    ' Each row is read before Read is called, so the loop depends on FetchData leaving the reader
    ' on the first row and setting HasMoreRows. The counter stops after maxRows rows; with maxRows
    ' -1 it never matches, so every row is read.
    While cmiAssemblyItemsSelect2.HasMoreRows AndAlso iteration <> maxRows
      m_AssemblyItemID = dsDefault.Db.GetInt64(iAssemblyItemsSelect2, 0, m__AssemblyItemIDIsNull)
      m_AssemblyItemQuantity = dsDefault.Db.GetInt32(iAssemblyItemsSelect2, 1, m__AssemblyItemQuantityIsNull)
      m_ItemID = dsDefault.Db.GetInt64(iAssemblyItemsSelect2, 2, m__ItemIDIsNull)
      m_AssemblyID = dsDefault.Db.GetInt32(iAssemblyItemsSelect2, 3, m__AssemblyIDIsNull)
      rowiAssemblyItems = CType(vwAssemblyItemsByAssemblyIDItemIDSet.iAssemblyItems.NewiAssemblyItemsRow(), vwAssemblyItemsByAssemblyIDItemIDDataSet.iAssemblyItemsRow)
      ' Only AssemblyItemID and AssemblyItemQuantity are written to the row; when a null flag is
      ' set, DBNull is stored in place of the value.
      rowiAssemblyItems.Item("AssemblyItemID") = IIf(m__AssemblyItemIDIsNull, CType(Convert.DBNull, Object), m_AssemblyItemID)
      rowiAssemblyItems.Item("AssemblyItemQuantity") = IIf(m__AssemblyItemQuantityIsNull, CType(Convert.DBNull, Object), m_AssemblyItemQuantity)
      AddRowIassemblyitems()
      iteration += 1
      cmiAssemblyItemsSelect2.HasMoreRows = iAssemblyItemsSelect2.Read()
    End While
    iAssemblyItemsSelect2.Close()
    ' Cleanup disposes the data store here as well as in the caller's Finally block.
    Cleanup()
  End Sub
  Private Sub AddRowIassemblyitems()
    vwAssemblyItemsByAssemblyIDItemIDSet.iAssemblyItems.AddiAssemblyItemsRow(rowiAssemblyItems)
    ' AcceptChanges marks the new row Unchanged, so loaded rows are not treated as pending
    ' inserts.
    rowiAssemblyItems.AcceptChanges()
  End Sub

  ''' <summary>
  ''' Ordinals index attributeNames, so members and array entries must stay in the same order.
  ''' </summary>
  Public Enum Attribute
      ItemID
      AssemblyItemID
      AssemblyItemQuantity
  End Enum

  ''' <summary>
  ''' One sort key: the attribute, its direction, and the column text looked up from attributeNames
  ''' at construction.
  ''' </summary>
  Public Class OrderAttribute
      Public OrderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String

      Public Sub New(ByVal orderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)

        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = orderAttributeAscending
        Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
      End Sub

    Public Sub New(ByVal orderAttributeName As vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute)

        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = True
        Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
    End Sub
  End Class

  ''' <summary>
  ''' Stores the raw condition and the derived text that executePrivate and GetRecordCount put
  ''' after WHERE.
  ''' </summary>
  Public Property Filter() As String Implements IvwAssemblyItemsByAssemblyIDItemIDDataAdapter.Filter
  Get
  Return Me.filterCondition
  End Get
  Set(ByVal Value As String)
    Me.filterCondition = Value
    Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
  End Set
  End Property
  ''' <summary>
  ''' Default sort is ItemID ascending, then AssemblyItemID ascending. Every row shares the item
  ''' id, so AssemblyItemID gives paging a fixed row sequence.
  ''' </summary>
  Private Sub Init_order_Iassemblyitems()
    Order = New ArrayList
    Order.Add(New vwAssemblyItemsByAssemblyIDItemIDDataAdapter.OrderAttribute(vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute.ItemID, True))
    Order.Add(New vwAssemblyItemsByAssemblyIDItemIDDataAdapter.OrderAttribute(vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute.AssemblyItemID, True))
  End Sub

  ''' <summary>
  ''' Column text with the TM1 alias used in every query, indexed by Attribute ordinal.
  ''' </summary>
  Private Shared attributeNames() As String = _
   New String() { "TM1.[ItemID]", _
                  "TM1.[AssemblyItemID]", _
                  "TM1.[AssemblyItemQuantity]" _
}

  Public Shared Function GetAttributeName(ByVal attribute As vwAssemblyItemsByAssemblyIDItemIDDataAdapter.Attribute) As String
    Return attributeNames(CInt(attribute))
  End Function

  ''' <summary>
  ''' Key values bound by executePrivate; Initialize zeroes them and Fill or FillPage sets them
  ''' afterwards.
  ''' </summary>
  Dim AV8longAss As Long
  Dim AV9longIte As Long
  Dim rowiAssemblyItems    As vwAssemblyItemsByAssemblyIDItemIDDataSet.iAssemblyItemsRow

  Private m_RecordCount As Integer
  Private m_AssemblyItemQuantity As Integer
  Private m_AssemblyID As Integer
  Private m_AssemblyItemID As Int64
  Private m_ItemID As Int64
  Private scmdbuf As String
  Private m_WhereString As String
  Private sWhereSep As String
  Private m__AssemblyItemIDIsNull As Boolean
  Private m__AssemblyItemQuantityIsNull As Boolean
  Private m__ItemIDIsNull As Boolean
  Private m__AssemblyIDIsNull As Boolean
  ''' <summary>
  ''' One data store per adapter, created at construction from the configured connection string and
  ''' the transaction slot name; Cleanup disposes it after each fill or count.
  ''' </summary>
  Private dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  Dim resourceManager As System.Resources.ResourceManager 
  Dim resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  ''' <summary>
  ''' Select1 runs the count query and Select2 the row query.
  ''' </summary>
  Private cmiAssemblyItemsSelect1 As ReadWriteCommand
  Private iAssemblyItemsSelect1 As IDataReader
  Private cmiAssemblyItemsSelect2 As ReadWriteCommand
  Private iAssemblyItemsSelect2 As IDataReader

  ''' <summary>
  ''' Resets per-call state. When no transaction was set explicitly, the one stored in the thread's
  ''' named data slot is used.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    AV8longAss = 0
    AV9longIte = 0
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0
    sWhereSep = ""

    m__AssemblyItemIDIsNull = false
    m_AssemblyItemID = 0

    m__AssemblyItemQuantityIsNull = false
    m_AssemblyItemQuantity = 0

    m__ItemIDIsNull = false
    m_ItemID = 0

    m__AssemblyIDIsNull = false
    m_AssemblyID = 0


    ' A Nothing slot value leaves Transaction Nothing, so the next call reads the slot again.
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      daTransactionFromSlot = True
    End If
  End Sub

  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub
End Class
