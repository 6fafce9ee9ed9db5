' Reads rows of a four-table inner join (iTempPick, iInventoryItemTracking, iInventory and iItem)
' from SQL Server, either into a typed dataset through an IDataAdapter implementation or as a
' forward-only IDataReader. Both classes build the SELECT text by concatenating the filter clause
' that QueryHelper derives from the Filter property with an ORDER BY clause built from the Order
' list of OrderAttribute entries. The adapter's Fill and FillPage reset state, pick up a
' transaction and get a connection, then hand over to executePrivate. executePrivate reads each
' record into per-column fields and null flags, copies them into a new row, adds the row and
' accepts it, and Cleanup then disposes the data store. The reader's Open rebuilds its data store
' on every call, and Dispose closes the reader, then the connection, then the store. When the
' caller has not set a transaction, both classes take one from a named thread data slot.
Option Explicit On

Imports System.Threading
Imports Deklarit.Data

Public Class vwiTempPickDataAdapter: Implements System.Data.IDataAdapter, IvwiTempPickDataAdapter
''' <summary>
''' Dataset being filled; set by Fill or FillPage and read by executePrivate and AddRowItemppick.
''' </summary>
Private vwiTempPickSet as vwiTempPickDataset
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True when the current transaction came from the thread slot rather than the caller, so
''' Initialize fetches it again on every fill.
''' </summary>
Private daTransactionFromSlot As Boolean
''' <summary>
''' Raw filter text; filterString and filterStringCond are derived from it only in the Filter
''' setter.
''' </summary>
Private filterCondition AS String
Private filterString AS String
Private filterStringCond AS String
''' <summary>
''' ORDER BY text for the Order list as given; reverseOrderString holds the same keys with their
''' direction flipped.
''' </summary>
Private orderString AS String
private reverseOrderString AS String
Private orderArray As Arraylist
private fillDataParameters As Data.Common.DbParameter()

''' <summary>
''' Row being built for the current record; replaced with a fresh row for each record read.
''' </summary>
Private rowiTempPick As vwiTempPickDataSet.iTempPickRow

Private m_RecordCount As Integer
''' <summary>
''' Number of rows a paged read with a nonzero start row can still return, derived from the record
''' count.
''' </summary>
Private m_TopRowCount As Integer

''' <summary>
''' Values of the current record, each paired with one of the IsNull flags below.
''' </summary>
Private m_TempPickQty As Integer
Private m_TempBackOrderQty As Integer
Private m_TempPickID As Long
Private m_InventoryItemTrackingID As Long
Private m_ItemID As Long
Private m_InventoryID As Long

''' <summary>
''' SQL text of the command being built.
''' </summary>
Private scmdbuf As String

Private m_WhereString As String
''' <summary>
''' Joins the paging NOT IN condition to the filter: " WHERE " when there is no filter, " AND "
''' otherwise.
''' </summary>
Private sWhereSep As String

Private m__TempPickIDIsNull As Boolean
Private m__InventoryItemTrackingIDIsNull As Boolean
Private m__ItemIDIsNull As Boolean
Private m__ItemNoIsNull As Boolean
Private m__TempPickQtyIsNull As Boolean
Private m__TempBackOrderQtyIsNull As Boolean
Private m__InventoryIDIsNull As Boolean

Private m_ItemNo As String

Private dsDefault As DataStore
Private defaultResourceManager As System.Resources.ResourceManager
Private resourceManagerTables As System.Resources.ResourceManager
Private connDefault As ReadWriteConnection
Private cmiTempPickSelect1 As ReadWriteCommand
Private iTempPickSelect1 As IDataReader
Private cmiTempPickSelect2 As ReadWriteCommand
Private iTempPickSelect2 As IDataReader


''' <summary>
''' Creates the SQL Server data store from the configured connection string; Order starts empty, so
''' both order strings start as "".
''' </summary>
Public Sub New()
MyBase.New()

dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
Init_order_Itemppick()
orderString = GetOrderString(Me.Order, True)
reverseOrderString = GetOrderString(Me.Order, False)
End Sub

''' <summary>
''' Setting a transaction marks it as caller-supplied, so Initialize will not replace it with the
''' thread-slot transaction.
''' </summary>
Public Property Transaction() As IDBTransaction
Get
Return daCurrentTransaction
End Get
Set(ByVal Value As IDBTransaction)
daCurrentTransaction = Value
daTransactionFromSlot = False
End Set
End Property

Public Property Order() As Arraylist
Get
Return orderArray
End Get

Set(ByVal Value As Arraylist)
orderArray = Value
End Set
End Property

''' <summary>
''' Concatenates one key per OrderAttribute; a key gets " DESC" when its flag differs from
''' AscendingOrder. Example: [ItemNo ascending, TempPickQty descending] with True gives " ORDER BY
''' T4.[ItemNo],  TM1.[TempPickQty] DESC"; with False gives " ORDER BY  T4.[ItemNo] DESC,
''' TM1.[TempPickQty]". An empty list gives "".
''' </summary>
Public Overloads Shared Function GetOrderString(byval ListOrder as ArrayList, byval AscendingOrder as Boolean) as string
dim Attr as OrderAttribute
dim OrderString as string = ""
dim SeparatorOrderString as string = ""

if ListOrder.Count > 0 Then
SeparatorOrderString = " ORDER BY "
end if				

for each Attr in ListOrder
if Attr.OrderAttributeAscending = AscendingOrder Then
	OrderString = OrderString & SeparatorOrderString & " " & Attr.OrderAttributeString
else
	OrderString = OrderString & SeparatorOrderString & " " & Attr.OrderAttributeString & " DESC"
end if
SeparatorOrderString = ", "
next
return OrderString
End Function

''' <summary>
''' Always reports Passthrough; the setter ignores any value.
''' </summary>
Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
Get
Return System.Data.MissingMappingAction.Passthrough
End Get

Set(ByVal Value As System.Data.MissingMappingAction)
' no op
End Set
End Property

''' <summary>
''' Always reports Ignore; the setter ignores any value.
''' </summary>
Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
Get
Return System.Data.MissingSchemaAction.Ignore
End Get

Set(ByVal Value As System.Data.MissingSchemaAction)
'no op
End Set
End Property

' Summary:
    ' Gets a collection that provides the master mapping between a source table
    ' and a System.Data.DataTable.
    '
    ' Returns:
    ' A System.Data.Common.DataTableMappingCollection to use as the master mapping
    ' between a source table and a System.Data.DataTable.
Public overloads readonly property TableMappings as ITableMappingCollection implements IDataAdapter.TableMappings
get
' Each get returns a new empty collection, so mappings added through this property are not kept.
dim CollectionTable as new Data.Common.DataTableMappingCollection()
return CollectionTable
end get
end property

''' <summary>
''' Returns the tables the dataset already contains; schemaType is ignored and no schema is read
''' from the database.
''' </summary>
public Overloads Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
dim d(dataset.Tables.Count - 1) as DataTable
dataset.Tables.CopyTo(d, 0)
return d
end Function

''' <summary>
''' Always throws; this adapter only reads.
''' </summary>
Public Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer implements IDataAdapter.Update
throw new InvalidOperationException
End Function

Public Overloads Function GetFillParameters() As System.Data.IDataParameter() implements System.Data.IDataAdapter.GetFillParameters
' The first call caches an empty parameter array; later calls return that same array.
if fillDataParameters is nothing then
Dim factory As Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
Dim parameters() As Data.Common.DbParameter = {}
fillDataParameters = parameters
end if 
return fillDataParameters
End Function

''' <summary>
''' A typed dataset is filled directly. Any other dataset receives the rows by merging a freshly
''' filled typed dataset into it, with preserveChanges False. Both paths return 0.
''' </summary>
Overloads Public Function Fill(dataSet As System.Data.DataSet) as Integer implements System.Data.IDataAdapter.Fill, IvwiTempPickDataAdapter.Fill 
vwiTempPickSet = TryCast(dataSet, vwiTempPickDataset)
if not vwiTempPickSet is Nothing Then
return Fill(vwiTempPickSet)
else
vwiTempPickSet = New vwiTempPickDataset()
Fill(vwiTempPickSet)
dataSet.Merge(vwiTempPickSet, False)
return 0
End If
End Function

''' <summary>
''' Same typed-or-merge dispatch as Fill, passing the paging arguments through.
''' </summary>
Overloads Public Function FillPage(dataSet As System.Data.DataSet, startRow As Integer, maxRows As Integer) as Integer Implements IvwiTempPickDataAdapter.FillPage
vwiTempPickSet = TryCast(dataSet, vwiTempPickDataset)
if not vwiTempPickSet is Nothing Then
return FillPage(vwiTempPickSet, startRow, maxRows)
else
vwiTempPickSet = New vwiTempPickDataset()
FillPage(vwiTempPickSet, startRow, maxRows)
dataSet.Merge(vwiTempPickSet, False)
return 0
End If
End Function

''' <summary>
''' Initialize runs before Transaction is read so a slot transaction is picked up first. The order
''' strings are rebuilt so Order changes made after construction apply. maxRows -1 means no row
''' limit.
''' </summary>
Overloads Public Function Fill(dataSet As vwiTempPickDataSet) as Integer Implements IvwiTempPickDataAdapter.Fill
Initialize()
Dim connTransaction As IDbTransaction
connTransaction= Transaction
connDefault = dsDefault.GetReadWriteConnection(connTransaction)
vwiTempPickSet = dataSet
rowiTempPick = vwiTempPickSet.iTempPick.NewiTempPickRow()

orderString = GetOrderString(Me.Order, True)
reverseOrderString = GetOrderString(Me.Order, False)

Try
executePrivate(0, -1)
Return 0
Finally
' Runs even when the query throws, so the data store is disposed on every exit.
Cleanup()
End Try

End Function

''' <summary>
''' startRow is the number of ordered rows to skip and maxRows the most rows to add. Example:
''' startRow 20 and maxRows 10 yields rows 21 to 30.
''' </summary>
Overloads Public Function FillPage(dataSet As vwiTempPickDataSet, startRow As Integer, maxRows As Integer) as Integer Implements IvwiTempPickDataAdapter.FillPage
Initialize()

Dim connTransaction As IDbTransaction
connTransaction = Transaction
connDefault = dsDefault.GetReadWriteConnection(connTransaction)
vwiTempPickSet = dataSet
rowiTempPick = vwiTempPickSet.iTempPick.NewiTempPickRow()

orderString = GetOrderString(Me.Order, True)
reverseOrderString = GetOrderString(Me.Order, False)

Try
executePrivate(startRow, maxRows)
Return 0
Finally
Cleanup()
End Try

End Function

''' <summary>
''' Does not call Initialize, so it uses the Transaction exactly as it is currently set; the store
''' is disposed afterwards.
''' </summary>
Public Function GetRecordCount() As Integer Implements IvwiTempPickDataAdapter.GetRecordCount
Dim iRecordCount As Integer
Try
iRecordCount = GetInternalRecordCount()
Finally
Cleanup()
End Try
Return iRecordCount
End Function

Overloads Private Function GetInternalRecordCount() As Integer
'Performs the actual count
Dim connTransaction As IDbTransaction
connTransaction = Me.Transaction
connDefault = dsDefault.GetReadWriteConnection(connTransaction)
Dim whereString as string = ""

' Uses the same joins and filterString as the select, so the count matches the rows a fill would
' page over; whereString is always empty here.
scmdbuf = "SELECT COUNT(*) FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & filterString & whereString & "  "
cmiTempPickSelect1 = connDefault.GetCommand(scmdbuf, False)
cmiTempPickSelect1.ErrorMask = cmiTempPickSelect1.ErrorMask or ErrorMask.Lock

iTempPickSelect1 = cmiTempPickSelect1.FetchData()

' A NULL count is treated as 0.
If iTempPickSelect1.IsDBNull(0) then
m_RecordCount = 0
Else
m_RecordCount = iTempPickSelect1.GetInt32(0)
End If

iTempPickSelect1.Close()

Return m_RecordCount

End Function

''' <summary>
''' Chooses one of three query shapes. A negative maxRows reads everything. maxRows with startRow 0
''' uses TOP. Any other startRow uses nested TOP and NOT IN subqueries.
''' </summary>
Public Sub executePrivate(startRow As Integer, maxRows As Integer)
m_WhereString = "" & filterString & "  "

if maxRows >= 0 Then
' Paging needs a fixed order, so TempPickID becomes the default sort key when no Order was given.
if orderString = "" Then orderString = " ORDER BY TM1.[TempPickID]"
if startRow = 0 Then
	scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[TempPickID], TM1.[InventoryItemTrackingID], T3.[ItemID], T4.[ItemNo], TM1.[TempPickQty], TM1.[TempBackOrderQty], T2.[InventoryID] FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & m_WhereString & "" & orderString & ""
else
	' A filter of only spaces counts as no filter, so the NOT IN condition must open its own
	' WHERE.
	If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) then
		sWhereSep = " WHERE "
	Else
		sWhereSep = " AND "
	End If
	
	Dim iRecordCount As Integer = GetInternalRecordCount()
	' Example: startRow 20 and maxRows 10 give 10 with 40 matching rows, 5 with 25 (25 - 20), and
	' 0 with 15.
	m_TopRowCount = CInt(IIf(iRecordCount >= (startRow + maxRows), maxRows, IIf(iRecordCount >= startRow, iRecordCount - startRow, 0)))
	
	' Nothing lies past the start row, so no select runs and no rows are added.
	If m_TopRowCount = 0 Then
		Return
	End If
	' The innermost query takes the first startRow ids in order. The middle query takes the next
	' maxRows ids that are not among them. The outer query fetches full columns for those ids and
	' sorts again, because IN does not keep order.
	scmdbuf = "SELECT TM1.[TempPickID], TM1.[InventoryItemTrackingID], T3.[ItemID], T4.[ItemNo], TM1.[TempPickQty], TM1.[TempBackOrderQty], T2.[InventoryID] FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID]) WHERE TM1.[TempPickID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[TempPickID]  FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & m_WhereString & "" & sWhereSep & "TM1.[TempPickID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[TempPickID]  FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
end if
else
scmdbuf = "SELECT TM1.[TempPickID], TM1.[InventoryItemTrackingID], T3.[ItemID], T4.[ItemNo], TM1.[TempPickQty], TM1.[TempBackOrderQty], T2.[InventoryID] FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & m_WhereString & "" & orderString & " "
end if


Dim j As Integer 

cmiTempPickSelect2 = connDefault.GetCommand(scmdbuf, False)
cmiTempPickSelect2.ErrorMask = cmiTempPickSelect2.ErrorMask or ErrorMask.Lock

iTempPickSelect2 = cmiTempPickSelect2.FetchData()

j = 0
' With maxRows -1, j never equals it, so the loop runs until the reader is exhausted. The loop
' handles the current record first and advances with Read at the end.
While cmiTempPickSelect2.HasMoreRows AndAlso j <> maxRows
' The null flag filled alongside each read decides below whether DBNull or the value goes into the
' row.
m_TempPickID = dsDefault.Db.GetInt64(iTempPickSelect2, 0, m__TempPickIDIsNull)

m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTempPickSelect2, 1, m__InventoryItemTrackingIDIsNull)

m_ItemID = dsDefault.Db.GetInt64(iTempPickSelect2, 2, m__ItemIDIsNull)

m_ItemNo = dsDefault.Db.GetString(iTempPickSelect2, 3, m__ItemNoIsNull)

m_TempPickQty = dsDefault.Db.GetInt32(iTempPickSelect2, 4, m__TempPickQtyIsNull)

m_TempBackOrderQty = dsDefault.Db.GetInt32(iTempPickSelect2, 5, m__TempBackOrderQtyIsNull)

m_InventoryID = dsDefault.Db.GetInt64(iTempPickSelect2, 6, m__InventoryIDIsNull)


m_InventoryID = dsDefault.Db.GetInt64(iTempPickSelect2, 6, m__InventoryIDIsNull)

m_ItemID = dsDefault.Db.GetInt64(iTempPickSelect2, 2, m__ItemIDIsNull)
m_ItemNo = dsDefault.Db.GetString(iTempPickSelect2, 3, m__ItemNoIsNull)

' A DataRow can be added to a table only once, so each record gets a new row.
rowiTempPick = vwiTempPickSet.iTempPick.NewiTempPickRow()
rowiTempPick.Item("TempPickID") = IIf(m__TempPickIDIsNull, Convert.DBNull, m_TempPickID)
rowiTempPick.Item("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
rowiTempPick.Item("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
rowiTempPick.Item("ItemNo") = IIf(m__ItemNoIsNull, Convert.DBNull, m_ItemNo)
rowiTempPick.Item("TempPickQty") = IIf(m__TempPickQtyIsNull, Convert.DBNull, m_TempPickQty)
rowiTempPick.Item("TempBackOrderQty") = IIf(m__TempBackOrderQtyIsNull, Convert.DBNull, m_TempBackOrderQty)

AddRowItemppick()

j = j + 1
cmiTempPickSelect2.HasMoreRows = iTempPickSelect2.Read()
End While

iTempPickSelect2.Close()
		
Cleanup()

End Sub

Protected Sub Cleanup()
dsDefault.Dispose()
End Sub

''' <summary>
''' AcceptChanges leaves the added rows Unchanged instead of Added, so the dataset does not report
''' them as pending inserts.
''' </summary>
Private Sub AddRowItemppick()
vwiTempPickSet.iTempPick.AddiTempPickRow(rowiTempPick)
rowiTempPick.AcceptChanges()
End Sub



''' <summary>
''' Setting the filter recomputes filterString, which both counting and selecting append after the
''' joins; the change takes effect on the next fill or count.
''' </summary>
Public Property Filter() As String Implements IvwiTempPickDataAdapter.Filter
Get
Return filterCondition
End Get

Set(ByVal Value As String)
filterCondition = Value
filterString = QueryHelper.GetFilterString(filterCondition)
filterStringCond = QueryHelper.AddFilterString(filterCondition)
End Set
End Property

Private Sub Init_order_Itemppick()
Me.Order = New Arraylist

End Sub

''' <summary>
''' Returns the column expression for an attribute, using the enum value as the index into
''' attributeNames.
''' </summary>
Public Shared Function GetAttributeName(attribute As Attribute) As String 
Return attributeNames(attribute)
End Function

''' <summary>
''' Each value is an index into attributeNames, so the two lists must stay in the same order.
''' </summary>
Public Enum Attribute
TempPickID = 0
InventoryItemTrackingID = 1
ItemID = 2
ItemNo = 3
TempPickQty = 4
TempBackOrderQty = 5
End Enum

Private Shared attributeNames As String() = {	"TM1.[TempPickID]", 
"TM1.[InventoryItemTrackingID]", 
"T3.[ItemID]", 
"T4.[ItemNo]", 
"TM1.[TempPickQty]", 
"TM1.[TempBackOrderQty]" }

''' <summary>
''' One sort key: the column expression is looked up once in the constructor, and the direction is
''' read by GetOrderString.
''' </summary>
Public Class OrderAttribute
Public OrderAttributeName As Attribute
Public OrderAttributeAscending As Boolean
Public OrderAttributeString As String

Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
MyBase.New()
Me.OrderAttributeName = orderAttributeName
Me.OrderAttributeAscending = orderAttributeAscending
Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
End Sub

Public Sub New(orderAttributeName As Attribute)
MyBase.New()
Me.OrderAttributeName = orderAttributeName
Me.OrderAttributeAscending = True
Me.OrderAttributeString = attributeNames(Me.OrderAttributeName) 
End Sub

End Class

''' <summary>
''' Resets the per-fill fields so values from an earlier fill cannot leak into a record whose column
''' reads set only the null flag.
''' </summary>
Private Sub Initialize()
defaultResourceManager = Deklarit.Utils.ResourceManager.Instance
resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
scmdbuf = ""
m_WhereString = ""
m_RecordCount = 0
sWhereSep = ""

m_TopRowCount = 0

m__TempPickIDIsNull = false
m_TempPickID = 0
m__InventoryItemTrackingIDIsNull = false
m_InventoryItemTrackingID = 0
m__ItemIDIsNull = false
m_ItemID = 0
m__ItemNoIsNull = false
m_ItemNo = ""
m__TempPickQtyIsNull = false
m_TempPickQty = 0
m__TempBackOrderQtyIsNull = false
m_TempBackOrderQty = 0
m__InventoryIDIsNull = false
m_InventoryID = 0

' A transaction that came from the slot is re-read on every call, so a later fill on the same
' thread sees the slot's current transaction. The Transaction setter clears the flag, so it is set
' back to True afterwards.
If Transaction Is Nothing OrElse daTransactionFromSlot Then
Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
daTransactionFromSlot = True
End If
End Sub
End Class


''' <summary>
''' Streams the same joined columns as the adapter through a live IDataReader; the caller must call
''' Close or Dispose on this object so the connection and store are released.
''' </summary>
Public Class vwiTempPickDataReader : Implements IDisposable
Dim daCurrentTransaction As IDbTransaction
Dim daTransactionFromSlot As Boolean
dim filterCondition AS String
Dim filterString AS String
Dim filterStringCond AS String
Dim orderString As String
Dim reverseOrderString As String
Private orderArray As Arraylist
Private scmdbuf As String
Private m_WhereString As String
Private m_Disposed As Boolean
Private m_Closed As Boolean
Private dsDefault As DataStore

Private connDefault As ReadWriteConnection
Private cmiTempPickSelect3 As ReadWriteCommand
Private iTempPickSelect3 As IDataReader


''' <summary>
''' No data store is created here; Open creates a new one on each call.
''' </summary>
Public Sub New()
MyBase.New()
Init_order_Itemppick()
orderString = GetOrderString(Me.Order, True)
reverseOrderString = GetOrderString(Me.Order, False)
End Sub

Private sub init_reader()
' A store left by an earlier Open is released first through Dispose, which closes that reader and
' its connection.
If dsDefault IsNot Nothing Then Dispose()
Initialize()
orderString = GetOrderString(Me.Order, True)
reverseOrderString = GetOrderString(Me.Order, False)
dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
m_Disposed = False
m_Closed = True
End sub

Public Property Transaction() As IDBTransaction
Get
Return daCurrentTransaction
End Get
Set(ByVal Value As IDBTransaction)
daCurrentTransaction = Value
daTransactionFromSlot = False
End Set
End Property

''' <summary>
''' The returned reader stays open until Dispose. A transaction, whether set by the caller or taken
''' from the slot, switches the command behavior to Default instead of the configured reader
''' behavior.
''' </summary>
Public Function Open() As IDataReader
init_reader()
m_Closed = False
Dim connTransaction As IDbTransaction
connTransaction= Transaction

connDefault = dsDefault.GetReadWriteConnection(connTransaction)
' The SQL text is rebuilt on each Open, so Filter and Order changes made before the call are
' applied.
m_WhereString = "" & filterString & "  "
scmdbuf = "SELECT TM1.[TempPickID], TM1.[InventoryItemTrackingID], T3.[ItemID], T4.[ItemNo], TM1.[TempPickQty], TM1.[TempBackOrderQty], T2.[InventoryID] FROM ((([iTempPick] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID]) INNER JOIN [iInventory] T3 ON T3.[InventoryID] = T2.[InventoryID]) INNER JOIN [iItem] T4 ON T4.[ItemID] = T3.[ItemID])" & m_WhereString & " " & orderString & "  "
cmiTempPickSelect3 = connDefault.GetCommand(scmdbuf, False)
cmiTempPickSelect3.ErrorMask = cmiTempPickSelect3.ErrorMask or ErrorMask.Lock
iTempPickSelect3 = cmiTempPickSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
return iTempPickSelect3
End Function

''' <summary>
''' Setting m_Disposed first makes repeated calls do nothing. The nested Finally blocks still close
''' the connection and dispose the store when closing the reader throws.
''' </summary>
Public Overloads Sub Dispose() Implements Idisposable.Dispose
If not m_Disposed Then
m_Disposed = True
Try
	If iTempPickSelect3 IsNot Nothing Then iTempPickSelect3.Close()
Finally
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

Public Property Order() As Arraylist
Get
Return orderArray
End Get

Set(ByVal Value As Arraylist)
orderArray = Value
End Set
End Property

Public Overloads Shared Function GetOrderString(byval ListOrder as ArrayList, byval AscendingOrder as Boolean) as string
dim Attr as OrderAttribute
dim OrderString as string = ""
dim SeparatorOrderString as string = ""

if ListOrder.Count > 0 Then
SeparatorOrderString = " ORDER BY "
end if				

for each Attr in ListOrder
if Attr.OrderAttributeAscending = AscendingOrder Then
	OrderString = OrderString & SeparatorOrderString & " " & Attr.OrderAttributeString
else
	OrderString = OrderString & SeparatorOrderString & " " & Attr.OrderAttributeString & " DESC"
end if
SeparatorOrderString = ", "
next
return OrderString
End Function

Public Property Filter() As String
Get
Return filterCondition
End Get

Set(ByVal Value As String)
filterCondition = Value
filterString = QueryHelper.GetFilterString(filterCondition)
filterStringCond = QueryHelper.AddFilterString(filterCondition)
End Set
End Property

Private Sub Init_order_Itemppick()
Me.Order = New Arraylist

End Sub

Public Shared Function GetAttributeName(attribute As Attribute) As String 
Return attributeNames(attribute)
End Function

Public Enum Attribute
TempPickID = 0
InventoryItemTrackingID = 1
ItemID = 2
ItemNo = 3
TempPickQty = 4
TempBackOrderQty = 5
End Enum

Private Shared attributeNames As String() = {	"TM1.[TempPickID]", 
"TM1.[InventoryItemTrackingID]", 
"T3.[ItemID]", 
"T4.[ItemNo]", 
"TM1.[TempPickQty]", 
"TM1.[TempBackOrderQty]" }

Public Class OrderAttribute
Public OrderAttributeName As Attribute
Public OrderAttributeAscending As Boolean
Public OrderAttributeString As String

Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
MyBase.New()
Me.OrderAttributeName = orderAttributeName
Me.OrderAttributeAscending = orderAttributeAscending
Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
End Sub

Public Sub New(orderAttributeName As Attribute)
MyBase.New()
Me.OrderAttributeName = orderAttributeName
Me.OrderAttributeAscending = True
Me.OrderAttributeString = attributeNames(Me.OrderAttributeName) 
End Sub

End Class

Protected Sub Cleanup()
' The null check covers Dispose running before any Open has created a store.
If dsDefault IsNot Nothing Then dsDefault.Dispose()
End Sub

''' <summary>
''' Same transaction rule as the adapter: a slot transaction is re-read on every Open, while a
''' caller-set one is kept.
''' </summary>
Private Sub Initialize()
m_Disposed = False
m_Closed = False
scmdbuf = ""
m_WhereString = ""
If Transaction Is Nothing OrElse daTransactionFromSlot Then
Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
daTransactionFromSlot = True
End If
End Sub
End Class
