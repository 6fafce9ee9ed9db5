' Loads the rows of [iTransfer] whose InventoryItemTrackingID equals a given Int32 id into the
' iTransfer table of a vwTransferByInventoryItemTrackingIDDataSet, acting as a fill-only
' IDataAdapter whose Update throws. Each Fill or FillPage call with an id runs Initialize, gets a
' connection from the DataStore made in the constructor, stores the id both in the cached fill
' parameter and in AV8longInv, and rebuilds the ORDER BY text from Order. It then hands off to
' executePrivate, which builds the SQL, reads the rows and adds them through AddRowItransfer.
' Filter text set beforehand goes into every WHERE clause, including the count from
' GetRecordCount. The overloads without an id reuse whatever id the fill parameter last held, so
' that parameter must already exist, made by an earlier call with an id or by GetFillParameters.
Option Strict Off
Option Explicit On

#Region " Imports "
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Common.Utility
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Collections
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Types
Imports NordaRexXSLT = Deklarit.XSLT
Imports Deklarit.Transactions

#End Region

Public Class vwTransferByInventoryItemTrackingIDDataAdapter
    Implements System.Data.IDataAdapter, IvwTransferByInventoryItemTrackingIDDataAdapter

#Region " Declarations "

    ''' <summary>
    ''' Target set for the current fill; executePrivate and AddRowItransfer add rows to its
    ''' iTransfer table, and the untyped Fill overloads point it at a temporary set before merging.
    ''' </summary>
    Private vwTransferByInventoryItemTrackingIDSet As vwTransferByInventoryItemTrackingIDDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named slot, so Initialize fetches it
    ''' again on the next fill; the Transaction setter clears it so that an assigned transaction is
    ''' kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList
    ''' <summary>
    ''' One-element parameter array created lazily; element 0 holds the last tracking id, which the
    ''' overloads without an id read back.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Indexed by Attribute values, so the order here must match the enum: 0 is
    ''' InventoryItemTrackingID and 1 is TransferID.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryItemTrackingID]", "TM1.[TransferID]"}

    Private rowiTransfer As vwTransferByInventoryItemTrackingIDDataSet.iTransferRow
    ''' <summary>
    ''' Id that executePrivate binds to its query parameter; Fill and FillPage set it only after
    ''' Initialize has zeroed it.
    ''' </summary>
    Private AV8longInv As Integer
    Private m_RecordCount As Integer
    Private m_TransferID As Long
    Private m_InventoryItemTrackingID As Long

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__TransferIDIsNull As Boolean ' current value is null
    Private m__InventoryItemTrackingIDIsNull As Boolean ' current value is null

    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmiTransferSelect1 As Deklarit.Data.ReadWriteCommand
    Private iTransferSelect1 As System.Data.IDataReader
    Private cmiTransferSelect2 As Deklarit.Data.ReadWriteCommand
    Private iTransferSelect2 As System.Data.IDataReader
#End Region

#Region " Methods "
    Public Sub New()
        MyBase.New()
        ' The data store is created only here; Cleanup disposes it after each fill or count.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Itransfer()
        ' Precomputes both ORDER BY strings from the default order; each fill recomputes them, so
        ' later changes to Order still apply.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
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
    ''' Builds an ORDER BY clause from OrderAttribute items. Passing False flips each item's
    ''' direction. With the default order the result is " ORDER BY  TM1.[InventoryItemTrackingID],
    ''' TM1.[TransferID]", and the reverse form puts " DESC" after each. An empty list gives "". A
    ''' list set to Nothing throws, and any item that is not an OrderAttribute fails the cast.
    ''' </summary>
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim orderPrefix As String = ""
        If ListOrder.Count > 0 Then
            orderPrefix = " ORDER BY "
        End If
        For Each orderItem As OrderAttribute In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & orderPrefix & " " & orderItem.OrderAttributeString

            Else
                orderString = orderString & orderPrefix & " " & orderItem.OrderAttributeString & " DESC"
            End If
            orderPrefix = ", "
        Next
        Return orderString
    End Function


    ''' <summary>
    ''' Always reports Passthrough; any value assigned is ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore; any value assigned is ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    ''' <summary>
    ''' Each read builds a new empty collection, so mappings added to a returned collection are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim datatableMappingCollection As DataTableMappingCollection
            datatableMappingCollection = New DataTableMappingCollection
            Return datatableMappingCollection
        End Get
    End Property
    ''' <summary>
    ''' Returns the tables the DataSet already holds, in order, without querying the database, and
    ''' schemaType is not used; a DataSet with no tables gives an empty array because the upper
    ''' bound is -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim t(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(t, 0)
        Return t
    End Function

    ''' <summary>
    ''' Writing back is not supported, so every Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function


    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        ' Built only once per adapter through the SqlClient provider factory; later calls return
        ' the same array, so a Value the caller sets on it is what the overloads without an id
        ' use.
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim longInventoryItemTrackingIDParameter As DbParameter = dbFactory.CreateParameter()
            longInventoryItemTrackingIDParameter.ParameterName = "longInventoryItemTrackingID"
            longInventoryItemTrackingIDParameter.DbType = DbType.Int32
            fillDataParameters = New System.Data.Common.DbParameter() {longInventoryItemTrackingIDParameter}
        End If
        Return fillDataParameters

    End Function


    Private Sub SetFillParameters(ByVal longInventoryItemTrackingID As Int32)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Overwrites the id kept for later fills that take no id.
        fillDataParameters(0).Value = longInventoryItemTrackingID

    End Sub

    ''' <summary>
    ''' Fills every matching row. maxRows -1 means no limit.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Int32) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.Fill
        ' Initialize must run first: it zeroes AV8longInv and resolves the transaction that
        ' GetReadWriteConnection receives.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwTransferByInventoryItemTrackingIDSet = dataSet
        SetFillParameters(longInventoryItemTrackingID)
        ' Set after Initialize, which would otherwise reset it to 0; executePrivate binds this
        ' value, not the parameter array.
        AV8longInv = longInventoryItemTrackingID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Rows already in the table are subtracted from the result, so a table holding 3 rows that
        ' gains 5 returns 5.
        Dim rowsBefore As Integer = dataSet.iTransfer.Rows.Count
        Try
            executePrivate(0, -1)
        Finally

            ' Runs even when the query throws, disposing the data store.
            Cleanup()
        End Try
        Return dataSet.iTransfer.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal longInventoryItemTrackingID As Int32, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwTransferByInventoryItemTrackingIDSet = dataSet
        SetFillParameters(longInventoryItemTrackingID)
        AV8longInv = longInventoryItemTrackingID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always returns 0, however many rows were added.
        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal longInventoryItemTrackingID As Int32) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.GetRecordCount
        ' Does not call Initialize, so the count uses the transaction chosen by the last fill or
        ' assigned through Transaction.
        Try
            SetFillParameters(longInventoryItemTrackingID)
            GetRecordCount = GetInternalRecordCount(longInventoryItemTrackingID)
        Finally

            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal longInventoryItemTrackingID As Int32) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim tmpWhereString As String
        ' With no Filter set, filterString is Nothing, which & treats as an empty string, leaving
        ' only the id test.
        tmpWhereString = " WHERE " & filterString & "  [InventoryItemTrackingID] = @longInventoryItemTrackingID"
        ' Filter and the id restrict this count.
        scmdbuf = "SELECT COUNT(*) FROM [iTransfer] TM1" & tmpWhereString & "  "
        cmiTransferSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Get record count
        If cmiTransferSelect1.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so a command that already
            ' carries it does not get a second one.
            cmiTransferSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int32))
        End If
        'Properties
        cmiTransferSelect1.SetParameter(0, longInventoryItemTrackingID)
        cmiTransferSelect1.ErrorMask = cmiTransferSelect1.ErrorMask Or ErrorMask.IgnoreNotEndOfData
        iTransferSelect1 = cmiTransferSelect1.FetchData()

        ' Column 0 is read without a call to Read, so this relies on FetchData leaving the reader
        ' on the count row; a DBNull count becomes 0.
        If iTransferSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iTransferSelect1.GetInt32(0)
        End If

        iTransferSelect1.Close()
        Return m_RecordCount
    End Function
    ''' <summary>
    ''' Any DataSet other than a vwTransferByInventoryItemTrackingIDDataSet is filled through a new
    ''' typed set merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IvwTransferByInventoryItemTrackingIDDataAdapter.Fill
        ' A typed set is filled in place by the typed overload without an id, which uses the
        ' stored id.
        vwTransferByInventoryItemTrackingIDSet = TryCast(dataSet, vwTransferByInventoryItemTrackingIDDataSet)
        If Not vwTransferByInventoryItemTrackingIDSet Is Nothing Then
            Return Fill(vwTransferByInventoryItemTrackingIDSet)
        End If
        ' Any other DataSet gets a fresh typed set that is filled and then merged in; the result
        ' is that set's row count, which counts only the rows just read because the set starts
        ' empty.
        vwTransferByInventoryItemTrackingIDSet = New vwTransferByInventoryItemTrackingIDDataSet
        Me.Fill(vwTransferByInventoryItemTrackingIDSet)
        dataSet.Merge(vwTransferByInventoryItemTrackingIDSet)
        Return vwTransferByInventoryItemTrackingIDSet.iTransfer.Rows.Count
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.FillPage
        ' Same routing as Fill: typed sets are paged in place, and others go through a temporary
        ' typed set that is merged in; the result is always 0.
        vwTransferByInventoryItemTrackingIDSet = TryCast(dataSet, vwTransferByInventoryItemTrackingIDDataSet)

        If Not vwTransferByInventoryItemTrackingIDSet Is Nothing Then
            Return FillPage(vwTransferByInventoryItemTrackingIDSet, startRow, maxRows)
        End If
        vwTransferByInventoryItemTrackingIDSet = New vwTransferByInventoryItemTrackingIDDataSet
        Me.FillPage(vwTransferByInventoryItemTrackingIDSet, startRow, maxRows)

        dataSet.Merge(vwTransferByInventoryItemTrackingIDSet)
        Return 0
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.Fill
        ' Needs the parameter array from an earlier call with an id or from GetFillParameters; its
        ' Value is turned into text and parsed back as an Int32 before the full Fill runs.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' With no stored id there is nothing to filter on, so the call is rejected.
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwTransferByInventoryItemTrackingIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwTransferByInventoryItemTrackingIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECTs and copies each row into the target set. With maxRows below 0
    ''' there is no limit; with startRow 0 a TOP clause caps the rows; otherwise ROW_NUMBER over the
    ''' current order numbers the matches and keeps numbers startRow+1 to startRow+maxRows, so
    ''' startRow 20 and maxRows 10 yields rows 21 to 30.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)


        ' Construct Where String
        m_WhereString = " WHERE " & filterString & "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' Paging off, start from the beginning
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[TransferID], TM1.[InventoryItemTrackingID]" & " " & " FROM [iTransfer] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' Construct Where Separator
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If


                ' orderString already begins with ORDER BY, so it fits inside OVER ( ) as it
                ' stands.
                scmdbuf = " SELECT * FROM ( SELECT " & _
                  " TM1.[TransferID], TM1.[InventoryItemTrackingID], ROW_NUMBER() OVER " & _
                        " ( " & orderString & " ) AS DK_PAGENUM " & _
                        "  FROM [iTransfer] TM1 " & m_WhereString & _
                        " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If

        Else
            scmdbuf = "SELECT TM1.[TransferID], TM1.[InventoryItemTrackingID]" & " FROM [iTransfer] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmiTransferSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmiTransferSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int32))
        End If
        ' Binds AV8longInv, the id stored by the calling Fill or FillPage.
        cmiTransferSelect2.SetParameter(0, AV8longInv)
        cmiTransferSelect2.ErrorMask = cmiTransferSelect2.ErrorMask Or ErrorMask.IgnoreNotEndOfData
        iTransferSelect2 = cmiTransferSelect2.FetchData()
        Dim recordFetchCount As Integer = 0
        ' Stops at end of data or after maxRows rows. With maxRows -1 the count starts at 0 and
        ' only rises, so it never matches and only end of data stops the loop. The current row is
        ' read before Read is called, so FetchData must position the first row and set
        ' HasMoreRows.
        While cmiTransferSelect2.HasMoreRows And (Not recordFetchCount = maxRows)
            m_TransferID = dsDefault.Db.GetInt64(iTransferSelect2, 0, m__TransferIDIsNull)
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTransferSelect2, 1, m__InventoryItemTrackingIDIsNull)
            rowiTransfer = vwTransferByInventoryItemTrackingIDSet.iTransfer.NewiTransferRow()
            ' A null TransferID is stored as DBNull.Value; otherwise the row gets the Int64 just
            ' read.
            rowiTransfer("TransferID") = IIf(m__TransferIDIsNull, Convert.DBNull, m_TransferID)
            AddRowItransfer()
            recordFetchCount = recordFetchCount + 1

            ' Read advances the reader, and its result decides whether the loop goes on.
            cmiTransferSelect2.HasMoreRows = iTransferSelect2.Read
        End While
        iTransferSelect2.Close()
        ' Disposes the data store here as well; the calling Fill or FillPage runs Cleanup again in
        ' its Finally block.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Adds the pending row and accepts it, so filled rows have state Unchanged and do not show up
    ''' as inserts.
    ''' </summary>
    Private Sub AddRowItransfer()
        vwTransferByInventoryItemTrackingIDSet.iTransfer.AddiTransferRow(rowiTransfer)
        rowiTransfer.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwTransferByInventoryItemTrackingIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString, derived from the raw condition by QueryHelper, is what the queries
            ' splice in right after WHERE and before the id test.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' The default order is ascending by InventoryItemTrackingID, then by TransferID. Every row
    ''' shares the tracking id, so TransferID gives paging a fixed row sequence.
    ''' </summary>
    Private Sub Init_order_Itransfer()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, True))
        Order.Add(New OrderAttribute(Attribute.TransferID, True))
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its SQL column text by index; a value outside 0 to 1 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Reset here; Fill and FillPage assign the real id after this call.
        AV8longInv = 0

        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0

        sWhereSep = ""
        m__TransferIDIsNull = False
        m_TransferID = 0
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0

        ' Uses the transaction in the thread's named slot only when none has been assigned.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' Assigning through the property clears daTransactionFromSlot, so the flag must be set
            ' back to True after it.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Values double as indexes into attributeNames.
    ''' </summary>
    Public Enum Attribute
        InventoryItemTrackingID
        TransferID
    End Enum

    ''' <summary>
    ''' One ORDER BY item; its SQL text is looked up from the enum value when the item is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwTransferByInventoryItemTrackingIDDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwTransferByInventoryItemTrackingIDDataAdapter.Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            ' Defaults to ascending.
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
End Class
