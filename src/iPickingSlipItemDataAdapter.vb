' Reads and writes rows of the iPickingSlipItem SQL Server table to and from a typed
' iPickingSlipItemDataSet. Every public fill, count or update call first rebuilds shared state in
' InitializeMembers, which creates a fresh DataStore and resource managers and picks up the
' ambient transaction. Each call disposes that store through Cleanup when it finishes, so one
' instance carries the state of only one call at a time. Reads build a paged or unpaged SELECT,
' and the Scan and Load methods copy each reader row into the shared rowiPickingSlipItem field
' before adding it to the table. Update walks the changed rows inside one connection transaction,
' checking stored values against the originals before each update or delete and raising Updating
' and Updated events around the SQL.
Imports System.Data.Common
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' Implements both the generated adapter interface and IDataAdapter; the IDataAdapter members below
''' are minimal, with mapping and schema behaviour fixed.
''' </summary>
Public Class iPickingSlipItemDataAdapter
    Implements IiPickingSlipItemDataAdapter, IDataAdapter
	
	#Region " Private Declarations "
	''' <summary>
	''' Typed set being filled or saved by the current call; every Scan, Load and Add helper reads
	''' and writes through this field rather than through a parameter.
	''' </summary>
	Private iPickingSlipItemSet As iPickingSlipItemDataSet
	''' <summary>
	''' Transaction passed to GetReadWriteConnection. daTransactionFromSlot is True when the value
	''' came from the thread's named data slot in Initialize, and in that case it is re-read from
	''' the slot on every call.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' The single working row shared by reads and writes: scans copy reader columns into it before
	''' adding it, and Update uses it as its loop variable, so ReadRow, Insert, Update and Delete
	''' all act on the current row through it.
	''' </summary>
	Private rowiPickingSlipItem As iPickingSlipItemDataSet.iPickingSlipItemRow
	''' <summary>
	''' Created lazily by GetFillParameters; when it is not Nothing, the parameterless typed Fill
	''' routes to a single-key fill using its first parameter's value.
	''' </summary>
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Column list shared by all scan queries; the ordinal reads 0 to 4 in ScanLoadIpickingslipitem
	''' depend on this exact column order.
	''' </summary>
	Private ReadOnly m_SelectString91 As String = "TM1.[PickingSlipItemID], TM1.[PickingSlipItemQty], TM1.[PickingSlipItemNote], TM1.[PickingSlipID], TM1.[ItemID]"
	''' <summary>
	''' Found flag: 1 when the last scan or key read produced a row, 0 otherwise.
	''' FillByPickingSlipItemID turns it into its Boolean result.
	''' </summary>
	Private RcdFound91 As Short
	Private IsModified As Short
	Private recordCount As Int32
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True while the row being saved is a deleted row, which sends Update down the Delete path.
	''' </summary>
	Private _Gxremove As Boolean
	
	''' <summary>
	''' Recreated by every InitializeMembers call, because Cleanup disposes it at the end of each
	''' public operation.
	''' </summary>
	Private dsDefault As DataStore
    Private resourceManager    As ResourceManager
    Private resourceManagerTables    As ResourceManager
	Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pairs: Select1 to Select3 serve the three count queries, and Select6
    ''' holds the active scan that ScanNext advances and ScanEnd closes.
    ''' </summary>
    Private cmiPickingSlipItemSelect1  As ReadWriteCommand 
    Private iPickingSlipItemSelect1 As IDataReader 
    Private cmiPickingSlipItemSelect2  As ReadWriteCommand 
    Private iPickingSlipItemSelect2 As IDataReader 
    Private cmiPickingSlipItemSelect3  As ReadWriteCommand 
    Private iPickingSlipItemSelect3 As IDataReader   
    Private cmiPickingSlipItemSelect6  As ReadWriteCommand 
    Private iPickingSlipItemSelect6 As IDataReader
    ''' <summary>
    ''' Statement kind for the row in progress. ReadRow sets it from the row state, scans force it
    ''' to Select, Delete forces it to Delete, and it is passed to the Updating event.
    ''' </summary>
    Private Gx_mode As StatementType 	
	Private sMode91 As StatementType
	
	'Original members
    Private m__PickingSlipItemQtyOriginal As Object 
    Private m__PickingSlipItemNoteOriginal As Object 
    Private m__PickingSlipIDOriginal As Object 
    Private m__ItemIDOriginal As Object 
	
	#End Region
	
	#Region " Constructor "
	
	''' <summary>
	''' Builds no state here; each public method calls InitializeMembers itself.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Resets per-call state and builds a new SQL Server DataStore from the configured connection
	''' string. The store is given the same thread slot name that Initialize reads the ambient
	''' transaction from.
	''' </summary>
	Private Sub InitializeMembers()
		iPickingSlipItemSet = New iPickingSlipItemDataSet

		Initialize
        
        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                "System.Data.SqlClient", _
                                Configuration.ConnectionString, _
                                DeklaritTransaction.TransactionSlotName)
				
    End Sub

	''' <summary>
	''' Enables to deal with the DataAdapter Transaction 
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set
			' Assigning a transaction explicitly clears the slot flag, so Initialize no longer
			' overwrites it with the thread-slot value.
			daCurrentTransaction = value
			daTransactionFromSlot = False
		End Set
	End Property
	#End Region
	
	#Region " IDataAdapter Implementation "
    ''' <summary>
    ''' Always reports Passthrough; the setter discards any value assigned.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assignments have no effect.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on each get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the set already holds without reading the database, and schemaType is not
    ''' used. For a set with no tables the array has length zero.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
    
	#End Region
	
	#Region " Fill Methods "
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with values from a Data Source using the provided IDataRecord.
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="dataRecord">The IDataRecord </param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipItemDataSet, ByVal dataRecord As IDataRecord) As Int32
		
        ' Reads only the key column, which must exist and convert to Int64, then delegates to the
        ' key-based Fill, which throws when the row is absent.
        Return Fill(dataSet, CType(dataRecord("PickingSlipItemID"), Int64))
        
    End Function
	
    ''' <summary>
    ''' Same as the IDataRecord overload, reading the key from a DataRow column.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipItemDataSet, ByVal dataRecord As DataRow) As Int32
        Return Fill(dataSet, CType(dataRecord("PickingSlipItemID"), Int64))
    End Function 
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with values from a Data Source using the provided Primary Key.
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="pickingSlipItemID">A Int64 containing the id of PickingSlipItemID. Cannot be Nothing. </param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipItemID As Int64) As Int32 Implements IiPickingSlipItemDataAdapter.Fill
		
        ' A missing row is reported by the exception.
        Dim rowsBefore As Integer = dataSet.iPickingSlipItem.Rows.Count
        ' The exception message is the inex resource string formatted with the localized table
        ' name.
        If Not FillByPickingSlipItemID(dataSet, pickingSlipItemID) Then
            Throw New iPickingSlipItemNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
                                                                      resourceManager.GetString("inex"), _
                                                                      resourceManagerTables.GetString("iPickingSlipItem")))
        End If
        ' Result is the growth of the table: for example, 3 rows before and 4 after gives 1.
        Return dataSet.iPickingSlipItem.Rows.Count - rowsBefore
        
    End Function
	
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with values from a Data Source using the initial command type and parameters provided by the user.
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function Fill(ByVal dataSet As iPickingSlipItemDataSet) As Int32 Implements IiPickingSlipItemDataAdapter.Fill

		' Order of use for this path: call GetFillParameters, assign Value on the returned
		' parameter, then call Fill. The value is parsed as Int64, and a missing row throws
		' through the key-based Fill.
		If Not fillDataParameters Is Nothing Then
			Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
		End If
        Dim rowsBefore As Integer = dataSet.iPickingSlipItem.Rows.Count
        try
			' InitializeMembers must run before GetReadWriteConnection, because it creates the
			' DataStore that Cleanup disposed at the end of the previous call.
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			iPickingSlipItemSet = dataSet 
			' Start row 0 with maxRows -1 selects the unpaged query, so every row of the table is
			' loaded.
			LoadChildIpickingslipitem(0, -1)
			' Loaded rows are marked unchanged, so a later Update does not write them back.
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return dataSet.iPickingSlipItem.Rows.Count - rowsBefore
    End Function
	
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with the record of the given PickingSlipItemID. 
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="pickingSlipItemID">The PickingSlipItemID </param>
	''' <returns>An Boolean indicating if the record exists. If it does not exist, the dataset is left unchanged</returns>
    Public Overridable Function FillByPickingSlipItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipItemID As Int64) As Boolean Implements IiPickingSlipItemDataAdapter.FillByPickingSlipItemID

        
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet
		' A detached seed row carries the key into ScanByPickingSlipItemID, which reads it as the
		' query parameter. The seed row becomes the first loaded row, and it is added to the table
		' only if the scan finds a match.
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
		rowiPickingSlipItem.PickingSlipItemID = pickingSlipItemID
		Try
			LoadByPickingSlipItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' RcdFound91 was left by LoadDataIpickingslipitem and is 1 when at least one row was
		' loaded.
		If(RcdFound91 = 0) Then
			Return False
		End If
		Return True

    End Function
	
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with the records of the given ItemID. 
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="itemID">The ItemID </param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function FillByItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal itemID As Int64) As Int32 Implements IiPickingSlipItemDataAdapter.FillByItemID
       
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
		' Only ItemID is set on the seed row, because ScanByItemID reads just that column as its
		' parameter.
		rowiPickingSlipItem.ItemID = itemID
		Try
			LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
        Return 0
    End Function
    
    ''' <summary>
    ''' Same as FillByItemID, but it forwards startRow and maxRows to the paged query. For example,
    ''' startRow 20 with maxRows 10 loads rows 21 to 30 in PickingSlipItemID order.
    ''' </summary>
    Public Overridable Function FillPageByItemID(ByVal dataSet As iPickingSlipItemDataSet, ByVal itemID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiPickingSlipItemDataAdapter.FillPageByItemID
       
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
		rowiPickingSlipItem.ItemID = itemID
		Try
			LoadByItemID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
        Return 0
    End Function
		
	''' <summary>
	''' Returns the number of records related to the corresponding foreign key.
	''' </summary>
	''' <param name="itemID">The ItemID .</param>
	''' <returns>The Int32 indicating the number of affected records.</returns>
    Public Overridable Function GetRecordCountByItemID(ByVal itemID As Int64) As Int32 Implements IiPickingSlipItemDataAdapter.GetRecordCountByItemID
		' Cleanup runs even when the count query throws, disposing the store created by
		' InitializeMembers.
		Try
			InitializeMembers()
			Return GetInternalRecordCountByItemID(itemID)
		Finally
			Cleanup()
		End Try
    End Function
    
	Private Function GetInternalRecordCountByItemID(ByVal itemID As Int64) As Int32

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the count include uncommitted rows instead of waiting on locks.
		cmiPickingSlipItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingSlipItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
		' The parameter is added only when the command comes back without one, so a command
		' returned with its parameter already attached is not given a second.
		if (cmiPickingSlipItemSelect1.IDbCommand.Parameters.Count = 0)Then
            cmiPickingSlipItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiPickingSlipItemSelect1.SetParameter(0, itemID)
		iPickingSlipItemSelect1 = cmiPickingSlipItemSelect1.FetchData()
		' A NULL first column is treated as a count of zero.
		if(iPickingSlipItemSelect1.IsDBNull(0))Then
            recordCount=0
        Else
            recordCount = iPickingSlipItemSelect1.GetInt32(0)
        End If
		iPickingSlipItemSelect1.Close()
		Return recordCount
	End Function
	
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with the records of the given PickingSlipID. 
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="pickingSlipID">The PickingSlipID </param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function FillByPickingSlipID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipID As Int64) As Int32 Implements IiPickingSlipItemDataAdapter.FillByPickingSlipID
       
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
		rowiPickingSlipItem.PickingSlipID = pickingSlipID
		Try
			LoadByPickingSlipID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
        Return 0
    End Function
    
    ''' <summary>
    ''' Paged form of FillByPickingSlipID, with the same startRow and maxRows rules as
    ''' FillPageByItemID.
    ''' </summary>
    Public Overridable Function FillPageByPickingSlipID(ByVal dataSet As iPickingSlipItemDataSet, ByVal pickingSlipID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiPickingSlipItemDataAdapter.FillPageByPickingSlipID
       
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
		rowiPickingSlipItem.PickingSlipID = pickingSlipID
		Try
			LoadByPickingSlipID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
        Return 0
    End Function
		
	''' <summary>
	''' Returns the number of records related to the corresponding foreign key.
	''' </summary>
	''' <param name="pickingSlipID">The PickingSlipID .</param>
	''' <returns>The Int32 indicating the number of affected records.</returns>
    Public Overridable Function GetRecordCountByPickingSlipID(ByVal pickingSlipID As Int64) As Int32 Implements IiPickingSlipItemDataAdapter.GetRecordCountByPickingSlipID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByPickingSlipID(pickingSlipID)
		Finally
			Cleanup()
		End Try
    End Function
    
	Private Function GetInternalRecordCountByPickingSlipID(ByVal pickingSlipID As Int64) As Int32

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same pattern as the ItemID count, filtered on PickingSlipID.
		cmiPickingSlipItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingSlipItem] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)
		if (cmiPickingSlipItemSelect2.IDbCommand.Parameters.Count = 0)Then
            cmiPickingSlipItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If
        cmiPickingSlipItemSelect2.SetParameter(0, pickingSlipID)
		iPickingSlipItemSelect2 = cmiPickingSlipItemSelect2.FetchData()
		if(iPickingSlipItemSelect2.IsDBNull(0))Then
            recordCount=0
        Else
            recordCount = iPickingSlipItemSelect2.GetInt32(0)
        End If
		iPickingSlipItemSelect2.Close()
		Return recordCount
	End Function
	
	''' <summary>
	''' Fills a <see cref="DataSet"/>  with values from a Data Source using the initial command type and parameters provided by the user.
	''' </summary>
	''' <param name="dataSet">The <see cref="DataSet"/>  to be filled</param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Int32 Implements IDataAdapter.Fill, IiPickingSlipItemDataAdapter.Fill

        ' A typed set is filled in place; any other DataSet gets a temporary typed set whose rows
        ' are then merged into it.
        iPickingSlipItemSet = TryCast(dataSet, iPickingSlipItemDataSet)
        If Not iPickingSlipItemSet Is Nothing Then

            Return Fill(iPickingSlipItemSet)

        Else
            
            iPickingSlipItemSet = New iPickingSlipItemDataSet()
			Fill(iPickingSlipItemSet)
            dataSet.Merge(iPickingSlipItemSet)
            ' Returns the number of rows read into the temporary set.
            Return iPickingSlipItemSet.iPickingSlipItem.Rows.Count
                      
        End If

    End Function
	
	''' <summary>
	''' Fills an <see cref="iPickingSlipItemDataSet"/>  with values from a Data Source using the parameters
	''' provided by the user. The result is limited to maxRows starting at the record startRow. 
	''' </summary>
	''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>  to be filled</param>
	''' <param name="startRow">The first affected record</param>
	''' <param name="maxRows">The maximum affected records</param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function FillPage(ByVal dataSet As iPickingSlipItemDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IiPickingSlipItemDataAdapter.FillPage

		' Pages over the whole table. For example, startRow 0 with maxRows 5 uses SELECT TOP 5,
		' and startRow 5 with maxRows 5 uses row numbers 6 to 10.
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iPickingSlipItemSet = dataSet 
		Try
			LoadChildIpickingslipitem(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
        
    End Function    
	''' <summary>
	''' Returns the number of records in the <see cref="iPickingSlipItemDataSet"/> .
	''' </summary>
	''' <returns>An Integer indicating the number of records.</returns>
    Public Overridable Function GetRecordCount() As Int32 Implements IiPickingSlipItemDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
    End Function
    
	Private Function GetInternalRecordCount() As Int32
	
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Counts the whole table, uncommitted rows included.
		cmiPickingSlipItemSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [iPickingSlipItem] WITH (NOLOCK) ", False)
		iPickingSlipItemSelect3 = cmiPickingSlipItemSelect3.FetchData()
		if(iPickingSlipItemSelect3.IsDBNull(0))Then
            recordCount=0
        Else
            recordCount = iPickingSlipItemSelect3.GetInt32(0)
        End If
		iPickingSlipItemSelect3.Close()
		Return recordCount
    End Function	 
	
    ''' <summary>
    ''' Creates the one-element parameter array on the first call and returns the same array
    ''' afterwards, so a value set on it persists and redirects the parameterless Fill.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then			
            ' The SqlClient factory creates a parameter with only name and type set here; Value
            ' stays empty until the caller assigns it.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter 

			parameter = factory.CreateParameter()
			parameter.ParameterName = "PickingSlipItemID"
			parameter.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {parameter}
			
		End If
		Return fillDataParameters 
    End Function
	
	#End Region
	
	#Region " Update Methods "
	''' <summary>
	''' Validates and saves all the rows that were modified until now
	''' </summary>
    ''' <param name="dataSet">The <see cref="iPickingSlipItemDataSet"/>containing the modified rows.</param>
	''' <returns>An Integer indicating the number of affected records.</returns>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Int32 Implements IDataAdapter.Update, IiPickingSlipItemDataAdapter.Update
		
		' Under late binding, a DataSet of another type fails this conversion at run time. Nothing
		' passes through and reaches the ArgumentException branch.
		Dim typedSet As iPickingSlipItemDataSet = dataSet
		InitializeMembers()
        iPickingSlipItemSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not iPickingSlipItemSet Is Nothing Then
			Try
				' All inserts, updates and deletes in the loop share this transaction. The first
				' exception rolls back every earlier statement and is rethrown.
				connDefault.BeginTransaction()
				' The field itself is the loop variable, which the helpers below read.
				' ReadRowIpickingslipitem may replace it with a copy when the row is deleted.
				For Each rowiPickingSlipItem In iPickingSlipItemSet.iPickingSlipItem
						
					If Deklarit.Data.Helpers.IsRowChanged(rowiPickingSlipItem) Then
						ReadRowIpickingslipitem()
						
						' Added rows are inserted. Other changed rows are deleted when ReadRow
						' flagged them as deleted, and updated otherwise.
						If rowiPickingSlipItem.RowState = DataRowState.Added
							InsertIpickingslipitem()
						Else 
							If _Gxremove Then
                                Delete()
                            Else
    							UpdateIpickingslipitem()
    						End If
						End if
						
					End If
					
				Next
				
				connDefault.Commit()
				' Row states are accepted only after a successful commit; after a rollback
				' AcceptChanges is not called.
				dataSet.AcceptChanges()
			Catch Ex As Exception
				connDefault.Rollback()
				Throw Ex
			Finally
				Cleanup()
			End Try
		Else
			' The store created above is disposed before the null set is reported.
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
        Return 0
    End Function
	
	Private Sub LoadRowIpickingslipitem()
		AddRowIpickingslipitem()
	End Sub
	
    ''' <summary>
    ''' Captures the values used by the concurrency check. Non-added rows use the Original version,
    ''' because a deleted row's current values cannot be read and a modified row must be compared as
    ''' it was loaded. Added rows have no Original version, so their current values are taken.
    ''' </summary>
    Private Sub ReadRowIpickingslipitem()

		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiPickingSlipItem.RowState)
		If Not rowiPickingSlipItem.RowState = DataRowState.Added Then
            m__PickingSlipItemQtyOriginal = rowiPickingSlipItem ("PickingSlipItemQty", DataRowVersion.Original) 
            m__PickingSlipItemNoteOriginal = rowiPickingSlipItem ("PickingSlipItemNote", DataRowVersion.Original) 
            m__PickingSlipIDOriginal = rowiPickingSlipItem ("PickingSlipID", DataRowVersion.Original) 
            m__ItemIDOriginal = rowiPickingSlipItem ("ItemID", DataRowVersion.Original) 
		Else
            m__PickingSlipItemQtyOriginal = rowiPickingSlipItem ("PickingSlipItemQty") 
            m__PickingSlipItemNoteOriginal = rowiPickingSlipItem ("PickingSlipItemNote") 
            m__PickingSlipIDOriginal = rowiPickingSlipItem ("PickingSlipID") 
            m__ItemIDOriginal = rowiPickingSlipItem ("ItemID") 
		End If
        ' A deleted row is replaced by a copy built from its original values, so the Delete path
        ' can still read its key.
        _Gxremove = (rowiPickingSlipItem.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowiPickingSlipItem = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiPickingSlipItem)
        End If
	End Sub
		
	''' <summary>
	''' Called only after a statement reported a foreign key error. It probes each parent table in
	''' turn and throws a typed exception naming the first missing parent. When both parents exist
	''' it throws the general ForeignKeyNotFoundException with the refinterror message, so it never
	''' returns normally.
	''' </summary>
	Private Sub CheckIntegrityErrorsIpickingslipitem()
		Dim readerFk As IDataReader, readerFk1 As IDataReader 
		Dim cmdSelectFk As ReadWriteCommand, cmdSelectFk1 As ReadWriteCommand 

		cmdSelectFk = connDefault.GetCommand("SELECT [PickingSlipID] FROM [iPickingSlip] WITH (NOLOCK) WHERE [PickingSlipID] = @PickingSlipID ", False)
	    If (cmdSelectFk.IDbCommand.Parameters.Count = 0) Then
            cmdSelectFk.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64))
        End If
        ' The parent key is read from the working row's current values.
        cmdSelectFk.SetParameter(0, rowiPickingSlipItem ("PickingSlipID"))
		readerFk = cmdSelectFk.FetchData()
		If Not cmdSelectFk.HasMoreRows Then
			readerFk.Close()
            Throw New iPickingSlipForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
                                                                            resourceManager.GetString("inex"), _
                                                                            resourceManagerTables.GetString("iPickingSlip") _
                                                                            ))
		End If
        readerFk.Close()
		cmdSelectFk1 = connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
	    If (cmdSelectFk1.IDbCommand.Parameters.Count = 0) Then
            cmdSelectFk1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmdSelectFk1.SetParameter(0, rowiPickingSlipItem ("ItemID"))
		readerFk1 = cmdSelectFk1.FetchData()
		If Not cmdSelectFk1.HasMoreRows Then
			readerFk1.Close()
            Throw New iItemForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
                                                                     resourceManager.GetString("inex"), _
                                                                     resourceManagerTables.GetString("iItem") _
                                                                     ))
		End If
        readerFk1.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub
	
	''' <summary>
	''' Reads one row by key into the working row and sets RcdFound91 to 1 or 0 depending on whether
	''' it was found.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim readerPk As IDataReader
		Dim cmdSelectPk As ReadWriteCommand
		
		cmdSelectPk = connDefault.GetCommand("SELECT [PickingSlipItemID], [PickingSlipItemQty], [PickingSlipItemNote], [PickingSlipID], [ItemID] FROM [iPickingSlipItem] WITH (NOLOCK) WHERE [PickingSlipItemID] = @PickingSlipItemID ", False)
	    If (cmdSelectPk.IDbCommand.Parameters.Count = 0) Then
            cmdSelectPk.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64 ))
        End If
        cmdSelectPk.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemID"))
		readerPk = cmdSelectPk.FetchData()
		If cmdSelectPk.HasMoreRows Then
			RcdFound91 = 1			
			rowiPickingSlipItem ("PickingSlipItemID") = dsDefault.Db.GetInt64(readerPk, 0)
			rowiPickingSlipItem ("PickingSlipItemQty") = dsDefault.Db.GetInt32(readerPk, 1)
			rowiPickingSlipItem ("PickingSlipItemNote") = dsDefault.Db.GetString(readerPk, 2)
			rowiPickingSlipItem ("PickingSlipID") = dsDefault.Db.GetInt64(readerPk, 3)
			rowiPickingSlipItem ("ItemID") = dsDefault.Db.GetInt64(readerPk, 4)
			sMode91 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode91
		Else
			RcdFound91 = 0
		End If
		readerPk.Close()
	End Sub
	
	''' <summary>
	''' Runs for updates and deletes, not inserts. It reads the stored row under UPDLOCK, which SQL
	''' Server holds until the surrounding transaction ends, and compares every non-key column with
	''' the values captured by ReadRowIpickingslipitem.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIpickingslipitem()
		Dim readerOcc As IDataReader 
		Dim cmdSelectOcc As ReadWriteCommand
		
		If Not Gx_mode = StatementType.Insert Then
			cmdSelectOcc = connDefault.GetCommand("SELECT [PickingSlipItemID], [PickingSlipItemQty], [PickingSlipItemNote], [PickingSlipID], [ItemID] FROM [iPickingSlipItem] WITH (UPDLOCK) WHERE [PickingSlipItemID] = @PickingSlipItemID ", False)
			If (cmdSelectOcc.IDbCommand.Parameters.Count = 0) Then
                cmdSelectOcc.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64))
            End If
            cmdSelectOcc.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemID"))
			readerOcc = cmdSelectOcc.FetchData()
			' If the command reports the row as locked while reading, DataLockedException is
			' raised before any comparison.
			If cmdSelectOcc.Locked
				readerOcc.Close()
				Throw New iPickingSlipItemDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iPickingSlipItem")))
			End If
			' A row that no longer exists, or any differing column, means the row was changed or
			' removed after it was read. For example, a quantity read as 5 but now stored as 7
			' fails the Int32 Equals check; the note is compared through a string helper.
			If Not cmdSelectOcc.HasMoreRows OrElse (Not m__PickingSlipItemQtyOriginal.Equals(dsDefault.Db.GetInt32(readerOcc, 1)) OrElse (Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__PickingSlipItemNoteOriginal, dsDefault.Db.GetString(readerOcc, 2))) OrElse (Not m__PickingSlipIDOriginal.Equals(dsDefault.Db.GetInt64(readerOcc, 3)) OrElse Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(readerOcc, 4))))) Then
				readerOcc.Close()
				Throw New iPickingSlipItemDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iPickingSlipItem")))
			End If
			readerOcc.Close()
		End If
	End Sub	
	
	''' <summary>
	''' Insert path. The concurrency check does nothing when Gx_mode is Insert. Updating fires
	''' before the SQL, and Updated fires after it.
	''' </summary>
	Private Sub InsertIpickingslipitem()
	
		Dim readerIns As IDataReader 
		Dim cmdSelectIns As ReadWriteCommand
		
		CheckOptimisticConcurrencyIpickingslipitem()
		AfterConfirmIpickingslipitem()
            ' The batch ends with SCOPE_IDENTITY, the identity generated by this insert in this
            ' scope. SQL Server returns it as a decimal, which is converted to Int64 and written
            ' back to the row's key.
            cmdSelectIns = connDefault.GetCommand("INSERT INTO [iPickingSlipItem] ([PickingSlipItemQty], [PickingSlipItemNote], [PickingSlipID], [ItemID]) VALUES (@PickingSlipItemQty, @PickingSlipItemNote, @PickingSlipID, @ItemID); SELECT SCOPE_IDENTITY()", False)
			If (cmdSelectIns.IDbCommand.Parameters.Count = 0 ) Then
                cmdSelectIns.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemQty", DbType.Int32 ))
                cmdSelectIns.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemNote", DbType.String, 250 ))
                cmdSelectIns.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64 ))
                cmdSelectIns.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@ItemID", DbType.Int64 ))
            End If
            cmdSelectIns.ErrorMask = cmdSelectIns.ErrorMask Or ErrorMask.Dbms
            cmdSelectIns.ErrorMask = cmdSelectIns.ErrorMask Or ErrorMask.ForeignKey
            cmdSelectIns.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemQty"))
            cmdSelectIns.SetParameter(1, rowiPickingSlipItem ("PickingSlipItemNote"))
            cmdSelectIns.SetParameter(2, rowiPickingSlipItem ("PickingSlipID"))
            cmdSelectIns.SetParameter(3, rowiPickingSlipItem ("ItemID"))
			readerIns = cmdSelectIns.FetchData()
			' On a foreign key error or a duplicate key, no identity is read and the row's key
			' keeps its prior value.
			If Not(cmdSelectIns.ForeignKeyError OrElse cmdSelectIns.DupKey) Then
				rowiPickingSlipItem.PickingSlipItemID = Convert.ToInt64(readerIns.GetDecimal(0))
			End If
			readerIns.Close()
			' Resolves which parent is missing and throws; the exception unwinds to Update, which
			' rolls back.
			If cmdSelectIns.ForeignKeyError Then
				CheckIntegrityErrorsIpickingslipitem()
			End If
		OniPickingSlipItemUpdated(New iPickingSlipItemEventArgs (rowiPickingSlipItem, StatementType.Insert))
		EndLevelIpickingslipitem()
	End Sub 	
	''' <summary>
	''' Writes all four non-key columns, matching on the key; the key itself is not changed here.
	''' </summary>
	Private Sub UpdateIpickingslipitem()
			
		Dim cmdSelectUpd As ReadWriteCommand
		
        CheckOptimisticConcurrencyIpickingslipitem()
		AfterConfirmIpickingslipitem()
			cmdSelectUpd = connDefault.GetCommand("UPDATE [iPickingSlipItem] SET [PickingSlipItemQty]=@PickingSlipItemQty, [PickingSlipItemNote]=@PickingSlipItemNote, [PickingSlipID]=@PickingSlipID, [ItemID]=@ItemID  WHERE [PickingSlipItemID] = @PickingSlipItemID", False )
			If (cmdSelectUpd.IDbCommand.Parameters.Count = 0) Then
                cmdSelectUpd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemQty", DbType.Int32) )
                cmdSelectUpd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemNote", DbType.String, 250) )
                cmdSelectUpd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64) )
                cmdSelectUpd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@ItemID", DbType.Int64) )
                cmdSelectUpd.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64) )
            End If
            cmdSelectUpd.ErrorMask = cmdSelectUpd.ErrorMask Or ErrorMask.Dbms
            cmdSelectUpd.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemQty"))
            cmdSelectUpd.SetParameter(1, rowiPickingSlipItem ("PickingSlipItemNote"))
            cmdSelectUpd.SetParameter(2, rowiPickingSlipItem ("PickingSlipID"))
            cmdSelectUpd.SetParameter(3, rowiPickingSlipItem ("ItemID"))
            cmdSelectUpd.SetParameter(4, rowiPickingSlipItem ("PickingSlipItemID"))
            cmdSelectUpd.ExecuteStmt() 
			If cmdSelectUpd.ForeignKeyError Then
				CheckIntegrityErrorsIpickingslipitem()
			End If
        OniPickingSlipItemUpdated(New iPickingSlipItemEventArgs (rowiPickingSlipItem , StatementType.Update))
        EndLevelIpickingslipitem()
	End Sub
	
    ''' <summary>
    ''' Gx_mode is forced to Delete, so the concurrency check runs and handlers receive Delete as
    ''' the statement type.
    ''' </summary>
    Private Sub Delete()

        Dim cmdSelectDel As ReadWriteCommand

        Gx_mode = StatementType.Delete
	    CheckOptimisticConcurrencyIpickingslipitem()
		AfterConfirmIpickingslipitem()
			cmdSelectDel = connDefault.GetCommand("DELETE FROM [iPickingSlipItem]  WHERE [PickingSlipItemID] = @PickingSlipItemID", False )
			If (cmdSelectDel.IDbCommand.Parameters.Count = 0 ) Then
                cmdSelectDel.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64) )
            End If
            cmdSelectDel.ErrorMask = cmdSelectDel.ErrorMask Or ErrorMask.Dbms
            cmdSelectDel.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemID"))
			cmdSelectDel.ExecuteStmt() 
        ' Updated is raised before the working row is marked deleted, so handlers still see its
        ' values.
        OniPickingSlipItemUpdated(New iPickingSlipItemEventArgs(rowiPickingSlipItem, StatementType.Delete))
        rowiPickingSlipItem.Delete()
        sMode91 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelIpickingslipitem()
        Gx_mode = sMode91

    End Sub
	
	Private Sub EndLevelIpickingslipitem()
		IsModified = 0
	End Sub	
	
	#End Region
	
	#Region " Scan Methods "
	
    ''' <summary>
    ''' Builds the key-filtered query in one of three shapes. If maxRows is below zero there is no
    ''' limit. If startRow is 0 it uses SELECT TOP maxRows. Otherwise it uses a ROW_NUMBER window
    ''' over PickingSlipItemID: for example, startRow 10 with maxRows 5 gives BETWEEN 11 AND 15.
    ''' </summary>
    Private Sub ScanByPickingSlipItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
		
		m_WhereString = " WHERE TM1.[PickingSlipItemID] = @PickingSlipItemID"
		
		If not maxRows < 0 Then 
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString91 + "  FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID]"
			Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString91 + ", ROW_NUMBER() OVER " +
                          " (  ORDER BY TM1.[PickingSlipItemID] ) AS DK_PAGENUM  " +
                          " FROM [iPickingSlipItem] TM1 WITH (NOLOCK) " + m_WhereString +
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " +
                          (startRow + maxRows).ToString()
			End If
		Else 
			scmdbuf = "SELECT " + m_SelectString91 + " FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID] " 
		End If
		
		' Only the integer bounds are concatenated into the SQL; the key value is passed as a
		' parameter.
		cmiPickingSlipItemSelect6 = connDefault.GetCommand(scmdbuf, False )
		If cmiPickingSlipItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPickingSlipItemSelect6.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipItemID", DbType.Int64) )
        End If
        cmiPickingSlipItemSelect6.SetParameter(0, rowiPickingSlipItem ("PickingSlipItemID"))
		iPickingSlipItemSelect6 = cmiPickingSlipItemSelect6.FetchData()
		' Cleared so that ScanLoadIpickingslipitem sets it to 1 only when the reader produced a
		' row.
		RcdFound91 = 0
        
		' Copies the first reader row, if any, into the working row before LoadData starts
		' counting.
		ScanLoadIpickingslipitem()
		LoadDataIpickingslipitem(maxRows)
	End Sub
	
    ''' <summary>
    ''' Same three query shapes, filtered on PickingSlipID; rows come back in PickingSlipItemID
    ''' order.
    ''' </summary>
    Private Sub ScanByPickingSlipID(ByVal startRow As Int32, ByVal maxRows As Int32)
		
		m_WhereString = " WHERE TM1.[PickingSlipID] = @PickingSlipID"
		
		If not maxRows < 0 Then 
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString91 + "  FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID]"
			Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString91 + ", ROW_NUMBER() OVER " +
                          " (  ORDER BY TM1.[PickingSlipItemID] ) AS DK_PAGENUM  " +
                          " FROM [iPickingSlipItem] TM1 WITH (NOLOCK) " + m_WhereString +
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " +
                          (startRow + maxRows).ToString()
			End If
		Else 
			scmdbuf = "SELECT " + m_SelectString91 + " FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID] " 
		End If
		
		cmiPickingSlipItemSelect6 = connDefault.GetCommand(scmdbuf, False )
		If cmiPickingSlipItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPickingSlipItemSelect6.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@PickingSlipID", DbType.Int64) )
        End If
        cmiPickingSlipItemSelect6.SetParameter(0, rowiPickingSlipItem ("PickingSlipID"))
		iPickingSlipItemSelect6 = cmiPickingSlipItemSelect6.FetchData()
		RcdFound91 = 0
        
		ScanLoadIpickingslipitem()
		LoadDataIpickingslipitem(maxRows)
	End Sub
	
    ''' <summary>
    ''' Same three query shapes, filtered on ItemID.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
		
		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
		
		If not maxRows < 0 Then 
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString91 + "  FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID]"
			Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString91 + ", ROW_NUMBER() OVER " +
                          " (  ORDER BY TM1.[PickingSlipItemID] ) AS DK_PAGENUM  " +
                          " FROM [iPickingSlipItem] TM1 WITH (NOLOCK) " + m_WhereString +
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " +
                          (startRow + maxRows).ToString()
			End If
		Else 
			scmdbuf = "SELECT " + m_SelectString91 + " FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID] " 
		End If
		
		cmiPickingSlipItemSelect6 = connDefault.GetCommand(scmdbuf, False )
		If cmiPickingSlipItemSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiPickingSlipItemSelect6.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@ItemID", DbType.Int64) )
        End If
        cmiPickingSlipItemSelect6.SetParameter(0, rowiPickingSlipItem ("ItemID"))
		iPickingSlipItemSelect6 = cmiPickingSlipItemSelect6.FetchData()
		RcdFound91 = 0
        
		ScanLoadIpickingslipitem()
		LoadDataIpickingslipitem(maxRows)
	End Sub
	
    ''' <summary>
    ''' Unfiltered version; m_WhereString is empty, so the same templates cover the whole table.
    ''' </summary>
    Private Sub ScanStartIpickingslipitem(ByVal startRow As Int32, ByVal maxRows As Int32)

        m_WhereString = ""
		
		If not maxRows < 0 Then 
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString91 + "  FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID]"
			Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString91 + ", ROW_NUMBER() OVER " +
                          " (  ORDER BY TM1.[PickingSlipItemID] ) AS DK_PAGENUM  " +
                          " FROM [iPickingSlipItem] TM1 WITH (NOLOCK) " + m_WhereString +
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " +
                          (startRow + maxRows).ToString()
			End If
		Else 
			scmdbuf = "SELECT " + m_SelectString91 + " FROM [iPickingSlipItem] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PickingSlipItemID] " 
		End If
		
        ' No parameter is added, because this query has no WHERE clause.
        cmiPickingSlipItemSelect6 = connDefault.GetCommand(scmdbuf, False)
		iPickingSlipItemSelect6 = cmiPickingSlipItemSelect6.FetchData()
        
        RcdFound91 = 0
		ScanLoadIpickingslipitem()
		LoadDataIpickingslipitem(maxRows)
		
	End Sub
	
	''' <summary>
	''' Advances the reader and stores the result of Read in HasMoreRows, which ScanLoad checks
	''' before copying columns.
	''' </summary>
	Private Sub ScanNextIpickingslipitem()
		cmiPickingSlipItemSelect6.HasMoreRows = iPickingSlipItemSelect6.Read()
		RcdFound91 = 0
		ScanLoadIpickingslipitem()
	End Sub
	
    ''' <summary>
    ''' Copies columns by ordinal, so the order must match m_SelectString91. When the reader is
    ''' exhausted, RcdFound91 stays 0, which ends LoadData's loop.
    ''' </summary>
    Private Sub ScanLoadIpickingslipitem()
        Gx_mode = StatementType.Select
        If cmiPickingSlipItemSelect6.HasMoreRows Then
            RcdFound91 = 1
            rowiPickingSlipItem("PickingSlipItemID") = dsDefault.Db.GetInt64(iPickingSlipItemSelect6, 0)
            rowiPickingSlipItem("PickingSlipItemQty") = dsDefault.Db.GetInt32(iPickingSlipItemSelect6, 1)
            rowiPickingSlipItem("PickingSlipItemNote") = dsDefault.Db.GetString(iPickingSlipItemSelect6, 2)
            rowiPickingSlipItem("PickingSlipID") = dsDefault.Db.GetInt64(iPickingSlipItemSelect6, 3)
            rowiPickingSlipItem("ItemID") = dsDefault.Db.GetInt64(iPickingSlipItemSelect6, 4)
        End If
    End Sub
	
	Private Sub ScanEndIpickingslipitem()
		iPickingSlipItemSelect6.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current mode just before the SQL runs. A handler that throws aborts
	''' the save and triggers the rollback in Update.
	''' </summary>
	Private Sub AfterConfirmIpickingslipitem()
		OniPickingSlipItemUpdating(New iPickingSlipItemEventArgs (rowiPickingSlipItem, Gx_mode))
	End Sub	
	
	#End Region	
	
	#Region " Create a new row "
	''' <summary>
	''' The new row comes from the table but stays detached until AddRowIpickingslipitem attaches
	''' it.
	''' </summary>
	Private Sub CreateNewRowIpickingslipitem()
		rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem.NewiPickingSlipItemRow
	End Sub
	#End Region
	
	#Region " Load Methods "

	''' <summary>
	''' Saves EnforceConstraints and suspends index and constraint checks with BeginLoadData during
	''' the scan, then restores the flag afterwards.
	''' </summary>
	Private Sub LoadChildIpickingslipitem(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enforce As Boolean = iPickingSlipItemSet.EnforceConstraints
	
		CreateNewRowIpickingslipitem()
		iPickingSlipItemSet.iPickingSlipItem.BeginLoadData()
		ScanStartIpickingslipitem(startRow, maxRows)
		iPickingSlipItemSet.iPickingSlipItem.EndLoadData()
		iPickingSlipItemSet.EnforceConstraints = enforce
	End Sub

	''' <summary>
	''' Each pass adds the working row, creates a fresh row and reads the next reader row into it.
	''' The loop stops when the reader runs out or nRecord reaches maxRows; with maxRows -1 the
	''' count never matches, so all rows load. The fresh row created after the last add is never
	''' attached, so the table receives only rows that held data.
	''' </summary>
	Private Sub LoadDataIpickingslipitem(ByVal maxRows As Int32)
		Dim nRecord As Integer = 0
		If Not RcdFound91 = 0 Then
			' The scan already loaded this reader position; reading it again gives the same
			' values.
			ScanLoadIpickingslipitem()
			Do While Not(RcdFound91 = 0) AndAlso Not(nRecord = maxRows)
				nRecord = nRecord + 1
				LoadRowIpickingslipitem()
				CreateNewRowIpickingslipitem()
				ScanNextIpickingslipitem()
			Loop
		End If
	
		' The loop can end with RcdFound91 at 0 from the final ScanNext, so it is set back to 1
		' whenever anything was loaded, keeping its meaning of found.
		If nRecord > 0 Then
			RcdFound91 = 1
		End If
		ScanEndIpickingslipitem()
		' Leaves the working row pointing at the last row in the table, which may be a row that
		' was there before this call.
		If iPickingSlipItemSet.iPickingSlipItem.Count > 0 Then
			rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem(iPickingSlipItemSet.iPickingSlipItem.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same load frame as LoadChildIpickingslipitem, but the working row is the seed row set by the
	''' caller, so no new row is created first.
	''' </summary>
	Private Sub LoadByPickingSlipItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enforce As Boolean = iPickingSlipItemSet.EnforceConstraints
	
		iPickingSlipItemSet.iPickingSlipItem.BeginLoadData()
		ScanByPickingSlipItemID(startRow, maxRows)
	
		iPickingSlipItemSet.iPickingSlipItem.EndLoadData()
		iPickingSlipItemSet.EnforceConstraints = enforce
		If iPickingSlipItemSet.iPickingSlipItem.Count > 0 Then
			rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem(iPickingSlipItemSet.iPickingSlipItem.Count - 1)
		End If
	End Sub

	Private Sub LoadByItemID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enforce As Boolean = iPickingSlipItemSet.EnforceConstraints
	
		iPickingSlipItemSet.iPickingSlipItem.BeginLoadData()
		ScanByItemID(startRow, maxRows)
    
		iPickingSlipItemSet.iPickingSlipItem.EndLoadData()
		iPickingSlipItemSet.EnforceConstraints = enforce
		If iPickingSlipItemSet.iPickingSlipItem.Count > 0 Then
			rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem(iPickingSlipItemSet.iPickingSlipItem.Count - 1)
		End If
	End Sub

	Private Sub LoadByPickingSlipID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enforce As Boolean = iPickingSlipItemSet.EnforceConstraints
	
		iPickingSlipItemSet.iPickingSlipItem.BeginLoadData()
		ScanByPickingSlipID(startRow, maxRows)
	
		iPickingSlipItemSet.iPickingSlipItem.EndLoadData()
		iPickingSlipItemSet.EnforceConstraints = enforce
		If iPickingSlipItemSet.iPickingSlipItem.Count > 0 Then
			rowiPickingSlipItem = iPickingSlipItemSet.iPickingSlipItem(iPickingSlipItemSet.iPickingSlipItem.Count - 1)
		End If
	End Sub

	#End Region
	
	#Region " Add New Row "
	Private Sub AddRowIpickingslipitem()
		iPickingSlipItemSet.iPickingSlipItem.AddiPickingSlipItemRow( _
        rowiPickingSlipItem)
	End Sub
    
	#End Region
	
	#Region " Dataset Events "
	''' <summary>
	''' Raised after each insert, update or delete statement, with the row and the statement type.
	''' </summary>
	Public Event iPickingSlipItemUpdated As iPickingSlipItemUpdateEventHandler
	Private Sub OniPickingSlipItemUpdated(ByVal e As iPickingSlipItemEventArgs)
		' iPickingSlipItemUpdatedEvent is the implicit backing field VB creates for the event; it
		' is Nothing when no handler is attached.
		If Not iPickingSlipItemUpdatedEvent Is Nothing Then 
			RaiseEvent iPickingSlipItemUpdated(Me, e)
		End If
	End Sub
	''' <summary>
	''' Raised before each write statement, from AfterConfirmIpickingslipitem.
	''' </summary>
	Public Event iPickingSlipItemUpdating As iPickingSlipItemUpdateEventHandler
	Private Sub OniPickingSlipItemUpdating(ByVal e As iPickingSlipItemEventArgs)
		If Not iPickingSlipItemUpdatingEvent Is Nothing Then 
			RaiseEvent iPickingSlipItemUpdating(Me, e)
		End If
	End Sub		
	#End Region
	
	#Region " Dispose "

	''' <summary>
	''' Disposes of the resources used by the <see cref="iPickingSlipItemDataAdapter"/> class.
	''' </summary>
	Protected Sub Cleanup()
		' Disposes the store used by this call; the next public call rebuilds it in
		' InitializeMembers.
		dsDefault.Dispose()
	End Sub
	
	#End Region
	
	#Region " Initialize "
	''' <summary>
	''' Resets flags and original-value holders so that nothing carries over from a previous call.
	''' </summary>
	Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Localized table names come from the Tables resource in this assembly and fill the
        ' messages of the thrown exceptions.
        resourceManagerTables = new ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound91 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = false
		m__PickingSlipItemQtyOriginal = new Object
		m__PickingSlipItemNoteOriginal = new Object
		m__PickingSlipIDOriginal = new Object
		m__ItemIDOriginal = new Object
		IsModified = 0
		m_WhereString = ""
		' The slot value is re-read whenever no transaction is set or the current one came from
		' the slot; a transaction assigned through the property is kept.
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Must follow the assignment, because the Transaction setter clears this flag.
			daTransactionFromSlot = True
		End If
	End Sub
    
	#End Region

	#Region " iPickingSlipItemEventArgs class "
	''' <summary>
	''' Carries the affected row and the statement kind to Updating and Updated handlers; Row can be
	''' replaced by a handler.
	''' </summary>
	Public Class iPickingSlipItemEventArgs
		Inherits EventArgs
		
		
		Public Sub New(ByVal row As iPickingSlipItemDataSet.iPickingSlipItemRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub
		
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property
		
		Public Property Row() As iPickingSlipItemDataSet.iPickingSlipItemRow
			Get
				Return m_dataRow
			End Get
			Set
				m_dataRow = value
			End Set
		End Property
		
		Private m_statementType As StatementType 
		Private m_dataRow As iPickingSlipItemDataSet.iPickingSlipItemRow 
		
	End Class	
	#End Region

	#Region " Not Found Exceptions "
	''' <summary>
	''' Thrown by the key-based Fill when no row matches; the protected constructor supports
	''' serialization.
	''' </summary>
	<Serializable()> _
	Public Class iPickingSlipItemNotFoundException
		Inherits Deklarit.DataNotFoundException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class	
	
	''' <summary>
	''' Thrown by CheckIntegrityErrorsIpickingslipitem when no iPickingSlip row has the referenced
	''' PickingSlipID.
	''' </summary>
	<Serializable()> _
	Public Class iPickingSlipForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class
	
	''' <summary>
	''' Thrown by CheckIntegrityErrorsIpickingslipitem when no iItem row has the referenced ItemID.
	''' </summary>
	<Serializable()> _
	Public Class iItemForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class
	#End Region
		
	#Region " Not Modified Exceptions "
	''' <summary>
	''' Thrown when both parent rows exist but the statement still reported a foreign key error.
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class
	
	''' <summary>
	''' Thrown when the concurrency read reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class iPickingSlipItemDataLockedException
		Inherits Deklarit.DataLockedException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class
	#End Region

	#Region " Modified Exceptions "
	''' <summary>
	''' Thrown when the stored row no longer exists or no longer matches the captured original
	''' values.
	''' </summary>
	<Serializable()> _
	Public Class iPickingSlipItemDataChangedException
		Inherits Deklarit.DataChangedException
		
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New (ByVal message As String)
			MyBase.New (message)
		End Sub
		
		Public Sub New (ByVal message As String, ByVal inner As Exception)
			MyBase.New (message, inner)
		End Sub
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
	End Class
	#End Region

	#Region " Delegates "
	''' <summary>
	''' Signature shared by the Updating and Updated events.
	''' </summary>
	Public Delegate Sub iPickingSlipItemUpdateEventHandler(ByVal sender As Object, ByVal e As iPickingSlipItemEventArgs)
	#End Region

End Class
