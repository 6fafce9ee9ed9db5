' Moves rows of the SQL Server table iItemCheckOut between the database and the typed
' iItemCheckOutDataSet, using Deklarit's DataStore and ReadWriteConnection. Every public call
' follows the same order: InitializeMembers builds fresh state and a new DataStore, a connection
' is taken under the current transaction, the work runs, and Cleanup disposes the store. Reads
' build SELECT text for the whole table, for one key or for one foreign-key column, optionally
' paged. A Scan method opens the shared Select10 reader, and LoadDataIitemcheckout copies each
' reader row into rowiItemCheckOut and adds it to the table. Update walks the changed rows inside
' one database transaction and sends each one to insert, update or delete. Each write first checks
' optimistic concurrency against captured original values and raises the Updating and Updated
' events around the statement.
Option Strict On
Option Explicit On

Imports Deklarit
Imports Deklarit.Data
Imports System.Resources
Imports Deklarit.Utils
Imports System.Configuration
Imports System.Globalization
#Region "iItemCheckOutDataAdapter Class"
''' <summary>
''' Each public call resets and reuses the same instance fields (current row, commands, readers,
''' mode flags), so two calls running at once on one instance would share that state. The
''' IDataAdapter members are implemented only as far as the typed Fill and Update need.
''' </summary>
Public Class iItemCheckOutDataAdapter
	Implements IDataAdapter
	Implements IiItemCheckOutDataAdapter
#Region "Designer Members"
    ''' <summary>
    ''' The dataset being filled or saved. InitializeMembers replaces it with an empty set, and each
    ''' Fill or Update then points it at the caller's dataset before any loading or writing starts.
    ''' </summary>
    Dim iItemCheckOutSet As iItemCheckOutDataSet
    ''' <summary>
    ''' The transaction passed to GetReadWriteConnection on every call. It is set either by the
    ''' caller through the Transaction property or by Initialize from the thread's named data slot.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction 
    ''' <summary>
    ''' True while daCurrentTransaction was taken from the thread slot, so Initialize reads the slot
    ''' again on the next call. An explicit assignment through Transaction clears it, and that value
    ''' is then kept.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
	''' <summary>
	''' The one row that all helpers read and write. During loads it is a detached row that receives
	''' reader values before being added to the table. During Update it is the row being saved, or a
	''' clone holding its original values when the row is deleted.
	''' </summary>
	Dim rowiItemCheckOut As iItemCheckOutDataSet.iItemCheckOutRow

	''' <summary>
	''' Created lazily by GetFillParameters. Once its only parameter carries a Value, Fill(dataSet)
	''' loads just that ItemCheckOutID instead of the whole table.
	''' </summary>
	Dim fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Column list shared by every Scan method. Its order fixes ordinals 0 to 11, which
    ''' ScanLoadIitemcheckout reads, so adding or reordering a column here needs the same change
    ''' there.
    ''' </summary>
    Private ReadOnly m_SelectString96 As String = "TM1.[ItemCheckOutID], TM1.[ItemCheckOutDateTime], TM1.[ItemCheckOutNote], TM1.[ItemCheckOutSerialNumber], TM1.[ItemCheckOutIsReturned], TM1.[ItemCheckOutReturnDateTime], TM1.[ItemID], TM1.[PalletID], TM1.[LotID], TM1.[ContactID], TM1.[JobID], TM1.[LocationID]"
#End Region
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds all per-call state. The new DataStore uses the SQL Server 2005 handler, the SqlClient
    ''' provider and Configuration.ConnectionString. Cleanup disposes that store at the end of the
    ''' call, so every public call works through its own store.
    ''' </summary>
    Private Sub InitializeMembers()
        iItemCheckOutSet = New iItemCheckOutDataSet
        Initialize()
        ' The store is created after Initialize, which has already settled daCurrentTransaction.
        ' That matters because callers pass the field to GetReadWriteConnection right after this
        ' method returns.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    ''' <summary>
    ''' Assigning a value marks it as explicit, so Initialize stops replacing it from the thread
    ''' slot. Assigning Nothing puts the adapter back on the slot lookup at the next call.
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
#Region "IDataAdapter Members"

    ''' <summary>
    ''' The getter reports Passthrough and the setter discards its value, because the adapter maps
    ''' columns itself by name and ordinal.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The getter reports Ignore and assignments are dropped. Schema comes only from the typed
    ''' dataset.
    ''' </summary>
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

	''' <summary>
	''' A new, empty collection is returned on each read, so mappings a caller adds are neither kept
	''' nor used.
	''' </summary>
	ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim tableMaps As New System.Data.Common.DataTableMappingCollection
			Return tableMaps
		End Get
	End Property
	''' <summary>
	''' Returns the tables already in the dataset and reads no schema from the database; schemaType
	''' is not used. For an empty dataset the bound is -1, which gives a zero-length array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

	''' <summary>
	''' Takes the key from the record's ItemCheckOutID column and converts it with CLng. A missing
	''' column or a DBNull value fails there, before any query runs.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iItemCheckOutDataSet, ByVal dataRecord As IDataRecord) As Integer 
		Return Fill(dataSet, CLng(dataRecord("ItemCheckOutID")))
	End Function
	''' <summary>
	''' Same as the IDataRecord overload, but the key is read from a DataRow column.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iItemCheckOutDataSet, ByVal dataRecord As DataRow) As Integer 
		Return Fill(dataSet, CLng(dataRecord("ItemCheckOutID")))
	End Function
	''' <summary>
	''' Throws iItemCheckOutNotFoundException when no row has this ID.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As iItemCheckOutDataSet, ByVal itemCheckOutID As Long) As Integer Implements IiItemCheckOutDataAdapter.Fill
		' The count is taken before loading so the result is the number of rows added. For
		' example, 3 rows before and 4 after returns 1.
		Dim rowsBefore As Integer = dataSet.iItemCheckOut.Rows.Count
		If (Not FillByItemCheckOutID(dataSet, itemCheckOutID)) Then
			' The message is the "inex" resource formatted with the table's display name from the
			' Tables resources, using invariant culture.
			Throw New  iItemCheckOutNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItemCheckOut")))
		End If
		Return dataSet.iItemCheckOut.Rows.Count - rowsBefore
	End Function	
	
    ''' <summary>
    ''' Loads either the whole table or, when a fill parameter has a Value, one key. It returns the
    ''' growth of dataSet.iItemCheckOut.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As iItemCheckOutDataSet) As Integer Implements IiItemCheckOutDataAdapter.Fill
		Dim rowsBefore As Integer = dataSet.iItemCheckOut.Rows.Count
		' AndAlso stops at the first false test. No parameter array, or an array whose Value is
		' still Nothing, both take the whole-table branch. A Value whose text isn't a valid Long
		' makes Long.Parse throw FormatException.
		If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
			' When GetFillParameters has been called and its value set, that value is used as the
			' ItemCheckOutID and exactly that row is loaded, so a missing row throws through the
			' overload above.
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				InitializeMembers()
				' The connection can only be taken after InitializeMembers, because that is where
				' dsDefault is created.
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				iItemCheckOutSet = dataSet
				' startRow 0 with maxRows -1 means no TOP and no ROW_NUMBER window, so every row
				' is read, in ItemCheckOutID order.
				LoadChildIitemcheckout(0, -1)
				' AcceptChanges marks the loaded rows Unchanged so a later Update doesn't treat
				' them as inserts. It also accepts any edits already pending in the caller's
				' dataset.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If

		Return dataSet.iItemCheckOut.Rows.Count - rowsBefore
	End Function	

	Public Overridable Function FillByItemCheckOutID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemCheckOutID As Long) As Boolean Implements IiItemCheckOutDataAdapter.FillByItemCheckOutID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.ItemCheckOutID = itemCheckOutID
		Try
			' maxRows -1 reads every match. Because the key is unique, at most one row arrives.
			LoadByItemCheckOutID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' After LoadDataIitemcheckout, RcdFound96 is 1 when at least one row was added and 0 when
		' the query returned nothing. That drives the True/False result, which Fill(dataSet, id)
		' turns into a not-found exception.
		If (RcdFound96 = 0) Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Fills rows whose JobID matches. The detached row carries the filter value into ScanByJobID
	''' exactly as FillByItemCheckOutID carries its key.
	''' </summary>
	Public Overridable function FillByJobID(ByVal dataSet As iItemCheckOutDataSet, ByVal jobID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByJobID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.JobID = jobID
		Try
			LoadByJobID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' The result is the constant 0. The number of rows actually loaded has to be read from
		' dataSet.iItemCheckOut.
		Return 0
	End function
	''' <summary>
	''' startRow is a zero-based offset and maxRows is the page size, both in ItemCheckOutID order.
	''' For example, startRow 20 with maxRows 10 loads the 21st to 30th matching rows. A negative
	''' maxRows ignores startRow and loads all matches.
	''' </summary>
	Public Overridable function FillPageByJobID(ByVal dataSet As iItemCheckOutDataSet, ByVal jobID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByJobID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.JobID = jobID
		Try
			LoadByJobID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' InitializeMembers runs inside the Try so Cleanup disposes the store even when the count
	''' fails. The result is assigned through the function name.
	''' </summary>
	Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByJobID
		Try
			InitializeMembers()
			GetRecordCountByJobID = GetInternalRecordCountByJobID(jobID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' Counts with NOLOCK, so the count doesn't wait on writers' locks and can include rows from
	''' transactions not yet committed.
	''' </summary>
	Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect1 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [JobID] = @JobID ", False)
		' Parameters are added only when the command has none, so a command handed back with its
		' parameter already in place doesn't get a duplicate.
		If (cmiItemCheckOutSelect1.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiItemCheckOutSelect1.SetParameter(0, jobID)
		iItemCheckOutSelect1 = cmiItemCheckOutSelect1.FetchData()
		' The DBNull test maps a null result to 0. A non-null COUNT(*) result is a SQL int, read
		' with GetInt32.
		If (iItemCheckOutSelect1.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect1.GetInt32(0)
		End If
		' The reader is closed before returning so the connection can run its next command.
		iItemCheckOutSelect1.Close()
		Return recordCount
	End Function	
	''' <summary>
	''' Same shape as FillByJobID, filtered on ContactID; the value travels in the detached row's
	''' ContactID column.
	''' </summary>
	Public Overridable function FillByContactID(ByVal dataSet As iItemCheckOutDataSet, ByVal contactID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.ContactID = contactID
		Try
			LoadByContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End function
	''' <summary>
	''' Paged ContactID load. startRow and maxRows work as in FillPageByJobID, and the result is 0.
	''' </summary>
	Public Overridable function FillPageByContactID(ByVal dataSet As iItemCheckOutDataSet, ByVal contactID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.ContactID = contactID
		Try
			LoadByContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts rows for one ContactID, with Cleanup guaranteed by the Finally.
	''' </summary>
	Public Overridable Function GetRecordCountByContactID(ByVal contactID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByContactID
		Try
			InitializeMembers()
			GetRecordCountByContactID = GetInternalRecordCountByContactID(contactID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' Same COUNT pattern as the JobID version, using command and reader pair 2.
	''' </summary>
	Private Function GetInternalRecordCountByContactID(ByVal contactID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect2 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [ContactID] = @ContactID ", False)
		If (cmiItemCheckOutSelect2.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOutSelect2.SetParameter(0, contactID)
		iItemCheckOutSelect2 = cmiItemCheckOutSelect2.FetchData()
		If (iItemCheckOutSelect2.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect2.GetInt32(0)
		End If
		iItemCheckOutSelect2.Close()
		Return recordCount
	End Function	
	''' <summary>
	''' LotID variant of the filtered load. The result is 0, and rows are appended to
	''' dataSet.iItemCheckOut.
	''' </summary>
	Public Overridable function FillByLotID(ByVal dataSet As iItemCheckOutDataSet, ByVal lotID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByLotID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.LotID = lotID
		Try
			LoadByLotID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End function
	''' <summary>
	''' Paged LotID load; for example, startRow 0 with maxRows 5 issues a TOP 5 query.
	''' </summary>
	Public Overridable function FillPageByLotID(ByVal dataSet As iItemCheckOutDataSet, ByVal lotID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByLotID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.LotID = lotID
		Try
			LoadByLotID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts rows for one LotID; InitializeMembers sits inside the Try so Cleanup always runs.
	''' </summary>
	Public Overridable Function GetRecordCountByLotID(ByVal lotID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByLotID
		Try
			InitializeMembers()
			GetRecordCountByLotID = GetInternalRecordCountByLotID(lotID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' LotID count through command and reader pair 3, with the same DBNull-to-0 rule.
	''' </summary>
	Private Function GetInternalRecordCountByLotID(ByVal lotID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect3 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [LotID] = @LotID ", False)
		If (cmiItemCheckOutSelect3.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		cmiItemCheckOutSelect3.SetParameter(0, lotID)
		iItemCheckOutSelect3 = cmiItemCheckOutSelect3.FetchData()
		If (iItemCheckOutSelect3.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect3.GetInt32(0)
		End If
		iItemCheckOutSelect3.Close()
		Return recordCount
	End Function	
	''' <summary>
	''' PalletID variant of the filtered load, same flow as FillByJobID.
	''' </summary>
	Public Overridable function FillByPalletID(ByVal dataSet As iItemCheckOutDataSet, ByVal palletID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByPalletID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.PalletID = palletID
		Try
			LoadByPalletID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End function
	''' <summary>
	''' Paged PalletID load with the same offset rules as the other FillPage methods.
	''' </summary>
	Public Overridable function FillPageByPalletID(ByVal dataSet As iItemCheckOutDataSet, ByVal palletID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByPalletID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.PalletID = palletID
		Try
			LoadByPalletID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts rows for one PalletID.
	''' </summary>
	Public Overridable Function GetRecordCountByPalletID(ByVal palletID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByPalletID
		Try
			InitializeMembers()
			GetRecordCountByPalletID = GetInternalRecordCountByPalletID(palletID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' PalletID count through pair 4.
	''' </summary>
	Private Function GetInternalRecordCountByPalletID(ByVal palletID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect4 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [PalletID] = @PalletID ", False)
		If (cmiItemCheckOutSelect4.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		cmiItemCheckOutSelect4.SetParameter(0, palletID)
		iItemCheckOutSelect4 = cmiItemCheckOutSelect4.FetchData()
		If (iItemCheckOutSelect4.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect4.GetInt32(0)
		End If
		iItemCheckOutSelect4.Close()
		Return recordCount
	End Function	
	''' <summary>
	''' ItemID variant of the filtered load.
	''' </summary>
	Public Overridable function FillByItemID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByItemID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.ItemID = itemID
		Try
			LoadByItemID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End function
	''' <summary>
	''' Paged ItemID load.
	''' </summary>
	Public Overridable function FillPageByItemID(ByVal dataSet As iItemCheckOutDataSet, ByVal itemID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByItemID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.ItemID = itemID
		Try
			LoadByItemID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts rows for one ItemID.
	''' </summary>
	Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByItemID
		Try
			InitializeMembers()
			GetRecordCountByItemID = GetInternalRecordCountByItemID(itemID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' ItemID count through pair 5.
	''' </summary>
	Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect5 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [ItemID] = @ItemID ", False)
		If (cmiItemCheckOutSelect5.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOutSelect5.SetParameter(0, itemID)
		iItemCheckOutSelect5 = cmiItemCheckOutSelect5.FetchData()
		If (iItemCheckOutSelect5.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect5.GetInt32(0)
		End If
		iItemCheckOutSelect5.Close()
		Return recordCount
	End Function	
	''' <summary>
	''' LocationID variant of the filtered load.
	''' </summary>
	Public Overridable function FillByLocationID(ByVal dataSet As iItemCheckOutDataSet, ByVal locationID As Long) As Integer Implements IiItemCheckOutDataAdapter.FillByLocationID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.LocationID = locationID
		Try
			LoadByLocationID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End function
	''' <summary>
	''' Paged LocationID load.
	''' </summary>
	Public Overridable function FillPageByLocationID(ByVal dataSet As iItemCheckOutDataSet, ByVal locationID As Long, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPageByLocationID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow
		rowiItemCheckOut.LocationID = locationID
		Try
			LoadByLocationID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts rows for one LocationID.
	''' </summary>
	Public Overridable Function GetRecordCountByLocationID(ByVal locationID As Long) As Integer Implements IiItemCheckOutDataAdapter.GetRecordCountByLocationID
		Try
			InitializeMembers()
			GetRecordCountByLocationID = GetInternalRecordCountByLocationID(locationID)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' LocationID count through pair 6.
	''' </summary>
	Private Function GetInternalRecordCountByLocationID(ByVal locationID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect6 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [LocationID] = @LocationID ", False)
		If (cmiItemCheckOutSelect6.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiItemCheckOutSelect6.SetParameter(0, locationID)
		iItemCheckOutSelect6 = cmiItemCheckOutSelect6.FetchData()
		If (iItemCheckOutSelect6.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect6.GetInt32(0)
		End If
		iItemCheckOutSelect6.Close()
		Return recordCount
	End Function	


#Region "IDataAdapter Version"
	''' <summary>
	''' Fill a DataSet of type iItemCheckOutDataSet but
	''' as the type DataSet. This is wrapper for the other
	''' fill method. When using LINQ to SQL, you will need to use
	''' the Fill(iItemCheckOutDataSet) version instead.
	''' </summary>
	''' <param name="dataSet">Populated DataSet</param>
	''' <returns></returns>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IiItemCheckOutDataAdapter.Fill
		' NOTES: Here we need to downcast the dataSet
		iItemCheckOutSet = TryCast(dataSet, iItemCheckOutDataSet)
		' NOTES: The called method actually checks for 
		' Nothing (null) and does the right thing.
		If (Not iItemCheckOutSet Is Nothing) Then
			' A typed dataset is filled in place, and the result is the number of rows added to
			' it.
			Return Fill(iItemCheckOutSet)
		Else
			' Any other DataSet gets a temporary typed set that is filled and then merged into the
			' caller's set.
			iItemCheckOutSet = New iItemCheckOutDataSet()
			Me.Fill(iItemCheckOutSet)
			' NOTES: We do not distinguish in this version of Fill
			' between a dataset that is sent in or returned.
			' NOTES: Fill the main dataset
			dataSet.Merge(iItemCheckOutSet)
			' The value is the row count of the temporary set, which here is the whole table, not
			' the change in the caller's dataset.
			Return iItemCheckOutSet.iItemCheckOut.Rows.Count
		End If
	End Function
#End Region

	''' <summary>
	''' Loads one page of the whole table; for example, startRow 40 with maxRows 20 reads rows 41 to
	''' 60. The result is 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As iItemCheckOutDataSet, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IiItemCheckOutDataAdapter.FillPage
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		iItemCheckOutSet = dataSet
		Try
			LoadChildIitemcheckout(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function	

	Public Overridable Function GetRecordCount() As Integer Implements IiItemCheckOutDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			GetRecordCount = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' Counts the whole table through pair 7. It has no WHERE clause, so no parameter is prepared.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiItemCheckOutSelect7 = connDefault.GetCommand(
			"SELECT COUNT(*)" & _
			" FROM [iItemCheckOut] WITH (NOLOCK) ", False)
		iItemCheckOutSelect7 = cmiItemCheckOutSelect7.FetchData()
		If (iItemCheckOutSelect7.IsDBNull(0)) Then
			recordCount = 0
		Else
			recordCount = iItemCheckOutSelect7.GetInt32(0)
		End If
		iItemCheckOutSelect7.Close()
		Return recordCount
	End Function	

	''' <summary>
	''' Builds a single Int64 parameter named ItemCheckOutID once, through the SqlClient factory,
	''' and returns that same array on every call. A value a caller sets on element 0 is therefore
	''' seen by the next Fill(dataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim dbFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter1 As System.Data.Common.DbParameter = dbFactory.CreateParameter
			parameter1.ParameterName = "ItemCheckOutID"
			parameter1.DbType = DbType.Int64
            Me.fillDataParameters = New System.Data.Common.DbParameter() {parameter1}
		End If
		Return fillDataParameters
	End Function

#Region "IDataAdapter Version"
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IiItemCheckOutDataAdapter.Update
        ' A DataSet that isn't an iItemCheckOutDataSet makes CType throw InvalidCastException
        ' before any database work. Nothing converts to Nothing and reaches the ArgumentException
        ' branch.
        Dim typedSet As iItemCheckOutDataSet = CType(dataSet, iItemCheckOutDataSet)
        InitializeMembers()
		iItemCheckOutSet = typedSet
		' NOTES: The called method actually checks for 
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Nothing (null) and does the right thing.
		If Not iItemCheckOutSet Is Nothing Then
			Try
				' All row writes share one database transaction, so a failure on any row also
				' undoes the rows already written in this call.
				connDefault.BeginTransaction()

                Dim currentiItemCheckOut As iItemCheckOutDataSet.iItemCheckOutRow
				' Rows are visited in table order. Unchanged rows are skipped by
				' Helpers.IsRowChanged.
				For Each currentiItemCheckOut In iItemCheckOutSet.iItemCheckOut
					rowiItemCheckOut = currentiItemCheckOut
					If (Helpers.IsRowChanged(rowiItemCheckOut)) Then
						' ReadRowIitemcheckout has to run before the write. It sets Gx_mode,
						' captures the original values the concurrency check compares, and sets
						' _Gxremove.
						ReadRowIitemcheckout()
						' Added rows are inserted. Among the rest, _Gxremove, which was taken from
						' the row state before any clone, picks Delete; every other changed row is
						' updated.
						If (rowiItemCheckOut.RowState = DataRowState.Added) Then
							InsertIitemcheckout
						Else
							If (_Gxremove) Then
								Delete()
							Else
								UpdateIitemcheckout
							End If
						End If
					End If
				Next
				' AcceptChanges runs only after Commit succeeds, so in-memory rows become
				' Unchanged only once the database has them.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch e as Exception
				' On any failure the transaction is rolled back and the exception rethrown. The
				' dataset's rows keep their pending state for another attempt.
				connDefault.Rollback()
				Throw e
			Finally
				Cleanup()
			End Try
		Else
			' Cleanup is called here by hand because the Finally belongs only to the other branch.
			Cleanup()
			Throw New  System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function
#End Region

	Private Sub LoadRowIitemcheckout()
		AddRowIitemcheckout()
	End Sub

	Private Sub ReadRowIitemcheckout()
		' The statement type (insert, update or delete) is derived from the row state. It later
		' drives the concurrency check and the event arguments.
		Gx_mode = Utils.Mode.FromRowState(rowiItemCheckOut.RowState)
		' A deleted row's current values can't be written, so millisecond trimming applies only to
		' rows that are not deleted.
		If rowiItemCheckOut.RowState <> DataRowState.Deleted Then
			rowiItemCheckOut.Item("ItemCheckOutDateTime")=Utils.DateTimeUtil.ResetMillisecondsObject(rowiItemCheckOut.Item("ItemCheckOutDateTime"))
			rowiItemCheckOut.Item("ItemCheckOutReturnDateTime")=Utils.DateTimeUtil.ResetMillisecondsObject(rowiItemCheckOut.Item("ItemCheckOutReturnDateTime"))
		End If
		' Rows loaded from the database keep an Original version, and those values are what the
		' concurrency check compares against the database.
		If rowiItemCheckOut.RowState <> DataRowState.Added Then
			m__ItemCheckOutDateTimeOriginal = rowiItemCheckOut.Item("ItemCheckOutDateTime", DataRowVersion.Original)
			m__ItemCheckOutNoteOriginal = rowiItemCheckOut.Item("ItemCheckOutNote", DataRowVersion.Original)
			m__ItemCheckOutSerialNumberOriginal = rowiItemCheckOut.Item("ItemCheckOutSerialNumber", DataRowVersion.Original)
			m__ItemCheckOutIsReturnedOriginal = rowiItemCheckOut.Item("ItemCheckOutIsReturned", DataRowVersion.Original)
			m__ItemCheckOutReturnDateTimeOriginal = rowiItemCheckOut.Item("ItemCheckOutReturnDateTime", DataRowVersion.Original)
			m__ItemIDOriginal = rowiItemCheckOut.Item("ItemID", DataRowVersion.Original)
			m__PalletIDOriginal = rowiItemCheckOut.Item("PalletID", DataRowVersion.Original)
			m__LotIDOriginal = rowiItemCheckOut.Item("LotID", DataRowVersion.Original)
			m__ContactIDOriginal = rowiItemCheckOut.Item("ContactID", DataRowVersion.Original)
			m__JobIDOriginal = rowiItemCheckOut.Item("JobID", DataRowVersion.Original)
			m__LocationIDOriginal = rowiItemCheckOut.Item("LocationID", DataRowVersion.Original)
		Else
			m__ItemCheckOutDateTimeOriginal = rowiItemCheckOut.Item("ItemCheckOutDateTime")
			m__ItemCheckOutNoteOriginal = rowiItemCheckOut.Item("ItemCheckOutNote")
			m__ItemCheckOutSerialNumberOriginal = rowiItemCheckOut.Item("ItemCheckOutSerialNumber")
			m__ItemCheckOutIsReturnedOriginal = rowiItemCheckOut.Item("ItemCheckOutIsReturned")
			m__ItemCheckOutReturnDateTimeOriginal = rowiItemCheckOut.Item("ItemCheckOutReturnDateTime")
			m__ItemIDOriginal = rowiItemCheckOut.Item("ItemID")
			m__PalletIDOriginal = rowiItemCheckOut.Item("PalletID")
			m__LotIDOriginal = rowiItemCheckOut.Item("LotID")
			m__ContactIDOriginal = rowiItemCheckOut.Item("ContactID")
			m__JobIDOriginal = rowiItemCheckOut.Item("JobID")
			m__LocationIDOriginal = rowiItemCheckOut.Item("LocationID")
		End If

		' DataRow refuses to read current values of a deleted row. A clone carrying the original
		' values therefore stands in for it for the rest of the save, including the key used by
		' DELETE.
		_Gxremove = (rowiItemCheckOut.RowState = DataRowState.Deleted)
		If (_Gxremove) Then
			rowiItemCheckOut = CType(DataSetUtil.CloneOriginalDataRow(rowiItemCheckOut), iItemCheckOutDataSet.iItemCheckOutRow)
		End If
	End Sub

	''' <summary>
	''' Runs after a write reports a foreign-key error. It checks the parents in the order iItem,
	''' iPallet, iLot, xContacts, iJob, iLocation and throws the specific exception for the first
	''' parent row that is missing. If all parents are found it throws the generic
	''' ForeignKeyNotFoundException, so it never returns normally.
	''' </summary>
	Private Sub CheckIntegrityErrorsIitemcheckout()

		' These locals have the same names as the class fields and hide them inside this method.
		Dim cmiItemCheckOutSelect1 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [ItemID]" & _
			" FROM [iItem] WITH (NOLOCK)" & _
			" WHERE [ItemID] = @ItemID ", False)
		If (cmiItemCheckOutSelect1.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOutSelect1.SetParameter(0, rowiItemCheckOut.Item("ItemID"))
		Dim iItemCheckOutSelect1 As IDataReader
		iItemCheckOutSelect1 = cmiItemCheckOutSelect1.FetchData()
		' No row means the referenced parent doesn't exist. The reader is closed before throwing
		' so the connection isn't left with an open reader.
		If (Not cmiItemCheckOutSelect1.HasMoreRows) Then
			iItemCheckOutSelect1.Close()
			Throw New iItemForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
		End If
		iItemCheckOutSelect1.Close()

		Dim cmiItemCheckOutSelect4 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [PalletID]" & _
			" FROM [iPallet] WITH (NOLOCK)" & _
			" WHERE [PalletID] = @PalletID ", False)
		If (cmiItemCheckOutSelect4.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		cmiItemCheckOutSelect4.SetParameter(0, rowiItemCheckOut.Item("PalletID"))
		Dim iItemCheckOutSelect4 As IDataReader
		iItemCheckOutSelect4 = cmiItemCheckOutSelect4.FetchData()
		If (Not cmiItemCheckOutSelect4.HasMoreRows) Then
			iItemCheckOutSelect4.Close()
			Throw New iPalletForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iPallet")))
		End If
		iItemCheckOutSelect4.Close()

		Dim cmiItemCheckOutSelect3 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [LotID]" & _
			" FROM [iLot] WITH (NOLOCK)" & _
			" WHERE [LotID] = @LotID ", False)
		If (cmiItemCheckOutSelect3.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		cmiItemCheckOutSelect3.SetParameter(0, rowiItemCheckOut.Item("LotID"))
		Dim iItemCheckOutSelect3 As IDataReader
		iItemCheckOutSelect3 = cmiItemCheckOutSelect3.FetchData()
		If (Not cmiItemCheckOutSelect3.HasMoreRows) Then
			iItemCheckOutSelect3.Close()
			Throw New iLotForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iLot")))
		End If
		iItemCheckOutSelect3.Close()

		Dim cmiItemCheckOutSelect6 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [ContactID]" & _
			" FROM [xContacts] WITH (NOLOCK)" & _
			" WHERE [ContactID] = @ContactID ", False)
		If (cmiItemCheckOutSelect6.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOutSelect6.SetParameter(0, rowiItemCheckOut.Item("ContactID"))
		Dim iItemCheckOutSelect6 As IDataReader
		iItemCheckOutSelect6 = cmiItemCheckOutSelect6.FetchData()
		If (Not cmiItemCheckOutSelect6.HasMoreRows) Then
			iItemCheckOutSelect6.Close()
			Throw New xContactsForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
		End If
		iItemCheckOutSelect6.Close()

		Dim cmiItemCheckOutSelect2 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [JobID]" & _
			" FROM [iJob] WITH (NOLOCK)" & _
			" WHERE [JobID] = @JobID ", False)
		If (cmiItemCheckOutSelect2.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiItemCheckOutSelect2.SetParameter(0, rowiItemCheckOut.Item("JobID"))
		Dim iItemCheckOutSelect2 As IDataReader
		iItemCheckOutSelect2 = cmiItemCheckOutSelect2.FetchData()
		If (Not cmiItemCheckOutSelect2.HasMoreRows) Then
			iItemCheckOutSelect2.Close()
			Throw New iJobForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iJob")))
		End If
		iItemCheckOutSelect2.Close()

		Dim cmiItemCheckOutSelect5 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [LocationID]" & _
			" FROM [iLocation] WITH (NOLOCK)" & _
			" WHERE [LocationID] = @LocationID ", False)
		If (cmiItemCheckOutSelect5.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiItemCheckOutSelect5.SetParameter(0, rowiItemCheckOut.Item("LocationID"))
		Dim iItemCheckOutSelect5 As IDataReader
		iItemCheckOutSelect5 = cmiItemCheckOutSelect5.FetchData()
		If (Not cmiItemCheckOutSelect5.HasMoreRows) Then
			iItemCheckOutSelect5.Close()
			Throw New iLocationForeignKeyNotFoundException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iLocation")))
		End If
		iItemCheckOutSelect5.Close()
		' Reached only when every parent lookup found its row. The refinterror message is then the
		' only report.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Reads one row by its key into rowiItemCheckOut with NOLOCK and sets RcdFound96 to 1 or 0.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim cmiItemCheckOutSelect1 As ReadWriteCommand = connDefault.GetCommand(
			"SELECT [ItemCheckOutID], [ItemCheckOutDateTime], [ItemCheckOutNote], [ItemCheckOutSerialNumber], [ItemCheckOutIsReturned], [ItemCheckOutReturnDateTime], [ItemID], [PalletID], [LotID], [ContactID], [JobID], [LocationID]" & _
			" FROM [iItemCheckOut] WITH (NOLOCK)" & _
			" WHERE [ItemCheckOutID] = @ItemCheckOutID ", False)
		If (cmiItemCheckOutSelect1.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
		End If
		cmiItemCheckOutSelect1.SetParameter(0, rowiItemCheckOut.Item("ItemCheckOutID"))
		Dim iItemCheckOutSelect1 As IDataReader
		iItemCheckOutSelect1 = cmiItemCheckOutSelect1.FetchData()
		If (cmiItemCheckOutSelect1.HasMoreRows) Then
			RcdFound96 = 1
			rowiItemCheckOut.Item("ItemCheckOutID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 0)
			rowiItemCheckOut.Item("ItemCheckOutDateTime") = dsDefault.Db.GetDateTime(iItemCheckOutSelect1, 1)
			rowiItemCheckOut.Item("ItemCheckOutNote") = dsDefault.Db.GetString(iItemCheckOutSelect1, 2)
			rowiItemCheckOut.Item("ItemCheckOutSerialNumber") = dsDefault.Db.GetString(iItemCheckOutSelect1, 3)
			rowiItemCheckOut.Item("ItemCheckOutIsReturned") = dsDefault.Db.GetBoolean(iItemCheckOutSelect1, 4)
			rowiItemCheckOut.Item("ItemCheckOutReturnDateTime") = dsDefault.Db.GetDateTime(iItemCheckOutSelect1, 5)
			rowiItemCheckOut.Item("ItemID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 6)
			rowiItemCheckOut.Item("PalletID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 7)
			rowiItemCheckOut.Item("LotID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 8)
			rowiItemCheckOut.Item("ContactID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 9)
			rowiItemCheckOut.Item("JobID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 10)
			rowiItemCheckOut.Item("LocationID") = dsDefault.Db.GetInt64(iItemCheckOutSelect1, 11)
			sMode96 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode96
		Else
			RcdFound96 = 0
		End If
		iItemCheckOutSelect1.Close()
	End Sub

	''' <summary>
	''' For updates and deletes, re-reads the stored row WITH (UPDLOCK) inside the Update
	''' transaction. That holds the row until commit and compares every non-key column with the
	''' captured originals.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyIitemcheckout()
		If (Gx_mode <> StatementType.Insert) Then
			Dim cmiItemCheckOutSelect1 As ReadWriteCommand = connDefault.GetCommand(
				"SELECT [ItemCheckOutID], [ItemCheckOutDateTime], [ItemCheckOutNote], [ItemCheckOutSerialNumber], [ItemCheckOutIsReturned], [ItemCheckOutReturnDateTime], [ItemID], [PalletID], [LotID], [ContactID], [JobID], [LocationID]" & _
				" FROM [iItemCheckOut] WITH (UPDLOCK)" & _
				" WHERE [ItemCheckOutID] = @ItemCheckOutID ", False)
			If (cmiItemCheckOutSelect1.IDbCommand.Parameters.Count = 0) Then
				cmiItemCheckOutSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
			End If
			cmiItemCheckOutSelect1.SetParameter(0, rowiItemCheckOut.Item("ItemCheckOutID"))
			Dim iItemCheckOutSelect1 As IDataReader
			iItemCheckOutSelect1 = cmiItemCheckOutSelect1.FetchData()
			' When the read reports the row as locked, the save stops with the "lock" message
			' instead of waiting.
			If (cmiItemCheckOutSelect1.Locked) Then
				iItemCheckOutSelect1.Close()
				Throw New iItemCheckOutDataLockedException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iItemCheckOut")))
			End If
			_Condition = False

			' OrElse stops at the first difference, so a vanished row never has its columns read.
			' For example, if the dataset loaded ItemCheckOutIsReturned as False and another
			' session has since stored True, this raises DataChangedException and the whole Update
			' rolls back.
			If (Not cmiItemCheckOutSelect1.HasMoreRows) OrElse (Not Utils.DateTimeUtil.ObjectDateTimeEquals(m__ItemCheckOutDateTimeOriginal, dsDefault.Db.GetDateTime(iItemCheckOutSelect1, 1))) OrElse (Not Utils.StringUtil.ObjectStringEquals(m__ItemCheckOutNoteOriginal, dsDefault.Db.GetString(iItemCheckOutSelect1, 2))) OrElse (Not Utils.StringUtil.ObjectStringEquals(m__ItemCheckOutSerialNumberOriginal, dsDefault.Db.GetString(iItemCheckOutSelect1, 3))) OrElse (Not m__ItemCheckOutIsReturnedOriginal.Equals(dsDefault.Db.GetBoolean(iItemCheckOutSelect1, 4))) OrElse (Not Utils.DateTimeUtil.ObjectDateTimeEquals(m__ItemCheckOutReturnDateTimeOriginal, dsDefault.Db.GetDateTime(iItemCheckOutSelect1, 5))) OrElse (Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 6))) OrElse (Not m__PalletIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 7))) OrElse (Not m__LotIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 8))) OrElse (Not m__ContactIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 9))) OrElse (Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 10))) OrElse (Not m__LocationIDOriginal.Equals(dsDefault.Db.GetInt64(iItemCheckOutSelect1, 11))) Then
				_Condition = True
			End If
			If _Condition Then
				iItemCheckOutSelect1.Close()
				Throw New iItemCheckOutDataChangedException(string.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iItemCheckOut")))
			End If
			iItemCheckOutSelect1.Close()
		End If
	End Sub

	''' <summary>
	''' Order of an insert: concurrency check (skipped when Gx_mode is Insert), Updating event,
	''' INSERT, key and foreign-key error checks, then the Updated event. A handler of Updating may
	''' still edit column values, because the parameters are read from the row afterward.
	''' </summary>
	Private Sub InsertIitemcheckout()
		CheckOptimisticConcurrencyIitemcheckout
		Call AfterConfirmIitemcheckout()
		' ItemCheckOutID is left out so the database generates it. SCOPE_IDENTITY returns the
		' value from this statement's scope, not one produced by a trigger.
		Dim cmiItemCheckOutInsert As ReadWriteCommand = connDefault.GetCommand(
			"INSERT INTO [iItemCheckOut] ([ItemCheckOutDateTime], [ItemCheckOutNote], [ItemCheckOutSerialNumber], [ItemCheckOutIsReturned], [ItemCheckOutReturnDateTime], [ItemID], [PalletID], [LotID], [ContactID], [JobID], [LocationID]) VALUES (@ItemCheckOutDateTime, @ItemCheckOutNote, @ItemCheckOutSerialNumber, @ItemCheckOutIsReturned, @ItemCheckOutReturnDateTime, @ItemID, @PalletID, @LotID, @ContactID, @JobID, @LocationID); SELECT SCOPE_IDENTITY()", False)
		If (cmiItemCheckOutInsert.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutDateTime", DbType.DateTime))
			' The String sizes, 500 for the note and 50 for the serial number, bound the values
			' sent.
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutNote", DbType.String, 500))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutSerialNumber", DbType.String, 50))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutIsReturned", DbType.Boolean))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutReturnDateTime", DbType.DateTime))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			cmiItemCheckOutInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		' These flags make the command report duplicate-key and foreign-key problems through
		' DupKey and ForeignKeyError, which the lines below check, rather than raising them as it
		' executes.
		cmiItemCheckOutInsert.ErrorMask = cmiItemCheckOutInsert.ErrorMask Or ErrorMask.NOMINAL_DUPLICATE_KEY
		cmiItemCheckOutInsert.ErrorMask = cmiItemCheckOutInsert.ErrorMask Or ErrorMask.NOMINAL_AUTO_INCREMENT
		' Date columns go through SetParameterDateTimeObject instead of SetParameter.
		cmiItemCheckOutInsert.SetParameterDateTimeObject(0, rowiItemCheckOut.Item("ItemCheckOutDateTime"))
		cmiItemCheckOutInsert.SetParameter(1, rowiItemCheckOut.Item("ItemCheckOutNote"))
		cmiItemCheckOutInsert.SetParameter(2, rowiItemCheckOut.Item("ItemCheckOutSerialNumber"))
		cmiItemCheckOutInsert.SetParameter(3, rowiItemCheckOut.Item("ItemCheckOutIsReturned"))
		cmiItemCheckOutInsert.SetParameterDateTimeObject(4, rowiItemCheckOut.Item("ItemCheckOutReturnDateTime"))
		cmiItemCheckOutInsert.SetParameter(5, rowiItemCheckOut.Item("ItemID"))
		cmiItemCheckOutInsert.SetParameter(6, rowiItemCheckOut.Item("PalletID"))
		cmiItemCheckOutInsert.SetParameter(7, rowiItemCheckOut.Item("LotID"))
		cmiItemCheckOutInsert.SetParameter(8, rowiItemCheckOut.Item("ContactID"))
		cmiItemCheckOutInsert.SetParameter(9, rowiItemCheckOut.Item("JobID"))
		cmiItemCheckOutInsert.SetParameter(10, rowiItemCheckOut.Item("LocationID"))
		Dim iItemCheckOutInsert As IDataReader
		iItemCheckOutInsert = cmiItemCheckOutInsert.FetchData()
		' The identity row is read only when neither error occurred. SCOPE_IDENTITY comes back as
		' a decimal, so 1042D becomes 1042L here, and that ID is written into the row.
		If (Not cmiItemCheckOutInsert.ForeignKeyError AndAlso Not cmiItemCheckOutInsert.DupKey) Then
			rowiItemCheckOut.ItemCheckOutID = Convert.ToInt64(iItemCheckOutInsert.GetDecimal(0))
		End If
		iItemCheckOutInsert.Close()
		If (cmiItemCheckOutInsert.DupKey) Then
			Throw New ConstraintException(string.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iItemCheckOut")))
		End If
		' CheckIntegrityErrorsIitemcheckout always throws, so the Updated event below is not
		' raised for a row with a foreign-key error.
		If (cmiItemCheckOutInsert.ForeignKeyError) Then
			CheckIntegrityErrorsIitemcheckout()
		End If
		OniItemCheckOutUpdated(new iItemCheckOutEventArgs(rowiItemCheckOut, StatementType.Insert))
		Call EndLevelIitemcheckout()
	End Sub

	''' <summary>
	''' Same sequence as the insert, but the concurrency check runs because Gx_mode is Update. The
	''' statement rewrites all eleven non-key columns for the row's key.
	''' </summary>
	Private Sub UpdateIitemcheckout()
		CheckOptimisticConcurrencyIitemcheckout
		Call AfterConfirmIitemcheckout()
		Dim cmiItemCheckOutUpdate As ReadWriteCommand = connDefault.GetCommand(
			"UPDATE [iItemCheckOut] SET [ItemCheckOutDateTime]=@ItemCheckOutDateTime, [ItemCheckOutNote]=@ItemCheckOutNote, [ItemCheckOutSerialNumber]=@ItemCheckOutSerialNumber, [ItemCheckOutIsReturned]=@ItemCheckOutIsReturned, [ItemCheckOutReturnDateTime]=@ItemCheckOutReturnDateTime, [ItemID]=@ItemID, [PalletID]=@PalletID, [LotID]=@LotID, [ContactID]=@ContactID, [JobID]=@JobID, [LocationID]=@LocationID " & _
			" WHERE [ItemCheckOutID] = @ItemCheckOutID", False)
		If (cmiItemCheckOutUpdate.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutDateTime", DbType.DateTime))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutNote", DbType.String, 500))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutSerialNumber", DbType.String, 50))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutIsReturned", DbType.Boolean))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutReturnDateTime", DbType.DateTime))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
			' @ItemCheckOutID is added last so it sits at index 11, matching SetParameter(11, ...)
			' and the WHERE clause.
			cmiItemCheckOutUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
		End If
		cmiItemCheckOutUpdate.ErrorMask = cmiItemCheckOutUpdate.ErrorMask Or ErrorMask.NOMINAL_DUPLICATE_KEY
		cmiItemCheckOutUpdate.SetParameterDateTimeObject(0, rowiItemCheckOut.Item("ItemCheckOutDateTime"))
		cmiItemCheckOutUpdate.SetParameter(1, rowiItemCheckOut.Item("ItemCheckOutNote"))
		cmiItemCheckOutUpdate.SetParameter(2, rowiItemCheckOut.Item("ItemCheckOutSerialNumber"))
		cmiItemCheckOutUpdate.SetParameter(3, rowiItemCheckOut.Item("ItemCheckOutIsReturned"))
		cmiItemCheckOutUpdate.SetParameterDateTimeObject(4, rowiItemCheckOut.Item("ItemCheckOutReturnDateTime"))
		cmiItemCheckOutUpdate.SetParameter(5, rowiItemCheckOut.Item("ItemID"))
		cmiItemCheckOutUpdate.SetParameter(6, rowiItemCheckOut.Item("PalletID"))
		cmiItemCheckOutUpdate.SetParameter(7, rowiItemCheckOut.Item("LotID"))
		cmiItemCheckOutUpdate.SetParameter(8, rowiItemCheckOut.Item("ContactID"))
		cmiItemCheckOutUpdate.SetParameter(9, rowiItemCheckOut.Item("JobID"))
		cmiItemCheckOutUpdate.SetParameter(10, rowiItemCheckOut.Item("LocationID"))
		cmiItemCheckOutUpdate.SetParameter(11, rowiItemCheckOut.Item("ItemCheckOutID"))
		cmiItemCheckOutUpdate.ExecuteStmt()
		' Only foreign-key errors are examined after the update; the duplicate-key flag is set but
		' not checked here.
		If (cmiItemCheckOutUpdate.ForeignKeyError) Then
			CheckIntegrityErrorsIitemcheckout()
		End If

		OniItemCheckOutUpdated(new iItemCheckOutEventArgs(rowiItemCheckOut, StatementType.Update))
		Call EndLevelIitemcheckout()
	End Sub

	Private Sub Delete()
		' Setting Delete before the check makes CheckOptimisticConcurrencyIitemcheckout run and
		' makes the Updating event report Delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyIitemcheckout()

		Call AfterConfirmIitemcheckout()

		Dim cmiItemCheckOutDelete As ReadWriteCommand = connDefault.GetCommand(
			"DELETE FROM [iItemCheckOut] " & _
			" WHERE [ItemCheckOutID] = @ItemCheckOutID", False)
		If (cmiItemCheckOutDelete.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
		End If
		cmiItemCheckOutDelete.ErrorMask = cmiItemCheckOutDelete.ErrorMask Or ErrorMask.NOMINAL_DUPLICATE_KEY
		' The key comes from the clone built in ReadRowIitemcheckout, because the deleted row's
		' current values can't be read.
		cmiItemCheckOutDelete.SetParameter(0, rowiItemCheckOut.Item("ItemCheckOutID"))
		cmiItemCheckOutDelete.ExecuteStmt()
		OniItemCheckOutUpdated(new iItemCheckOutEventArgs(rowiItemCheckOut, StatementType.Delete))
		rowiItemCheckOut.Delete()
		sMode96 = Gx_mode
		Gx_mode = StatementType.Delete
		Call EndLevelIitemcheckout()
		Gx_mode = sMode96
	End Sub

	''' <summary>
	''' Clears IsModified after each completed write.
	''' </summary>
	Private Sub EndLevelIitemcheckout()
		IsModified = 0
	End Sub

	''' <summary>
	''' Builds one of three query shapes. maxRows below 0 gives a plain ordered SELECT. startRow 0
	''' gives TOP maxRows. Any other start gives a ROW_NUMBER window; for example, startRow 50 with
	''' maxRows 25 becomes DK_PAGENUM BETWEEN 51 AND 75. Only integer digits are concatenated into
	''' the text, and the filter value is passed as a parameter.
	''' </summary>
	Private Sub ScanByItemCheckOutID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[ItemCheckOutID] = @ItemCheckOutID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCheckOutID", DbType.Int64))
		End If
		' The value comes from the detached row that FillByItemCheckOutID prepared.
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("ItemCheckOutID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		' RcdFound96 is cleared before ScanLoadIitemcheckout sets it from the reader's first
		' position, and LoadDataIitemcheckout then walks the rest.
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same three query shapes, filtered on LocationID taken from rowiItemCheckOut.
	''' </summary>
	Private Sub ScanByLocationID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[LocationID] = @LocationID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("LocationID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on ItemID.
	''' </summary>
	Private Sub ScanByItemID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("ItemID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on PalletID.
	''' </summary>
	Private Sub ScanByPalletID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[PalletID] = @PalletID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("PalletID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on LotID.
	''' </summary>
	Private Sub ScanByLotID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[LotID] = @LotID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("LotID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on ContactID.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[ContactID] = @ContactID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("ContactID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes, filtered on JobID, which is used by FillByJobID and FillPageByJobID.
	''' </summary>
	Private Sub ScanByJobID(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = " WHERE TM1.[JobID] = @JobID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		If (cmiItemCheckOutSelect10.IDbCommand.Parameters.Count = 0) Then
			cmiItemCheckOutSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmiItemCheckOutSelect10.SetParameter(0, rowiItemCheckOut.Item("JobID"))
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan. With m_WhereString empty, the query needs no parameter.
	''' </summary>
	Private Sub ScanStartIitemcheckout(ByVal startRow as Integer, ByVal maxRows as Integer)

		m_WhereString = ""

		If (maxRows >= 0) Then
			If (startRow= 0) Then
				' First page of page
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString96 & "  FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID]"
			Else
				' Not the first page
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString96 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemCheckOutID] ) AS DK_PAGENUM   FROM [iItemCheckOut] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			' Nothing special
			scmdbuf = "SELECT " & m_SelectString96 & " FROM [iItemCheckOut] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ItemCheckOutID] "
		End If

		cmiItemCheckOutSelect10 = connDefault.GetCommand(scmdbuf, False)
		iItemCheckOutSelect10 = cmiItemCheckOutSelect10.FetchData()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
		Call LoadDataIitemcheckout(maxRows)
	End Sub

	Private Sub ScanNextIitemcheckout()
		' Read advances the reader, and its result is stored in HasMoreRows, which
		' ScanLoadIitemcheckout tests.
		cmiItemCheckOutSelect10.HasMoreRows = iItemCheckOutSelect10.Read()
		RcdFound96 = 0
		Call ScanLoadIitemcheckout()
	End Sub
	
	''' <summary>
	''' Copies ordinals 0 to 11 into rowiItemCheckOut in m_SelectString96 order. In paged queries
	''' the extra DK_PAGENUM column at ordinal 12 is ignored.
	''' </summary>
	Private Sub ScanLoadIitemcheckout()
	Gx_mode = StatementType.Select
	If (cmiItemCheckOutSelect10.HasMoreRows) Then
		RcdFound96 = 1
		rowiItemCheckOut.Item("ItemCheckOutID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 0)
		rowiItemCheckOut.Item("ItemCheckOutDateTime") = dsDefault.Db.GetDateTime(iItemCheckOutSelect10, 1)
		rowiItemCheckOut.Item("ItemCheckOutNote") = dsDefault.Db.GetString(iItemCheckOutSelect10, 2)
		rowiItemCheckOut.Item("ItemCheckOutSerialNumber") = dsDefault.Db.GetString(iItemCheckOutSelect10, 3)
		rowiItemCheckOut.Item("ItemCheckOutIsReturned") = dsDefault.Db.GetBoolean(iItemCheckOutSelect10, 4)
		rowiItemCheckOut.Item("ItemCheckOutReturnDateTime") = dsDefault.Db.GetDateTime(iItemCheckOutSelect10, 5)
		rowiItemCheckOut.Item("ItemID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 6)
		rowiItemCheckOut.Item("PalletID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 7)
		rowiItemCheckOut.Item("LotID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 8)
		rowiItemCheckOut.Item("ContactID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 9)
		rowiItemCheckOut.Item("JobID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 10)
		rowiItemCheckOut.Item("LocationID") = dsDefault.Db.GetInt64(iItemCheckOutSelect10, 11)
	End If
	End Sub

	''' <summary>
	''' Closes the shared scan reader. LoadDataIitemcheckout calls this once the loop ends, whether
	''' or not any row was read.
	''' </summary>
	Private Sub ScanEndIitemcheckout()
		iItemCheckOutSelect10.Close()
	End Sub

	''' <summary>
	''' Raises Updating before each statement, with the current row and Gx_mode. An exception thrown
	''' by a handler stops the save, and Update rolls back.
	''' </summary>
	Private Sub AfterConfirmIitemcheckout()
		OniItemCheckOutUpdating(new iItemCheckOutEventArgs(rowiItemCheckOut, Gx_mode))
	End Sub

	Private Sub CreateNewRowIitemcheckout()
		' The new row is detached; it joins the table only through AddRowIitemcheckout.
		rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut.NewiItemCheckOutRow()
	End Sub

	''' <summary>
	''' A fresh row must exist before the scan because ScanLoadIitemcheckout writes into
	''' rowiItemCheckOut. BeginLoadData pauses notifications, index upkeep and constraints while
	''' rows are added, and EnforceConstraints is put back afterward.
	''' </summary>
	Private Sub LoadChildIitemcheckout(ByVal startRow as Integer, ByVal maxRows as Integer)
		CreateNewRowIitemcheckout
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanStartIitemcheckout(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
	End Sub

	''' <summary>
	''' Trace with rows A and B: A is loaded into the row, the loop adds it and reads B into a new
	''' row, then adds B. The next Read fails and the loop ends with a count of 2. With maxRows 1
	''' the loop stops after A. With -1 the count never equals maxRows, so every row is added.
	''' </summary>
	Private Sub LoadDataIitemcheckout(ByVal maxRows As Integer)
		Dim currentRowCount as Integer = 0
		If (RcdFound96 <> 0) Then
		ScanLoadIitemcheckout()
			Do While (RcdFound96 <> 0 AndAlso currentRowCount <> maxRows)
			currentRowCount = currentRowCount + 1
			Call LoadRowIitemcheckout()
			CreateNewRowIitemcheckout
			Call ScanNextIitemcheckout()
			Loop
		End If
		' The last ScanNextIitemcheckout leaves RcdFound96 at 0, so it is set back to 1 whenever
		' any row was added. The Fill methods rely on that.
		If (currentRowCount > 0) Then
			RcdFound96 = 1
		End If
		ScanEndIitemcheckout()
		' Afterwards rowiItemCheckOut points at the table's last row, which can be a row that was
		' already in the dataset when nothing new was loaded.
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Wraps ScanByItemCheckOutID in BeginLoadData and EndLoadData and restores the
	''' EnforceConstraints value saved before loading.
	''' </summary>
	Private Sub LoadByItemCheckOutID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByItemCheckOutID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' JobID load wrapper with the same BeginLoadData and restore steps.
	''' </summary>
	Private Sub LoadByJobID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByJobID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' ContactID load wrapper.
	''' </summary>
	Private Sub LoadByContactID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByContactID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' LotID load wrapper.
	''' </summary>
	Private Sub LoadByLotID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByLotID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' PalletID load wrapper.
	''' </summary>
	Private Sub LoadByPalletID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByPalletID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' ItemID load wrapper.
	''' </summary>
	Private Sub LoadByItemID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByItemID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	''' <summary>
	''' LocationID load wrapper.
	''' </summary>
	Private Sub LoadByLocationID(ByVal startRow as Integer, ByVal maxRows as Integer)
		Dim enforceConstraints as Boolean = iItemCheckOutSet.EnforceConstraints
		iItemCheckOutSet.iItemCheckOut.BeginLoadData()
		ScanByLocationID(startRow, maxRows)
		iItemCheckOutSet.iItemCheckOut.EndLoadData()
		iItemCheckOutSet.EnforceConstraints = enforceConstraints
		If (iItemCheckOutSet.iItemCheckOut.Count > 0) Then
			rowiItemCheckOut = iItemCheckOutSet.iItemCheckOut(iItemCheckOutSet.iItemCheckOut.Count - 1)
		End If
	End Sub

	Private Sub AddRowIitemcheckout()
		iItemCheckOutSet.iItemCheckOut.AddiItemCheckOutRow(rowiItemCheckOut)
	End Sub

	''' <summary>
	''' Raised after each successful insert, update or delete, with the saved row and its statement
	''' type.
	''' </summary>
	Public Event iItemCheckOutUpdated As iItemCheckOutUpdateEventHandler


	Private Sub OniItemCheckOutUpdated(ByVal e As iItemCheckOutEventArgs)
		' iItemCheckOutUpdatedEvent is the delegate field that VB declares for the event; it is
		' Nothing while no handler is attached.
		If (Not iItemCheckOutUpdatedEvent Is Nothing) Then
			RaiseEvent iItemCheckOutUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write. Handlers see the row and statement type before the database is
	''' touched.
	''' </summary>
	Public Event iItemCheckOutUpdating As iItemCheckOutUpdateEventHandler

	Private Sub OniItemCheckOutUpdating(ByVal e As iItemCheckOutEventArgs)
		If (Not iItemCheckOutUpdatingEvent Is Nothing) Then
			RaiseEvent iItemCheckOutUpdating(Me, e)
		End If
	End Sub

#Region "Event Nested Classes"
	''' <summary>
	''' Carries the row and statement type to handlers of both events. For deletes, the row is the
	''' clone holding original values.
	''' </summary>
	Public Class iItemCheckOutEventArgs
		Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As iItemCheckOutDataSet.iItemCheckOutRow

		Public Sub New(ByVal row As iItemCheckOutDataSet.iItemCheckOutRow, ByVal statementType As StatementType)
			MyBase.New()

			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		''' <summary>
		''' The adapter doesn't read e.Row back after raising an event, so replacing it has no
		''' effect on what is saved. Editing values on the row object itself does.
		''' </summary>
		Public Property Row() As iItemCheckOutDataSet.iItemCheckOutRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As iItemCheckOutDataSet.iItemCheckOutRow)
				m_dataRow = Value
			End Set
		End Property
	End Class
	''' <summary>
	''' Signature that both events share.
	''' </summary>
	Delegate Sub iItemCheckOutUpdateEventHandler(ByVal sender As Object, ByVal e As iItemCheckOutEventArgs)
#End Region


	''' <summary>
	''' Disposes the DataStore created by InitializeMembers. Each public path calls it in a Finally
	''' or just before throwing.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

    ''' <summary>
    ''' Resets all per-call fields. The originals become fresh placeholder objects until
    ''' ReadRowIitemcheckout captures real values.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound96 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = false
        m__ItemCheckOutDateTimeOriginal = New Object
        m__ItemCheckOutNoteOriginal = New Object
        m__ItemCheckOutSerialNumberOriginal = New Object
        m__ItemCheckOutIsReturnedOriginal = New Object
        m__ItemCheckOutReturnDateTimeOriginal = New Object
        m__ItemIDOriginal = New Object
        m__PalletIDOriginal = New Object
        m__LotIDOriginal = New Object
        m__ContactIDOriginal = New Object
        m__JobIDOriginal = New Object
        m__LocationIDOriginal = New Object
        _Condition = false
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was assigned, the one stored in this thread's named data slot is
        ' used. That lets the adapter join a transaction opened on the same thread.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' When the slot is empty, GetData returns Nothing, and the connection then runs
            ' without an outside transaction. The property setter clears the flag, so the next
            ' line sets it again.
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#Region "Object Members"
    ''' <summary>
    ''' 1 when the reader was on a row, or when any row was loaded; 0 otherwise.
    ''' </summary>
    Dim RcdFound96 As Short
    Dim IsModified As Short
    ''' <summary>
    ''' Holds the result of the last COUNT query.
    ''' </summary>
    Dim recordCount As Integer
    ''' <summary>
    ''' SQL text built by the Scan methods.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String


    ''' <summary>
    ''' Original column values captured by ReadRowIitemcheckout and compared against the database by
    ''' CheckOptimisticConcurrencyIitemcheckout.
    ''' </summary>
    Dim m__ItemCheckOutDateTimeOriginal As Object
    Dim m__ItemCheckOutNoteOriginal As Object
    Dim m__ItemCheckOutSerialNumberOriginal As Object
    Dim m__ItemCheckOutIsReturnedOriginal As Object
    Dim m__ItemCheckOutReturnDateTimeOriginal As Object
    Dim m__ItemIDOriginal As Object
    Dim m__PalletIDOriginal As Object
    Dim m__LotIDOriginal As Object
    Dim m__ContactIDOriginal As Object
    Dim m__JobIDOriginal As Object
    Dim m__LocationIDOriginal As Object
#End Region
	''' <summary>
	''' True while the row being saved was deleted; this picks the Delete branch in Update.
	''' </summary>
	Dim _Gxremove As Boolean
	''' <summary>
	''' Set when any compared column differs from the database or the row is gone.
	''' </summary>
	Dim _Condition As Boolean
#End Region

#Region "Generated Definitions"
    Dim dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    ''' <summary>
    ''' Reads the "Tables" resources of the executing assembly for the table names used in messages.
    ''' </summary>
    Dim resourceManagerTables As System.Resources.ResourceManager

	Dim connDefault As ReadWriteConnection

	''' <summary>
	''' Command and reader pairs 1 to 7 serve the COUNT queries. The integrity and concurrency
	''' checks use locals with the same names.
	''' </summary>
	Dim cmiItemCheckOutSelect1 as ReadWriteCommand			
	Dim iItemCheckOutSelect1 as IDataReader
			
	Dim cmiItemCheckOutSelect2 as ReadWriteCommand			
	Dim iItemCheckOutSelect2 as IDataReader
			
	Dim cmiItemCheckOutSelect3 as ReadWriteCommand			
	Dim iItemCheckOutSelect3 as IDataReader
			
	Dim cmiItemCheckOutSelect4 as ReadWriteCommand			
	Dim iItemCheckOutSelect4 as IDataReader
			
	Dim cmiItemCheckOutSelect5 as ReadWriteCommand			
	Dim iItemCheckOutSelect5 as IDataReader
			
	Dim cmiItemCheckOutSelect6 as ReadWriteCommand			
	Dim iItemCheckOutSelect6 as IDataReader
			
	Dim cmiItemCheckOutSelect7 as ReadWriteCommand			
	Dim iItemCheckOutSelect7 as IDataReader
			
	''' <summary>
	''' The scan pair shared by ScanStart, the ScanBy methods, ScanNext, ScanLoad and ScanEnd, so
	''' only one scan can be open at a time.
	''' </summary>
	Dim cmiItemCheckOutSelect10 as ReadWriteCommand			
	Dim iItemCheckOutSelect10 as IDataReader
			
    ''' <summary>
    ''' Statement type of the current operation. sMode96 keeps a copy while it is switched
    ''' temporarily.
    ''' </summary>
    Dim Gx_mode As StatementType
    Dim sMode96 As StatementType
#End Region

#Region "Nested Classes"

	''' <summary>
	''' Thrown by Fill(dataSet, itemCheckOutID) when no row has the key.
	''' </summary>
	<Global.System.SerializableAttribute()> _
	Public Class iItemCheckOutNotFoundException
		Inherits DeKlarit.DataNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		''' <summary>
		''' Serialization constructor, which lets the exception cross serialization boundaries.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the referenced iItem row is missing.
	''' </summary>
	<Global.System.SerializableAttribute()> _
	Public Class iItemForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Global.System.SerializableAttribute()> _
	Public Class iPalletForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Global.System.SerializableAttribute()> _
	Public Class iLotForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Global.System.SerializableAttribute()> _
	Public Class xContactsForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Global.System.SerializableAttribute()> _
	Public Class iJobForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Global.System.SerializableAttribute()> _
	Public Class iLocationForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Generic foreign-key failure, thrown when the specific parent checks all pass.
	''' </summary>
	<Global.System.SerializableAttribute()> _
	Public Class ForeignKeyNotFoundException
		Inherits DeKlarit.ForeignKeyNotFoundException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the concurrency read reports the row as locked.
	''' </summary>
	<Global.System.SerializableAttribute()> _
	Public Class iItemCheckOutDataLockedException
		Inherits DeKlarit.DataLockedException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the stored row is gone or differs from the values the dataset loaded.
	''' </summary>
	<Global.System.SerializableAttribute()> _
	Public Class iItemCheckOutDataChangedException
		Inherits DeKlarit.DataChangedException

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		Public Sub New(ByVal message As String, ByVal inner As System.Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
#End Region
End Class
#End Region
