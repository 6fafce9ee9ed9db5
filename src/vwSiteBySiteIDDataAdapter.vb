Option Strict On
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Resources
Imports System.Resources
Imports System.Reflection
Imports System.Data
Imports System.Data.SqlDbType
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.Common

''' <summary>
''' A read-only adapter that fills vwSiteBySiteIDDataSet with the site whose ID matches.
''' </summary>
Public Class vwSiteBySiteIDDataAdapter
    Implements IDataAdapter, IvwSiteBySiteIDDataAdapter

    Private vwSiteBySiteIDSet As vwSiteBySiteIDDataSet

    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Private fillDataParameters() As DbParameter
    Private rowiSite As vwSiteBySiteIDDataSet.iSiteRow
    Private m_RecordCount As Int32


    'Fields in the SELECT statement
    Private AV8longSit As Long
    Private m_SiteID As Int64
    'Other Declarations
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__SiteNameIsNull As Boolean
    Private m_SiteName As String
    Private m__SiteIDIsNull As Boolean


    Public Sub New()
        ' Created once per adapter. Cleanup disposes it at the end of each Fill, FillPage and
        ' GetRecordCount.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Isite()


        orderString = GetOrderString(Me.Order, True) 
        reverseOrderString = GetOrderString(Me.Order, False) 

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            Me.daTransactionFromSlot = False
        End Set
    End Property

#Region " Order handling "

    '''<summary>Gets or sets the sort order.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList

        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

#End Region

    ''' <summary>Returns the SQL order expression.</summary>
    Public Shared Function GetOrderString( _
                    ByVal ListOrder As System.Collections.ArrayList, _
                    ByVal AscendingOrder As Boolean) As String
        Dim CurrentOrderAttribute As OrderAttribute
        Dim GeneratedOrderString As String = ""
        Dim GeneratedOrderStringDelimiter As String = ""

        If ListOrder.Count > 0 Then
            GeneratedOrderStringDelimiter = " ORDER BY "
        End If

        For Each CurrentOrderAttribute In ListOrder
            If CurrentOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                ' Ascending String
                GeneratedOrderString = _
                    GeneratedOrderString & _
                    GeneratedOrderStringDelimiter & " " & _
                    CurrentOrderAttribute.OrderAttributeString
            Else
                ' Descending String
                GeneratedOrderString = _
                    GeneratedOrderString & _
                    GeneratedOrderStringDelimiter & " " & _
                    CurrentOrderAttribute.OrderAttributeString & _
                    " DESC"
            End If
            GeneratedOrderStringDelimiter = ", "
        Next CurrentOrderAttribute

        Return GeneratedOrderString

    End Function

#Region "IDataAdapter"
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed at Passthrough; assigned values are ignored.
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As System.Data.MissingMappingAction)
            'dummy property to satisfy the IDataAdapter interface
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed at Ignore; assigned values are ignored.
            Return System.Data.MissingSchemaAction.Ignore
        End Get

        Set(ByVal Value As System.Data.MissingSchemaAction)
            'dummy property to satisfy the IDataAdapter interface
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Dim mappingCollection As New DataTableMappingCollection

            Return mappingCollection

        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the data set and reads no schema from the database;
        ' schemaType is not used. An empty data set gives a zero-length array.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Not supported, because this adapter only reads.
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        ' The array is created once and reused, so values set by SetFillParameters stay available
        ' to the overloads that take no ID.
        If fillDataParameters Is Nothing Then
            ' only one parameter in this table... create it!
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As DbParameter

            param = factory.CreateParameter
            ' This parameter only carries the value between calls. The commands create their own
            ' @longSiteID parameter.
            param.ParameterName = "longSiteID"
            param.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {param}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the ID so the Fill and FillPage overloads without an ID can reuse it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longSiteID As Int64)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        fillDataParameters(0).Value = longSiteID
    End Sub

    ''' <summary>
    ''' Fill method. This fills a given vwSiteBySiteIDDataSet with its data.
    ''' </summary>
    ''' <returns>The total number of rows filled in the given data set.</returns>
    Public Overridable Function Fill(ByVal dataSet As vwSiteBySiteIDDataSet, ByVal longSiteID As Int64) As Integer Implements IvwSiteBySiteIDDataAdapter.Fill
        Me.Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwSiteBySiteIDSet = dataSet
        SetFillParameters(longSiteID)
        ' This must follow Initialize, which resets AV8longSit to 0. executePrivate binds this
        ' field, not fillDataParameters.
        AV8longSit = longSiteID


        ' Recomputed on each fill, so Order changes made after construction apply.
        orderString = GetOrderString(Me.Order, True) 
        reverseOrderString = GetOrderString(Me.Order, False) 

        Dim rowsBefore As Integer = dataSet.iSite.Rows.Count
        Try
            ' startRow 0 with maxRows -1 selects every matching row, with no TOP and no row limit.
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try 

        Return dataSet.iSite.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fill method. This fills a given vwSiteBySiteIDDataSet with its data, using
    ''' the sort and filter criteria.
    ''' The data filled is limited to certain rows.
    ''' <CODE>FillPage(dataSet, longSiteID, startRow, maxRows) 
    '''     startRow    The record number to start, the first one is record number 0.
    '''     maxRows             The maximum numbers of rows that should be returned.
    ''' </CODE>
    ''' </summary>
    ''' <returns>The total number of rows filled in the given data set, or,
    ''' if that number of rows is larger than the MaxRows property, that number.</returns>
    Public Overridable Function FillPage(ByVal dataSet As vwSiteBySiteIDDataSet, ByVal longSiteID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteBySiteIDDataAdapter.FillPage
        Me.Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        vwSiteBySiteIDSet = dataSet
        SetFillParameters(longSiteID)
        AV8longSit = longSiteID


        orderString = GetOrderString(Me.Order, True) 
        reverseOrderString = GetOrderString(Me.Order, False) 

        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try 

        Return 0
    End Function


    ''' <summary>
    ''' The number of rows selectable
    ''' using the current Filter and Order settings.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longSiteID As Int64) As Integer Implements IvwSiteBySiteIDDataAdapter.GetRecordCount
        Try
            SetFillParameters(longSiteID)
            ' The count query tests Filter and SiteID; Order does not change it.
            Return GetInternalRecordCount(longSiteID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal longSiteID As Int64) As Integer
        ' Initialize is not called on this path, so the thread's transaction slot is used only if
        ' an earlier fill already set Transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim WhereClause As String = " WHERE " & filterString & "  [SiteID] = @longSiteID"
        scmdbuf = "SELECT COUNT(*) FROM [iSite] TM1" + WhereClause + "  "
        cmiSiteSelect1 = connDefault.GetCommand(scmdbuf, False)

        If cmiSiteSelect1.IDbCommand.Parameters.Count = 0 Then
            cmiSiteSelect1.IDbCommand.Parameters.Add( _
                 dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
        End If

        cmiSiteSelect1.SetParameter(0, longSiteID)
        cmiSiteSelect1.ErrorMask = cmiSiteSelect1.ErrorMask Or ErrorMask.IgnoreConcurrentModification
        iSiteSelect1 = cmiSiteSelect1.FetchData()

        ' A NULL count is reported as 0.
        If iSiteSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = iSiteSelect1.GetInt32(0)
        End If
        iSiteSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>Fill method. This fills a given vwSiteBySiteIDDataSet with its data.</summary>
    ''' <returns>The total number of rows filled in the given data set.</returns>
    ''' 
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSiteBySiteIDDataAdapter.Fill
        ' Any DataSet type other than vwSiteBySiteIDDataSet gives Nothing here and is filled
        ' through a merge.
        vwSiteBySiteIDSet = _
            TryCast(dataSet, vwSiteBySiteIDDataSet)

        If Not vwSiteBySiteIDSet Is Nothing Then
            Return Fill(vwSiteBySiteIDSet)
        Else
            vwSiteBySiteIDSet = New vwSiteBySiteIDDataSet
            Fill(vwSiteBySiteIDSet)
            dataSet.Merge(vwSiteBySiteIDSet)
            Return (vwSiteBySiteIDSet.iSite.Rows.Count)
        End If

    End Function

    ''' <summary>
    ''' Fill method. This fills a given vwSiteBySiteIDDataSet with its data, using
    ''' the sort and filter criteria.
    ''' The data filled is limited to certain rows.
    ''' <CODE>FillPage(dataSet, startRow, maxRows) 
    '''     startRow    The record number to start, the first one is record number 0.
    '''     maxRows             The maximum numbers of rows that should be returned.
    ''' </CODE>
    ''' </summary>
    ''' <returns>The total number of rows filled in the given data set, or,
    ''' if that number of rows is larger than the MaxRows property, that number.</returns>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteBySiteIDDataAdapter.FillPage
        vwSiteBySiteIDSet = _
         TryCast(dataSet, vwSiteBySiteIDDataSet)

        If Not vwSiteBySiteIDSet Is Nothing Then
            Return FillPage(vwSiteBySiteIDSet, startRow, maxRows)
        Else
            ' load a temporary DataSet object of the same type as the Typed DataSet we're working with.
            vwSiteBySiteIDSet = New vwSiteBySiteIDDataSet
            FillPage(vwSiteBySiteIDSet, startRow, maxRows)
            dataSet.Merge(vwSiteBySiteIDSet)
            Return (0)
        End If
    End Function

    ''' <summary>Fill method. This fills a given vwSiteBySiteIDDataSet with its data.</summary>
    ''' <returns>The total number of rows filled in the given data set.</returns>
    ''' 
    Public Overridable Function Fill(ByVal dataSet As vwSiteBySiteIDDataSet) As Integer Implements IvwSiteBySiteIDDataAdapter.Fill
        ' The ID comes from the last call that went through SetFillParameters. If the parameter
        ' array was never created, ArgumentException is thrown. The value round-trips through
        ' ToString and Int64.Parse.
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If

        Return (0)
    End Function

    ''' <summary>
    ''' Fill method. This fills a given vwSiteBySiteIDDataSet with its data, using
    ''' the sort and filter criteria.
    ''' The data filled is limited to certain rows.
    ''' <CODE>FillPage(dataSet, startRow, maxRows) 
    '''     startRow    The record number to start, the first one is record number 0.
    '''     maxRows             The maximum numbers of rows that should be returned.
    ''' </CODE>
    ''' </summary>
    ''' <returns>The total number of rows filled in the given data set, or,
    ''' if that number of rows is larger than the MaxRows property, that number.</returns>
    Public Overridable Function FillPage(ByVal dataSet As vwSiteBySiteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSiteBySiteIDDataAdapter.FillPage
        ' The ID comes from the last SetFillParameters call. Without a parameter array,
        ' ArgumentException is thrown.
        If Not fillDataParameters Is Nothing Then
            Me.FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If

        Return (0)
    End Function

    ''' <summary>
    ''' Builds one of three queries. When maxRows is below 0, it returns all matching rows, ordered.
    ''' When startRow is 0, it uses TOP maxRows. Otherwise rows are numbered with ROW_NUMBER and
    ''' filtered; for example, startRow 20 with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim k As Int32

        ' The filter text sits directly before the SiteID test, so it must be empty or end in a
        ' connector that joins it to that test.
        m_WhereString = " WHERE " & filterString & "  TM1.[SiteID] = @longSiteID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[SiteName], TM1.[SiteID]" & "  FROM [iSite] TM1" + m_WhereString + "" + orderstring + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER needs an ORDER BY inside OVER, so Order must hold at least one
                ' attribute for this branch. startRow + maxRows is checked Integer arithmetic and
                ' throws OverflowException past Int32.MaxValue.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[SiteName], TM1.[SiteID], ROW_NUMBER() OVER  ( " & orderstring & " ) AS DK_PAGENUM  " & " FROM [iSite] TM1 " & m_WhereString & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString

            End If
        Else
            scmdbuf = "SELECT TM1.[SiteName], TM1.[SiteID] FROM [iSite] TM1" + m_WhereString + "" + orderstring + " "
        End If

        cmiSiteSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmiSiteSelect2.IDbCommand.Parameters.Count = 0 Then
            cmiSiteSelect2.IDbCommand.Parameters.Add( _
                 dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
        End If


        cmiSiteSelect2.SetParameter(0, AV8longSit)
        cmiSiteSelect2.ErrorMask = cmiSiteSelect2.ErrorMask Or ErrorMask.IgnoreConcurrentModification
        iSiteSelect2 = cmiSiteSelect2.FetchData()
        k = 0

        ' The check k <> maxRows stops the loop after maxRows rows. With maxRows -1 it never
        ' matches, so every row is read. With maxRows 0 no row is added.
        Do While cmiSiteSelect2.HasMoreRows AndAlso (k <> maxRows)
            m_SiteName = dsDefault.Db.GetString(iSiteSelect2, 0, m__SiteNameIsNull)
            m_SiteID = dsDefault.Db.GetInt64(iSiteSelect2, 1, m__SiteIDIsNull)
            rowiSite = vwSiteBySiteIDSet.iSite.NewiSiteRow()
            ' A NULL SiteName is stored as DBNull instead of the value GetString returned.
            rowiSite.Item("SiteName") = IIf( _
                m__SiteNameIsNull, _
                CType(DBNull.Value, Object), _
                m_SiteName)
            AddRowIsite()
            k = k + 1
            cmiSiteSelect2.HasMoreRows = iSiteSelect2.Read()
        Loop
        iSiteSelect2.Close()
        Cleanup()
    End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    'Add a new Isite row to the vwSiteBySiteIDDataSet
    Private Sub AddRowIsite()
        vwSiteBySiteIDSet.iSite.AddiSiteRow(rowiSite)
        ' AcceptChanges marks each loaded row Unchanged, so the data set does not treat it as a
        ' pending insert.
        rowiSite.AcceptChanges()
    End Sub

#End Region

#Region " Filter "

    '''<summary>Sets and retrieves the filtering condition.
    ''' <CODE>-attribute <i>oper</i> expression- [-&amp;|... -exatt <i>oper</i> expression-]</CODE>
    ''' </summary>
    Public Property Filter() As String Implements IvwSiteBySiteIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The filter is translated once, here. The raw text is kept only for the getter.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "ORDER CODE"

    ''' <summary>
    ''' The values are indexes into attributeNames, so both must keep the same order.
    ''' </summary>
    Public Enum Attribute
        SiteID
        SiteName
    End Enum

    ''' <summary>
    ''' Handles the changes in a sort order.
    ''' </summary>
    Public Class OrderAttribute

        ''' <summary> The attribute to sort by.
        ''' </summary>
        Public OrderAttributeName As Attribute

        ''' <summary> Indicates sort search is ascending (otherwise it's descending).
        ''' </summary>
        Public OrderAttributeAscending As Boolean

        ''' <summary> Will hold the generated search order string.
        ''' </summary>
        Public OrderAttributeString As String

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <param name="orderAttributeName">The attribute name in this sort order.</param>
        ''' <param name="orderAttributeAscending">Is this an ascending sort order?</param>
        Public Sub New(ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Constructor for an ascending sort order.
        ''' </summary>
        ''' <param name="orderAttributeName">The attribute name in this sort order.</param>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

#End Region
    ''' <summary>
    ''' The default order is SiteID ascending.
    ''' </summary>
    Private Sub Init_order_Isite()
        Me.Order = New System.Collections.ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.SiteID, True))

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        GetAttributeName = attributeNames(CInt(attribute))
    End Function


    'Initialize variables
    Private Sub Initialize()
        ' Resets per-fill state. When no transaction is set, it takes the one stored in the
        ' thread's named slot.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8longSit = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0

        sWhereSep = ""


        m__SiteNameIsNull = False
        m_SiteName = ""
        m__SiteIDIsNull = False
        m_SiteID = 0

        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' The order must match the Attribute enum, which indexes this array.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[SiteID]", "TM1.[SiteName]"}
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmiSiteSelect1 As ReadWriteCommand
    Private iSiteSelect1 As IDataReader
    Private cmiSiteSelect2 As ReadWriteCommand
    Private iSiteSelect2 As IDataReader


End Class
