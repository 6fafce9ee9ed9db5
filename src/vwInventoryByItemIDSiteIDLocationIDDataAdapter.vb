' Loads rows of iInventory joined to iLocation for one item, site and location into the iInventory
' table of a typed data set, either in full, as one page, or as a row count. Each keyed Fill or
' FillPage first runs Initialize, which picks up a transaction from the thread's named data slot
' unless one was set explicitly. It then stores the three keys in the cached fill parameters and
' the AV fields, rebuilds the ORDER BY text from Order, and hands off to executePrivate.
' executePrivate builds the SQL, reads the rows and copies them into the data set. The untyped
' IDataAdapter overloads and the keyless typed overloads reuse the keys stored by the latest keyed
' call, and the Filter text goes into the WHERE clause of both the row query and the count query.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Collections
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports Deklarit

''' <summary>
''' The IDataAdapter members report fixed mapping and schema actions. Every fill path ends in the
''' keyed Fill or FillPage, because the query always binds item, site and location keys.
''' </summary>
Public Class vwInventoryByItemIDSiteIDLocationIDDataAdapter
    Implements IDataAdapter, IvwInventoryByItemIDSiteIDLocationIDDataAdapter
    ''' <summary>
    ''' Target of the current fill; executePrivate adds rows to its iInventory table, and the
    ''' untyped overloads point it at a temporary typed set.
    ''' </summary>
    Private vwInventoryByItemIDSiteIDLocationIDSet As vwInventoryByItemIDSiteIDLocationIDDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot, so the next Initialize
    ''' fetches it from the slot again; setting Transaction clears it, which keeps an explicitly set
    ''' transaction in place.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' SQL text derived from Filter, placed directly after WHERE and before the three key
    ''' conditions in both the row and count queries.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    ''' <summary>
    ''' Three-element array (item, site, location) created once by GetFillParameters; its Values
    ''' hold the keys that the keyless Fill and FillPage overloads parse and reuse.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowiInventory As vwInventoryByItemIDSiteIDLocationIDDataSet.iInventoryRow

    ' *******************
    '   Member  Declarations 
    ' *******************

    Private m_RecordCount As Integer
    Private m_InventoryInStockQty As Integer
    ''' <summary>
    ''' Keys bound to the row query in executePrivate; Initialize zeroes them, so the keyed fills
    ''' must set them after calling Initialize.
    ''' </summary>
    Private AV8longIte As Long
    Private AV9longSit As Long
    Private AV10longLo As Long
    Private m_InventoryID As Long
    Private m_LocationID As Long
    Private m_SiteID As Long
    Private m_ItemID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags set by the Db.GetInt64 and Db.GetInt32 reads; for a column copied into the row, a
    ''' True flag stores DBNull instead of the value.
    ''' </summary>
    Private m__InventoryIDIsNull As Boolean
    Private m__InventoryInStockQtyIsNull As Boolean
    Private m__LocationIDIsNull As Boolean
    Private m__SiteIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection

    Private cmiInventorySelect1 As ReadWriteCommand
    Private iInventorySelect1 As IDataReader

    Private cmiInventorySelect2 As ReadWriteCommand
    Private iInventorySelect2 As IDataReader

#Region "Attribute_Enum"
    ''' <summary>
    ''' Ordinals index attributeNames, so enum members and array entries must stay in the same
    ''' order: ItemID 0, InventoryID 1, InventoryInStockQty 2.
    ''' </summary>
    Public Enum Attribute
        ItemID
        InventoryID
        InventoryInStockQty
    End Enum

    ''' <summary>
    ''' One ORDER BY term; the constructors look up the SQL column text from attributeNames by the
    ''' enum ordinal.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Omitting the direction means ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Column text qualified with the TM1 alias that every query in this class gives iInventory,
    ''' indexed by Attribute.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[ItemID]", _
        "TM1.[InventoryID]", _
        "TM1.[InventoryInStockQty]" _
    }

    Public Sub New()

        ' The store is created once per adapter, and each fill or count asks it for a connection
        ' bound to the current transaction.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


        ' The default order is ItemID ascending, then InventoryID ascending.
        Init_order_Iinventory()

        ' Built here so the strings exist before any fill. Each keyed fill rebuilds them from
        ' Order, so a changed Order takes effect on the next call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from replacing this transaction with the thread
            ' slot's value.
            daTransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds ORDER BY text from OrderAttribute items, and passing False flips every term's
    ''' direction. With the default order and True it gives " ORDER BY  TM1.[ItemID],
    ''' TM1.[InventoryID]"; with False each term gets " DESC". An empty list yields an empty string,
    ''' and any item that is not an OrderAttribute fails the CType cast.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                ByVal AscendingOrder As Boolean) As String
        Dim s As String = ""
        Dim sComma As String = ""
        Dim oObject As Object
        Dim att As OrderAttribute
        If ListOrder.Count > 0 Then
            sComma = " ORDER BY "
        End If
        For Each oObject In ListOrder
            att = CType(oObject, OrderAttribute)
            If att.OrderAttributeAscending = AscendingOrder Then
                s = s & sComma & " " & att.OrderAttributeString
            Else
                ' Reverse sorting for this attribute.
                s = s & sComma & " " & att.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next
        Return s
    End Function

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter ignores what is assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed value; the setter ignores what is assigned.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on every read, so mappings added to it are not kept.
            Dim localMappingCollection As System.Data.Common.DataTableMappingCollection
            localMappingCollection = New System.Data.Common.DataTableMappingCollection
            Return CType(localMappingCollection, ITableMappingCollection)
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables unchanged and ignores schemaType; for an empty data
    ''' set ReDim to -1 gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dt As DataTable()
        ReDim dt(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(dt, 0)
        Return dt
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Not implemented.
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Creates the three Int64 parameters only on first use and returns the same array afterwards,
    ''' so values written by SetFillParameters show through to callers of this method.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim longItemIDParameter As System.Data.Common.DbParameter = factory.CreateParameter()
            longItemIDParameter.ParameterName = "longItemID"
            longItemIDParameter.DbType = System.Data.DbType.Int64

            Dim longSiteIDParameter As System.Data.Common.DbParameter = factory.CreateParameter()
            longSiteIDParameter.ParameterName = "longSiteID"
            longSiteIDParameter.DbType = System.Data.DbType.Int64

            Dim longLocationIDParameter As System.Data.Common.DbParameter = factory.CreateParameter()
            longLocationIDParameter.ParameterName = "longLocationID"
            longLocationIDParameter.DbType = System.Data.DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {longItemIDParameter, longSiteIDParameter, longLocationIDParameter}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters( _
 ByVal longItemID As Long, _
  ByVal longSiteID As Long, _
  ByVal longLocationID As Long  _
  )
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Positions 0, 1 and 2 follow the order in which GetFillParameters built the array.
        fillDataParameters(0).Value = longItemID
        fillDataParameters(1).Value = longSiteID
        fillDataParameters(2).Value = longLocationID
    End Sub

    ''' <summary>
    ''' Rows are added to dataSet.iInventory, and Filter and
    ''' Order are read at call time.
    ''' </summary>
    Public Overridable Function Fill( _
 ByVal dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, _
 ByVal longItemID As Long, _
  ByVal longSiteID As Long, _
  ByVal longLocationID As Long  _
  ) _
  As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.Fill

        ' Initialize must run before the keys are stored, because it zeroes the AV fields and
        ' chooses the transaction that GetReadWriteConnection receives.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwInventoryByItemIDSiteIDLocationIDSet = dataSet
        SetFillParameters( _
longItemID, _
longSiteID, _
longLocationID)
        AV8longIte = longItemID
        AV9longSit = longSiteID
        AV10longLo = longLocationID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' The result is the number of rows added, so rows already in the table are not counted: 3
        ' before and 8 after returns 5.
        Dim rowsBefore As Integer = dataSet.iInventory.Rows.Count
        Try
            ' startRow 0 with maxRows -1 takes every matching row, with no TOP and no paging
            ' window.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the store is released on failure too.
            Cleanup()
        End Try

        Return dataSet.iInventory.Rows.Count - rowsBefore
    End Function


    Public Overridable Function FillPage( _
 ByVal dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, _
 ByVal longItemID As Long, _
  ByVal longSiteID As Long, _
  ByVal longLocationID As Long, _
 ByVal startRow As Integer, ByVal maxRows As Integer  _
  ) _
  As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        vwInventoryByItemIDSiteIDLocationIDSet = dataSet
        SetFillParameters( _
longItemID, _
longSiteID, _
longLocationID)
        AV8longIte = longItemID
        AV9longSit = longSiteID
        AV10longLo = longLocationID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Order plays no part here. Filter does, in the same WHERE clause as the row query.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
 ByVal longItemID As Long, _
 ByVal longSiteID As Long, _
 ByVal longLocationID As Long  _
 ) _
 As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.GetRecordCount
        Dim iRecordCount As Integer

        Try
            SetFillParameters( _
longItemID, _
longSiteID, _
longLocationID)
            ' This path skips Initialize, so it uses the transaction already held, or none if no
            ' fill has run and none was set.
            iRecordCount = GetInternalRecordCount( _
longItemID, _
longSiteID, _
longLocationID)
        Finally
            Cleanup()
        End Try

        Return iRecordCount
    End Function

    Private Function GetInternalRecordCount( _
 ByVal longItemID As Long, _
 ByVal longSiteID As Long, _
 ByVal longLocationID As Long  _
 ) _
 As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Uses alias TM1, so filterString, which is written against TM1, is spliced in.
        Dim whereString As String = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID) AND (T2.[SiteID] = @longSiteID) AND (TM1.[LocationID] = @longLocationID)"
        ' Uses the same join and WHERE clause as executePrivate, so the count equals the rows a
        ' full Fill adds for the same keys and Filter.
        scmdbuf = "SELECT COUNT(*) FROM ([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" + _
            whereString + _
            "  "

        cmiInventorySelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only while the command has none; the values are then set by
        ' position in the order the parameters were added.
        If cmiInventorySelect1.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        cmiInventorySelect1.SetParameter(0, longItemID)
        cmiInventorySelect1.SetParameter(1, longSiteID)
        cmiInventorySelect1.SetParameter(2, longLocationID)
        cmiInventorySelect1.ErrorMask = cmiInventorySelect1.ErrorMask Or ErrorMask.DataNotFound


        iInventorySelect1 = cmiInventorySelect1.FetchData()

        ' A DBNull count is read as 0.
        If (iInventorySelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iInventorySelect1.GetInt32(0)
        End If


        iInventorySelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set, filled with
    ''' the stored keys and merged in, and the result is the temporary set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, NordaRex.IvwInventoryByItemIDSiteIDLocationIDDataAdapter.Fill
        vwInventoryByItemIDSiteIDLocationIDSet = TryCast(dataSet, vwInventoryByItemIDSiteIDLocationIDDataSet)
        If vwInventoryByItemIDSiteIDLocationIDSet Is Nothing Then
            vwInventoryByItemIDSiteIDLocationIDSet = New vwInventoryByItemIDSiteIDLocationIDDataSet()
            Fill(vwInventoryByItemIDSiteIDLocationIDSet)
            dataSet.Merge(vwInventoryByItemIDSiteIDLocationIDSet)
            Return vwInventoryByItemIDSiteIDLocationIDSet.iInventory.Rows.Count
        Else
            Return Fill(vwInventoryByItemIDSiteIDLocationIDSet)
        End If
    End Function

    ''' <summary>
    ''' Routes like the untyped Fill, but for one page, using the stored keys.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.FillPage
        vwInventoryByItemIDSiteIDLocationIDSet = TryCast(dataSet, vwInventoryByItemIDSiteIDLocationIDDataSet)
        If vwInventoryByItemIDSiteIDLocationIDSet Is Nothing Then
            vwInventoryByItemIDSiteIDLocationIDSet = New vwInventoryByItemIDSiteIDLocationIDDataSet()
            FillPage(vwInventoryByItemIDSiteIDLocationIDSet, startRow, maxRows)
            dataSet.Merge(vwInventoryByItemIDSiteIDLocationIDSet)
            Return 0
        Else
            Return FillPage(vwInventoryByItemIDSiteIDLocationIDSet, startRow, maxRows)
        End If
    End Function

    ''' <summary>
    ''' Reuses the keys stored by the latest keyed call. If none
    ''' exist yet, ArgumentException is thrown. Each Value must parse as a Long.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet) As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' The keyed Fill writes these same keys back into fillDataParameters, so repeated
            ' keyless calls keep using them.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), Long.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwInventoryByItemIDSiteIDLocationIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), Long.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ' Extract records from the database.
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The key conditions are always appended, so the WHERE clause is never empty whatever
        ' Filter holds.
        m_WhereString = " WHERE " + filterString + "  (TM1.[ItemID] = @longItemID) AND (T2.[SiteID] = @longSiteID) AND (TM1.[LocationID] = @longLocationID)"

        ' A negative maxRows means no limit. With startRow 0 a page uses TOP; any other start
        ' numbers the rows with ROW_NUMBER and keeps a window, so startRow 20 with maxRows 10
        ' gives DK_PAGENUM BETWEEN 21 AND 30.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID] " & _
                    " FROM ([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" + _
                    m_WhereString + _
                    "" & _
                    orderString + _
                    ""
            Else
                If (m_WhereString.TrimEnd(CType(" ", Char)) = "".TrimEnd(CType(" ", Char))) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' orderString starts with ORDER BY and is placed inside OVER, so the page numbers
                ' follow Order.
                scmdbuf = " SELECT * FROM ( SELECT " & _
                " TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID], ROW_NUMBER() OVER " & _
                " ( " & _
                orderString & _
                " ) AS DK_PAGENUM  " & _
                " FROM ([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " + _
                m_WhereString + _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            ' Unpaged form: every matching row, in Order's sequence.
            scmdbuf = "SELECT TM1.[InventoryID], TM1.[InventoryInStockQty], TM1.[LocationID], T2.[SiteID], TM1.[ItemID]" + _
                " FROM ([iInventory] TM1 INNER JOIN [iLocation] T2 ON T2.[LocationID] = TM1.[LocationID])" + _
                m_WhereString + _
                "" & _
                orderString + _
                " "
        End If

        cmiInventorySelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiInventorySelect2.IDbCommand.Parameters.Count = 0 Then
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
            cmiInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longLocationID", DbType.Int64))
        End If
        ' Binds the AV fields set by the caller, not the values held in fillDataParameters.
        cmiInventorySelect2.SetParameter(0, AV8longIte)
        cmiInventorySelect2.SetParameter(1, AV9longSit)
        cmiInventorySelect2.SetParameter(2, AV10longLo)
        cmiInventorySelect2.ErrorMask = cmiInventorySelect2.ErrorMask Or ErrorMask.DataNotFound


        iInventorySelect2 = cmiInventorySelect2.FetchData()

        Dim recordCount As Integer = 0
        ' Stops after maxRows rows. With -1 the counter never equals maxRows, so reading goes on
        ' until no rows remain; with 0 no row is read.
        While ((cmiInventorySelect2.HasMoreRows) And (recordCount <> maxRows))
            ' Positions follow the SELECT list: 0 InventoryID, 1 InventoryInStockQty, 2
            ' LocationID, 3 SiteID, 4 ItemID.
            m_InventoryID = dsDefault.Db.GetInt64(iInventorySelect2, 0, m__InventoryIDIsNull)
            m_InventoryInStockQty = dsDefault.Db.GetInt32(iInventorySelect2, 1, m__InventoryInStockQtyIsNull)
            m_LocationID = dsDefault.Db.GetInt64(iInventorySelect2, 2, m__LocationIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iInventorySelect2, 3, m__SiteIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iInventorySelect2, 4, m__ItemIDIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iInventorySelect2, 3, m__SiteIDIsNull)
            ' Only InventoryID and InventoryInStockQty are copied into the new row.
            rowiInventory = vwInventoryByItemIDSiteIDLocationIDSet.iInventory.NewiInventoryRow()
            rowiInventory("InventoryID") = IIf(m__InventoryIDIsNull, CType(Convert.DBNull, Object), m_InventoryID)
            rowiInventory("InventoryInStockQty") = IIf(m__InventoryInStockQtyIsNull, CType(Convert.DBNull, Object), m_InventoryInStockQty)
            AddRowIinventory()
            recordCount = recordCount + 1
            ' Advancing the reader sets HasMoreRows, which ends the loop after the last row.
            cmiInventorySelect2.HasMoreRows = iInventorySelect2.Read()
        End While
        iInventorySelect2.Close()

        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ' Insert a iInventory row into the data set.
    Private Sub AddRowIinventory()
        vwInventoryByItemIDSiteIDLocationIDSet.iInventory.AddiInventoryRow(rowiInventory)
        ' Marks the row unchanged, so the data set holds loaded rows rather than pending inserts.
        rowiInventory.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwInventoryByItemIDSiteIDLocationIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get

        Set(ByVal Value As String)
            ' filterString is recomputed at once and is read by the next fill or count.
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ' Add an OrderAttribute to the Order ArrayList.
    Private Sub Init_order_Iinventory()
        Order = New System.Collections.ArrayList()
        ' Every row shares the item id, so InventoryID gives paging a fixed row sequence.
        Order.Add( _
            New OrderAttribute(Attribute.ItemID, True) _
            )
        Order.Add(New OrderAttribute(Attribute.InventoryID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Returns the TM1-qualified column text for an attribute.
        Return vwInventoryByItemIDSiteIDLocationIDDataAdapter.attributeNames(attribute)
    End Function


#Region "Initialize"
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Per-fill fields start from zero and empty values on every keyed fill.
        AV8longIte = 0
        AV9longSit = 0
        AV10longLo = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__InventoryInStockQtyIsNull = False
        m_InventoryInStockQty = 0
        m__LocationIDIsNull = False
        m_LocationID = 0
        m__SiteIDIsNull = False
        m_SiteID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        ' Reads the slot when no transaction is held or the held one came from the slot. Assigning
        ' through Transaction clears daTransactionFromSlot, so it is set back to True afterwards.
        ' An empty slot leaves the fill with no transaction.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
