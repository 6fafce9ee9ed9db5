Imports Deklarit.Data
Imports Deklarit.Utils

Imports System.Data.Common
Imports System.Globalization

   '''<summary>
   ''' The xUsersDataAdapter class provides access to the underlying Data Store by implementing the IDataAdapter interface exposes by the .NET framework
   ''' and adding other useful methods. <seealso cref="System.Data.IDataAdapter" />
   ''' </summary>

Public Class xUsersDataAdapter
	Implements System.Data.IDataAdapter, IxUsersDataAdapter

#Region "Declarations"

       ''' <summary>
       ''' Typed DataSet that the current operation reads into or writes from; each Fill or Update
       ''' call points it at the caller's set after InitializeMembers has replaced it with an empty
       ''' one.
       ''' </summary>
       Private xUsersSet As xUsersDataSet

	''' <summary>
	''' Transaction passed to the data store when a connection is obtained; it is either assigned by
	''' the caller or picked up from the thread's named data slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot, so Initialize re-reads the
	''' slot on the next call instead of keeping a stale value.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	''' <summary>
	''' Working row shared by the scan, load and write routines: the Fill methods put the search key
	''' in it, the scan overwrites its columns from the reader, and Update points it at each changed
	''' row in turn.
	''' </summary>
	Private rowxUsers As xUsersDataSet.xUsersRow
	''' <summary>
	''' Created lazily by GetFillParameters; if its single UserID parameter has a value, the untyped
	''' Fill loads just that user instead of the whole table.
	''' </summary>
	Private fillDataParameters() As DbParameter

       ' -- Declaration for Select String 
       Private ReadOnly m_SelectString17 As String = "TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[ContactID]"

	Public Event xUsersUpdated As xUsersUpdateEventHandler
	Public Event xUsersUpdating As xUsersUpdateEventHandler

       ''' <summary>
       ''' Set to 1 when the last read produced a row and 0 otherwise; FillByUserID turns it into
       ''' its Boolean result, and LoadDataXusers uses it to drive the read loop.
       ''' </summary>
       Private RcdFound17 As Int16					' -- Flag for record retrieval by a scan cursor
       ''' <summary>
       ''' Reset to 0 by Initialize and by EndLevelXusers after each row is written.
       ''' </summary>
       Private IsModified As Int16
       ''' <summary>
       ''' Holds the most recent COUNT(*) result so the three record-count helpers can return it
       ''' after closing their reader.
       ''' </summary>
       Private recordCount As Integer
	''' <summary>
	''' SQL text built by the scan methods and then handed to connDefault.GetCommand.
	''' </summary>
	Private scmdbuf As String
       ''' <summary>
       ''' WHERE clause for the current scan, or an empty string for a scan of the whole table; it
       ''' is spliced into each of the three paging forms of the query.
       ''' </summary>
       Private m_WhereString As String

	''' <summary>
	''' True while Update is handling a row whose state is Deleted; it routes that row to Delete
	''' instead of UpdateXusers.
	''' </summary>
	Private _Gxremove As Boolean

	''' <summary>
	''' Data store created fresh by InitializeMembers on every public call and disposed by Cleanup,
	''' so the connection and command objects below are valid only within one call.
	''' </summary>
	Private dsDefault As DataStore
       ''' <summary>
       ''' Supplies the localized message templates (such as "inex", "lock", "waschg", "del"); the
       ''' second manager supplies the table display names that fill those templates.
       ''' </summary>
       Private resourceManager As System.Resources.ResourceManager
       Private resourceManagerTables As System.Resources.ResourceManager

       ' -- Cached parameter objects and commands for this table
       ' -- Vector SELECT command : 1		
	Private connDefault As ReadWriteConnection

       ''' <summary>
       ''' Command and reader for the count by PrivilegeID; the ContactID count, the whole-table
       ''' count and the scans use the numbered pairs that follow.
       ''' </summary>
       Private cmxUsersSelect1 As ReadWriteCommand
       Dim xUsersSelect1 As IDataReader
	
	Private cmxUsersSelect2 As ReadWriteCommand
       Dim xUsersSelect2 As IDataReader
	
	Private cmxUsersSelect3 As ReadWriteCommand
       Dim xUsersSelect3 As IDataReader
	
	Private cmxUsersSelect6 As ReadWriteCommand
       Dim xUsersSelect6 As IDataReader
	
	''' <summary>
	''' Statement kind for the row being processed; Update derives it from the row state, and
	''' CheckOptimisticConcurrencyXusers and the xUsersUpdating event both read it.
	''' </summary>
	Private Gx_mode As StatementType		
	''' <summary>
	''' Scratch slot used to save Gx_mode and put it back around a step that changes it temporarily.
	''' </summary>
	Private sMode17 As StatementType
	
	
	''' <summary>
	''' Snapshot of the column values taken by ReadRowXusers: the Original version for changed or
	''' deleted rows, and the current values for added rows. CheckOptimisticConcurrencyXusers
	''' compares this snapshot with the stored row.
	''' </summary>
	Private m__UserNameOriginal As Object
	Private m__UserPasswordOriginal As Object
	Private m__UserIsActiveOriginal As Object
	Private m__PrivilegeIDOriginal As Object
	Private m__ContactIDOriginal As Object		

#End Region

	''' <summary>
	''' The constructor does no setup; every public operation calls InitializeMembers itself and
	''' Cleanup when it finishes.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Must run at the start of every public operation, and Cleanup must follow it, because it
	''' replaces the working DataSet, resets shared state and opens a new data store.
	''' </summary>
	Private Sub InitializeMembers()
		' Start from an empty set so that rowxUsers can be created even before the caller's set is
		' assigned.
		xUsersSet = New xUsersDataSet
		' Initialize runs before the DataStore is built so that the transaction taken from the
		' thread slot is already in place when a connection is requested.
		Initialize()
		' The store targets SQL Server through the System.Data.SqlClient provider and is told the
		' same thread slot name that Initialize reads.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Specifies the current transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			' Returns the explicitly assigned transaction, or the one Initialize copied from the
			' thread slot during the last call.
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			' An explicit assignment wins over the thread slot: clearing the flag makes Initialize
			' keep this transaction on later calls until it is set to Nothing.
			daCurrentTransaction = Value
			' Initialize assigns through this setter and then sets the flag back to True, so the
			' order of those two statements matters.
			daTransactionFromSlot = False
		End Set
	End Property
	
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The setter ignores the value it is given, so the getter returns Passthrough whatever
			' is assigned.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' As with MissingMappingAction, the assigned value is discarded and Ignore is
			' reported.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
	
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
               ' A new empty collection is built on each read, so mappings added to the returned
               ' object are not kept and have no effect on Fill.
               Dim collection As New DataTableMappingCollection
               Return collection
		End Get
	End Property

       ''' <summary>
       ''' FillSchema
       ''' </summary>
       Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
           ' Returns the tables the set already has, in their existing order, without reading any
           ' schema from the store; schemaType does not affect the result.
           Dim dataTables(dataSet.Tables.Count - 1) As DataTable
           dataSet.Tables.CopyTo(dataTables, 0)

           Return dataTables
       End Function

       ''' <summary>
       ''' Fill
       ''' </summary>
       ''' <param name="dataSet">a user strongly typed DataSet of the type xUsersDataSet, not the System.Data.DataSet</param>
       ''' <param name="dataRecord">a System.Data.IDataRecord instance containing the xUsers</param>
       Public Overridable Function Fill(ByVal dataSet As xUsersDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
           ' Only the UserID column of the record is used; the value is converted with CLng, so a
           ' DBNull or non-numeric UserID makes the conversion throw before any database access.
           Return Me.Fill(dataSet, CLng(dataRecord("UserID")))
       End Function


       ''' <summary>
       ''' Fill
       ''' </summary>
       ''' <param name="dataSet">a user strongly typed DataSet of the type xUsersDataSet, not the System.Data.DataSet</param>
       ''' <param name="dataRecord">a DataRow from where to load the data</param>
       Public Overridable Function Fill(ByVal dataSet As xUsersDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
           ' Same rule as the IDataRecord overload: the lookup uses only the row's current UserID
           ' value.
           Return Me.Fill(dataSet, CLng(dataRecord("UserID")))
       End Function

       ''' <summary>
       ''' Fill
       ''' </summary>
       ''' <param name="dataSet">a user strongly typed DataSet of the type xUsersDataSet, not the System.Data.DataSet</param>
       ''' <param name="userID"></param>
       Public Overridable Function Fill(ByVal dataSet As xUsersDataSet _
					, ByVal userID As Long _
								) As Integer Implements IxUsersDataAdapter.Fill
           ' The result is the number of rows added to the table. For example, if the table holds
           ' 3 rows and the user is found, it then holds 4 and the method returns 1.
           Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count
           If (Not FillByUserID(dataSet, userID)) Then
               ' resourceManager is available here because FillByUserID ran Initialize; the "inex"
               ' template is filled with the table's display name taken from the Tables resources.
               Throw New xUsersNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
           End If
           ' The difference is taken after FillByUserID has returned and Cleanup has run, so it
           ' counts only committed-to-the-set rows.
           Return dataSet.xUsers.Rows.Count - rowsBefore
	End Function

       ''' <summary>
       ''' Performs a vector select on the underlying table
       ''' </summary>
       ''' <param name="dataSet">the DataSet where to load the rows</param>
	Public Overridable Function Fill(ByVal dataSet As xUsersDataSet) As Integer Implements IxUsersDataAdapter.Fill

           Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count
           ' When a caller has obtained the fill parameters through GetFillParameters and given
           ' the UserID parameter a value, only that user is loaded, and a missing user raises
           ' xUsersNotFoundException.
           If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
               ' The parameter value is parsed from its string form, so a value of 7 or "7" both
               ' load UserID 7.
               Return Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
           Else

               Try
                   ' Connection setup happens inside Try so that Cleanup disposes the store even
                   ' if the connection cannot be opened.
                   InitializeMembers()
                   connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
                   ' Assigned after InitializeMembers because that call replaces xUsersSet with a
                   ' new empty set.
                   xUsersSet = dataSet
                   ' Start row 0 with maxRows -1 selects the unpaged query and loads every row
                   ' ordered by UserID.
                   LoadChildXusers(0, -1)
                   ' Marks the loaded rows as Unchanged so that a later Update does not treat them
                   ' as inserts.
                   dataSet.AcceptChanges()
               Finally
                   Cleanup()
               End Try
           End If
		Return dataSet.xUsers.Rows.Count - rowsBefore
	End Function

       Public Overridable Function FillByUserID(ByVal dataSet As xUsersDataSet _
					, ByVal userID As Long _
					) As Boolean Implements IxUsersDataAdapter.FillByUserID
		' The setup here sits outside Try, so a failure while connecting leaves the new data store
		' for the caller's next call to replace.
		InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           ' A detached row carries the search key into ScanByUserID; after the scan fills it, it
           ' is added to the table by LoadDataXusers.
           rowxUsers = xUsersSet.xUsers.NewxUsersRow
		rowxUsers.UserID = userID
		Try
			LoadByUserID(0, -1)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

           ' LoadDataXusers sets the flag to 1 when at least one row was added, so this tells
           ' whether the key matched.
           If (RcdFound17 = 0) Then
               Return False
		End If 
           Return True
	End Function

       Public Overridable Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet _
					, ByVal privilegeID As Long _
					) As Integer Implements IxUsersDataAdapter.FillByPrivilegeID
		InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           rowxUsers = xUsersSet.xUsers.NewxUsersRow
		' The key goes into the working row because ScanByPrivilegeID reads its parameter value
		' from rowxUsers.
		rowxUsers.PrivilegeID = privilegeID
		Try
			LoadByPrivilegeID(0, -1)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' Returns 0 whatever was loaded; GetRecordCountByPrivilegeID gives the number of matching
		' rows.
		Return 0
	End Function

       Public Overridable Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet _
					, ByVal privilegeID As Long _
					, ByVal startRow As Integer _
					, ByVal maxRows As Integer _
					) As Integer Implements IxUsersDataAdapter.FillPageByPrivilegeID
		InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           rowxUsers = xUsersSet.xUsers.NewxUsersRow
		rowxUsers.PrivilegeID = privilegeID
		Try
			' Paging follows the scan rules: startRow 0 uses TOP, a later page uses ROW_NUMBER,
			' and maxRows below 0 means no limit.
			LoadByPrivilegeID(startRow, maxRows)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

       Public Overridable Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer Implements IxUsersDataAdapter.GetRecordCountByPrivilegeID
           Try
               InitializeMembers()
               ' Cleanup in Finally runs after the count has been computed and its reader closed.
               Return GetInternalRecordCountByPrivilegeID(privilegeID)
           Finally
               Cleanup()
           End Try
       End Function

       Private Function GetInternalRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           ' WITH (NOLOCK) lets SQL Server count without waiting for locks held by other
           ' transactions, so rows not yet committed can be counted.
           cmxUsersSelect1 = connDefault.GetCommand(("SELECT COUNT(*) FROM [xUsers] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID "), False)

           ' Parameters are added only when the command has none, so a command object that already
           ' carries @PrivilegeID is not given a second one.
           If (cmxUsersSelect1.IDbCommand.Parameters.Count = 0) Then
               cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
           End If
           cmxUsersSelect1.SetParameter(0, privilegeID)
           xUsersSelect1 = cmxUsersSelect1.FetchData()
           ' COUNT(*) returns a SQL int, read with GetInt32; a NULL result is treated as 0.
           If (xUsersSelect1.IsDBNull(0)) Then
               recordCount = 0
           Else
               recordCount = xUsersSelect1.GetInt32(0)
           End If
           xUsersSelect1.Close()
           Return recordCount
       End Function


       Public Overridable Function FillByContactID(ByVal dataSet As xUsersDataSet _
					, ByVal contactID As Long _
					) As Integer Implements IxUsersDataAdapter.FillByContactID
		InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           rowxUsers = xUsersSet.xUsers.NewxUsersRow
		rowxUsers.ContactID = contactID
		Try
			LoadByContactID(0, -1)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

       Public Overridable Function FillPageByContactID(ByVal dataSet As xUsersDataSet _
					, ByVal contactID As Long _
					, ByVal startRow As Integer _
					, ByVal maxRows As Integer _
					) As Integer Implements IxUsersDataAdapter.FillPageByContactID
		InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           rowxUsers = xUsersSet.xUsers.NewxUsersRow
		rowxUsers.ContactID = contactID
		Try
			LoadByContactID(startRow, maxRows)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

       Public Overridable Function GetRecordCountByContactID(ByVal contactID As Long) As Integer Implements IxUsersDataAdapter.GetRecordCountByContactID
           Try
               InitializeMembers()
               Return GetInternalRecordCountByContactID(contactID)
           Finally
               Cleanup()
           End Try
       End Function

       Private Function GetInternalRecordCountByContactID(ByVal contactID As Long) As Integer
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           ' Same pattern as the PrivilegeID count, filtered on ContactID and using the second
           ' command and reader pair.
           cmxUsersSelect2 = connDefault.GetCommand(("SELECT COUNT(*) FROM [xUsers] WITH (NOLOCK) WHERE [ContactID] = @ContactID "), False)

           If (cmxUsersSelect2.IDbCommand.Parameters.Count = 0) Then
               cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           cmxUsersSelect2.SetParameter(0, contactID)
           xUsersSelect2 = cmxUsersSelect2.FetchData()
           If (xUsersSelect2.IsDBNull(0)) Then
               recordCount = 0
           Else
               recordCount = xUsersSelect2.GetInt32(0)
           End If
           xUsersSelect2.Close()
           Return recordCount
       End Function


       Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxUsersDataAdapter.Fill
           ' TryCast yields Nothing for any set that is not an xUsersDataSet, which selects the
           ' merge path below.
           xUsersSet = TryCast(dataSet, xUsersDataSet)
           If (Not xUsersSet Is Nothing) Then
               Return Fill(xUsersSet)
           Else
               ' An untyped target is filled through a temporary typed set; the typed Fill leaves
               ' Me.xUsersSet pointing at that same temporary set.
               Me.xUsersSet = New xUsersDataSet
               Fill(xUsersSet)
               ' Merge copies the loaded rows into the caller's set, adding a matching table there
               ' if it is missing.
               dataSet.Merge(xUsersSet)
               ' Unlike the typed path, this returns the total row count of the temporary set,
               ' which equals the number of rows loaded because the set started empty.
               Return xUsersSet.xUsers.Rows.Count
           End If
       End Function

       Public Overridable Function FillPage(ByVal dataSet As xUsersDataSet _
					, ByVal startRow As Integer _
					, ByVal maxRows As Integer _
					) As Integer Implements IxUsersDataAdapter.FillPage
           ' Same steps as the unparameterized Fill, but with a page window. For example, startRow
           ' 20 and maxRows 10 request the 21st through 30th rows by UserID.
           InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           xUsersSet = dataSet
           Try
               LoadChildXusers(startRow, maxRows)
               dataSet.AcceptChanges()
           Finally
               Cleanup()
           End Try
           ' Returns 0 whatever was loaded; GetRecordCount gives the number of rows in the table.
           Return 0
       End Function

       Public Overridable Function GetRecordCount() As Integer Implements IxUsersDataAdapter.GetRecordCount
           Try
               InitializeMembers()
               Return GetInternalRecordCount()
           Finally
               Cleanup()
           End Try
       End Function

       Private Function GetInternalRecordCount() As Integer
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           ' No WHERE clause and no parameters, so the parameter check used by the other count
           ' helpers is not needed.
           cmxUsersSelect3 = connDefault.GetCommand(("SELECT COUNT(*) FROM [xUsers] WITH (NOLOCK) "), False)
           xUsersSelect3 = cmxUsersSelect3.FetchData()
           If (xUsersSelect3.IsDBNull(0)) Then
               recordCount = 0
           Else
               recordCount = xUsersSelect3.GetInt32(0)
           End If
           xUsersSelect3.Close()
           Return recordCount
       End Function

       ''' <summary>
       ''' returns an array of the parameters used for filling the Dataset according to the implementation of the Fill() method
       ''' </summary>
       ''' <returns>Returns an array of IDataParameters</returns>
       Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
           ' The parameter is created once and cached, so a value set on it persists and steers
           ' every later call of the untyped Fill.
           If (Me.fillDataParameters Is Nothing) Then
               Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
               Dim param As DbParameter
               param = dbProviderFactory.CreateParameter()
               ' The name and Int64 type match the UserID key that Fill parses from the
               ' parameter's Value.
               param.ParameterName = "UserID"
               param.DbType = System.Data.DbType.Int64
               Me.fillDataParameters = New DbParameter() {param}
           End If
           Return Me.fillDataParameters
       End Function

       ' -- Perform an update on the DataSet --
       Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update, IxUsersDataAdapter.Update

           ' DirectCast throws InvalidCastException for an untyped set; a Nothing argument passes
           ' through and reaches the ArgumentException branch below.
           Dim typedSet As xUsersDataSet = DirectCast(dataSet, xUsersDataSet)
           InitializeMembers()
           xUsersSet = typedSet

           ' The connection is opened before the null check, which is why the Else branch also has
           ' to call Cleanup.
           connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
           If (Not xUsersSet Is Nothing) Then

               Try
                   ' All row writes share one transaction, so either every changed row is saved
                   ' or, after an exception, none are.
                   connDefault.BeginTransaction()

                   ' Rows are processed in table order and each becomes the shared working row
                   ' that the insert, update and delete routines read.
                   For Each row As xUsersDataSet.xUsersRow In xUsersSet.xUsers
                       Me.rowxUsers = row
                       ' Rows the helper does not report as changed are skipped without any
                       ' database access.
                       If (Helpers.IsRowChanged(Me.rowxUsers)) Then

                           ' -- Level xUsers
                           ReadRowXusers()
                           ' Added rows are inserted; other changed rows are deleted when
                           ' ReadRowXusers has set _Gxremove and updated otherwise.
                           If (Me.rowxUsers.RowState = DataRowState.Added) Then
                               InsertXusers()
                           Else
                               ' For a deleted row, ReadRowXusers has already swapped rowxUsers
                               ' for a copy of its original values, because a deleted row's
                               ' current values cannot be read.
                               If (_Gxremove) Then
                                   Delete()
                               Else
                                   UpdateXusers()
                               End If

                           End If
                           ' -- End of Level xUsers
                       End If

                   Next
                   ' Commit comes before AcceptChanges, so if the commit throws, the rows keep
                   ' their Added, Modified or Deleted states and the same set can be submitted
                   ' again.
                   connDefault.Commit()
                   ' Clears all row states, and removes the rows marked Deleted from the tables.
                   dataSet.AcceptChanges()
               Catch e As System.Exception
                   ' Any failure, including a concurrency, lock or key exception raised by this
                   ' class, undoes every write made in this call before the exception reaches the
                   ' caller.
                   connDefault.Rollback()
                   Throw e
               Finally
                   Cleanup()
               End Try
           Else
               ' Dispose the store opened above before reporting the null DataSet.
               Cleanup()
               Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
           End If

           Return 0
       End Function

       '*** xUsers ***

       ' -- Add the record currently in the Context --
       Private Sub LoadRowXusers()
           AddRowXusers()
       End Sub

       ' -- Read row and put mode and original values into context
       Private Sub ReadRowXusers()
           ' The statement kind is derived from the row state; CheckOptimisticConcurrencyXusers
           ' skips its check when this yields Insert.
           Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowxUsers.RowState)
           ' -- Current + Original
           If (Me.rowxUsers.RowState <> DataRowState.Added) Then
               ' -- Original
               Me.m__UserNameOriginal = rowxUsers("UserName", DataRowVersion.Original)
               ' Original versions are the values the row had when it was loaded or last accepted;
               ' the concurrency check compares them with what is stored now.
               Me.m__UserPasswordOriginal = rowxUsers("UserPassword", DataRowVersion.Original)
               Me.m__UserIsActiveOriginal = rowxUsers("UserIsActive", DataRowVersion.Original)
               Me.m__PrivilegeIDOriginal = rowxUsers("PrivilegeID", DataRowVersion.Original)
               Me.m__ContactIDOriginal = rowxUsers("ContactID", DataRowVersion.Original)

           Else
               ' -- Current
               Me.m__UserNameOriginal = rowxUsers("UserName")
               ' An added row has no Original version, so its current values are recorded instead.
               Me.m__UserPasswordOriginal = rowxUsers("UserPassword")
               Me.m__UserIsActiveOriginal = rowxUsers("UserIsActive")
               Me.m__PrivilegeIDOriginal = rowxUsers("PrivilegeID")
               Me.m__ContactIDOriginal = rowxUsers("ContactID")

           End If
           ' Read after the original values were captured, because the swap below replaces
           ' rowxUsers.
           Me._Gxremove = (rowxUsers.RowState = DataRowState.Deleted)
           If _Gxremove Then
               ' The copy carries the original values, so the delete uses the UserID the row was
               ' loaded with and the events receive a readable row.
               rowxUsers = DirectCast(DataSetUtil.CloneOriginalDataRow(rowxUsers), xUsersDataSet.xUsersRow)
           End If
       End Sub


       ' -- After Confirm Integrity --
       Private Sub CheckIntegrityErrorsXusers()
           Dim privilegesRead As ReadWriteCommand
           Dim contactsRead As ReadWriteCommand

           ' -- In case of a foreign key check if a related row exists in its reference
           privilegesRead = connDefault.GetCommand(("SELECT [PrivilegeID] FROM [xPrivileges] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID "), False)


           ' Runs only after the database has reported a foreign key error, to find out which
           ' reference is missing and raise a specific exception.
           If (privilegesRead.IDbCommand.Parameters.Count = 0) Then
               privilegesRead.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
           End If
           ' The check uses the value being written from the working row, not its original value.
           privilegesRead.SetParameter(0, rowxUsers("PrivilegeID"))
           Dim privilegesReader As IDataReader
           privilegesReader = privilegesRead.FetchData

           ' No matching xPrivileges row means the PrivilegeID reference is the one that failed.
           If Not privilegesRead.HasMoreRows Then
               privilegesReader.Close()
               Throw New xPrivilegesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xPrivileges")))
           End If
           ' The reader is closed on both paths before the next command is issued on the same
           ' connection.
           privilegesReader.Close()
           ' -- In case of a foreign key check if a related row exists in its reference
           contactsRead = connDefault.GetCommand(("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID "), False)


           If (contactsRead.IDbCommand.Parameters.Count = 0) Then
               contactsRead.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           ' Same test for the ContactID reference against xContacts.
           contactsRead.SetParameter(0, rowxUsers("ContactID"))
           Dim contactsReader As IDataReader
           contactsReader = contactsRead.FetchData

           ' No matching xContacts row means the ContactID reference is the one that failed.
           If Not contactsRead.HasMoreRows Then
               contactsReader.Close()
               Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
           End If
           contactsReader.Close()


           ' Reached only when both referenced rows exist even though a foreign key error was
           ' reported, so the more general nested ForeignKeyNotFoundException is raised.
           Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
       End Sub

       ' -- Load from table only --
       Private Sub GetByPrimaryKey()

           Dim xUsersReader As IDataReader
           Dim xUsersCommand As ReadWriteCommand
           ' Reads the full row by primary key into the working row, setting RcdFound17 to say
           ' whether it exists.
           xUsersCommand = connDefault.GetCommand("SELECT [UserID], [UserName], [UserPassword], [UserIsActive], [PrivilegeID], [ContactID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)

           If (xUsersCommand.IDbCommand.Parameters.Count = 0) Then
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           ' The key comes from the working row, so the caller must have set UserID before
           ' calling.
           xUsersCommand.SetParameter(0, rowxUsers("UserID"))
           xUsersReader = xUsersCommand.FetchData()
           ' HasMoreRows reports whether FetchData positioned the reader on a row.
           If xUsersCommand.HasMoreRows Then
               ' The flag is set before the columns are copied, matching the way the scan routines
               ' mark a found row.
               RcdFound17 = 1
               rowxUsers("UserID") = dsDefault.Db.GetInt64(xUsersReader, 0)
               rowxUsers("UserName") = dsDefault.Db.GetString(xUsersReader, 1)
               rowxUsers("UserPassword") = dsDefault.Db.GetString(xUsersReader, 2)
               rowxUsers("UserIsActive") = dsDefault.Db.GetBoolean(xUsersReader, 3)
               rowxUsers("PrivilegeID") = dsDefault.Db.GetInt64(xUsersReader, 4)
               rowxUsers("ContactID") = dsDefault.Db.GetInt64(xUsersReader, 5)
               sMode17 = Gx_mode
               Gx_mode = StatementType.Select
               Gx_mode = sMode17
           Else
               RcdFound17 = 0
           End If
           ' Closed on both paths so the connection can run its next command.
           xUsersReader.Close()
       End Sub

       ' -- Load if Mode <> insert with Optimistic concurrency control --
       Private Sub CheckOptimisticConcurrencyXusers()

           ' Only updates and deletes have stored values to compare; an insert has no existing
           ' row.
           If (Gx_mode <> StatementType.Insert) Then
               Dim xUsersReader As IDataReader
               Dim xUsersCommand As ReadWriteCommand
               ' WITH (UPDLOCK) makes SQL Server keep an update lock on the row until the
               ' transaction ends, so no other writer can change it between this check and the
               ' write that follows.
               xUsersCommand = connDefault.GetCommand("SELECT [UserID], [UserName], [UserPassword], [UserIsActive], [PrivilegeID], [ContactID] FROM [xUsers] WITH (UPDLOCK) WHERE [UserID] = @UserID ", False)

               If (xUsersCommand.IDbCommand.Parameters.Count = 0) Then
                   xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
               End If
               xUsersCommand.SetParameter(0, rowxUsers("UserID"))
               xUsersReader = xUsersCommand.FetchData()
               ' When the command reports the row as locked by another session, the write is
               ' abandoned with a lock exception.
               If xUsersCommand.Locked Then
                   xUsersReader.Close()
                   ' The "lock" template is filled with the table's display name.
                   Throw New xUsersDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xUsers")))
               End If
               ' The row must still exist and every non-key column must equal the captured value.
               ' For example, if UserName was loaded as "a" and is now "b" in the store, the row
               ' is treated as changed by someone else.
               If Not xUsersCommand.HasMoreRows _
                  OrElse (Not StringUtil.ObjectStringEquals(Me.m__UserNameOriginal, dsDefault.Db.GetString(xUsersReader, 1)) _
                  OrElse (Not StringUtil.ObjectStringEquals(Me.m__UserPasswordOriginal, dsDefault.Db.GetString(xUsersReader, 2))) _
                  OrElse (Not m__UserIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(xUsersReader, 3))) _
                  OrElse (Not m__PrivilegeIDOriginal.Equals(dsDefault.Db.GetInt64(xUsersReader, 4))) _
                  OrElse (Not m__ContactIDOriginal.Equals(dsDefault.Db.GetInt64(xUsersReader, 5)))) Then
                   xUsersReader.Close()
                   ' The exception propagates to Update, which rolls back every write already made
                   ' in the batch.
                   Throw New xUsersDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xUsers")))
               End If
               xUsersReader.Close()
           End If
       End Sub

       ' -- Insert record --
       Private Sub InsertXusers()
           ' Gx_mode is Insert here, so the concurrency check returns without querying.
           CheckOptimisticConcurrencyXusers()
           ' xUsersUpdating is raised before the INSERT, when the row does not yet have its
           ' database-assigned UserID.
           AfterConfirmXusers()
           Dim xUsersCommand As ReadWriteCommand
           Dim xUsersReader As IDataReader
           ' UserID is left out because the database generates it; SCOPE_IDENTITY() in the same
           ' batch returns the identity created by this insert.
           xUsersCommand = connDefault.GetCommand(("INSERT INTO [xUsers] ([UserName], [UserPassword], [UserIsActive], [PrivilegeID], [ContactID]) VALUES (@UserName, @UserPassword, @UserIsActive, @PrivilegeID, @ContactID); SELECT SCOPE_IDENTITY()"), False)

           If (xUsersCommand.IDbCommand.Parameters.Count = 0) Then
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserName", DbType.String, 50))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserPassword", DbType.String, 50))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserIsActive", DbType.Boolean))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           ' Both masks are set so that foreign key and duplicate key failures are reported
           ' through the command's ForeignKeyError and DupKey flags, which are tested after the
           ' fetch.
           xUsersCommand.ErrorMask = xUsersCommand.ErrorMask Or ErrorMask.ForeignKeyError
           xUsersCommand.ErrorMask = xUsersCommand.ErrorMask Or ErrorMask.DuplicateKeyError
           xUsersCommand.SetParameter(0, rowxUsers("UserName"))
           xUsersCommand.SetParameter(1, rowxUsers("UserPassword"))
           xUsersCommand.SetParameter(2, rowxUsers("UserIsActive"))
           xUsersCommand.SetParameter(3, rowxUsers("PrivilegeID"))
           xUsersCommand.SetParameter(4, rowxUsers("ContactID"))

           xUsersReader = xUsersCommand.FetchData()
           ' The identity is read only when the insert succeeded; after a key error the reader has
           ' no identity row.
           If Not (xUsersCommand.ForeignKeyError OrElse xUsersCommand.DupKey) Then
               ' SCOPE_IDENTITY() returns a SQL numeric value, which arrives as Decimal. For
               ' example, 42D is converted to the Int64 42 and written back to the row.
               rowxUsers.UserID = Convert.ToInt64(xUsersReader.GetDecimal(0))
           End If
           xUsersReader.Close()

           ' A duplicate key becomes a ConstraintException naming the table.
           If (xUsersCommand.DupKey) Then
               Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("xUsers")))
           End If

           ' The helper throws in every case, naming the missing reference when it can find one.
           If (xUsersCommand.ForeignKeyError) Then
               CheckIntegrityErrorsXusers()
           End If

           ' xUsersUpdated reaches handlers only after a successful insert, and the row already
           ' holds its new UserID.
           OnxUsersUpdated(New xUsersEventArgs(rowxUsers, System.Data.StatementType.Insert))
           ' Resets the per-level modified flag before the next row.
           EndLevelXusers()
       End Sub

       ' -- this is where the update comes 
       Private Sub UpdateXusers()
           ' Verifies that the stored row still matches the loaded values and keeps an update lock
           ' on it before writing.
           CheckOptimisticConcurrencyXusers()
           AfterConfirmXusers()
           Dim xUsersCommand As ReadWriteCommand
           ' Every non-key column is written back; the row is matched by UserID, which is the last
           ' parameter.
           xUsersCommand = connDefault.GetCommand("UPDATE [xUsers] SET [UserName]=@UserName, [UserPassword]=@UserPassword, [UserIsActive]=@UserIsActive, [PrivilegeID]=@PrivilegeID, [ContactID]=@ContactID  WHERE [UserID] = @UserID", False)

           If (xUsersCommand.IDbCommand.Parameters.Count = 0) Then
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserName", DbType.String, 50))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserPassword", DbType.String, 50))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserIsActive", DbType.Boolean))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           ' Only foreign key failures are masked here, since an update does not change the key.
           xUsersCommand.ErrorMask = xUsersCommand.ErrorMask Or ErrorMask.ForeignKeyError
           xUsersCommand.SetParameter(0, rowxUsers("UserName"))
           xUsersCommand.SetParameter(1, rowxUsers("UserPassword"))
           xUsersCommand.SetParameter(2, rowxUsers("UserIsActive"))
           xUsersCommand.SetParameter(3, rowxUsers("PrivilegeID"))
           xUsersCommand.SetParameter(4, rowxUsers("ContactID"))
           xUsersCommand.SetParameter(5, rowxUsers("UserID"))

           ' ExecuteStmt is used because the UPDATE returns no rows to read.
           xUsersCommand.ExecuteStmt()
           ' As for inserts, the helper identifies the broken reference and throws.
           If (xUsersCommand.ForeignKeyError) Then
               CheckIntegrityErrorsXusers()
           End If

           ' Handlers receive the working row, which is the DataSet's own row.
           OnxUsersUpdated(New xUsersEventArgs(rowxUsers, System.Data.StatementType.Update))
           EndLevelXusers()
       End Sub


       ' -- Delete record --
       Private Sub Delete()
           ' Set before the concurrency check so that the check runs and xUsersUpdating reports a
           ' delete.
           Gx_mode = StatementType.Delete
           ' For deletes the comparison uses the original values captured by ReadRowXusers.
           CheckOptimisticConcurrencyXusers()
           AfterConfirmXusers()
           Dim xUsersCommand As ReadWriteCommand
           ' Only the key is needed to remove the row.
           xUsersCommand = connDefault.GetCommand(("DELETE FROM [xUsers]  WHERE [UserID] = @UserID"), False)

           If (xUsersCommand.IDbCommand.Parameters.Count = 0) Then
               xUsersCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           xUsersCommand.ErrorMask = xUsersCommand.ErrorMask Or ErrorMask.ForeignKeyError
           xUsersCommand.SetParameter(0, rowxUsers("UserID"))

           ' A foreign key failure here means other tables still reference this user.
           xUsersCommand.ExecuteStmt()
           If (xUsersCommand.ForeignKeyError) Then
               ' Looks for the referencing table and throws a specific invalid-delete exception.
               CheckDeleteErrorsXusers()
           End If

           ' The event carries the copy of the original values, so handlers see what was deleted.
           OnxUsersUpdated(New xUsersEventArgs(rowxUsers, System.Data.StatementType.Delete))
           ' The delete is applied to the working row, which is the copy made in ReadRowXusers.
           rowxUsers.Delete()
           ' Gx_mode is saved and set to Delete around EndLevelXusers and then restored.
           sMode17 = Gx_mode
           Gx_mode = StatementType.Delete
           EndLevelXusers()
           Gx_mode = sMode17

       End Sub

       ' -- After Delete Integrity Constraints --
       Private Sub CheckDeleteErrorsXusers()

           ' Checks the tables that reference xUsers by UserID, in a fixed order, and raises an
           ' exception for the first one found to hold a referencing row.
           Dim iUserContactRead As ReadWriteCommand
           Dim xErrorLoggingRead As ReadWriteCommand

           ' -- In case of a foreign key to this check if a related row exists
           iUserContactRead = connDefault.GetCommand(("SELECT TOP 1 [UserContactID] FROM [iUserContact] WITH (NOLOCK) WHERE [UserID] = @UserID "), False)


           If (iUserContactRead.IDbCommand.Parameters.Count = 0) Then
               iUserContactRead.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           iUserContactRead.SetParameter(0, rowxUsers("UserID"))
           Dim iUserContactReader As IDataReader

           iUserContactReader = iUserContactRead.FetchData

           ' Any referencing iUserContact row blocks the delete; the "del" template receives the
           ' table name.
           If iUserContactRead.HasMoreRows Then
               iUserContactReader.Close()
               Throw New iUserContactInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iUserContact"))
           End If

           ' Closed before the second lookup runs on the same connection.
           iUserContactReader.Close()
           ' -- In case of a foreign key to this check if a related row exists
           xErrorLoggingRead = connDefault.GetCommand(("SELECT TOP 1 [LogId] FROM [xErrorLogging] WITH (NOLOCK) WHERE [UserID] = @UserID "), False)


           If (xErrorLoggingRead.IDbCommand.Parameters.Count = 0) Then
               xErrorLoggingRead.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           xErrorLoggingRead.SetParameter(0, rowxUsers("UserID"))
           Dim xErrorLoggingReader As IDataReader

           xErrorLoggingReader = xErrorLoggingRead.FetchData

           ' Same test for xErrorLogging rows that reference the user.
           If xErrorLoggingRead.HasMoreRows Then
               xErrorLoggingReader.Close()
               Throw New xErrorLoggingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xErrorLogging"))
           End If

           xErrorLoggingReader.Close()

       End Sub

       ' -- End transaction level --
       Private Sub EndLevelXusers()

           ' Clears the modified flag at the end of each row's write.
           IsModified = 0

       End Sub

       ' -- Scan --	
       ' -- Scan start
       Private Sub ScanByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)


           ' The key is passed as a parameter; only the integer paging bounds are concatenated
           ' into the SQL text.
           m_WhereString = " WHERE TM1.[UserID] = @UserID"
           ' maxRows below 0 means no limit, and 0 or more gives a page.
           If (maxRows >= 0) Then

               ' The first page uses TOP. For example, maxRows 10 gives SELECT TOP 10 ... ORDER BY
               ' UserID, and maxRows 0 gives TOP 0, which returns no rows.
               If (startRow = 0) Then
                   scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
               Else
                   ' Later pages number the rows by UserID and keep a window. For example,
                   ' startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30.
                   scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM " & "  FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
               End If
           Else
               ' Unpaged form: every matching row, ordered by UserID.
               scmdbuf = "SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
           End If
           cmxUsersSelect6 = connDefault.GetCommand(scmdbuf, False)

           If (cmxUsersSelect6.IDbCommand.Parameters.Count = 0) Then
               cmxUsersSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           ' The scan is driven by the key the caller placed in the working row.
           cmxUsersSelect6.SetParameter(0, rowxUsers("UserID"))
           xUsersSelect6 = cmxUsersSelect6.FetchData()
           ' Cleared before loading, so the flag reflects only this scan.
           RcdFound17 = 0
           ' Copies the first fetched row, if any, into the working row and sets RcdFound17.
           ScanLoadXusers()
           ' LoadDataXusers adds the rows to the table, stopping after maxRows rows, and closes
           ' the reader.
           LoadDataXusers(maxRows)

       End Sub


       Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)


           ' Same three query forms as ScanByUserID, filtered on ContactID.
           m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
           If (maxRows >= 0) Then

               If (startRow = 0) Then
                   scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
               Else
                   scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM " & "  FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
               End If
           Else
               scmdbuf = "SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
           End If
           cmxUsersSelect6 = connDefault.GetCommand(scmdbuf, False)

           If (cmxUsersSelect6.IDbCommand.Parameters.Count = 0) Then
               cmxUsersSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           ' FillByContactID and FillPageByContactID put this key into the working row before the
           ' scan.
           cmxUsersSelect6.SetParameter(0, rowxUsers("ContactID"))
           xUsersSelect6 = cmxUsersSelect6.FetchData()
           RcdFound17 = 0
           ScanLoadXusers()
           LoadDataXusers(maxRows)

       End Sub


       Private Sub ScanByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)


           ' Same three query forms, filtered on PrivilegeID.
           m_WhereString = " WHERE TM1.[PrivilegeID] = @PrivilegeID"
           If (maxRows >= 0) Then

               If (startRow = 0) Then
                   scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
               Else
                   scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM " & "  FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
               End If
           Else
               scmdbuf = "SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
           End If
           cmxUsersSelect6 = connDefault.GetCommand(scmdbuf, False)

           If (cmxUsersSelect6.IDbCommand.Parameters.Count = 0) Then
               cmxUsersSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
           End If
           cmxUsersSelect6.SetParameter(0, rowxUsers("PrivilegeID"))
           xUsersSelect6 = cmxUsersSelect6.FetchData()
           RcdFound17 = 0
           ScanLoadXusers()
           LoadDataXusers(maxRows)

       End Sub

       ' -- Scan start --

       Private Sub ScanStartXusers(ByVal startRow As Integer, ByVal maxRows As Integer)


           ' An empty WHERE clause makes the query cover the whole table, and no parameter is
           ' added.
           m_WhereString = ""
           If (maxRows >= 0) Then

               If (startRow = 0) Then
                   scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
               Else
                   scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM " & "  FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
               End If
           Else
               scmdbuf = "SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
           End If
           cmxUsersSelect6 = connDefault.GetCommand(scmdbuf, False)
           ' The reader is kept in the shared field so that ScanNextXusers and ScanEndXusers can
           ' advance and close it.
           xUsersSelect6 = cmxUsersSelect6.FetchData()
           RcdFound17 = 0
           ScanLoadXusers()
           LoadDataXusers(maxRows)

       End Sub

       ' -- Scan next --
       Private Sub ScanNextXusers()
           ' Advances the reader and records whether a row is present; ScanLoadXusers relies on
           ' that flag.
           Me.cmxUsersSelect6.HasMoreRows = xUsersSelect6.Read()
           RcdFound17 = 0
           ScanLoadXusers()
       End Sub

       ' -- Scan load --
       Private Sub ScanLoadXusers()
           ' Every scanned row is treated as a Select.
           Gx_mode = StatementType.Select
           ' With no current row, RcdFound17 stays 0, which ends the loop in LoadDataXusers.
           If Me.cmxUsersSelect6.HasMoreRows Then
               RcdFound17 = 1
               ' Columns are read by position in the order of m_SelectString17; the paged form
               ' adds DK_PAGENUM after these six, so the positions stay the same.
               rowxUsers("UserID") = dsDefault.Db.GetInt64(xUsersSelect6, 0)
               rowxUsers("UserName") = dsDefault.Db.GetString(xUsersSelect6, 1)
               rowxUsers("UserPassword") = dsDefault.Db.GetString(xUsersSelect6, 2)
               rowxUsers("UserIsActive") = dsDefault.Db.GetBoolean(xUsersSelect6, 3)
               rowxUsers("PrivilegeID") = dsDefault.Db.GetInt64(xUsersSelect6, 4)
               rowxUsers("ContactID") = dsDefault.Db.GetInt64(xUsersSelect6, 5)
           End If
       End Sub

       ' -- End Scan --
       Private Sub ScanEndXusers()
           ' Releases the reader so the connection is free for other commands.
           xUsersSelect6.Close()
       End Sub

       ' -- After Confirm Integrity --
       Private Sub AfterConfirmXusers()
           ' Raised before the write statement runs, after the concurrency check, with the current
           ' statement kind.
           OnxUsersUpdating(New xUsersEventArgs(rowxUsers, Gx_mode))
       End Sub

       ' -- Insert a new xUsers record in the context --
       Private Sub CreateNewRowXusers()
           ' A new detached row, so the next scanned record does not overwrite a row already added
           ' to the table.
           Me.rowxUsers = xUsersSet.xUsers.NewxUsersRow()
       End Sub

       ' -- Child Data load - loads the data for this table and the other tables referenced --
       Private Sub LoadChildXusers(ByVal startRow As Integer, ByVal maxRows As Integer)
           ' -- Load level
           CreateNewRowXusers()
           ' The current constraint setting is saved and put back after the load.
           Dim oldConst As Boolean = Me.xUsersSet.EnforceConstraints
           ' BeginLoadData turns off notifications, index maintenance and constraints while rows
           ' are added; EndLoadData turns them back on and checks the loaded rows.
           Me.xUsersSet.xUsers.BeginLoadData()
           ScanStartXusers(startRow, maxRows)
           ' EndLoadData can throw a ConstraintException if the loaded rows break a constraint of
           ' the table.
           Me.xUsersSet.xUsers.EndLoadData()
           ' -- Restore old setting of EnforceConstraints
           Me.xUsersSet.EnforceConstraints = oldConst
       End Sub

       ' -- Load routine --

       Private Sub LoadDataXusers(ByVal maxRows As Integer)
           ' Counts the rows added so the loop can stop at maxRows; with maxRows -1 the count
           ' never matches, so every row is read.
           Dim numRowsAdded As Integer = 0
           ' When the scan found nothing, no row is added and RcdFound17 stays 0.
           If (RcdFound17 <> 0) Then
               ' Reloads the current reader row into the working row before the first add.
               ScanLoadXusers()

               ' For example, maxRows 2 with 5 matching rows adds two rows and then stops, leaving
               ' the rest unread.
               While ((RcdFound17 <> 0) AndAlso (numRowsAdded <> maxRows))
                   numRowsAdded = numRowsAdded + 1
                   LoadRowXusers()
                   CreateNewRowXusers()
                   ScanNextXusers()
               End While
           End If
           ' Marks the scan as successful when at least one row was added.
           If numRowsAdded > 0 Then
               RcdFound17 = 1
           End If
           ' Closes the reader whether or not any rows were read.
           ScanEndXusers()
           ' -- Gets last row
           If (xUsersSet.xUsers.Count > 0) Then
               ' The working row is pointed at the table's last row, which may be a row that was
               ' already there if this load added none.
               rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count - 1)
           End If
       End Sub

       '*** === Table  === ***
       ' -- Normal Load --
       Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
           ' Same load frame as LoadChildXusers, but the working row must already hold the UserID
           ' key set by the caller.
           Dim oldConst As Boolean = xUsersSet.EnforceConstraints
           xUsersSet.xUsers.BeginLoadData()
           ScanByUserID(startRow, maxRows)
           xUsersSet.xUsers.EndLoadData()
           ' -- Restore old setting of EnforceConstraints
           xUsersSet.EnforceConstraints = oldConst
           ' -- Gets last row
           If (xUsersSet.xUsers.Count > 0) Then
               ' After this, rowxUsers is a row of the table rather than the detached search row.
               rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count - 1)
           End If
       End Sub

       ' -- Normal Load --
       Private Sub LoadByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
           Dim oldConst As Boolean = xUsersSet.EnforceConstraints
           xUsersSet.xUsers.BeginLoadData()
           ScanByPrivilegeID(startRow, maxRows)
           xUsersSet.xUsers.EndLoadData()
           ' -- Restore old setting of EnforceConstraints
           xUsersSet.EnforceConstraints = oldConst
           ' -- Gets last row
           If (xUsersSet.xUsers.Count > 0) Then
               rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count - 1)
           End If
       End Sub

       ' -- Normal Load --
       Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
           Dim oldConst As Boolean = xUsersSet.EnforceConstraints
           xUsersSet.xUsers.BeginLoadData()
           ScanByContactID(startRow, maxRows)
           xUsersSet.xUsers.EndLoadData()
           ' -- Restore old setting of EnforceConstraints
           xUsersSet.EnforceConstraints = oldConst
           ' -- Gets last row
           If (xUsersSet.xUsers.Count > 0) Then
               rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count - 1)
           End If
       End Sub

       ' -- Add record --
       Private Sub AddRowXusers()
           ' Attaches the detached working row to the typed table, which gives it the Added state
           ' until AcceptChanges runs.
           xUsersSet.xUsers.AddxUsersRow(Me.rowxUsers)
       End Sub

       ''' <summary>
       ''' Event data for xUsersUpdating and xUsersUpdated: the affected row and the statement kind.
       ''' </summary>
       Public Class xUsersEventArgs
           Inherits System.EventArgs

           ''' <summary>
           ''' Set only by the constructor.
           ''' </summary>
           Private m_statementType As StatementType

           Private m_dataRow As xUsersDataSet.xUsersRow

           ' -- Constructor. Takes the affected user object and the statement type as a parameter --
           Public Sub New(ByVal row As xUsersDataSet.xUsersRow, ByVal statementType As StatementType)
               ' The reference is stored as given, so handlers work with the same row object the
               ' adapter is writing.
               m_dataRow = row
               m_statementType = statementType
           End Sub

           ' -- Statement Type Constants ( Insert, Delete , Update , Select ) --
           Public ReadOnly Property StatementType() As StatementType
               Get
                   Return m_statementType
               End Get
           End Property

           ' -- Returns the affected user object --
           Public Property Row() As xUsersDataSet.xUsersRow
               Get
                   ' A handler may replace the row through the setter, but the adapter does not
                   ' read it back after raising the event.
                   Return m_dataRow
               End Get
               Set(ByVal Value As xUsersDataSet.xUsersRow)
                   m_dataRow = Value
               End Set
           End Property
       End Class

       ''' <summary>
       ''' Raised by the single-record Fill when no row has the requested UserID.
       ''' </summary>
       <Serializable()> _
       Public Class xUsersNotFoundException
           Inherits Deklarit.DataNotFoundException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised after a failed insert or update when no xPrivileges row has the row's PrivilegeID.
       ''' </summary>
       <Serializable()> _
       Public Class xPrivilegesForeignKeyNotFoundException
           Inherits Deklarit.ForeignKeyNotFoundException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised after a failed insert or update when no xContacts row has the row's ContactID.
       ''' </summary>
       <Serializable()> _
       Public Class xContactsForeignKeyNotFoundException
           Inherits Deklarit.ForeignKeyNotFoundException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Inside this class the unqualified name resolves to this nested type; it is raised when a
       ''' foreign key error is reported but both referenced rows exist.
       ''' </summary>
       <Serializable()> _
       Public Class ForeignKeyNotFoundException
           Inherits Deklarit.ForeignKeyNotFoundException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised when the row to update or delete is locked by another session.
       ''' </summary>
       <Serializable()> _
       Public Class xUsersDataLockedException
           Inherits Deklarit.DataLockedException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised when the stored row is missing or differs from the values captured when it was
       ''' loaded.
       ''' </summary>
       <Serializable()> _
       Public Class xUsersDataChangedException
           Inherits Deklarit.DataChangedException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised when a delete fails because iUserContact rows still reference the user.
       ''' </summary>
       <Serializable()> _
       Public Class iUserContactInvalidDeleteException
           Inherits Deklarit.InvalidDeleteException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ''' <summary>
       ''' Raised when a delete fails because xErrorLogging rows still reference the user.
       ''' </summary>
       <Serializable()> _
       Public Class xErrorLoggingInvalidDeleteException
           Inherits Deklarit.InvalidDeleteException

           ' -- Constructor
           Public Sub New()
               MyBase.New()
           End Sub

           ' -- Constructor that takes a message
           Public Sub New(ByVal message As String)
               MyBase.New(message)
           End Sub

           ' -- Constructor that sets the message and a inner exception
           Public Sub New(ByVal message As String, ByVal inner As System.Exception)
               MyBase.New(message, inner)
           End Sub

           ' -- Constructor for serialization 
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub

       End Class

       ' -- Update Events --

       Public Delegate Sub xUsersUpdateEventHandler(ByVal sender As Object, ByVal e As xUsersEventArgs)

       ' -- xUsers Update --

       Private Sub OnxUsersUpdated(ByVal e As xUsersEventArgs)
           ' Handlers run inside the open transaction; an exception thrown by a handler makes
           ' Update roll back the whole batch.
           RaiseEvent xUsersUpdated(Me, e)
       End Sub


       Private Sub OnxUsersUpdating(ByVal e As xUsersEventArgs)
           ' Handlers can inspect the row before the statement runs; an exception here also aborts
           ' and rolls back the batch.
           RaiseEvent xUsersUpdating(Me, e)
       End Sub

       ' -- Cleanup DataStore --
       Protected Sub Cleanup()
           ' Each public operation creates its own store in InitializeMembers and disposes it
           ' here.
           dsDefault.Dispose()
       End Sub

       ' -- Initialize common variables --

       Private Sub Initialize()
           ' Message templates come from a shared instance; table names come from the "Tables"
           ' resources of this assembly.
           resourceManager = Deklarit.Utils.ResourceManager.Instance
           ' Both resource managers are created here, so messages can be built only after
           ' InitializeMembers has run.
           resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
           RcdFound17 = 0
           scmdbuf = ""
           recordCount = 0
           _Gxremove = False
           ' Each original-value slot starts as a fresh object; ReadRowXusers replaces them before
           ' any comparison is made.
           m__UserNameOriginal = New Object()
           m__UserPasswordOriginal = New Object()
           m__UserIsActiveOriginal = New Object()
           m__PrivilegeIDOriginal = New Object()
           m__ContactIDOriginal = New Object()
           IsModified = 0
           m_WhereString = ""
           ' The slot is consulted when no transaction is set or when the current one came from
           ' the slot, so an explicitly assigned transaction is kept.
           If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
               ' Reads whatever transaction the thread has stored under the slot name; if the slot
               ' holds none, the transaction becomes Nothing.
               Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               ' Must follow the assignment above, because the Transaction setter clears this
               ' flag.
               Me.daTransactionFromSlot = True
           End If
       End Sub

End Class
