' Loads iLot rows whose LotDescription equals a given lot name into the iLot table of a
' vwLotByLotNameDataSet, either all at once or one page at a time. Each Fill or FillPage call
' first runs Initialize to reset the query state and pick up the thread's transaction. It then
' takes a connection from the shared DataStore, stores the name in AV8strLotN and rebuilds the
' order strings from Order. executePrivate builds the SQL from Filter, the lot-name test and the
' ORDER BY text, then reads rows through a DataStore command and adds each one with its changes
' accepted. The untyped DataSet overloads fill a new typed set and merge it, and the overloads
' without a name reuse the name held in the fill parameter array.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Reflection
Imports System.Collections
Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports Deklarit
Imports Deklarit.Data

Public Class vwLotByLotNameDataAdapter
  Implements IDataAdapter, IvwLotByLotNameDataAdapter

  ''' <summary>
  ''' Target set for the current fill; executePrivate and AddRowiLot write into its iLot table.
  ''' </summary>
  Private vwLotByLotNameSet As vwLotByLotNameDataSet

  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on every
  ''' fill; setting Transaction clears it and keeps the caller's transaction.
  ''' </summary>
  Private daTransactionFromSlot As Boolean

  ''' <summary>
  ''' filterCondition keeps the raw Filter text, while filterString is the form spliced into every
  ''' WHERE clause.
  ''' </summary>
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList

  ''' <summary>
  ''' Built lazily by GetFillParameters; slot 0 holds the last lot name and backs the Fill and
  ''' FillPage overloads that take no name.
  ''' </summary>
  Private fillDataParameters() As DbParameter
  Private rowiLot As vwLotByLotNameDataSet.iLotRow
  Dim m_RecordCount As Integer
  Dim m_TopRowCount As Integer
  Dim m_LotID As Int64
  Dim scmdbuf As String
  Dim m_WhereString As String
  Dim sWhereSep As String
  Dim m__LotIDIsNull As Boolean
  Dim m__LotDescriptionIsNull As Boolean
  Dim AV8strLotN As String
  Dim m_LotDescription As String

  ''' <summary>
  ''' One DataStore per adapter, created with the instance; Cleanup disposes it after each fill or
  ''' count.
  ''' </summary>
  Dim dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

  Dim resourceManager, resourceManagerTables As System.Resources.ResourceManager
  Dim connDefault As Deklarit.Data.ReadWriteConnection



  Dim cmiLotSelect1 As ReadWriteCommand
  Dim iLotSelect1 As IDataReader


  Dim cmiLotSelect2 As ReadWriteCommand
  Dim iLotSelect2 As IDataReader


  ''' <summary>
  ''' Order starts empty, so Fill's query carries no ORDER BY and pages follow LotID until
  ''' Order is set.
  ''' </summary>
  Public Sub New()
    Init_order_Ilot()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  ''' <summary>
  ''' One ORDER BY entry; its column text is looked up in attributeNames at construction, so it
  ''' always matches the Attribute passed in.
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
  ''' Setting a value marks it as explicit, so Initialize will not replace it with the thread's slot
  ''' transaction.
  ''' </summary>
  Public Property Transaction As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property

  Public Property Order As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' An empty list gives an empty string. An entry whose ascending flag matches AscendingOrder is
  ''' emitted plain, otherwise with DESC, so passing False yields the reversed order. For one LotID
  ''' entry marked descending, True gives " ORDER BY  TM1.[LotID] DESC" and False gives " ORDER BY
  ''' TM1.[LotID]".
  ''' </summary>
  Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim orderAttribute As OrderAttribute
    Dim orderList As String = ""
    Dim sep As String = ""

    If (ListOrder.Count > 0) Then
      sep = " ORDER BY "
    End If

    For Each orderAttribute In ListOrder
      If (orderAttribute.OrderAttributeAscending = AscendingOrder) Then
        orderList &= sep & " " & orderAttribute.OrderAttributeString
      Else
        orderList &= sep & " " & orderAttribute.OrderAttributeString & " DESC"
      End If

      sep = ", "
    Next

    Return orderList
  End Function


  ''' <summary>
  ''' The setters here discard the value; the getters always return Passthrough and Ignore.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection on every read, so mappings added through it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim Result As New DataTableMappingCollection
      Return Result
    End Get
  End Property

  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
    ' A VB array bound is the upper index, so this has Count slots, one per table.
    Dim schemaArray(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(schemaArray, 0)
    Return schemaArray
  End Function

  ''' <summary>
  ''' The adapter only reads; Update always throws.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Throw New InvalidOperationException()
  End Function


  ''' <summary>
  ''' Created once, with a single String parameter named strLotName, then cached; later calls return
  ''' the same array, including any Value stored by SetFillParameters.
  ''' </summary>
  Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
  If (fillDataParameters Is Nothing) Then
    Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

    Dim param1 As DbParameter = factory.CreateParameter()

    param1.ParameterName = "strLotName"
    param1.DbType = DbType.String
      fillDataParameters = New DbParameter() {param1}
  End If
  Return fillDataParameters
  End Function

  ''' <summary>
  ''' The array is created when it does not exist yet, and every call stores the value.
  ''' The fill queries take the lot name from AV8strLotN, not from this array.
  ''' </summary>
  Private Sub SetFillParameters(ByVal strLotName As System.String)
    If (fillDataParameters Is Nothing) Then
      GetFillParameters()
    End If
    fillDataParameters(0).Value = strLotName
  End Sub

  ''' <summary>
  ''' Initialize runs before the connection is taken so the thread's transaction can be picked up.
  ''' The order strings are rebuilt so changes to Order since construction apply.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As vwLotByLotNameDataSet, ByVal strLotName As System.String) As Integer Implements IvwLotByLotNameDataAdapter.Fill
    Me.Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwLotByLotNameSet = dataSet
    SetFillParameters(strLotName)
    AV8strLotN = strLotName
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)

    ' The table is not cleared first, so the row count from before the fill makes the return value
    ' just the rows added: 3 existing rows and 8 after gives 5.
    Dim rowsBefore As Integer = dataSet.iLot.Rows.Count
    Try
      ' startRow 0 with maxRows -1 selects the unpaged branch in executePrivate, and the read loop
      ' never counts down to -1, so all matching rows load.
      Me.executePrivate(0, -1)
    Finally
      Me.Cleanup()
    End Try
    Return dataSet.iLot.Rows.Count - rowsBefore
  End Function


  Public Overridable Overloads Function FillPage(ByVal dataSet As vwLotByLotNameDataSet, ByVal strLotName As System.String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLotByLotNameDataAdapter.FillPage
    Me.Initialize()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    vwLotByLotNameSet = dataSet
    SetFillParameters(strLotName)
    AV8strLotN = strLotName
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)

    Try
      Me.executePrivate(startRow, maxRows)
    Finally
      Me.Cleanup()
    End Try
    ' Always returns 0, whatever number of rows was added.
    Return 0
  End Function


  Public Overridable Function GetRecordCount(ByVal strLotName As System.String) As Integer Implements IvwLotByLotNameDataAdapter.GetRecordCount
    Try
      ' Storing the name here lets a later fill without a name reuse it.
      SetFillParameters(strLotName)
      GetRecordCount = Me.GetInternalRecordCount(strLotName)

    Finally
      Me.Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Counts the rows that Filter and the lot name select, using the same WHERE text as
  ''' executePrivate; executePrivate calls it to size a page.
  ''' </summary>
  Private Function GetInternalRecordCount(ByVal strLotName As System.String) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           Dim whereStringRecordCount As String
           whereStringRecordCount = " WHERE " + filterString + "  [LotDescription] = @strLotName"
           scmdbuf = "SELECT COUNT(*) FROM [iLot] TM1" + whereStringRecordCount + "  "
           cmiLotSelect1 = connDefault.GetCommand(scmdbuf, False)

            ' The parameter is added only when the command has none, so a command that already
            ' carries it is not given a second one.
            If cmiLotSelect1.IDbCommand.Parameters.Count = 0 Then
                          cmiLotSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLotName", DbType.String, 50))
            End If

            cmiLotSelect1.SetParameter(0, strLotName)
            cmiLotSelect1.ErrorMask = cmiLotSelect1.ErrorMask Or ErrorMask.NotFound


iLotSelect1 = cmiLotSelect1.FetchData()
' A NULL count is read as 0.
If (iLotSelect1.IsDBNull(0)) Then
  m_RecordCount = 0
Else
  m_RecordCount = iLotSelect1.GetInt32(0)
End If
iLotSelect1.Close()

Return m_RecordCount
  End Function


#Region "Fill Functions"
  ' --- checks for vwLotByLotNameDataSet ---

  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwLotByLotNameDataAdapter.Fill
    ' A typed set is filled in place. Any other DataSet gets a fresh typed set whose rows are
    ' merged into it, and the return value is that set's row count.
    vwLotByLotNameSet = TryCast(dataSet, vwLotByLotNameDataSet)
    If Not vwLotByLotNameSet Is Nothing Then
      Return Fill(vwLotByLotNameSet)
    Else
      vwLotByLotNameSet = New vwLotByLotNameDataSet
      Fill(vwLotByLotNameSet)
      dataSet.Merge(vwLotByLotNameSet)
      Return vwLotByLotNameSet.iLot.Rows.Count
    End If
  End Function


  Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLotByLotNameDataAdapter.FillPage
    ' Routes like Fill, but both branches return 0, as the typed FillPage does.
    vwLotByLotNameSet = TryCast(dataSet, vwLotByLotNameDataSet)
    If Not vwLotByLotNameSet Is Nothing Then
      Return FillPage(vwLotByLotNameSet, startRow, maxRows)
    Else
      vwLotByLotNameSet = New vwLotByLotNameDataSet
      FillPage(vwLotByLotNameSet, startRow, maxRows)
      dataSet.Merge(vwLotByLotNameSet)
      Return 0
    End If
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As vwLotByLotNameDataSet) As Integer Implements IvwLotByLotNameDataAdapter.Fill
    ' Uses the name from the last SetFillParameters; with no parameter array at all it throws
    ' ArgumentException.
    If (Not (fillDataParameters) Is Nothing) Then
      Return Fill(dataSet, fillDataParameters(0).Value.ToString)
    Else
      Throw New ArgumentException()
    End If
    Return 0
  End Function

  Public Overridable Overloads Function FillPage(ByVal dataSet As vwLotByLotNameDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwLotByLotNameDataAdapter.FillPage
    If (Not (fillDataParameters) Is Nothing) Then
      FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
    Else
      Throw New ArgumentException()
    End If
    Return 0
  End Function
#End Region

#Region "Execute Functions"
  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

           ' filterString sits between WHERE and the lot-name test, so the count, the page and the
           ' inner selects all apply the same filter.
           m_WhereString = " WHERE " + filterString + "  TM1.[LotDescription] = @strLotName"
        ' A negative maxRows means no paging: the Else branch selects every match in Order.
        If maxRows >= 0 Then
    ' TOP and NOT IN must see the same order for pages not to overlap, so LotID is used when Order
    ' is empty; this replaces orderString until the next fill rebuilds it.
    If orderString = "" Then orderString = " ORDER BY TM1.[LotID]"

    ' The first page needs no skip, only TOP maxRows.
    If startRow = 0 Then
              scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[LotID], TM1.[LotDescription] FROM [iLot]" & " TM1" & m_WhereString + "" + orderString + ""

    Else


    ' m_WhereString was just set to a non-empty WHERE clause, so this comparison chooses AND to
    ' join the NOT IN test.
    If System.String.Compare(m_WhereString.TrimEnd(New Char() {" "c}), "".TrimEnd(New Char() {" "c}), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
        sWhereSep = " WHERE "
    Else
        sWhereSep = " AND "
    End If

           Dim llRecount As Integer
           ' The recount applies Filter. With 25 rows, startRow 20 and maxRows 10 the result is
           ' 5. With 15 rows it is 0, and no query runs.
           llRecount = GetInternalRecordCount(AV8strLotN)
           m_TopRowCount = IIf(llRecount >= (startRow + maxRows), maxRows, IIf(llRecount >= startRow, llRecount - startRow, 0))

           If m_TopRowCount = 0 Then
             Exit Sub
           End If
           ' The innermost select takes the first startRow ids in Order. The middle one takes
           ' the next maxRows ids, and the outer one reloads those rows and orders them. Without
           ' an Order, TOP picks rows in no defined order, so the pages then follow LotID.
           scmdbuf = "SELECT TM1.[LotID], TM1.[LotDescription] FROM [iLot]" & " TM1" & " WHERE TM1.[LotID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[LotID] " & " FROM [iLot]" & " TM1" & m_WhereString + "" + sWhereSep & "TM1.[LotID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[LotID] " & " FROM [iLot]" & " TM1" & m_WhereString + "" + orderString & ")" & orderString & ")" & orderString + ""
    End If
    Else
           scmdbuf = "SELECT TM1.[LotID], TM1.[LotDescription] FROM [iLot]" & " TM1" & m_WhereString + "" + orderString + " "
    End If
           cmiLotSelect2 = connDefault.GetCommand(scmdbuf, False)

           If cmiLotSelect2.IDbCommand.Parameters.Count = 0 Then
                       cmiLotSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLotName", DbType.String, 50))
           End If

           cmiLotSelect2.SetParameter(0, AV8strLotN)
           cmiLotSelect2.ErrorMask = cmiLotSelect2.ErrorMask Or ErrorMask.NotFound


iLotSelect2 = cmiLotSelect2.FetchData
Dim localGetCount As Integer = 0

' Values are read before Read advances, so each pass takes the row that is current on entry. The
' count stops at maxRows; with maxRows -1 only the end of the rows stops it. With startRow 0 and
' maxRows 10, at most 10 rows are added.
While cmiLotSelect2.HasMoreRows And localGetCount <> maxRows
  m_LotID = dsDefault.Db.GetInt64(iLotSelect2, 0, m__LotIDIsNull)
  m_LotDescription = dsDefault.Db.GetString(iLotSelect2, 1, m__LotDescriptionIsNull)
  rowiLot = vwLotByLotNameSet.iLot.NewiLotRow()
  ' Only LotID is copied into the new row, and a NULL id becomes DBNull.
  rowiLot.Item("LotID") = IIf(m__LotIDIsNull = True, Convert.DBNull, m_LotID)
  AddRowiLot()
  localGetCount += 1
  cmiLotSelect2.HasMoreRows = iLotSelect2.Read
End While
iLotSelect2.Close()

Me.Cleanup()

  End Sub

  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

''' <summary>
''' AcceptChanges leaves the added row Unchanged, so the set does not treat fetched rows as pending
''' inserts.
''' </summary>
Private Sub AddRowiLot()
  vwLotByLotNameSet.iLot.AddiLotRow(rowiLot)
  rowiLot.AcceptChanges()
End Sub
#End Region

  ''' <summary>
  ''' The setter converts the condition into filterString through QueryHelper, and the next fill or
  ''' count uses it.
  ''' </summary>
  Public Property Filter As String Implements IvwLotByLotNameDataAdapter.Filter
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  Private Sub Init_order_Ilot()
    Order = New ArrayList()


  End Sub


  ''' <summary>
  ''' attributeNames is indexed by the Attribute value, so each enum member needs an entry at its
  ''' own position.
  ''' </summary>
  Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function

  Enum Attribute As Integer
    LotID

  End Enum

  ''' <summary>
  ''' Position 0 matches Attribute.LotID.
  ''' </summary>
  Private Shared attributeNames() As String = { _
    "TM1.[LotID]"}


#Region "Initialization code"
  ''' <summary>
  ''' Resets the per-query fields. It then fetches the transaction stored in the thread's named slot
  ''' when none was set or the current one came from that slot.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

    AV8strLotN = ""
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0
    sWhereSep = ""
    m_TopRowCount = 0
    m__LotIDIsNull = False
    m_LotID = 0
    m__LotDescriptionIsNull = False
    m_LotDescription = ""

    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      ' The Transaction setter clears daTransactionFromSlot, so the flag must be set back to True
      ' after the assignment to mark the slot origin.
      daTransactionFromSlot = True
    End If
  End Sub
#End Region

End Class
