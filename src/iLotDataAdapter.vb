' Loads rows of the iLot table into a typed iLotDataSet and writes changed rows back, through both
' the standard IDataAdapter contract and the iLot-specific interface. Each public entry point
' calls InitializeMembers to build a fresh data store and resolve the transaction, opens a
' connection, and works through shared fields such as iLotSet, rowiLot, RcdFound73 and Gx_mode,
' ending with Cleanup in a Finally block. Reads go through ScanStartIlot or ScanByLotID, which
' build a SELECT and hand the open reader to LoadDataIlot to copy rows in. Update handles each
' changed row inside one transaction: it checks optimistic concurrency against the stored
' description and raises iLotUpdating and iLotUpdated around each insert, update or delete. Any
' exception rolls back the whole batch.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Xml.XPath
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Globalization
Imports System.Threading


''' <summary>
''' Every operation overwrites the member fields below, so one instance must run only one call at a
''' time.
''' </summary>
Public Class iLotDataAdapter
	Implements IiLotDataAdapter
	Implements IDataAdapter

#Region " Class Member Declarations "
	''' <summary>
	''' The dataset that the current operation reads into or writes from; each public call replaces
	''' it with the caller's set.
	''' </summary>
	Private iLotSet As iLotDataSet

	''' <summary>
	''' Passed to GetReadWriteConnection on every call; daTransactionFromSlot records whether it
	''' came from the thread slot in Initialize rather than from the Transaction setter.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private daTransactionFromSlot As Boolean
	''' <summary>
	''' The row currently being loaded or written; scans fill it column by column, and write methods
	''' take their SQL parameter values from it.
	''' </summary>
	Private rowiLot As iLotDataSet.iLotRow

	''' <summary>
	''' Created by GetFillParameters; once it exists, Fill(iLotDataSet) stops loading every lot and
	''' loads only the lot whose ID is in the first parameter's Value.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' Column list shared by every scan query, which all alias the table as TM1.
	''' </summary>
	Private ReadOnly m_SelectString73 As String = "TM1.[LotID], TM1.[LotDescription]"


	''' <summary>
	''' Set to 1 when the last fetch produced a row and 0 otherwise; LoadDataIlot loops on it and
	''' FillByLotID turns it into its Boolean result.
	''' </summary>
	Private RcdFound73 As Short
	Private IsModified As Short
	Private recordCount As Int32
	Private scmdbuf As String
        Private m_WhereString As String = ""
        Private _Gxremove As Boolean = False
	''' <summary>
	''' Built anew by InitializeMembers and disposed by Cleanup, so it lasts for a single public
	''' call.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore

        ''' <summary>
        ''' Supplies the message format strings (inex, lock, waschg, nulldset, del);
        ''' resourceManagerTables supplies the table name inserted into them.
        ''' </summary>
        Private resourceManager As System.Resources.ResourceManager
        Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmiLotSelect1 As ReadWriteCommand
	Private iLotSelect1 As IDataReader
	''' <summary>
	''' Command and open reader of the current scan: ScanStartIlot or ScanByLotID opens them,
	''' ScanNextIlot advances, and ScanEndIlot closes the reader.
	''' </summary>
	Private cmiLotSelect4 As ReadWriteCommand
	Private iLotSelect4 As IDataReader

	  ''' <summary>
	  ''' Statement type of the current row: ReadRowIlot derives it from the row state, scans set it
	  ''' to Select, and Delete sets it to Delete. CheckOptimisticConcurrencyIlot and the
	  ''' iLotUpdating event both read it.
	  ''' </summary>
	  Private Gx_mode As StatementType
	  Private sMode73 As StatementType
	  ''' <summary>
	  ''' Description as the dataset last saw it, compared with the database value before an update
	  ''' or delete.
	  ''' </summary>
	  Private m__LotDescriptionOriginal As Object
#End Region

    ''' <summary>
    ''' Each public method calls this first, which discards any dataset kept from an earlier call.
    ''' Initialize runs before the data store is built so the transaction is already resolved, and
    ''' the store gets the same slot name.
    ''' </summary>
    Private Sub InitializeMembers()
	  iLotSet = New iLotDataSet()
	  Initialize()
	  dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), _
	      "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub


    ''' <summary>
    ''' A transaction set here is kept across calls; leaving it Nothing lets Initialize read one
    ''' from the thread slot on each call.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction

      Get
        Return daCurrentTransaction
      End Get
      Set(ByVal Value As System.Data.IDbTransaction)
        daCurrentTransaction = Value
        daTransactionFromSlot = False
      End Set
    End Property


    ''' <summary>
    ''' Gets or sets a flag indicating how to apply mapping on the returned DataSet's table and column names.
    ''' </summary>
    ''' <remarks>
    ''' The value is always PassThrough, which does no mapping at all; setting it has no effect.
    ''' <seealso cref="MissingSchemaAction"/>
    ''' </remarks>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
      Get
        Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As System.Data.MissingMappingAction)
      End Set
    End Property


    ''' <summary>
    ''' Gets or sets a flag indicating how to apply the Schema to the returned DataSet.
    ''' </summary>
    ''' <remarks>
    ''' <seealso cref="MissingMappingAction"/>
    ''' <seealso cref="System.Data.MissingSchemaAction"/>
    ''' </remarks>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
      Get
        ' Always returns Ignore, and the setter discards its value.
        Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As System.Data.MissingSchemaAction)
      End Set
    End Property



    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
      Get
        ' A new empty collection is returned on every access, so mappings added to it are not
        ' kept.
        Return New System.Data.Common.DataTableMappingCollection()
      End Get
    End Property

    ''' <summary>
    ''' Returns an array of the tables already in the dataset, in order; nothing is read from the
    ''' database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
      Dim tables(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(tables, 0)
      Return tables
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As iLotDataSet, ByVal dataRecord As IDataRecord) As Integer
      ' CLng throws InvalidCastException if the LotID column holds DBNull or a non-numeric value.
      Return Fill(dataSet, CLng(dataRecord("LotID")))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As iLotDataSet, ByVal dataRecord As DataRow) As Integer
      Return Fill(dataSet, CLng(dataRecord("LotID")))
    End Function

	''' <summary>
	''' Returns the number of rows added to the iLot table; for example, 3 rows before and 4 after
	''' returns 1.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As iLotDataSet, ByVal lotID As Int64) As Integer Implements IiLotDataAdapter.Fill
	  Dim rowsBefore As Integer = dataSet.iLot.Rows.Count
	  ' A False result means no row matched the key, which becomes iLotNotFoundException using the
	  ' 'inex' message and the table name.
	  If Not (Me.FillByLotID(dataSet, lotID)) Then
		Throw New iLotNotFoundException(String.Format(CultureInfo.InvariantCulture, _
		  resourceManager.GetString("inex"), _
		  resourceManagerTables.GetString("iLot")))
	  End If

	  ' A missing lot throws iLotNotFoundException.
	  Return dataSet.iLot.Rows.Count - rowsBefore
	End Function

      ''' <summary>
      ''' Without fill parameters this loads every lot. Once GetFillParameters has created them, it
      ''' delegates to the ID overload with the first parameter's value, and Int64.Parse throws
      ''' FormatException if that text is not an integer.
      ''' </summary>
      Public Overridable Overloads Function Fill(ByVal dataSet As iLotDataSet) As Integer Implements IiLotDataAdapter.Fill
        Dim rowsBefore As Integer = dataSet.iLot.Rows.Count
        If Me.fillDataParameters Is Nothing Then


          Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.iLotSet = dataSet

            ' startRow 0 with maxRows -1 selects the unpaged query, which returns every lot
            ' ordered by LotID.
            LoadChildIlot(0, -1)
            ' Marks the loaded rows Unchanged, so a later Update does not treat them as inserts.
            dataSet.AcceptChanges()
          Finally
            ' Runs even when the query fails, so the data store is disposed on every path.
            Cleanup()
          End Try
        Else
          ' This early return skips the row count below; the ID overload computes its own.
          Return Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).[Value].ToString()))
        End If
        Return dataSet.iLot.Rows.Count - rowsBefore
      End Function

      Public Overridable Overloads Function FillByLotID(ByVal dataSet As iLotDataSet, ByVal lotID As Int64) As Boolean Implements IiLotDataAdapter.FillByLotID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.iLotSet = dataSet
        Me.rowiLot = Me.iLotSet.iLot.NewiLotRow()

        rowiLot.LotID = lotID
        Try

          LoadByLotID(0, -1)

          dataSet.AcceptChanges()
        Finally

          Cleanup()
        End Try


        ' LoadDataIlot leaves RcdFound73 at 1 when at least one row came back.
        If (Me.RcdFound73 = 0) Then
          Return False
        End If

        Return True
      End Function

    ''' <summary>
    ''' Fills the provided DataSet with all the lot records.
    ''' </summary>
    ''' <param name="dataSet">The DatSet object that is filled with data from the database</param>
    ''' <example>
    ''' <code>
    '''[VB]
    '''     Dim ds As iLotDataSet = New iLotDataSet()
    '''     Dim daiLot As iLotDataAdapter = New iLotDataAdapter()
    ''' 
    '''     daiLot.Fill(ds)
    ''' </code>
    ''' </example>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiLotDataAdapter.Fill
      ' A typed set goes straight to the typed overload. Any other DataSet gets a temporary
      ' iLotDataSet that is filled and then merged in, and the result is the temporary set's row
      ' count, which is the number of lots loaded.
      Me.iLotSet = TryCast(dataSet, iLotDataSet)
      If (Not (Me.iLotSet) Is Nothing) Then
        Return Me.Fill(Me.iLotSet)
      Else
        Me.iLotSet = New iLotDataSet()
        Me.Fill(Me.iLotSet)
        ' Merge copies the iLot table into the caller's set, matching tables by name.
        dataSet.Merge(Me.iLotSet)
        Return iLotSet.iLot.Rows.Count
      End If
    End Function

    ''' <summary>
    ''' Fills the provided DataSet with the page starting at startRow up for maxRows.
    ''' </summary>
    ''' <param name="dataSet">The DatSet object that is filled with data from the database</param>
    ''' <example>
    ''' <code>
    ''' [VB]
    '''     Dim daiLot As iLotDataAdapter = New iLotDataAdapter()
    '''     Dim ds As iLotDataSet = New iLotDataSet()
    ''' 
    '''     daiLot.FillPage(ds, 0, 10)
    ''' </code>
    ''' </example>
    Public Overridable Overloads Function FillPage(ByVal dataSet As iLotDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IiLotDataAdapter.FillPage


      ' startRow is zero-based. For example, startRow 20 and maxRows 10 loads rows 21 to 30 in
      ' LotID order. A negative maxRows loads every lot and ignores startRow.
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      Me.iLotSet = dataSet
      Try
            LoadChildIlot(startRow, maxRows)
            dataSet.AcceptChanges()
      Finally
            Cleanup()
      End Try

      Return Nothing
    End Function


    ''' <summary>
    ''' Counts every iLot row with a NOLOCK read, so uncommitted rows from other transactions can be
    ''' counted.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Int32 Implements IiLotDataAdapter.GetRecordCount
      Dim num As Int32

      Try
        InitializeMembers()
        num = GetInternalRecordCount()

      Finally
        Cleanup()
      End Try

      Return num
    End Function

    Private Function GetInternalRecordCount() As System.Int32
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      cmiLotSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iLot] WITH (NOLOCK) ", False)
      iLotSelect1 = cmiLotSelect1.FetchData()
      ' A DBNull result is mapped to a count of 0.
      If iLotSelect1.IsDBNull(0) Then
        recordCount = 0
      Else
        recordCount = iLotSelect1.GetInt32(0)
      End If

      iLotSelect1.Close()

      Return (recordCount)
    End Function


    ''' <summary>
    ''' The array is built once per instance, holding one Int64 parameter named LotID with no value,
    ''' and the same array is returned on each call. Setting its Value makes Fill(iLotDataSet) load
    ''' only that lot.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
      Dim factory As System.Data.Common.DbProviderFactory
      If Me.fillDataParameters Is Nothing Then
        factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
        Dim parameterLotID As System.Data.Common.DbParameter = factory.CreateParameter()

        parameterLotID.ParameterName = "LotID"
        parameterLotID.DbType = System.Data.DbType.Int64


        Me.fillDataParameters = New System.Data.Common.DbParameter() {parameterLotID}
      End If

      Return Me.fillDataParameters
    End Function


    ''' <summary>
    ''' CType throws InvalidCastException for a DataSet that is not an iLotDataSet; Nothing passes
    ''' the cast and reaches the ArgumentException branch.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiLotDataAdapter.Update

      Dim typedSet As iLotDataSet = CType(dataSet, iLotDataSet)
      InitializeMembers()
      Me.iLotSet = typedSet
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      If Not (Me.iLotSet Is Nothing) Then
        Try
          ' All row changes share this one transaction, so a failure on any row also undoes the
          ' rows before it.
          connDefault.BeginTransaction()
          Dim currentRow As iLotDataSet.iLotRow

          For Each currentRow In Me.iLotSet.iLot
            Me.rowiLot = currentRow

            ' Unchanged rows are skipped without any database access.
            If (Deklarit.Data.Helpers.IsRowChanged(rowiLot)) Then
              ' read data for row and set mode
              Me.ReadRowIlot()


              ' Added is tested first; deleted rows are recognized through the _Gxremove flag that
              ' ReadRowIlot sets, and every other changed row is an update.
              If (rowiLot.RowState = DataRowState.Added) Then
                InsertIlot()
              ElseIf (Me._Gxremove = True) Then
                Me.Delete()
              Else
                UpdateIlot()
              End If
            End If

          Next currentRow

          ' The commit comes before AcceptChanges, so on failure the dataset keeps its pending
          ' changes and the same Update can be retried.
          connDefault.Commit()
          dataSet.AcceptChanges()
        Catch e As Exception
        connDefault.Rollback()
          Throw e
        
        Finally

          Cleanup()

        End Try
      Else
        Cleanup()
        Throw New ArgumentException(resourceManager.GetString("nulldset"))
      End If
      Return 0
    End Function

    Private Sub LoadRowIlot()


      AddRowIlot()

    End Sub

    ''' <summary>
    ''' For modified or deleted rows, the description to compare is the Original version; an added
    ''' row has no Original version, so its current value is used. A deleted row's current values
    ''' cannot be read, so it is replaced by a copy built from its original values, which Delete
    ''' then uses for the key.
    ''' </summary>
    Private Sub ReadRowIlot()

      Gx_mode = Deklarit.Utils.Mode.FromRowState(rowiLot.RowState)
      If (rowiLot.RowState <> DataRowState.Added) Then
        m__LotDescriptionOriginal = rowiLot("LotDescription", DataRowVersion.Original)
      Else
        m__LotDescriptionOriginal = rowiLot("LotDescription")
      End If

      _Gxremove = (rowiLot.RowState = DataRowState.Deleted)
      If (_Gxremove) Then
        rowiLot = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowiLot)
      End If
    End Sub

    ''' <summary>
    ''' Looks up rowiLot's LotID and copies the stored columns into the row, setting RcdFound73 to 1
    ''' if found and 0 if not.
    ''' </summary>
    Private Sub GetByPrimaryKey()
      Dim ridbcmd As ReadWriteCommand
      Dim iReader As System.Data.IDataReader



      ridbcmd = connDefault.GetCommand("SELECT [LotID], [LotDescription] FROM [iLot] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
      ' The parameter is added only when the command has none yet, so it is never added twice.
      If (CType(ridbcmd, Command).IDbCommand.Parameters.Count = 0) Then
        CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(ridbcmd, Command).SetParameter(0, rowiLot("LotID"))
      iReader = ridbcmd.FetchData()


      If CType(ridbcmd, Command).HasMoreRows Then
        RcdFound73 = 1

        rowiLot("LotID") = dsDefault.Db.GetInt64(iReader, 0)
        rowiLot("LotDescription") = dsDefault.Db.GetString(iReader, 1)

        sMode73 = Gx_mode
        Gx_mode = System.Data.StatementType.Select
        Gx_mode = sMode73
      Else
        RcdFound73 = 0


      End If

      ' close data reader
      iReader.Close()

    End Sub

    ''' <summary>
    ''' Skipped for inserts. For an update or delete, it re-reads the row with UPDLOCK inside the
    ''' transaction, which holds the row until commit. It throws iLotDataLockedException if the
    ''' command reports a lock, and iLotDataChangedException if the row is gone or its description
    ''' differs. For example, if the dataset read 'A' and another user saved 'B', the comparison
    ''' fails and the whole Update rolls back.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyIlot()
      If (Gx_mode <> StatementType.Insert) Then
        Dim ridbcmd As ReadWriteCommand
        Dim iReader As System.Data.IDataReader


        ridbcmd = connDefault.GetCommand("SELECT [LotID], [LotDescription] FROM [iLot] WITH (UPDLOCK) WHERE [LotID] = @LotID ", False)
        If (CType(ridbcmd, Command).IDbCommand.Parameters.Count = 0) Then
          CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        CType(ridbcmd, Command).SetParameter(0, rowiLot("LotID"))
        iReader = ridbcmd.FetchData()

        If (CType(ridbcmd, Command).Locked) Then
          iReader.Close()
          Throw New iLotDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iLot")))
        End If

        ' OrElse keeps column 1 from being read when no row came back.
        If (Not (CType(ridbcmd, Command).HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(m__LotDescriptionOriginal, dsDefault.Db.GetString(iReader, 1)))) Then
          iReader.Close()
          Throw New iLotDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iLot")))
        End If

        iReader.Close()
      End If


    End Sub

    ''' <summary>
    ''' The concurrency check returns at once here because Gx_mode is Insert. iLotUpdating fires
    ''' before the SQL runs, so a handler's change to the row's description is what gets inserted.
    ''' </summary>
    Private Sub InsertIlot()
      CheckOptimisticConcurrencyIlot()
      AfterConfirmIlot()

      Dim ridbcmd As ReadWriteCommand

      ' The database assigns LotID. SCOPE_IDENTITY returns it as a decimal, which is converted and
      ' written back so the dataset row carries the stored key.
      ridbcmd = connDefault.GetCommand("INSERT INTO [iLot] ([LotDescription]) VALUES (@LotDescription); SELECT SCOPE_IDENTITY()", False)
      If (CType(ridbcmd, Command).IDbCommand.Parameters.Count = 0) Then
        CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotDescription", DbType.String, 50))
      End If
      CType(ridbcmd, Command).ErrorMask = CType(ridbcmd, Command).ErrorMask Or ErrorMask.Duplicate
      CType(ridbcmd, Command).SetParameter(0, rowiLot("LotDescription"))
      Dim reader As System.Data.IDataReader = ridbcmd.FetchData()

      ' return new Assigned ID value
      rowiLot.LotID = Convert.ToInt64(reader.GetDecimal(0))

      reader.Close()

      ' Call OnUpdated
      OniLotUpdated(New iLotEventArgs(rowiLot, StatementType.Insert))

      'End of Insert Mode
      EndLevelIlot()

    End Sub


    ''' <summary>
    ''' Only LotDescription is written, and the key goes into the WHERE clause. Parameter indexes 0
    ''' and 1 follow the order in which the parameters are added.
    ''' </summary>
    Private Sub UpdateIlot()
      CheckOptimisticConcurrencyIlot()
      AfterConfirmIlot()

      Dim ridbcmd As ReadWriteCommand

      ridbcmd = connDefault.GetCommand("UPDATE [iLot] SET [LotDescription]=@LotDescription  WHERE [LotID] = @LotID", False)
      If (CType(ridbcmd, Command).IDbCommand.Parameters.Count = 0) Then
        CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotDescription", DbType.String, 50))
        CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(ridbcmd, Command).SetParameter(0, rowiLot("LotDescription"))
      CType(ridbcmd, Command).SetParameter(1, rowiLot("LotID"))
      ridbcmd.ExecuteStmt()

      ' Call OnUpdated
      OniLotUpdated(New iLotEventArgs(rowiLot, StatementType.Update))

      'End of Update Mode
      EndLevelIlot()

    End Sub


    ''' <summary>
    ''' Gx_mode is set before the concurrency check so the check runs, and iLotUpdating handlers see
    ''' Delete.
    ''' </summary>
    Private Sub Delete()
      Gx_mode = StatementType.Delete
      CheckOptimisticConcurrencyIlot()
      AfterConfirmIlot()

      Dim ridbcmd As ReadWriteCommand

      ridbcmd = connDefault.GetCommand("DELETE FROM [iLot]  WHERE [LotID] = @LotID", False)
      If (CType(ridbcmd, Command).IDbCommand.Parameters.Count = 0) Then
        CType(ridbcmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(ridbcmd, Command).ErrorMask = CType(ridbcmd, Command).ErrorMask Or ErrorMask.ForeingKey
      CType(ridbcmd, Command).SetParameter(0, rowiLot("LotID"))
      ridbcmd.ExecuteStmt()

      ' A foreign-key failure is reported through ForeignKeyError. CheckDeleteErrorsIlot then
      ' finds which dependent table references the lot and throws that table's exception.
      If (ridbcmd.ForeignKeyError) Then
        CheckDeleteErrorsIlot()
      End If

      ' Call OnUpdated
      OniLotUpdated(New iLotEventArgs(rowiLot, StatementType.Delete))

      rowiLot.Delete()

      'End of Delete Mode
      sMode73 = Gx_mode
      Gx_mode = StatementType.Delete
      EndLevelIlot()
      Gx_mode = sMode73
    End Sub

    ''' <summary>
    ''' Probes three dependent tables in a fixed order for any row with this LotID: iItemCheckOut,
    ''' then iInventoryItemTracking, then iItemTracking. Each reader is closed before moving on, and
    ''' the first table with a match determines the exception. For example, a lot referenced only by
    ''' iItemTracking passes the first two probes and throws iItemTrackingInvalidDeleteException. If
    ''' no table matches, the method returns without throwing.
    ''' </summary>
    Private Sub CheckDeleteErrorsIlot()


      Dim checkCmd, checkCmd1, checkCmd4 As ReadWriteCommand
      Dim reader, reader2, reader4 As IDataReader


      checkCmd1 = connDefault.GetCommand("SELECT TOP 1 [ItemCheckOutID] FROM [iItemCheckOut] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
      If (CType(checkCmd1, Command).IDbCommand.Parameters.Count = 0) Then
        CType(checkCmd1, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(checkCmd1, Command).SetParameter(0, rowiLot("LotID"))
      reader2 = checkCmd1.FetchData()
      If (CType(checkCmd1, Command).HasMoreRows) Then
        reader2.Close()
        Throw New iItemCheckOutInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemCheckOut"))
      Else
        reader2.Close()
      End If
      checkCmd = connDefault.GetCommand("SELECT TOP 1 [InventoryItemTrackingID] FROM [iInventoryItemTracking] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
      If (CType(checkCmd, Command).IDbCommand.Parameters.Count = 0) Then
        CType(checkCmd, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(checkCmd, Command).SetParameter(0, rowiLot("LotID"))
      reader = checkCmd.FetchData()
      If (CType(checkCmd, Command).HasMoreRows) Then
        reader.Close()
        Throw New iInventoryItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iInventoryItemTracking"))
      Else
        reader.Close()
      End If
      checkCmd4 = connDefault.GetCommand("SELECT TOP 1 [ItemTrackingID] FROM [iItemTracking] WITH (NOLOCK) WHERE [LotID] = @LotID ", False)
      If (CType(checkCmd4, Command).IDbCommand.Parameters.Count = 0) Then
        CType(checkCmd4, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
      End If
      CType(checkCmd4, Command).SetParameter(0, rowiLot("LotID"))
      reader4 = checkCmd4.FetchData()
      If (CType(checkCmd4, Command).HasMoreRows) Then
        reader4.Close()
        Throw New iItemTrackingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "iItemTracking"))
      Else
        reader4.Close()
      End If

    End Sub


    Private Sub EndLevelIlot()
      IsModified = 0
    End Sub

    Private Sub ScanByLotID(ByVal startRow As Int32, ByVal maxRows As Int32)

      m_WhereString = " WHERE TM1.[LotID] = @LotID"

        ' A negative maxRows means no limit; startRow 0 uses TOP n, and any other start uses
        ' ROW_NUMBER paging.
        If (maxRows >= 0) Then
          If startRow = 0 Then

            scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString73 + "  FROM [iLot] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[LotID]"

          Else

            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString73 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LotID] ) AS DK_PAGENUM " + "  FROM [iLot] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " + (startRow + maxRows).ToString()
          End If

        Else
          scmdbuf = "SELECT " + m_SelectString73 + " FROM [iLot] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[LotID] "
        End If

        ' execute SELECT
        cmiLotSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (CType(cmiLotSelect4, Command).IDbCommand.Parameters.Count = 0) Then
          CType(cmiLotSelect4, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LotID", DbType.Int64))
        End If
        CType(cmiLotSelect4, Command).SetParameter(0, rowiLot("LotID"))
        iLotSelect4 = cmiLotSelect4.FetchData()

      ' ScanLoadIlot only ever sets RcdFound73 to 1, so it is cleared first to reflect whether the
      ' first fetch returned a row.
      Me.RcdFound73 = 0
      Me.ScanLoadIlot()
      LoadDataIlot(maxRows)

    End Sub

    Private Sub ScanStartIlot(ByVal startRow As Int32, ByVal maxRows As Int32)

      m_WhereString = ""

      ' For example, maxRows 5 with startRow 0 builds SELECT TOP 5, while maxRows -1 builds the
      ' unlimited ordered SELECT.
      If (maxRows >= 0) Then
        If startRow = 0 Then


          scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString73 + "  FROM [iLot] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[LotID]"

        Else

          ' ROW_NUMBER starts at 1, so startRow 5 with maxRows 10 gives BETWEEN 6 AND 15.
          scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString73 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LotID] ) AS DK_PAGENUM " + "  FROM [iLot] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
        End If

      Else
        scmdbuf = "SELECT " + m_SelectString73 + " FROM [iLot] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[LotID] "
      End If

      ' No parameters are bound here because this scan has no WHERE clause.
      cmiLotSelect4 = connDefault.GetCommand(scmdbuf, False)
        iLotSelect4 = cmiLotSelect4.FetchData()

      Me.RcdFound73 = 0
      Me.ScanLoadIlot()
      LoadDataIlot(maxRows)

    End Sub

    ''' <summary>
    ''' The result of Read becomes HasMoreRows, which ScanLoadIlot tests. At the end of the rows,
    ''' RcdFound73 stays 0, which ends LoadDataIlot's loop.
    ''' </summary>
    Private Sub ScanNextIlot()
      CType(cmiLotSelect4, Command).HasMoreRows = iLotSelect4.Read()
      Me.RcdFound73 = 0
      Me.ScanLoadIlot()

    End Sub


    ''' <summary>
    ''' Copies the reader's current row into rowiLot only while HasMoreRows is True; otherwise
    ''' rowiLot is left unchanged.
    ''' </summary>
    Private Sub ScanLoadIlot()


        Gx_mode = StatementType.Select

        If (CType(cmiLotSelect4, Command).HasMoreRows) Then
          RcdFound73 = 1

          rowiLot("LotID") = dsDefault.Db.GetInt64(iLotSelect4, 0)
          rowiLot("LotDescription") = dsDefault.Db.GetString(iLotSelect4, 1)

        End If

    End Sub


    Private Sub ScanEndIlot()


        ' close SELECT reader
        iLotSelect4.Close()

    End Sub

    ''' <summary>
    ''' A handler that throws from iLotUpdating stops the row before its SQL runs, and Update rolls
    ''' back the batch.
    ''' </summary>
    Private Sub AfterConfirmIlot()
      ' After Confirm Rules
      Me.OniLotUpdating(New iLotEventArgs(Me.rowiLot, Me.Gx_mode))
    End Sub


    ''' <summary>
    ''' The new row comes from the table but is not in it until AddRowIlot adds it.
    ''' </summary>
    Private Sub CreateNewRowIlot()
      Me.rowiLot = Me.iLotSet.iLot.NewiLotRow()
    End Sub

    ''' <summary>
    ''' BeginLoadData suspends notifications, index maintenance and constraints while rows are
    ''' added, and EndLoadData restores them. EnforceConstraints is saved before and written back
    ''' after.
    ''' </summary>
    Private Sub LoadChildIlot(ByVal startRow As Int32, ByVal maxRows As Int32)
	  Me.CreateNewRowIlot()
	  Dim enforcing As Boolean = Me.iLotSet.EnforceConstraints
	  Me.iLotSet.iLot.BeginLoadData()
	  Me.ScanStartIlot(startRow, maxRows)
	  Me.iLotSet.iLot.EndLoadData()
	  Me.iLotSet.EnforceConstraints = enforcing
    End Sub

    ''' <summary>
    ''' Copies rows from the open reader into the table, counting up to maxRows; a negative maxRows
    ''' never equals the count, so every row is read. Each pass adds the filled row, creates a fresh
    ''' one, and advances the reader. For example, with three rows and maxRows 2, two rows are added
    ''' and the third is read into a spare row that is never added.
    ''' </summary>
    Private Sub LoadDataIlot(ByVal maxRows As Int32)
      Dim iLotReturned As Int32 = 0
      If (Me.RcdFound73 <> 0) Then
        Me.ScanLoadIlot()
        Do While ((Me.RcdFound73 <> 0) And (iLotReturned <> maxRows))
          iLotReturned = (iLotReturned + 1)
          Me.LoadRowIlot()
          Me.CreateNewRowIlot()
          Me.ScanNextIlot()
        Loop
      End If
      ' RcdFound73 is set to 1 whenever rows were added, even though the loop ended with it at 0.
      If (iLotReturned > 0) Then
        Me.RcdFound73 = 1
      End If
      Me.ScanEndIlot()
      ' Points rowiLot at the last row in the table, which may be a row that was there before this
      ' load.
      If (Me.iLotSet.iLot.Count > 0) Then
        Me.rowiLot = Me.iLotSet.iLot(Me.iLotSet.iLot.Count - 1)
      End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByLotID in the same load-data and constraint handling that LoadChildIlot uses.
    ''' </summary>
    Private Sub LoadByLotID(ByVal startRow As Int32, ByVal maxRows As Int32)
	  Dim enforcing As Boolean = Me.iLotSet.EnforceConstraints
	  Me.iLotSet.iLot.BeginLoadData()
	  Me.ScanByLotID(startRow, maxRows)
	  Me.iLotSet.iLot.EndLoadData()
	  Me.iLotSet.EnforceConstraints = enforcing

	  If (Me.iLotSet.iLot.Count > 0) Then
		Me.rowiLot = Me.iLotSet.iLot(Me.iLotSet.iLot.Count - 1)
	  End If

    End Sub


    Private Sub AddRowIlot()

      Me.iLotSet.iLot.AddiLotRow(Me.rowiLot)
    End Sub

    ''' <summary>
    '''   Add a method to be known of updates
    ''' </summary>
    Public Event iLotUpdated As iLotUpdateEventHandler
    ''' <summary>
    ''' Raised after each statement succeeds but before commit, so a handler that throws rolls the
    ''' batch back.
    ''' </summary>
    Private Sub OniLotUpdated(ByVal e As iLotEventArgs)
        RaiseEvent iLotUpdated(Me, e)
    End Sub


    Public Event iLotUpdating As iLotUpdateEventHandler
    Private Sub OniLotUpdating(ByVal e As iLotEventArgs)
        RaiseEvent iLotUpdating(Me, e)
    End Sub


    ''' <summary>
    ''' Disposes the data store from InitializeMembers; the next public call builds a new one.
    ''' </summary>
    Protected Sub Cleanup()
      dsDefault.Dispose()

    End Sub


    ''' <summary>
    ''' Resets the per-call fields so values from an earlier call do not leak into this one.
    ''' </summary>
    Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance()
      resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

      RcdFound73 = 0
      scmdbuf = ""
      recordCount = 0
      Me._Gxremove = False
      Me.m__LotDescriptionOriginal = New Object()
      IsModified = 0
      m_WhereString = ""

      ' A transaction set through the property is kept, while otherwise the thread's named slot is
      ' read on every call. Assigning through the property clears the flag, so it is set back to
      ' True afterwards.
      If Transaction Is Nothing OrElse daTransactionFromSlot Then
        Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        daTransactionFromSlot = True
      End If

    End Sub

    ''' <summary>
    ''' Class representing the EventArgs for the iLotEventHandler
    ''' </summary>
    Public Class iLotEventArgs
      Inherits EventArgs

      ''' <summary>
      ''' For the iLotUpdating event, the statement type is the current Gx_mode; for iLotUpdated, it
      ''' is the statement that just ran.
      ''' </summary>
      Public Sub New(ByVal row As iLotDataSet.iLotRow, ByVal statementType As StatementType)
        Me.m_dataRow = row
        Me.m_statementType = statementType
      End Sub

      Public ReadOnly Property StatementType() As StatementType
        Get
          Return Me.m_statementType
        End Get
      End Property
      Private m_statementType As StatementType

      ''' <summary>
      ''' Handlers get the same row object the adapter writes from. Assigning a different row here
      ''' does not change what is written, because the adapter keeps using rowiLot.
      ''' </summary>
      Public Property Row() As iLotDataSet.iLotRow
        Get
          Return Me.m_dataRow
        End Get
        Set(ByVal Value As iLotDataSet.iLotRow)
          Me.m_dataRow = Value
        End Set
      End Property
      Private m_dataRow As iLotDataSet.iLotRow

    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, lotID) when no row has the requested key.
    ''' </summary>
    <System.Serializable>
    Public Class iLotNotFoundException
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
      
      ''' <summary>
      ''' Serialization constructor that the Serializable attribute requires, so the exception can
      ''' be rebuilt from serialized data.
      ''' </summary>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub
    End Class


    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <System.Serializable>
    Public Class iLotDataLockedException
      Inherits Deklarit.DataLockedException
      Public Sub New()
        MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
        MyBase.New(message)
      End Sub
      Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
      End Sub
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub
    End Class


    ''' <summary>
    ''' Thrown when the row is gone or its description no longer matches the value the dataset read.
    ''' </summary>
    <System.Serializable>
    Public Class iLotDataChangedException
      Inherits Deklarit.DataChangedException
      Public Sub New()
        MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
        MyBase.New(message)
      End Sub

      Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
      End Sub

      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub
    End Class


    ''' <summary>
    ''' Thrown by CheckDeleteErrorsIlot when iItemCheckOut still references the lot being deleted.
    ''' </summary>
    <System.Serializable>
    Public Class iItemCheckOutInvalidDeleteException
      Inherits Deklarit.InvalidDeleteException
      Public Sub New()
        MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
        MyBase.New(message)
      End Sub

      Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
      End Sub

      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub

    End Class


    ''' <summary>
    ''' Thrown by CheckDeleteErrorsIlot when iInventoryItemTracking still references the lot being
    ''' deleted.
    ''' </summary>
    <System.Serializable>
    Public Class iInventoryItemTrackingInvalidDeleteException
      Inherits Deklarit.InvalidDeleteException
      Public Sub New()
        MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
        MyBase.New(message)
      End Sub

      Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
      End Sub

      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub
    End Class


    ''' <summary>
    ''' Thrown by CheckDeleteErrorsIlot when iItemTracking still references the lot being deleted.
    ''' </summary>
    <System.Serializable>
    Public Class iItemTrackingInvalidDeleteException
      Inherits Deklarit.InvalidDeleteException
      Public Sub New()
        MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
        MyBase.New(message)
      End Sub

      Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
      End Sub

      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As _
         System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
      End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the iLotUpdating and iLotUpdated events.
    ''' </summary>
    Public Delegate Sub iLotUpdateEventHandler(ByVal sender As Object, ByVal e As iLotEventArgs)

End Class
