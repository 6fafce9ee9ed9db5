' Opens a forward-only reader over inventory item tracking rows whose item number, serial number,
' pallet, lot and date code contain the given texts, which have a positive quantity or checked-out
' quantity, and which sit at the given site and location. Open first releases any earlier reader,
' then builds a fresh data store, picks the transaction, assembles the SQL from the optional
' Filter fragment and the Order list, binds seven parameters and returns the reader. The caller
' reads the rows and then calls Close or Dispose, which closes the reader, the connection and the
' data store in that order.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient

Imports Deklarit.Utils
Imports Deklarit.Data

Public Class vwInventoryItemTrackingDataReader
Implements IDisposable

  ''' <summary>
  ''' Either set through the Transaction property or, if none was set, taken from the thread's
  ''' transaction slot on each Open.
  ''' </summary>
  Dim daCurrentTransaction As IDbTransaction
  Dim m_ExplicitTransaction As Boolean
  Dim filterCondition As String
  Dim filterString As String
  Dim filterStringCond As String
  Dim orderString As String
  Dim reverseOrderString As String
  Dim orderArray As ArrayList
  Dim scmdbuf As String
  Dim m_WhereString As String
  Dim m_Disposed As Boolean
  Dim m_Closed As Boolean

  ''' <summary>
  ''' Padded search texts bound to the first five parameters, kept until the next Open clears them.
  ''' </summary>
  Dim lV8strItem As String
  Dim lV9strSeri As String
  Dim lV10strPal As String
  Dim lV11strLot As String
  Dim lV12strDat As String

  Dim dsDefault As DataStore
  Dim connDefault As ReadWriteConnection
  Dim cmiInventoryItemTrackingSelect3 As ReadWriteCommand
  Dim iInventoryItemTrackingSelect3 As IDataReader

  ''' <summary>
  ''' Each value is an index into attributeNames and also the ordinal of that column in the reader
  ''' Open returns, so the enum, the array and the SELECT list must stay in the same order.
  ''' </summary>
  Public Enum Attribute
      InventoryItemTrackingSelect = 0
      InventoryItemTrackingID = 1
      InventoryID = 2
      ItemID = 3
      ItemNo = 4
      SerialNumber = 5
      PalletID = 6
      PalletDescription = 7
      LotID = 8
      LotDescription = 9
      DateCode = 10
      Quantity = 11
      CheckOutQuantity = 12
  End Enum

  ''' <summary>
  ''' Thirteen SQL column expressions using the table aliases of the query built in Open.
  ''' </summary>
  Private Shared attributeNames As String() = New String(12) _
  { _
      "T4.[InventoryItemTrackingSelect]", _
      "TM1.[InventoryItemTrackingID]", _
      "TM1.[InventoryID]", _
      "T4.[ItemID]", _
      "T6.[ItemNo]", _
      "TM1.[SerialNumber]", _
      "TM1.[PalletID]", _
      "T3.[PalletDescription]", _
      "TM1.[LotID]", _
      "T2.[LotDescription]", _
      "TM1.[DateCode]", _
      "TM1.[Quantity]", _
      "TM1.[CheckOutQuantity]" _
  }

    ''' <summary>
    ''' Sets the default sort by item number; init_reader rebuilds both order strings from Order on
    ''' every Open.
    ''' </summary>
    Sub New()
      Init_order_Iinventoryitemtracking()
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
  End Sub

  ''' <summary>
  ''' Creates a new data store each time, which Cleanup disposes, so each Open gets its own store.
  ''' </summary>
  Private Sub init_reader()
      Initialize()
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
      dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
      m_Disposed = False
      m_Closed = True
  End Sub

  ''' <summary>
  ''' A non-Nothing value stops Initialize from replacing it with the thread's slot transaction;
  ''' setting Nothing lets the next Open use the slot again.
  ''' </summary>
  Public Property Transaction() As IDbTransaction
      Get
          Return daCurrentTransaction
      End Get
      Set(ByVal Value As IDbTransaction)
          daCurrentTransaction = Value
          m_ExplicitTransaction = Not Value Is Nothing
      End Set
  End Property

  Public Function Open(ByVal strItemNo As String, ByVal strSerialNumber As String, ByVal strPallet As String, ByVal strLot As String, ByVal strDateCode As String, ByVal longSiteID As Long, ByVal longLocationID As Long) As IDataReader
      ' init_reader resets m_Disposed, so the same instance can be opened again after
      ' Dispose. A reader still open from an earlier Open is released first.
      Me.Dispose()
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' Pallet and lot come from LEFT JOINs, so rows without one have a NULL description,
      ' read as blank so that a blank pallet or lot text still finds them.
      m_WhereString = " WHERE " _
      + filterString _
      + "  (T6.[ItemNo] like '%' + @strItemNo + '%') AND (TM1.[SerialNumber] like '%' + @strSerialNumber + '%') AND (COALESCE(T3.[PalletDescription], '') like '%' + @strPallet + '%') AND (COALESCE(T2.[LotDescription], '') like '%' + @strLot + '%') AND (TM1.[DateCode] like '%' + @strDateCode + '%') AND (TM1.[Quantity] > 0 or TM1.[CheckOutQuantity] > 0) AND (T5.[SiteID] = @longSiteID) AND (T4.[LocationID] = @longLocationID)"

      ' SiteID and LocationID are selected as ordinals 13 and 14 after the thirteen Attribute
      ' columns.
      scmdbuf = "SELECT T4.[InventoryItemTrackingSelect], TM1.[InventoryItemTrackingID], TM1.[InventoryID], T4.[ItemID], T6.[ItemNo], TM1.[SerialNumber], TM1.[PalletID], T3.[PalletDescription], TM1.[LotID], T2.[LotDescription], TM1.[DateCode], TM1.[Quantity], TM1.[CheckOutQuantity], T5.[SiteID], T4.[LocationID] FROM ((((([iInventoryItemTracking] TM1 LEFT JOIN [iLot] T2 ON T2.[LotID] = TM1.[LotID]) LEFT JOIN [iPallet] T3 ON T3.[PalletID] = TM1.[PalletID]) INNER JOIN [iInventory] T4 ON T4.[InventoryID] = TM1.[InventoryID]) INNER JOIN [iLocation] T5 ON T5.[LocationID] = T4.[LocationID]) INNER JOIN [iItem] T6 ON T6.[ItemID] = T4.[ItemID])" & m_WhereString & " " & orderString & "  "


      cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)
      ' Parameters are only added to an empty collection, so a command that already holds them
      ' does not get them twice; values are then set by position 0 to 6, matching this order.
      If cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemNo", DbType.String, 50))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPallet", DbType.String, 50))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLot", DbType.String, 50))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDateCode", DbType.String, 50))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
          cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
      End If

      ' After trailing spaces are trimmed, the text is filled to 50 characters with '%'; "AB"
      ' becomes "AB" followed by 48 '%', which the LIKE still treats as "contains AB", and an
      ' empty text becomes 50 '%', matching anything.
      lV8strItem = StringUtil.PadRight(StringUtil.RTrim(strItemNo), 50, "%")
      lV9strSeri = StringUtil.PadRight(StringUtil.RTrim(strSerialNumber), 50, "%")
      lV10strPal = StringUtil.PadRight(StringUtil.RTrim(strPallet), 50, "%")
      lV11strLot = StringUtil.PadRight(StringUtil.RTrim(strLot), 50, "%")
      lV12strDat = StringUtil.PadRight(StringUtil.RTrim(strDateCode), 50, "%")
      cmiInventoryItemTrackingSelect3.SetParameter(0, lV8strItem)
      cmiInventoryItemTrackingSelect3.SetParameter(1, lV9strSeri)
      cmiInventoryItemTrackingSelect3.SetParameter(2, lV10strPal)
      cmiInventoryItemTrackingSelect3.SetParameter(3, lV11strLot)
      cmiInventoryItemTrackingSelect3.SetParameter(4, lV12strDat)
      cmiInventoryItemTrackingSelect3.SetParameter(5, longSiteID)
      cmiInventoryItemTrackingSelect3.SetParameter(6, longLocationID)

      cmiInventoryItemTrackingSelect3.ErrorMask = (cmiInventoryItemTrackingSelect3.ErrorMask Or ErrorMask.NoRowsAffected)

      ' Inside a transaction the reader uses CommandBehavior.Default; only without one is the
      ' configured behaviour applied.
      iInventoryItemTrackingSelect3 = cmiInventoryItemTrackingSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
      Return iInventoryItemTrackingSelect3
  End Function

  ''' <summary>
  ''' Runs once until the next Open resets m_Disposed; the nested Finally blocks make sure the
  ''' connection is closed and the data store disposed even if closing the reader throws.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
      If m_Disposed = False Then
          m_Disposed = True
          Try
              If Not iInventoryItemTrackingSelect3 Is Nothing Then iInventoryItemTrackingSelect3.Close()
          Finally
              Try
                  If Not connDefault Is Nothing Then connDefault.Close()
              Finally
                  Cleanup()
              End Try
          End Try
      End If
  End Sub

  ''' <summary>
  ''' Same as Dispose, so the instance can still be opened again.
  ''' </summary>
  Public Sub Close()
      Me.Dispose()
  End Sub

  ''' <summary>
  ''' Read by init_reader, so a list set here takes effect on the next Open.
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
  ''' Builds an ORDER BY clause from the list; AscendingOrder False flips every direction. For the
  ''' default list holding ItemNo ascending, True gives " ORDER BY  T6.[ItemNo]" and False gives "
  ''' ORDER BY  T6.[ItemNo] DESC". An empty list gives an empty string, so no ORDER BY is added.
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
      Dim strOrder As String = ""
      Dim strOrderStart As String = ""

      If ListOrder.Count > 0 Then
          strOrderStart = " ORDER BY "
      End If

      Dim attr As OrderAttribute
      For Each attr In ListOrder
          If attr.OrderAttributeAscending = AscendingOrder Then
              strOrder = strOrder & strOrderStart & " " & attr.OrderAttributeString
          Else
              strOrder = strOrder & strOrderStart & " " & attr.OrderAttributeString & " DESC"
          End If
          ' Every entry after the first is joined with a comma rather than a second ORDER BY.
          strOrderStart = ", "
      Next
      Return strOrder
  End Function

  ''' <summary>
  ''' One sort key; the SQL column text is looked up once when the object is built, from the shared
  ''' attributeNames array.
  ''' </summary>
  Public Class OrderAttribute
      Public OrderAttributeName As Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String

      Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
          Me.OrderAttributeName = orderAttributeName
          Me.OrderAttributeAscending = orderAttributeAscending
          Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
      End Sub

      Sub New(ByVal orderAttributeName As Attribute)
          Me.OrderAttributeName = orderAttributeName
          Me.OrderAttributeAscending = True
          Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
      End Sub
  End Class


  ''' <summary>
  ''' The raw condition is kept for the getter, while the fragment built by QueryHelper is placed
  ''' straight after WHERE in the next Open.
  ''' </summary>
  Public Property Filter() As String
      Get
          Return filterCondition
      End Get
      Set(ByVal Value As String)
          filterCondition = Value
          filterString = QueryHelper.AddFilterString(filterCondition)
      End Set
  End Property

  ''' <summary>
  ''' Default sort: item number, ascending.
  ''' </summary>
  Private Sub Init_order_Iinventoryitemtracking()
      Order = New ArrayList
      Order.Add(New OrderAttribute(Attribute.ItemNo, True))
  End Sub

  ''' <summary>
  ''' Returns the SQL column expression, including its table alias, for an attribute.
  ''' </summary>
  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
      Return attributeNames(attribute)
  End Function

  ''' <summary>
  ''' Called last by Dispose, after the reader and the connection are closed.
  ''' </summary>
  Protected Sub Cleanup()
      If Not dsDefault Is Nothing Then dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' Clears the state of the previous Open so no earlier SQL or search text is left over.
  ''' </summary>
  Private Sub Initialize()
      m_Disposed = False
      m_Closed = False
      scmdbuf = ""
      m_WhereString = ""
      lV8strItem = ""
      lV9strSeri = ""
      lV10strPal = ""
      lV11strLot = ""
      lV12strDat = ""

      ' Without an explicitly set transaction, the one stored in the thread's named slot is used,
      ' which may be Nothing.
      If Not m_ExplicitTransaction Then
          daCurrentTransaction = CType(System.Threading.Thread.GetData( _
          System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),  _
          IDbTransaction)
      End If
  End Sub

End Class
