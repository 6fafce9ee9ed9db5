Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Text
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.VisualBasic


''' <summary>
''' Read-only adapter that fills the iTransfer table of a vwTransferDataSet from a join of
''' iTransfer, iInventoryItemTracking, iLot, iPallet, iInventory and iItem. Filter and Order shape
''' the WHERE and ORDER BY text. Fill reads every matching row, FillPage reads a window of rows, and
''' GetRecordCount counts them. Update throws, so nothing is written back.
''' </summary>
Public Class vwTransferDataAdapter
    Implements IDataAdapter, IvwTransferDataAdapter

#Region " Declarations "
    ''' <summary>
    ''' Target dataset of the current fill; Fill and FillPage set it, and executePrivate and
    ''' AddRowItransfer add rows to it.
    ''' </summary>
    Private vwTransferSet As vwTransferDataSet
    ''' <summary>
    ''' Transaction used to open the connection; it is either assigned by the caller or taken from
    ''' the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so every Initialize reads the slot
    ''' again; assigning Transaction from outside clears it so the caller's transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Raw filter text as given to Filter; the SQL uses the derived filterString, not this value.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' SQL fragment produced by QueryHelper.GetFilterString and placed straight after the FROM
    ''' clause, so when it is not empty it has to supply its own WHERE keyword.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause built from Order with each attribute's own direction; empty when Order has
    ''' no entries.
    ''' </summary>
    Private orderString As String
    ''' <summary>
    ''' Same clause with every direction flipped; it is rebuilt on each fill alongside orderString.
    ''' </summary>
    Private reverseOrderString As String

    ''' <summary>
    ''' List of OrderAttribute objects behind the Order property; the constructor starts it empty.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Parameter array built on first request to GetFillParameters; it stays empty because the SQL
    ''' text carries no parameters.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ' Row based adapters
    Private rowiTransfer As vwTransferDataSet.iTransferRow

    ' Column variables
    Private m_RecordCount, m_TopRowCount As Int32
    ''' <summary>
    ''' Buffers for one fetched row; executePrivate overwrites them on each record before copying
    ''' them into a new DataRow.
    ''' </summary>
    Private m_TransferQty As Int32
    Private m_TransferID, m_InventoryID, m_ItemID, m_InventoryItemTrackingID, m_PalletID, m_LotID As Int64

    ''' <summary>
    ''' SQL text of the command most recently built, whether the count query or the row query.
    ''' </summary>
    Private scmdbuf As String

    ' Declare variables for the where condition and for the non-primary key ALTERNATE_NAME items
    Private m_WhereString As String
    ''' <summary>
    ''' Joins the filter to the paging condition: " WHERE " when there is no filter and " AND " when
    ''' one is present.
    ''' </summary>
    Private sWhereSep As String

    ' Status tracking members for columns used /allowed by the presentation layer
    Private m__TransferIDIsNull As Boolean
    ''' <summary>
    ''' Null flags, one per selected column; the dsDefault.Db getters set them through their third
    ''' argument, and they decide whether the DataRow cell gets DBNull.
    ''' </summary>
    Private m__InventoryItemTrackingSelectIsNull As Boolean
    Private m_InventoryItemTrackingSelect As Boolean
    Private m__InventoryIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__InventoryItemTrackingIDIsNull As Boolean
    Private m__SerialNumberIsNull As Boolean
    Private m__PalletIDIsNull As Boolean
    Private m__PalletDescriptionIsNull As Boolean
    Private m__LotIDIsNull As Boolean
    Private m__LotDescriptionIsNull As Boolean
    Private m__DateCodeIsNull As Boolean
    Private m__TransferQtyIsNull As Boolean

    ' Column variables used for peeking into outer joined tables
    Private m_ItemNo As String
    Private m_SerialNumber, m_PalletDescription, m_LotDescription, m_DateCode As String

    ''' <summary>
    ''' Data store built once in the constructor; each fill or count takes its connection from it,
    ''' and Cleanup disposes it afterwards.
    ''' </summary>
    Private dsDefault As DataStore

    Private resourceMgr As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection for the current call, opened against daCurrentTransaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT(*) query.
    ''' </summary>
    Private cmiTransferSelect1 As ReadWriteCommand
    Private iTransferSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the row query in executePrivate.
    ''' </summary>
    Private cmiTransferSelect2 As ReadWriteCommand
    Private iTransferSelect2 As IDataReader

    ''' <summary>
    ''' Qualified column names, indexed by the Attribute enum; the positions match the column order
    ''' of the SELECT lists, so OrderAttribute and GetAttributeName can turn an enum value into SQL
    ''' text.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[TransferID]", _
        "T5.[InventoryItemTrackingSelect]", _
        "T2.[InventoryID]", _
        "T5.[ItemID]", _
        "T6.[ItemNo]", _
        "TM1.[InventoryItemTrackingID]", _
        "T2.[SerialNumber]", _
        "T2.[PalletID]", _
        "T4.[PalletDescription]", _
        "T2.[LotID]", _
        "T3.[LotDescription]", _
        "T2.[DateCode]", _
        "TM1.[TransferQty]"}

#End Region

#Region " Constructor and public properties "

    ''' <summary>
    ''' Builds the data store and an empty Order, so both order strings start out empty.
    ''' </summary>
    Public Sub New()
        ' SQL Server 2005 handler over the SqlClient provider, using the configured connection
        ' string and the same transaction slot name that Initialize reads.
        Me.dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)

        Init_order_Itransfer()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ' Public field used to mark the transaction with which the writes are done.
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Fill and FillPage rebuild the order strings from this list, so entries added after
    ''' construction take effect on the next fill.
    ''' </summary>
    Public Property Order() As ArrayList

        Get
            Return orderArray
        End Get

        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set

    End Property


#End Region

#Region "ToCollection Methods"
    ' GetOrderString(ListOrder As ArrayList) generates the ORDER BY specification of the SQL select statement. 
    ' ListOrder is an Array (or ArrayList) containing OrderAttribute objects that can be constructed by one 
    ' of the different constructor methods

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        ' With ListOrder [ItemNo ascending, TransferQty descending] and AscendingOrder True the
        ' result is " ORDER BY  T6.[ItemNo],  TM1.[TransferQty] DESC". With False the directions
        ' flip to " ORDER BY  T6.[ItemNo] DESC,  TM1.[TransferQty]".
        Dim ordString As String = ""
        Dim ordSep As String = ""

        ' An empty list gives an empty string, so no ORDER BY is emitted; a list that is Nothing
        ' throws here.
        If ListOrder.Count > 0 Then
            ordSep = " ORDER BY "
        End If

        Dim ordAttr As OrderAttribute
        For Each ordAttr In ListOrder
            ' An attribute whose direction equals AscendingOrder is emitted bare, and the others
            ' get DESC. This is how one method builds both the normal and the reversed clause.
            If ordAttr.OrderAttributeAscending = AscendingOrder Then
                ordString = ordString + ordSep + " " + ordAttr.OrderAttributeString
            Else
                ordString = ordString + ordSep + " " + ordAttr.OrderAttributeString + " DESC"
            End If
            ' Every attribute after the first is separated by a comma instead of the ORDER BY
            ' keyword.
            ordSep = ", "
        Next

        Return ordString

    End Function



#End Region

#Region "IDataAdapter Members"

    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter discards the value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty mapping collection is returned on each access, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim aTableMappings As New System.Data.Common.DataTableMappingCollection
            Return aTableMappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the given DataSet without contacting the database; schemaType
    ''' is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim DTS(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(DTS, 0)
        Return DTS
    End Function

    ''' <summary>
    ''' The adapter only reads, so any attempt to write changes back fails with
    ''' InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New System.InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            ' The provider factory is fetched, but the array is created directly as zero-length.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            fillDataParameters = New DbParameter(-1) {}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' A typed dataset goes straight to the typed overload. Any other DataSet is filled through a
    ''' temporary vwTransferDataSet and merged, and the count is then taken from the temporary set's
    ''' iTransfer table.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwTransferDataAdapter.Fill
        ' IvwTransferDataAdapter Interface
        vwTransferSet = TryCast(dataSet, vwTransferDataSet)
        If Not vwTransferSet Is Nothing Then
            Return Fill(vwTransferSet)
        Else
            ' Not a IvwTransferDataSet - call Fill and merge the datasets
            vwTransferSet = New vwTransferDataSet()
            Fill(vwTransferSet)
            dataSet.Merge(vwTransferSet)
            Return vwTransferSet.iTransfer.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill. The untyped path returns 0, and so does the typed overload it
    ''' delegates to.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTransferDataAdapter.FillPage
        ' IvwTransferDataAdapter Interface
        vwTransferSet = TryCast(dataSet, vwTransferDataSet)
        If Not vwTransferSet Is Nothing Then
            Return FillPage(vwTransferSet, startRow, maxRows)
        Else
            ' Not a IvwTransferDataSet - call Fill and merge the datasets
            vwTransferSet = New vwTransferDataSet()
            FillPage(vwTransferSet, startRow, maxRows)
            dataSet.Merge(vwTransferSet)
            Return 0
        End If
    End Function

#End Region


#Region " IDataAdapter Synchronous Methods "

    ''' <summary>
    ''' Loads every row that matches Filter, in the order given by Order, and returns only the
    ''' number of rows this call added to iTransfer.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As vwTransferDataSet) As Integer Implements IvwTransferDataAdapter.Fill

        ' Initialize must run before the connection is opened, because it may replace
        ' daCurrentTransaction with the thread's transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Stored so that executePrivate and AddRowItransfer write into the caller's dataset.
        vwTransferSet = dataSet

        ' Prepare the DataSet to fill
        rowiTransfer = vwTransferSet.iTransfer.NewiTransferRow

        ' Reset the Order String 
        orderString = GetOrderString(Order, True)
        ' Both order strings are rebuilt here, so edits to Order made after construction are
        ' applied.
        reverseOrderString = GetOrderString(Order, False)

        ' Rows already in the table are excluded from the count. For example, 5 existing rows and
        ' 12 after the fill give a return value of 7.
        Dim rowsBefore As Integer = dataSet.iTransfer.Rows.Count
        ' Passing maxRows -1 selects the unpaged query, and the read loop's i <> maxRows test
        ' never stops it early.
        Try
            ' Execute the query with no handler for the output.
            executePrivate(0, -1)
        Finally
            ' The data store is disposed even when the query throws.
            Cleanup()
        End Try

        Return dataSet.iTransfer.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same steps as Fill, but only rows startRow+1 through startRow+maxRows, counting from 1, are
    ''' read.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As vwTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTransferDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwTransferSet = dataSet

        ' Prepare the DataSet to fill
        rowiTransfer = vwTransferSet.iTransfer.NewiTransferRow

        ' Reset the Order String 
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' With startRow 0 the query uses a plain TOP maxRows. Otherwise executePrivate first
        ' counts matching rows and may return without querying.
        Try
            ' Execute the query with no handler for the output.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Counts rows that match the current Filter. Initialize is not called, so the count runs under
    ''' whatever Transaction currently holds.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwTransferDataAdapter.GetRecordCount
        Try
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ' This private function executes the count statement and returns the record count
    Private Function GetInternalRecordCount() As Integer
        ' Opens its own connection, so executePrivate can call this method in the middle of
        ' building a paged query.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim SQLFilterString As String = ""
        ' Uses the same joins and filterString as the row query, so the count matches what an
        ' unpaged Fill would load.
        scmdbuf = "SELECT COUNT(*) FROM " & _
                  "((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                  " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                  " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                  " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" + Me.filterString + SQLFilterString + "  "

        cmiTransferSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmiTransferSelect1.ErrorMask = cmiTransferSelect1.ErrorMask Or ErrorMask.DataBaseErrorHandled
        iTransferSelect1 = cmiTransferSelect1.FetchData()

        ' Set the values returned from the count query
        If iTransferSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iTransferSelect1.GetInt32(0)
        End If

        ' The reader is closed before returning so the connection is free for the row query that
        ' follows.
        iTransferSelect1.Close()
        Return m_RecordCount
    End Function
#End Region

#Region " Synchronous executes "

    ''' <summary>
    ''' Builds one of three SELECT forms, runs it and copies each record into vwTransferSet: unpaged
    ''' when maxRows is negative, TOP for the first page, and a nested NOT IN query for later pages.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Select the items based on the filled primary keys 
        m_WhereString = "" + Me.filterString + "  "

        Dim i As Integer
        If maxRows >= 0 Then
            ' Paging needs a fixed order to be repeatable, so TransferID ascending is used when
            ' Order is empty.
            If orderString = "" Then orderString = " ORDER BY TM1.[TransferID]"

            ' For the first page a single TOP maxRows over the ordered result is enough.
            If startRow = 0 Then
                ' Get items with the TOP qualifier for MSSQL Server
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " & _
                          "TM1.[TransferID], T5.[InventoryItemTrackingSelect], T2.[InventoryID], T5.[ItemID], T6.[ItemNo], TM1.[InventoryItemTrackingID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], TM1.[TransferQty] " & _
                          "FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                          " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                          " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                          " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & _
                          m_WhereString + "" + orderString + ""
            Else
                ' If the filter is empty, the NOT IN condition needs its own WHERE; otherwise it
                ' is appended with AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' Get the number of records to set in the dataset 
                i = GetInternalRecordCount()

                ' Get the number of records to select from to the dataset
                ' write the SQL statement.
                m_TopRowCount = IIf(i >= startRow + maxRows, maxRows, IIf(i >= startRow, i - startRow, 0))

                ' An empty page ends the method before any row query is issued; the caller's
                ' Finally still disposes the data store.
                If m_TopRowCount = 0 Then
                    Return
                End If

                ' The innermost SELECT takes the first startRow IDs in order. The middle one takes
                ' the next maxRows IDs not among them, and the outer one fetches full rows for
                ' those IDs. For example, startRow 20 and maxRows 10 yield rows 21 to 30, sorted
                ' by orderString.
                scmdbuf = "SELECT TM1.[TransferID], T5.[InventoryItemTrackingSelect], T2.[InventoryID], T5.[ItemID], T6.[ItemNo], TM1.[InventoryItemTrackingID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], TM1.[TransferQty] " & _
                          "FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                          " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                          " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                          " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & _
                          " WHERE TM1.[TransferID] IN ( " & _
                          "SELECT TOP " + maxRows.ToString + " TM1.[TransferID] " & _
                          " FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                          " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                          " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                          " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & _
                          m_WhereString + "" + sWhereSep + "TM1.[TransferID] NOT IN ( " & _
                          "SELECT TOP " + startRow.ToString + " TM1.[TransferID] " & _
                          " FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                          " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                          " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                          " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & _
                          m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""

            End If
        Else

            ' Unpaged form: every joined row that passes the filter, ordered by orderString, which
            ' may be empty.
            scmdbuf = "SELECT TM1.[TransferID], T5.[InventoryItemTrackingSelect], T2.[InventoryID], T5.[ItemID], T6.[ItemNo], TM1.[InventoryItemTrackingID], T2.[SerialNumber], T2.[PalletID], T4.[PalletDescription], T2.[LotID], T3.[LotDescription], T2.[DateCode], TM1.[TransferQty] " & _
                      "FROM ((((([iTransfer] TM1 INNER JOIN [iInventoryItemTracking] T2 ON T2.[InventoryItemTrackingID] = TM1.[InventoryItemTrackingID])" & _
                      " LEFT JOIN [iLot] T3 ON T3.[LotID] = T2.[LotID])" & _
                      " LEFT JOIN [iPallet] T4 ON T4.[PalletID] = T2.[PalletID]) INNER JOIN [iInventory] T5 ON T5.[InventoryID] = T2.[InventoryID])" & _
                      " INNER JOIN [iItem] T6 ON T6.[ItemID] = T5.[ItemID])" & _
                      m_WhereString + "" + orderString + " "
        End If
        cmiTransferSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' The data-store error flag is added to the command before the fetch.
        cmiTransferSelect2.ErrorMask = cmiTransferSelect2.ErrorMask Or ErrorMask.DataBaseErrorHandled
        iTransferSelect2 = cmiTransferSelect2.FetchData()

        ' i now counts the records copied, so the loop stops after maxRows records, or never when
        ' maxRows is -1.
        i = 0
        While ((cmiTransferSelect2.HasMoreRows) AndAlso (i <> maxRows))
            ' Ordinals 0 to 12 follow the SELECT list and the Attribute enum, so a change to one
            ' has to be made in all three.
            m_TransferID = dsDefault.Db.GetInt64(iTransferSelect2, 0, m__TransferIDIsNull)
            m_InventoryItemTrackingSelect = dsDefault.Db.GetBoolean(iTransferSelect2, 1, m__InventoryItemTrackingSelectIsNull)
            m_InventoryID = dsDefault.Db.GetInt64(iTransferSelect2, 2, m__InventoryIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iTransferSelect2, 3, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iTransferSelect2, 4, m__ItemNoIsNull)
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTransferSelect2, 5, m__InventoryItemTrackingIDIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iTransferSelect2, 6, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iTransferSelect2, 7, m__PalletIDIsNull)
            m_PalletDescription = dsDefault.Db.GetString(iTransferSelect2, 8, m__PalletDescriptionIsNull)
            m_LotID = dsDefault.Db.GetInt64(iTransferSelect2, 9, m__LotIDIsNull)
            m_LotDescription = dsDefault.Db.GetString(iTransferSelect2, 10, m__LotDescriptionIsNull)
            m_DateCode = dsDefault.Db.GetString(iTransferSelect2, 11, m__DateCodeIsNull)
            m_TransferQty = dsDefault.Db.GetInt32(iTransferSelect2, 12, m__TransferQtyIsNull)


            m_InventoryID = dsDefault.Db.GetInt64(iTransferSelect2, 2, m__InventoryIDIsNull)
            m_SerialNumber = dsDefault.Db.GetString(iTransferSelect2, 6, m__SerialNumberIsNull)
            m_PalletID = dsDefault.Db.GetInt64(iTransferSelect2, 7, m__PalletIDIsNull)
            m_LotID = dsDefault.Db.GetInt64(iTransferSelect2, 9, m__LotIDIsNull)
            m_DateCode = dsDefault.Db.GetString(iTransferSelect2, 11, m__DateCodeIsNull)

            m_LotDescription = dsDefault.Db.GetString(iTransferSelect2, 10, m__LotDescriptionIsNull)
            m_PalletDescription = dsDefault.Db.GetString(iTransferSelect2, 8, m__PalletDescriptionIsNull)

            m_InventoryItemTrackingSelect = dsDefault.Db.GetBoolean(iTransferSelect2, 1, m__InventoryItemTrackingSelectIsNull)

            m_ItemID = dsDefault.Db.GetInt64(iTransferSelect2, 3, m__ItemIDIsNull)
            m_ItemNo = dsDefault.Db.GetString(iTransferSelect2, 4, m__ItemNoIsNull)

            ' Add the data to the DataSet
            rowiTransfer = vwTransferSet.iTransfer.NewiTransferRow

            ' IIf evaluates both branches and returns Object, so a column whose flag is set gets
            ' DBNull and otherwise gets the boxed buffer value.
            rowiTransfer.Item("TransferID") = IIf(m__TransferIDIsNull, System.DBNull.Value, m_TransferID)
            rowiTransfer.Item("InventoryItemTrackingSelect") = IIf(m__InventoryItemTrackingSelectIsNull, System.DBNull.Value, m_InventoryItemTrackingSelect)
            rowiTransfer.Item("InventoryID") = IIf(m__InventoryIDIsNull, System.DBNull.Value, m_InventoryID)
            rowiTransfer.Item("ItemID") = IIf(m__ItemIDIsNull, System.DBNull.Value, m_ItemID)
            rowiTransfer.Item("ItemNo") = IIf(m__ItemNoIsNull, System.DBNull.Value, m_ItemNo)
            rowiTransfer.Item("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, System.DBNull.Value, m_InventoryItemTrackingID)
            rowiTransfer.Item("SerialNumber") = IIf(m__SerialNumberIsNull, System.DBNull.Value, m_SerialNumber)
            rowiTransfer.Item("PalletID") = IIf(m__PalletIDIsNull, System.DBNull.Value, m_PalletID)
            rowiTransfer.Item("PalletDescription") = IIf(m__PalletDescriptionIsNull, System.DBNull.Value, m_PalletDescription)
            rowiTransfer.Item("LotID") = IIf(m__LotIDIsNull, System.DBNull.Value, m_LotID)
            rowiTransfer.Item("LotDescription") = IIf(m__LotDescriptionIsNull, System.DBNull.Value, m_LotDescription)
            rowiTransfer.Item("DateCode") = IIf(m__DateCodeIsNull, System.DBNull.Value, m_DateCode)
            rowiTransfer.Item("TransferQty") = IIf(m__TransferQtyIsNull, System.DBNull.Value, m_TransferQty)

            ' The row is added and marked unchanged before the next record overwrites the buffers.
            AddRowItransfer()

            i = i + 1

            ' Advancing the reader updates HasMoreRows, which the loop tests next.
            cmiTransferSelect2.HasMoreRows = iTransferSelect2.Read()
        End While
        iTransferSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the data store that the connection came from. Both executePrivate and the public
    ''' callers run this after a query.
    ''' </summary>
    Protected Sub Cleanup()

        ' New ADO Framework
        dsDefault.Dispose()
    End Sub

#End Region

#Region " General addRow methods"

    Private Sub AddRowItransfer()
        ' Add the DBRow to the RowCollection
        vwTransferSet.iTransfer.AddiTransferRow(rowiTransfer)
        ' AcceptChanges marks the row Unchanged, so loaded rows do not appear as pending inserts
        ' in the dataset.
        rowiTransfer.AcceptChanges()
    End Sub

#End Region

#Region "Filter property"

    ''' <summary>
    ''' Setting the filter recomputes filterString at once, and the next Fill, FillPage or
    ''' GetRecordCount uses it.
    ''' </summary>
    Public Property Filter() As String Implements IvwTransferDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The derived fragment is what executePrivate and GetInternalRecordCount append after
            ' the joins.
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region " Default order string initializations "

    Private Sub Init_order_Itransfer()
        ' An empty order means an unpaged fill has no ORDER BY, while paged fills fall back to
        ' TransferID.
        Order = New ArrayList
    End Sub

    'Return the attribute name as string
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' The enum value is used as the array index. For example, Attribute.ItemNo (4) gives
        ' "T6.[ItemNo]".
        GetAttributeName = attributeNames(attribute)
    End Function

#End Region

#Region " OrderAttribute "
    ''' <summary>
    ''' Each value is the position of the column in attributeNames and in the SELECT list.
    ''' </summary>
    Public Enum Attribute As Integer
        ' Enumeration values for order-by 
        TransferID = 0
        InventoryItemTrackingSelect = 1
        InventoryID = 2
        ItemID = 3
        ItemNo = 4
        InventoryItemTrackingID = 5
        SerialNumber = 6
        PalletID = 7
        PalletDescription = 8
        LotID = 9
        LotDescription = 10
        DateCode = 11
        TransferQty = 12
    End Enum

    ''' <summary>
    ''' One ORDER BY term, made of a column, its SQL name and a direction, which GetOrderString
    ''' joins into a clause.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ' Constructors
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL name is resolved once, when the object is built.
            Me.OrderAttributeString = vwTransferDataAdapter.attributeNames(Me.OrderAttributeName)

        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            ' The single-argument constructor defaults to ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwTransferDataAdapter.attributeNames(Me.OrderAttributeName)

        End Sub
    End Class
#End Region

#Region " Initialization "

    ' This private function initializes the dataadapter
    Private Sub Initialize()
        ' Resource managers are refreshed on each fill.
        resourceMgr = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        ' Query text, counters and the separator are reset so nothing carries over from a previous
        ' call.
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        ' Initialization of the status variables
        m__TransferIDIsNull = False
        m_TransferID = 0
        m__InventoryItemTrackingSelectIsNull = False
        m_InventoryItemTrackingSelect = False
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemNoIsNull = False
        m_ItemNo = ""
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0
        m__SerialNumberIsNull = False
        m_SerialNumber = ""
        m__PalletIDIsNull = False
        m_PalletID = 0
        m__PalletDescriptionIsNull = False
        m_PalletDescription = ""
        m__LotIDIsNull = False
        m_LotID = 0
        m__LotDescriptionIsNull = False
        m_LotDescription = ""
        m__DateCodeIsNull = False
        m_DateCode = ""
        m__TransferQtyIsNull = False
        m_TransferQty = 0

        ' New Transaction Model ADO Framework
        ' check if a transaction exists for the current thread
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' perform SqlCommands in the current thread transaction ( figured out by ADO Framework)
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Assigning Transaction clears this flag, so it is set again afterwards to mark the
            ' value as taken from the slot.
            daTransactionFromSlot = True
        End If
    End Sub

#End Region
End Class
