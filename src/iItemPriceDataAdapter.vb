' Loads rows of the iItemPrice SQL Server table into a typed iItemPriceDataSet and writes the
' set's changed rows back, checking each update and delete against the values the row was read
' with. Every public entry point calls InitializeMembers first, which builds a new DataStore and
' resets the shared fields, and calls Cleanup last to dispose that store, so the shared fields
' hold state for one call at a time. Reads build their SQL in the Scan methods and stream rows
' through one shared reader into rowiItemPrice, which LoadDataIitemprice adds to the table one by
' one. Update runs all row writes in a single transaction and raises iItemPriceUpdating before
' each row's statement and iItemPriceUpdated after it. Nested exception types report a missing
' key, a missing parent item, a lock and a concurrent change.
Imports System.Resources
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Globalization
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' Represents an Synchronizing DataAdapter for the <see cref="iItemPriceDataSet">iItemPriceDataSet</see> class.
''' </summary>
Public Class iItemPriceDataAdapter
    Implements IDataAdapter, IiItemPriceDataAdapter
    ''' <summary>
    ''' Occurs after iItemPrice  has been updated.
    ''' </summary>
    Public Event iItemPriceUpdated As iItemPriceUpdateEventHandler

    ''' <summary>
    ''' Occurs before iItemPrice is updated.
    ''' </summary>
    Public Event iItemPriceUpdating As iItemPriceUpdateEventHandler

    ''' <summary>
    ''' Handler signature shared by both events; the arguments carry the row being written and the
    ''' kind of statement.
    ''' </summary>
    Public Delegate Sub iItemPriceUpdateEventHandler(ByVal sender As Object, ByVal e As iItemPriceEventArgs)

    ''' <summary>
    ''' Event data for iItemPriceUpdating and iItemPriceUpdated. StatementType is fixed at
    ''' construction. Row can be set, but setting it changes only these arguments, because the
    ''' adapter keeps writing its own rowiItemPrice.
    ''' </summary>
    Public Class iItemPriceEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As iItemPriceDataSet.iItemPriceRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As iItemPriceDataSet.iItemPriceRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As iItemPriceDataSet.iItemPriceRow)
                m_dataRow = Value
            End Set
        End Property

        Private m_statementType As StatementType
        Private m_dataRow As iItemPriceDataSet.iItemPriceRow
    End Class

    #Region " Custom Class Members "
    ''' <summary>
    ''' Setting a transaction explicitly clears daTransactionFromSlot, so Initialize keeps it
    ''' instead of re-reading the thread's transaction slot on the next call; setting Nothing makes
    ''' Initialize fall back to the slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough and discards assignments, so the mapping behaviour cannot be
    ''' changed through this interface.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore and discards assignments, in the same way as MissingMappingAction.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on each access, so mappings added to the result are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim _Map As New DataTableMappingCollection()
            Return _Map
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the DataSet already holds, in their order, without reading any schema
    ''' from the database, and does not consult schemaType. For a DataSet with no tables the upper
    ''' bound is -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim _DataTableAry(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(_DataTableAry, 0)
        Return _DataTableAry
    End Function

''' <summary>
''' Fill an existing iItemPriceDataSet with the values from a data record
''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemPriceDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Only the ItemPriceID column of the record is read. The row is then reloaded from the
        ' database by that key, so the record's other field values are ignored.
        Return Fill(dataSet, CType(dataRecord("ItemPriceID"), Long))
    End Function

    ''' <summary>
    ''' Fill an existing iItemPriceDataSet with the values from a data record
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemPriceDataSet, ByVal dataRecord As DataRow) As Integer
        ' As with the IDataRecord overload, only ItemPriceID is used, and a DBNull in that column
        ' makes the CType conversion to Long throw.
        Return Fill(dataSet, CType(dataRecord("ItemPriceID"), Long))
    End Function

    ''' <summary>
    ''' Fill an existing iItemPriceDataSet with the values from a data record identified by ItemPriceID
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemPriceDataSet, ByVal itemPriceID As Long) As Integer Implements IiItemPriceDataAdapter.Fill
        ' A missing key is reported by exception, never by the return value.
        Dim rowsBefore As Integer = dataSet.iItemPrice.Rows.Count
        ' The result is the number of rows the table gained. For example, with 3 rows before and
        ' the key found, the table holds 4 and the result is 1.
        If FillByItemPriceID(dataSet, itemPriceID) Then
            Return dataSet.iItemPrice.Rows.Count - rowsBefore
        Else
            ' The message is the shared resource template keyed inex, formatted with the table's
            ' display name from the Tables resources.
            Throw New iItemPriceNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItemPrice")))
        End If
    End Function

    ''' <summary>
    ''' Fill an existing iItemPriceDataSet with default select
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As iItemPriceDataSet) As Integer Implements IiItemPriceDataAdapter.Fill

        ' The count is taken before loading so that the result is the number of rows added, not
        ' the table's total.
        Dim rowsBefore As Integer = dataSet.iItemPrice.Rows.Count
        ' Once GetFillParameters has been called and its value set, this overload loads the single
        ' record keyed by the first parameter's value instead of the whole table.
        If Not (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing) Then
            ' The value goes through ToString and Long.Parse, so text that is not an integer
            ' throws FormatException, and a key with no row throws iItemPriceNotFoundException
            ' from the key overload.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try

                ' InitializeMembers replaces iItemPriceSet with a new set, so the caller's set has
                ' to be assigned after it, as it is below.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                iItemPriceSet = dataSet

                ' A startRow of 0 with a maxRows of -1 selects every row of the table, ordered by
                ' ItemPriceID.
                LoadChildIitemprice(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update does not send them back as
                ' inserts.
                dataSet.AcceptChanges()
            Finally
                ' Disposes the DataStore created by InitializeMembers, even when loading fails.
                Cleanup()
            End Try
        End If
        Return dataSet.iItemPrice.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Fill an existing iItemPriceDataSet with the values from a data record identified by ItemPriceID
    ''' </summary>
    Public Overridable Overloads Function FillByItemPriceID(ByVal dataSet As iItemPriceDataSet, ByVal itemPriceID As Long) As Boolean Implements IiItemPriceDataAdapter.FillByItemPriceID
        ' The order matters here: InitializeMembers runs first, then the caller's set is assigned,
        ' then a detached row is created whose ItemPriceID ScanByItemPriceID binds as its
        ' parameter. If a match is found, the scan fills this same row and LoadDataIitemprice adds
        ' it to the table. With no match it stays detached and the table is unchanged.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iItemPriceSet = dataSet
        rowiItemPrice = iItemPriceSet.iItemPrice.NewiItemPriceRow()
        rowiItemPrice.ItemPriceID = itemPriceID

        Try

            LoadByItemPriceID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataIitemprice leaves RcdFound86 at 1 only when at least one row was loaded, so a
        ' missing key gives False here rather than an exception.
        If RcdFound86 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fill an existing iItemPriceDataSet with the values from a data record identified by ItemID
    ''' </summary>
    Public Overridable Overloads Function FillByItemID(ByVal dataSet As iItemPriceDataSet, ByVal itemID As Long) As Integer Implements IiItemPriceDataAdapter.FillByItemID
        ' Follows the same sequence as FillByItemPriceID, but the detached row carries ItemID,
        ' which ScanByItemID binds as its filter, so all price rows for one item are appended.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iItemPriceSet = dataSet
        rowiItemPrice = iItemPriceSet.iItemPrice.NewiItemPriceRow()
        rowiItemPrice.ItemID = itemID

        Try

            LoadByItemID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Pages one item's price rows in ItemPriceID order. startRow is the number of rows skipped and
    ''' maxRows is the page size; for example, startRow 20 and maxRows 10 load rows 21 to 30 of that
    ''' item.
    ''' </summary>
    Public Overridable Function FillPageByItemID(ByVal dataSet As iItemPriceDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemPriceDataAdapter.FillPageByItemID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iItemPriceSet = dataSet
        rowiItemPrice = iItemPriceSet.iItemPrice.NewiItemPriceRow()
        rowiItemPrice.ItemID = itemID

        Try

            LoadByItemID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Gets the number of records in the iItemPriceDataSet.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IiItemPriceDataAdapter.GetRecordCountByItemID
        Dim rtn As Integer

        ' InitializeMembers and the count both sit inside Try, so Cleanup disposes the DataStore
        ' whatever the query does.
        Try
            InitializeMembers()
            rtn = GetInternalRecordCountByItemID(itemID)
        Finally
            Cleanup()
        End Try

        Return rtn
    End Function

    Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count is read WITH (NOLOCK), so it can include rows from transactions that have not
        ' committed.
        cmiItemPriceSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemPrice] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        ' @ItemID is added only when the command has no parameters, so a command that already
        ' carries it is not given a second one.
        If (cmiItemPriceSelect1.IDbCommand.Parameters.Count = 0) Then
            cmiItemPriceSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        cmiItemPriceSelect1.SetParameter(0, itemID)
        iItemPriceSelect1 = cmiItemPriceSelect1.FetchData()

        ' A DBNull count is treated as zero; otherwise the first column is read as a 32-bit
        ' integer.
        If iItemPriceSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemPriceSelect1.GetInt32(0)
        End If

        iItemPriceSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' A DataSet of another type is filled by loading into a temporary iItemPriceDataSet and
    ''' merging that set into it. The result is then the temporary set's row count, which equals the
    ''' number of rows loaded. A typed set is filled directly.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill,
                           IiItemPriceDataAdapter.Fill
        iItemPriceSet = TryCast(dataSet, iItemPriceDataSet)
        If Not iItemPriceSet Is Nothing Then
            Return Fill(iItemPriceSet)
        Else
            iItemPriceSet = New iItemPriceDataSet()
            Fill(iItemPriceSet)
            dataSet.Merge(iItemPriceSet)
            Return iItemPriceSet.iItemPrice.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Pages the whole table in ItemPriceID order using the rules in ScanStartIitemprice; a
    ''' negative maxRows ignores startRow and loads every row.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As iItemPriceDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IiItemPriceDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        iItemPriceSet = dataSet
        Try

            LoadChildIitemprice(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Gets the number of records in the iItemPriceDataSet.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IiItemPriceDataAdapter.GetRecordCount
        Dim rtn As Integer

        Try
            InitializeMembers()
            rtn = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return rtn
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' This query takes no parameters, so, unlike the count by ItemID, the command is used as
        ' it is returned.
        cmiItemPriceSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iItemPrice] WITH (NOLOCK) ", False)

        iItemPriceSelect2 = cmiItemPriceSelect2.FetchData()

        If iItemPriceSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = iItemPriceSelect2.GetInt32(0)
        End If

        iItemPriceSelect2.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' Gets the default select parameters.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The array is built once and cached in fillDataParameters, and later calls return the
        ' same array. A value set on its parameter therefore persists and switches Fill(dataSet)
        ' to the single-key load. The SqlClient factory is looked up by its invariant name.
        If fillDataParameters Is Nothing Then
            ' Create parameters for default Fill method 
Dim _Factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

Dim _ItemPriceIDParameter As DbParameter = _Factory.CreateParameter()
' The name has no @ prefix. Fill reads only this parameter's Value, and the parameter is never
' bound to a command.
_ItemPriceIDParameter.ParameterName = "ItemPriceID"
_ItemPriceIDParameter.DbType = DbType.Int64

'fill _DataParameters array with created parameters
fillDataParameters = New DbParameter() {_ItemPriceIDParameter}

        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Syncs the iItemPriceDataSet.
    ''' </summary>
    Public Overridable Function Update( _
            ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, _
            IiItemPriceDataAdapter.Update

        Dim _typedSet As iItemPriceDataSet = CType(dataSet, iItemPriceDataSet)
        ' InitializeMembers replaces iItemPriceSet, which is why the typed set is assigned only
        ' after this call.
        InitializeMembers()

        ' CType leaves a Nothing argument as Nothing, which the check below turns into
        ' ArgumentException. A DataSet of another type fails the cast above.
        iItemPriceSet = _typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not Me.iItemPriceSet Is Nothing Then
            Try
                ' All row writes below share this one transaction, so a failure on any row also
                ' undoes the writes of the rows before it.
                Me.connDefault.BeginTransaction()

                ' Helpers.IsRowChanged skips rows that have not changed. ReadRowIitemprice runs
                ' before the branch because it sets Gx_mode, captures the original values and sets
                ' _Gxremove, and all three branches depend on these.
                For Each row As iItemPriceDataSet.iItemPriceRow In iItemPriceSet.iItemPrice
                    Me.rowiItemPrice = row
                    If Helpers.IsRowChanged(DirectCast(Me.rowiItemPrice, DataRow)) Then
                        ReadRowIitemprice()
                        ' Added rows are inserted; deleted rows are removed through the clone that
                        ' ReadRowIitemprice made; every other changed row is updated.
                        If Me.rowiItemPrice.RowState = DataRowState.Added Then
                            InsertIitemprice()
                        ElseIf Me._Gxremove Then
                            Delete()
                        Else
                            UpdateIitemprice()
                        End If

                    End If
                Next
                ' AcceptChanges runs only after a successful commit, so on failure the rows keep
                ' their Added, Modified and Deleted states.
                Me.connDefault.Commit()
                dataSet.AcceptChanges()
            Catch _Exception As Exception
                ' Rollback undoes every statement of this call, and the exception then goes back
                ' to the caller.
                Me.connDefault.Rollback()
                Throw _Exception
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' This branch runs when the cast produced Nothing. Cleanup is called here because this
            ' path lies outside the Try.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function




#Region "iItemPrice: Level Iitemprice"
    ''' <summary>
    ''' Appends the current rowiItemPrice to the table. LoadDataIitemprice calls this once for each
    ''' fetched row, before it creates the next empty row.
    ''' </summary>
    Private Sub LoadRowIitemprice()
AddRowIitemprice()
    End Sub

    Private Sub ReadRowIitemprice()
        ' Gx_mode comes from the row state. It is later passed to iItemPriceUpdating and checked
        ' by CheckOptimisticConcurrencyIitemprice.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowiItemPrice.RowState)
        ' The current values of a deleted row cannot be read or written, so the date is passed
        ' through DateTimeUtil.ResetTimeObject only for added and modified rows, and the result is
        ' written back to the row.
        If Me.rowiItemPrice.RowState <> DataRowState.Deleted Then
            Me.rowiItemPrice("ItemPriceEffectiveDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(Me.rowiItemPrice("ItemPriceEffectiveDate"))
        End If

        ' For existing rows the Original version holds the values that were read from the
        ' database, and these are what the concurrency check compares against. Added rows have no
        ' Original version, so their current values are taken instead.
        If Me.rowiItemPrice.RowState <> DataRowState.Added Then
            m__ItemPriceEffectiveDateOriginal = Me.rowiItemPrice("ItemPriceEffectiveDate", DataRowVersion.Original)
            m__ItemCostOriginal = Me.rowiItemPrice("ItemCost", DataRowVersion.Original)
            m__ItemAverageCostOriginal = Me.rowiItemPrice("ItemAverageCost", DataRowVersion.Original)
            m__ItemSalePriceOriginal = Me.rowiItemPrice("ItemSalePrice", DataRowVersion.Original)
            m__ItemSalePriceLevel1Original = Me.rowiItemPrice("ItemSalePriceLevel1", DataRowVersion.Original)
            m__ItemSalePriceLevel2Original = Me.rowiItemPrice("ItemSalePriceLevel2", DataRowVersion.Original)
            m__ItemSalePriceLevel3Original = Me.rowiItemPrice("ItemSalePriceLevel3", DataRowVersion.Original)
            m__ItemSalePriceLevel4Original = Me.rowiItemPrice("ItemSalePriceLevel4", DataRowVersion.Original)
            m__ItemSalePriceLevel5Original = Me.rowiItemPrice("ItemSalePriceLevel5", DataRowVersion.Original)
            m__ItemPriceEffectiveOriginal = Me.rowiItemPrice("ItemPriceEffective", DataRowVersion.Original)
            m__ItemIDOriginal = Me.rowiItemPrice("ItemID", DataRowVersion.Original)
        Else
            m__ItemPriceEffectiveDateOriginal = Me.rowiItemPrice("ItemPriceEffectiveDate")
            m__ItemCostOriginal = Me.rowiItemPrice("ItemCost")
            m__ItemAverageCostOriginal = Me.rowiItemPrice("ItemAverageCost")
            m__ItemSalePriceOriginal = Me.rowiItemPrice("ItemSalePrice")
            m__ItemSalePriceLevel1Original = Me.rowiItemPrice("ItemSalePriceLevel1")
            m__ItemSalePriceLevel2Original = Me.rowiItemPrice("ItemSalePriceLevel2")
            m__ItemSalePriceLevel3Original = Me.rowiItemPrice("ItemSalePriceLevel3")
            m__ItemSalePriceLevel4Original = Me.rowiItemPrice("ItemSalePriceLevel4")
            m__ItemSalePriceLevel5Original = Me.rowiItemPrice("ItemSalePriceLevel5")
            m__ItemPriceEffectiveOriginal = Me.rowiItemPrice("ItemPriceEffective")
            m__ItemIDOriginal = Me.rowiItemPrice("ItemID")
        End If

        ' A deleted row is replaced by a clone built from its original values, because reading the
        ' deleted row's fields directly throws DeletedRowInaccessibleException. Delete then works
        ' on that clone.
        Me._Gxremove = (Me.rowiItemPrice.RowState = DataRowState.Deleted)
        If Me._Gxremove Then
            rowiItemPrice = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiItemPrice), iItemPriceDataSet.iItemPriceRow)
        End If

    End Sub

    ''' <summary>
    ''' Called after a write reports a foreign key error. If no iItem row has the row's ItemID, it
    ''' throws iItemForeignKeyNotFoundException; otherwise it throws the general
    ''' ForeignKeyNotFoundException with the refinterror message. Either way it ends in an
    ''' exception, so the caller does not go on to raise its Updated event.
    ''' </summary>
    Private Sub CheckIntegrityErrorsIitemprice()
        Dim CmdFkItem As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ItemID] FROM [iItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        Dim _FkItemRdr As IDataReader = Nothing
        If CmdFkItem.IDbCommand.Parameters.Count = 0 Then
            CmdFkItem.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        CmdFkItem.SetParameter(0, rowiItemPrice("ItemID"))
        _FkItemRdr = CmdFkItem.FetchData
        ' HasMoreRows reflects whether the fetch returned a row, so false means no iItem row has
        ' that ItemID.
        If Not CmdFkItem.HasMoreRows Then
            _FkItemRdr.Close()
            Throw New iItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iItem")))
        End If
        _FkItemRdr.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    Private Sub GetByPrimaryKey()

        Dim CmdGetByKey As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ItemPriceID], [ItemPriceEffectiveDate], [ItemCost], [ItemAverageCost], [ItemSalePrice], [ItemSalePriceLevel1], [ItemSalePriceLevel2], [ItemSalePriceLevel3], [ItemSalePriceLevel4], [ItemSalePriceLevel5], [ItemPriceEffective], [ItemID] FROM [iItemPrice] WITH (NOLOCK) WHERE [ItemPriceID] = @ItemPriceID ", False)
        Dim TPriceRdr As IDataReader

        If CmdGetByKey.IDbCommand.Parameters.Count = 0 Then
            CmdGetByKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", DbType.Int64))
        End If

        CmdGetByKey.SetParameter(0, rowiItemPrice("ItemPriceID"))

        TPriceRdr = CmdGetByKey.FetchData

        If CmdGetByKey.HasMoreRows Then
            RcdFound86 = 1

            Me.rowiItemPrice("ItemPriceID") = dsDefault.Db.GetInt64(TPriceRdr, 0)
            Me.rowiItemPrice("ItemPriceEffectiveDate") = dsDefault.Db.GetDateTime(TPriceRdr, 1)
            Me.rowiItemPrice("ItemCost") = dsDefault.Db.GetDecimal(TPriceRdr, 2)
            Me.rowiItemPrice("ItemAverageCost") = dsDefault.Db.GetDecimal(TPriceRdr, 3)
            Me.rowiItemPrice("ItemSalePrice") = dsDefault.Db.GetDecimal(TPriceRdr, 4)
            Me.rowiItemPrice("ItemSalePriceLevel1") = dsDefault.Db.GetDecimal(TPriceRdr, 5)
            Me.rowiItemPrice("ItemSalePriceLevel2") = dsDefault.Db.GetDecimal(TPriceRdr, 6)
            Me.rowiItemPrice("ItemSalePriceLevel3") = dsDefault.Db.GetDecimal(TPriceRdr, 7)
            Me.rowiItemPrice("ItemSalePriceLevel4") = dsDefault.Db.GetDecimal(TPriceRdr, 8)
            Me.rowiItemPrice("ItemSalePriceLevel5") = dsDefault.Db.GetDecimal(TPriceRdr, 9)
            Me.rowiItemPrice("ItemPriceEffective") = dsDefault.Db.GetBoolean(TPriceRdr, 10)
            Me.rowiItemPrice("ItemID") = dsDefault.Db.GetInt64(TPriceRdr, 11)
            sMode86 = Gx_mode
            Me.Gx_mode = StatementType.Select
            Me.Gx_mode = sMode86
        Else

            RcdFound86 = 0
        End If
        TPriceRdr.Close()
    End Sub

    ''' <summary>
    ''' Guards updates and deletes against overwriting another writer's change. The row is read
    ''' again WITH (UPDLOCK), which holds an update lock on it inside Update's transaction, and each
    ''' column is compared with the originals that ReadRowIitemprice captured. When Gx_mode is
    ''' Insert the check is skipped, since there is no stored row to compare.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIitemprice()
        If Me.Gx_mode <> StatementType.Insert Then
            Dim CmdLockIitemprice As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ItemPriceID], [ItemPriceEffectiveDate], [ItemCost], [ItemAverageCost], [ItemSalePrice], [ItemSalePriceLevel1], [ItemSalePriceLevel2], [ItemSalePriceLevel3], [ItemSalePriceLevel4], [ItemSalePriceLevel5], [ItemPriceEffective], [ItemID] FROM [iItemPrice] WITH (UPDLOCK) WHERE [ItemPriceID] = @ItemPriceID ", False)
            Dim _pricerdr As IDataReader
            If CmdLockIitemprice.IDbCommand.Parameters.Count = 0 Then
                CmdLockIitemprice.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", DbType.Int64))
            End If

            CmdLockIitemprice.SetParameter(0, rowiItemPrice("ItemPriceID"))

            _pricerdr = CmdLockIitemprice.FetchData()
            ' When the command reports Locked, the reader is closed and
            ' iItemPriceDataLockedException is thrown instead of comparing columns.
            If CmdLockIitemprice.Locked Then
                _pricerdr.Close()
                Throw New iItemPriceDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iItemPrice")))
            Else
                ' _Condition collects mismatches across two statements. A missing row sets it
                ' first, and OrElse then stops before any column is read from an empty reader.
                Me._Condition = False
                ' For example, an original ItemCost of 10.00 against a stored 12.50 makes Equals
                ' false, so _Condition becomes true and the row is reported as changed by someone
                ' else.
                If Not CmdLockIitemprice.HasMoreRows OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__ItemPriceEffectiveDateOriginal, dsDefault.Db.GetDateTime(_pricerdr, 1)) OrElse Not m__ItemCostOriginal.Equals(dsDefault.Db.GetDecimal(_pricerdr, 2)) OrElse Not m__ItemAverageCostOriginal.Equals(dsDefault.Db.GetDecimal(_pricerdr, 3)) OrElse Not m__ItemSalePriceOriginal.Equals(dsDefault.Db.GetDecimal(_pricerdr, 4)) OrElse Not m__ItemSalePriceLevel1Original.Equals(dsDefault.Db.GetDecimal(_pricerdr, 5)) Then
                    Me._Condition = True
                End If
                If Not Me._Condition Then
                    If Not m__ItemSalePriceLevel2Original.Equals(dsDefault.Db.GetDecimal(_pricerdr, 6)) OrElse Not m__ItemSalePriceLevel3Original.Equals(dsDefault.Db.GetDecimal(_pricerdr, 7)) OrElse Not m__ItemSalePriceLevel4Original.Equals(dsDefault.Db.GetDecimal(_pricerdr, 8)) OrElse Not m__ItemSalePriceLevel5Original.Equals(dsDefault.Db.GetDecimal(_pricerdr, 9)) OrElse Not m__ItemPriceEffectiveOriginal.Equals(dsDefault.Db.GetBoolean(_pricerdr, 10)) Then
                        Me._Condition = True
                    End If
                End If

                ' ItemID is compared last. Any difference, or a row that no longer exists, throws
                ' iItemPriceDataChangedException, and the reader is closed before the throw as
                ' well as on the normal path.
                If Me._Condition OrElse Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(_pricerdr, 11)) Then
                    _pricerdr.Close()
                    Throw New iItemPriceDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iItemPrice")))
                End If
                _pricerdr.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the concurrency check, raises the Updating event, then sends the INSERT and SELECT
    ''' SCOPE_IDENTITY() as one batch, so the value read back is the identity generated by this
    ''' insert in this scope.
    ''' </summary>
    Private Sub InsertIitemprice()
        CheckOptimisticConcurrencyIitemprice()
        Me.AfterConfirmIitemprice()


        Dim _cmiItemPriceInsert86 As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [iItemPrice] ([ItemPriceEffectiveDate], [ItemCost], [ItemAverageCost], [ItemSalePrice], [ItemSalePriceLevel1], [ItemSalePriceLevel2], [ItemSalePriceLevel3], [ItemSalePriceLevel4], [ItemSalePriceLevel5], [ItemPriceEffective], [ItemID]) VALUES (@ItemPriceEffectiveDate, @ItemCost, @ItemAverageCost, @ItemSalePrice, @ItemSalePriceLevel1, @ItemSalePriceLevel2, @ItemSalePriceLevel3, @ItemSalePriceLevel4, @ItemSalePriceLevel5, @ItemPriceEffective, @ItemID); SELECT SCOPE_IDENTITY()", False)
        If _cmiItemPriceInsert86.IDbCommand.Parameters.Count = 0 Then
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceEffectiveDate", DbType.Date))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCost", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemAverageCost", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePrice", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel1", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel2", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel3", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel4", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel5", DbType.Currency))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceEffective", DbType.Boolean))
            _cmiItemPriceInsert86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        ' Both mask bits are set before execution. The DupKey and ForeignKeyError flags, read
        ' after the fetch, decide how a failed insert is reported.
        _cmiItemPriceInsert86.ErrorMask = _cmiItemPriceInsert86.ErrorMask Or ErrorMask.NotNull
        _cmiItemPriceInsert86.ErrorMask = _cmiItemPriceInsert86.ErrorMask Or ErrorMask.DupKey

        ' Parameter indexes 0 to 10 follow the column order of the INSERT text; the date goes
        ' through SetParameterDateObject rather than SetParameter.
        _cmiItemPriceInsert86.SetParameterDateObject(0, rowiItemPrice("ItemPriceEffectiveDate"))
        _cmiItemPriceInsert86.SetParameter(1, rowiItemPrice("ItemCost"))
        _cmiItemPriceInsert86.SetParameter(2, rowiItemPrice("ItemAverageCost"))
        _cmiItemPriceInsert86.SetParameter(3, rowiItemPrice("ItemSalePrice"))
        _cmiItemPriceInsert86.SetParameter(4, rowiItemPrice("ItemSalePriceLevel1"))
        _cmiItemPriceInsert86.SetParameter(5, rowiItemPrice("ItemSalePriceLevel2"))
        _cmiItemPriceInsert86.SetParameter(6, rowiItemPrice("ItemSalePriceLevel3"))
        _cmiItemPriceInsert86.SetParameter(7, rowiItemPrice("ItemSalePriceLevel4"))
        _cmiItemPriceInsert86.SetParameter(8, rowiItemPrice("ItemSalePriceLevel5"))
        _cmiItemPriceInsert86.SetParameter(9, rowiItemPrice("ItemPriceEffective"))
        _cmiItemPriceInsert86.SetParameter(10, rowiItemPrice("ItemID"))

        Dim _iItemPriceinsertRdr As IDataReader = _cmiItemPriceInsert86.FetchData()
        If Not _cmiItemPriceInsert86.ForeignKeyError AndAlso Not _cmiItemPriceInsert86.DupKey Then
            ' SCOPE_IDENTITY() returns a numeric value, hence GetDecimal followed by CLng. The key
            ' is copied into the row only when neither error flag is set, so after a failure the
            ' row keeps the ItemPriceID it already had.
            rowiItemPrice.ItemPriceID = CLng(_iItemPriceinsertRdr.GetDecimal(0))
        End If
        _iItemPriceinsertRdr.Close()
        ' The foreign key check runs after the reader is closed, because it issues another query
        ' on the same connection.
        If _cmiItemPriceInsert86.ForeignKeyError Then
            CheckIntegrityErrorsIitemprice()
        End If
        If _cmiItemPriceInsert86.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iItemPrice")))
        End If
        ' Raised only after a successful insert, when the row already carries its new key.
        OniItemPriceUpdated(New iItemPriceEventArgs(rowiItemPrice, StatementType.Insert))
        Me.EndLevelIitemprice()
    End Sub

    ''' <summary>
    ''' Mirrors InsertIitemprice for modified rows. The locked concurrency check runs first, then
    ''' the Updating event, then an UPDATE keyed by ItemPriceID that rewrites every other column,
    ''' including ItemID.
    ''' </summary>
    Private Sub UpdateIitemprice()
        CheckOptimisticConcurrencyIitemprice()
        Me.AfterConfirmIitemprice()

        Dim _cmiItemPriceUpdate86 As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [iItemPrice] SET [ItemPriceEffectiveDate]=@ItemPriceEffectiveDate, [ItemCost]=@ItemCost, [ItemAverageCost]=@ItemAverageCost, [ItemSalePrice]=@ItemSalePrice, [ItemSalePriceLevel1]=@ItemSalePriceLevel1, [ItemSalePriceLevel2]=@ItemSalePriceLevel2, [ItemSalePriceLevel3]=@ItemSalePriceLevel3, [ItemSalePriceLevel4]=@ItemSalePriceLevel4, [ItemSalePriceLevel5]=@ItemSalePriceLevel5, [ItemPriceEffective]=@ItemPriceEffective, [ItemID]=@ItemID  WHERE [ItemPriceID] = @ItemPriceID", False)
        If _cmiItemPriceUpdate86.IDbCommand.Parameters.Count = 0 Then
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceEffectiveDate", DbType.Date))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCost", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemAverageCost", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePrice", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel1", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel2", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel3", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel4", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemSalePriceLevel5", DbType.Currency))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceEffective", DbType.Boolean))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            _cmiItemPriceUpdate86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", DbType.Int64))
        End If

        ' Only the not-null bit is added here; ItemPriceID is not in the SET list, so the key
        ' itself never changes.
        _cmiItemPriceUpdate86.ErrorMask = _cmiItemPriceUpdate86.ErrorMask Or ErrorMask.NotNull

        _cmiItemPriceUpdate86.SetParameterDateObject(0, rowiItemPrice("ItemPriceEffectiveDate"))
        _cmiItemPriceUpdate86.SetParameter(1, rowiItemPrice("ItemCost"))
        _cmiItemPriceUpdate86.SetParameter(2, rowiItemPrice("ItemAverageCost"))
        _cmiItemPriceUpdate86.SetParameter(3, rowiItemPrice("ItemSalePrice"))
        _cmiItemPriceUpdate86.SetParameter(4, rowiItemPrice("ItemSalePriceLevel1"))
        _cmiItemPriceUpdate86.SetParameter(5, rowiItemPrice("ItemSalePriceLevel2"))
        _cmiItemPriceUpdate86.SetParameter(6, rowiItemPrice("ItemSalePriceLevel3"))
        _cmiItemPriceUpdate86.SetParameter(7, rowiItemPrice("ItemSalePriceLevel4"))
        _cmiItemPriceUpdate86.SetParameter(8, rowiItemPrice("ItemSalePriceLevel5"))
        _cmiItemPriceUpdate86.SetParameter(9, rowiItemPrice("ItemPriceEffective"))
        _cmiItemPriceUpdate86.SetParameter(10, rowiItemPrice("ItemID"))
        ' ItemPriceID is bound last, at index 11, which matches its place in the WHERE clause.
        _cmiItemPriceUpdate86.SetParameter(11, rowiItemPrice("ItemPriceID"))
        _cmiItemPriceUpdate86.ExecuteStmt()

        ' A changed ItemID that points at no iItem row shows up here and ends in an exception,
        ' which rolls back Update's transaction.
        If _cmiItemPriceUpdate86.ForeignKeyError Then
            CheckIntegrityErrorsIitemprice()
        End If
        OniItemPriceUpdated(New iItemPriceEventArgs(rowiItemPrice, StatementType.Update))
        Me.EndLevelIitemprice()
    End Sub

    ''' <summary>
    ''' Works on the clone of original values made by ReadRowIitemprice, so the key and the compared
    ''' columns are the ones read from the database. The Updated event is raised before the clone is
    ''' marked deleted, so handlers can still read its fields.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyIitemprice()
        Me.AfterConfirmIitemprice()


        Dim _cmiItemPriceDelete86 As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [iItemPrice]  WHERE [ItemPriceID] = @ItemPriceID", False)
        If _cmiItemPriceDelete86.IDbCommand.Parameters.Count = 0 Then
            _cmiItemPriceDelete86.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", DbType.Int64))
        End If
        _cmiItemPriceDelete86.ErrorMask = _cmiItemPriceDelete86.ErrorMask Or ErrorMask.NotNull

        _cmiItemPriceDelete86.SetParameter(0, rowiItemPrice("ItemPriceID"))
        _cmiItemPriceDelete86.ExecuteStmt()
        OniItemPriceUpdated(New iItemPriceEventArgs(rowiItemPrice, StatementType.Delete))
        ' This Delete acts on the clone. The dataset's own deleted row is removed later, when
        ' Update calls AcceptChanges after the commit.
        rowiItemPrice.Delete()
        sMode86 = Gx_mode
        Me.Gx_mode = StatementType.Delete
        Me.EndLevelIitemprice()
        Me.Gx_mode = sMode86
    End Sub

    Private Sub EndLevelIitemprice()
        ' Resets IsModified after each row is written.
        Me.IsModified = 0
    End Sub

    Private Sub ScanByItemPriceID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[ItemPriceID] = @ItemPriceID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString86 + "  FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID]"
            Else
             ' For example, startRow 5 and maxRows 5 give BETWEEN 6 AND 10. The outer SELECT *
             ' also returns DK_PAGENUM as a thirteenth column, which ScanLoadIitemprice does not
             ' read because it uses ordinals 0 to 11.
             scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString86 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemPriceID] ) AS DK_PAGENUM " + "  FROM [iItemPrice] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString86 + " FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID] "
        End If

        cmiItemPriceSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemPriceSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiItemPriceSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPriceID", DbType.Int64))
        End If

        cmiItemPriceSelect5.SetParameter(0, rowiItemPrice("ItemPriceID"))
        iItemPriceSelect5 = cmiItemPriceSelect5.FetchData()
        ' Reset here so that ScanLoadIitemprice sets it to 1 only if the first fetch produced a
        ' row.
        RcdFound86 = 0
        ScanLoadIitemprice()
        LoadDataIitemprice(maxRows)
    End Sub

    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ItemID] = @ItemID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString86 + "  FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID]"
            Else
             scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString86 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemPriceID] ) AS DK_PAGENUM " + "  FROM [iItemPrice] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString86 + " FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID] "
        End If

        cmiItemPriceSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmiItemPriceSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiItemPriceSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        cmiItemPriceSelect5.SetParameter(0, rowiItemPrice("ItemID"))
        iItemPriceSelect5 = cmiItemPriceSelect5.FetchData()
        RcdFound86 = 0
        ScanLoadIitemprice()
        LoadDataIitemprice(maxRows)
    End Sub
    ''' <summary>
    ''' The unfiltered scan used by Fill and FillPage. Because m_WhereString is empty, the pieces
    ''' join into a plain SELECT with only ORDER BY; with startRow 0 and maxRows 0 it becomes SELECT
    ''' TOP 0 and nothing loads.
    ''' </summary>
    Private Sub ScanStartIitemprice(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString86 + "  FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString86 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemPriceID] ) AS DK_PAGENUM " + "  FROM [iItemPrice] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString86 + " FROM [iItemPrice] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ItemPriceID] "
        End If
        cmiItemPriceSelect5 = connDefault.GetCommand(scmdbuf, False)
        ' No parameters are bound, since the query has no WHERE clause.
        iItemPriceSelect5 = cmiItemPriceSelect5.FetchData()
        RcdFound86 = 0
        ScanLoadIitemprice()

        LoadDataIitemprice(maxRows)
    End Sub

    ''' <summary>
    ''' Moves the shared reader forward one row and refreshes rowiItemPrice. HasMoreRows takes the
    ''' Read result, so it turns false once the reader is exhausted.
    ''' </summary>
    Private Sub ScanNextIitemprice()
        cmiItemPriceSelect5.HasMoreRows = iItemPriceSelect5.Read()
        RcdFound86 = 0
        ScanLoadIitemprice()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowiItemPrice by ordinal. The ordinals depend on the
    ''' column order of m_SelectString86, so the two must change together. RcdFound86 is set to 1
    ''' only here, when a row is present.
    ''' </summary>
    Private Sub ScanLoadIitemprice()
        Gx_mode = StatementType.Select
        If cmiItemPriceSelect5.HasMoreRows = True Then
            RcdFound86 = 1
            rowiItemPrice("ItemPriceID") = dsDefault.Db.GetInt64(iItemPriceSelect5, 0)
            rowiItemPrice("ItemPriceEffectiveDate") = dsDefault.Db.GetDateTime(iItemPriceSelect5, 1)
            rowiItemPrice("ItemCost") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 2)
            rowiItemPrice("ItemAverageCost") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 3)
            rowiItemPrice("ItemSalePrice") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 4)
            rowiItemPrice("ItemSalePriceLevel1") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 5)
            rowiItemPrice("ItemSalePriceLevel2") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 6)
            rowiItemPrice("ItemSalePriceLevel3") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 7)
            rowiItemPrice("ItemSalePriceLevel4") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 8)
            rowiItemPrice("ItemSalePriceLevel5") = dsDefault.Db.GetDecimal(iItemPriceSelect5, 9)
            rowiItemPrice("ItemPriceEffective") = dsDefault.Db.GetBoolean(iItemPriceSelect5, 10)
            rowiItemPrice("ItemID") = dsDefault.Db.GetInt64(iItemPriceSelect5, 11)
        End If
    End Sub

    Private Sub ScanEndIitemprice()

        ' Closes the shared reader once loading ends. LoadDataIitemprice calls this on every path,
        ' including when nothing matched.
        iItemPriceSelect5.Close()

    End Sub


    ''' <summary>
    ''' Raises iItemPriceUpdating with the current row and its mode, before the write statement
    ''' runs.
    ''' </summary>
    Private Sub AfterConfirmIitemprice()
        OniItemPriceUpdating(New iItemPriceEventArgs(rowiItemPrice, Gx_mode))
    End Sub

#End Region

    ''' <summary>
    ''' Creates a fresh detached row for the scan to fill. A new one is needed for each fetched row,
    ''' because the previous row now belongs to the table.
    ''' </summary>
    Private Sub CreateNewRowIitemprice()
        rowiItemPrice = iItemPriceSet.iItemPrice.NewiItemPriceRow
    End Sub

    ''' <summary>
    ''' Loads the whole table, or one page of it. BeginLoadData suspends notifications, index upkeep
    ''' and constraint checks during the bulk add, and EndLoadData restores them. EnforceConstraints
    ''' is saved and put back so the caller's setting survives.
    ''' </summary>
    Private Sub LoadChildIitemprice(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowIitemprice()
        Dim _wasEnforcing As Boolean = iItemPriceSet.EnforceConstraints
        iItemPriceSet.iItemPrice.BeginLoadData()
        ScanStartIitemprice(startRow, maxRows)
        iItemPriceSet.iItemPrice.EndLoadData()
        iItemPriceSet.EnforceConstraints = _wasEnforcing
    End Sub

    ''' <summary>
    ''' Drives the read loop. It runs ScanLoadIitemprice again on the already positioned reader,
    ''' then adds the row, creates a new one and advances, until no row is found or _rowcount
    ''' reaches maxRows. With maxRows -1 the count never equals it, so the loop ends only when the
    ''' reader runs out; with maxRows 10 and 25 matches it stops after 10 rows.
    ''' </summary>
    Private Sub LoadDataIitemprice(ByVal maxRows As Integer)
        Dim _rowcount As Integer = 0
        If RcdFound86 <> 0 Then

            ScanLoadIitemprice()

            While RcdFound86 <> 0 AndAlso (_rowcount <> maxRows)
                _rowcount = _rowcount + 1
                LoadRowIitemprice()
                CreateNewRowIitemprice()
                ScanNextIitemprice()
            End While
        End If

        ' RcdFound86 ends at 1 if anything was added; otherwise it keeps the 0 from the last
        ' failed read, which FillByItemPriceID turns into its Boolean result.
        If _rowcount > 0 Then
            RcdFound86 = 1
        End If

        ScanEndIitemprice()
        ' Points rowiItemPrice at the last row in the table. If nothing new was added, this can be
        ' a row that was already there before the load.
        If iItemPriceSet.iItemPrice.Count > 0 Then
            rowiItemPrice = iItemPriceSet.iItemPrice.Item(iItemPriceSet.iItemPrice.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Keyed load for FillByItemPriceID. Unlike LoadChildIitemprice it creates no new row, because
    ''' the detached row carrying the key has to reach ScanByItemPriceID as its parameter source.
    ''' </summary>
    Private Sub LoadByItemPriceID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim _wasEnforcing As Boolean = iItemPriceSet.EnforceConstraints
        iItemPriceSet.iItemPrice.BeginLoadData()
        ScanByItemPriceID(startRow, maxRows)
        iItemPriceSet.iItemPrice.EndLoadData()
        iItemPriceSet.EnforceConstraints = _wasEnforcing

        If iItemPriceSet.iItemPrice.Count > 0 Then
            rowiItemPrice = iItemPriceSet.iItemPrice.Item(iItemPriceSet.iItemPrice.Count - 1)
        End If
    End Sub


    ''' <summary>
    ''' Works like LoadByItemPriceID but uses the ItemID carried by the detached row, and passes
    ''' startRow and maxRows through to the paging query.
    ''' </summary>
    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim _wasEnforcing As Boolean = iItemPriceSet.EnforceConstraints
        iItemPriceSet.iItemPrice.BeginLoadData()
        ScanByItemID(startRow, maxRows)
        iItemPriceSet.iItemPrice.EndLoadData()
        iItemPriceSet.EnforceConstraints = _wasEnforcing

        If iItemPriceSet.iItemPrice.Count > 0 Then
            rowiItemPrice = iItemPriceSet.iItemPrice.Item(iItemPriceSet.iItemPrice.Count - 1)
        End If
    End Sub

    Private Sub AddRowIitemprice()
        ' Adding the row makes it part of the table, which is why LoadDataIitemprice creates a new
        ' row before it reads the next record.
        iItemPriceSet.iItemPrice.AddiItemPriceRow(Me.rowiItemPrice)
    End Sub

    ''' <summary>
    ''' Generate the event 
    ''' </summary>
    Private Sub OniItemPriceUpdated(ByVal e As iItemPriceEventArgs)
        ' iItemPriceUpdatedEvent is the backing delegate Visual Basic generates for the event, and
        ' it is Nothing while no handler is attached.
        If Not iItemPriceUpdatedEvent Is Nothing Then
            RaiseEvent iItemPriceUpdated(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Generate the event 
    ''' </summary>
    Private Sub OniItemPriceUpdating(ByVal e As iItemPriceEventArgs)
        ' Checks the backing delegate of iItemPriceUpdating in the same way before raising it.
        If Not iItemPriceUpdatingEvent Is Nothing Then
            RaiseEvent iItemPriceUpdating(Me, e)
        End If
    End Sub


    ''' <summary>
    ''' To be used by web methods to release resources
    ''' </summary>
    Protected Sub Cleanup()
        ' Disposes the DataStore that InitializeMembers created for this call. Every public method
        ' creates a new one, so this must run only after the call's work is done.
        dsDefault.Dispose()
    End Sub

    ''' Declarations
    ''' 
    Private iItemPriceSet As iItemPriceDataSet
    ''' <summary>
    ''' Set either through the Transaction property or, by Initialize, from the thread's named data
    ''' slot, and passed to GetReadWriteConnection on every call.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot. Initialize then reads the slot again on
    ''' the next call rather than keeping the earlier value.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' The row being read or written: the scan methods fill it, LoadDataIitemprice adds it, and
    ''' Update points it at each changed row in turn.
    ''' </summary>
    Private rowiItemPrice As iItemPriceDataSet.iItemPriceRow
    ''' <summary>
    ''' Created by GetFillParameters; once its value is set, Fill(dataSet) loads by that key instead
    ''' of loading the whole table.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' 1 when the last fetch found a row and 0 otherwise; the loading loop and FillByItemPriceID
    ''' both read it.
    ''' </summary>
    Private RcdFound86 As Short
    Private IsModified As Short

    Private m_WhereString As String

    Private sMode86 As StatementType

Private dsDefault As DataStore

Private connDefault As ReadWriteConnection

Private cmiItemPriceSelect1 As ReadWriteCommand
    Private iItemPriceSelect1 As IDataReader


Private cmiItemPriceSelect2 As ReadWriteCommand
Private iItemPriceSelect2 As IDataReader


''' <summary>
''' Command and reader shared by all Scan methods and the loading loop. The reader stays open across
''' those calls until ScanEndIitemprice closes it.
''' </summary>
Private cmiItemPriceSelect5 As ReadWriteCommand
Private iItemPriceSelect5 As IDataReader


''' <summary>
''' True while the current row is a deleted one; Update uses it to choose Delete.
''' </summary>
Private _Gxremove As Boolean
''' <summary>
''' Holds the running result of the column comparisons in CheckOptimisticConcurrencyIitemprice.
''' </summary>
Private _Condition As Boolean

Private scmdbuf As String
''' <summary>
''' The statement kind for the current row. It is passed to the Updating event and lets the
''' concurrency check skip inserts.
''' </summary>
Private Gx_mode As StatementType


Private recordCount As Integer

Private resourceManager As ResourceManager
Private resourceManagerTables As ResourceManager

' Before Original values
Private m__ItemPriceEffectiveDateOriginal As Object
''' <summary>
''' Each of these holds a column value captured by ReadRowIitemprice, which
''' CheckOptimisticConcurrencyIitemprice compares with the value locked in the database.
''' </summary>
Private m__ItemCostOriginal As Object
Private m__ItemAverageCostOriginal As Object
Private m__ItemSalePriceOriginal As Object
Private m__ItemSalePriceLevel1Original As Object
Private m__ItemSalePriceLevel2Original As Object
Private m__ItemSalePriceLevel3Original As Object
Private m__ItemSalePriceLevel4Original As Object
Private m__ItemSalePriceLevel5Original As Object
Private m__ItemPriceEffectiveOriginal As Object
Private m__ItemIDOriginal As Object


''' <summary>
''' The column order here fixes the ordinals 0 to 11 that ScanLoadIitemprice reads; TM1 is the table
''' alias used by every scan query.
''' </summary>
Private ReadOnly m_SelectString86 As String = "TM1.[ItemPriceID], TM1.[ItemPriceEffectiveDate], TM1.[ItemCost], TM1.[ItemAverageCost], TM1.[ItemSalePrice], TM1.[ItemSalePriceLevel1], TM1.[ItemSalePriceLevel2], TM1.[ItemSalePriceLevel3], TM1.[ItemSalePriceLevel4], TM1.[ItemSalePriceLevel5], TM1.[ItemPriceEffective], TM1.[ItemID]"


''' <summary>
''' Initializes all DataSet objects, DataStores, Connection and Command objects used by the DataAdapter methods
''' </summary>
Private Sub InitializeMembers()
' Starting from a new set means a caller that wants its own dataset filled must assign it after
' this call.
iItemPriceSet = New iItemPriceDataSet()
Initialize()

        ' A new DataStore for each call, built on the SQL Server 2005 handler and the configured
        ' connection string, and given the same transaction slot name that Initialize reads;
        ' Cleanup disposes it.
        dsDefault = New DataStore( _
            New Deklarit.Data.SqlServer2005Handler(), _
            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

''' <summary>
''' Custom Exception for iItemPrice
''' </summary>
<Serializable()> _
Public Class iItemPriceNotFoundException
Inherits Deklarit.DataNotFoundException

'''<summary>
''' Creates a new <see cref="iItemPriceNotFoundException"/> instance.
''' </summary>
Public Sub New()
' Thrown by Fill when no row has the requested ItemPriceID.
MyBase.New()
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String)
MyBase.New(message)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String, ByVal inner As Exception)
MyBase.New(message, inner)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceNotFoundException"/> instance.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
' Deserialization constructor, the one the Serializable attribute relies on to rebuild the
' exception.
MyBase.New(info, context)
End Sub

End Class 'iItemPriceNotFoundException

''' <summary>
''' Custom Exception for iItemForeignKeyNotFoundException
''' </summary>
<Serializable()> _
Public Class iItemForeignKeyNotFoundException
Inherits Deklarit.ForeignKeyNotFoundException

''' <summary>
''' Creates a new <see cref="iItemForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New()
' Thrown by CheckIntegrityErrorsIitemprice when no iItem row matches the row's ItemID.
MyBase.New()
End Sub

''' <summary>
''' Creates a new <see cref="iItemForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String)
MyBase.New(message)
End Sub

'''<summary>
''' Creates a new <see cref="iItemForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String, ByVal inner As Exception)
MyBase.New(message, inner)
End Sub

'''<summary>
''' Creates a new <see cref="iItemForeignKeyNotFoundException"/> instance.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
MyBase.New(info, context)
End Sub

End Class 'iItemForeignKeyNotFoundException 

''' <summary>
''' Custom Exception for ForeignKeyNotFoundException
''' </summary>
<Serializable()> _
Public Class ForeignKeyNotFoundException
Inherits Deklarit.ForeignKeyNotFoundException

''' <summary>
''' Creates a new <see cref="ForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New()
' Thrown by CheckIntegrityErrorsIitemprice when the iItem row exists but the write still reported
' a foreign key error.
MyBase.New()
End Sub

''' <summary>
''' Creates a new <see cref="ForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String)
MyBase.New(message)
End Sub

'''<summary>
''' Creates a new <see cref="ForeignKeyNotFoundException"/> instance.
''' </summary>
Public Sub New(ByVal message As String, ByVal inner As Exception)
MyBase.New(message, inner)
End Sub

'''<summary>
''' Creates a new <see cref="ForeignKeyNotFoundException"/> instance.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
MyBase.New(info, context)
End Sub

End Class 'ForeignKeyNotFoundException

''' <summary>
''' Custom Exception for iItemPriceDataLockedException
''' </summary>
<Serializable()> _
Public Class iItemPriceDataLockedException
Inherits Deklarit.DataLockedException

'''<summary>
''' Creates a new <see cref="iItemPriceDataLockedException"/> instance.
''' </summary>
Public Sub New()
' Thrown by CheckOptimisticConcurrencyIitemprice when the command reports the row as locked.
MyBase.New()
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataLockedException"/> instance.
''' </summary>
Public Sub New(ByVal message As String)
MyBase.New(message)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataLockedException"/> instance.
''' </summary>
Public Sub New(ByVal message As String, ByVal inner As Exception)
MyBase.New(message, inner)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataLockedException"/> instance.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
MyBase.New(info, context)
End Sub

End Class 'iItemPriceDataLockedException

''' <summary>
''' Custom Exception for iItemPriceDataChangedException
''' </summary>
<Serializable()> _
Public Class iItemPriceDataChangedException
Inherits Deklarit.DataChangedException

'''<summary>
''' Creates a new <see cref="iItemPriceDataChangedException"/> instance.
''' </summary>
Public Sub New()
' Thrown by CheckOptimisticConcurrencyIitemprice when the stored row is missing or any column
' differs from its captured original.
MyBase.New()
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataChangedException"/> instance.
''' </summary>
Public Sub New(ByVal message As String)
MyBase.New(message)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataChangedException"/> instance.
''' </summary>
Public Sub New(ByVal message As String, ByVal inner As Exception)
MyBase.New(message, inner)
End Sub

'''<summary>
''' Creates a new <see cref="iItemPriceDataChangedException"/> instance.
''' </summary>
Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
MyBase.New(info, context)
End Sub

End Class 'iItemPriceDataChangedException

''' <summary>
''' Used internally to avoid duplicate initialization
''' </summary>
Private Sub Initialize()
        ' Called by InitializeMembers at the start of every public call to reset the shared
        ' fields. The two resource managers supply message templates and table display names for
        ' the exceptions.
        resourceManager = Deklarit.Utils.ResourceManager.Instance()

        ' Table display names come from the Tables resource of the executing assembly.
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())
RcdFound86 = 0
scmdbuf = ""
recordCount = 0


Me._Gxremove = False

' Before Original values
m__ItemPriceEffectiveDateOriginal = New Object()
' Each original starts as a new Object, which equals no database value, until ReadRowIitemprice
' stores the real one.
m__ItemCostOriginal = New Object()
m__ItemAverageCostOriginal = New Object()
m__ItemSalePriceOriginal = New Object()
m__ItemSalePriceLevel1Original = New Object()
m__ItemSalePriceLevel2Original = New Object()
m__ItemSalePriceLevel3Original = New Object()
m__ItemSalePriceLevel4Original = New Object()
m__ItemSalePriceLevel5Original = New Object()
m__ItemPriceEffectiveOriginal = New Object()
m__ItemIDOriginal = New Object()


Me._Condition = False
Me.IsModified = 0

m_WhereString = ""

        ' A transaction set through the property is kept; otherwise the thread's named data slot
        ' is read on every call. Assigning Transaction clears the flag, so it is set back to True
        ' afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
End Sub
#End Region

End Class 'iItemPriceDataAdapter
