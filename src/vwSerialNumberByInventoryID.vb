' Reads rows of the iInventoryItemTracking table whose InventoryID equals a given number and whose
' SerialNumber contains a given text, using SQL Server through the Deklarit DataStore. The adapter
' class loads matches into a typed dataset (all rows, or one page through TOP or ROW_NUMBER),
' counts them, and refuses updates. The reader class runs the same unpaged query and hands back a
' live IDataReader. Both classes build the WHERE clause from an optional Filter text plus the two
' fixed conditions, append an ORDER BY from their Order list, and pad the text with '%' before
' binding it. Fill, FillPage and Open pick up the transaction from Transaction or from the
' thread's named data slot before taking a connection.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources

Imports Deklarit.Data
Imports Deklarit.Utils
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Configuration


''' <summary>
''' Read-only adapter. Each parameterised Fill, FillPage and GetRecordCount call stores its
''' arguments in fillDataParameters, so the parameterless Fill and FillPage overloads can later
''' repeat the last query.
''' </summary>
Public Class vwSerialNumberByInventoryIDDataAdapter
	Implements IvwSerialNumberByInventoryIDDataAdapter, IDataAdapter
	
		' Declare the dataset for the dataadapter
		Private vwSerialNumberByInventoryIDSet As vwSerialNumberByInventoryIDDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread slot by Initialize rather than set
	''' through Transaction. Such a transaction is looked up again on the next call, while one set
	''' by the caller is kept.
	''' </summary>
	Private daTransactionFromSlot As Boolean
	
		' Declare the filter string and attributes
		Private filterCondition As String
	''' <summary>
	''' Produced from filterCondition by QueryHelper.AddFilterString. When Filter was never set it
	''' is Nothing, which VB string concatenation treats as empty.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	
	' Declare the ordering string and attributes
	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' List of OrderAttribute objects that GetOrderString turns into the ORDER BY text. After the
	''' constructor it holds ascending InventoryID only.
	''' </summary>
	Private orderArray As ArrayList
	
	
	''' <summary>
	''' Created once by GetFillParameters. Index 0 is the item number and index 1 is the serial
	''' text.
	''' </summary>
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Row being built inside the executePrivate loop. AddRowIinventoryitemtracking adds whatever
	''' row this field holds, so it must be set just before that call.
	''' </summary>
	Private rowiInventoryItemTracking As vwSerialNumberByInventoryIDDataSet.iInventoryItemTrackingRow

#Region " Main select declarations "
	' Local variables used in the main select statement buffer
Dim m_RecordCount As Integer
	''' <summary>
	''' Copies of the Fill arguments. executePrivate binds these rather than the method arguments,
	''' so Fill and FillPage must set them after Initialize has reset them.
	''' </summary>
	Dim AV8longInv As system.Int64
Dim m_InventoryID As system.Int64
Dim scmdbuf As String
Dim m_WhereString As String
Dim sWhereSep As String
''' <summary>
''' Set by the Db.GetString and Db.GetInt64 calls to tell whether the column just read was NULL.
''' </summary>
Dim m__SerialNumberIsNull As Boolean
	Dim m__InventoryIDIsNull As Boolean
	Dim AV9strSeri As String
Dim lV9strSeri As String
Dim m_SerialNumber As String
#End Region

#Region " Class properties "
	' Declare a data store object
	Private dsDefault As DataStore
	
	' Declare resource manager for error and exception messages
	Private resourceManager, resourceManagerTables As System.Resources.ResourceManager
	
Private sCleanupOrder As String

	' Declare the connection, commands and readers
	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Select1 is the COUNT(*) command of GetInternalRecordCount and Select2 is the row query of
	''' executePrivate. Each is paired with the reader its fetch returns.
	''' </summary>
	Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
	Private iInventoryItemTrackingSelect1 As IDataReader
	Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
	Private iInventoryItemTrackingSelect2 As IDataReader
	
#End Region


#Region " Constructor"

    ' Default constructor
    Public Sub New()
        ' The DataStore is made once here and disposed by Cleanup at the end of each parameterised
        ' fill or count.
        MyBase.New()

        ' Create the datastore
        Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Me.Init_order_Iinventoryitemtracking()

		' Built from the default order at construction. Fill and FillPage rebuild both strings, so
		' changes to Order made later take effect.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
	End Sub
#End Region

#Region " Transaction"
	''' <summary>
	''' Setting a value here marks it as the caller's own, so Initialize will not replace it with
	''' the thread-slot transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
	
	Get
	
		Return daCurrentTransaction
	
	End Get
	
	Set(ByVal value As IDbTransaction)

		daCurrentTransaction = value
	
		daTransactionFromSlot = False
	End Set
	
	End Property
#End Region

#Region " Ordering"
		' Initialize the ordering methods
	Public Property Order() As ArrayList
	
	Get
	
		Return orderArray
	
	End Get
	
	Set(ByVal value As ArrayList)

		orderArray = value
	
	End Set
	
	End Property
	
	''' <summary>
	''' The numeric value of each member is its index into attributeNames. InventoryID (0) maps to
	''' "TM1.[InventoryID]" and SerialNumber (1) maps to "TM1.[SerialNumber]", so a new member needs
	''' a matching entry in the same position.
	''' </summary>
	Public Enum Attribute
		''' <summary>
		''' InventoryID
		''' </summary>
		InventoryID
		''' <summary>
		''' SerialNumber
		''' </summary>
		SerialNumber
	End Enum
	
	''' <summary>
	''' One ORDER BY term. OrderAttributeString is the qualified column taken from attributeNames;
	''' only GetOrderString adds the DESC suffix.
	''' </summary>
	Public Class OrderAttribute
		''' <summary>
		''' Order attribute name (fully qualified)
		''' </summary>
		Public OrderAttributeName As Attribute
		''' <summary>
		''' Sort ascending if True, descending if False
		''' </summary>
		Public OrderAttributeAscending As Boolean
		''' <summary>
		''' If OrderAttributeName is "Name", and OrderAttributeAscending is True,
		''' the OrderAttributeString is "Name" if reverse ordering is not specified, or
		''' "Name DESC" if reverse ordering is specified.
		''' </summary>
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
		
		''' <summary>
		''' The one-argument form sorts ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class
	

	''' <summary>
	''' An attribute gets DESC when its own ascending flag differs from AscendingOrder, so passing
	''' False reverses every term. For InventoryID ascending plus SerialNumber descending, True
	''' gives " ORDER BY  TM1.[InventoryID],  TM1.[SerialNumber] DESC" and False gives " ORDER BY
	''' TM1.[InventoryID] DESC,  TM1.[SerialNumber]".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
	
		Dim OrderAttr As OrderAttribute
		Dim OrderString As String
		Dim Separator As String
		OrderString = ""
		Separator = ""
		' An empty list yields an empty string, so the query gets no ORDER BY at all.
		If ListOrder.Count > 0 Then
			Separator = " ORDER BY "
		End If
		For Each OrderAttr In ListOrder
			If OrderAttr.OrderAttributeAscending = AscendingOrder Then
				OrderString = OrderString & Separator & " " & OrderAttr.OrderAttributeString
			Else
				OrderString = OrderString & Separator & " " & OrderAttr.OrderAttributeString & " DESC"
			End If
			' Every term after the first is joined with a comma instead of the keyword.
			Separator = ", "
		Next OrderAttr
		Return OrderString
	End Function
#End Region

#Region " Fill methods "

    ''' <summary>
    ''' Fixed at Passthrough; the setter ignores its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter ignores its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New Common.DataTableMappingCollection()

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Creates no schema. It returns the tables the dataset already has, in their collection order.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' Any Update call throws, because the adapter only reads.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Built lazily with the SqlClient provider factory and then cached. The same array is returned
    ''' each time, so values a caller assigns to it are what the parameterless Fill and FillPage
    ''' use.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then

            Dim Factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim strInventoryID As DbParameter = Factory.CreateParameter()
            strInventoryID.ParameterName = "longInventoryID"
            strInventoryID.DbType = DbType.Int64

            Dim strSerialNumber As DbParameter = Factory.CreateParameter()
            strSerialNumber.ParameterName = "strSerialNumber"
            strSerialNumber.DbType = DbType.String


            ' The order is fixed: SetFillParameters and the parameterless overloads treat element
            ' 0 as the item number and element 1 as the text.
            Me.fillDataParameters = New DbParameter() {strInventoryID, strSerialNumber}

        End If

        Return Me.fillDataParameters

    End Function

    ''' <summary>
    ''' Records the latest arguments, creating the array first if needed.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longInventoryID As Int64, ByVal strSerialNumber As String)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = longInventoryID
        Me.fillDataParameters(1).Value = strSerialNumber
    End Sub

	
	''' <summary>
	''' Loads every matching row into the dataset's iInventoryItemTracking table, appending to rows
	''' already there, and returns how many rows the table gained.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal longInventoryID As System.Int64, ByVal strSerialNumber As String) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.Fill
	
	' Initialize variables
	Call Initialize()
	
	' Initialize the connections to the datastore
	Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
	' executePrivate and AddRowIinventoryitemtracking write into this field, so it must point at
	' the caller's dataset before the query runs.
	Me.vwSerialNumberByInventoryIDSet = dataSet

		Call SetFillParameters(longInventoryID, strSerialNumber)

		' Assign local variables to parameters
		AV8longInv = longInventoryID
		AV9strSeri = strSerialNumber

		
    ' Rebuilt here so an Order list changed since construction is used.
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)

    ' For example, with 5 rows already present and 12 afterwards, the result is 7.
    Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
    Try
        ' A start row of 0 with maxRows -1 selects the unpaged query and a read loop that never
        ' stops on a count.
        Me.executePrivate(0, -1)
    Finally
        ' The Finally disposes the DataStore even when the query throws.
        cleanup()
    End Try

    Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
	End Function

	
	''' <summary>
	''' Like Fill, but loads at most maxRows rows, skipping the first startRow matches in the
	''' current order.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal longInventoryID As System.Int64, ByVal strSerialNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.FillPage
	
	' Initialize variables
	Call Initialize()
	
	' Initialize the connections to the datastore
	Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
	Me.vwSerialNumberByInventoryIDSet = dataSet

		Call SetFillParameters(longInventoryID, strSerialNumber)

		' Assign local variables to parameters
		AV8longInv = longInventoryID
		AV9strSeri = strSerialNumber

		
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)

    Try
        Me.executePrivate(startRow, maxRows)
    Finally
        cleanup()
    End Try

    ' Returns 0 whatever was loaded, so callers must count rows in the table if they need the
    ' number.
    Return 0
	End Function
	
#Region "GetRecordCount"
	''' <summary>
	''' Counts matches for the same conditions and Filter without loading rows, and also stores the
	''' arguments for the parameterless overloads. It does not call Initialize, so it uses the
	''' transaction that Transaction currently holds.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal longInventoryID As System.Int64, ByVal strSerialNumber As String) As Integer Implements IvwSerialNumberByInventoryIDDataAdapter.GetRecordCount

		Try
			Call SetFillParameters(longInventoryID, strSerialNumber)
			Return GetInternalRecordCount(longInventoryID, strSerialNumber)
		Finally
			Call cleanup()
		End Try
	End Function


	Private Function GetInternalRecordCount(ByVal longInventoryID As System.Int64, ByVal strSerialNumber As String ) As Integer
	

	' Initialize the connections to the datastore
	Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

	' Same conditions as executePrivate. The unqualified column names resolve against the TM1
	' alias.
	Dim Whereclause As String = " WHERE " + Me.filterString + "  ([InventoryID] = @longInventoryID) AND ([SerialNumber] like '%' + @strSerialNumber + '%')"
	
		
		' Build the SQL statement for iInventoryItemTracking

		Me.scmdbuf = "SELECT COUNT(*) FROM [iInventoryItemTracking] TM1" + Whereclause + "  "
	
		' Declare the command object and parameters
		Me.cmiInventoryItemTrackingSelect1 = connDefault.GetCommand(scmdbuf, False)

		' Parameters are added only to a command that has none, so a command that already carries
		' them does not get duplicates.
		If Me.cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.count = 0 Then
			Me.cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64 ))
			Me.cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50 ))
	End If


		' This is the same padding as executePrivate. So the count covers the same rows a full
		' Fill returns for the same item, text and Filter.
		lV9strSeri = StringUtil.PadRight(StringUtil.RTrim(strSerialNumber), 50, "%")


		' Set the parameters and execute the data retrieval

		Me.cmiInventoryItemTrackingSelect1.SetParameter(0, longInventoryID)

		Me.cmiInventoryItemTrackingSelect1.SetParameter(1, lV9strSeri)

		Me.cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask OR ErrorMask.NoDataFound
		' The count is read straight from the returned reader without calling Read, so this relies
		' on FetchData leaving the reader on the first row.
		Me.iInventoryItemTrackingSelect1 = Me.cmiInventoryItemTrackingSelect1.FetchData

		' A null count means no rows
		If Me.iInventoryItemTrackingSelect1.IsDBNull(0) = True Then
			Me.m_RecordCount = 0
		Else
			Me.m_RecordCount = Me.iInventoryItemTrackingSelect1.GetInt32(0)
		End If
		
		' Clean up resources
		Me.iInventoryItemTrackingSelect1.Close()
	
		Return Me.m_RecordCount
	End Function
#End Region

    ''' <summary>
    ''' Both paths reuse the arguments of the last parameterised call through the typed
    ''' parameterless Fill, which throws when there were none.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Int32
        ' TryCast gives Nothing unless the dataset is a vwSerialNumberByInventoryIDDataSet; any
        ' other dataset is filled through a merge.
        Me.vwSerialNumberByInventoryIDSet = TryCast(dataSet, vwSerialNumberByInventoryIDDataSet)

        If Not Me.vwSerialNumberByInventoryIDSet Is Nothing Then
            Return Me.Fill(Me.vwSerialNumberByInventoryIDSet)
        Else
            Me.vwSerialNumberByInventoryIDSet = New vwSerialNumberByInventoryIDDataSet()
            Me.Fill(Me.vwSerialNumberByInventoryIDSet)
            dataSet.Merge(Me.vwSerialNumberByInventoryIDSet)
            ' Counts the rows of the temporary table, which is all rows loaded, not the change in
            ' the target dataset.
            Return vwSerialNumberByInventoryIDSet.iInventoryItemTracking.Rows.Count
        End If

    End Function

    ''' <summary>
    ''' Both interface implementations route to the public untyped Fill.
    ''' </summary>
    Private Function IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Int32 Implements System.Data.IDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function

    Private Function IvwSerialNumberByInventoryIDDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function

    ''' <summary>
    ''' Untyped counterpart of FillPage, using the same merge approach as the untyped Fill.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.FillPage
        Me.vwSerialNumberByInventoryIDSet = TryCast(dataSet, vwSerialNumberByInventoryIDDataSet)

        If Not Me.vwSerialNumberByInventoryIDSet Is Nothing Then
            Return Me.FillPage(Me.vwSerialNumberByInventoryIDSet, startRow, maxRows)
        Else
            Me.vwSerialNumberByInventoryIDSet = New vwSerialNumberByInventoryIDDataSet()
            Me.FillPage(Me.vwSerialNumberByInventoryIDSet, startRow, maxRows)
            dataSet.Merge(Me.vwSerialNumberByInventoryIDSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Repeats the last query with the stored parameters, recovering the item number with
    ''' Int64.Parse of its text form. The values come from an earlier parameterised call or from
    ''' Value settings on the array GetFillParameters returned; with no array yet it throws
    ''' ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSerialNumberByInventoryIDDataSet) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.Fill

        If Not Me.fillDataParameters Is Nothing Then
            Return Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()), Me.fillDataParameters(1).Value.ToString())
        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Paged form of the overload above; it returns 0 in both paths.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSerialNumberByInventoryIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSerialNumberByInventoryIDDataAdapter.FillPage

        If Not Me.fillDataParameters Is Nothing Then
            Me.FillPage(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()), Me.fillDataParameters(1).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return 0

    End Function


    ''' <summary>
    ''' Builds the SELECT from m_WhereString and orderString, binds AV8longInv and the padded
    ''' AV9strSeri, and adds each fetched row to the dataset. A maxRows below 0 means all rows;
    ''' otherwise the first page uses TOP and later pages number the rows with ROW_NUMBER.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE " + Me.filterString + "  (TM1.[InventoryID] = @longInventoryID) AND (TM1.[SerialNumber] like '%' + @strSerialNumber + '%')"

        ' Build the SQL SELECT statement for iInventoryItemTracking
        ' Check if multiple pages are being returned

        If maxRows >= 0 Then
            ' With startRow 0 and maxRows 10, the query is "SELECT TOP 10 ..." followed by the
            ' normal ORDER BY.
            If startRow = 0 Then
                ' Create optimized paged query for only first page of results
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + _
					"  TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[InventoryID]" + _
					"  FROM [iInventoryItemTracking] TM1" + Me.m_WhereString + "" + Me.orderString + ""
            Else
                ' Create paged query for retrieving non-first page of results
                ' Remove the trailing spaces from the m_WhereString
                If Me.m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If

                ' For startRow 20 and maxRows 10, the rows are numbered in Order sequence and rows
                ' 21 to 30 are kept. The outer SELECT * adds DK_PAGENUM as a fourth column, which
                ' leaves columns 1 and 2 where the loop reads them.
                Me.scmdbuf = " SELECT * FROM (" + _
					" SELECT  TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[InventoryID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM  " + _
					" FROM [iInventoryItemTracking] TM1 " + Me.m_WhereString + " ) AS DK_PAGE " + _
					"WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            ' Create query for all rows without paging
            Me.scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[InventoryID]" + _
				" FROM [iInventoryItemTracking] TM1" + Me.m_WhereString + "" + Me.orderString + " "
        End If

        ' Declare the command object and parameters
        Me.cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)


        ' As in GetInternalRecordCount, parameters are added only when missing.
        If Me.cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64))
            Me.cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50))
        End If


        ' For example, "AB12 " becomes "AB12" followed by 46 '%' signs. Inside the pattern '%' +
        ' value + '%' the trailing '%' signs match anything, so serial numbers containing "AB12"
        ' are still found. A blank text becomes 50 '%' signs and matches every non-null serial
        ' number.
        Me.lV9strSeri = StringUtil.PadRight(StringUtil.RTrim(Me.AV9strSeri), 50, "%")


        ' Set the parameters and execute the data retrieval
        Me.cmiInventoryItemTrackingSelect2.SetParameter(0, AV8longInv)

        Me.cmiInventoryItemTrackingSelect2.SetParameter(1, lV9strSeri)

        Me.cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or ErrorMask.NoDataFound
        Me.iInventoryItemTrackingSelect2 = Me.cmiInventoryItemTrackingSelect2.FetchData

        Dim i As Int32 = 0
        ' The loop handles the current row before calling Read, so it relies on FetchData having
        ' set HasMoreRows and positioned the reader. Because i starts at 0 and grows by one,
        ' maxRows -1 never stops the loop, while a positive maxRows stops it after that many rows.
        While Me.cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso i <> maxRows
            ' Read the source attributes
            Me.m_SerialNumber = dsDefault.Db.GetString(Me.iInventoryItemTrackingSelect2, 1, Me.m__SerialNumberIsNull)

            ' Columns are read by position, matching the SELECT lists above: 1 is SerialNumber and
            ' 2 is InventoryID.
            Me.m_InventoryID = dsDefault.Db.GetInt64(Me.iInventoryItemTrackingSelect2, 2, Me.m__InventoryIDIsNull)




            ' Fill the direct attributes
            Me.rowiInventoryItemTracking = Me.vwSerialNumberByInventoryIDSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()

            ' Only SerialNumber is copied into the row, and a NULL column becomes DBNull there.
            Me.rowiInventoryItemTracking("SerialNumber") = IIf(Me.m__SerialNumberIsNull, Convert.DBNull, Me.m_SerialNumber)



            AddRowIinventoryitemtracking()

            ' Increment the record counter
            i = i + 1

            ' Read returns False after the last row, which ends the loop.
            Me.cmiInventoryItemTrackingSelect2.HasMoreRows = Me.iInventoryItemTrackingSelect2.Read

        End While

        ' Clean up
        Me.iInventoryItemTrackingSelect2.Close()
        Me.cleanup()


    End Sub

	''' <summary>
	''' Disposes the DataStore created in the constructor. Every parameterised Fill, FillPage and
	''' GetRecordCount runs this in its Finally.
	''' </summary>
	Protected Sub Cleanup()

		' Dispose of dataStore object
		Me.dsDefault.Dispose()

	End Sub

#End Region


#Region " DataSet handling methods for datasets "
	
	Private Sub AddRowIinventoryitemtracking()
	' Add the new row to the dataset
	
	Me.vwSerialNumberByInventoryIDSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(Me.rowiInventoryItemTracking)
	' Marks the new row Unchanged, so loaded rows do not show up as pending inserts in the
	' dataset.
	Me.rowiInventoryItemTracking.AcceptChanges()
	
	End Sub
#End Region

#Region " Filter"
	''' <summary>
	''' Extra SQL condition applied to later Fill, FillPage and GetRecordCount calls. Setting it
	''' converts the text at once.
	''' </summary>
	Public Property Filter() As String Implements IvwSerialNumberByInventoryIDDataAdapter.Filter
	
	Get
	
		Return Me.filterCondition
	
	End Get
	
	Set(ByVal value As String)

		Me.filterCondition = value
		' The converted text is placed as is right after " WHERE " in later Fill and
		' GetRecordCount queries.
		Me.filterString = QueryHelper.AddFilterString(filterCondition)
	
	End Set
	
	End Property
#End Region

#Region " Initialize order attributes"
		
		' Initialize order attribute array
		Private Sub Init_order_Iinventoryitemtracking()
		
			' Replaces any existing list. The constructor calls this before building the order
			' strings.
			Me.Order = New ArrayList()
			Me.Order.Add(New OrderAttribute(Attribute.InventoryID, True)) ' NULL First
		End Sub
	
#End Region

#Region " Rowset attribute names"
		' Source attribute names for this rowset
		Private Shared attributeNames() As String = {"TM1.[InventoryID]", "TM1.[SerialNumber]"}

	''' <summary>
	''' Returns the qualified column for an attribute; for example, SerialNumber gives
	''' "TM1.[SerialNumber]".
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
#End Region

#Region " Initialization"

	''' <summary>
	''' Resets the per-call buffers so nothing from an earlier call carries over, then settles the
	''' transaction. Fill and FillPage call it before taking a connection, because
	''' GetReadWriteConnection receives daCurrentTransaction.
	''' </summary>
	Private Sub Initialize()
		
		' Instantiate the Resource Manager for error messages
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		
		' Reads resources named "Tables" from this assembly.
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

			Me.AV8longInv = 0
			Me.AV9strSeri = ""
		Me.scmdbuf = ""
		Me.m_WhereString = ""
		Me.lV9strSeri = ""
		Me.m_RecordCount = 0
		Me.sWhereSep = ""
		Me.m__SerialNumberIsNull = False
		Me.m_SerialNumber = ""
		Me.m__InventoryIDIsNull = False
		Me.m_InventoryID = 0


		' Set the transaction if necessary
		
		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' When no transaction was set, the one stored in the thread's named data slot is
			' taken.
			Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the property setter, which clears the flag, so the slot transaction is
			' fetched again on the next call.
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class

''' <summary>
''' Forward-only reader over the same query as the adapter's unpaged Fill. Each Open creates a fresh
''' DataStore and connection. After reading the returned IDataReader, the caller must call Close or
''' Dispose on this object so the reader and connection are closed and the store is disposed.
''' </summary>
Public Class vwSerialNumberByInventoryIDDataReader
	Implements IDisposable
	
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	
		' Declare the filter string and attributes
		Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	
	' Declare the ordering string and attributes
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	
	
	
#Region " Main select declarations "
	' Local variables used in the main select statement buffer
Dim scmdbuf As String
Dim m_WhereString As String
''' <summary>
''' Makes Dispose act once per Open; init_reader clears it.
''' </summary>
Dim m_Disposed As Boolean
Dim m_Closed As Boolean
Dim lV9strSeri As String
#End Region

#Region " Class properties "
	' Declare a data store object
	Private dsDefault As DataStore

	' Declare the connection, command and reader
	Private connDefault As ReadWriteConnection
	Private cmiInventoryItemTrackingSelect3 As ReadWriteCommand
	Private iInventoryItemTrackingSelect3 As IDataReader
	
#End Region


	#Region " Constructor"

    ' Default constructor
    Public Sub New()
        MyBase.New()

        ' Unlike the adapter, no DataStore is made here; each Open creates one through
        ' init_reader.
        Me.Init_order_Iinventoryitemtracking()

		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	''' <summary>
	''' Called at the start of every Open. It disposes the store, reader and connection of a
	''' previous Open, resets state, rebuilds the order strings from the current Order and makes a
	''' new DataStore.
	''' </summary>
	Private Sub init_reader()
		' dsDefault is Nothing only before the first Open.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
		
		' Create the datastore
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True
	End Sub
#End Region

#Region " Transaction"
	''' <summary>
	''' As in the adapter, setting a value marks it as the caller's, so Initialize keeps it.
	''' </summary>
	Public Property Transaction() As IDbTransaction
	
	Get
	
		Return daCurrentTransaction
	
	End Get
	
	Set(ByVal value As IDbTransaction)

		daCurrentTransaction = value
	
		daTransactionFromSlot = False
	End Set
	
	End Property
#End Region


#Region "Open"
	''' <summary>
	''' Runs the query for the given item number and serial text with the current Filter and Order.
	''' The returned reader stays owned by this object, which closes it in Dispose.
	''' </summary>
	Public Function Open(ByVal longInventoryID As Int64	, ByVal strSerialNumber As String) As IDataReader
	
		' Initialize variables and connections
		init_reader()
		m_Closed = False
		' Taken after init_reader, so the transaction chosen by Initialize is the one passed here.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
	
	
	
		' Same WHERE text as executePrivate, so the reader returns the rows of an unpaged Fill.
		Me.m_WhereString = " WHERE " + Me.filterString + "  (TM1.[InventoryID] = @longInventoryID) AND (TM1.[SerialNumber] like '%' + @strSerialNumber + '%')"

		' Build the SQL SELECT statement for iInventoryItemTracking
    Me.scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[SerialNumber], TM1.[InventoryID]" + _
		" FROM [iInventoryItemTracking] TM1" + Me.m_WhereString + " " + Me.orderString + "  "
		
		' Declare the command object and parameters
		Me.cmiInventoryItemTrackingSelect3 = connDefault.GetCommand(scmdbuf, False)


	If Me.cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Count = 0 Then
		Me.cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryID", DbType.Int64 ))
		Me.cmiInventoryItemTrackingSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNumber", DbType.String, 50 ))
	End If


	' Same '%' padding as the adapter, applied directly to the argument.
	lV9strSeri = StringUtil.PadRight(StringUtil.RTrim(strSerialNumber), 50, "%")


	' Set the parameters and execute the data retrieval
		Me.cmiInventoryItemTrackingSelect3.SetParameter(0, longInventoryID)
		Me.cmiInventoryItemTrackingSelect3.SetParameter(1, lV9strSeri)

			Me.cmiInventoryItemTrackingSelect3.ErrorMask = cmiInventoryItemTrackingSelect3.ErrorMask Or ErrorMask.NoDataFound
		' Without a transaction, the command behavior comes from configuration. Inside one,
		' CommandBehavior.Default is used, which leaves the transaction's connection open when the
		' reader closes.
		Me.iInventoryItemTrackingSelect3 = Me.cmiInventoryItemTrackingSelect3.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

	Return Me.iInventoryItemTrackingSelect3
    End Function
#End Region
	
	''' <summary>
	''' Closes the reader, then the connection, then disposes the store. The nested Finally blocks
	''' make each later step run even when an earlier one throws, and m_Disposed makes repeat calls
	''' do nothing until the next Open.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
	If Not m_Disposed Then
	m_Disposed = True
	Try
	  ' Clean up resources
		If Not Me.iInventoryItemTrackingSelect3 Is Nothing Then Me.iInventoryItemTrackingSelect3.Close()
	Finally
		Try
			If Not Me.connDefault Is Nothing Then Me.connDefault.Close()
		Finally
			cleanup()
		End Try
	End Try
	  End If
	End Sub
	
	''' <summary>
	''' Same as Dispose.
	''' </summary>
	Public Sub Close()

		Dispose()

	End Sub

#Region " Ordering"
		' Initialize the ordering methods
	Public Property Order() As ArrayList
	
	Get
	
		Return orderArray
	
	End Get
	
	Set(ByVal value As ArrayList)

		orderArray = value
	
	End Set
	
	End Property
	
	''' <summary>
	''' Separate copy of the adapter's enum; its values index this class's own attributeNames.
	''' </summary>
	Public Enum Attribute
		''' <summary>
		''' InventoryID
		''' </summary>
		InventoryID
		''' <summary>
		''' SerialNumber
		''' </summary>
		SerialNumber
	End Enum
	
	Public Class OrderAttribute
		''' <summary>
		''' Order attribute name (fully qualified)
		''' </summary>
		Public OrderAttributeName As Attribute
		''' <summary>
		''' Sort ascending if True, descending if False
		''' </summary>
		Public OrderAttributeAscending As Boolean
		''' <summary>
		''' If OrderAttributeName is "Name", and OrderAttributeAscending is True,
		''' the OrderAttributeString is "Name" if reverse ordering is not specified, or
		''' "Name DESC" if reverse ordering is specified.
		''' </summary>
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' Qualified with the reader class so the nested class uses the reader's own name
			' table.
			Me.OrderAttributeString = vwSerialNumberByInventoryIDDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
		
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = vwSerialNumberByInventoryIDDataReader.attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class
	
	''' <summary>
	''' Same rule as the adapter's version: DESC is added when an attribute's flag differs from
	''' AscendingOrder, and an empty list gives no ORDER BY.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim OrderAttr As OrderAttribute
		Dim OrderString As String
		Dim Separator As String
		OrderString = ""
		Separator = ""
		If ListOrder.Count > 0 Then
			Separator = " ORDER BY "
		End If
		For Each OrderAttr In ListOrder
			If OrderAttr.OrderAttributeAscending = AscendingOrder Then
				OrderString = OrderString & Separator & " " & OrderAttr.OrderAttributeString
			Else
				OrderString = OrderString & Separator & " " & OrderAttr.OrderAttributeString & " DESC"
			End If
			Separator = ", "
		Next OrderAttr
		Return OrderString
	End Function
	
#End Region

#Region " Filter"
	''' <summary>
	''' Used only by Open, which places the converted text right after " WHERE ".
	''' </summary>
	Public Property Filter() As String
	
	Get
	
		Return Me.filterCondition
	
	End Get
	
	Set(ByVal value As String)

		Me.filterCondition = value
		Me.filterString = QueryHelper.AddFilterString(filterCondition)
	
	End Set
	
	End Property
#End Region

#Region " Initialize order attributes"
		
		' Initialize order attribute array
		Private Sub Init_order_Iinventoryitemtracking()
		
			Me.Order = New ArrayList()
			Me.Order.Add(New OrderAttribute(Attribute.InventoryID, True)) ' NULL First
		End Sub
	
#End Region

#Region " Rowset attribute names"
		' Source attribute names for this rowset
		Private Shared attributeNames() As String = {"TM1.[InventoryID]", "TM1.[SerialNumber]"}

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
#End Region

	''' <summary>
	''' Checks for Nothing because Dispose can run before any Open has created a store.
	''' </summary>
	Protected Sub Cleanup()
		' Dispose of dataStore object
		If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()

	End Sub

#Region " Initialization"

	''' <summary>
	''' Resets the query buffers and flags for a new Open, then picks the transaction.
	''' </summary>
	Private Sub Initialize()
		
		
		m_Disposed = false
		m_Closed = false
		Me.scmdbuf = ""
		Me.m_WhereString = ""
		Me.lV9strSeri = ""

		If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
			' As in the adapter, the thread-slot transaction is taken only when none is set.
			Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
