' Loads and saves rows of the iTempItem table, which has the columns TempItemID, QuantitySelected
' and InventoryItemTrackingID, between SQL Server and the typed iTempItemDataSet. On the read
' path, a public Fill or count method first calls InitializeMembers, then opens a connection on
' the current transaction. A Scan method builds the SELECT, each reader row is copied into
' rowiTempItem and appended to the table, the rows are accepted, and CleanUp disposes the data
' store. On the write path, Update walks the changed rows inside one transaction. For each row it
' records the original values, checks them against the database under an update lock, and raises
' Updating before and Updated after the INSERT, UPDATE or DELETE. The private steps pass their
' state through instance fields (the working row, the mode, the open reader and the found flag),
' so one instance can carry only one operation at a time.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Data.Common
Imports System.Runtime.Serialization

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data


Public Class iTempItemDataAdapter

Implements IDataAdapter, IiTempItemDataAdapter

#Region "iTempItem Private Variables"
   ''' <summary>
   ''' Target set for loads and source set for Update. InitializeMembers replaces it with a new
   ''' empty set, so every entry point assigns the caller's set again after calling
   ''' InitializeMembers.
   ''' </summary>
   Private iTempItemSet As iTempItemDataSet
   Private daCurrentTransaction As IDbTransaction
   ''' <summary>
   ''' True when Initialize took the transaction from the thread's named data slot, so the next call
   ''' reads the slot again. Assigning Transaction sets it to False, so a transaction the caller
   ''' assigned is kept.
   ''' </summary>
   Private daTransactionFromSlot As Boolean
   ''' <summary>
   ''' Working row shared by all private steps. During loads it is a detached new row that the
   ''' reader fills and LoadRowItempitem then adds. During Update it is the row being saved, or a
   ''' clone of its original values when the row is deleted.
   ''' </summary>
   Private rowiTempItem As iTempItemDataSet.iTempItemRow
   ''' <summary>
   ''' Stays Nothing until GetFillParameters runs. From then on, Fill(dataSet) loads only the row
   ''' whose TempItemID is the Value of the first parameter.
   ''' </summary>
   Private fillDataParameters() As DbParameter
#End Region

   'Select statement of iTempItem
     Private ReadOnly m_SelectString104 As String = "TM1.[TempItemID], TM1.[QuantitySelected], TM1.[InventoryItemTrackingID]"

#Region "Events"

Public Delegate Sub iTempItemUpdateEventHandler(ByVal sender As Object, ByVal e As iTempItemEventArgs)

'This event is raised during Insert, Update or Delete of a record in iTempItem
Public Event iTempItemUpdated As iTempItemUpdateEventHandler

''' <summary>
''' Raised after the INSERT, UPDATE or DELETE has run and any foreign-key error has been checked, so
''' handlers see the row as written, including a new identity value.
''' </summary>
Private Sub OniTempItemUpdated(ByVal e As iTempItemEventArgs)
    RaiseEvent iTempItemUpdated(Me, e)
End Sub

'This event is raised during Insert, Update or Delete of a record in iTempItem
Public Event iTempItemUpdating As iTempItemUpdateEventHandler

''' <summary>
''' Raised through AfterConfirmItempitem before the SQL statement's parameters are read. The event
''' carries the same row object, so a handler that edits its fields changes what gets written. A
''' handler that throws aborts the whole Update batch.
''' </summary>
Private Sub OniTempItemUpdating(ByVal e As iTempItemEventArgs)
    RaiseEvent iTempItemUpdating(Me, e)
End Sub

''' <summary>
''' Carries the affected row and the kind of statement. The adapter does not read the arguments back
''' after raising the event, so assigning a different Row in a handler has no effect on the save.
''' </summary>
Public Class iTempItemEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As iTempItemDataSet.iTempItemRow

    Public sub New(ByVal row As iTempItemDataSet.iTempItemRow, ByVal statementType As StatementType)
        m_dataRow = row
        m_statementType = statementType
    End Sub
    
    Public ReadOnly Property StatementType() As StatementType
        Get
            StatementType = m_statementType
        End Get
    End Property

    Public Property Row() As iTempItemDataSet.iTempItemRow
        Get
            Row = m_dataRow
        End Get
        Set(ByVal Value As iTempItemDataSet.iTempItemRow)
            m_dataRow = Value
        End Set
    End Property
End Class

#End Region

#Region "DeKlaritTransaction Interface"

    ''' <summary>
    ''' Assigning a transaction here makes later reads and writes run on it, because each operation
    ''' passes daCurrentTransaction to GetReadWritecOnnection.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
      Get
         Return daCurrentTransaction
      End Get
      Set(ByVal Value As IDbTransaction)
         daCurrentTransaction = Value
         daTransactionFromSlot = False
      End Set
   End Property
   
#End Region

#Region "IDataAdapter Interface"

    ''' <summary>
    ''' Reports fixed behaviour: columns are mapped by their fixed names, and the setter discards
    ''' any value.
    ''' </summary>
    Public  Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' this property is not supported
        End Set
    End Property
   
    Public  Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' this property is not supported
        End Set
    End Property
   
    ''' <summary>
    ''' Each read builds a new, empty collection, so any mappings added through it are not kept.
    ''' </summary>
    Public  ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection as DataTableMappingCollection = New DataTableMappingCollection()
            TableMappings = tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Copies references to the tables already in dataSet into an array and adds no schema. A set
    ''' with no tables gives Count - 1 = -1 as the upper bound, which yields a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
      Dim tables(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(tables, 0)
      Return tables
   End Function
#End Region

#Region "IiTempItemDataAdapter Interface"

    ''' <summary>
    ''' The record's TempItemID value must convert to Long. The call then delegates to the key
    ''' overload, which throws when no row matches.
    ''' </summary>
    Overridable Public Overloads Function Fill(ByVal dataSet As iTempItemDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("TempItemID"), Long))
    End Function
    
    Overridable Public Overloads Function Fill(ByVal dataSet As iTempItemDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("TempItemID"), Long))
    End Function
    
    ''' <summary>
    ''' Returns 0 whether or not rows were loaded. A missing key raises iTempItemNotFoundException,
    ''' whose message is formatted from the "inex" resource and the table's display name.
    ''' </summary>
    Overridable Public Overloads Function Fill(ByVal dataSet As iTempItemDataSet, ByVal tempItemID As Long) As Integer Implements IiTempItemDataAdapter.Fill
        If Not FillByTempItemID(dataSet, tempItemID) Then
            Throw New iTempItemNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTempItem")))
        End If
        Return 0
    End Function
    
   Overridable Public Overloads Function Fill(ByVal dataSet As iTempItemDataSet) As Integer Implements IiTempItemDataAdapter.Fill
      ' After GetFillParameters has been called, this branch is always taken. The parameter's
      ' Value must be text that parses as a Long, for example 42 loads row 42 or throws not-found.
      If Not fillDataParameters Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try 
                InitializeMembers()
                connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
                iTempItemSet = dataSet
                ' startRow 0 with maxRows -1 selects the no-limit branch of ScanStartItempitem, so
                ' every row is loaded in TempItemID order.
                LoadChildItempitem( 0, -1 )
                ' Marks the loaded rows Unchanged so that a later Update on the same set does not
                ' insert them again.
                dataSet.AcceptChanges()
            Finally
               CleanUp()
            End Try
        End If
        Return 0
    End Function
        
    ''' <summary>
    ''' Seeds a detached row with the key, scans for it, and reports whether a row was found.
    ''' RcdFound104 is still readable after CleanUp because CleanUp only disposes the data store.
    ''' </summary>
    Overridable Public Overloads Function FillByTempItemID(ByVal dataSet As iTempItemDataSet, ByVal tempItemID As long) As Boolean Implements IiTempItemDataAdapter.FillByTempItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
        iTempItemSet = dataSet
        ' The key has to sit in rowiTempItem, because ScanByTempItemID takes its parameter value
        ' from that row.
        rowiTempItem = iTempItemSet.iTempItem.NewiTempItemRow
        rowiTempItem.TempItemID = tempItemID
        Try
            LoadByTempItemID(0,-1)
            dataSet.AcceptChanges
        Finally
            CleanUp()
        End Try
        If RcdFound104 = 0 Then
            Return False
        End If
        Return True
    End Function 
          
    ''' <summary>
    ''' Loads every row with the given InventoryItemTrackingID, ordered by TempItemID, through the
    ''' same key-seeding pattern as FillByTempItemID. Returns 0 whatever the row count.
    ''' </summary>
    Overridable Public Overloads Function FillByInventoryItemTrackingID(ByVal dataSet As iTempItemDataSet, ByVal inventoryItemTrackingID As long) As Integer Implements IiTempItemDataAdapter.FillByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
        iTempItemSet = dataSet
        rowiTempItem = iTempItemSet.iTempItem.NewiTempItemRow
        rowiTempItem.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(0,-1)
            dataSet.AcceptChanges
        Finally
            CleanUp()
        End Try
        Return 0
        
    End Function 
          
    ''' <summary>
    ''' Paged form of the tracking-ID fill. For example, startRow 20 with maxRows 10 loads the 21st
    ''' to 30th matching rows by TempItemID.
    ''' </summary>
    Overridable Public Overloads Function FillPageByInventoryItemTrackingID(ByVal dataSet As iTempItemDataSet, ByVal inventoryItemTrackingID As long, startRow As Integer, maxRows as Integer) As Integer Implements IiTempItemDataAdapter.FillPageByInventoryItemTrackingID
        InitializeMembers()
        connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
        iTempItemSet = dataSet
        rowiTempItem = iTempItemSet.iTempItem.NewiTempItemRow
        rowiTempItem.InventoryItemTrackingID = inventoryItemTrackingID
        Try
            LoadByInventoryItemTrackingID(startRow,maxRows)
            dataSet.AcceptChanges
        Finally
            CleanUp()
        End Try
        Return 0
        
    End Function           
    
   ''' <summary>
   ''' InitializeMembers must run before the count, since the count needs dsDefault; the Finally
   ''' block disposes it even when the query throws.
   ''' </summary>
   Overridable Public Overloads Function GetRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As long) As Integer Implements IiTempItemDataAdapter.GetRecordCountByInventoryItemTrackingID
      
      try
         InitializeMembers()
         Return GetInternalRecordCountByInventoryItemTrackingID(inventoryItemTrackingID)
      Finally
         CleanUp()
      End Try
      
    End Function    
    
    Private Function GetInternalRecordCountByInventoryItemTrackingID(ByVal inventoryItemTrackingID As long) As Integer
        connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
        ' NOLOCK reads without taking shared locks, so the count can include rows that other
        ' transactions have not yet committed.
        cmiTempItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempItem] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", false)
        ' Parameters are added only when the command comes back with none, so a command that
        ' already has its parameter is not given a second one.
        If cmiTempItemSelect1.IDbCommand.Parameters.Count = 0 Then            
            cmiTempItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTempItemSelect1.SetParameter(0, inventoryItemTrackingID)
        iTempItemSelect1 = cmiTempItemSelect1.FetchData
        If iTempItemSelect1.IsDBNull(0) Then
            RecordCount = 0
        Else
            RecordCount = iTempItemSelect1.GetInt32(0)
        End If
        iTempItemSelect1.Close()
        Return RecordCount
    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet receives the rows through Merge from a
    ''' temporary typed set. In both cases the method returns 0.
    ''' </summary>
    Overridable Public Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiTempItemDataAdapter.Fill
        iTempItemSet = TryCast(dataSet, iTempItemDataSet)
        If  Not (iTempItemSet Is Nothing) Then
            Return Fill(iTempItemSet)
        Else
            iTempItemSet = New iTempItemDataSet()
            Fill(iTempItemSet)
            dataSet.Merge(iTempItemSet)
            Return 0
        End If
    End Function
   
   ''' <summary>
   ''' startRow 0 with maxRows 25 becomes a TOP 25 query. startRow 50 with maxRows 25 becomes a
   ''' ROW_NUMBER window over rows 51 to 75. A negative maxRows loads everything.
   ''' </summary>
   Overridable Public Function FillPage(ByVal dataSet As iTempItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiTempItemDataAdapter.FillPage
      
      InitializeMembers()
      connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
      iTempItemSet = dataSet
      Try
          LoadChildItempitem(startRow, maxRows)
          dataSet.AcceptChanges()
      Finally
         CleanUp()
      End Try
      Return 0
      
    End Function         
   
   Overridable Public Overloads Function GetRecordCount() As Integer Implements IiTempItemDataAdapter.GetRecordCount
      
      Try
         InitializeMembers()
         Return GetInternalRecordCount()
      Finally
         CleanUp()
      End Try
      
    End Function    
    
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
        ' Counts the whole table without a filter, with the same NOLOCK read semantics as the
        ' filtered count.
        cmiTempItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempItem] WITH (NOLOCK) ", false)
        iTempItemSelect2 = cmiTempItemSelect2.FetchData
        If iTempItemSelect2.IsDBNull(0) Then
            RecordCount = 0
        Else
            RecordCount = iTempItemSelect2.GetInt32 (0)
        End If
        iTempItemSelect2.Close()
        Return RecordCount
    End Function


    ''' <summary>
    ''' Creates the single TempItemID parameter (Int64) through the SqlClient factory on the first
    ''' call and returns the same array afterwards. The caller sets its Value before calling
    ''' Fill(dataSet).
    ''' </summary>
    Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFact As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim tempItemIDParameter as DbParameter
            tempItemIDParameter = dbFact.CreateParameter        
            tempItemIDParameter.ParameterName = "TempItemID"
            tempItemIDParameter.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter(0) {tempItemIDParameter}                    
                
         End If
         Return fillDataParameters
    End Function
#End Region

   
   ''' <summary>
   ''' Saves every changed row in one transaction. Any exception, including one thrown by an event
   ''' handler, rolls back the whole batch and is rethrown, so either all rows are written or none.
   ''' AcceptChanges runs after Commit, so a failed commit leaves the rows' changes pending.
   ''' </summary>
   Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiTempItemDataAdapter.Update
      
      ' CType throws InvalidCastException for a DataSet of another type. A Nothing argument passes
      ' through the cast and reaches the ArgumentException branch.
      Dim typedSet As iTempItemDataSet = CType(dataSet, iTempItemDataSet)
      InitializeMembers()
      iTempItemSet = typedSet
      connDefault = dsDefault.GetReadWritecOnnection( daCurrentTransaction )
      If Not (iTempItemSet Is Nothing) Then
                
         Try
                        ' Every row's statement runs inside this one transaction on connDefault.
                        ' The commit comes only after the loop has finished.
                        connDefault.BeginTransaction()
             ' rowiTempItem itself is the loop variable. ReadRowItempitem may replace it with a
             ' clone for a deleted row, and the next iteration overwrites it from the enumerator.
             For Each rowiTempItem In iTempItemSet.iTempItem
                If Deklarit.Data.Helpers.IsRowChanged(rowiTempItem) Then
                    ReadRowItempitem()              
                    If rowiTempItem.RowState = DataRowState.Added Then
                        InsertItempitem()
                    Else
                        ' _Gxremove is set by ReadRowItempitem for Deleted rows. Any other changed
                        ' row that is not Added is saved with an UPDATE.
                        If ( _Gxremove ) then
                            Delete()
                       Else
                            UpdateItempitem()
                        End If
                    End If
                End If
             Next
                        connDefault.Commit()
             ' After the commit, AcceptChanges removes the deleted rows and marks inserted and
             ' modified rows Unchanged. Inserted rows keep the identity values written during the
             ' insert.
             dataSet.AcceptChanges()
         Catch e As exception
                        connDefault.Rollback()                  
                      throw e 
         Finally
            cleanup()
         End Try
                    
      Else
         cleanup()
         Throw New ArgumentException(resourceManager.GetString("nulldset"))
      End If
      Return 0
      
   End Function
    
   
    ''' <summary>
    ''' Called once per reader row by LoadDataItempitem, after ScanLoadItempitem has filled the
    ''' detached working row.
    ''' </summary>
    Private Sub LoadRowItempitem
      
      AddRowItempitem()
      
    End Sub 
    
    ''' <summary>
    ''' Prepares the working row for saving: it derives Gx_mode from the row state and captures the
    ''' values the concurrency check compares against.
    ''' </summary>
    Private Sub ReadRowItempitem
        Gx_mode = deklarit.utils.Mode.FromRowState(rowiTempItem.RowState)
        If ( rowiTempItem.RowState <> DataRowState.Added ) Then
             ' The Original version holds the values as last loaded, so
             ' CheckOptimisticConcurrencyItempitem can detect changes made by others since then.
             m__QuantitySelectedOriginal = rowiTempItem.Item("QuantitySelected", DataRowVersion.Original)
            m__InventoryItemTrackingIDOriginal = rowiTempItem.Item("InventoryItemTrackingID", DataRowVersion.Original)
        Else
            ' Added rows have no Original version, so the current values are read instead. Inserts
            ' skip the concurrency check in any case.
            m__QuantitySelectedOriginal = rowiTempItem.Item("QuantitySelected")
            m__InventoryItemTrackingIDOriginal = rowiTempItem.Item("InventoryItemTrackingID")
        End If
        _Gxremove = rowiTempItem.RowState = DataRowState.Deleted
        ' A Deleted row's current values cannot be read, so a clone holding the original values is
        ' used. This lets Delete read TempItemID and pass a readable row to the events.
        If ( _Gxremove ) Then rowiTempItem = CType(DataSetUtil.CloneOriginalDataRow(rowiTempItem), iTempItemDataSet.iTempItemRow)
    End Sub   
    
    ''' <summary>
    ''' Runs only after a statement reports a foreign-key error. If the referenced
    ''' iInventoryItemTracking row is absent it throws the specific exception; otherwise it throws
    ''' the nested ForeignKeyNotFoundException with the "refinterror" message. Either way the row's
    ''' Updated event is not raised and Update rolls back.
    ''' </summary>
    Private Sub CheckIntegrityErrorsItempitem()
         
         'check integrity with iInventoryItemTracking on InventoryItemTrackingID
         Dim CMDForeignKey As ReadWriteCommand 
         CMDForeignKey = connDefault.GetCommand("SELECT [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID ", false)
         If CMDForeignKey.IDbCommand.Parameters.Count = 0 Then
            CMDForeignKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
         End If 
         CMDForeignKey.SetParameter(0, rowiTempItem.Item("InventoryItemTrackingID"))
         Dim fkInventoryItemTracking As IDataReader = CMDForeignKey.FetchData
         If Not CMDForeignKey.HasMoreRows
            fkInventoryItemTracking.Close()
            Throw New iInventoryItemTrackingForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventoryItemTracking")))
         End If 
         fkInventoryItemTracking.Close()
         Throw New ForeignKeyNotFoundException (resourceManager.GetString("refinterror"))
    End Sub

   Private Sub GetByPrimaryKey()
      
      Dim CMDPrimaryKey As ReadWriteCommand 
      CMDPrimaryKey = connDefault.GetCommand("SELECT [TempItemID], [QuantitySelected], [InventoryItemTrackingID] FROM [iTempItem] WITH (NOLOCK) WHERE [TempItemID] = @TempItemID ", false)
      If CMDPrimaryKey.IDbCommand.Parameters.Count = 0 Then
         CMDPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
      End If
      CMDPrimaryKey.SetParameter(0, rowiTempItem.Item("TempItemID"))
      Dim iTempItemio104 as IDataReader  = CMDPrimaryKey.FetchData
      If CMDPrimaryKey.HasMoreRows
         RcdFound104 = 1
         rowiTempItem.Item("TempItemID") = dsDefault.Db.GetInt64(iTempItemio104,0)
         rowiTempItem.Item("QuantitySelected") = dsDefault.Db.GetInt32(iTempItemio104,1)
         rowiTempItem.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTempItemio104,2)
         sMode104 = Gx_mode
         Gx_mode = StatementType.Select
         Gx_mode = sMode104
      Else
         RcdFound104 = 0
      End If
      iTempItemio104.Close()
    End Sub
   
    ''' <summary>
    ''' Compares the database row with the captured original values before an update or delete.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyItempitem()
        
        If ( Gx_mode = StatementType.Insert ) Then Exit Sub
        Dim CMDOptConc As ReadWriteCommand 
        ' UPDLOCK inside the open transaction holds an update lock on the row until commit or
        ' rollback, so no other writer can change it between this check and the write.
        CMDOptConc = connDefault.GetCommand("SELECT [TempItemID], [QuantitySelected], [InventoryItemTrackingID] FROM [iTempItem] WITH (UPDLOCK) WHERE [TempItemID] = @TempItemID ", false)
        If CMDOptConc.IDbCommand.Parameters.Count = 0 Then
           CMDOptConc.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
        End If
        CMDOptConc.SetParameter(0, rowiTempItem.Item("TempItemID"))
        Dim iTempItemio104 as IDataReader  = CMDOptConc.FetchData
        ' The command reports a lock conflict through Locked. That case ends the batch with
        ' iTempItemDataLockedException.
        If CMDOptConc.Locked
            iTempItemio104.Close()
            Throw New iTempItemDataLockedException (string.Format (System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTempItem")))
        End If 

        ' The row counts as changed when it no longer exists or either value differs. For example,
        ' if QuantitySelected was loaded as 5 and the database now holds 7, Equals fails and
        ' iTempItemDataChangedException is thrown. The boxed originals must match the reader's
        ' Int32 and Int64 types for Equals to succeed.
        If  Not(CMDOptConc.HasMoreRows) OrElse Not (m__QuantitySelectedOriginal.Equals ( dsDefault.Db.GetInt32(iTempItemio104, 1) ) AndAlso m__InventoryItemTrackingIDOriginal.Equals ( dsDefault.Db.GetInt64(iTempItemio104, 2) )) Then
            iTempItemio104.Close()
            Throw New iTempItemDataChangedException (string.Format (System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTempItem")))
        End If

         iTempItemio104.Close()
    
    End Sub

   ''' <summary>
   ''' Insert order: Updating event, INSERT, reading back the identity, duplicate-key and
   ''' foreign-key checks, then the Updated event.
   ''' </summary>
   Private Sub InsertItempitem()
      Dim iTempItemio104 as IDataReader
      ' Returns at once, because Gx_mode is Insert for an Added row.
      CheckOptimisticConcurrencyItempitem()
        
      AfterConfirmItempitem()
      
      Dim CMDInsert As ReadWriteCommand 
      ' TempItemID is not inserted. SCOPE_IDENTITY in the same batch returns the identity the
      ' INSERT generated, as a decimal value.
      CMDInsert = connDefault.GetCommand("INSERT INTO [iTempItem] ([QuantitySelected], [InventoryItemTrackingID]) VALUES (@QuantitySelected, @InventoryItemTrackingID); SELECT SCOPE_IDENTITY()", false)
      If CMDInsert.IDbCommand.Parameters.Count = 0 Then
         CMDInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuantitySelected", DbType.Int32))
         CMDInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
      End If
      ' The error-mask flags are set before execution; the outcome is read afterwards from DupKey
      ' and ForeignKeyError.
      CMDInsert.ErrorMask = CMDInsert.ErrorMask Or deklarit.Data.Errormask.GetErrors
      CMDInsert.ErrorMask = CMDInsert.ErrorMask Or deklarit.Data.Errormask.ReturnIdentity
      CMDInsert.SetParameter(0, rowiTempItem.Item("QuantitySelected"))
      CMDInsert.SetParameter(1, rowiTempItem.Item("InventoryItemTrackingID"))
      iTempItemio104 = CMDInsert.FetchData
      If Not CMDInsert.ForeignKeyError AndAlso Not CMDInsert.DupKey Then
         ' The identity is read only when the insert succeeded. Convert.ToInt64 turns
         ' SCOPE_IDENTITY's decimal into the Long key, so the dataset row receives its database
         ' key.
         rowiTempItem.TempItemID = Convert.ToInt64 (iTempItemio104.GetDecimal(0))
      End If
      iTempItemio104.Close()
      ' A duplicate key throws ConstraintException, which Update catches to roll back the whole
      ' batch.
      If CMDInsert.DupKey Then
         Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTempItem")))
      End If
      
      If (CMDInsert.ForeignKeyError) Then
         CheckIntegrityErrorsItempitem()
       End If
      OniTempItemUpdated(New iTempItemEventArgs(rowiTempItem, StatementType.Insert)) 
      EndLevelItempitem()
   End Sub


    ''' <summary>
    ''' Same order as the insert, but the concurrency check runs, since Gx_mode is Update.
    ''' </summary>
    Private Sub UpdateItempitem()
        
      CheckOptimisticConcurrencyItempitem()
      
      AfterConfirmItempitem()
      Dim CMDUpdate As ReadWriteCommand 
      ' TempItemID appears only in the WHERE clause, so the key itself is never changed. Parameter
      ' positions 0 to 2 follow the order in which the parameters are added below.
      CMDUpdate = connDefault.GetCommand("UPDATE [iTempItem] SET [QuantitySelected]=@QuantitySelected, [InventoryItemTrackingID]=@InventoryItemTrackingID  WHERE [TempItemID] = @TempItemID", false)
      If CMDUpdate.IDbCommand.Parameters.Count = 0 Then
         CMDUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuantitySelected", DbType.Int32))
         CMDUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
         CMDUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
      End If
      CMDUpdate.ErrorMask = CMDUpdate.ErrorMask Or deklarit.Data.Errormask.GetErrors
      CMDUpdate.SetParameter(0, rowiTempItem.Item("QuantitySelected"))
      CMDUpdate.SetParameter(1, rowiTempItem.Item("InventoryItemTrackingID"))
      CMDUpdate.SetParameter(2, rowiTempItem.Item("TempItemID"))
        CMDUpdate.ExecuteStmt()
      
      If (CMDUpdate.ForeignKeyError) Then
         CheckIntegrityErrorsItempitem()
      End If
            OniTempItemUpdated(New iTempItemEventArgs(rowiTempItem, StatementType.Update)) 
      EndLevelItempitem()
   End Sub

   ''' <summary>
   ''' Gx_mode is set to Delete before the check, so the concurrency test runs and the Updating
   ''' event reports a delete.
   ''' </summary>
   Private Sub Delete()
      
      Gx_mode = StatementType.Delete
      CheckOptimisticConcurrencyItempitem()
                  
      AfterConfirmItempitem()
      Dim CMDDelete As ReadWriteCommand 
      CMDDelete = connDefault.GetCommand("DELETE FROM [iTempItem]  WHERE [TempItemID] = @TempItemID", false)
      If CMDDelete.IDbCommand.Parameters.Count = 0 Then
         CMDDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
      End If
      CMDDelete.ErrorMask = CMDDelete.ErrorMask Or deklarit.Data.Errormask.GetErrors
      CMDDelete.SetParameter(0, rowiTempItem.Item("TempItemID"))
        CMDDelete.ExecuteStmt()
      
      ' Updated is raised while the clone still holds its values; afterwards the clone is marked
      ' deleted.
      OniTempItemUpdated(New iTempItemEventArgs(rowiTempItem, StatementType.Delete))
      rowiTempItem.Delete()
      sMode104 = Gx_mode
      Gx_mode = StatementType.Delete
      EndLevelItempitem()
      Gx_mode = sMode104
   End Sub

        
    ''' <summary>
    ''' IsModified goes back to 0 after each saved row.
    ''' </summary>
    Private Sub EndLevelItempitem()
        IsModified = 0
    End Sub        

    ''' <summary>
    ''' Builds one of three SELECTs over the same columns and filter, ordered by TempItemID, then
    ''' loads the result into the set.
    ''' </summary>
    Private Sub ScanByTempItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[TempItemID] = @TempItemID"
        ' A negative maxRows means no limit. startRow 0 uses TOP, and any other start uses a
        ' ROW_NUMBER window. Only the integers startRow and maxRows are concatenated into the SQL;
        ' key values go through parameters.
        If (Not maxRows < 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString104 + "  FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID]"
            Else
                ' The window is numbered from 1. For example, startRow 10 with maxRows 5 gives
                ' BETWEEN 11 AND 15.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString104 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempItemID] ) AS DK_PAGENUM  " + " FROM [iTempItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString104 + " FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID] "
        End If
        cmiTempItemSelect5 = connDefault.GetCommand(scmdbuf, false)
        If cmiTempItemSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTempItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempItemID", DbType.Int64))
        End If
        cmiTempItemSelect5.SetParameter(0, rowiTempItem.Item("TempItemID"))
        iTempItemSelect5 = cmiTempItemSelect5.FetchData()
        ' Cleared before ScanLoadItempitem sets it from the first reader row.
        RcdFound104 = 0
        ScanLoadItempitem()
        LoadDataItempitem(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByTempItemID, filtered on the tracking ID that was seeded
    ''' into rowiTempItem.
    ''' </summary>
    Private Sub ScanByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID"
        If (Not maxRows < 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString104 + "  FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString104 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempItemID] ) AS DK_PAGENUM  " + " FROM [iTempItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString104 + " FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID] "
        End If
        cmiTempItemSelect5 = connDefault.GetCommand(scmdbuf, false)
        If cmiTempItemSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTempItemSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTempItemSelect5.SetParameter(0, rowiTempItem.Item("InventoryItemTrackingID"))
        iTempItemSelect5 = cmiTempItemSelect5.FetchData()
        RcdFound104 = 0
        ScanLoadItempitem()
        LoadDataItempitem(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan used by Fill and FillPage. m_WhereString stays empty, so the same query
    ''' templates apply without a WHERE clause.
    ''' </summary>
    Private Sub ScanStartItempitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If (Not maxRows < 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString104 + "  FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString104 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempItemID] ) AS DK_PAGENUM  " + " FROM [iTempItem] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString104 + " FROM [iTempItem] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TempItemID] "
        End If
        cmiTempItemSelect5 = connDefault.GetCommand(scmdbuf, false)
        iTempItemSelect5 = cmiTempItemSelect5.FetchData()
        RcdFound104 = 0
        ScanLoadItempitem()
        LoadDataItempitem(maxRows)
    End Sub

    ''' <summary>
    ''' Moves the reader forward and records whether a row exists. At the end, HasMoreRows is False,
    ''' RcdFound104 stays 0, and the load loop stops.
    ''' </summary>
    Private Sub ScanNextItempitem()
        cmiTempItemSelect5.HasMoreRows = iTempItemSelect5.Read()
        RcdFound104 = 0
        ScanLoadItempitem()
    End Sub

    ''' <summary>
    ''' Reader ordinals 0, 1 and 2 follow the column order of m_SelectString104, so changing that
    ''' list requires changing these reads.
    ''' </summary>
    Private Sub ScanLoadItempitem()
        Gx_mode = StatementType.Select
        If cmiTempItemSelect5.HasMoreRows Then
            RcdFound104 = 1
            rowiTempItem.Item("TempItemID") = dsDefault.Db.GetInt64(iTempItemSelect5, 0)
            rowiTempItem.Item("QuantitySelected") = dsDefault.Db.GetInt32(iTempItemSelect5, 1)
            rowiTempItem.Item("InventoryItemTrackingID") = dsDefault.Db.GetInt64(iTempItemSelect5, 2)
        End If
    End Sub

    Private Sub ScanEndItempitem()
        iTempItemSelect5.Close()
    End Sub
        
    ''' <summary>
    ''' Passes the current row and Gx_mode to the Updating event just before the write statement is
    ''' built.
    ''' </summary>
    Private Sub AfterConfirmItempitem()
        OniTempItemUpdating(New iTempItemEventArgs(rowiTempItem, Gx_mode))
    End Sub
               
    ''' <summary>
    ''' The new row stays detached until AddRowItempitem, so an unused last row never appears in the
    ''' table.
    ''' </summary>
    Private Sub CreateNewRowItempitem()
       rowiTempItem = iTempItemSet.iTempItem.NewiTempItemRow
    End Sub
   
    Private Sub LoadChildItempitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowItempitem()
        ' The EnforceConstraints setting is saved and restored around BeginLoadData and
        ' EndLoadData, so loading leaves the caller's setting as it was.
        Dim EnforceConstraints as Boolean = iTempItemSet.EnforceConstraints
        iTempItemSet.iTempItem.BeginLoadData()
        ScanStartItempitem(startRow, maxRows)
        iTempItemSet.iTempItem.EndLoadData()
        iTempItemSet.EnforceConstraints = EnforceConstraints
    End Sub

    ''' <summary>
    ''' With three matching rows and maxRows -1, the loop adds three rows and then reads past the
    ''' end. RcdFound104 becomes 0, and the check after the loop sets it back to 1.
    ''' </summary>
    Private Sub LoadDataItempitem(ByVal maxRows As Integer)
        Dim count as Integer = 0
        If RcdFound104 <> 0 Then
            ScanLoadItempitem()
            ' A negative maxRows never equals count, so the loop runs until the reader is
            ' exhausted. maxRows 0 adds nothing.
            Do While (RcdFound104 <> 0 AndAlso count <> maxRows)
                count = count + 1
                LoadRowItempitem()
                CreateNewRowItempitem()
                ScanNextItempitem()
            Loop
        End If
        ' The loop always ends with RcdFound104 at 0 when it drains the reader. This line restores
        ' "found" whenever at least one row was added, which FillByTempItemID relies on.
        If (count > 0) Then RcdFound104 = 1        
        ScanEndItempitem()
        ' Points rowiTempItem at the last row in the table rather than the leftover detached row.
        ' An empty table leaves the detached row in place.
        If iTempItemSet.iTempItem.Count > 0 Then
            rowiTempItem = iTempItemSet.iTempItem(iTempItemSet.iTempItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Single-key load used by FillByTempItemID, with the same constraint save and restore as
    ''' LoadChildItempitem.
    ''' </summary>
    Private Sub LoadByTempItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints as Boolean = iTempItemSet.EnforceConstraints
        iTempItemSet.iTempItem.BeginLoadData()
        ScanByTempItemID(startRow,maxRows)
        iTempItemSet.iTempItem.EndLoadData()
        iTempItemSet.EnforceConstraints = EnforceConstraints
        If iTempItemSet.iTempItem.Count > 0 Then
            rowiTempItem = iTempItemSet.iTempItem(iTempItemSet.iTempItem.Count - 1)
        End If
    End Sub
    
        
    ''' <summary>
    ''' Tracking-ID load used by the fill and page methods. It leaves rowiTempItem on the table's
    ''' last row when the table has any rows.
    ''' </summary>
    Private Sub LoadByInventoryItemTrackingID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints as Boolean = iTempItemSet.EnforceConstraints
        iTempItemSet.iTempItem.BeginLoadData()
        ScanByInventoryItemTrackingID(startRow,maxRows)
        iTempItemSet.iTempItem.EndLoadData()
        iTempItemSet.EnforceConstraints = EnforceConstraints
        If iTempItemSet.iTempItem.Count > 0 Then
            rowiTempItem = iTempItemSet.iTempItem(iTempItemSet.iTempItem.Count - 1)
        End If
    End Sub
        
    Private Sub AddRowItempitem
        iTempItemSet.iTempItem.AddiTempItemRow(rowiTempItem)
    End Sub


    ''' <summary>
    ''' The nested exception types below are serializable and forward each constructor to their base
    ''' class. Their protected constructor is the one serialization uses to rebuild an instance.
    ''' </summary>
    <Serializable()> _
    Public Class iTempItemNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsItempitem when the referenced iInventoryItemTracking row does
    ''' not exist.
    ''' </summary>
    <Serializable()> _
    Public Class iInventoryItemTrackingForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Inside this class, the unqualified name ForeignKeyNotFoundException binds to this nested
    ''' type rather than its base type.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End class 

    ''' <summary>
    ''' Thrown when the concurrency check finds the row locked by another transaction.
    ''' </summary>
    <Serializable()> _
    Public Class iTempItemDataLockedException
        Inherits deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End class 

    ''' <summary>
    ''' Thrown when the row has vanished or its values differ from those originally loaded.
    ''' </summary>
    <Serializable()> _
    Public Class iTempItemDataChangedException
        Inherits deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End class 


   
#Region "Members Initialization and Cleanup"

   ''' <summary>
   ''' Must run first in every public operation. It resets the per-call fields and opens a new
   ''' DataStore for SQL Server, which CleanUp later disposes.
   ''' </summary>
   Private Sub InitializeMembers()      
      iTempItemSet = New iTempItemDataSet
      Initialize()
      ' Uses the SqlClient provider, the application's configured connection string, and the
      ' transaction slot name for sharing transactions through the thread.
      dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)      
   End Sub
   
    ''' <summary>
    ''' Disposes the store created by InitializeMembers. Public operations call it when they finish,
    ''' so each call works with a fresh store.
    ''' </summary>
    Protected Sub CleanUp()
        dsDefault.Dispose()
    End Sub
#End Region

#Region "Generated Code"
   Private Sub Initialize()
        resourceManager = deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = new System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly())                
        RcdFound104  = 0
        scmdbuf  = ""
        recordCount = 0
        _Gxremove = false
        ' Placeholders only: ReadRowItempitem always overwrites both originals before a
        ' concurrency check reads them.
        m__QuantitySelectedOriginal= New System.Object
        m__InventoryItemTrackingIDOriginal= New System.Object


        IsModified =   0
        m_WhereString = ""
        ' If no transaction was assigned, or the last one came from the slot, the transaction is
        ' read from the thread's named data slot again. Going through the Transaction setter
        ' clears the flag, so it is set back to True on the next line.
        If Transaction is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
   End Sub

    Private dsDefault As Datastore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables as System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
   Dim cmiTempItemSelect1 As ReadWriteCommand
   Private iTempItemSelect1 As IDataReader
   Dim cmiTempItemSelect2 As ReadWriteCommand
   Private iTempItemSelect2 As IDataReader

   ''' <summary>
   ''' Command and reader shared by the Scan methods, ScanNextItempitem and ScanEndItempitem. Only
   ''' one scan can be open at a time.
   ''' </summary>
   Private cmiTempItemSelect5 As ReadWriteCommand

   Private iTempItemSelect5 As IDataReader

    ''' <summary>
    ''' Set from the row state in ReadRowItempitem, set to Select during scans, and forced to Delete
    ''' in Delete. Its value is passed to the Updating event.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode104 As StatementType
    
   ''' <summary>
   ''' 1 while the reader is on a row, or after a load that added rows; 0 otherwise.
   ''' FillByTempItemID's result comes from this field.
   ''' </summary>
   Private RcdFound104 As Short
   Private scmdbuf As String
   Private IsModified As Short
   Private recordCount As Integer

   
   Private m_WhereString As String
   Private _Gxremove As Boolean
   
   ''' <summary>
   ''' Boxed values captured from the row before saving. The concurrency check compares them with
   ''' the database using Equals.
   ''' </summary>
   Private m__QuantitySelectedOriginal As Object
   Private m__InventoryItemTrackingIDOriginal As Object
   
#End Region
End Class
