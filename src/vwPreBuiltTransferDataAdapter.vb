Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Reflection
Imports System.Collections
Imports System.Threading
Imports System.Transactions
Imports Deklarit.Data

''' <summary>
''' Loads rows of the iPreBuiltTransfer table, joined to iItem on ItemID, into a
''' vwPreBuiltTransferDataSet. The SQL is built from the Filter and Order settings and read through
''' the DataStore. Each result row is added to the set's iPreBuiltTransfer table as an unchanged
''' row. The adapter only reads, since Update throws.
''' </summary>
Public Class vwPreBuiltTransferDataAdapter
	Implements IvwPreBuiltTransferDataAdapter
	Implements System.Data.IDataAdapter

	''' <summary>
	''' Data set receiving the current fill. Fill and FillPage set it, and executePrivate and
	''' AddRowIprebuilttransfer use it to create and append rows.
	''' </summary>
	Private vwPreBuiltTransferSet As vwPreBuiltTransferDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread's named data slot rather than set
	''' by a caller. While true, Initialize reads the slot again on every fill.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	' FILTER properties
	Private filterCondition As String
	''' <summary>
	''' WHERE text produced from Filter. It is appended straight after the FROM clause, so when not
	''' empty it must carry its own WHERE keyword, which is what executePrivate assumes when
	''' choosing sWhereSep.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String

	' ORDER properties
	Private orderString As String
	''' <summary>
	''' Same ORDER BY columns with every direction flipped, built by GetOrderString with
	''' AscendingOrder False.
	''' </summary>
	Private reverseOrderString As String

	' ORDER array
	Private orderArray As ArrayList

	' Internal variables for table select command
	Private rowiPreBuiltTransfer As vwPreBuiltTransferDataSet.iPreBuiltTransferRow
	Private m_RecordCount As Integer
	''' <summary>
	''' Number of rows the requested page can still yield, computed in executePrivate from the total
	''' count.
	''' </summary>
	Private m_TopRowCount As Integer
	Private m_PreBuiltQuantity As Integer

	''' <summary>
	''' Per-row read buffers. The matching IsNull flags are set by the Db getters and later turned
	''' into DBNull in the typed row.
	''' </summary>
	Private m_ItemID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Joins the NOT IN paging condition to the filter: " WHERE " when there is no filter, " AND "
	''' otherwise.
	''' </summary>
	Private sWhereSep As String

	Private m__ItemIDIsNull As Boolean
	Private m__ItemNoIsNull As Boolean
	Private m__PreBuiltQuantityIsNull As Boolean

	Private m_ItemNo As String

	'Fill filter
	Private fillDataParameters As System.Data.Common.DbParameter()


	' Internal variables
    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	' Declarations for table select commands
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Select1 runs the COUNT(*) query and Select2 fetches the rows.
    ''' </summary>
    Private cmiPreBuiltTransferSelect1 As Deklarit.Data.ReadWriteCommand
	Private iPreBuiltTransferSelect1 As IDataReader
    Private cmiPreBuiltTransferSelect2 As Deklarit.Data.ReadWriteCommand
	Private iPreBuiltTransferSelect2 As IDataReader

	''' <summary>
	''' Qualified column for each Attribute value, indexed by the enum, so the order here must match
	''' ItemID = 0, ItemNo = 1, PreBuiltQuantity = 2. TM1 is iPreBuiltTransfer and T2 is iItem.
	''' </summary>
	Shared private attributeNames As String() =  { _
"TM1.[ItemID]", _
"T2.[ItemNo]", _
"TM1.[PreBuiltQuantity]"   _
}


	Public Sub New ()
		MyBase.New()
        ' One DataStore per adapter, for SQL Server through System.Data.SqlClient, using the
        ' configured connection string and the transaction slot name.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iprebuilttransfer()
        ' Order is still empty here, so both strings start as "".
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			' An explicitly set transaction belongs to the caller, so clearing the flag stops
			' Initialize from replacing it with the slot value.
			Me.daTransactionFromSlot = False
		End Set
	End Property

    ''' <summary>
    ''' Returns "" for an empty list. Example: [ItemNo ascending, PreBuiltQuantity descending] with
    ''' AscendingOrder True gives " ORDER BY  T2.[ItemNo],  TM1.[PreBuiltQuantity] DESC", and with
    ''' False gives " ORDER BY  T2.[ItemNo] DESC,  TM1.[PreBuiltQuantity]". Items that are not this
    ''' class's OrderAttribute fail the For Each cast.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim s As String = ""
        Dim sComma As String = ""
        If ListOrder.Count > 0 Then sComma = " ORDER BY "
        For Each item As OrderAttribute In ListOrder
            If item.OrderAttributeAscending = AscendingOrder Then
                s = s & sComma & " " & item.OrderAttributeString
            Else
                s = s & sComma & " " & item.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next
        Return s
    End Function

    ''' <summary>
    ''' List of OrderAttribute. Fill and FillPage read it on each call, so changes apply to the next
    ''' fill.
    ''' </summary>
    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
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

    ''' <summary>
    ''' A new empty collection is built on every read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim Tmappings As New System.Data.Common.DataTableMappingCollection()

            Return Tmappings
        End Get
    End Property

    ''' <summary>
    ''' Performs no database access and returns the data set's current tables in collection order.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim DataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(DataTables, 0)

        Return DataTables

    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

        Throw New System.InvalidOperationException()

    End Function

    'Get Fill data parameters
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        ' The array is created on first call and cached. It is always empty, because the queries
        ' take no parameters.
        If fillDataParameters Is Nothing Then

            Dim factory As System.Data.Common.DbProviderFactory = _
                System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            fillDataParameters = New System.Data.Common.DbParameter() {}

        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' A typed set is filled directly, returning the rows added. Any other DataSet gets a fresh
    ''' typed set that is filled and then merged in, and the call returns that set's row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPreBuiltTransferDataAdapter.Fill
		vwPreBuiltTransferSet = TryCast(dataSet, vwPreBuiltTransferDataSet)
		If (vwPreBuiltTransferSet Is Nothing) = False Then
			Return Fill(vwPreBuiltTransferSet)
		Else
			vwPreBuiltTransferSet = New vwPreBuiltTransferDataSet
			Fill(vwPreBuiltTransferSet)
			dataSet.Merge(vwPreBuiltTransferSet)
			Return vwPreBuiltTransferSet.iPreBuiltTransfer.Rows.Count
		End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill, but for a page of rows.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPreBuiltTransferDataAdapter.FillPage
		vwPreBuiltTransferSet = TryCast(dataSet, vwPreBuiltTransferDataSet)
		If (vwPreBuiltTransferSet Is Nothing) = False Then
			Return FillPage(vwPreBuiltTransferSet, startRow, maxRows)
		Else
			vwPreBuiltTransferSet = New vwPreBuiltTransferDataSet
			FillPage(vwPreBuiltTransferSet, startRow, maxRows)
			dataSet.Merge(vwPreBuiltTransferSet)
			Return 0
		End If
    End Function

    ''' <summary>
    ''' Initialize must run before the connection is taken, because it settles daCurrentTransaction.
    ''' maxRows -1 means no limit. The result is rows added, e.g. 5 existing rows plus 3 read gives
    ''' 8 - 5 = 3.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPreBuiltTransferDataSet) As Integer Implements IvwPreBuiltTransferDataAdapter.Fill
        Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwPreBuiltTransferSet = dataSet

		Me.rowiPreBuiltTransfer = vwPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()

        ' Recomputed on every call so Order changes made after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.iPreBuiltTransfer.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' Disposes the DataStore even when the query throws.
            Cleanup()
        End Try
        Return dataSet.iPreBuiltTransfer.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' startRow is the number of ordered rows to skip and maxRows is the page size, so startRow 20
    ''' with maxRows 10 loads rows 21 to 30.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwPreBuiltTransferDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPreBuiltTransferDataAdapter.FillPage
        Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.vwPreBuiltTransferSet = dataSet

		Me.rowiPreBuiltTransfer = vwPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()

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
    ''' Counts the rows matching the current Filter, then disposes the DataStore.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwPreBuiltTransferDataAdapter.GetRecordCount
        Dim RecordCount As Integer

        Try
            RecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return RecordCount

    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Uses the same join and filter as the row query, so the count agrees with the paging in
		' executePrivate. A NULL result counts as 0.
		scmdbuf = _
			"SELECT COUNT(*) FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & filterString & "  "

		cmiPreBuiltTransferSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmiPreBuiltTransferSelect1.ErrorMask = cmiPreBuiltTransferSelect1.ErrorMask Or ErrorMask.SetNullOnError
		iPreBuiltTransferSelect1 = cmiPreBuiltTransferSelect1.FetchData()
		If iPreBuiltTransferSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = iPreBuiltTransferSelect1.GetInt32(0)
		End If
		iPreBuiltTransferSelect1.Close()
		GetInternalRecordCount = m_RecordCount
    End Function

    ''' <summary>
    ''' Builds one of three queries. A negative maxRows reads everything. startRow 0 uses TOP
    ''' maxRows. Any other startRow uses a nested TOP / NOT IN page query.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = "" & filterString & "  "
		If maxRows >= 0 Then
			' Paging needs a fixed order, so when none is set it defaults to PreBuiltTransferID.
			If orderString = "" Then orderString = " ORDER BY TM1.[PreBuiltTransferID]"
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[PreBuiltTransferID], TM1.[ItemID], T2.[ItemNo], TM1.[PreBuiltQuantity] FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & ""
			Else
				' With no filter text, the paging condition must open the WHERE clause itself;
				' otherwise it is joined with AND.
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				Dim totalRecords As Integer
				totalRecords = GetInternalRecordCount()
				' Example: totalRecords 25, startRow 20, maxRows 10 gives 5, because 25 < 30 but
				' 25 >= 20. totalRecords 15 gives 0, and the sub returns without querying.
				m_TopRowCount = IIf(totalRecords >= startRow + maxRows, maxRows, IIf(totalRecords >= startRow, totalRecords - startRow, 0))
				If m_TopRowCount = 0 Then
					Exit Sub
				End If
				' The innermost subquery takes the first startRow IDs. The middle one takes the
				' next maxRows IDs not among them. The outer query fetches full rows for those IDs
				' and orders again, because IN does not keep order.
				scmdbuf = "SELECT TM1.[PreBuiltTransferID], TM1.[ItemID], T2.[ItemNo], TM1.[PreBuiltQuantity] FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) WHERE TM1.[PreBuiltTransferID] IN ( SELECT TOP " _
					& maxRows.ToString() & " TM1.[PreBuiltTransferID]  FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
					& m_WhereString & "" & sWhereSep & "TM1.[PreBuiltTransferID] NOT IN ( SELECT TOP " _
					& startRow.ToString() & " TM1.[PreBuiltTransferID]  FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" _
					& m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
			End If
		Else
			' Without a limit the whole filtered set is read in order.
			scmdbuf = "SELECT TM1.[PreBuiltTransferID], TM1.[ItemID], T2.[ItemNo], TM1.[PreBuiltQuantity] FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & " "
		End If
		cmiPreBuiltTransferSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmiPreBuiltTransferSelect2.ErrorMask = cmiPreBuiltTransferSelect2.ErrorMask Or ErrorMask.SetNullOnError
		iPreBuiltTransferSelect2 = cmiPreBuiltTransferSelect2.FetchData()
		Dim rowCount As Integer
		rowCount = 0
        ' Stops at the end of the data or after maxRows rows. With maxRows -1 the count never
        ' matches, so all rows are read.
        While cmiPreBuiltTransferSelect2.HasMoreRows AndAlso rowCount <> maxRows
			' Ordinals 1 to 3 skip PreBuiltTransferID at 0, which is not copied into the row.
			m_ItemID = dsDefault.Db.GetInt64(iPreBuiltTransferSelect2, 1, m__ItemIDIsNull)
			m_ItemNo = dsDefault.Db.GetString(iPreBuiltTransferSelect2, 2, m__ItemNoIsNull)
			m_PreBuiltQuantity = dsDefault.Db.GetInt32(iPreBuiltTransferSelect2, 3, m__PreBuiltQuantityIsNull)

			m_ItemNo = dsDefault.Db.GetString(iPreBuiltTransferSelect2, 2, m__ItemNoIsNull)

			Me.rowiPreBuiltTransfer = vwPreBuiltTransferSet.iPreBuiltTransfer.NewiPreBuiltTransferRow()

			' NULL columns are stored as DBNull so the typed row reports them as null.
			Me.rowiPreBuiltTransfer.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, m_ItemID)
			Me.rowiPreBuiltTransfer.Item("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, m_ItemNo)
			Me.rowiPreBuiltTransfer.Item("PreBuiltQuantity") = IIf(m__PreBuiltQuantityIsNull, System.Convert.DBNull, m_PreBuiltQuantity)

            AddRowIprebuilttransfer()

            rowCount += 1
            ' HasMoreRows is refreshed from Read after each row, which drives the loop condition.
            cmiPreBuiltTransferSelect2.HasMoreRows = iPreBuiltTransferSelect2.Read()
		End While
		iPreBuiltTransferSelect2.Close()

		Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges leaves the loaded row Unchanged, so the set does not treat it as a pending
    ''' insert.
    ''' </summary>
    Private Sub AddRowIprebuilttransfer()
		vwPreBuiltTransferSet.iPreBuiltTransfer.AddiPreBuiltTransferRow(rowiPreBuiltTransfer)
		rowiPreBuiltTransfer.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IvwPreBuiltTransferDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Both derived strings are rebuilt on every assignment; the getter returns the raw
            ' condition.
            filterString = Deklarit.Data.QueryHelper.GetFilterString(filterCondition)
            filterStringCond = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iprebuilttransfer()
        Me.Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Maps an Attribute value to its qualified column as used in the generated SQL.
    ''' </summary>
    Shared public Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the working strings and per-row buffers before each fill, then settles the
    ''' transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		scmdbuf = ""
		m_WhereString = ""

        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__PreBuiltQuantityIsNull = False
		m_PreBuiltQuantity = 0

        ' If no caller set a transaction, or the current one came from the slot, the slot is read
        ' again. Assigning through the property clears daTransactionFromSlot, so it is set back to
        ' True right after.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' Values index attributeNames.
    ''' </summary>
    Public Enum Attribute As Integer
	ItemID = 0
	ItemNo = 1
	PreBuiltQuantity = 2
End Enum

    ''' <summary>
    ''' One ORDER BY term. Its column text is resolved from the attribute when constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

    End Class
End Class
