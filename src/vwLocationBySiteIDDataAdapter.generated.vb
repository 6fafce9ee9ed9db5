' Fills the iLocation table of a typed dataset with the database rows whose SiteID equals a given
' value, either all at once or one page at a time, and counts those rows. Each fill resolves the
' transaction, stores the site id in a cached parameter array and in AV8longSit, and rebuilds the
' ORDER BY text from the Order list. executePrivate then builds the SQL, reads the rows and adds
' them as unchanged rows. Filter text set beforehand is placed into every WHERE clause. The
' IDataAdapter members are minimal: Update is refused and the mapping settings are fixed.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports DeKlaritLibrary
Imports System.Threading
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Enterprise

	
''' <summary>
''' One instance keeps its connection, command, reader and current row values in fields, so calls on
''' the same instance must not overlap.
''' </summary>
Public Class vwLocationBySiteIDDataAdapter
	Implements IDataAdapter
	Implements IvwLocationBySiteIDDataAdapter
	
	''' <summary>
	''' Pairs a column with a sort direction. OrderAttributeString is looked up in attributeNames by
	''' the enum's integer value, so an Attribute outside 0 to 2 throws IndexOutOfRangeException
	''' here.
	''' </summary>
	Public Class OrderAttribute
	
	Public OrderAttributeName as vwLocationBySiteIDDataAdapter.Attribute
	Public OrderAttributeAscending as Boolean
	Public OrderAttributeString as String
	
	Public Sub New(orderAttributeName as vwLocationBySiteIDDataAdapter.Attribute, orderAttributeAscending as Boolean)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = orderAttributeAscending
		Me.OrderAttributeString = vwLocationBySiteIDDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
	End Sub
	
	Public Sub New(orderAttributeName as vwLocationBySiteIDDataAdapter.Attribute)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = True
		Me.OrderAttributeString = vwLocationBySiteIDDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
	End Sub
	
	End Class
	
	Private vwLocationBySiteIDSet As vwLocationBySiteIDDataSet
	Dim daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than from the
	''' Transaction setter, which lets Initialize replace it on the next fill.
	''' </summary>
	Dim daTransactionFromSlot As Boolean
	Dim filterCondition as String
	Dim filterString as String
	Dim filterStringCond as String
	Dim orderString as String
	Dim reverseOrderString as String
	
	Private orderArray as ArrayList
	
	''' <summary>
	''' The default order is SiteID ascending, then LocationID ascending. Fill and FillPage
	''' rebuild the order strings, so a change to Order made after construction still takes
	''' effect.
	''' </summary>
	Public Sub New()
		' Only the constructor creates this store. Cleanup disposes it after each fill and count,
		' and later calls on the instance use this same object.
		dsDefault = new DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Ilocation()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	''' <summary>
	''' A transaction assigned here is kept for later fills. Assigning Nothing lets Initialize fall
	''' back to the thread data slot again.
	''' </summary>
	Public Property Transaction() as IDbTransaction
	  Get
		Return daCurrentTransaction
	  End Get
		Set(Value as IDbTransaction)
		daCurrentTransaction = Value
		daTransactionFromSlot = False
		End Set
	End Property	
	
	Public Property Order() as ArrayList
	  Get
	  Return orderArray
	  End Get
		Set(Value as ArrayList)
		orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Builds ORDER BY text from ListOrder, and AscendingOrder False flips each item's direction.
	''' For the default list with True it gives " ORDER BY  TM1.[SiteID],  TM1.[LocationID]"; with
	''' False both columns get " DESC". An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(byval ListOrder as ArrayList, byval AscendingOrder as Boolean) as string
		Dim resultString as String = ""
		Dim CurrentOrder as String = ""
		Dim iterator as System.Collections.IEnumerator
		dim orderItem as OrderAttribute
		' The ORDER BY prefix is used only before the first item, and CurrentOrder becomes ", "
		' for each item after it.
		If ListOrder.Count > 0 Then CurrentOrder = " ORDER BY "
		Try 
			iterator = ListOrder.GetEnumerator
		
			While iterator.MoveNext()
				orderItem = iterator.Current
				If orderItem.OrderAttributeAscending = AscendingOrder Then
					resultString = resultString & CurrentOrder & " " & orderItem.OrderAttributeString
				Else
					resultString = resultString & CurrentOrder & " " & orderItem.OrderAttributeString & " DESC"
				End If
				CurrentOrder = ", "
			End While
		Finally
			If TypeOf iterator Is IDisposable Then
				 CType(iterator, IDisposable).Dispose()
			End If
		End Try
		return resultString
	End Function
	
	''' <summary>
	''' The setter discards the value, so the getter returns Passthrough whatever is assigned.
	''' </summary>
	Public Property  MissingMappingAction as MissingMappingAction Implements IDataAdapter.MissingMappingAction
	  Get
		return System.Data.MissingMappingAction.Passthrough
	  End Get
	  Set 
	  End Set
	End Property

	Public Property  MissingSchemaAction as MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
	  Get
		return System.Data.MissingSchemaAction.Ignore
	  End Get
	  Set
	  End Set
	End Property
	
	''' <summary>
	''' Each get returns a new empty collection, so any mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() as ITableMappingCollection Implements IDataAdapter.TableMappings
	  Get
		Dim retCollection as New System.Data.Common.DataTableMappingCollection()
		Return retCollection
	  End Get
	End Property
	
	Public Overridable Function FillSchema(dataSet as DataSet, schemaType as SchemaType) as DataTable() Implements IDataAdapter.FillSchema
		' new DataTable(Count - 1) {} sizes the array to Count, which gives an empty array when
		' there are no tables. The existing tables are returned and their schema is not changed.
		Dim retTables() as DataTable = new DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(retTables, 0)
		return retTables
	End Function

	Public Overridable Function Update(dataSet as dataSet) as Integer Implements IDataAdapter.Update
		' Rows can only be read through this adapter.
		Throw New InvalidOperationException
	End Function

	' Get the parameters for the FillPage method
	Public Overridable Function GetFillParameters() as IDataParameter() Implements IDataAdapter.GetFillParameters		
		' The array is created once and cached in fillDataParameters. GetFactory throws if
		' "System.Data.SqlClient" is not registered with DbProviderFactories.
		If fillDataParameters is Nothing then
			Dim dbFactory as DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim longSiteIDParam as DbParameter = dbFactory.CreateParameter()
			longSiteIDParam.ParameterName = "longSiteID"
			longSiteIDParam.DbType = System.Data.DbType.Int64
			fillDataParameters = new DbParameter() {longSiteIDParam}
		End If
		return fillDataParameters
	End Function

	Dim fillDataParameters() as DbParameter
	
	' Set up the parameters for the PageFill method
	Private Sub SetFillParameters(longSiteID as Long)
		' The cache is created when empty, and every call stores the site ID in it.
		If fillDataParameters is Nothing then
			GetFillParameters
		End If
		' The Fill and FillPage overloads that take no site id parse this stored value back, so
		' they reuse the site id from the last fill or count.
		fillDataParameters(0).Value = longSiteID
	End Sub
	
	' Fill the dataset
	Public Overridable Function Fill(dataSet as vwLocationBySiteIDDataSet, longSiteID as Long) as Integer Implements IvwLocationBySiteIDDataAdapter.Fill
		Initialize()
		' This uses the transaction that Initialize has just resolved.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwLocationBySiteIDSet = dataSet
		SetFillParameters(longSiteID)
		AV8longSit = longSiteID

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' Counting before and after makes the result cover only this call: 4 existing rows plus 7
		' read returns 7.
		Dim rowsBefore As Integer = dataSet.iLocation.Rows.Count
		Try
			' A negative maxRows means no TOP clause and no early stop in the read loop.
			executePrivate(0, -1)  ' no page limits
		Finally
			Cleanup()
		End Try
		Return dataSet.iLocation.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' startRow is zero-based. The function returns 0 rather than the number of rows read.
	''' </summary>
	Public Overridable Function FillPage(dataSet as vwLocationBySiteIDDataSet, longSiteID as Long, startRow as Integer, maxRows as Integer) as Integer Implements IvwLocationBySiteIDDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		vwLocationBySiteIDSet = dataSet
		SetFillParameters(longSiteID)
		AV8longSit = longSiteID 
		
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
	''' Initialize is not run here, so the count uses whatever transaction was set or resolved by an
	''' earlier fill.
	''' </summary>
	Public Overridable Function GetRecordCount(longSiteID as Long) as Integer Implements IvwLocationBySiteIDDataAdapter.GetRecordCount
		Dim totalRows As Integer
		Try
			SetFillParameters(longSiteID)	
			totalRows = GetInternalRecordCount(longSiteID)	
		Finally
			Cleanup()
		End Try
		Return totalRows
	End Function
	
	' Get total number of rows
	Private Function GetInternalRecordCount(longSiteID as Long) as Integer 
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' filterString is placed verbatim between WHERE and the site condition. When Filter was
		' never set it is Nothing, which concatenates as an empty string.
		Dim sWhere as String = " WHERE " & filterString & "  [SiteID] = @longSiteID"
		scmdbuf = "SELECT COUNT(*) FROM [iLocation] TM1" & sWhere & "  "
		cmiLocationSelect1 = connDefault.GetCommand(scmdbuf, False)

		' The parameter is added only when the command has none, so a command that already carries
		' it is not given a second one before index 0 is set.
		If cmiLocationSelect1.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
		End If

		cmiLocationSelect1.SetParameter(0,longSiteID)
		
		cmiLocationSelect1.ErrorMask = cmiLocationSelect1.ErrorMask Or ErrorMask.SetNullIfError

		iLocationSelect1 = cmiLocationSelect1.FetchData()
		' A NULL result, read as null under SetNullIfError, yields a count of 0.
		If iLocationSelect1.IsDBNull(0)  Then
			m_RecordCount = 0
		Else    
			m_RecordCount = iLocationSelect1.GetInt32(0)
		End If

		iLocationSelect1.Close()
		
		Return m_RecordCount
	End Function

	Public Overridable Function Fill(dataSet as DataSet) as Integer Implements IDataAdapter.Fill, IvwLocationBySiteIDDataAdapter.Fill
		' A typed dataset goes straight to the overload that uses the cached site id. Any other
		' DataSet gets a new typed set, which is filled and merged in, and the count comes from
		' that temporary set.
		vwLocationBySiteIDSet = TryCast(dataSet,vwLocationBySiteIDDataSet)
		'
		' if dataSet is of type vwLocationBySiteIDSet, use the default fill method		
		'
		If vwLocationBySiteIDSet IsNot Nothing Then
			Return Me.Fill(vwLocationBySiteIDSet)
		Else
	    	vwLocationBySiteIDSet = new vwLocationBySiteIDDataSet()
	    	Me.Fill(vwLocationBySiteIDSet)
	    	dataSet.Merge(vwLocationBySiteIDSet)
	    	Return vwLocationBySiteIDSet.iLocation.Rows.Count
		End If
	End Function

	Public Overridable Function FillPage(dataSet as DataSet, startRow as Integer, maxRows as Integer) as Integer Implements IvwLocationBySiteIDDataAdapter.FillPage
		vwLocationBySiteIDSet = TryCast(dataSet,vwLocationBySiteIDDataSet)
		'
		' if dataSet is of type vwLocationBySiteIDSet, use the default fill method		
		'
		If vwLocationBySiteIDSet IsNot Nothing Then
			Return Me.FillPage(vwLocationBySiteIDSet, startRow, maxRows)
		Else
	    	vwLocationBySiteIDSet = new vwLocationBySiteIDDataSet()
	    	Me.FillPage(vwLocationBySiteIDSet, startRow, maxRows)
	    	dataSet.Merge(vwLocationBySiteIDSet)
	    	Return 0
		End If	

	End Function

	Public Overridable Function Fill(dataSet as vwLocationBySiteIDDataSet) as Integer Implements IvwLocationBySiteIDDataAdapter.Fill
		' This throws ArgumentException until an earlier fill or count has created the parameter
		' cache and stored a site id in it.
		If fillDataParameters IsNot Nothing Then	
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(dataSet as vwLocationBySiteIDDataSet, startRow as Integer, maxRows as Integer) as Integer Implements IvwLocationBySiteIDDataAdapter.FillPage
		If fillDataParameters IsNot Nothing Then	
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	

	Public Sub executePrivate(startRow as Integer, maxRows as Integer)
		' The WHERE text is rebuilt from filterString on every call, so a Filter change applies on
		' the next fill.
		m_WhereString = " WHERE " & filterString & "  TM1.[SiteID] = @longSiteID"

		' The query takes one of three forms. A negative maxRows reads every row. startRow 0 uses
		' TOP maxRows. Any other start uses a ROW_NUMBER window.
		If maxRows >= 0 Then 		
			' If startRow is 0, then only maxrows rows shall be fetched
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]  FROM [iLocation] TM1" & m_WhereString & "" & orderString & ""
			Else
				If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				
				' With startRow 20 and maxRows 10 the window is DK_PAGENUM 21 to 30. ROW_NUMBER
				' needs an ORDER BY inside OVER, so Order must not be empty in this branch.
				scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & ", ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM " & "  FROM [iLocation] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT" & " TM1.[LocationID], TM1.[LocationName], TM1.[SiteID]" & " FROM [iLocation] TM1" & m_WhereString & "" & orderString & " "
		End If
		cmiLocationSelect2 = connDefault.GetCommand(scmdbuf, False)

		If cmiLocationSelect2.IDbCommand.Parameters.Count = 0 Then
			cmiLocationSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
		End If

		cmiLocationSelect2.SetParameter(0,AV8longSit)
		
		cmiLocationSelect2.ErrorMask = cmiLocationSelect2.ErrorMask Or ErrorMask.SetNullIfError
		
		iLocationSelect2 = cmiLocationSelect2.FetchData()

		Dim countRow as Integer
		countRow = 0

		' countRow never equals a negative maxRows, so Fill reads to the end. In the paged forms
		' the SQL already limits the rows, and this check also caps the count.
		While cmiLocationSelect2.HasMoreRows AndAlso countRow <> maxRows

			m_LocationID = dsDefault.Db.GetInt64(iLocationSelect2, 0, m__LocationIDIsNull)
			m_LocationName = dsDefault.Db.GetString(iLocationSelect2, 1, m__LocationNameIsNull)
			m_SiteID = dsDefault.Db.GetInt64(iLocationSelect2, 2, m__SiteIDIsNull)

			
			rowiLocation = vwLocationBySiteIDSet.iLocation.NewiLocationRow
			' Each null flag from the reads above turns its column into DBNull. IIf evaluates both
			' branches, which is harmless here because both values are already read.
			rowiLocation.Item("LocationID") = IIf(m__LocationIDIsNull, CType(Convert.DBNull, Object), m_LocationID)
			rowiLocation.Item("LocationName") = IIf(m__LocationNameIsNull, CType(Convert.DBNull, Object), m_LocationName)
			rowiLocation.Item("SiteID") = IIf(m__SiteIDIsNull, CType(Convert.DBNull, Object), m_SiteID)
			AddRowIlocation()

			countRow = countRow + 1
			cmiLocationSelect2.HasMoreRows = iLocationSelect2.Read()
		End While

		iLocationSelect2.Close()
		' This disposes the store inside executePrivate. Fill and FillPage also call Cleanup in
		' their Finally blocks.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowIlocation()

		vwLocationBySiteIDSet.iLocation.AddiLocationRow(rowiLocation)
		' AcceptChanges marks each added row Unchanged, so the dataset does not report the rows as
		' pending inserts.
		rowiLocation.AcceptChanges()

	
	End Sub

	''' <summary>
	''' Holds the site id for executePrivate's parameter. Initialize resets it to 0, so Fill and
	''' FillPage set it only after Initialize has run.
	''' </summary>
	Private AV8longSit as Long
	Private scmdbuf As String 
	Private m_WhereString As String 
	Private m_RecordCount as Integer
	Private sWhereSep As String

	Private rowiLocation As vwLocationBySiteIDDataSet.iLocationRow
	Private m__LocationIDIsNull As Boolean
	Private m_LocationID As Long
	Private m__LocationNameIsNull As Boolean
	Private m_LocationName As String
	Private m__SiteIDIsNull As Boolean
	Private m_SiteID As Long

	Dim dsDefault as DataStore
	
	Private resourceManager as System.Resources.ResourceManager 
	Private resourceManagerTables as System.Resources.ResourceManager 

	Private connDefault As ReadWriteConnection

	
	Private cmiLocationSelect1 As ReadWriteCommand
	
	Private iLocationSelect1 As IDataReader
	
	
	Private cmiLocationSelect2 As ReadWriteCommand
	
	Private iLocationSelect2 As IDataReader
	
	
	
	' Filter property
	Public Property Filter as String Implements IvwLocationBySiteIDDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set
			filterCondition = value
			' The converted text goes into every WHERE clause ahead of the site condition, and the
			' raw condition is kept for the getter.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	
	'
	' Initialize the order criteria for the iLocation table
	'
	Private Sub Init_order_Ilocation()
		Order = new ArrayList ()
		' Every row shares the site id, so LocationID gives paging a fixed row sequence.
		Order.Add (New OrderAttribute (Attribute.SiteID, True))
		Order.Add (New OrderAttribute (Attribute.LocationID, True))
	End Sub

	''' <summary>
	''' The order of these entries must match the Attribute values, because OrderAttribute and
	''' GetAttributeName both index this array with the enum's integer.
	''' </summary>
	Private Shared attributeNames() As String = {
		"TM1.[LocationID]",
		"TM1.[LocationName]",
		"TM1.[SiteID]"
	}

	Public Enum Attribute
		LocationID  = 0
		LocationName  = 1
		SiteID  = 2
	End Enum

	Public Shared Function GetAttributeName(ByVal attribute As vwLocationBySiteIDDataAdapter.Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
	
	Private Sub Initialize()
	
	resourceManager = Deklarit.Utils.ResourceManager.Instance
	resourceManagerTables = new System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

			AV8longSit = 0

			scmdbuf = ""
			

			m_WhereString = ""
			
			m_RecordCount = 0
			
			sWhereSep = ""
			
			m__LocationIDIsNull = false
			m_LocationID = 0
			m__LocationNameIsNull = false
			m_LocationName = ""
			m__SiteIDIsNull = false
			m_SiteID = 0

			' The thread data slot is read again when no transaction is set or when the current
			' one came from the slot. Assigning through the property clears the flag, so it is set
			' back to True afterward.
			If Transaction Is Nothing OrElse daTransactionFromSlot Then
		  		Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		  		daTransactionFromSlot = True
			End If
		End Sub
	
End Class
