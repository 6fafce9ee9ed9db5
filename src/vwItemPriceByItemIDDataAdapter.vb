' Loads the iItemPrice rows whose ItemID equals a given id into the iItemPrice table of a
' vwItemPriceByItemIDDataSet. It can load all of them at once or one page at a time, and it can
' count them. Each fill resets per-query state in Initialize, opens a connection from the
' SqlClient DataStore under the current transaction, and stores the id in the cached parameter
' array and in AV8longIte. It then rebuilds the ORDER BY strings from Order and runs
' executePrivate, which builds the SQL, reads each record into field buffers and appends it as an
' accepted row. An optional Filter text is placed in front of the item id condition, and all query
' state lives in instance fields shared by these calls.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.VisualBasic

' Represent the DataAdapter for Business Objects Layer
Public Class vwItemPriceByItemIDDataAdapter
    Implements System.Data.IDataAdapter

    Implements IvwItemPriceByItemIDDataAdapter
    ' The dataset used
    Private vwItemPriceByItemIDSet As vwItemPriceByItemIDDataSet

    ' To deal with transactions
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot in Initialize
    ''' rather than set through Transaction; such a transaction is fetched again on every fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

#Region "WhereStringsByQuery"

    ' To Filter the query
    Private filterCondition As String

    ' The String used to filter this adapter
    Private filterString As String

    Private filterStringCond As String

#End Region

#Region "OrderByAttributesByQuery"

    ' The order string
    Private orderString As String

    ' The reverse Order String
    Private reverseOrderString As String

#End Region

#Region "ListOrderAttributesByQuery"

    ''' <summary>
    ''' List of OrderAttribute items read by GetOrderString; Init_order_Iitemprice fills it with
    ''' ItemPriceID descending when the adapter is constructed.
    ''' </summary>
    Private orderArray As ArrayList

#End Region

#Region "typeDefs"

    ' To enumerate the columns of the query
    Public Enum Attribute
        ''' <summary>
        ''' The numeric value of each member is its index into attributeNames, so a member added
        ''' here needs a column name at the same position there.
        ''' </summary>
        ItemPriceID = 0
        ItemID
        ItemCost
        ItemAverageCost
        ItemSalePrice
        ItemSalePriceLevel1
        ItemSalePriceLevel2
        ItemSalePriceLevel3
        ItemSalePriceLevel4
        ItemSalePriceLevel5
    End Enum

    ' To Order By the query according to the columns.
    Public Class OrderAttribute

        ' To specify the name of the Order By Attribute
        Public OrderAttributeName As Attribute

        ' To specify if the Attribute is Ascending or not
        Public OrderAttributeAscending As Boolean

        'To hold the name of the Attributes of the query needed for ordering

        Public OrderAttributeString As String

        ''' <summary>
        ''' Looks up the qualified column text by the enum's index, e.g. Attribute.ItemCost (2)
        ''' gives TM1.[ItemCost].
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwItemPriceByItemIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Same as the other constructor, with the attribute sorted ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwItemPriceByItemIDDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

#End Region

#Region "BuildOrderByByQuery"

    ' Builds the ORDER BY string
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        'To Initialize the ORDER BY Attributes with the Name of the column for the Select Statement

        Dim outOrderString As String = ""
        ' Separator written before the next column; it stays empty when the list is empty, so an
        ' empty list yields an empty string and no ORDER BY clause at all.
        Dim sAttribSep As String = ""
        If (ListOrder.Count > 0) Then

            'To Initialize the Sorting String with the Order by

            sAttribSep = " ORDER BY "
        End If

        ' For Each casts every element of ListOrder to OrderAttribute, so any other item type in
        ' the list raises InvalidCastException here.
        Dim orderAttrib As OrderAttribute

        'This Part Of Code implements the Ordering Part of the Select Statement

        For Each orderAttrib In ListOrder

            'To Supply the list of Attribute Names in the OrderBy Clause of the Select Statement


            If (orderAttrib.OrderAttributeAscending = AscendingOrder) Then
                ' A matching direction gets no suffix, so SQL's default ascending order applies
                ' when AscendingOrder is True. With the default Order (ItemPriceID, descending),
                ' passing True gives ' ORDER BY  TM1.[ItemPriceID] DESC' and passing False gives '
                ' ORDER BY  TM1.[ItemPriceID]'.
                outOrderString = outOrderString + sAttribSep + " " + orderAttrib.OrderAttributeString

                'Attributes whose direction differs are sorted descending
            Else
                outOrderString = outOrderString & sAttribSep & " " & orderAttrib.OrderAttributeString & " DESC"
            End If
            ' After the first column the separator becomes a comma, so two attributes X and Y give
            ' ' ORDER BY  X,  Y'.
            sAttribSep = ", "
        Next orderAttrib
        Return outOrderString

    End Function

#End Region

#Region "Ctor"

    Public Sub New()
        MyBase.new()
        ' The DataStore is bound to the SqlClient provider, Configuration.ConnectionString and the
        ' thread slot name used for shared transactions; Cleanup disposes it after each query.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Iitemprice()
        ' Both strings are computed here and again at the start of every fill, so changes to Order
        ' after construction still reach the query.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region "Transaction"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Setting the transaction by hand clears daTransactionFromSlot, so Initialize keeps
            ' this transaction instead of replacing it from the thread slot.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

#End Region

#Region "OrderByAttributesByQuery_Prop"

    ' Gets or sets OrderBy Attributes of the query with sort options
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            ' The list is stored by reference, so changes the caller makes to it show up in the
            ' next fill.
            orderArray = Value
        End Set
    End Property

#End Region

#Region "IDataAdapter"

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter ignores its argument.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

            ' Not used
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed value; assignments are discarded, and rows are written into the typed
            ' iItemPrice table.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

            ' Not used
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new, empty collection is built on each access, so mappings added by a caller are
            ' not kept.
            Dim tableMapping As New DataTableMappingCollection()

            Return tableMapping
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        ' An upper bound of Count - 1 gives one slot per existing table, or a zero-length array
        ' for a DataSet with no tables; the schema itself is not changed.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables

    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update

        ' Always throws, so this adapter only reads and cannot write changes back.
        Throw New InvalidOperationException()

    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        ' Parameters are created once and cached; later calls return the same array, whose single
        ' Int64 entry carries the item id used by the parameterless Fill and FillPage overloads.
        If Me.fillDataParameters Is Nothing Then

            Dim objProvFact As System.Data.Common.DbProviderFactory

            objProvFact = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim longItemID As System.Data.Common.DbParameter = objProvFact.CreateParameter()

            longItemID.ParameterName = "longItemID"

            longItemID.DbType = DbType.Int64

            Me.fillDataParameters = New System.Data.Common.DbParameter() {longItemID}

        End If

        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the cached array exists, then stores the id so later parameterless overloads can
    ''' reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longItemID As Long)
        If (Me.fillDataParameters Is Nothing) Then
            Me.GetFillParameters()
        End If

        Me.fillDataParameters(0).Value = longItemID
    End Sub

    ' Parameters for the Fill function
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Rows are added to the existing contents of dataSet.iItemPrice rather than replacing them;
    ''' the return value is the change in row count, e.g. 5 rows before and 8 after gives 3.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwItemPriceByItemIDDataSet, ByVal longItemID As Long) As Integer Implements IvwItemPriceByItemIDDataAdapter.Fill

        ' Initialize must run first: it resets the per-query buffers and may pick up the thread's
        ' transaction before the connection is taken for it.
        Me.Initialize()
        conndefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwItemPriceByItemIDSet = dataSet

        Me.SetFillParameters(longItemID)
        ' executePrivate reads the id from AV8longIte, not from the parameter array.
        AV8longIte = longItemID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.iItemPrice.Rows.Count
        Try
            ' startRow 0 and maxRows -1 select every matching row, without TOP or paging.
            Me.executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try

        Return dataSet.iItemPrice.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Loads only rows startRow + 1 to startRow + maxRows of the ordered result and returns 0
    ''' instead of a row count.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwItemPriceByItemIDDataSet, ByVal longItemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemPriceByItemIDDataAdapter.FillPage
        Me.Initialize()
        conndefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwItemPriceByItemIDSet = dataSet

        Me.SetFillParameters(longItemID)
        AV8longIte = longItemID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Unlike the fills, this does not call Initialize, so it uses whatever transaction is already
    ''' in daCurrentTransaction.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longItemID As Long) As Integer Implements IvwItemPriceByItemIDDataAdapter.GetRecordCount
        Dim outCount As Integer
        Try
            Me.SetFillParameters(longItemID)

            outCount = Me.GetInternalRecordCount(longItemID)
        Finally
            Me.Cleanup()
        End Try
        Return outCount
    End Function

    Private Function GetInternalRecordCount(ByVal longItemID As Long) As Integer

        conndefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count applies Filter and the item id. Order plays no part in it.
        Dim sWhere As String = " WHERE " & filterString & "  [ItemID] = @longItemID"

        ' The count uses the same filter and item id as the fills but no ORDER BY and no paging,
        ' so it gives the total that a pager divides into pages.
        scmdbuf = "SELECT COUNT(*) FROM [iItemPrice] TM1" & sWhere & "  "
        cmiItemPriceSelect1 = conndefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second one.
        If (cmiItemPriceSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        cmiItemPriceSelect1.SetParameter(0, longItemID)
        cmiItemPriceSelect1.ErrorMask = cmiItemPriceSelect1.ErrorMask Or Deklarit.Data.ErrorMask.DoNotReportMissingRow
        iItemPriceSelect1 = cmiItemPriceSelect1.FetchData()

        ' A NULL count value is read as 0.
        If iItemPriceSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iItemPriceSelect1.GetInt32(0)
        End If

        Call iItemPriceSelect1.Close()
        Return m_RecordCount

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemPriceByItemIDDataAdapter.Fill

        ' A typed set is filled directly. Any other DataSet gets a new typed set that is
        ' filled and then merged into it.
        vwItemPriceByItemIDSet = TryCast(dataSet, vwItemPriceByItemIDDataSet)

        If (Not vwItemPriceByItemIDSet Is Nothing) Then

            ' The typed path reuses the item id last stored in the parameter array.
            Return Me.Fill(Me.vwItemPriceByItemIDSet)

        Else

            Me.vwItemPriceByItemIDSet = New vwItemPriceByItemIDDataSet

            Call Me.Fill(Me.vwItemPriceByItemIDSet)

            Call dataSet.Merge(Me.vwItemPriceByItemIDSet)

            ' In the merge path the count is the typed set's total row count; all of those rows
            ' are new because the set was just created.
            Return vwItemPriceByItemIDSet.iItemPrice.Rows.Count

        End If

    End Function

    ''' <summary>
    ''' Makes the same typed-or-merge choice as Fill(DataSet) and returns 0 on both paths.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemPriceByItemIDDataAdapter.FillPage
        Me.vwItemPriceByItemIDSet = TryCast(dataSet, vwItemPriceByItemIDDataSet)

        If (Not (Me.vwItemPriceByItemIDSet) Is Nothing) Then
            Return Me.FillPage(Me.vwItemPriceByItemIDSet, startRow, maxRows)
        Else
            Me.vwItemPriceByItemIDSet = New vwItemPriceByItemIDDataSet

            Call Me.FillPage(Me.vwItemPriceByItemIDSet, startRow, maxRows)

            Call dataSet.Merge(Me.vwItemPriceByItemIDSet)

            Return 0
        End If
    End Function

    ' Variant of Fill functions, useful with ObjectDataSource Web control
    Public Overridable Overloads Function Fill(ByVal dataSet As vwItemPriceByItemIDDataSet) As Integer Implements IvwItemPriceByItemIDDataAdapter.Fill
        ' The item id must have been stored earlier, by a Fill or FillPage call that takes an id
        ' or by GetRecordCount; if the parameter array was never created, ArgumentException is
        ' thrown. The stored value is turned back into a Long by parsing its text.
        If (Not Me.fillDataParameters Is Nothing) Then
            Return Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))

        Else
            Throw New System.ArgumentException()

        End If

        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwItemPriceByItemIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemPriceByItemIDDataAdapter.FillPage
        If (Not Me.fillDataParameters Is Nothing) Then
            Me.FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If

        Return 0
    End Function
#End Region

#Region "QueryExecute"
    Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)
        ' filterString sits directly before the item id condition, so it must be empty or end with
        ' its own connector; when Filter was never set it is Nothing, which & joins as an empty
        ' string.
        m_WhereString = " WHERE " & filterString & "  TM1.[ItemID] = @longItemID"
        ' A negative maxRows means no limit; a non-negative maxRows chooses between TOP and
        ' ROW_NUMBER paging depending on startRow.
        If maxRows >= 0 Then
            ' Using TOP if a number of maximum rows is specified
            If startRow = 0 Then
                ' Simple TOP query in case no row needs to be skipped

                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ItemPriceID], TM1.[ItemID], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5]  FROM [iItemPrice] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' Pagination query in SQL selecting all the rows up to the end of the page (startRow+maxRows) and then skipping the first ones (startRow+1)
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Rows are numbered in the order given by orderString, and the page is kept by
                ' number, e.g. startRow 20 and maxRows 10 keep DK_PAGENUM 21 to 30. SQL Server
                ' requires an ORDER BY inside ROW_NUMBER's OVER clause, so this path needs a
                ' non-empty Order list. The extra DK_PAGENUM column is not read, because the loop
                ' reads only columns 0 to 9.
                scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[ItemPriceID], TM1.[ItemID], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5], " & "ROW_NUMBER() OVER" & "  ( " & orderString & " " & ")" & " AS DK_PAGENUM " & "  FROM [iItemPrice] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            ' No maximum rows specified -> no pagination: simple SELECT query

            scmdbuf = "SELECT TM1.[ItemPriceID], TM1.[ItemID], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5] FROM [iItemPrice] TM1" & m_WhereString & "" & orderString & " "
        End If

        cmiItemPriceSelect2 = conndefault.GetCommand(scmdbuf, False)
        If cmiItemPriceSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiItemPriceSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longItemID", DbType.Int64))
        End If
        ' The value comes from AV8longIte, set by the fill that called this method.
        cmiItemPriceSelect2.SetParameter(0, AV8longIte)
        cmiItemPriceSelect2.ErrorMask = cmiItemPriceSelect2.ErrorMask Or Deklarit.Data.ErrorMask.DoNotReportMissingRow
        iItemPriceSelect2 = cmiItemPriceSelect2.FetchData()
        Dim counter As Int32 = 0

        ' counter stops reading after maxRows rows; with maxRows -1 it never matches, so all rows
        ' are read, and with 0 none are. HasMoreRows is refreshed from Read at the bottom of the
        ' loop, so each pass handles the record that is already positioned.
        Do While (cmiItemPriceSelect2.HasMoreRows) AndAlso counter <> maxRows
            ' Columns are read by position 0 to 9, matching the SELECT list order; each call is
            ' also given the column's IsNull flag, which the assignments below use to choose
            ' between the value and DBNull.
            m_ItemPriceID = dsDefault.Db.GetInt64(iItemPriceSelect2, 0, m__ItemPriceIDIsNull)
            m_ItemID = dsDefault.Db.GetInt64(iItemPriceSelect2, 1, m__ItemIDIsNull)
            m_ItemCost = dsDefault.Db.GetDecimal(iItemPriceSelect2, 2, m__ItemCostIsNull)
            m_ItemAverageCost = dsDefault.Db.GetDecimal(iItemPriceSelect2, 3, m__ItemAverageCostIsNull)
            m_ItemSalePrice = dsDefault.Db.GetDecimal(iItemPriceSelect2, 4, m__ItemSalePriceIsNull)
            m_ItemSalePriceLevel1 = dsDefault.Db.GetDecimal(iItemPriceSelect2, 5, m__ItemSalePriceLevel1IsNull)
            m_ItemSalePriceLevel2 = dsDefault.Db.GetDecimal(iItemPriceSelect2, 6, m__ItemSalePriceLevel2IsNull)
            m_ItemSalePriceLevel3 = dsDefault.Db.GetDecimal(iItemPriceSelect2, 7, m__ItemSalePriceLevel3IsNull)
            m_ItemSalePriceLevel4 = dsDefault.Db.GetDecimal(iItemPriceSelect2, 8, m__ItemSalePriceLevel4IsNull)
            m_ItemSalePriceLevel5 = dsDefault.Db.GetDecimal(iItemPriceSelect2, 9, m__ItemSalePriceLevel5IsNull)

            ' The new row takes the table's schema but is added to the table only in
            ' AddRowIitemprice.
            rowiItemPrice = Me.vwItemPriceByItemIDSet.iItemPrice.NewiItemPriceRow()

            ' IIf evaluates both branches, which causes no harm here because both are plain
            ' values.
            rowiItemPrice.Item("ItemPriceID") = IIf(m__ItemPriceIDIsNull, System.Convert.DBNull, m_ItemPriceID)
            rowiItemPrice.Item("ItemID") = IIf(m__ItemIDIsNull, System.Convert.DBNull, m_ItemID)
            rowiItemPrice.Item("ItemCost") = IIf(m__ItemCostIsNull, System.Convert.DBNull, m_ItemCost)
            rowiItemPrice.Item("ItemAverageCost") = IIf(m__ItemAverageCostIsNull, System.Convert.DBNull, m_ItemAverageCost)
            rowiItemPrice.Item("ItemSalePrice") = IIf(m__ItemSalePriceIsNull, System.Convert.DBNull, m_ItemSalePrice)
            rowiItemPrice.Item("ItemSalePriceLevel1") = IIf(m__ItemSalePriceLevel1IsNull, System.Convert.DBNull, m_ItemSalePriceLevel1)
            rowiItemPrice.Item("ItemSalePriceLevel2") = IIf(m__ItemSalePriceLevel2IsNull, System.Convert.DBNull, m_ItemSalePriceLevel2)
            rowiItemPrice.Item("ItemSalePriceLevel3") = IIf(m__ItemSalePriceLevel3IsNull, System.Convert.DBNull, m_ItemSalePriceLevel3)
            rowiItemPrice.Item("ItemSalePriceLevel4") = IIf(m__ItemSalePriceLevel4IsNull, System.Convert.DBNull, m_ItemSalePriceLevel4)
            rowiItemPrice.Item("ItemSalePriceLevel5") = IIf(m__ItemSalePriceLevel5IsNull, System.Convert.DBNull, m_ItemSalePriceLevel5)
            Call AddRowIitemprice()

            counter += 1
            cmiItemPriceSelect2.HasMoreRows = iItemPriceSelect2.Read()
        Loop
        Call iItemPriceSelect2.Close()

        Me.Cleanup()
    End Sub

    ' Release the Resources
    Protected Sub Cleanup()
        ' Called after every fill and count, including when the query throws, because the callers
        ' run it in Finally.
        Me.dsDefault.Dispose()
    End Sub
#End Region

#Region "AddRow"

    Private Sub AddRowIitemprice()
        Me.vwItemPriceByItemIDSet.iItemPrice.AddiItemPriceRow(rowiItemPrice)
        ' AcceptChanges marks the new row Unchanged, so rows loaded from the database don't appear
        ' as pending inserts in the DataSet.
        rowiItemPrice.AcceptChanges()
    End Sub

#End Region

    'FilterByQuery
#Region "FilterByQuery_Prop"

    ' To specify or retrieve the Filter Condition
    Public Property Filter() As String Implements IvwItemPriceByItemIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Only the text returned by QueryHelper.AddFilterString goes into the SQL; the getter
            ' returns the condition exactly as it was set.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Init_order"

    Private Sub Init_order_Iitemprice()
        Order = New ArrayList()
        ' The default sort is ItemPriceID descending, so the highest ids come first.
        Order.Add(New OrderAttribute(Attribute.ItemPriceID, False))
    End Sub

#End Region

#Region "GetAttributeName"
    ''' <summary>
    ''' Gives the same qualified column text that OrderAttribute uses, e.g. Attribute.ItemID gives
    ''' TM1.[ItemID].
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

    ''' <summary>
    ''' Positions follow the Attribute enum values 0 to 9.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[ItemPriceID]", "TM1.[ItemID]", "TM1.[ItemCost]", "TM1.[ItemAverageCost]", "TM1.[ItemSalePrice]", "TM1.[ItemSalePriceLevel1]", "TM1.[ItemSalePriceLevel2]", "TM1.[ItemSalePriceLevel3]", "TM1.[ItemSalePriceLevel4]", "TM1.[ItemSalePriceLevel5]"}
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

#Region "initialize_private_members"
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' A new resource manager for this assembly's Tables resources is created on every fill.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)




        ' Every per-query field is reset so that values from a previous fill do not carry over
        ' into the next.
        AV8longIte = 0
        scmdbuf = ""

        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m__ItemPriceIDIsNull = False
        m_ItemPriceID = 0
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__ItemCostIsNull = False
        m_ItemCost = 0.0
        m__ItemAverageCostIsNull = False
        m_ItemAverageCost = 0.0
        m__ItemSalePriceIsNull = False
        m_ItemSalePrice = 0.0
        m__ItemSalePriceLevel1IsNull = False
        m_ItemSalePriceLevel1 = 0.0
        m__ItemSalePriceLevel2IsNull = False
        m_ItemSalePriceLevel2 = 0.0
        m__ItemSalePriceLevel3IsNull = False
        m_ItemSalePriceLevel3 = 0.0
        m__ItemSalePriceLevel4IsNull = False
        m_ItemSalePriceLevel4 = 0.0
        m__ItemSalePriceLevel5IsNull = False
        m_ItemSalePriceLevel5 = 0.0
        ' The thread slot is read when no transaction is set or when the current one came from the
        ' slot, so a transaction set through the property is kept, while a slot transaction is
        ' refreshed on each fill.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Assigning Transaction above clears daTransactionFromSlot, so the flag can only be
            ' set back to True after that assignment.
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

    Private m_RecordCount As Integer
    ''' <summary>
    ''' Item id of the current fill, read by executePrivate for the query parameter.
    ''' </summary>
    Private AV8longIte As Long
    ''' <summary>
    ''' Buffers for the current record's columns, each paired with an IsNull flag below.
    ''' </summary>
    Private m_ItemPriceID As Long
    Private m_ItemID As Long
    Private m_ItemCost As Decimal
    Private m_ItemAverageCost As Decimal
    Private m_ItemSalePrice As Decimal
    Private m_ItemSalePriceLevel1 As Decimal
    Private m_ItemSalePriceLevel2 As Decimal
    Private m_ItemSalePriceLevel3 As Decimal
    Private m_ItemSalePriceLevel4 As Decimal
    Private m_ItemSalePriceLevel5 As Decimal
    ''' <summary>
    ''' Text of the SQL command being built.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__ItemPriceIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemCostIsNull As Boolean
    Private m__ItemAverageCostIsNull As Boolean
    Private m__ItemSalePriceIsNull As Boolean
    Private m__ItemSalePriceLevel1IsNull As Boolean
    Private m__ItemSalePriceLevel2IsNull As Boolean
    Private m__ItemSalePriceLevel3IsNull As Boolean
    Private m__ItemSalePriceLevel4IsNull As Boolean
    Private m__ItemSalePriceLevel5IsNull As Boolean

    Private conndefault As DeKlarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT query in GetInternalRecordCount.
    ''' </summary>
    Private cmiItemPriceSelect1 As DeKlarit.Data.ReadWriteCommand
    Private iItemPriceSelect1 As System.Data.IDataReader

    Private rowiItemPrice As vwItemPriceByItemIDDataSet.iItemPriceRow
    ''' <summary>
    ''' Command and reader for the row query in executePrivate.
    ''' </summary>
    Private cmiItemPriceSelect2 As DeKlarit.Data.ReadWriteCommand
    Private iItemPriceSelect2 As System.Data.IDataReader
End Class
