' Reads rows of the iItem table as a live IDataReader, or deletes rows matching a single Int64
' key, through the Deklarit DataStore layer on SQL Server. Every public Open or Delete method
' first runs init_reader. That call releases whatever the previous call left open, reloads the
' transaction and builds a fresh DataStore. The method then takes a connection tied to
' daCurrentTransaction, builds its command with one positional parameter and runs it. The
' transaction is either set through the Transaction property or picked up from the thread's named
' data slot in Initialize. A returned reader stays live until Close or Dispose on this instance,
' or the next Open or Delete call, releases the reader, connection and DataStore together.
Imports System.Threading
Imports Deklarit.Data
Public Class iItemDataReader
  Implements IDisposable

  ''' <summary>
  ''' Handed to GetReadWriteConnection on every call, and it picks the reader's CommandBehavior:
  ''' Nothing selects Configuration.ReaderCommandBehavior, anything else CommandBehavior.Default.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread data slot rather than the property setter;
  ''' while True, Initialize reloads the slot on every call, so a slot-derived transaction is
  ''' refreshed but an explicitly set one is kept.
  ''' </summary>
  Private daTransactionFromSlot As Boolean
  Private scmdbuf As String
  ''' <summary>
  ''' m_Disposed makes Dispose run its body once per init_reader cycle; m_Closed tells Dispose
  ''' whether iItemSelect9 still needs closing (False only after an Open variant has started).
  ''' </summary>
  Private m_Disposed, m_Closed As Boolean
  ''' <summary>
  ''' Recreated by every init_reader call and disposed by Cleanup; it supplies connections and typed
  ''' parameters.
  ''' </summary>
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  ''' <summary>
  ''' Command and reader shared by all six Open variants, so one instance holds at most one live
  ''' reader at a time.
  ''' </summary>
  Private cmiItemSelect9 As ReadWriteCommand
  Private iItemSelect9 As IDataReader
  ''' <summary>
  ''' Each Delete variant stores its command in its own field; none of these fields is read by
  ''' Dispose.
  ''' </summary>
  Private cmiItemDelete2 As ReadWriteCommand
  Private cmiItemDelete3 As ReadWriteCommand
  Private cmiItemDelete4 As ReadWriteCommand
  Private cmiItemDelete5 As ReadWriteCommand


  ''' <summary>
  ''' Common setup for every public query and delete. The order is release old resources, refresh
  ''' flags and transaction, then create the DataStore; reversing the first two would dispose the
  ''' new state.
  ''' </summary>
  Private Sub init_reader()

    ' Release the reader, connection and DataStore left by an earlier call on this instance.
    If dsDefault IsNot Nothing Then Dispose()

    ' Must run before the caller asks for a connection, because it may replace
    ' daCurrentTransaction from the thread slot.
    Initialize()

    ' Uses the same slot name that Initialize reads, with the SqlClient provider and the
    ' configured connection string.
    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    ' Initialize left m_Closed False; forcing it True means a Dispose before any reader exists
    ' skips the reader Close, and each Open variant sets it False again.
    m_Disposed = False
    m_Closed = True

  End Sub


  ''' <summary>
  ''' The setter clears daTransactionFromSlot, so a value set here survives Initialize; setting
  ''' Nothing makes Initialize consult the thread slot again.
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


  ''' <summary>
  ''' Returns every iItem row ordered by ItemID; the reader remains owned by this instance until
  ''' Close, Dispose or the next call here.
  ''' </summary>
  Public Function Open() As IDataReader

    init_reader()

    ' Marks the reader as needing a Close in Dispose; the Nothing check there covers a failure
    ' before ExecuteReader assigns it.
    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Every Open variant selects the same columns in the same order and differs only in its WHERE
    ' clause, so consumers can read any of them alike. NOLOCK lets the read see uncommitted rows.
    cmiItemSelect9 = connDefault.GetCommand( _
     "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    ' IIf yields an Object that is converted to CommandBehavior; inside a transaction the
    ' configured reader behavior is not applied.
    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function

  ''' <summary>
  ''' Same query as Open, filtered on ItemID; no matching row gives an empty reader, not an error.
  ''' </summary>
  Public Function OpenByItemID(ByVal itemID As Long _
    ) As IDataReader

    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemSelect9 = connDefault.GetCommand( _
      "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "WHERE TM1.[ItemID] = @ItemID " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    ' The parameter is added only when the command has none, so a command returned with its
    ' parameter already attached does not get a second one; SetParameter relies on it sitting at
    ' index 0.
    If cmiItemSelect9.IDbCommand.Parameters.Count = 0 Then _
      cmiItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@ItemID", _
        DbType.Int64))


    ' Binds by position, not by the name @ItemID.
    cmiItemSelect9.SetParameter(0, itemID)

    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function

  ''' <summary>
  ''' Filtered on CategoryID; same parameter handling as OpenByItemID.
  ''' </summary>
  Public Function OpenByCategoryID(ByVal categoryID As Long _
    ) As IDataReader

    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemSelect9 = connDefault.GetCommand( _
      "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "WHERE TM1.[CategoryID] = @CategoryID " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    If cmiItemSelect9.IDbCommand.Parameters.Count = 0 Then _
      cmiItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@CategoryID", _
        DbType.Int64))


    cmiItemSelect9.SetParameter(0, categoryID)

    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function

  ''' <summary>
  ''' Filtered on TaxID; same parameter handling as OpenByItemID.
  ''' </summary>
  Public Function OpenByTaxID(ByVal taxID As Long _
    ) As IDataReader

    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemSelect9 = connDefault.GetCommand( _
      "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "WHERE TM1.[TaxID] = @TaxID " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    If cmiItemSelect9.IDbCommand.Parameters.Count = 0 Then _
      cmiItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@TaxID", _
        DbType.Int64))


    cmiItemSelect9.SetParameter(0, taxID)

    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function

  ''' <summary>
  ''' Filtered on iSupplierCompanyID; same parameter handling as OpenByItemID.
  ''' </summary>
  Public Function OpenByiSupplierCompanyID(ByVal iSupplierCompanyID As Long _
    ) As IDataReader

    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemSelect9 = connDefault.GetCommand( _
      "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "WHERE TM1.[iSupplierCompanyID] = @iSupplierCompanyID " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    If cmiItemSelect9.IDbCommand.Parameters.Count = 0 Then _
      cmiItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@iSupplierCompanyID", _
        DbType.Int64))


    cmiItemSelect9.SetParameter(0, iSupplierCompanyID)

    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function

  ''' <summary>
  ''' Filtered on iManufacturerCompanyID; same parameter handling as OpenByItemID.
  ''' </summary>
  Public Function OpenByiManufacturerCompanyID(ByVal iManufacturerCompanyID As Long _
    ) As IDataReader

    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemSelect9 = connDefault.GetCommand( _
      "SELECT TM1.[ItemID], " + _
      "TM1.[ItemNo], " + _
      "TM1.[ItemBarcodeNo], " + _
      "TM1.[ItemAltNo], " + _
      "TM1.[ItemSupplierPartNo], " + _
      "TM1.[ItemDescription], " + _
      "TM1.[ItemCategoryNo], " + _
      "TM1.[ItemCheckoutLength], " + _
      "TM1.[ItemManufacturerCompanyName], " + _
      "TM1.[ItemSupplierCompanyName], " + _
      "TM1.[ItemTrackedBySerialNumber], " + _
      "TM1.[ItemTrackedByPallet], " + _
      "TM1.[ItemTrackedByLot], " + _
      "TM1.[ItemTrackedByDateCode], " + _
      "TM1.[ItemUserRequirementByPO], " + _
      "TM1.[ItemUserRequirementBySupplier], " + _
      "TM1.[ItemUserRequirementByCustomer], " + _
      "TM1.[ItemUnitOfMeasure], " + _
      "TM1.[ItemDimensionUnit], " + _
      "TM1.[ItemLength], " + _
      "TM1.[ItemWidth], " + _
      "TM1.[ItemHeight], " + _
      "TM1.[ItemWeightUnit], " + _
      "TM1.[ItemWeight], " + _
      "TM1.[ItemNotes], " + _
      "TM1.[ItemType], " + _
      "TM1.[ItemIsInactive], " + _
      "TM1.[TaxID], " + _
      "TM1.[CategoryID], " + _
      "TM1.[iManufacturerCompanyID] AS iManufacturerCompanyID, " + _
      "TM1.[iSupplierCompanyID] AS iSupplierCompanyID " + _
      "FROM [iItem] TM1 WITH (NOLOCK) " + _
      "WHERE TM1.[iManufacturerCompanyID] = @iManufacturerCompanyID " + _
      "ORDER BY TM1.[ItemID] ", _
      False)

    If cmiItemSelect9.IDbCommand.Parameters.Count = 0 Then _
      cmiItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@iManufacturerCompanyID", _
        DbType.Int64))


    cmiItemSelect9.SetParameter(0, iManufacturerCompanyID)

    iItemSelect9 = cmiItemSelect9.ExecuteReader( _
      IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, _
      CommandBehavior.Default))

    Return iItemSelect9

  End Function


  ''' <summary>
  ''' Runs a DELETE on iManufacturerCompanyID inside daCurrentTransaction when one is set, and
  ''' returns ExecuteStmt's Integer result. m_Closed stays True from init_reader, so a later Dispose
  ''' only closes the connection and disposes the DataStore.
  ''' </summary>
  Public Function DeleteByiManufacturerCompanyID(ByVal iManufacturerCompanyID As Long) As Integer

    init_reader()

    Dim al As Integer = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemDelete2 = connDefault.GetCommand( _
        "DELETE FROM [iItem]  " + _
        "WHERE [iManufacturerCompanyID] = @iManufacturerCompanyID", False)

    If cmiItemDelete2.IDbCommand.Parameters.Count = 0 Then _
      cmiItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@iManufacturerCompanyID", _
        DbType.Int64))

    cmiItemDelete2.SetParameter(0, iManufacturerCompanyID)

    ' al keeps its initial 0 only if this line is never reached; an exception from ExecuteStmt
    ' propagates and leaves the connection open until Close, Dispose or the next call.
    al = cmiItemDelete2.ExecuteStmt()

    Return al

  End Function


  ''' <summary>
  ''' Same pattern as DeleteByiManufacturerCompanyID, keyed on iSupplierCompanyID.
  ''' </summary>
  Public Function DeleteByiSupplierCompanyID(ByVal iSupplierCompanyID As Long) As Integer

    init_reader()

    Dim al As Integer = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemDelete3 = connDefault.GetCommand( _
        "DELETE FROM [iItem]  " + _
        "WHERE [iSupplierCompanyID] = @iSupplierCompanyID", False)

    If cmiItemDelete3.IDbCommand.Parameters.Count = 0 Then _
      cmiItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@iSupplierCompanyID", _
        DbType.Int64))

    cmiItemDelete3.SetParameter(0, iSupplierCompanyID)

    al = cmiItemDelete3.ExecuteStmt()

    Return al

  End Function


  ''' <summary>
  ''' Same pattern as DeleteByiManufacturerCompanyID, keyed on TaxID.
  ''' </summary>
  Public Function DeleteByTaxID(ByVal taxID As Long) As Integer

    init_reader()

    Dim al As Integer = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemDelete4 = connDefault.GetCommand( _
        "DELETE FROM [iItem]  " + _
        "WHERE [TaxID] = @TaxID", False)

    If cmiItemDelete4.IDbCommand.Parameters.Count = 0 Then _
      cmiItemDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@TaxID", _
        DbType.Int64))

    cmiItemDelete4.SetParameter(0, taxID)

    al = cmiItemDelete4.ExecuteStmt()

    Return al

  End Function


  ''' <summary>
  ''' Same pattern as DeleteByiManufacturerCompanyID, keyed on CategoryID.
  ''' </summary>
  Public Function DeleteByCategoryID(ByVal categoryID As Long) As Integer

    init_reader()

    Dim al As Integer = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmiItemDelete5 = connDefault.GetCommand( _
        "DELETE FROM [iItem]  " + _
        "WHERE [CategoryID] = @CategoryID", False)

    If cmiItemDelete5.IDbCommand.Parameters.Count = 0 Then _
      cmiItemDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
        "@CategoryID", _
        DbType.Int64))

    cmiItemDelete5.SetParameter(0, categoryID)

    al = cmiItemDelete5.ExecuteStmt()

    Return al

  End Function


  ''' <summary>
  ''' The nested Try/Finally blocks make the steps independent: the connection is closed even if the
  ''' reader Close throws, and Cleanup runs even if the connection Close throws. Fields are not
  ''' cleared, so the next init_reader still sees dsDefault; because m_Disposed is already True,
  ''' that Dispose call does nothing.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose

    If m_Disposed = False Then

      ' Set before any release work, so a second Dispose or Close on the same cycle is a no-op
      ' even if this one throws partway.
      m_Disposed = True

      Try

        If Not m_Closed AndAlso Not iItemSelect9 Is Nothing Then
          ' Flagged before Close so that a Close that throws is not retried by a later call.
          m_Closed = True
          Me.iItemSelect9.Close()
        End If

      Finally

        Try
          If connDefault IsNot Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try

      End Try

    End If

  End Sub


  ''' <summary>
  ''' Same as Dispose; the instance can be reused afterwards, because the next Open or Delete call
  ''' rebuilds everything through init_reader.
  ''' </summary>
  Public Sub Close()

    Dispose()

  End Sub


  ''' <summary>
  ''' Disposes only the DataStore; the reader and connection are handled by Dispose before this
  ''' runs.
  ''' </summary>
  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub


  ''' <summary>
  ''' Resets the state flags and decides which transaction the next connection uses.
  ''' </summary>
  Private Sub Initialize()

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""

    ' Example: with nothing set, Transaction is Nothing, so the slot is read and the flag set
    ' True; later calls keep rereading the slot. After the caller assigns tx, the flag is False
    ' and tx is non-Nothing, so this block is skipped and tx is kept.
    If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
      ' Assigning through the property clears daTransactionFromSlot, which is why the next line
      ' must restore it afterwards. An empty slot yields Nothing, meaning no transaction.
      Me.Transaction = Thread.GetData( _
                         Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName) _
                       )
      Me.daTransactionFromSlot = True
    End If

  End Sub

End Class
