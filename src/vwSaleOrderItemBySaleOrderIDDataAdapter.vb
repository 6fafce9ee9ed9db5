Imports Deklarit.Data

Imports System
Imports System.Data
Imports System.Resources
Imports System.Data.Common

''' <summary>
''' vwSaleOrderItemBySaleOrderIDDataAdapter fills an instance of 
''' vwSaleOrderItemBySaleOrderIDDataSet.
''' </summary>
Public Class vwSaleOrderItemBySaleOrderIDDataAdapter
	Implements System.Data.IDataAdapter, IvwSaleOrderItemBySaleOrderIDDataAdapter
		
	#Region " Class Member Declarations "
	''' <summary>
	''' Typed dataset that receives the rows. Each Fill or FillPage overload reassigns it before
	''' rows are added, and AddRowIsaleorderitem appends to its iSaleOrderItem table.
	''' </summary>
	Private vwSaleOrderItemBySaleOrderIDSet As vwSaleOrderItemBySaleOrderIDDataSet
	''' <summary>
	''' Transaction passed to GetReadWriteConnection. The flag below records whether Initialize
	''' copied it from the thread's named data slot (True) or a caller assigned it (False).
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean

	''' <summary>
	''' filterCondition keeps the text given to Filter. filterString keeps the
	''' QueryHelper.AddFilterString result that is spliced into the WHERE clauses.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	
	Private filterStringCond As String
	''' <summary>
	''' ORDER BY text built from Order, in ascending and reversed forms. Both are rebuilt on every
	''' typed Fill and FillPage, so changes to Order after construction take effect.
	''' </summary>
	Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Built lazily by GetFillParameters. Slot 0 holds the sale order id of the last fill, which
    ''' the overloads without an id read back.
    ''' </summary>
    Private fillDataParameters As DbParameter() 

	''' <summary>
	''' Row under construction in executePrivate, handed to AddRowIsaleorderitem once all columns
	''' are set.
	''' </summary>
	Private rowiSaleOrderItem As vwSaleOrderItemBySaleOrderIDDataSet.iSaleOrderItemRow
	Private m_RecordCount As Integer
    Private m_SaleOrderItemQty As Integer
    Private m_SaleOrderItemPickedQty As Integer
    Private m_SaleOrderItemTotalPrice As Decimal


   
	Private AV8longSal As Long
    Private m_SaleOrderItemID As Long
    Private m_SaleOrderID As Long
    Private m_ItemID As Long
    Private m_SaleOrderItemPrice As Decimal
	
	''' <summary>
	''' SQL text of the command currently being built; it is overwritten by each count or select.
	''' </summary>
	Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String


    ''' <summary>
    ''' Null flags that dsDefault.Db getters fill as out arguments; each decides whether the
    ''' matching row column gets DBNull.Value.
    ''' </summary>
    Private m__SaleOrderItemIDIsNull As Boolean
    Private m__SaleOrderIDIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__ItemNoIsNull As Boolean
    Private m__ItemAltNoIsNull As Boolean
    Private m__ItemDescriptionIsNull As Boolean
    Private m__SaleOrderItemPriceIsNull As Boolean
    Private m__SaleOrderItemQtyIsNull As Boolean
    Private m__SaleOrderItemPickedQtyIsNull As Boolean

    Private m_ItemNo As String         
    Private m_ItemAltNo As String      
    Private m_ItemDescription As String
 

	''' <summary>
	''' Data store opened in the constructor; it hands out the connection and parameters for every
	''' query. Cleanup disposes it.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager

    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 runs the COUNT query and Select2 runs the row query; each command is paired with the
    ''' reader it returns.
    ''' </summary>
    Private cmiSaleOrderItemSelect1 As ReadWriteCommand
    Private iSaleOrderItemSelect1 As IDataReader
    Private cmiSaleOrderItemSelect2 As ReadWriteCommand
    Private iSaleOrderItemSelect2 As IDataReader

	#End Region 'Class Member Declarations

    ''' <summary>
    ''' SQL column names indexed by the Attribute enum value, so entry positions must match the enum
    ''' member order; TM1 is iSaleOrderItem and T2 is iItem in every query here.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[SaleOrderItemID]", "TM1.[SaleOrderID]", "TM1.[ItemID]", "T2.[ItemNo]", "T2.[ItemAltNo]", "T2.[ItemDescription]", "TM1.[SaleOrderItemPrice]", "TM1.[SaleOrderItemQty]", "TM1.[SaleOrderItemPickedQty]"}

	Public Sub New()
		MyBase.New()
		
		' Targets SQL Server through System.Data.SqlClient, using the connection string from
		' Configuration and the named thread slot where an ambient transaction may be stored.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	
	
	' The default order is set before the order strings are built, because GetOrderString reads
	' Order.Count and would fail on a Nothing list.
	Init_order_Isaleorderitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
	End Sub

	#Region " Transaction Property "

	''' <summary>
	''' Indicates or specifies the Transaction object
	''' for the DataAdapter.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As IDbTransaction)
			' An explicitly assigned transaction clears the slot flag, so Initialize keeps it
			' instead of replacing it with the thread-slot transaction.
			daCurrentTransaction = Value
			daTransactionFromSlot = False
		End Set
	End Property

	#End Region 'Transaction Property

	#Region " Order Property "

	''' <summary>
	''' Indicates or specifies the Order of the rows to return in the Fill method.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
    ''' Returns the SQL expression for the specified order list.
	''' </summary>
    ''' <param name="ListOrder">List of attributes for ordering data.</param>
    ''' <param name="AscendingOrder">Boolean value for type of ordering: ascending or descending.</param>
    ''' <returns>String with SQL expression of ordering.</returns>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String

        ' Walks ListOrder once, emitting ORDER BY before the first entry and a comma before each
        ' later one. An empty list returns "".
        Dim orderString As String = ""
        Dim orderSeparator As String = ""

        If ListOrder.Count > 0 Then
            orderSeparator = " ORDER BY "
        End If

        For Each attributeOrder As OrderAttribute In ListOrder
            ' An entry is written without DESC when its own direction equals AscendingOrder. With
            ' the default order and False, the result is " ORDER BY  TM1.[SaleOrderID] DESC,
            ' TM1.[SaleOrderItemID] DESC".
            If attributeOrder.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString + orderSeparator + " " + attributeOrder.OrderAttributeString
            Else
                orderString = orderString + orderSeparator + " " + attributeOrder.OrderAttributeString + " DESC"
            End If
            orderSeparator = ", "
        Next

        Return orderString

    End Function 'GetOrderString

	#End Region 'Order Property

	''' <summary>
	''' Indicates or specifies how null values and missing schemas are handled.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The setter discards its value, so this always reports Passthrough.
			Return MissingMappingAction.Passthrough
		End Get
		Set(Value As MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Indicates or specifies how null values and missing schemas are handled.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' The setter discards its value, so this always reports Ignore.
			Return MissingSchemaAction.Ignore
		End Get
		Set(Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Provides a collection of mapping information between a source table
	''' and a DataTable.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new, empty collection is returned on each call, so mappings added through it are
			' not kept.
			Return New DataTableMappingCollection()
		End Get
	End Property
	
	''' <summary>
    ''' Returns an array of DataTables based on the DataSet.
	''' </summary>
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables the dataset already has, in order; schemaType is not consulted and
        ' nothing is read from the database.
        Dim result As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function

	''' <summary>
	''' Updates the Data Source - not supported in this context, 
	''' and not implemented.
    ''' </summary>
	Public Overridable Function Update(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException
	End Function

	#Region " Fill Method "
	' Fill Parameters
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The single Int64 parameter is created once and cached. Its name has no @ prefix, unlike
		' the command parameter built in executePrivate.
		If fillDataParameters Is Nothing Then
            Dim l_factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter

			parameter = l_factory.CreateParameter()
			parameter.ParameterName = "longSaleOrderID"
			parameter.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {parameter}

		End If

		Return fillDataParameters
	End Function 

    Private Sub SetFillParameters(longSaleOrderID As Long)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
        End If
        ' Stores the id in slot 0, where Fill(dataSet) and FillPage(dataSet, startRow, maxRows)
        ' later read it back through Long.Parse.
        fillDataParameters(0).Value = longSaleOrderID
    End Sub

    Public Overridable Function Fill(dataSet As vwSaleOrderItemBySaleOrderIDDataSet, longSaleOrderID As Long) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.Fill

		' Initialize resets the per-row fields and resolves the transaction. It must run before
		' GetReadWriteConnection so the connection is opened with the resolved transaction.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwSaleOrderItemBySaleOrderIDSet = dataSet
		SetFillParameters(longSaleOrderID)
		AV8longSal = longSaleOrderID
		
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		' The row count is taken before the query, so the return value counts only rows added now.
		' For example, 3 existing rows and 5 fetched rows return 5.
		Dim rowsBefore As Integer = dataSet.iSaleOrderItem.Rows.Count
		Try
			' startRow 0 and maxRows -1 select the unpaged query and let the read loop run until
			' the reader is exhausted.
			executePrivate(0,-1)
		Finally
			Cleanup()
		End Try
		
		Return dataSet.iSaleOrderItem.Rows.Count - rowsBefore
	End Function
	
    Public Overridable Function FillPage(dataSet As vwSaleOrderItemBySaleOrderIDDataSet, longSaleOrderID As Long, startRow As Integer, maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.FillPage

		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwSaleOrderItemBySaleOrderIDSet = dataSet
		SetFillParameters(longSaleOrderID)
		AV8longSal = longSaleOrderID
		
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		Try
			executePrivate(startRow,maxRows)
		Finally
			Cleanup()
		End Try
		
		' Unlike Fill, this always returns 0, whatever number of rows was added.
		Return 0
	End Function

	Public Overridable Function GetRecordCount(longSaleOrderID As Long) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.GetRecordCount

		Dim RecCount As Integer

		Try
			' This path does not call Initialize, so the transaction used is whatever
			' daCurrentTransaction holds from an earlier call or assignment.
			SetFillParameters(longSaleOrderID)
			RecCount = GetInternalRecordCount(longSaleOrderID)
		Finally
			Cleanup()
		End Try

		Return RecCount
	End Function

	Private Function GetInternalRecordCount(longSaleOrderID As Long) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		' A Filter value of Nothing concatenates as an empty string, leaving only the sale order
		' condition.
		Dim sSelectWhereString As String = " WHERE " & filterString & "  TM1.[SaleOrderID] = @longSaleOrderID"
		
		' Same join and WHERE clause as the row query, but without ORDER BY, so the count matches
		' what an unpaged Fill with the same filter returns.
		scmdbuf = "SELECT COUNT(*) FROM ([iSaleOrderItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & sSelectWhereString & "  "


		cmiSaleOrderItemSelect1 = connDefault.GetCommand(scmdbuf, False)

		' The command parameter is added only when the command has none, so a command that already
		' carries it is not given a duplicate.
		If cmiSaleOrderItemSelect1.IDbCommand.Parameters.Count = 0
			cmiSaleOrderItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", System.Data.DbType.Int64))
		End If
        cmiSaleOrderItemSelect1.SetParameter(0, longSaleOrderID)
        cmiSaleOrderItemSelect1.ErrorMask = cmiSaleOrderItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRecords

		iSaleOrderItemSelect1 = cmiSaleOrderItemSelect1.FetchData()

		' A NULL first column is treated as zero rows.
		If iSaleOrderItemSelect1.IsDBNull(0)
			m_RecordCount = 0
		Else
			m_RecordCount = iSaleOrderItemSelect1.GetInt32(0)
		End If
		iSaleOrderItemSelect1.Close()

		Return m_RecordCount

	End Function

    ''' <summary>
	''' Adds or refreshes rows in the DataSet to match those in the data source,
	''' base on the passing DataSet.
    ''' </summary>
	Public Overridable Function Fill(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwSaleOrderItemBySaleOrderIDDataAdapter.Fill
		' A typed dataset is filled directly. Any other DataSet gets a fresh typed dataset that is
		' filled and then merged into the caller's dataset.
		vwSaleOrderItemBySaleOrderIDSet = TryCast(dataSet, vwSaleOrderItemBySaleOrderIDDataSet)
    
		If (vwSaleOrderItemBySaleOrderIDSet Is Nothing) Then
			vwSaleOrderItemBySaleOrderIDSet = New vwSaleOrderItemBySaleOrderIDDataSet()
      		
			Me.Fill(vwSaleOrderItemBySaleOrderIDSet)
			dataSet.Merge(vwSaleOrderItemBySaleOrderIDSet)

			' Counts every row in the temporary typed dataset, which starts empty, so this equals
			' the rows fetched.
			Return vwSaleOrderItemBySaleOrderIDSet.iSaleOrderItem.Rows.Count
		Else
			Return Me.Fill(vwSaleOrderItemBySaleOrderIDSet)
		End If 
	End Function 

    Public Overridable Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.FillPage
		vwSaleOrderItemBySaleOrderIDSet = TryCast(dataSet, vwSaleOrderItemBySaleOrderIDDataSet)
    
		If (vwSaleOrderItemBySaleOrderIDSet Is Nothing) Then
			vwSaleOrderItemBySaleOrderIDSet = New vwSaleOrderItemBySaleOrderIDDataSet()
      		
			FillPage(vwSaleOrderItemBySaleOrderIDSet,startRow,maxRows)
			dataSet.Merge(vwSaleOrderItemBySaleOrderIDSet)

			Return 0
		Else
			Return FillPage(vwSaleOrderItemBySaleOrderIDSet,startRow,maxRows)
		End If
	End Function 

	''' <summary>
	''' Adds or refreshes rows in the DataSet to match those in the data source
	''' using the current fill parameters.
	''' </summary>
	Public Overridable Function Fill(dataSet As vwSaleOrderItemBySaleOrderIDDataSet) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.Fill
		' The sale order id comes from the cached fill parameter. An ArgumentException is thrown
		' when no parameter has been built yet.
		If Not fillDataParameters Is Nothing
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Throw New ArgumentException()
		End If

		Return 0
	End Function 

    ''' <summary>
    ''' Adds or refreshes rows in the DataSet to match those in the data source
    ''' using the current fill parameters, starting on a given row and with
    ''' a given maxRows.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As vwSaleOrderItemBySaleOrderIDDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.FillPage
		If Not fillDataParameters Is Nothing
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If

		Return 0
	End Function 
	
	Public Sub executePrivate(startRow As Integer, maxRows As Integer)
		
		' The filter text and the fixed sale order condition form the WHERE clause shared by all
		' three query shapes below.
		m_WhereString = " WHERE " & filterString & "  TM1.[SaleOrderID] = @longSaleOrderID"
		
		Dim r As Integer
		
		' maxRows >= 0 pages the result. A start of 0 uses TOP; any other start uses ROW_NUMBER. A
		' negative maxRows fetches all matching rows.
		If maxRows >= 0
		
			If startRow = 0
			
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[SaleOrderItemID], " &
					"TM1.[SaleOrderID], " &
					"TM1.[ItemID], " &
					"T2.[ItemNo], " &
					"T2.[ItemAltNo], " &
					"T2.[ItemDescription], " &
					"TM1.[SaleOrderItemPrice], " &
                    "TM1.[SaleOrderItemQty], " &
                    "TM1.[SaleOrderItemPickedQty]  " &
					"FROM ([iSaleOrderItem] TM1 " &
					"INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & ""
				
			Else
			
				Select Case m_WhereString.TrimEnd(" ") = "".TrimEnd(" ")
				  	Case True
						sWhereSep = " WHERE "
				  	Case Else
				  		sWhereSep = " AND "
				End Select
				
				' ROW_NUMBER is 1-based, so startRow 20 with maxRows 10 keeps DK_PAGENUM 21
				' through 30. The ORDER BY must give a stable sequence for pages not to overlap.
				scmdbuf = " SELECT * FROM ( " & "SELECT  TM1.[SaleOrderItemID], TM1.[SaleOrderID], TM1.[ItemID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], ROW_NUMBER() OVER " &
					" ( " & orderString & " ) AS DK_PAGENUM  " &
					" FROM ([iSaleOrderItem] TM1 " &
					"INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " & m_WhereString & " ) AS DK_PAGE " & "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() 
				
			End If
		
		Else
		
			scmdbuf = "SELECT TM1.[SaleOrderItemID], " &
					"TM1.[SaleOrderID], " &
					"TM1.[ItemID], " &
					"T2.[ItemNo], " &
					"T2.[ItemAltNo], " &
					"T2.[ItemDescription], " &
					"TM1.[SaleOrderItemPrice], " &
                    "TM1.[SaleOrderItemQty], " &
                    "TM1.[SaleOrderItemPickedQty] " &
					"FROM ([iSaleOrderItem] TM1 " &
					"INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & "" & orderString & " "
					
		End If


		cmiSaleOrderItemSelect2 = connDefault.GetCommand(scmdbuf, False)

    
		If cmiSaleOrderItemSelect2.IDbCommand.Parameters.Count = 0
			cmiSaleOrderItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSaleOrderID", System.Data.DbType.Int64))
		End If
		' The id bound here comes from AV8longSal, which Fill and FillPage set, not from
		' fillDataParameters.
		cmiSaleOrderItemSelect2.SetParameter(0, AV8longSal)
        cmiSaleOrderItemSelect2.ErrorMask = cmiSaleOrderItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRecords


		iSaleOrderItemSelect2 = cmiSaleOrderItemSelect2.FetchData()
	
		r = 0
		' The r <> maxRows test stops the loop after maxRows rows. With maxRows -1, r never equals
		' it, so the loop ends only when HasMoreRows turns False.
		Do While cmiSaleOrderItemSelect2.HasMoreRows AndAlso r <> maxRows

			' Reader ordinals 0 to 8 follow the SELECT column order shared by all three query
			' shapes; reordering those columns means changing these indexes.
			m_SaleOrderItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 0, m__SaleOrderItemIDIsNull)
			m_SaleOrderID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 1, m__SaleOrderIDIsNull)
			m_ItemID = dsDefault.Db.GetInt64(iSaleOrderItemSelect2, 2, m__ItemIDIsNull)
			m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
			m_ItemAltNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemAltNoIsNull)
			m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 5, m__ItemDescriptionIsNull)
			m_SaleOrderItemPrice = dsDefault.Db.GetDecimal(iSaleOrderItemSelect2, 6, m__SaleOrderItemPriceIsNull)
            m_SaleOrderItemQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 7, m__SaleOrderItemQtyIsNull)
            m_SaleOrderItemPickedQty = dsDefault.Db.GetInt32(iSaleOrderItemSelect2, 8, m__SaleOrderItemPickedQtyIsNull)
            m_ItemNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 3, m__ItemNoIsNull)
            m_ItemAltNo = dsDefault.Db.GetString(iSaleOrderItemSelect2, 4, m__ItemAltNoIsNull)
            m_ItemDescription = dsDefault.Db.GetString(iSaleOrderItemSelect2, 5, m__ItemDescriptionIsNull)
            ' The total is computed here rather than selected; Integer times Decimal yields
            ' Decimal, so quantity 3 at price 2.50 gives 7.50.
            m_SaleOrderItemTotalPrice = m_SaleOrderItemQty * m_SaleOrderItemPrice


				rowiSaleOrderItem = vwSaleOrderItemBySaleOrderIDSet.iSaleOrderItem.NewiSaleOrderItemRow()

		    	' IIf returns Object, so each column gets either DBNull.Value or the boxed value
		    	' read above.
		    	rowiSaleOrderItem.Item("SaleOrderItemID") = IIf(m__SaleOrderItemIDIsNull, DBNull.Value, m_SaleOrderItemID)
				rowiSaleOrderItem.Item("SaleOrderID") = IIf(m__SaleOrderIDIsNull, DBNull.Value, m_SaleOrderID)
				rowiSaleOrderItem.Item("ItemID") = IIf(m__ItemIDIsNull, DBNull.Value, m_ItemID)
                rowiSaleOrderItem.Item("ItemNo") = IIf(m__ItemNoIsNull, DBNull.Value, m_ItemNo)
                rowiSaleOrderItem.Item("ItemAltNo") = IIf(m__ItemAltNoIsNull, DBNull.Value, m_ItemAltNo)
                rowiSaleOrderItem.Item("ItemDescription") = IIf(m__ItemDescriptionIsNull, DBNull.Value, m_ItemDescription)
                rowiSaleOrderItem.Item("SaleOrderItemPrice") = IIf(m__SaleOrderItemPriceIsNull, DBNull.Value, m_SaleOrderItemPrice)
                rowiSaleOrderItem.Item("SaleOrderItemQty") = IIf(m__SaleOrderItemQtyIsNull, DBNull.Value, m_SaleOrderItemQty)
                rowiSaleOrderItem.SaleOrderItemTotalPrice = m_SaleOrderItemTotalPrice
                rowiSaleOrderItem.Item("SaleOrderItemPickedQty") = IIf(m__SaleOrderItemPickedQtyIsNull, DBNull.Value, m_SaleOrderItemPickedQty)

       			AddRowIsaleorderitem()
       			
			r = r + 1
			' The row just added is already stored before Read advances the reader, and the result
			' of Read decides whether the loop continues.
			cmiSaleOrderItemSelect2.HasMoreRows = iSaleOrderItemSelect2.Read()
		Loop
		iSaleOrderItemSelect2.Close()
	
		Cleanup()
	End Sub

	#End Region 'Fill Method
	
	Protected Sub Cleanup()	
		' Disposing dsDefault releases the connection obtained for this fill or count.
		dsDefault.Dispose()
	End Sub

	 Private Sub AddRowIsaleorderitem()
			vwSaleOrderItemBySaleOrderIDSet.iSaleOrderItem.AddiSaleOrderItemRow(rowiSaleOrderItem)
			' AcceptChanges marks the new row Unchanged, so the dataset does not hold fetched rows
			' as pending inserts.
			rowiSaleOrderItem.AcceptChanges()
	End Sub
	
	''' <summary>
	''' Specifies the WHERE condition for the SELECT statement of the DataAdapter. 
	''' </summary>
	Public Property Filter() As String Implements IvwSaleOrderItemBySaleOrderIDDataAdapter.Filter
		Get
			Filter = filterCondition
		End Get
		Set(Value As String)
			filterCondition = Value
			' The converted string is stored once here and used verbatim by both
			' GetInternalRecordCount and executePrivate.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	Private Sub Init_order_Isaleorderitem()
		Order = New ArrayList()
            ' Every row shares the sale order id, so SaleOrderItemID gives paging a fixed row
            ' sequence.
            Order.Add(New OrderAttribute(vwSaleOrderItemBySaleOrderIDDataAdapter.Attribute.SaleOrderID, True))
            Order.Add(New OrderAttribute(vwSaleOrderItemBySaleOrderIDDataAdapter.Attribute.SaleOrderItemID, True))
	End Sub	

    Public Shared Function GetAttributeName(attribute As vwSaleOrderItemBySaleOrderIDDataAdapter.Attribute) As String
        ' The enum value is used directly as an array index, so it relies on attributeNames
        ' staying aligned with Attribute.
        Return attributeNames(attribute)
    End Function 'GetAttributeName

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Looks up resources named Tables in the executing assembly.
		resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8longSal = 0
        
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
       
		m__SaleOrderItemIDIsNull = False
		m_SaleOrderItemID = 0
		m__SaleOrderIDIsNull = False
		m_SaleOrderID = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemNoIsNull = False
		m_ItemNo = ""
		m__ItemAltNoIsNull = False
		m_ItemAltNo = ""
		m__ItemDescriptionIsNull = False
		m_ItemDescription = ""
		m__SaleOrderItemPriceIsNull = False
		m_SaleOrderItemPrice = Nothing
		m__SaleOrderItemQtyIsNull = False
        m_SaleOrderItemQty = 0
        m__SaleOrderItemPickedQtyIsNull = False
        m_SaleOrderItemPickedQty = 0
        m_SaleOrderItemTotalPrice = 0

		' A transaction is taken from the thread's named data slot when none is set or when the
		' last one also came from the slot. Assigning the property resets the flag, so it is set
		' back to True afterwards.
		If Transaction Is Nothing OrElse daTransactionFromSlot
			Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			daTransactionFromSlot = True
		End If
	End Sub

    ''' <summary>
    ''' One ORDER BY term: an attribute, its direction, and the SQL column text resolved from
    ''' attributeNames when the term is constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As [Attribute]
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(orderAttributeName As [Attribute], orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(orderAttributeName)
        End Sub

        ''' <summary>
        ''' With no direction given, the term defaults to ascending.
        ''' </summary>
        Public Sub New(orderAttributeName As [Attribute])
            Me.OrderAttributeName = orderAttributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Enumerates the attributes of vwSaleOrderItemBySaleOrderIDDataSet
    ''' </summary>
    Public Enum [Attribute]
        ''' <summary>
        ''' Members take values 0 through 8 in declaration order, and those values index
        ''' attributeNames.
        ''' </summary>
        SaleOrderItemID

        SaleOrderID

        ItemID

        ItemNo 
        
        ItemAltNo 

        ItemDescription 

        SaleOrderItemPrice

        SaleOrderItemQty

        SaleOrderItemPickedQty

    End Enum
    
End Class
