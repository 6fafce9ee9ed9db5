' Loads a read-only, filtered and optionally paged list of assets from SQL Server into the eaAsset
' table of a sAssetViewDataSet, joining each asset to its location, site, department, condition,
' asset type and category. The public Fill, FillPage and GetRecordCount calls store the eight
' filter values and reset per-call state through Initialize. Fill and FillPage then hand control
' to executePrivate, which builds the SQL from the Filter text, the Order list and the LIKE
' conditions, binds padded values and copies each fetched record into a new row. Any page after
' the first asks GetInternalRecordCount for the total and then nests TOP subqueries over AssetID.
' The instance keeps the order strings, the last filter values, the target data set and the
' transaction between calls, so calls on one instance overwrite each other's state. Update is
' refused, and the other IDataAdapter members report fixed settings or the tables already in the
' set.
Imports System.Data.Common
Imports System.Resources


''' <remarks>
''' Hand-generated DataAdapter written to fetch data from the database and fill the data set supplied to the Fill functions. 
''' The database update should be done elsewhere, perhaps by a business object.. 
''' Additionally modification of the record set, should be done in the business object.
''' </remarks>
Public Class sAssetViewDataAdapter
       Implements System.Data.IDataAdapter, IsAssetViewDataAdapter

#Region "Private variables and constructor"

   ''' <summary>
   ''' Target set for executePrivate's rows. Every Fill and FillPage overload assigns it before any
   ''' query runs, and AddRowEaasset adds each new row to its eaAsset table.
   ''' </summary>
   Private sAssetViewSet As sAssetViewDataSet
''' <summary>
''' The transaction handed to GetReadWriteConnection. It is set either by the caller through
''' Transaction or by Initialize from the thread's named data slot.
''' </summary>
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True when daCurrentTransaction was taken from the thread slot, so that Initialize reads the slot
''' again on the next call. False when the caller set Transaction, which keeps that transaction
''' across calls.
''' </summary>
Private daTransactionFromSlot As Boolean
''' <summary>
''' The raw condition as given to the Filter property. filterString holds the text produced from it,
''' which is spliced into the WHERE clauses.
''' </summary>
Private filterCondition As String
Private filterString As String
Private filterStringCond As String
''' <summary>
''' Ascending ORDER BY clause built from orderArray, or an empty string when the list is empty. Fill
''' and FillPage rebuild it on every call, and executePrivate uses it in all three query forms.
''' </summary>
Private orderString As String
Private reverseOrderString As String
''' <summary>
''' List of OrderAttribute objects; the order of the list is the sort priority, first entry first.
''' </summary>
Private orderArray As ArrayList

   ''' <summary>
   ''' Holds the filter values of the last parameterised call, in the order LocationName, SiteName,
   ''' ConditionDescription, SerialNo, DepartmentName, CategoryDescription, AssetNo, IsDisposed. The
   ''' overloads without filter arguments replay these values. None of these parameters is attached
   ''' to a command; the commands get their own parameters.
   ''' </summary>
   Private fillDataParameters() As System.Data.Common.DbParameter
   ''' <summary>
   ''' The row being built for the current record; AddRowEaasset adds this row to the table.
   ''' </summary>
   Private roweaAsset As sAssetViewDataSet.eaAssetRow
   ''' <summary>
   ''' Total from the last COUNT(*) query, or 0 when the count came back as NULL.
   ''' </summary>
   Private m_RecordCount As Integer
   ''' <summary>
   ''' Number of rows the requested page can hold, given the total count. executePrivate uses it
   ''' only to return early when the page is empty.
   ''' </summary>
   Private m_TopRowCount As Integer
   ''' <summary>
   ''' This field and the six ID fields after it receive the current record's key values during the
   ''' read loop. Initialize resets them to 0.
   ''' </summary>
   Private m_AssetID As Long
   Private m_LocationID As Long
   Private m_SiteID As Long
   Private m_DepartmentID As Long
   Private m_ConditionID As Long
   Private m_AssetTypeID As Long
   Private m_AssetCategoryID As Long

   ''' <summary>
   ''' Creates the data store for SQL Server through the SqlClient provider and
   ''' Configuration.ConnectionString, naming the same thread slot that Initialize reads the
   ''' transaction from. It then starts with an empty Order list, so both order strings begin as
   ''' empty strings.
   ''' </summary>
   Public Sub New()
       dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
       Init_order_Eaasset()
       orderString = GetOrderString(Me.Order, True)
       reverseOrderString = GetOrderString(Me.Order, False)
   End Sub


   ''' <summary>
   ''' Setting this marks the transaction as caller-owned, so Initialize will not replace it with
   ''' the one from the thread slot.
   ''' </summary>
   Public Property Transaction() As IDbTransaction
       Get
           Transaction = Me.daCurrentTransaction
       End Get
       Set(ByVal txn As IDbTransaction)
           Me.daCurrentTransaction = txn
           ' Initialize assigns through this setter too, and then sets the flag back to True
           ' afterwards; that is why its two lines have to stay in that order.
           Me.daTransactionFromSlot = False
       End Set
   End Property


   ''' <summary>
   ''' Changing the list, or replacing it, takes effect on the next Fill or FillPage, because those
   ''' calls rebuild orderString and reverseOrderString from it.
   ''' </summary>
   Public Property Order() As ArrayList
       Get
           Order = Me.orderArray
       End Get
       Set(ByVal Value As ArrayList)
           Me.orderArray = Value
       End Set
   End Property


   ''' <summary>
   ''' Builds an ORDER BY clause from the list. An attribute gets no DESC suffix when its Ascending
   ''' flag equals AscendingOrder. Example: [AssetNo ascending, AssetID descending] with True gives
   ''' " ORDER BY  TM1.[AssetNo], TM1.[AssetID] DESC"; with False it gives " ORDER BY  TM1.[AssetNo]
   ''' DESC, TM1.[AssetID]". An empty list gives "".
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                         ByVal AscendingOrder As Boolean) As String
       Dim OrderAttr As OrderAttribute
       Dim RetString As String = ""
       Dim TmpPrefix As String = ""
       ' The prefix is only set when there is at least one entry, so an empty list never yields a
       ' bare ORDER BY.
       If ListOrder.Count > 0 Then
           TmpPrefix = " ORDER BY "
       End If

       For Each OrderAttr In ListOrder
           If OrderAttr.OrderAttributeAscending = AscendingOrder Then
               RetString = RetString + TmpPrefix + " " + OrderAttr.OrderAttributeString
           Else
               RetString = RetString + TmpPrefix + " " + OrderAttr.OrderAttributeString + " DESC"
           End If
           ' After the first entry the prefix becomes a comma separator, so ORDER BY appears once
           ' at the front.
           TmpPrefix = ", "
       Next
       Return RetString
   End Function

   ''' <summary>
   ''' Always reports Passthrough, and the setter ignores any value, because rows are built by
   ''' column name in executePrivate and no table mapping is applied.
   ''' </summary>
   Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
       Get
           Return System.Data.MissingMappingAction.Passthrough
       End Get
       Set(ByVal Value As MissingMappingAction)
           ' do nothing if we try to set the type of mapping action
       End Set
   End Property

   ''' <summary>
   ''' Always reports Ignore, and assignments are discarded; the schema comes from the typed data
   ''' set rather than from the query.
   ''' </summary>
   Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
       Get
           Return System.Data.MissingSchemaAction.Ignore
       End Get
       Set(ByVal Value As MissingSchemaAction)
           ' do nothing if we try to set the type of schema action
       End Set
   End Property

   ''' <summary>
   ''' A new, empty collection is returned on every read, so mappings added to it are not kept and
   ''' have no effect on filling.
   ''' </summary>
   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
       Get
           Return New Global.System.Data.Common.DataTableMappingCollection()
       End Get
   End Property

   ''' <summary>
   ''' Runs no query. It returns an array copy of the tables already in dataSet, whatever schemaType
   ''' is; for a set with no tables the array is empty.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
       ' Copy original set of tables
       Dim dataTables(dataSet.Tables.Count - 1) As DataTable

       ' Copy all tables in the dataset.
       dataSet.Tables.CopyTo(dataTables, 0)

       Return dataTables
   End Function

   ''' <summary>
   ''' Always throws, whatever is passed; the adapter only reads.
   ''' </summary>
   Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
       ' Updating is done through the use of business objects and not the data adapter, as the fill method is read only. 
       Throw New InvalidOperationException()
   End Function

   ''' <summary>
   ''' Creates the eight parameter holders once per instance, typed to match the Fill arguments, and
   ''' returns the same array on every later call. Their Value stays unset until SetFillParameters
   ''' runs.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
       If fillDataParameters Is Nothing Then

           ' The SqlClient factory is used only to create provider-specific DbParameter objects
           ' for this array.
           Dim dbFactory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")


           Dim dbParameterstrLocationName As DbParameter = dbFactory.CreateParameter
           dbParameterstrLocationName.ParameterName = "strLocationName"
           dbParameterstrLocationName.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrSiteName As DbParameter = dbFactory.CreateParameter
           dbParameterstrSiteName.ParameterName = "strSiteName"
           dbParameterstrSiteName.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrConditionDescription As DbParameter = dbFactory.CreateParameter
           dbParameterstrConditionDescription.ParameterName = "strConditionDescription"
           dbParameterstrConditionDescription.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrSerialNo As DbParameter = dbFactory.CreateParameter
           dbParameterstrSerialNo.ParameterName = "strSerialNo"
           dbParameterstrSerialNo.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrDepartmentName As DbParameter = dbFactory.CreateParameter
           dbParameterstrDepartmentName.ParameterName = "strDepartmentName"
           dbParameterstrDepartmentName.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrCategoryDescription As DbParameter = dbFactory.CreateParameter
           dbParameterstrCategoryDescription.ParameterName = "strCategoryDescription"
           dbParameterstrCategoryDescription.DbType = System.Data.DbType.AnsiString

           Dim dbParameterstrAssetNo As DbParameter = dbFactory.CreateParameter
           dbParameterstrAssetNo.ParameterName = "strAssetNo"
           dbParameterstrAssetNo.DbType = System.Data.DbType.AnsiString

           Dim dbParameterboolIsDisposed As DbParameter = dbFactory.CreateParameter
           dbParameterboolIsDisposed.ParameterName = "boolIsDisposed"
           dbParameterboolIsDisposed.DbType = System.Data.DbType.Boolean

           ' The positions in this array are the contract between SetFillParameters and the Fill
           ' and FillPage overloads that replay the values: index 0 is LocationName and index 7 is
           ' IsDisposed.
           fillDataParameters = New Global.System.Data.Common.DbParameter() {dbParameterstrLocationName, _
                                                                    dbParameterstrSiteName, _
                                                                    dbParameterstrConditionDescription, _
                                                                    dbParameterstrSerialNo, _
                                                                    dbParameterstrDepartmentName, _
                                                                    dbParameterstrCategoryDescription, _
                                                                    dbParameterstrAssetNo, _
                                                                    dbParameterboolIsDisposed}
       End If
       Return Me.fillDataParameters
   End Function

   ''' <summary>
   ''' Records the caller's filter values so that Fill(dataSet) or FillPage(dataSet, startRow,
   ''' maxRows) can run the same query again later without arguments.
   ''' </summary>
   Private Sub SetFillParameters(ByVal strLocationName As String, _
                                 ByVal strSiteName As String, _
                                 ByVal strConditionDescription As String, _
                                 ByVal strSerialNo As String, _
                                 ByVal strDepartmentName As String, _
                                 ByVal strCategoryDescription As String, _
                                 ByVal strAssetNo As String, _
                                 ByVal boolIsDisposed As Boolean)
       ' Makes sure the array exists before indexing it, whichever public method runs first.
       If fillDataParameters Is Nothing Then
           GetFillParameters()
       End If

       ' These indexes must stay in step with the array built in GetFillParameters and with the
       ' argument order used by the replaying overloads.
       fillDataParameters(0).Value = strLocationName
       fillDataParameters(1).Value = strSiteName
       fillDataParameters(2).Value = strConditionDescription
       fillDataParameters(3).Value = strSerialNo
       fillDataParameters(4).Value = strDepartmentName
       fillDataParameters(5).Value = strCategoryDescription
       fillDataParameters(6).Value = strAssetNo
       fillDataParameters(7).Value = boolIsDisposed

   End Sub

   ''' <summary>
   ''' Loads every matching asset into dataSet.eaAsset and returns how many rows were added. Rows
   ''' already in the table are kept.
   ''' </summary>
   Public Overloads Overridable Function Fill(ByVal dataSet As sAssetViewDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean) As Integer Implements IsAssetViewDataAdapter.Fill
       ' Initialize has to run before the connection is taken, because it picks up the thread-slot
       ' transaction that GetReadWriteConnection receives.
       Initialize()
       ' Opens the connection through the data store, enlisting daCurrentTransaction when it is
       ' set.
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

       sAssetViewSet = dataSet
       SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)


       ' executePrivate and the count query read the filter from these fields rather than from the
       ' arguments. They must therefore be assigned after Initialize, which clears them to empty
       ' strings and False.
       Me.AV8strLoca = strLocationName
       Me.AV9strSite = strSiteName
       Me.AV10strCon = strConditionDescription
       Me.AV11strSer = strSerialNo
       Me.AV12strDep = strDepartmentName
       Me.AV13strCat = strCategoryDescription
       Me.AV14strAss = strAssetNo
       Me.AV15boolIs = boolIsDisposed

	' Rebuilt on each call, so changes made to Order since the previous call are applied.
	orderString = GetOrderString(Me.Order, True)
	reverseOrderString = GetOrderString(Me.Order, False)

       ' Example: with 5 rows already in the table and 12 matches added, the method returns 17 - 5
       ' = 12.
       Dim rowsBefore As Integer = dataSet.eaAsset.Rows.Count
       Try
           ' startRow 0 with maxRows -1 selects the unpaged query, and because the read loop's
           ' counter never equals -1 it stops only when the rows run out.
           executePrivate(0, -1)
       Finally
           Cleanup()
       End Try

       Return dataSet.eaAsset.Rows.Count - rowsBefore
   End Function

   ''' <summary>
   ''' Loads one page of maxRows matches after skipping startRow of them, in Order sequence. It
   ''' returns 0 regardless of how many rows were added, so the loaded rows must be counted in
   ''' dataSet.eaAsset.
   ''' </summary>
   Public Overloads Overridable Function FillPage(ByVal dataSet As sAssetViewDataSet, ByVal strLocationName As String, ByVal strSiteName As String, ByVal strConditionDescription As String, ByVal strSerialNo As String, ByVal strDepartmentName As String, ByVal strCategoryDescription As String, ByVal strAssetNo As String, ByVal boolIsDisposed As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetViewDataAdapter.FillPage
       Initialize()
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

       sAssetViewSet = dataSet
       SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)


       Me.AV8strLoca = strLocationName
       Me.AV9strSite = strSiteName
       Me.AV10strCon = strConditionDescription
       Me.AV11strSer = strSerialNo
       Me.AV12strDep = strDepartmentName
       Me.AV13strCat = strCategoryDescription
       Me.AV14strAss = strAssetNo
       Me.AV15boolIs = boolIsDisposed

	orderString = GetOrderString(Me.Order, True)
	reverseOrderString = GetOrderString(Me.Order, False)

       Try
           ' Example: startRow 0 and maxRows 10 run a single TOP 10 query; startRow 20 and maxRows
           ' 10 first count the matches and then run the nested page query.
           executePrivate(startRow, maxRows)
       Finally
           Cleanup()
       End Try

       Return 0
   End Function


   ''' <summary>
   ''' Returns the number of assets matching the eight filter values without loading any rows. The
   ''' values are also recorded for later replay. Initialize is not called here, so the transaction
   ''' and state from the previous call are used as they are.
   ''' </summary>
   Public Overloads Overridable Function GetRecordCount(ByVal strLocationName As String, _
                                                        ByVal strSiteName As String, _
                                                        ByVal strConditionDescription As String, _
                                                        ByVal strSerialNo As String, _
                                                        ByVal strDepartmentName As String, _
                                                        ByVal strCategoryDescription As String, _
                                                        ByVal strAssetNo As String, _
                                                        ByVal boolIsDisposed As Boolean) As Integer Implements IsAssetViewDataAdapter.GetRecordCount
       '*************************************************************************
       'Desc:      This function gets the recordcount only
       '*************************************************************************
       'Outputs:   None.
       '*************************************************************************
       Dim result As Integer
       Try
           ' Stores the values first, so a later Fill(dataSet) without arguments repeats this same
           ' filter.
           SetFillParameters(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)
           result = GetInternalRecordCount(strLocationName, strSiteName, strConditionDescription, strSerialNo, strDepartmentName, strCategoryDescription, strAssetNo, boolIsDisposed)
       Finally
           Cleanup()
       End Try
       Return result
   End Function


   ''' <summary>
   ''' Runs COUNT(*) over the same joins and conditions as the row query. executePrivate also calls
   ''' it to size the page, passing the AV fields, so the two WHERE clauses must be kept identical.
   ''' </summary>
   Private Function GetInternalRecordCount(ByVal strLocationName As String, _
                                           ByVal strSiteName As String, _
                                           ByVal strConditionDescription As String, _
                                           ByVal strSerialNo As String, _
                                           ByVal strDepartmentName As String, _
                                           ByVal strCategoryDescription As String, _
                                           ByVal strAssetNo As String, _
                                           ByVal boolIsDisposed As Boolean) As Integer
       '*************************************************************************
       'Desc:      This function gets the recordcount only
       '*************************************************************************
       'Outputs:   None.
       '*************************************************************************

       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

       ' The same Filter text, alias and eight conditions as the row query in executePrivate.
       ' Each value is padded to 50 characters
       ' with '%' before it is bound. Example: "AB" becomes "AB" followed by 48 '%', which still
       ' matches any value containing AB. An empty value becomes 50 '%' and matches every
       ' non-NULL value. A row whose column is NULL never satisfies the LIKE, even with an empty
       ' filter.
       Dim sWhereForCount As String = " WHERE " & filterString & _
                                      " (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND " & _
                                      "(T2.[LocationName] like '%' + @strLocationName + '%') AND " & _
                                      "(T3.[SiteName] like '%' + @strSiteName + '%') AND " & _
                                      "(T5.[ConditionDescription] like '%' + @strConditionDescription + '%') AND " & _
                                      "(TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND " & _
                                      "(T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND " & _
                                      "(T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND " & _
                                      "(TM1.[AssetIsDisposed] = @boolIsDisposed)"

       ' Inner joins drop any asset that has no matching location, site, department, condition,
       ' type or category, so such assets are neither counted nor loaded.
       scmdbuf = "SELECT COUNT(*) FROM (((((([eaAsset] TM1 " & _
                                       "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                       "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                       "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                       "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                       "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                       "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                                       sWhereForCount & "  "

       ' The text includes the current Filter, so the command is requested again from the
       ' connection on every call.
       cmeaAssetSelect1 = connDefault.GetCommand(scmdbuf, False)


       ' Create the parameters only once, the next time assign new parameters
       If cmeaAssetSelect1.IDbCommand.Parameters.Count = 0 Then

           ' SetParameter addresses parameters by position, so the Add order here, AssetNo first
           ' and IsDisposed last, fixes the indexes used below. It differs from the order in
           ' fillDataParameters.
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strConditionDescription", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
           cmeaAssetSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsDisposed", DbType.Boolean))
       End If

       ' set the parameters before the query
       lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strAssetNo), 50, "%")
       lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strLocationName), 50, "%")
       lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSiteName), 50, "%")
       lV10strCon = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strConditionDescription), 50, "%")
       lV11strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSerialNo), 50, "%")
       lV12strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDepartmentName), 50, "%")
       lV13strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCategoryDescription), 50, "%")


       ' Each value is right-trimmed before padding, so trailing spaces in a filter are dropped;
       ' "AB  " behaves like "AB". Indexes 0 to 6 follow the Add order above, and index 7 gets the
       ' Boolean without padding.
       cmeaAssetSelect1.SetParameter(0, lV14strAss)
       cmeaAssetSelect1.SetParameter(1, lV8strLoca)
       cmeaAssetSelect1.SetParameter(2, lV9strSite)
       cmeaAssetSelect1.SetParameter(3, lV10strCon)
       cmeaAssetSelect1.SetParameter(4, lV11strSer)
       cmeaAssetSelect1.SetParameter(5, lV12strDep)
       cmeaAssetSelect1.SetParameter(6, lV13strCat)
       cmeaAssetSelect1.SetParameter(7, boolIsDisposed)


       ' Adds DB_IGNORE_NO_DATA to the command's error mask with Or, keeping any flags already
       ' set.
       cmeaAssetSelect1.ErrorMask = cmeaAssetSelect1.ErrorMask Or Deklarit.Data.ErrorMask.DB_IGNORE_NO_DATA
       'process the query
       eaAssetSelect1 = cmeaAssetSelect1.FetchData()
       ' get the result
       If eaAssetSelect1.IsDBNull(0) Then
           ' A NULL in the single result column is treated as a count of 0.
           m_RecordCount = 0
       Else
           m_RecordCount = eaAssetSelect1.GetInt32(0)
       End If
       'close the reader
       eaAssetSelect1.Close()


       Return m_RecordCount

   End Function

   ''' <summary>
   ''' Entry point for the untyped IDataAdapter interface. It reuses the filter values stored by an
   ''' earlier parameterised call; without one, the typed overload throws ArgumentException.
   ''' </summary>
   Public Overloads Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IsAssetViewDataAdapter.Fill
       ' Handles narrowing the object type
       ' Handles partial result set
       sAssetViewSet = TryCast(dataSet, sAssetViewDataSet)

       If sAssetViewSet IsNot Nothing Then
           ' A typed set is filled in place, and the result is the number of rows added.
           Return Fill(sAssetViewSet)
       Else
           ' Any other DataSet is filled through a new typed set whose tables and rows are then
           ' merged into the caller's set. In this case the return value is the number of rows in
           ' the new set, which equals the rows loaded.
           sAssetViewSet = New sAssetViewDataSet
           Fill(sAssetViewSet)
           dataSet.Merge(sAssetViewSet)
           Return sAssetViewSet.eaAsset.Rows.Count
       End If
   End Function

   ''' <summary>
   ''' Same narrowing as Fill(DataSet), for one page; it reuses the stored filter values and returns
   ''' 0 in both branches.
   ''' </summary>
   Public Overloads Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetViewDataAdapter.FillPage
       ' Handles narrowing the object type
       ' Handles partial result set
       sAssetViewSet = TryCast(dataSet, sAssetViewDataSet)

       If sAssetViewSet IsNot Nothing Then
           Return FillPage(sAssetViewSet, startRow, maxRows)
       Else
           sAssetViewSet = New sAssetViewDataSet
           FillPage(sAssetViewSet, startRow, maxRows)
           dataSet.Merge(sAssetViewSet)
           ' The page rows reach the caller only through Merge; the count is not reported.
           Return 0
       End If
   End Function

   ''' <summary>
   ''' Runs the full Fill with the values stored in fillDataParameters, so the array must exist and
   ''' hold values from a previous call.
   ''' </summary>
   Public Overloads Overridable Function Fill(ByVal dataSet As sAssetViewDataSet) As Integer Implements IsAssetViewDataAdapter.Fill
       ' Handles strongly typed sAssetViewDataSet objects.

       If Me.fillDataParameters IsNot Nothing Then

           ' The stored values are turned back into strings and the flag is parsed from its text;
           ' ToString of a stored Boolean gives "True" or "False", which Boolean.Parse accepts.
           Return Fill(dataSet, _
               fillDataParameters(0).Value.ToString, _
               fillDataParameters(1).Value.ToString, _
               fillDataParameters(2).Value.ToString, _
               fillDataParameters(3).Value.ToString, _
               fillDataParameters(4).Value.ToString, _
               fillDataParameters(5).Value.ToString, _
               fillDataParameters(6).Value.ToString, _
               Boolean.Parse(fillDataParameters(7).Value.ToString))
       Else
           ' Raised when no parameterised call has created the parameter array yet.
           Throw New ArgumentException
       End If

       Return 0
   End Function


   ''' <summary>
   ''' Page version of Fill(dataSet): it reuses the stored filter values with the new startRow and
   ''' maxRows.
   ''' </summary>
   Public Overloads Overridable Function FillPage(ByVal dataSet As sAssetViewDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAssetViewDataAdapter.FillPage
       ' Handles strongly typed sAssetViewDataSet objects.

       If Me.fillDataParameters IsNot Nothing Then

           FillPage(dataSet, _
                   fillDataParameters(0).Value.ToString, _
                   fillDataParameters(1).Value.ToString, _
                   fillDataParameters(2).Value.ToString, _
                   fillDataParameters(3).Value.ToString, _
                   fillDataParameters(4).Value.ToString, _
                   fillDataParameters(5).Value.ToString, _
                   fillDataParameters(6).Value.ToString, _
                   Boolean.Parse(fillDataParameters(7).Value.ToString), _
                   startRow, maxRows)
       Else
           Throw New ArgumentException
       End If

       Return 0
   End Function

#End Region


#Region "Deklarit generated parameters"

   ''' <summary>
   ''' Raw filter values of the current call, copied from the Fill or FillPage arguments. Initialize
   ''' resets them to empty strings and False before each Fill or FillPage.
   ''' </summary>
   Private AV8strLoca As String, AV9strSite As String, AV10strCon As String, AV11strSer As String, AV12strDep As String, AV13strCat As String, AV14strAss As String
   Private AV15boolIs As Boolean
#End Region


#Region "Deklarit generated variables"

''' <summary>
''' The SQL text of the command being built; the count query and the row query each overwrite it.
''' </summary>
Private scmdbuf As String
''' <summary>
''' The WHERE clause of the row query. The paged query inserts it twice, once in each subquery, so
''' both subqueries apply the same Filter and LIKE conditions as the count.
''' </summary>
Private m_WhereString As String

''' <summary>
''' These fields hold the filter values after trimming and padding, which are the values actually
''' bound to the commands.
''' </summary>
Private lV14strAss As String
Private lV8strLoca As String
Private lV9strSite As String
Private lV10strCon As String
Private lV11strSer As String
Private lV12strDep As String
Private lV13strCat As String
''' <summary>
''' Joins the NOT IN condition onto the middle subquery's WHERE clause.
''' </summary>
Private sWhereSep As String

#End Region


#Region "Deklarit generated DataObject's variables"

   ''' <summary>
   ''' Both are set again on every Initialize: the first from the Deklarit singleton, the second
   ''' over the executing assembly's "Tables" resources.
   ''' </summary>
   Private resourceManager As ResourceManager
   Private resourceManagerTables As ResourceManager
   ''' <summary>
   ''' Indexed by the Attribute enum value, so this array and the enum must stay in the same order.
   ''' The aliases are those of the executePrivate queries.
   ''' </summary>
   Private Shared attributeNames() As String = New String() { _
           "TM1.[AssetID]", _
           "TM1.[AssetNo]", _
           "T6.[AssetTypeDescription]", _
           "T3.[SiteDescription]", _
           "T2.[LocationDescription]", _
           "T5.[ConditionDescription]", _
           "T4.[DepartmentName]", _
           "T7.[AssetCategoryDescription]", _
           "TM1.[AssetIsDisposed]", _
           "TM1.[AssetIsCheckedOut]" _
   }

   ''' <summary>
   ''' Each IsNull flag is passed to a Db.Get call together with its column index, and the flag then
   ''' decides whether the row gets DBNull or the value.
   ''' </summary>
   Private m__AssetIDIsNull As Boolean

   Private m__AssetNoIsNull As Boolean
   Private m_AssetNo As System.String

   Private m__AssetTypeDescriptionIsNull As Boolean
   Private m_AssetTypeDescription As System.String

   Private m__SiteDescriptionIsNull As Boolean
   Private m_SiteDescription As System.String

   Private m__LocationDescriptionIsNull As Boolean
   Private m_LocationDescription As System.String

   Private m__ConditionDescriptionIsNull As Boolean
   Private m_ConditionDescription As System.String

   Private m__DepartmentNameIsNull As Boolean
   Private m_DepartmentName As System.String

   Private m__AssetCategoryDescriptionIsNull As Boolean
   Private m_AssetCategoryDescription As System.String

   Private m__AssetIsDisposedIsNull As Boolean
   Private m_AssetIsDisposed As System.Boolean

   Private m__AssetIsCheckedOutIsNull As Boolean
   Private m_AssetIsCheckedOut As System.Boolean

   Private m__LocationIDIsNull As Boolean

   Private m__SiteIDIsNull As Boolean

   Private m__DepartmentIDIsNull As Boolean

   Private m__ConditionIDIsNull As Boolean

   Private m__AssetTypeIDIsNull As Boolean

   Private m__AssetCategoryIDIsNull As Boolean

   Private m__AssetSerialNoIsNull As Boolean
   Private m_AssetSerialNo As System.String

   Private m__SiteNameIsNull As Boolean
   Private m_SiteName As System.String

   Private m__LocationNameIsNull As Boolean
   Private m_LocationName As System.String
#End Region


#Region "Deklarit generated helper variables for databases"

   ''' <summary>
   ''' Built once in the constructor; it supplies connections, parameters and the typed column
   ''' readers.
   ''' </summary>
   Private dsDefault As Deklarit.Data.DataStore

   ' Define Connections
   Private connDefault As Deklarit.Data.ReadWriteConnection

   'Define Commands
   Private cmeaAssetSelect1 As Deklarit.Data.ReadWriteCommand
   ''' <summary>
   ''' Command and reader for the COUNT(*) query in GetInternalRecordCount.
   ''' </summary>
   Private eaAssetSelect1 As IDataReader

   ''' <summary>
   ''' Command and reader for the row query in executePrivate.
   ''' </summary>
   Private cmeaAssetSelect2 As Deklarit.Data.ReadWriteCommand
   Private eaAssetSelect2 As IDataReader

#End Region


#Region "Select Procedure"

   ''' <summary>
   ''' Builds and runs the row query, then copies each record into a new eaAsset row. A maxRows
   ''' below 0 loads every match. With maxRows 0 or above and startRow 0 it loads the first maxRows
   ''' matches; with a larger startRow it loads matches startRow+1 to startRow+maxRows. The caller
   ''' must have set sAssetViewSet, the connection and the AV filter fields.
   ''' </summary>
   Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
       '*************************************************************************
       'Desc:      Select procedure for the DataObject eaAsset
       '*************************************************************************
       'Inputs:    Filter, Order and filter parameters
       '*************************************************************************



       m_WhereString = " WHERE " & filterString & "  (TM1.[AssetNo] like '%' + @strAssetNo + '%') AND " & _
                                                               "(T2.[LocationName] like '%' + @strLocationName + '%') AND " & _
                                                               "(T3.[SiteName] like '%' + @strSiteName + '%') AND " & _
                                                               "(T5.[ConditionDescription] like '%' + @strConditionDescription + '%') AND " & _
                                                               "(TM1.[AssetSerialNo] like '%' + @strSerialNo + '%') AND " & _
                                                               "(T4.[DepartmentName] like '%' + @strDepartmentName + '%') AND " & _
                                                               "(T7.[AssetCategoryDescription] like '%' + @strCategoryDescription + '%') AND " & _
                                                               "(TM1.[AssetIsDisposed] = @boolIsDisposed)"

       ' Paging only behaves predictably with an ORDER BY, so a missing order falls back to
       ' AssetID here. The unpaged branch keeps an empty order.
       If maxRows >= 0 Then
           ' This default is written into the field itself; the next Fill or FillPage rebuilds the
           ' field from Order.
           If orderString = "" Then orderString = " ORDER BY TM1.[AssetID]"

           ' The first page needs no skipping, so a single TOP query is enough.
           If startRow = 0 Then

               'top n SQL query
               scmdbuf = "SELECT TOP " & maxRows.ToString() & "" & _
                                               "  TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName]" & _
                                               " FROM (((((([eaAsset] TM1 " & _
                                               "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                               "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                               "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                               "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                               "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                               "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & m_WhereString & "" & _
                                               "" & orderString & ""
           Else
               'page m + 1: skip the first rows with NOT IN ( SELECT TOP m )
               If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                   sWhereSep = " WHERE "
               Else
                   sWhereSep = " AND "
               End If

               'top n SQL query for page m+1
               m_TopRowCount = GetInternalRecordCount(AV8strLoca, AV9strSite, AV10strCon, AV11strSer, AV12strDep, AV13strCat, AV14strAss, AV15boolIs)
               ' Clamps the page to the rows that exist. Example: 25 matches, startRow 20, maxRows
               ' 10 gives 25 >= 30 false, then 25 >= 20 true, so 5. With 15 matches it gives 0.
               ' With 40 matches it gives 10.
               m_TopRowCount = IIf(m_TopRowCount >= startRow + maxRows, maxRows, IIf(m_TopRowCount >= startRow, m_TopRowCount - startRow, 0))

               ' A start past the last match returns before any row query runs. In that case the
               ' Cleanup at the end of this method is skipped, and the callers' Finally blocks run
               ' Cleanup instead.
               If m_TopRowCount = 0 Then Return


               ' This is the page query. The innermost TOP startRow selects the AssetIDs to skip.
               ' The middle TOP maxRows takes the next AssetIDs in the same order. The outer
               ' select loads those rows and sorts them again. Example: startRow 20 and maxRows
               ' 10 skip the first 20 ids and return ids 21 to 30 of the ordering. The query
               ' relies on AssetID identifying a single result row. With an empty Order list the
               ' pages follow AssetID, since SQL Server does not guarantee which rows TOP picks
               ' without ORDER BY.
               scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName]" & _
                                                 " FROM (((((([eaAsset] TM1 " & _
                                                 "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                                 "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                                 "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                                 "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                                 "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                                 "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                                                 " WHERE TM1.[AssetID] IN ( SELECT TOP " & maxRows.ToString() & _
                                                 " TM1.[AssetID] " & _
                                                 " FROM (((((([eaAsset] TM1 " & _
                                                 "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                                 "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                                 "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                                 "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                                 "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                                 "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                                                 m_WhereString & "" & _
                                                 sWhereSep & "TM1.[AssetID] NOT IN ( SELECT TOP " & startRow.ToString
               ' orderString is used three times: in the innermost TOP startRow, which decides
               ' which ids are skipped; in the middle TOP maxRows, which takes the following ids;
               ' and in the outer select, which sorts the loaded rows. All three must share the
               ' same ordering for the page boundaries to line up.
               scmdbuf = scmdbuf & " TM1.[AssetID] " & _
                                                 " FROM (((((([eaAsset] TM1 " & _
                                                 "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                                 "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                                 "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                                 "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                                 "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                                 "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & _
                                                 m_WhereString & "" & _
                                                 orderString & ")" & orderString & ")" & _
                                                 orderString & ""
           End If
       Else
           ' Unpaged form. Without an Order list it has no ORDER BY, so the row order is whatever
           ' the server returns.
           scmdbuf = "SELECT TM1.[AssetID], TM1.[AssetNo], T6.[AssetTypeDescription], T3.[SiteDescription], T2.[LocationDescription], T5.[ConditionDescription], T4.[DepartmentName], T7.[AssetCategoryDescription], TM1.[AssetIsDisposed], TM1.[AssetIsCheckedOut], TM1.[LocationID], T2.[SiteID], TM1.[DepartmentID], TM1.[ConditionID], TM1.[AssetTypeID], T6.[AssetCategoryID], TM1.[AssetSerialNo], T3.[SiteName], T2.[LocationName]" & _
                                              " FROM (((((([eaAsset] TM1 " & _
                                              "INNER JOIN [eaLocation] T2 ON T2.[LocationID] = TM1.[LocationID]) " & _
                                              "INNER JOIN [eaSite] T3 ON T3.[SiteID] = T2.[SiteID]) " & _
                                              "INNER JOIN [xDepartment] T4 ON T4.[DepartmentID] = TM1.[DepartmentID]) " & _
                                              "INNER JOIN [eaCondition] T5 ON T5.[ConditionID] = TM1.[ConditionID]) " & _
                                              "INNER JOIN [eaAssetType] T6 ON T6.[AssetTypeID] = TM1.[AssetTypeID]) " & _
                                              "INNER JOIN [eaAssetCategory] T7 ON T7.[AssetCategoryID] = T6.[AssetCategoryID])" & m_WhereString & "" & _
                                              "" & orderString & " "

       End If

       ' The SQL text can differ on every call (filter, order, page size), so the command is
       ' fetched for the current text each time.
       cmeaAssetSelect2 = connDefault.GetCommand(scmdbuf, False)


       ' Create the parameters only once, the next time assign new parameters
       If cmeaAssetSelect2.IDbCommand.Parameters.Count = 0 Then

           ' Same positional layout as the count command: AssetNo at index 0 through IsDisposed at
           ' index 7.
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strAssetNo", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLocationName", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSiteName", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strConditionDescription", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSerialNo", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDepartmentName", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategoryDescription", DbType.AnsiString, 50))
           cmeaAssetSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@boolIsDisposed", DbType.Boolean))
       End If

       ' set the parameters before the query
       lV14strAss = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV14strAss), 50, "%")
       lV8strLoca = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strLoca), 50, "%")
       lV9strSite = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strSite), 50, "%")
       lV10strCon = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strCon), 50, "%")
       lV11strSer = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV11strSer), 50, "%")
       lV12strDep = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV12strDep), 50, "%")
       lV13strCat = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV13strCat), 50, "%")


       ' Binds the padded AV values, so the row query uses exactly the values given to the count
       ' in GetInternalRecordCount.
       cmeaAssetSelect2.SetParameter(0, lV14strAss)
       cmeaAssetSelect2.SetParameter(1, lV8strLoca)
       cmeaAssetSelect2.SetParameter(2, lV9strSite)
       cmeaAssetSelect2.SetParameter(3, lV10strCon)
       cmeaAssetSelect2.SetParameter(4, lV11strSer)
       cmeaAssetSelect2.SetParameter(5, lV12strDep)
       cmeaAssetSelect2.SetParameter(6, lV13strCat)
       cmeaAssetSelect2.SetParameter(7, AV15boolIs)


       ' Same error-mask change as in the count query, applied to the row command.
       cmeaAssetSelect2.ErrorMask = cmeaAssetSelect2.ErrorMask Or Deklarit.Data.ErrorMask.DB_IGNORE_NO_DATA
       'process the query
       eaAssetSelect2 = cmeaAssetSelect2.FetchData()


       ' Counts the rows added. Compared with maxRows, it caps the TOP and page queries and never
       ' stops the unpaged query, because there maxRows is -1.
       Dim cnt As Integer = 0

       ' Values are read before Read is called, so the loop depends on FetchData leaving the
       ' reader on the first record and setting HasMoreRows.
       While cmeaAssetSelect2.HasMoreRows AndAlso cnt <> maxRows
           ' get the result
           m_AssetID = dsDefault.Db.GetInt64(eaAssetSelect2, 0, m__AssetIDIsNull)
           m_AssetNo = dsDefault.Db.GetString(eaAssetSelect2, 1, m__AssetNoIsNull)
           m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)
           m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)
           m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)
           m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)
           m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)
           m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)
           m_AssetIsDisposed = dsDefault.Db.GetBoolean(eaAssetSelect2, 8, m__AssetIsDisposedIsNull)
           m_AssetIsCheckedOut = dsDefault.Db.GetBoolean(eaAssetSelect2, 9, m__AssetIsCheckedOutIsNull)
           m_LocationID = dsDefault.Db.GetInt64(eaAssetSelect2, 10, m__LocationIDIsNull)
           m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__SiteIDIsNull)
           m_DepartmentID = dsDefault.Db.GetInt64(eaAssetSelect2, 12, m__DepartmentIDIsNull)
           m_ConditionID = dsDefault.Db.GetInt64(eaAssetSelect2, 13, m__ConditionIDIsNull)
           m_AssetTypeID = dsDefault.Db.GetInt64(eaAssetSelect2, 14, m__AssetTypeIDIsNull)
           m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__AssetCategoryIDIsNull)
           m_AssetSerialNo = dsDefault.Db.GetString(eaAssetSelect2, 16, m__AssetSerialNoIsNull)
           m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 17, m__SiteNameIsNull)
           m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__LocationNameIsNull)
           m_LocationDescription = dsDefault.Db.GetString(eaAssetSelect2, 4, m__LocationDescriptionIsNull)
           m_SiteID = dsDefault.Db.GetInt64(eaAssetSelect2, 11, m__SiteIDIsNull)
           m_LocationName = dsDefault.Db.GetString(eaAssetSelect2, 18, m__LocationNameIsNull)
           m_SiteDescription = dsDefault.Db.GetString(eaAssetSelect2, 3, m__SiteDescriptionIsNull)
           m_SiteName = dsDefault.Db.GetString(eaAssetSelect2, 17, m__SiteNameIsNull)
           m_DepartmentName = dsDefault.Db.GetString(eaAssetSelect2, 6, m__DepartmentNameIsNull)
           m_ConditionDescription = dsDefault.Db.GetString(eaAssetSelect2, 5, m__ConditionDescriptionIsNull)
           m_AssetTypeDescription = dsDefault.Db.GetString(eaAssetSelect2, 2, m__AssetTypeDescriptionIsNull)
           m_AssetCategoryID = dsDefault.Db.GetInt64(eaAssetSelect2, 15, m__AssetCategoryIDIsNull)
           m_AssetCategoryDescription = dsDefault.Db.GetString(eaAssetSelect2, 7, m__AssetCategoryDescriptionIsNull)

           ' Creates a detached row with the typed table's schema; it is not in the table until
           ' AddRowEaasset runs.
           roweaAsset = sAssetViewSet.eaAsset.NeweaAssetRow

           ' A column that came back NULL is stored as DBNull; otherwise the value read into the
           ' matching field is stored.
           roweaAsset("AssetID") = IIf(m__AssetIDIsNull, DBNull.Value, m_AssetID)
           roweaAsset("AssetNo") = IIf(m__AssetNoIsNull, DBNull.Value, m_AssetNo)
           roweaAsset("AssetTypeDescription") = IIf(m__AssetTypeDescriptionIsNull, DBNull.Value, m_AssetTypeDescription)
           roweaAsset("SiteDescription") = IIf(m__SiteDescriptionIsNull, DBNull.Value, m_SiteDescription)
           roweaAsset("LocationDescription") = IIf(m__LocationDescriptionIsNull, DBNull.Value, m_LocationDescription)
           roweaAsset("ConditionDescription") = IIf(m__ConditionDescriptionIsNull, DBNull.Value, m_ConditionDescription)
           roweaAsset("DepartmentName") = IIf(m__DepartmentNameIsNull, DBNull.Value, m_DepartmentName)
           roweaAsset("AssetCategoryDescription") = IIf(m__AssetCategoryDescriptionIsNull, DBNull.Value, m_AssetCategoryDescription)
           roweaAsset("AssetIsDisposed") = IIf(m__AssetIsDisposedIsNull, DBNull.Value, m_AssetIsDisposed)
           roweaAsset("AssetIsCheckedOut") = IIf(m__AssetIsCheckedOutIsNull, DBNull.Value, m_AssetIsCheckedOut)


           ' Adds the row and accepts it, so the table records it as loaded rather than as a new
           ' insert.
           Me.AddRowEaasset()

           ' Incremented only after a row is added, so a page stops after exactly maxRows rows.
           cnt += 1
           'read the next record
           cmeaAssetSelect2.HasMoreRows = eaAssetSelect2.Read()
       End While

       ' Closes the reader before Cleanup disposes the data store.
       eaAssetSelect2.Close()

       ' Runs on every path that reaches the end of the method; the Finally blocks in Fill and
       ' FillPage also call Cleanup, once more.
       Me.Cleanup()
   End Sub

#End Region


#Region "Data Object Helper functions"
   ''' <summary>
   ''' Disposes the data store after a query. Fill, FillPage and GetRecordCount call it from their
   ''' Finally blocks, so it also runs when a query throws.
   ''' </summary>
   Protected Sub Cleanup()
       ' Deallocate all data objects
       dsDefault.Dispose()
   End Sub

   ''' <summary>
   ''' Adds the pending row to the target table and accepts it immediately, leaving it in the
   ''' Unchanged state.
   ''' </summary>
   Private Sub AddRowEaasset()
       Me.sAssetViewSet.eaAsset.AddeaAssetRow(roweaAsset)
       ' After AcceptChanges the data set reports no pending inserts, in line with Update refusing
       ' to write.
       roweaAsset.AcceptChanges()
   End Sub

   ''' <summary>
   ''' Extra SQL condition for both the row and count queries. The text produced by AddFilterString
   ''' is placed directly between WHERE and the first LIKE condition, so it has to be empty or end
   ''' with a connector such as AND.
   ''' </summary>
   Public Property Filter() As String Implements IsAssetViewDataAdapter.Filter
       Get
           Return filterCondition
       End Get
       Set(ByVal Value As String)
           filterCondition = Value
           ' The processed text is stored once here and reused by every later query until Filter
           ' is set again.
           filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
       End Set
   End Property


#End Region

#Region "DataObject Helper functions for Order, Reverse Order, Jump, Change Reverse"

   ''' <summary>
   ''' Starts with no sort attributes, so both order strings are empty until entries are added to
   ''' Order.
   ''' </summary>
   Private Sub Init_order_Eaasset()
       Me.Order = New ArrayList()
   End Sub

   ''' <summary>
   ''' The enum values index attributeNames, so AssetID selects "TM1.[AssetID]" and
   ''' AssetIsCheckedOut selects the last entry.
   ''' </summary>
   Public Enum Attribute
       AssetID
       AssetNo
       AssetTypeDescription
       SiteDescription
       LocationDescription
       ConditionDescription
       DepartmentName
       AssetCategoryDescription
       AssetIsDisposed
       AssetIsCheckedOut
   End Enum


   ''' <summary>
   ''' One sort key: the attribute, its direction and the column expression used in ORDER BY. The
   ''' expression is looked up once, when the object is constructed.
   ''' </summary>
   Public Class OrderAttribute
       Public OrderAttributeName As Attribute
       Public OrderAttributeAscending As Boolean
       Public OrderAttributeString As String

       ''' <summary>
       ''' Builds a sort key with an explicit direction; False makes GetOrderString add DESC in the
       ''' ascending string.
       ''' </summary>
       Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = orderAttributeAscending
           Me.OrderAttributeString = sAssetViewDataAdapter.attributeNames(Me.OrderAttributeName)
       End Sub

       ''' <summary>
       ''' Builds a sort key that sorts ascending.
       ''' </summary>
       Public Sub New(ByVal orderAttributeName As Attribute)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = True
           Me.OrderAttributeString = sAssetViewDataAdapter.attributeNames(Me.OrderAttributeName)
       End Sub

   End Class

   ''' <summary>
   ''' Returns the column expression for an attribute, for example "TM1.[AssetNo]" for
   ''' Attribute.AssetNo.
   ''' </summary>
   Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
       Return sAssetViewDataAdapter.attributeNames(attribute)
   End Function


#End Region

#Region "Deklarit generated DataObject.Select data object Initialize function"

   ''' <summary>
   ''' Resets all per-call state, so the values, null flags and SQL text of the previous query do
   ''' not carry over into the next one. It then picks the transaction for this call.
   ''' </summary>
   Private Sub Initialize()
       ' Both resource managers are obtained again on every call.
       resourceManager = Deklarit.Utils.ResourceManager.Instance
       resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

       'Deklarit generated parameters
       AV8strLoca = ""
       AV9strSite = ""
       AV10strCon = ""
       AV11strSer = ""
       AV12strDep = ""
       AV13strCat = ""
       AV14strAss = ""
       AV15boolIs = False

       'Deklarit generated variables
       scmdbuf = ""
       m_WhereString = ""
       lV14strAss = ""
       lV8strLoca = ""
       lV9strSite = ""
       lV10strCon = ""
       lV11strSer = ""
       lV12strDep = ""
       lV13strCat = ""
       m_RecordCount = 0
       sWhereSep = ""
       m_TopRowCount = 0

       ' Init class variables.
       m__AssetIDIsNull = False
       ' Every value and null flag is reset before the read loop overwrites them for each record.
       m_AssetID = 0

       m__AssetNoIsNull = False
       m_AssetNo = ""

       m__AssetTypeDescriptionIsNull = False
       m_AssetTypeDescription = ""

       m__SiteDescriptionIsNull = False
       m_SiteDescription = ""

       m__LocationDescriptionIsNull = False
       m_LocationDescription = ""

       m__ConditionDescriptionIsNull = False
       m_ConditionDescription = ""

       m__DepartmentNameIsNull = False
       m_DepartmentName = ""

       m__AssetCategoryDescriptionIsNull = False
       m_AssetCategoryDescription = ""

       m__AssetIsDisposedIsNull = False
       m_AssetIsDisposed = False

       m__AssetIsCheckedOutIsNull = False
       m_AssetIsCheckedOut = False

       m__LocationIDIsNull = False
       m_LocationID = 0

       m__SiteIDIsNull = False
       m_SiteID = 0

       m__DepartmentIDIsNull = False
       m_DepartmentID = 0

       m__ConditionIDIsNull = False
       m_ConditionID = 0

       m__AssetTypeIDIsNull = False
       m_AssetTypeID = 0

       m__AssetCategoryIDIsNull = False
       m_AssetCategoryID = 0

       m__AssetSerialNoIsNull = False
       m_AssetSerialNo = ""

       m__SiteNameIsNull = False
       m_SiteName = ""

       m__LocationNameIsNull = False
       m_LocationName = ""

       ' A transaction set by the caller takes precedence. An empty slot gives Nothing, meaning
       ' no transaction.
       If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
           ' The slot is per thread, so a transaction stored in it by other code on the same
           ' thread is picked up here and enlisted by GetReadWriteConnection.
           Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
           ' Set after the assignment, because the Transaction setter clears the flag; the next
           ' Initialize then reads the slot again.
           Me.daTransactionFromSlot = True
       End If
   End Sub

#End Region

End Class
