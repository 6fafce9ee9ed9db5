' Reads the rows of the iInventoryItemTracking table that match one InventoryItemTrackingID into a
' typed dataset, with an optional filter, ordering and paging. Each keyed Fill or FillPage first
' resets working state in Initialize and takes a connection from the shared DataStore. It then
' stores the key in both the fill parameter array and AV8longInv and rebuilds the ORDER BY text
' from Order. executePrivate then builds the SELECT, reads each row into member fields and copies
' them into a new dataset row. The untyped DataSet overloads either forward to the typed ones or
' fill a temporary typed dataset and merge it in. The keyless overloads reuse the key last written
' to the fill parameter, and Cleanup disposes the DataStore after every call.
Option Strict On
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Globalization

Imports Deklarit.Data
Imports Deklarit.Utils
''' <summary>
''' Implements both the standard IDataAdapter contract and the table-specific adapter interface, so
''' callers can use either. Only the fill and count paths do real work; the schema, mapping and
''' update members return fixed values or throw.
''' </summary>
Public Class vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter
   Implements System.Data.IDataAdapter
   Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter
   
   ' ===================================================================================
   ' Methods used to convert a vwInventoryItemTrackingByInventoryItemTrackingIDDataSet to a 
   ' DataSet and vice-versa
   ' ===================================================================================


#Region "Class Variables"
   ''' <summary>
   ''' The typed dataset currently being filled. executePrivate and AddRowIinventoryitemtracking
   ''' both write into it, so it must be set before either runs.
   ''' </summary>
   Private vwInventoryItemTrackingByInventoryItemTrackingIDSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet
   
   ''' <summary>
   ''' Transaction handed to the DataStore when a connection is requested. It is either set by the
   ''' caller or taken from the thread's named data slot in Initialize.
   ''' </summary>
   Private daCurrentTransaction As IDbTransaction
   ''' <summary>
   ''' True when daCurrentTransaction came from the thread slot. Initialize then fetches it again on
   ''' the next call, while a transaction set through the Transaction property is kept.
   ''' </summary>
   Private daTransactionFromSlot As Boolean
   ''' <summary>
   ''' Raw filter text as given to the Filter property, returned unchanged by its getter.
   ''' </summary>
   Private filterCondition As String
   ''' <summary>
   ''' SQL fragment built from filterCondition and placed between WHERE and the key condition. It
   ''' stays Nothing until Filter is set, and VB concatenation treats Nothing as an empty string.
   ''' </summary>
   Private filterString As String
   Private filterStringCond As String
   ''' <summary>
   ''' ORDER BY clause built from Order with each attribute in its own direction, used by every
   ''' select built in executePrivate.
   ''' </summary>
   Private orderString As String
   ''' <summary>
   ''' Same clause as orderString with every direction inverted, rebuilt on each fill.
   ''' </summary>
   Private reverseOrderString As String
   ''' <summary>
   ''' Backing list for Order, holding OrderAttribute entries in priority order.
   ''' </summary>
   Private orderArray As ArrayList
   
   ''' <summary>
   ''' Lazily created one-element parameter array whose Value holds the key of the last keyed call.
   ''' The keyless Fill and FillPage overloads read the key back from it.
   ''' </summary>
   Private fillDataParameters() As DbParameter
   
   'Output Cursors
   
   Private rowiInventoryItemTracking As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet.iInventoryItemTrackingRow
   ''' <summary>
   ''' Result of the last count query, reset to 0 by Initialize.
   ''' </summary>
   Private m_RecordCount As Integer
   
   
   ''' <summary>
   ''' Quantity and CheckOutQuantity are read as 32-bit values, unlike the 64-bit ID columns.
   ''' </summary>
   Private m_Quantity As Int32
   Private m_CheckOutQuantity As Int32
   
   
   ' ==========================================================================
   ' Method parameter variables
   ' ==========================================================================
   Private AV8longInv As Int64
   ' ==========================================================================
   
   Private m_InventoryItemTrackingID As Int64
   ''' <summary>
   ''' Member fields holding the columns of the current reader row. Each has a matching IsNull flag
   ''' that decides whether the dataset gets the value or DBNull.
   ''' </summary>
   Private m_InventoryID As Int64
   Private m_PalletID As Int64
   Private m_LotID As Int64
   
   ''' <summary>
   ''' SQL text of the last command built, kept so a maintainer can inspect what was sent.
   ''' </summary>
   Private scmdbuf As String
   ''' <summary>
   ''' WHERE clause shared by all three select forms in executePrivate.
   ''' </summary>
   Private m_WhereString As String
   ''' <summary>
   ''' Separator chosen in the paging branch from the content of m_WhereString.
   ''' </summary>
   Private sWhereSep As String
   
   ' ==========================================================================
   ' Member Variables
   ' ==========================================================================
    
   Private m__InventoryItemTrackingIDIsNull As Boolean
   ''' <summary>
   ''' Set by the Db getters for each column read. A True flag makes the dataset column receive
   ''' DBNull instead of the member value.
   ''' </summary>
   Private m__InventoryIDIsNull As Boolean
   Private m__QuantityIsNull As Boolean
   Private m__CheckOutQuantityIsNull As Boolean
   Private m__SerialNumberIsNull As Boolean
   Private m__PalletIDIsNull As Boolean
   Private m__LotIDIsNull As Boolean
   Private m__DateCodeIsNull As Boolean
   
   ' Strings do not have a null so need to initialize them with the null value
   Private m_SerialNumber As String
   Private m_DateCode As String
   
#End Region
   
#Region "Instance Variables"
   ''' <summary>
   ''' Data store built once in the constructor and used for connections, parameters and typed
   ''' column reads. Cleanup disposes it at the end of each public call.
   ''' </summary>
   Private dsDefault As DataStore
   ''' <summary>
   ''' Both resource managers are assigned in Initialize on every fill.
   ''' </summary>
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager

   'Connections
   Private connDefault As ReadWriteConnection

   'Select Cursors
   ' ==========================================================================
   ' DataCommand methods: Used to manipulate data in the database
   ' ==========================================================================
   Private cmiInventoryItemTrackingSelect1 As ReadWriteCommand
   Private iInventoryItemTrackingSelect1 As IDataReader
   ''' <summary>
   ''' Command and reader pair for the row select in executePrivate.
   ''' </summary>
   Private cmiInventoryItemTrackingSelect2 As ReadWriteCommand
   Private iInventoryItemTrackingSelect2 As IDataReader

#End Region
'=================================================================================
   ' Public Class Variables
'=================================================================================
   Public Class OrderAttribute
      Public OrderAttributeName As vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String 
      
      Public Sub New(orderAttributeName As vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Attribute, orderAttributeAscending As Boolean)
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = orderAttributeAscending
         ' The enum ordinal indexes attributeNames, so Attribute.LotID (6) gives "TM1.[LotID]".
         Me.OrderAttributeString = vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
      End Sub
      
      ''' <summary>
      ''' Shorthand for an ascending sort on the given attribute.
      ''' </summary>
      Public Sub New(orderAttributeName As vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Attribute)
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = True
         Me.OrderAttributeString = vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
      End Sub
   End Class
   
   '=====================================================================================
   ' Attribute Names
   '=====================================================================================
   Private Shared attributeNames() As String = { "TM1.[InventoryItemTrackingID]", "TM1.[InventoryID]", "TM1.[Quantity]", "TM1.[CheckOutQuantity]", "TM1.[SerialNumber]", "TM1.[PalletID]", "TM1.[LotID]", "TM1.[DateCode]" }
   ''' <summary>
   ''' The ordinals of these members index attributeNames directly, so the two lists must stay in
   ''' the same order and have the same length.
   ''' </summary>
   Public Enum Attribute
      InventoryItemTrackingID
      InventoryID
      Quantity
      CheckOutQuantity
      SerialNumber
      PalletID
      LotID
      DateCode
   End Enum
   
   ''' <summary>
   ''' Builds the DataStore for a SQL Server handler with the SqlClient provider, the configured
   ''' connection string and the transaction slot name. It then installs the default order of
   ''' InventoryItemTrackingID ascending.
   ''' </summary>
   Public Sub New()
      MyBase.New
      dsDefault = New DataStore( New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
      Init_order_Iinventoryitemtracking()
      ' These are computed here and then recomputed in each keyed Fill and FillPage, so later
      ' changes to Order still take effect.
      orderString = GetOrderString(Order, true)
      reverseOrderString = GetOrderString(Order, false)
   End Sub

   ''' <summary>
   ''' Setting a transaction here marks it as caller-owned. Initialize then keeps it instead of
   ''' replacing it with the one in the thread slot.
   ''' </summary>
   Public Property Transaction() As IDbTransaction
      Get
         Return daCurrentTransaction
      End Get
      Set
            daCurrentTransaction = Value
            ' Clearing the flag after the assignment is what lets Initialize tell a caller's
            ' transaction from one it fetched itself.
            daTransactionFromSlot = False
      End Set
   End Property
   
   ''' <summary>
   ''' The list is used by reference, so adding or removing entries changes the ORDER BY of the next
   ''' fill.
   ''' </summary>
   Public Property Order() As ArrayList
      Get
         Return orderArray
      End Get
      Set
            orderArray = Value
      End Set
   End Property
   
   ' ===========================================================================
   ' Returns a orderby (only) string from the Order property
   ' ===========================================================================
   Public Overloads Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
      Const ORDERPRE As String = " ORDER BY "

      Dim result As String = ""
      Dim preOrder As String = ""
      ' An empty list yields an empty string, leaving the select unordered.
      If (ListOrder.Count > 0) Then preOrder = ORDERPRE
      ' With one ascending ID entry, AscendingOrder True gives " ORDER BY
      ' TM1.[InventoryItemTrackingID]" and False gives the same text plus " DESC". A second entry
      ' is appended after ",  ".
      For Each anOrderAtribute As OrderAttribute In ListOrder
         If (anOrderAtribute.OrderAttributeAscending = AscendingOrder) Then
            result = result + preOrder + " " + anOrderAtribute.OrderAttributeString
         Else 
            result = result + preOrder + " " + anOrderAtribute.OrderAttributeString + " DESC"
         End If
         ' After the first attribute, the prefix becomes a comma so the keyword appears only once.
         preOrder = ", "
      Next anOrderAtribute
      Return result
   End Function
   
   
   ' ===========================================================================
   ' IDataAdapter Implementation

   ' We dont really need these so I will leave them unimplemented (just the set)
   Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
      Get
         ' Fixed value; the setter discards any assignment.
         Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(Value as MissingMappingAction)
         ' NOP
      End Set
   End Property
   
   Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
      Get
         Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(Value as MissingSchemaAction)
         ' NOP
      End Set
   End Property
   
   ''' <summary>
   ''' A new empty collection is returned on each read, so any mappings added to it are lost.
   ''' </summary>
   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
      Get
         Dim tableMappingsV As DataTableMappingCollection = New DataTableMappingCollection()
         Return tableMappingsV
      End Get
   End Property
   
   ''' <summary>
   ''' Returns the tables already in the dataset as an array and adds no schema. A dataset with no
   ''' tables yields a zero-length array, since the upper bound is -1.
   ''' </summary>
   Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
      Dim res As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
      dataSet.Tables.CopyTo(res, 0)
      Return res
   End Function
   
   ' We dont do updates this way (use the Update methods)
   Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update
      ' Always throws, whatever dataset is passed.
      Throw New InvalidOperationException()
   End Function

   ''' <summary>
   ''' Creates the single Int64 parameter on first use and returns the same array afterwards.
   ''' SetFillParameters therefore writes into the instance callers already hold.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
      If (fillDataParameters Is Nothing) Then
         Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")


         Dim aLongInventoryItemTrackingID As DbParameter = factory.CreateParameter()
         aLongInventoryItemTrackingID.ParameterName = "longInventoryItemTrackingID"
         aLongInventoryItemTrackingID.DbType = DbType.Int64
         Me.fillDataParameters = New DbParameter() {aLongInventoryItemTrackingID}
      End If
      Return fillDataParameters
   End Function

   ''' <summary>
   ''' Stores the key into the shared parameter so that the keyless Fill and FillPage overloads can
   ''' replay it.
   ''' </summary>
   Private Sub SetFillParameters(longInventoryItemTrackingID As Int64) 
      If (fillDataParameters Is Nothing) Then
         GetFillParameters()
      End If
      fillDataParameters(0).Value = longInventoryItemTrackingID
   End Sub

   ' ===========================================================================
   ' Fill method. Use this instead of the IDataAdapter implementation (Dataset versions)
   ' ===========================================================================
   Public Overridable Overloads Function Fill(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, longInventoryItemTrackingID As Int64) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Fill
      ' Initialize class attributes (use the same ones that the DAC has)
      Initialize()

      ' The connection is requested after Initialize, so it uses the transaction Initialize may
      ' just have taken from the thread slot.
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' The dataset must be stored before executePrivate, because row creation and adding go
      ' through this field.
      Me.vwInventoryItemTrackingByInventoryItemTrackingIDSet = dataSet
      SetFillParameters(longInventoryItemTrackingID)
      
      ' ==========================================================================
      ' Method parameter assignment
      ' ==========================================================================
      AV8longInv = longInventoryItemTrackingID
   
      ' ==========================================================================
      ' Ordering
      ' ==========================================================================
      orderString = GetOrderString(Order, true)
      reverseOrderString = GetOrderString(Order, false)
      
      ' Counting rows before and after makes the result the number added, not the table total. For
      ' example, 3 existing rows and 1 match returns 1.
      Dim rowsBefore As Integer = dataSet.iInventoryItemTracking.Rows.Count
      Try
         ' Start row 0 and max rows -1 take the unpaged branch of executePrivate and read every
         ' matching row.
         executePrivate(0, -1)
      Finally
         ' Cleanup runs in Finally, so the DataStore is disposed even when the query throws.
         Cleanup()
      End Try
      Return dataSet.iInventoryItemTracking.Rows.Count - rowsBefore
   End Function
   
   ''' <summary>
   ''' Paged variant of the keyed Fill; startRow is zero-based and maxRows caps the rows added.
   ''' </summary>
   Public Overridable Overloads Function FillPage(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, longInventoryItemTrackingID As Int64, startRow As Integer, maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.FillPage
      ' Initialize class attributes (use the same ones that the DAC has)
      Initialize()

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      Me.vwInventoryItemTrackingByInventoryItemTrackingIDSet = dataSet
      SetFillParameters(longInventoryItemTrackingID)
      
      ' ==========================================================================
      ' Method parameter assignment
      ' ==========================================================================
      AV8longInv = longInventoryItemTrackingID
      
      ' ==========================================================================
      ' Ordering
      ' ==========================================================================
      orderString = GetOrderString(Order, true)
      reverseOrderString = GetOrderString(Order, false)
      
      Try
         executePrivate(startRow, maxRows)
      Finally
         Cleanup()
      End Try
      ' Returns 0 whatever number of rows the page added.
      Return 0
   End Function
   
   ''' <summary>
   ''' The count uses Filter and the key. Order and paging have no effect on it.
   ''' </summary>
   Public Overridable Function GetRecordCount(longInventoryItemTrackingID As Int64) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.GetRecordCount
      Dim result As Integer
      Try
         ' Storing the key here also makes it the key replayed by the keyless Fill overloads.
         SetFillParameters(longInventoryItemTrackingID)
         result = GetInternalRecordCount(longInventoryItemTrackingID)
      Finally
         Cleanup()
      End Try
      Return result
   End Function

   ''' <summary>
   ''' Builds and runs the count query with the same filter and key condition as executePrivate but
   ''' without ordering or paging. A NULL result is read as 0.
   ''' </summary>
   Private Function GetInternalRecordCount(longInventoryItemTrackingID As Int64) As Integer
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' The key is compared through a parameter, while filterString is concatenated into the SQL
      ' text as is.
      scmdbuf = "SELECT COUNT(*) FROM [iInventoryItemTracking] TM1" +  _
                     " WHERE " + filterString + "  [InventoryItemTrackingID] = @longInventoryItemTrackingID" + _
                        "  "

      cmiInventoryItemTrackingSelect1 = connDefault.GetCommand( scmdbuf, False)

      ' The parameter is added only when the command has none, so a command that already carries
      ' one does not get a duplicate.
      If (cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Count = 0) Then
         cmiInventoryItemTrackingSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", System.Data.DbType.Int64))
      End If
      
      
      
      cmiInventoryItemTrackingSelect1.SetParameter( 0, longInventoryItemTrackingID)
      ' ORs in the NoResultsAllowed flag, keeping any bits already in the mask.
      cmiInventoryItemTrackingSelect1.ErrorMask = cmiInventoryItemTrackingSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoResultsAllowed
      iInventoryItemTrackingSelect1 = cmiInventoryItemTrackingSelect1.FetchData()
      ' Fetch the row and bind to the fields (columns) of the row.
      If iInventoryItemTrackingSelect1.IsDBNull(0) Then
         m_RecordCount = 0 
      Else 
         m_RecordCount = iInventoryItemTrackingSelect1.GetInt32(0)
      End If
      ' The reader is closed before returning so the connection is free for the next command.
      iInventoryItemTrackingSelect1.Close()
      Return m_RecordCount
   End Function
   ' ===========================================================================
   ' Public IDataAdapter Methods
   ' ===========================================================================
   Public Overridable Overloads Function Fill(dataSet As DataSet) As Integer
      '**********************************************************************
      ' By trying to down cast the dataset to a POLT Dataset, the ADO.
      'NET Framework, will generate the selects to insert the results in
      ' the table that needs them. In other words, a Fill with a
      ' table_a_da and a dataSet of type table_a_Dataset will cause a select 
      ' of table_a to insert in the table table_a (and no other table).
      '**********************************************************************
      vwInventoryItemTrackingByInventoryItemTrackingIDSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryItemTrackingIDDataSet)
      ' A typed dataset is filled in place. Any other DataSet is filled through a temporary typed
      ' dataset whose tables are then merged in.
      If (Not vwInventoryItemTrackingByInventoryItemTrackingIDSet Is Nothing) Then
         ' The typed keyless overload needs fillDataParameters to exist already, otherwise it
         ' throws ArgumentException.
         Return Fill(vwInventoryItemTrackingByInventoryItemTrackingIDSet)
      Else 
         ' The cast failed (we got a regular dataset) create
         ' a new local IDataSet, later will merge its contents
         ' into the dataSet object
         vwInventoryItemTrackingByInventoryItemTrackingIDSet = New vwInventoryItemTrackingByInventoryItemTrackingIDDataSet()
         Fill(vwInventoryItemTrackingByInventoryItemTrackingIDSet)
         ' Merge the contents
         dataSet.Merge(vwInventoryItemTrackingByInventoryItemTrackingIDSet)
         ' In the merge path the result is the temporary table's row count, not the number of rows
         ' the target gained from Merge.
         Return vwInventoryItemTrackingByInventoryItemTrackingIDSet.iInventoryItemTracking.Rows.Count
      End If
   End Function
   
   ' Interface declaration needed.
   Private Function IDataAdapter_Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill
      ' Use above function
      Return Fill(dataSet)
   End Function
   
   ''' <summary>
   ''' Same routing for the adapter interface's untyped Fill.
   ''' </summary>
   Private Function IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter_Fill(dataSet As DataSet) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Fill
      ' Use above function
      Return Fill(dataSet)
   End Function
   
   ''' <summary>
   ''' Paged version of the untyped Fill, with the same typed-or-merge split.
   ''' </summary>
   Public Overridable Overloads Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.FillPage
      '**********************************************************************
      ' By trying to down cast the dataset to a POLT Dataset, the ADO.
      'NET Framework, will generate the selects to insert the results in
      ' the table that needs them. In other words, a Fill with a
      ' table_a_da and a dataSet of type table_a_Dataset will cause a select 
      ' of table_a to insert in the table table_a (and no other table).
      '**********************************************************************
      vwInventoryItemTrackingByInventoryItemTrackingIDSet = TryCast(dataSet, vwInventoryItemTrackingByInventoryItemTrackingIDDataSet)
      If (Not vwInventoryItemTrackingByInventoryItemTrackingIDSet Is Nothing) Then
         ' The page is written straight into the caller's typed dataset.
         Return FillPage(vwInventoryItemTrackingByInventoryItemTrackingIDSet, startRow, maxRows)
      Else 
         ' The cast failed (we got a regular dataset) create
         ' a new local IDataSet, later will merge its contents
         ' into the dataSet object
         vwInventoryItemTrackingByInventoryItemTrackingIDSet = New vwInventoryItemTrackingByInventoryItemTrackingIDDataSet()
         ' The page is read into a fresh typed dataset, and only its contents reach the caller's
         ' DataSet through Merge.
         FillPage(vwInventoryItemTrackingByInventoryItemTrackingIDSet, startRow, maxRows)
         ' Merge the contents
         dataSet.Merge(vwInventoryItemTrackingByInventoryItemTrackingIDSet)
         ' Returns 0 in the merge path too, whatever number of rows were merged.
         Return 0
      End If
   End Function
   
   ''' <summary>
   ''' Replays the key stored in the fill parameter from an earlier keyed call. A stored value of 42
   ''' is turned to "42" and parsed back to 42.
   ''' </summary>
   Public Overridable Overloads Function Fill(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Fill
      ' The array exists only after GetFillParameters or a keyed call. Without it there is no key
      ' and ArgumentException is thrown.
      If ( Not fillDataParameters Is Nothing ) Then
         Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
      Else 
         Throw New ArgumentException()
      End If
      Return 0
   End Function
   
   ''' <summary>
   ''' Paged counterpart that replays the stored key in the same way.
   ''' </summary>
   Public Overridable Overloads Function FillPage(dataSet As vwInventoryItemTrackingByInventoryItemTrackingIDDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.FillPage
      If ( Not fillDataParameters Is Nothing ) Then
         FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
      Else 
         Throw New ArgumentException()
      End If
      Return 0
   End Function
   
   ' ===========================================================================
   ' Execute must be implemented here
   ' ===========================================================================
   Public Sub executePrivate (startRow As Integer, maxRows As Integer)
      ' filterString sits before the key condition, so it must yield valid SQL in that spot.
      m_WhereString = " WHERE " + filterString + "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"

       If ( maxRows >= 0 ) Then
         If (startRow = 0) Then
            ' Start row 0 needs no window. With maxRows 10 the query becomes SELECT TOP 10 with
            ' the normal ORDER BY.
            scmdbuf = "SELECT TOP " + maxRows.ToString() +  "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode]" +  "  FROM [iInventoryItemTracking] TM1" +  m_WhereString + orderString + ""
         Else 
            If (String.Compare(m_WhereString.TrimEnd(" "C), "".TrimEnd(" "C), False, CultureInfo.CurrentCulture) = 0) Then
               sWhereSep = " WHERE "
            Else 
               sWhereSep = " AND "
            End If

         
            ' Numbers rows by orderString and keeps positions startRow+1 through startRow+maxRows;
            ' startRow 20 and maxRows 10 gives BETWEEN 21 AND 30. SQL Server needs an ORDER BY
            ' inside OVER, so this branch relies on Order holding at least one entry.
            scmdbuf = " SELECT * FROM ( " + _
               "SELECT"  +  "  TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode]" + ", ROW_NUMBER() OVER " +             " ( " + orderString + " ) AS DK_PAGENUM  " +               " FROM [iInventoryItemTracking]" +  " TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " +              (startRow + maxRows).ToString()
         End If
      Else 
         ' Unpaged form, used when maxRows is negative, as in the keyed Fill.
         scmdbuf = "SELECT TM1.[InventoryItemTrackingID], TM1.[InventoryID], TM1.[Quantity], TM1.[CheckOutQuantity], TM1.[SerialNumber], TM1.[PalletID], TM1.[LotID], TM1.[DateCode]" +  " FROM [iInventoryItemTracking] TM1" +  m_WhereString + orderString + " "
      End If

      ' The parameter setup mirrors the count query. The key comes from AV8longInv, which the
      ' keyed fills set after Initialize has reset it to 0.
      cmiInventoryItemTrackingSelect2 = connDefault.GetCommand(scmdbuf, False)
      If (cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Count = 0) Then
         cmiInventoryItemTrackingSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", System.Data.DbType.Int64))
      End If
      cmiInventoryItemTrackingSelect2.SetParameter( 0, AV8longInv)
      cmiInventoryItemTrackingSelect2.ErrorMask = cmiInventoryItemTrackingSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoResultsAllowed
      iInventoryItemTrackingSelect2 = cmiInventoryItemTrackingSelect2.FetchData()
      Dim i As Integer = 0
      ' The counter stops the loop once maxRows rows have been added. With maxRows -1 it never
      ' matches, so all rows are read, and with maxRows 0 no row is added.
      While (cmiInventoryItemTrackingSelect2.HasMoreRows AndAlso i <> maxRows )
        
         ' Fetch the row and bind to the fields (columns) of the row.
         m_InventoryItemTrackingID = dsDefault.Db.GetInt64( iInventoryItemTrackingSelect2, 0, m__InventoryItemTrackingIDIsNull)
         ' Each getter returns the column value and sets the matching IsNull flag by reference.
         ' Column ordinals 0 to 7 follow the SELECT list order.
         m_InventoryID = dsDefault.Db.GetInt64( iInventoryItemTrackingSelect2, 1, m__InventoryIDIsNull)
         m_Quantity = dsDefault.Db.GetInt32( iInventoryItemTrackingSelect2, 2, m__QuantityIsNull)
         m_CheckOutQuantity = dsDefault.Db.GetInt32( iInventoryItemTrackingSelect2, 3, m__CheckOutQuantityIsNull)
         m_SerialNumber = dsDefault.Db.GetString( iInventoryItemTrackingSelect2, 4, m__SerialNumberIsNull)
         m_PalletID = dsDefault.Db.GetInt64( iInventoryItemTrackingSelect2, 5, m__PalletIDIsNull)
         m_LotID = dsDefault.Db.GetInt64( iInventoryItemTrackingSelect2, 6, m__LotIDIsNull)
         m_DateCode = dsDefault.Db.GetString( iInventoryItemTrackingSelect2, 7, m__DateCodeIsNull)
         ' Add a new row to the data set
         rowiInventoryItemTracking = vwInventoryItemTrackingByInventoryItemTrackingIDSet.iInventoryItemTracking.NewiInventoryItemTrackingRow()
        
         ' Populate the row with values
         rowiInventoryItemTracking("InventoryItemTrackingID") = IIf(m__InventoryItemTrackingIDIsNull, Convert.DBNull, m_InventoryItemTrackingID)
         ' IIf evaluates both branches, but only the flag decides whether the column gets DBNull
         ' or the member value.
         rowiInventoryItemTracking("InventoryID") = IIf(m__InventoryIDIsNull, Convert.DBNull, m_InventoryID)
         rowiInventoryItemTracking("Quantity") = IIf(m__QuantityIsNull, Convert.DBNull, m_Quantity)
         rowiInventoryItemTracking("CheckOutQuantity") = IIf(m__CheckOutQuantityIsNull, Convert.DBNull, m_CheckOutQuantity)
         rowiInventoryItemTracking("SerialNumber") = IIf(m__SerialNumberIsNull, Convert.DBNull, m_SerialNumber)
         rowiInventoryItemTracking("PalletID") = IIf(m__PalletIDIsNull, Convert.DBNull, m_PalletID)
         rowiInventoryItemTracking("LotID") = IIf(m__LotIDIsNull, Convert.DBNull, m_LotID)
         rowiInventoryItemTracking("DateCode") = IIf(m__DateCodeIsNull, Convert.DBNull, m_DateCode)

         ' The row goes into the table before Read advances the reader, so every fetched row is
         ' kept.
         AddRowIinventoryitemtracking()
         i = i + 1
           ' Read moves to the next row and its result updates the loop condition.
           cmiInventoryItemTrackingSelect2.HasMoreRows = iInventoryItemTrackingSelect2.Read()
      End While
      ' The reader is closed before Cleanup disposes the store.
      iInventoryItemTrackingSelect2.Close()
      ' Everything finished ok
      Cleanup()

   End Sub
   
   ' ===========================================================================
   ' Protected Class Methods to be overriden by the business class and/or logicalUnit
   ' ===========================================================================
   Protected Sub Cleanup() 
      ' All data stores to clean up should be called here
      dsDefault.Dispose()
   End Sub
   
   ' ===========================================================================
   ' Dataset handling methods CREATED
   ' ===========================================================================
   Private Sub AddRowIinventoryitemtracking()
      ' After AcceptChanges the row is in the Unchanged state, so the filled data does not show as
      ' pending inserts.
      vwInventoryItemTrackingByInventoryItemTrackingIDSet.iInventoryItemTracking.AddiInventoryItemTrackingRow(rowiInventoryItemTracking)
      rowiInventoryItemTracking.AcceptChanges()
   End Sub
   
   ' ===========================================================================
   ' Filter Management
   ' ===========================================================================
   Public Property Filter() As String Implements IvwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Filter
      Get
         Return filterCondition
      End Get
      Set(ByVal Value As String)
         filterCondition = Value
         filterString = QueryHelper.AddFilterString(filterCondition)
      End Set
   End Property
   
   ''' <summary>
   ''' Default ordering of InventoryItemTrackingID ascending, installed once in the constructor.
   ''' </summary>
   Private Sub Init_order_Iinventoryitemtracking()
      Order = New ArrayList()
      Order.Add(New vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.OrderAttribute(Attribute.InventoryItemTrackingID, True))
   End Sub
   
   ''' <summary>
   ''' Maps an Attribute to its qualified column text through its ordinal, the same lookup
   ''' OrderAttribute uses.
   ''' </summary>
   Public Shared Function GetAttributeName(attribute As vwInventoryItemTrackingByInventoryItemTrackingIDDataAdapter.Attribute) As String
      Return attributeNames(CInt(attribute))
   End Function
   
   ''' <summary>
   ''' Resets the per-call working state before a fill. If no transaction is set, or the current one
   ''' came from the thread slot, it takes the transaction stored in the thread's named data slot.
   ''' </summary>
   Private Sub Initialize() 
      ' Initialize Resource Managers
      resourceManager = Deklarit.Utils.ResourceManager.Instance
      ' A new resource manager for the "Tables" resources of the executing assembly is created on
      ' every fill.
      resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

      
      ' ==========================================================================
      ' Method parameter variables
      ' ==========================================================================
      AV8longInv = 0
      
      ' ==========================================================================
      ' Variable initialization
      ' ==========================================================================
      scmdbuf = ""
      ' These resets keep values from a previous fill from leaking into the next one.
      m_WhereString = ""
      m_RecordCount = 0 
      sWhereSep= ""
            
      ' Every IsNull flag starts False and every value starts at 0 or an empty string before the
      ' first row is read.
      m__InventoryItemTrackingIDIsNull = false 
      m_InventoryItemTrackingID = 0
      m__InventoryIDIsNull = false 
      m_InventoryID = 0
      m__QuantityIsNull = false 
      m_Quantity = 0
      m__CheckOutQuantityIsNull = false 
      m_CheckOutQuantity = 0
      m__SerialNumberIsNull = false 
      m_SerialNumber = ""
      m__PalletIDIsNull = false 
      m_PalletID = 0
      m__LotIDIsNull = false 
      m_LotID = 0
      m__DateCodeIsNull = false 
      m_DateCode = ""


      ' A transaction set by the caller is kept. A slot-provided one is fetched again each time,
      ' so a changed slot value is picked up.
      If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
         ' If the slot holds nothing, Transaction becomes Nothing and the connection is requested
         ' without a transaction.
         Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
         ' The flag is set after the assignment because the Transaction setter clears it.
         daTransactionFromSlot = True
      End If
   End Sub
End Class
