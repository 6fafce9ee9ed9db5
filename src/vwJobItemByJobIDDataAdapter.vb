' Reads the job items of one job, joined with their item details, into the iJobItem table of a
' typed dataset, and exposes this as a read-only IDataAdapter. Each fill resets working state in
' Initialize, takes a connection on the current or thread-slot transaction and rebuilds the ORDER
' BY text from Order. executePrivate then builds one SQL Server SELECT that joins iJobItem to
' iItem, keeps rows for the job whose quantity is above zero, and optionally pages with TOP or
' ROW_NUMBER. Rows are copied field by field into new table rows and accepted. The job id is kept
' both in the shared fill parameter array and in AV8longJob, and the overloads without a job id
' reuse the value from that array.
Option Explicit On 

Imports System.Configuration
Imports System.Data.Common
Imports System.Threading.Thread
Imports Deklarit.Data
Imports Deklarit.Data.DBExpression
Imports Deklarit.Data.QueryHelper
Imports Deklarit.Utils
Imports NordaRex.DeklaritTransaction
Imports System.Resources
Imports System.Reflection

	Public Class vwJobItemByJobIDDataAdapter
		Implements IDataAdapter
		Implements IvwJobItemByJobIDDataAdapter

		''' <summary>
		''' The typed dataset receiving rows; each Fill or FillPage overload replaces it before
		''' executePrivate runs, and AddRowIjobitem adds to its iJobItem table.
		''' </summary>
		Dim vwJobItemByJobIDSet As vwJobItemByJobIDDataSet

		
#Region " Private and other global variables - used for configuration and communication with calling code. "

			' Current DAL transaction (used for library; allows use of multiple, independent transactions)
			Dim daCurrentTransaction As IDbTransaction
			''' <summary>
			''' True when daCurrentTransaction was taken from the thread's named data slot rather
			''' than set through Transaction, so Initialize fetches it again on the next fill; the
			''' Transaction setter clears it.
			''' </summary>
			Dim daTransactionFromSlot As Boolean

			' Filter and order settings
			' Condition for filtering (as given by the user of the class)
			Private filterCondition As String = Nothing
			' Condition for filtering, stored as a where clause
			Private filterString As String = Nothing
			' Set of all filter conditions
			Private filterStringCond As String = Nothing
			' Order used by user code
			Private orderString As String
			' Reverse order string
			Private reverseOrderString As String
			'Arraylist used to do the ordering
			Private orderArray As ArrayList

			' Fill parameters
			Private fillDataParameters As DbParameter()
			' Current row
			Private rowiJobItem As vwJobItemByJobIDDataSet.iJobItemRow
			Private m_RecordCount As Integer
			Private m_JobItemQty As Integer
			Private AV8longJob As Long
			Private m_JobItemID As Long
			Private m_JobID As Long
			Private m_ItemID As Long
			Private scmdbuf As String
			Private m_WhereString As String
			Private sWhereSep As String
			Private m__JobItemIDIsNull As Boolean
			Private m__JobIDIsNull As Boolean
			Private m__ItemNoIsNull As Boolean
			Private m__ItemAltNoIsNull As Boolean
			Private m__ItemDescriptionIsNull As Boolean
			Private m__JobItemQtyIsNull As Boolean
			Private m__ItemIDIsNull As Boolean
			Private m_ItemNo As String
			Private m_ItemAltNo As String
			Private m_ItemDescription As String
			Private dsDefault As Deklarit.Data.DataStore
			Private resourceManager As System.Resources.ResourceManager
			Private resourceManagerTables As System.Resources.ResourceManager
			Private connDefault As ReadWriteConnection
			Private cmiJobItemSelect1 As ReadWriteCommand
			Private iJobItemSelect1 As IDataReader
			Private cmiJobItemSelect2 As ReadWriteCommand
			Private iJobItemSelect2 As IDataReader

			' Column names of the attributes, in the order of the Attribute enum
			Private Shared attributeNames As String() = New String() {"TM1.[JobItemID]", "TM1.[JobID]", "T2.[ItemNo]", "T2.[ItemAltNo]", "T2.[ItemDescription]", "TM1.[JobItemQty]"}

			'OrderAttributeName class; used to store attribute name - and used in the GetOrderString method
			'Order Attribute code - public; can be used to build your own orders
			Public Class OrderAttribute
				Public OrderAttributeName As Attribute
				Public OrderAttributeAscending As Boolean
				Public OrderAttributeString As String

                'AttributeName - the Enum value of the attribute
                'AttributeAscending - true in ascending order
                Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
                    Me.OrderAttributeName = orderAttributeName
                    Me.OrderAttributeAscending = orderAttributeAscending
                    ' The SQL column text is looked up once here by indexing attributeNames with
                    ' the enum value, so a value outside 0 to 5 throws IndexOutOfRangeException.
                    Me.OrderAttributeString = vwJobItemByJobIDDataAdapter.attributeNames(CInt(OrderAttributeName))

                End Sub

                ''' <summary>
                ''' This overload defaults to ascending order.
                ''' </summary>
                Public Sub New(ByVal orderAttributeName As Attribute)
                    Me.OrderAttributeName = orderAttributeName
                    Me.OrderAttributeAscending = True
                    Me.OrderAttributeString = vwJobItemByJobIDDataAdapter.attributeNames(CInt(OrderAttributeName))
                End Sub

            End Class 'OrderAttributeName

			' Attributes of the view
			Public Enum Attribute As Integer
				''' <summary>
				''' The enum values index attributeNames, so both must keep the same order; ItemID
				''' has no entry and cannot be sorted on.
				''' </summary>
				JobItemID = 0
				JobID = 1
				ItemNo = 2
				ItemAltNo = 3
				ItemDescription = 4
				JobItemQty = 5
			End Enum

			''' <summary>
			''' Sets the default order of JobID ascending, then JobItemID ascending, so orderString
			''' starts as " ORDER BY  TM1.[JobID],  TM1.[JobItemID]" and reverseOrderString as
			''' " ORDER BY  TM1.[JobID] DESC,  TM1.[JobItemID] DESC".
			''' </summary>
			Public Sub New()
				' All commands go through this DataStore, built with the SQL Server 2005 handler,
				' the SqlClient provider, the configured connection string and the thread
				' transaction slot name; Cleanup disposes it.
				dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), _
																		"System.Data.SqlClient", _
																		Configuration.ConnectionString, _
																		DeklaritTransaction.TransactionSlotName)
				' Order must exist before GetOrderString runs, since that method reads
				' ListOrder.Count.
				Me.Init_order_Ijobitem()
				Me.orderString = Me.GetOrderString(Me.Order, True)
				Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
			End Sub

		#End Region

		#Region " Configuration (public code) - set these variables/properties to configure the object's behaviour. "

		'Transaction - used to set or get the current transaction to be used by this adapter
		Public Property Transaction As IDbTransaction
			Get
				Return daCurrentTransaction
			End Get
			Set(ByVal Value As IDbTransaction)
				' Initialize keeps an explicitly set transaction instead of replacing it from the
				' thread slot; assigning Nothing lets the slot value be used again.
				daCurrentTransaction = Value
				daTransactionFromSlot = False
			End Set
		End Property

		'Order - list of OrderAttribute objects used to sort the result
		Public Property Order As ArrayList
			Get
				Return orderArray
			End Get
			Set(ByVal Value As ArrayList)
				' A replaced list takes effect at the next Fill or FillPage, which rebuild the
				' order strings; the constructor's default order is then gone.
				orderArray = Value
			End Set
		End Property

        ''' <summary>
        ''' Builds the ORDER BY text by walking ListOrder; an attribute whose flag equals
        ''' AscendingOrder gets no suffix and any other gets DESC, so passing False flips every
        ''' direction. For ItemNo ascending then JobItemQty descending, True gives " ORDER BY
        ''' T2.[ItemNo],  TM1.[JobItemQty] DESC". An empty list gives an empty string, and ListOrder
        ''' must not be Nothing.
        ''' </summary>
        Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
            Dim sOrd As OrderAttribute
            Dim Result As String = ""
            Dim Sep1 As String = ""
            If ListOrder.Count > 0 Then Sep1 = " ORDER BY "
            For Each sOrd In ListOrder
                If (sOrd.OrderAttributeAscending = AscendingOrder) Then
                    Result = Result & Sep1 & " " & sOrd.OrderAttributeString
                Else
                    Result = Result & Sep1 & " " & sOrd.OrderAttributeString & " DESC"
                End If
                ' Only the first item is preceded by ORDER BY; each later one gets a comma.
                Sep1 = ", "
            Next
            Return Result
        End Function
			



    ' Generated by a DB code generator

#End Region

#Region " Configuration (public code) - set these variables/properties to configure the object's behaviour. "

    ''' <summary>
    ''' The getter always returns Passthrough and the setter discards its value.
    ''' </summary>
    Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
			Get
				Return MissingMappingAction.Passthrough
			End Get
			Set
			End Set
		End Property

		''' <summary>
		''' Always Ignore; the setter discards its value.
		''' </summary>
		Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
			Get
				Return MissingSchemaAction.Ignore
			End Get
			Set
			End Set
		End Property

		ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
			Get
				' A new empty collection is built on every read, so mappings added to it are not
				' kept.
				Dim mapping As DataTableMappingCollection = New DataTableMappingCollection
				Return mapping
			End Get
		End Property


		Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, _
																			ByVal schemaType As SchemaType) _
				As DataTable() Implements IDataAdapter.FillSchema
			' Returns the tables already in dataSet without reading any schema; an empty dataset
			' gives a zero-length array because the upper bound is -1.
			Dim dataTables(dataSet.Tables.Count - 1) As DataTable
			dataSet.Tables.CopyTo(dataTables, 0)
			Return dataTables
		End Function


		Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
			' The adapter is read-only; every Update call throws.
			Throw New InvalidOperationException
		End Function
#End Region

		Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
			' Lazily builds a single Int64 parameter named longJobID from the SqlClient factory
			' and returns the same array on later calls, so the array carries the last job id
			' between calls.
			If (fillDataParameters Is Nothing) Then
				Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
				Dim longJobIDParameter As DbParameter = factory.CreateParameter
				longJobIDParameter.ParameterName = "longJobID"
				longJobIDParameter.DbType = DbType.Int64
                fillDataParameters = New DbParameter() {longJobIDParameter}
            End If
			Return fillDataParameters
		End Function

		Private Sub SetFillParameters(ByVal longJobID As Int64)
			If (fillDataParameters Is Nothing) Then
                Me.GetFillParameters()
            End If
			' Index 0 holds the job id that the Fill and FillPage overloads taking no job id read
			' back.
			fillDataParameters(0).Value = longJobID
		End Sub

		Public Overridable Overloads Function Fill(ByVal dataSet As vwJobItemByJobIDDataSet, _
																ByVal longJobID As Int64) As Integer Implements IvwJobItemByJobIDDataAdapter.Fill
			Initialize()
            ' The connection is taken after Initialize so it uses the transaction Initialize just
            ' resolved.
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            Me.vwJobItemByJobIDSet = dataSet
            Me.SetFillParameters(longJobID)
			' Added for scalar function code
			Me.AV8longJob = longJobID

            ' Store the order strings
            Me.orderString = Me.GetOrderString(Me.Order, True)
            ' Both order strings are rebuilt here so changes made to Order since construction
            ' apply to this query.
            Me.reverseOrderString = Me.GetOrderString(Me.Order, False)

            ' Counting before and after makes the result the number of rows this call added; with
            ' 3 rows already present and 5 read, 8 minus 3 gives 5.
            Dim rowsBefore As Integer = dataSet.iJobItem.Rows.Count
            Try
				' A maxRows of -1 means no TOP, no paging and no limit in the read loop.
				Me.executePrivate(0, -1)
            Finally
                ' Cleanup disposes dsDefault even when the query throws; executePrivate also calls
                ' it after a successful read.
                Cleanup()
            End Try

            Return dataSet.iJobItem.Rows.Count - rowsBefore
		End Function


		Public Overridable Overloads Function FillPage(ByVal dataSet As vwJobItemByJobIDDataSet, _
																ByVal longJobID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDDataAdapter.FillPage
			Initialize()
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            Me.vwJobItemByJobIDSet = dataSet
            Me.SetFillParameters(longJobID)
			' Added for scalar function code
			Me.AV8longJob = longJobID

            ' Store the order strings
            Me.orderString = Me.GetOrderString(Me.Order, True)
            Me.reverseOrderString = Me.GetOrderString(Me.Order, False)

            Try
				' Page rows are added to the table but not counted.
				Me.executePrivate(startRow, maxRows)
            Finally
                Cleanup()
            End Try

            ' Always 0, whatever number of rows was added.
            Return 0
		End Function


		''' <summary>
		''' Counts by Filter, job ID and quantity above zero. Order plays no part in this
		''' count.
		''' </summary>
		Public Overridable Function GetRecordCount(ByVal longJobID As Int64) As Integer Implements IvwJobItemByJobIDDataAdapter.GetRecordCount
            Try
                ' The id is also stored in the fill parameters, so later overloads without a job
                ' id use it.
                Me.SetFillParameters(longJobID)
				GetRecordCount = GetInternalRecordCount(longJobID)
            Finally
                Cleanup()
            End Try
		End Function

		Private Function GetInternalRecordCount(ByVal longJobID As Int64) As Integer
            ' Branch on database handler not necessary, since this is a simple select (using no functions)
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            Dim stringWhereString As String
            ' With no Filter set, filterString is Nothing, which VB concatenates as an empty
            ' string, leaving only the job and quantity conditions.
            stringWhereString = " WHERE " + filterString + "  (TM1.[JobID] = @longJobID) AND (TM1.[JobItemQty] > 0)"
            scmdbuf = "SELECT COUNT(*) FROM ([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" + stringWhereString + "  "
            cmiJobItemSelect1 = connDefault.GetCommand(scmdbuf, False)
			' The parameter is added only when the command has none, so a command already carrying
			' it does not get a second copy.
			If cmiJobItemSelect1.IDbCommand.Parameters.Count = 0 Then cmiJobItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
			cmiJobItemSelect1.SetParameter(0, longJobID)
			cmiJobItemSelect1.ErrorMask = cmiJobItemSelect1.ErrorMask Or ErrorMask.FetchMask
			iJobItemSelect1 = cmiJobItemSelect1.FetchData
			' A NULL count is treated as 0.
			If iJobItemSelect1.IsDBNull(0) Then m_RecordCount = 0 Else m_RecordCount = iJobItemSelect1.GetInt32(0)
			iJobItemSelect1.Close()
			Return (m_RecordCount)
            ' End of getting the record count
		End Function

		'Performing a Fill on untyped DataSet (serves the IDataAdapter interface)
		Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwJobItemByJobIDDataAdapter.Fill
            ' A typed dataset is filled directly and its added-row count returned.
            Me.vwJobItemByJobIDSet = TryCast(dataSet, vwJobItemByJobIDDataSet)
            If Me.vwJobItemByJobIDSet IsNot Nothing Then
                Return Me.Fill(Me.vwJobItemByJobIDSet)
            Else
                ' Otherwise a fresh typed dataset is filled and merged into the caller's dataset,
                ' and the return is that fresh table's row count.
                Me.vwJobItemByJobIDSet = New vwJobItemByJobIDDataSet
                Me.Fill(Me.vwJobItemByJobIDSet)
                dataSet.Merge(Me.vwJobItemByJobIDSet)
                Return vwJobItemByJobIDSet.iJobItem.Rows.Count
            End If
		End Function


		'Paging on untyped DataSet (serves the IDataAdapter interface)
		Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDDataAdapter.FillPage
            Me.vwJobItemByJobIDSet = TryCast(dataSet, vwJobItemByJobIDDataSet)
            If Me.vwJobItemByJobIDSet IsNot Nothing Then
                Return Me.FillPage(Me.vwJobItemByJobIDSet, startRow, maxRows)
            Else
                Me.vwJobItemByJobIDSet = New vwJobItemByJobIDDataSet
                Me.FillPage(Me.vwJobItemByJobIDSet, startRow, maxRows)
                dataSet.Merge(Me.vwJobItemByJobIDSet)
                Return 0
            End If
		End Function


		
		Public Overridable Overloads Function Fill(ByVal dataSet As vwJobItemByJobIDDataSet) As Integer Implements IvwJobItemByJobIDDataAdapter.Fill
			If (Not Me.fillDataParameters Is Nothing) Then
                ' The job id is parsed from the text of the first fill parameter, so an earlier
                ' call must have set it; with no parameter array at all an ArgumentException is
                ' raised.
                Return Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString))
            Else
                Throw New ArgumentException
            End If
			Return 0
		End Function


		Public Overridable Overloads Function FillPage(ByVal dataSet As vwJobItemByJobIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwJobItemByJobIDDataAdapter.FillPage
			If (Not Me.fillDataParameters Is Nothing) Then
                ' The stored job id is reused the same way; the inner FillPage result is discarded
                ' and 0 returned.
                Me.FillPage(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString), startRow, maxRows)
            Else
                Throw New ArgumentException
            End If
			Return 0
		End Function


		''' <summary>
		''' Builds the select for the job, runs it and copies each row into vwJobItemByJobIDSet;
		''' callers must first set connDefault, AV8longJob and the order strings, as the Fill and
		''' FillPage overloads do.
		''' </summary>
		Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
			Dim readRows As Integer

            ' Filter conditions
            m_WhereString = " WHERE " + filterString + "  (TM1.[JobID] = @longJobID) AND (TM1.[JobItemQty] > 0)"
			If maxRows >= 0 Then
				' Is the startrow = 0
				If startRow = 0 Then
					' First page: TOP maxRows with the ordinary ORDER BY; maxRows 0 gives TOP 0
					' and no rows.
					scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[JobItemID], TM1.[JobID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty], TM1.[ItemID]  FROM ([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + ""

				Else
					' For a later page, the query below numbers rows with ROW_NUMBER over the same
					' ORDER BY text and keeps a window: startRow 20 and maxRows 10 select
					' DK_PAGENUM 21 through 30.
					If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
						sWhereSep = " WHERE "
					Else
						sWhereSep = " AND "
					End If
					' Page not the complete result
					scmdbuf = " SELECT * FROM ( " + _
					"SELECT  TM1.[JobItemID], TM1.[JobID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty], TM1.[ItemID], ROW_NUMBER() OVER  ( " + _
					orderString + " ) AS DK_PAGENUM " + _
					"  FROM ([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
				End If

			Else
				' No limit: the whole result for the job, in Order's sequence.
				scmdbuf = "SELECT TM1.[JobItemID], TM1.[JobID], T2.[ItemNo], T2.[ItemAltNo], T2.[ItemDescription], TM1.[JobItemQty], TM1.[ItemID] FROM ([iJobItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" + m_WhereString + "" + orderString + " "
			End If

            Me.cmiJobItemSelect2 = Me.connDefault.GetCommand(scmdbuf, False)
			If cmiJobItemSelect2.IDbCommand.Parameters.Count = 0 Then cmiJobItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longJobID", DbType.Int64))
			' Binds the job id stored in AV8longJob, not the one in the fill parameter array.
			cmiJobItemSelect2.SetParameter(0, AV8longJob)
			cmiJobItemSelect2.ErrorMask = cmiJobItemSelect2.ErrorMask Or ErrorMask.FetchMask
			Me.iJobItemSelect2 = cmiJobItemSelect2.FetchData
			readRows = 0

			' With maxRows -1, readRows never equals it, so the loop runs until the reader is
			' exhausted; otherwise it stops after maxRows rows even if the query returned more.
			Do While (cmiJobItemSelect2.HasMoreRows AndAlso readRows <> (maxRows))

				' Each Get call sets the matching IsNull flag, which decides below whether the
				' column gets DBNull.
				m_JobItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 0, m__JobItemIDIsNull)
				m_JobID = dsDefault.Db.GetInt64(iJobItemSelect2, 1, m__JobIDIsNull)
				m_ItemNo = dsDefault.Db.GetString(iJobItemSelect2, 2, m__ItemNoIsNull)
				m_ItemAltNo = dsDefault.Db.GetString(iJobItemSelect2, 3, m__ItemAltNoIsNull)
				m_ItemDescription = dsDefault.Db.GetString(iJobItemSelect2, 4, m__ItemDescriptionIsNull)
				m_JobItemQty = dsDefault.Db.GetInt32(iJobItemSelect2, 5, m__JobItemQtyIsNull)
				m_ItemID = dsDefault.Db.GetInt64(iJobItemSelect2, 6, m__ItemIDIsNull)
				m_ItemNo = dsDefault.Db.GetString(iJobItemSelect2, 2, m__ItemNoIsNull)
				m_ItemAltNo = dsDefault.Db.GetString(iJobItemSelect2, 3, m__ItemAltNoIsNull)
				m_ItemDescription = dsDefault.Db.GetString(iJobItemSelect2, 4, m__ItemDescriptionIsNull)
				' The new row takes the six columns of the Attribute enum; where a null flag is
				' set, DBNull is stored instead of the value.
				rowiJobItem = vwJobItemByJobIDSet.iJobItem.NewiJobItemRow
				rowiJobItem.Item("JobItemID") = IIf(m__JobItemIDIsNull, System.Convert.DBNull, CType(m_JobItemID, Object))
				rowiJobItem.Item("JobID") = IIf(m__JobIDIsNull, System.Convert.DBNull, CType(m_JobID, Object))
				rowiJobItem.Item("ItemNo") = IIf(m__ItemNoIsNull, System.Convert.DBNull, CType(m_ItemNo, Object))
				rowiJobItem.Item("ItemAltNo") = IIf(m__ItemAltNoIsNull, System.Convert.DBNull, CType(m_ItemAltNo, Object))
				rowiJobItem.Item("ItemDescription") = IIf(m__ItemDescriptionIsNull, System.Convert.DBNull, CType(m_ItemDescription, Object))
				rowiJobItem.Item("JobItemQty") = IIf(m__JobItemQtyIsNull, System.Convert.DBNull, CType(m_JobItemQty, Object))
				Call AddRowIjobitem()
				readRows += 1
				' Columns for the current row are read before Read is called, and Read's result
				' decides whether another pass runs.
				cmiJobItemSelect2.HasMoreRows = iJobItemSelect2.Read

			Loop
			iJobItemSelect2.Close()
			Me.Cleanup()
		End Sub

		Protected Sub Cleanup()
			' Disposes the DataStore created in the constructor; Fill, FillPage, GetRecordCount
			' and executePrivate all call this.
			Me.dsDefault.Dispose()
        End Sub

		' Use this subroutine to add rows to the datasets
		Private Sub AddRowIjobitem()
            vwJobItemByJobIDSet.iJobItem.AddiJobItemRow(rowiJobItem)

            ' Accepting each row leaves it Unchanged, so filled rows carry no pending insert.
            rowiJobItem.AcceptChanges()
		End Sub

		''' <summary>
		''' The getter returns the text exactly as given. The converted text is placed between WHERE
		''' and the job condition in executePrivate and in the record count.
		''' </summary>
		Public Property Filter As String Implements IvwJobItemByJobIDDataAdapter.Filter
			Get
				Return Me.filterCondition
            End Get
            Set(ByVal Value As String)
                Me.filterCondition = Value
                ' The queries use the converted text from QueryHelper.AddFilterString.
                Me.filterString = QueryHelper.AddFilterString(filterCondition)
            End Set
		End Property

		' Initalize the default order of the select query
		Private Sub Init_order_Ijobitem()
			' Default order is JobID ascending, then JobItemID ascending. Every row shares the job
			' id, so JobItemID gives paging a fixed row sequence. Order is replaced, not appended to.
			Order = New ArrayList
			Order.Add(New OrderAttribute(Attribute.JobID, True))
			Order.Add(New OrderAttribute(Attribute.JobItemID, True))
        End Sub

        ''' <summary>
        ''' Returns the column text an enum value maps to; for example, ItemNo gives "T2.[ItemNo]".
        ''' </summary>
        Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
            Return attributeNames(CInt(attribute))
        End Function

		' Reset the working variables and pick up the current transaction
		Private Sub Initialize()
			resourceManager = Deklarit.Utils.ResourceManager.Instance
			resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
			' Resets per-call state so values from a previous fill do not carry into this one.
			AV8longJob = 0
			scmdbuf = ""
			m_WhereString = ""
			m_RecordCount = 0
			sWhereSep = ""
			m__JobItemIDIsNull = False
			m_JobItemID = 0
			m__JobIDIsNull = False
			m_JobID = 0
			m__ItemNoIsNull = False
			m_ItemNo = ""
			m__ItemAltNoIsNull = False
			m_ItemAltNo = ""
			m__ItemDescriptionIsNull = False
			m_ItemDescription = ""
			m__JobItemQtyIsNull = False
			m_JobItemQty = 0
			m__ItemIDIsNull = False
			m_ItemID = 0
			' The thread-slot transaction is taken only when none is set.
			If Transaction Is Nothing OrElse daTransactionFromSlot Then
				' Assigning through the property clears daTransactionFromSlot, so the flag is set
				' to True afterwards to mark where the transaction came from.
				Transaction = CType(GetData(GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
				daTransactionFromSlot = True
			End If
		End Sub

    End Class
