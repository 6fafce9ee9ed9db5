Imports System.Data.Common

Imports DeKlarit.Data

Public Class vwiTempPickByInventoryItemTrackingIDDataAdapter
    Implements IDataAdapter
    Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter
#Region "Variable declaration"
    ' current typed dataset
    Private vwiTempPickByInventoryItemTrackingIDSet As vwiTempPickByInventoryItemTrackingIDDataSet
    ' ADO Transaction
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    ' Define what variables will be used to filter rows
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ' Define if specific order will apply to fill methods
    Private orderString As String
    Private reverseOrderString As String

    'Default ORDER: ORDER BY ATTRIBUTE ASCENDING
    Private orderArray As ArrayList

    ' fill data command parameters definitions
    Dim fillDataParameters As DbParameter()
    ' Temp row variable
    Private rowiTempPick As vwiTempPickByInventoryItemTrackingIDDataSet.iTempPickRow

    Private m_RecordCount As Integer

    Private m_TempPickQty As Integer
    Private m_TempBackOrderQty As Integer
    Private AV8longInv As Long
    Private m_TempPickID As Long
    Private m_InventoryItemTrackingID As Long
    ' scmdbuf is the variable which holds the SQL statement to execute
    Private scmdbuf As String

    ' m_WhereString is the variable which holds the filtering Where Clause of the SQL statement to execute
    ' This variable is set to '' if no specific condition to be set in WHERE clause and
    ' '  WHERE <<condition>>'' if a  where condition (see example <<table join>>) needs to be set.
    Private m_WhereString As String

    ' Where clause separator '' for first condition then 'AND' will be used instead
    Private sWhereSep As String

    Private m__TempPickIDIsNull As Boolean   ' Deklarit reserved Null indicator
    Private m__TempPickQtyIsNull As Boolean   ' Deklarit reserved Null indicator
    Private m__TempBackOrderQtyIsNull As Boolean   ' Deklarit reserved Null indicator
    Private m__InventoryItemTrackingIDIsNull As Boolean   ' Deklarit reserved Null indicator

    ' data store object
    Private dsDefault As DataStore

    ' Resource manager
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    '' connection handle object
    Private connDefault As ReadWriteConnection

    ' command definitions for each temp table referenced


    ' command interface for command cmiTempPickSelect1
    Private cmiTempPickSelect1 As ReadWriteCommand

    ' data reader for command iTempPickSelect1
    Private iTempPickSelect1 As IDataReader

    ' command interface for command cmiTempPickSelect2
    Private cmiTempPickSelect2 As ReadWriteCommand

    ' data reader for command iTempPickSelect2
    Private iTempPickSelect2 As IDataReader

#End Region

#Region "Order note"
' The order arrays only take order attributes as parameters. 
' Order attributes are defined as:
'   Name = attribute name
'   Ascending = true/false
'
' Sample order usage: 
' We want to order on the city column in a descending way then on phone number also descending
' Example:
'
'   Dim dataAdapter as iTempPickDataAdapter
'   Dim dataSet as iTempPickDataSet
'
'   dataAdapter.Order.Clear
'   dataAdapter.Order.Add(New iTempPickDataAdapter.OrderAttribute(iTempPickDataAdapter.Attribute.City,False))
'   dataAdapter.Order.Add(New iTempPickDataAdapter.OrderAttribute(iTempPickDataAdapter.Attribute.Phone,False))
' Then use 
'   intRecordCount = dataAdapter.Fill(dataSet)
'

#End Region

#Region "Order enumeration and arrays"

    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Enum Attribute
        InventoryItemTrackingID = 0
        TempPickID
        TempPickQty
        TempBackOrderQty
    End Enum

    ''' <summary>
    ''' Passing False flips every term: an ascending attribute gets DESC and a descending one gets
    ''' none. That is how reverseOrderString is built.
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String

        Dim iOrder As OrderAttribute
        Dim sOrderString As String
        Dim sOrderSep As String
        sOrderString = ""
        sOrderSep = ""
        If ListOrder.Count > 0 Then
            sOrderSep = " ORDER BY "
        End If
        For Each iOrder In ListOrder
            If iOrder.OrderAttributeAscending = AscendingOrder Then
                sOrderString = sOrderString & sOrderSep & " " & iOrder.OrderAttributeString
            Else
                sOrderString = sOrderString & sOrderSep & " " & iOrder.OrderAttributeString & " " & "DESC"
            End If
            sOrderSep = ", "
        Next
        Return sOrderString
    End Function

    ''' <summary>
    ''' Entry n must be the column for Attribute value n. Adding an enum value without an entry here
    ''' makes OrderAttribute throw.
    ''' </summary>
    Private Shared attributeNames() As String = {
        "TM1.[InventoryItemTrackingID]", _
        "TM1.[TempPickID]", _
        "TM1.[TempPickQty]", _
        "TM1.[TempBackOrderQty]"
}

#End Region
#Region "Constructor"
    Public Sub New()
        MyBase.New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        Init_order_Itemppick()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub
#End Region

#Region "IDataAdapter implementation"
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

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The value is fixed, and the setter ignores assignments.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The value is fixed, and the setter ignores assignments.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Do nothing
        End Set

    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every read, so mappings added through it are
            ' not kept.
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get

    End Property
#End Region

#Region "DataAdapter interface methods"

    ' Return the tables of the data set
    Public Overridable Function FillSchema( _
    ByVal dataSet As System.Data.DataSet, _
    ByVal schemaType As System.Data.SchemaType _
    ) As System.Data.DataTable() _
    Implements System.Data.IDataAdapter.FillSchema

        ' Returns the dataset's own tables. schemaType is ignored and the database is not read. An
        ' empty dataset gives a zero-length array, since the upper bound is -1.
        Dim asdt(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(asdt, 0)
        Return asdt

    End Function

    ' Using this adapter to update the database is not supported.
    Public Overridable Function Update( _
    ByVal dataSet As System.Data.DataSet _
    ) As Integer _
    Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so every Update call throws.
        Throw New InvalidOperationException
    End Function

    ' Return the parameters for the fill command.
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() _
            Implements IDataAdapter.GetFillParameters

        ' Built once and cached, so later calls return the same array with the last id in it. The
        ' SQL commands create their own @-named parameter and do not use this array.
        If (fillDataParameters Is Nothing) Then

            ' Note: We create provider independent params since we will use all ADO.NET types
            '  We should null the parameters between fill calls
            '  since the database provider may be DIFFERENT BETWEEN CALLS.
            Dim dbParamFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            ' pName is PARAMETER object, when we create PARAMETER,
            '  it automatically points to a database specific
            Dim nameParam As DbParameter = dbParamFactory.CreateParameter
            nameParam.ParameterName = "longInventoryItemTrackingID"
            nameParam.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {nameParam}

        End If
        Return fillDataParameters

    End Function ' GetFillParameters ()

    Private Sub SetFillParameters(longInventoryItemTrackingID As Long)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' Parameter 0 holds the id. Keyed Fill, FillPage and GetRecordCount store it here before
        ' running.
        fillDataParameters(0).Value = longInventoryItemTrackingID
    End Sub

    ' Fill the shared data set in this dataAdapter,
    ' we need to work with a positive resultset because
    ' this class is shared among all ASP pages in a session
    ' This function returns the number of rows added to the dataset
    '        This class is specialized in order to populate Item information
    Public Overridable Function Fill( _
    ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet, _
    ByVal longInventoryItemTrackingID As Long _
    ) As Integer _
    Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.Fill
        Initialize()
        ' Initialize runs first, so a transaction from the thread slot is in place when the
        ' connection is taken.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwiTempPickByInventoryItemTrackingIDSet = dataSet
        SetFillParameters(longInventoryItemTrackingID)
        ' This is set after Initialize, which resets AV8longInv to 0. executePrivate binds this
        ' field, not the parameter array, so the order matters.
        AV8longInv = longInventoryItemTrackingID
        ' The order strings are rebuilt on every call, so changes to Order after construction
        ' apply.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.iTempPick.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.iTempPick.Rows.Count - rowsBefore

    End Function ' Fill ()

    Public Overridable Function FillPage( _
    ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet, _
    ByVal longInventoryItemTrackingID As Long, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer _
    ) As Integer _
    Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwiTempPickByInventoryItemTrackingIDSet = dataSet
        SetFillParameters(longInventoryItemTrackingID)
        AV8longInv = longInventoryItemTrackingID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0

    End Function ' FillPage ()

    ''' <summary>
    ''' Counts every row for the id and Filter. Order is not applied. The id is also stored for
    ''' the parameterless Fill overloads.
    ''' </summary>
    Public Overridable Function GetRecordCount(
        ByVal longInventoryItemTrackingID As Long) As Integer _
        Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.GetRecordCount

        Try
            SetFillParameters(longInventoryItemTrackingID)
            GetRecordCount = GetInternalRecordCount(longInventoryItemTrackingID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(
        ByVal longInventoryItemTrackingID As Long) As Integer

        ' This path does not call Initialize. The connection uses the Transaction property as it
        ' stands, and the thread slot is not consulted unless an earlier Fill picked it up.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim sWhereString As String
        sWhereString = " WHERE " & filterString & "  [InventoryItemTrackingID] = @longInventoryItemTrackingID"
        scmdbuf = "SELECT COUNT(*) FROM [iTempPick] TM1" & sWhereString & "  "
        cmiTempPickSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' create parameters

        If cmiTempPickSelect1.IDbCommand.Parameters.Count() = 0 Then
            cmiTempPickSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int64))
        End If

        ' set parameter values
        cmiTempPickSelect1.SetParameter(0, longInventoryItemTrackingID)
        cmiTempPickSelect1.ErrorMask = cmiTempPickSelect1.ErrorMask Or ErrorMask.EnableErrorHandling

        ' open the reader
        iTempPickSelect1 = cmiTempPickSelect1.FetchData()

        If (iTempPickSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            ' COUNT(*) returns int in SQL Server, which matches GetInt32.
            m_RecordCount = iTempPickSelect1.GetInt32(0)
        End If

        iTempPickSelect1.Close()
        Return m_RecordCount

    End Function ' GetInternalRecordCount ()

    ' This function returns the number of rows added to the dataset.
    Public Overridable Function Fill( _
    ByVal dataSet As System.Data.DataSet _
    ) As Integer _
    Implements System.Data.IDataAdapter.Fill, IvwiTempPickByInventoryItemTrackingIDDataAdapter.Fill
        ' TryCast yields Nothing for any DataSet not of this type, which then takes the merge
        ' path below.
        vwiTempPickByInventoryItemTrackingIDSet = TryCast(dataSet, vwiTempPickByInventoryItemTrackingIDDataSet)
        If Not (vwiTempPickByInventoryItemTrackingIDSet Is Nothing) Then
            Return Fill(vwiTempPickByInventoryItemTrackingIDSet)
        Else
            vwiTempPickByInventoryItemTrackingIDSet = New vwiTempPickByInventoryItemTrackingIDDataSet()
            Fill(vwiTempPickByInventoryItemTrackingIDSet)

            ' The SQL "SELECT" statement below that does the actual database select does not use
            '  the proper DataSet name. Change it to the one we want here.
            dataSet.Merge(vwiTempPickByInventoryItemTrackingIDSet)
            Return vwiTempPickByInventoryItemTrackingIDSet.iTempPick.Rows.Count
        End If
    End Function ' this.IDataAdapter.Fill ()

    Public Overridable Function FillPage( _
    ByVal dataSet As System.Data.DataSet, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer _
    ) As Integer _
    Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.FillPage

        vwiTempPickByInventoryItemTrackingIDSet = TryCast(dataSet, vwiTempPickByInventoryItemTrackingIDDataSet)
        If Not (vwiTempPickByInventoryItemTrackingIDSet Is Nothing) Then
            Return FillPage(vwiTempPickByInventoryItemTrackingIDSet, startRow, maxRows)
        Else
            vwiTempPickByInventoryItemTrackingIDSet = New vwiTempPickByInventoryItemTrackingIDDataSet()
            FillPage(vwiTempPickByInventoryItemTrackingIDSet, startRow, maxRows)

            ' The SQL "SELECT" statement below that does the actual database select does not use
            '  the proper DataSet name. Change it to the one we want here.
            dataSet.Merge(vwiTempPickByInventoryItemTrackingIDSet)
            Return 0
        End If
    End Function ' this.IDataAdapter.FillPage ()

    ' This function returns the number of rows.
    Public Overridable Function Fill(
        ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet
        ) As Integer _
        Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.Fill
        ' Fill the database columns into the supplied dataset which implements iTempPickTable
        ' See note above about DataSet table names.

        If Not fillDataParameters Is Nothing Then
            ' Reuses the id stored by the last keyed Fill, FillPage or GetRecordCount. With none
            ' stored, the array is Nothing and ArgumentException is thrown.
            Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function ' Fill ()

    Public Overridable Function FillPage(
        ByVal dataSet As vwiTempPickByInventoryItemTrackingIDDataSet,
        ByVal startRow As Integer,
        ByVal maxRows As Integer
        ) As Integer _
        Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.FillPage
        ' Fill the database columns into the supplied dataset which implements iTempPickTable
        ' See note above about DataSet table names.

        If Not fillDataParameters Is Nothing Then
            ' Same rule as Fill: the page is taken for the id stored by an earlier keyed call.
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

#End Region

#Region "Filters and orders"
    ''' <summary>
    ''' Builds and runs the select for the current id and adds the rows to the dataset. startRow
    ''' counts the rows skipped, starting at 0. A maxRows of -1 means all rows. The filter text is
    ''' spliced into the SQL ahead of the key test, and only the id is bound as a parameter.
    ''' </summary>
    Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' process where string
        m_WhereString = " WHERE " & filterString & "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"

        ' paging does not work if the SQL does not have an order by statement, Convert nulls to default values
        ' tricky thing here is that we use a ranking function to select a subset of the results only when maxRows<>-1
        ' If maxRows = -1 it means get all of the result set, no subset needed
        If maxRows >= 0 Then
            ' With maxRows 0 this gives TOP 0, and the loop below stops at once, so no rows are
            ' added.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] " &
                            " FROM [iTempPick] TM1" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Rows are numbered in the chosen order and the page is cut by number. For
                ' example, startRow 20 and maxRows 10 keep DK_PAGENUM 21 to 30. ROW_NUMBER() OVER
                ' needs an ORDER BY, so Order must hold at least one attribute on this path.
                scmdbuf =
                    " SELECT * FROM ( SELECT  TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID], " &
                    "ROW_NUMBER() OVER " &
                    " ( " & orderString & " ) AS DK_PAGENUM  " &
                    " FROM [iTempPick] TM1" & " " & m_WhereString & " ) AS DK_PAGE " &
                    "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            ' Any negative maxRows reaches this branch, not only -1. The loop's count never equals
            ' a negative limit, so every row is read.
            scmdbuf =
                "SELECT TM1.[TempPickID], TM1.[TempPickQty], TM1.[TempBackOrderQty], TM1.[InventoryItemTrackingID] " &
                "FROM [iTempPick] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmiTempPickSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' create parameters

        If cmiTempPickSelect2.IDbCommand.Parameters.Count() = 0 Then
            ' Added only when the command has no parameters, so position 0 is always the id.
            cmiTempPickSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int64))
        End If

        ' set parameter values
        cmiTempPickSelect2.SetParameter(0, AV8longInv)
        ' Or keeps any bits already set while it turns on error handling.
        cmiTempPickSelect2.ErrorMask = cmiTempPickSelect2.ErrorMask Or ErrorMask.EnableErrorHandling

        ' open the reader
        iTempPickSelect2 = cmiTempPickSelect2.FetchData()

        Dim iCount As Integer
        iCount = 0
        ' Retrieve query results and fill rows up to maxRows
        While cmiTempPickSelect2.HasMoreRows And iCount <> maxRows

            ' Retrieve field content from select scalar variables
            ' Handle Null value case.
            ' int32, return 0
            ' int64, return 0
            ' double return 0.0
            ' datetime return MinDateTime
            '
            m_TempPickID = dsDefault.Db.GetInt64(iTempPickSelect2, 0, m__TempPickIDIsNull)
            m_TempPickQty = dsDefault.Db.GetInt32(iTempPickSelect2, 1, m__TempPickQtyIsNull)
            m_TempBackOrderQty = dsDefault.Db.GetInt32(iTempPickSelect2, 2, m__TempBackOrderQtyIsNull)
            m_InventoryItemTrackingID = dsDefault.Db.GetInt64(iTempPickSelect2, 3, m__InventoryItemTrackingIDIsNull)

            ' Fill data row

            rowiTempPick = vwiTempPickByInventoryItemTrackingIDSet.iTempPick.NewiTempPickRow()
            ' The null flag decides the stored value, not the returned number. A NULL column is
            ' stored as DBNull, and a real 0 is stored as 0.
            rowiTempPick("TempPickID") = IIf(m__TempPickIDIsNull, Convert.DBNull, m_TempPickID)
            rowiTempPick("TempPickQty") = IIf(m__TempPickQtyIsNull, Convert.DBNull, m_TempPickQty)
            rowiTempPick("TempBackOrderQty") = IIf(m__TempBackOrderQtyIsNull, Convert.DBNull, m_TempBackOrderQty)

            ' Add item row in the dataset
            AddRowItemppick()

            iCount += 1

            ' Anything in the reader yet?
            cmiTempPickSelect2.HasMoreRows = iTempPickSelect2.Read()

        End While

        ' close the reader.
        iTempPickSelect2.Close()

        ' This method left that database in a OK state
        ' Set SQLCODE value and cleanup resources
        Cleanup()


    End Sub ' executePrivate ()

    Protected Sub Cleanup()

        ' dispose data store
        dsDefault.Dispose()

    End Sub

    Private Sub AddRowItemppick()
        vwiTempPickByInventoryItemTrackingIDSet.iTempPick.AddiTempPickRow(rowiTempPick)
        ' Rows are accepted at once, so the dataset holds them as Unchanged and shows no pending
        ' inserts.
        rowiTempPick.AcceptChanges()
    End Sub ' AddRowItemppick ()


    Public Property Filter() As String _
        Implements IvwiTempPickByInventoryItemTrackingIDDataAdapter.Filter

        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set

    End Property

    Private Sub Init_order_Itemppick()
        Order = New ArrayList()
        ' The default order is tracking id ascending, then TempPickID ascending. Every row shares
        ' the id, so TempPickID gives paging a fixed row sequence.
        Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, True))
        Order.Add(New OrderAttribute(Attribute.TempPickID, True))
    End Sub

#End Region

#Region "Static Methods"
    Public Shared Function GetAttributeName(ByVal attribute As vwiTempPickByInventoryItemTrackingIDDataAdapter.Attribute) _
        As String
        GetAttributeName = (attributeNames(attribute))
    End Function
#End Region

#Region "Initialize"
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        AV8longInv = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__TempPickIDIsNull = False
        m_TempPickID = 0
        m__TempPickQtyIsNull = False
        m_TempPickQty = 0
        m__TempBackOrderQtyIsNull = False
        m_TempBackOrderQty = 0
        m__InventoryItemTrackingIDIsNull = False
        m_InventoryItemTrackingID = 0

        ' A transaction is taken from the thread's named data slot only when none is set.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType( _
            System.Threading.Thread.GetData( _
            System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
            System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

End Class ' vwiTempPickByInventoryItemTrackingIDDataAdapter
