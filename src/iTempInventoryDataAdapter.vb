Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports Deklarit.Data

''' <summary>
''' Represents a set of data commands and a database connection
''' that are used to fill the DataSet and update a SQL Server database.
''' </summary>
Public Class iTempInventoryDataAdapter
   Implements IDataAdapter, IiTempInventoryDataAdapter


   Private iTempInventorySet As iTempInventoryDataSet
   Private daCurrentTransaction As IDbTransaction
   Private daTransactionFromSlot As Boolean
   Private rowiTempInventory As iTempInventoryDataSet.iTempInventoryRow

   Private fillDataParameters As DbParameter()


   Private ReadOnly m_SelectString103 As String = _
   "TM1.[TempInventoryID], TM1.[TempInventorySelected], TM1.[InventoryID]"
   Public Event iTempInventoryUpdated As iTempInventoryUpdateEventHandler

   Public Event iTempInventoryUpdating As iTempInventoryUpdateEventHandler
   Private RcdFound103 As Short
   Private IsModified As Short

   Private recordCount As Integer
   Private scmdbuf As String
   Private m_WhereString As String
   Private _Gxremove As Boolean


   ' Transactional datastore
   Private dsDefault As Deklarit.Data.DataStore

   ' Resource managers
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager


   Private connDefault As Deklarit.Data.ReadWriteConnection


   Private cmiTempInventorySelect1 As Deklarit.Data.ReadWriteCommand
   Private iTempInventorySelect1 As IDataReader
   Private cmiTempInventorySelect2 As Deklarit.Data.ReadWriteCommand
   Private iTempInventorySelect2 As IDataReader

   Private cmiTempInventorySelect5 As Deklarit.Data.ReadWriteCommand
   Private iTempInventorySelect5 As IDataReader

   Private Gx_mode As System.Data.StatementType
   Private sMode103 As System.Data.StatementType


   Private m__TempInventorySelectedOriginal As Object
   Private m__InventoryIDOriginal As Object

#Region "HelperClass"

   ''' <summary>
   ''' Event data for the Updating and Updated events. Row can be replaced by a handler, but the
   ''' adapter keeps using its own row reference.
   ''' </summary>
   Public Class iTempInventoryEventArgs
      Inherits System.EventArgs

      Private m_dataRow As iTempInventoryDataSet.iTempInventoryRow

      Private m_statementType As System.Data.StatementType

      Public Sub New(ByVal row As iTempInventoryDataSet.iTempInventoryRow, ByVal statementType As System.Data.StatementType)
         m_dataRow = row
         m_statementType = statementType
      End Sub

      Public ReadOnly Property StatementType() As System.Data.StatementType
         Get
            Return m_statementType
         End Get
      End Property

      Public Property Row() As iTempInventoryDataSet.iTempInventoryRow
         Get
            Return m_dataRow
         End Get
         Set(ByVal Value As iTempInventoryDataSet.iTempInventoryRow)
            m_dataRow = Value
         End Set
      End Property
   End Class

   ''' <summary>
   ''' The exception that is thrown when an iTempInventory is not found.
   ''' </summary>
   <Serializable()> _
   Public Class iTempInventoryNotFoundException
      Inherits Deklarit.DataNotFoundException
      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryNotFoundException"></see> class.
      '''</summary>
      Public Sub New()
         MyBase.New()
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The message that describes the error.</param>
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The error message that explains the reason for the exception.</param>
      ''' <param name="inner">The exception that is the cause of the current exception. If the inner parameter 
      ''' is not a null reference, the current exception is raised in a catch block that handles the inner exception.
      ''' </param>
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryNotFoundException"></see> class
      ''' with serialized data.
      '''</summary>
      '''<param name="info">The object that holds the serialized object data.</param>
      '''<param name="context">The contextual information about the source or destination.</param>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class

   ''' <summary>
   ''' An iInventory entry was not found when enumerating Itempinventory. Use the SQL Server Enterprise Manager to 
   ''' remove or repair the entries in iTempInventory.
   ''' </summary>
   <Serializable()> _
   Public Class iInventoryForeignKeyNotFoundException
      Inherits Deklarit.ForeignKeyNotFoundException
      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iInventoryForeignKeyNotFoundException"></see> class.
      '''</summary>
      Public Sub New()
         MyBase.New()
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iInventoryForeignKeyNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The message that describes the error.</param>
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iInventoryForeignKeyNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The error message that explains the reason for the exception.</param>
      ''' <param name="inner">The exception that is the cause of the current exception. If the inner parameter 
      ''' is not a null reference, the current exception is raised in a catch block that handles the inner exception.
      ''' </param>
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iInventoryForeignKeyNotFoundException"></see> class
      ''' with serialized data.
      '''</summary>
      '''<param name="info">The object that holds the serialized object data.</param>
      '''<param name="context">The contextual information about the source or destination.</param>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class

   ''' <summary>
   ''' A foreign key constraint wasn't fulfilled. This could either be caused by a programming bug (missing a call
   ''' to Update), or by a SQL Server integrity constraint violation. An itempinventory entry refers to an non-existing 
   ''' entry in an other table. Check the foreign key constraints on the Deleted itempinventory entries.
   ''' </summary>
   <Serializable()> _
   Public Class ForeignKeyNotFoundException
      Inherits Deklarit.ForeignKeyNotFoundException
      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.ForeignKeyNotFoundException"></see> class.
      '''</summary>
      Public Sub New()
         MyBase.New()
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.ForeignKeyNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The message that describes the error.</param>
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.ForeignKeyNotFoundException"></see> class.
      '''</summary>
      '''<param name="message">The error message that explains the reason for the exception.</param>
      ''' <param name="inner">The exception that is the cause of the current exception. If the inner parameter 
      ''' is not a null reference, the current exception is raised in a catch block that handles the inner exception.
      ''' </param>
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.ForeignKeyNotFoundException"></see> class
      ''' with serialized data.
      '''</summary>
      '''<param name="info">The object that holds the serialized object data.</param>
      '''<param name="context">The contextual information about the source or destination.</param>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class

#End Region

   '''<summary>
   ''' The exception that is thrown when an iTempInventory has changed value in the database. This can either
   ''' be caused by a programming error, or by an integrity constraint violation. 
   ''' </summary>
   <Serializable()> _
   Public Class iTempInventoryDataLockedException
      Inherits Deklarit.DataLockedException

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataLockedException"></see> class.
      '''</summary>
      Public Sub New()
         MyBase.New()
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataLockedException"></see> class.
      '''</summary>
      '''<param name="message">The message that describes the error.</param>
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataLockedException"></see> class.
      '''</summary>
      '''<param name="message">The error message that explains the reason for the exception.</param>
      ''' <param name="inner">The exception that is the cause of the current exception. If the inner parameter 
      ''' is not a null reference, the current exception is raised in a catch block that handles the inner exception.
      ''' </param>
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataLockedException"></see> class
      ''' with serialized data.
      '''</summary>
      '''<param name="info">The object that holds the serialized object data.</param>
      '''<param name="context">The contextual information about the source or destination.</param>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class
   '''<summary>
   ''' The exception that is thrown when an iTempInventory's concurrency violation is encountered while
   ''' updating.
   ''' </summary>
   <Serializable()> _
   Public Class iTempInventoryDataChangedException
      Inherits Deklarit.DataChangedException
      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataChangedException"></see> class.
      '''</summary>
      Public Sub New()
         MyBase.New()
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataChangedException"></see> class.
      '''</summary>
      '''<param name="message">The message that describes the error.</param>
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataChangedException"></see> class.
      '''</summary>
      '''<param name="message">The error message that explains the reason for the exception.</param>
      ''' <param name="inner">The exception that is the cause of the current exception. If the inner parameter 
      ''' is not a null reference, the current exception is raised in a catch block that handles the inner exception.
      ''' </param>
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub

      '''<summary>
      ''' Initializes a new instance of the <see cref="iTempInventoryDataAdapter.iTempInventoryDataChangedException"></see> class
      ''' with serialized data.
      '''</summary>
      '''<param name="info">The object that holds the serialized object data.</param>
      '''<param name="context">The contextual information about the source or destination.</param>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class


   ''' <summary>
   ''' Signature shared by the Updating and Updated events. The event arguments carry the row and
   ''' the statement type in effect.
   ''' </summary>
   Public Delegate Sub iTempInventoryUpdateEventHandler(ByVal sender As Object, _
      ByVal e As iTempInventoryEventArgs)

   ''' <summary>
   ''' Called at the start of every public operation, so each call uses a fresh DataStore. It
   ''' also replaces iTempInventorySet, which is why callers assign the caller's dataset after
   ''' calling it.
   ''' </summary>
   Private Sub InitializeMembers()
      iTempInventorySet = New iTempInventoryDataSet()
      Initialize()
      dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
   End Sub

   ''' <summary>
   ''' Gets the System.Data.IDbTransaction that the adapter will use when operating on the database.
   ''' </summary>
   ''' <returns>A System.Data.IDbTransaction instance.</returns>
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
   ''' Gets how the source column is mapped to a System.Data.DataTable.
   ''' </summary>
   ''' <remarks>Always returns System.Data.MissingMappingAction.Passthrough</remarks>
   ''' <value>System.Data.MissingMappingAction.Passthrough</value>
   Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
      Get
         Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As System.Data.MissingMappingAction)
         ' Empty set
      End Set
   End Property

   ''' <summary>
   ''' Gets or sets the value that specifies how to handle an incoming System.Data.DataTable's schema.
   ''' </summary>
   ''' <value>System.Data.MissingSchemaAction.Ignore</value>
   Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
      Get
         Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As System.Data.MissingSchemaAction)
         ' Empty set
      End Set
   End Property

   ''' <summary>
   ''' Gets a empty  collection that is used to establish a translation between the columns in a returned dataset and the Dataset object.
   ''' </summary>
   ''' <value></value>
   Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
      Get
         Dim x As DataTableMappingCollection = New DataTableMappingCollection()
         Return x
      End Get
   End Property


   ''' <summary>
   ''' Not implemented since GeneXus uses the default 'Data' name for the table.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
      Dim dta(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(dta, 0)
      Return dta
   End Function 'FillSchema

   ''' <summary>
   ''' Adds or refreshes rows in the System.Data.DataSet.
   ''' </summary>
   Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryDataSet, ByVal dataRecord As IDataRecord) As Integer
      Return Fill(dataSet, CType(dataRecord("TempInventoryID"), System.Int64))
   End Function 'Fill

   ''' <summary>
   ''' Adds or refreshes rows in the System.Data.DataSet.
   ''' </summary>
   Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
      Return Fill(dataSet, CType(dataRecord("TempInventoryID"), System.Int64))
   End Function 'Fill

   ''' <summary>
   ''' Adds or refreshes rows in the System.Data.DataSet.
   ''' </summary>
   ''' <exception cref="iTempInventoryNotFoundException">Thrown if the requested row was not found</exception>
   ''' <param name="dataSet">The System.Data.DataSet to fill.</param>
   ''' <param name="tempInventoryID">The tempInventoryID of the row to retrieve</param>
   Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryDataSet, ByVal tempInventoryID As System.Int64) As Integer Implements IiTempInventoryDataAdapter.Fill
      ' FillByTempInventoryID does the load; this overload only turns a missing row into an
      ' exception.
      Dim rowsBefore As Integer = dataSet.iTempInventory.Rows.Count
      If FillByTempInventoryID(dataSet, tempInventoryID) = False Then
         Throw New iTempInventoryNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iTempInventory")))
      End If
      Return dataSet.iTempInventory.Rows.Count - rowsBefore
   End Function 'Fill


   ''' Adds or refreshes rows in the System.Data.DataSet.
   Public Overridable Overloads Function Fill(ByVal dataSet As iTempInventoryDataSet) As Integer Implements IiTempInventoryDataAdapter.Fill
      ' After GetFillParameters has been called, Fill loads the single row whose
      ' TempInventoryID is that parameter's Value. The Value's text must parse as a Long, and a
      ' missing row throws iTempInventoryNotFoundException. Without the parameters, the whole
      ' table is loaded.
      Dim rowsBefore As Integer = dataSet.iTempInventory.Rows.Count
      If (fillDataParameters Is Nothing) Then

         ' Run transaction 'default'
         Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            iTempInventorySet = dataSet

            ' Passing 0 and -1 loads every row with no paging.
            LoadChildItempinventory(0, -1)

            dataSet.AcceptChanges()
         Finally
            Cleanup()
         End Try
      Else
         ' The parameter Value is converted through its text form, so it must be a whole number
         ' within the Int64 range.
         Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
      End If
      Return dataSet.iTempInventory.Rows.Count - rowsBefore
   End Function


   Public Overridable Overloads Function FillByTempInventoryID(ByVal dataSet As iTempInventoryDataSet, _
      ByVal tempInventoryID As System.Int64) As System.Boolean Implements IiTempInventoryDataAdapter.FillByTempInventoryID


      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      iTempInventorySet = dataSet
      ' This row exists only to carry the key into the scan query. It is filled from the reader
      ' and added to the table only if a record is found.
      rowiTempInventory = iTempInventorySet.iTempInventory.NewiTempInventoryRow()
      rowiTempInventory.TempInventoryID = tempInventoryID

      ' Run transaction 'default'
      Try
         LoadByTempInventoryID(0, -1)
         dataSet.AcceptChanges()
      Finally
         Cleanup()
      End Try

      ' Returns False when no row has this TempInventoryID; the two-argument Fill turns that
      ' into iTempInventoryNotFoundException.
      If RcdFound103 = 0 Then
         Return False
      Else
         Return True
      End If

   End Function

   Public Overridable Overloads Function FillByInventoryID(ByVal dataSet As iTempInventoryDataSet, _
      ByVal inventoryID As System.Int64) As System.Int32 Implements IiTempInventoryDataAdapter.FillByInventoryID


      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      iTempInventorySet = dataSet
      rowiTempInventory = iTempInventorySet.iTempInventory.NewiTempInventoryRow()
      ' The same kind of carrier row, holding InventoryID as the filter value.
      rowiTempInventory.InventoryID = inventoryID

      ' Run transaction 'default'
      Try
         LoadByInventoryID(0, -1)
         dataSet.AcceptChanges()
      Finally
         Cleanup()
      End Try

      ' Always returns 0, whatever the number of rows loaded.
      Return 0

   End Function

   Public Overridable Overloads Function FillPageByInventoryID(ByVal dataSet As iTempInventoryDataSet, _
      ByVal inventoryID As System.Int64, ByVal startRow As System.Int32, ByVal maxRows As System.Int32) As System.Int32 Implements IiTempInventoryDataAdapter.FillPageByInventoryID


      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      iTempInventorySet = dataSet
      rowiTempInventory = iTempInventorySet.iTempInventory.NewiTempInventoryRow()
      rowiTempInventory.InventoryID = inventoryID

      ' Run transaction 'default'
      Try
         ' startRow and maxRows follow the paging rules of ScanByInventoryID: a negative
         ' maxRows loads every match.
         LoadByInventoryID(startRow, maxRows)
         dataSet.AcceptChanges()
      Finally
         Cleanup()
      End Try

      Return 0

   End Function

   Public Overridable Overloads Function GetRecordCountByInventoryID(ByVal inventoryID As System.Int64) As System.Int32 Implements IiTempInventoryDataAdapter.GetRecordCountByInventoryID


      Try
         InitializeMembers()
         GetRecordCountByInventoryID = GetInternalRecordCountByInventoryID(inventoryID)
      Finally
         Cleanup()
      End Try

   End Function

   Private Function GetInternalRecordCountByInventoryID(ByVal inventoryID As System.Int64) As System.Int32

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      ' NOLOCK reads without shared locks, so the count can include rows from transactions that
      ' have not yet committed.
      cmiTempInventorySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID " _
      , False)
      ' The parameter is added only when the command has none, so a command already holding its
      ' parameters is not given a second set.
      If (cmiTempInventorySelect1.IDbCommand.Parameters.Count = 0) Then
         cmiTempInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.[Int64]))
      End If

      cmiTempInventorySelect1.SetParameter(0, inventoryID)

      iTempInventorySelect1 = cmiTempInventorySelect1.FetchData()
      If iTempInventorySelect1.IsDBNull(0) Then
         recordCount = 0
      Else
         ' COUNT(*) returns an int, so GetInt32 matches the column type.
         recordCount = iTempInventorySelect1.GetInt32(0)
      End If
      iTempInventorySelect1.Close()

      Return recordCount

   End Function

   Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IiTempInventoryDataAdapter.Fill


      ' An untyped DataSet is filled through a temporary typed set and then merged in, so its
      ' tables must be compatible for Merge.
      iTempInventorySet = TryCast(dataSet, iTempInventoryDataSet)
      If iTempInventorySet IsNot Nothing Then
         Return Fill(iTempInventorySet)
      Else
         iTempInventorySet = New iTempInventoryDataSet()
         Fill(iTempInventorySet)
         dataSet.Merge(iTempInventorySet)
         Return iTempInventorySet.iTempInventory.Rows.Count
      End If

   End Function

   Public Overridable Overloads Function FillPage(ByVal dataSet As iTempInventoryDataSet, _
      ByVal startRow As Integer, _
      ByVal maxRows As Integer) As Integer Implements IiTempInventoryDataAdapter.FillPage


      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      iTempInventorySet = dataSet

      ' Run transaction 'default'
      Try
         LoadChildItempinventory(startRow, maxRows)
         dataSet.AcceptChanges()

      Finally
         Cleanup()
      End Try

      Return 0
   End Function



   Public Overridable Overloads Function GetRecordCount() As Integer Implements IiTempInventoryDataAdapter.GetRecordCount


      Try
         InitializeMembers()
         GetRecordCount = GetInternalRecordCount()
      Finally
         Cleanup()
      End Try

   End Function

   Private Function GetInternalRecordCount() As Integer

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      cmiTempInventorySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [iTempInventory] WITH (NOLOCK) " _
       , False)
      iTempInventorySelect2 = cmiTempInventorySelect2.FetchData()
      If iTempInventorySelect2.IsDBNull(0) Then
         recordCount = 0
      Else
         recordCount = iTempInventorySelect2.GetInt32(0)
      End If
      iTempInventorySelect2.Close()

      Return recordCount

   End Function

   ''' <summary>
   ''' Gets the parameters used when filling a dataset by calling Fill(dataset).
   ''' </summary>
   ''' <returns>The parameters needed by Fill(dataset).</returns>
   Public Overridable Overloads Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
      ' The parameter array is created once and kept. The caller sets Value on the returned
      ' parameter before calling Fill(dataSet).
      If (fillDataParameters Is Nothing) Then
         Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
         Dim param As DbParameter = factory.CreateParameter
         param.ParameterName = "TempInventoryID"
         param.DbType = System.Data.DbType.[Int64]
         fillDataParameters = New DbParameter() {param}
      End If
      Return fillDataParameters

   End Function  ' GetFillParameters


   Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IiTempInventoryDataAdapter.Update
      ' A dataset of another type fails this cast. Only Nothing reaches the ArgumentException
      ' below.
      Dim typedSet As iTempInventoryDataSet = CType(dataSet, iTempInventoryDataSet)
      InitializeMembers()
      iTempInventorySet = typedSet
      ' The connection joins the Transaction property when one is set.
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      Dim rowiTempInventory As iTempInventoryDataSet.iTempInventoryRow
      If Not (iTempInventorySet Is Nothing) Then

         Try
            ' All inserts, updates and deletes of one call share this single transaction.
            connDefault.BeginTransaction()
            ' The loop uses the field Me.rowiTempInventory; the local variable of the same name
            ' only drives the enumeration. All helpers read and write the field, so it must be
            ' set before ReadRowItempinventory.
            For Each rowiTempInventory In iTempInventorySet.iTempInventory
               Me.rowiTempInventory = rowiTempInventory
               ' Unchanged rows are skipped entirely, with no concurrency check and no events.
               If Deklarit.Data.Helpers.IsRowChanged(Me.rowiTempInventory) Then
                  ReadRowItempinventory()
                  If (Me.rowiTempInventory.RowState = System.Data.DataRowState.Added) Then
                     InsertItempinventory()
                  Else
                     ' A row that is neither added nor deleted is treated as modified and
                     ' updated.
                     If (_Gxremove) Then
                        Delete()
                     Else
                        UpdateItempinventory()
                     End If
                  End If
               End If
            Next
            ' Commit runs before AcceptChanges, so if the commit fails the dataset keeps its
            ' pending edits while the database is rolled back.
            connDefault.Commit()

            dataSet.AcceptChanges()

         Catch exc As Exception
            connDefault.Rollback()
            Throw exc
         Finally
            Cleanup()
         End Try
      Else
         Cleanup()
         Throw New ArgumentException(resourceManager.GetString("nulldset"))
      End If
      Return 0

   End Function 'Update

   Private Sub LoadRowItempinventory()
      AddRowItempinventory()
   End Sub 'LoadRowItempinventory

   Private Sub ReadRowItempinventory()
      ' This must run before the branch in Update, because it sets Gx_mode and _Gxremove, which
      ' decide the path and are passed on to the events.
      Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowiTempInventory.RowState)
      ' For rows that already exist, the original values are what the concurrency check
      ' compares with the database. Added rows have no original version, so their current
      ' values are stored instead.
      If (Me.rowiTempInventory.RowState <> System.Data.DataRowState.Added) Then
         m__TempInventorySelectedOriginal = Me.rowiTempInventory("TempInventorySelected", System.Data.DataRowVersion.Original)
         m__InventoryIDOriginal = Me.rowiTempInventory("InventoryID", System.Data.DataRowVersion.Original)
      Else
         m__TempInventorySelectedOriginal = Me.rowiTempInventory("TempInventorySelected")
         m__InventoryIDOriginal = Me.rowiTempInventory("InventoryID")
      End If
      ' A deleted DataRow's current values cannot be read, so from here on a deleted row is
      ' replaced by a copy built from its original values. Delete, the concurrency check and
      ' the events then work on that copy.
      _Gxremove = (Me.rowiTempInventory.RowState = System.Data.DataRowState.Deleted)

      ' Deleted records are always moved to the original values. This helps to avoid concurrency
      ' errors and makes the Deleted records as deep as a normal record.
      If (_Gxremove) Then
         Me.rowiTempInventory = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowiTempInventory), iTempInventoryDataSet.iTempInventoryRow)
      End If

   End Sub ' ReadRowItempinventory

   ''' <summary>
   ''' This runs only after the statement reported a foreign key error, and it always throws. A
   ''' missing iInventory row gives the specific exception. If the inventory item exists, the
   ''' failing key must be another one, so the generic exception is thrown.
   ''' </summary>
   Private Sub CheckIntegrityErrorsItempinventory()
      Dim cmdCheck As Deklarit.Data.ReadWriteCommand
      Dim myReader As IDataReader
      cmdCheck = connDefault.GetCommand("SELECT [InventoryID] FROM [iInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID " _
      , False)
      If (cmdCheck.IDbCommand.Parameters.Count = 0) Then
         cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.[Int64]))
      End If
      ' The check uses the row's current InventoryID, which is the value that was just written.
      cmdCheck.SetParameter(0, Me.rowiTempInventory("InventoryID"))


      myReader = cmdCheck.FetchData()
      If Not cmdCheck.HasMoreRows Then
         myReader.Close()
         Throw New iInventoryForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("iInventory")))
      Else
         myReader.Close()
         Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
      End If

   End Sub 'CheckIntegrityErrorsItempinventory


   Private Sub GetByPrimaryKey()
      ' GetByPrimaryKey Tag: default
      Dim cmdSelect As Deklarit.Data.ReadWriteCommand
      Dim myReader As IDataReader
      cmdSelect = connDefault.GetCommand("SELECT [TempInventoryID], [TempInventorySelected], [InventoryID] FROM [iTempInventory] WITH (NOLOCK) WHERE [TempInventoryID] = @TempInventoryID " _
      , False)
      If (cmdSelect.IDbCommand.Parameters.Count = 0) Then
         cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", System.Data.DbType.[Int64]))
      End If
      cmdSelect.SetParameter(0, Me.rowiTempInventory("TempInventoryID"))

      myReader = cmdSelect.FetchData()

      If cmdSelect.HasMoreRows Then
         RcdFound103 = 1
         Me.rowiTempInventory("TempInventoryID") = dsDefault.Db.GetInt64(myReader, 0)
         Me.rowiTempInventory("TempInventorySelected") = dsDefault.Db.GetBoolean(myReader, 1)
         Me.rowiTempInventory("InventoryID") = dsDefault.Db.GetInt64(myReader, 2)

         sMode103 = Gx_mode
         Gx_mode = System.Data.StatementType.[Select]

         Gx_mode = sMode103

      Else
         RcdFound103 = 0
         ' No rows found
      End If


      myReader.Close()

   End Sub


   ''' <summary>
   ''' Verifies that the stored row still holds the values this row was read with. It is skipped
   ''' when Gx_mode is Insert, because a new row has nothing stored to compare with.
   ''' </summary>
   Private Sub CheckOptimisticConcurrencyItempinventory()
      ' CheckOptimisticConcurrency Tag: default
      Dim cmdSelect As Deklarit.Data.ReadWriteCommand
      Dim myReader As IDataReader

      If Not (Gx_mode = System.Data.StatementType.Insert) Then

         ' UPDLOCK keeps the row locked for the rest of the surrounding transaction. No other
         ' writer can change it between this check and the statement that follows.
         cmdSelect = connDefault.GetCommand("SELECT [TempInventoryID], [TempInventorySelected], [InventoryID] FROM [iTempInventory] WITH (UPDLOCK) WHERE [TempInventoryID] = @TempInventoryID " _
         , False)
         If (cmdSelect.IDbCommand.Parameters.Count = 0) Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", System.Data.DbType.[Int64]))
         End If
         cmdSelect.SetParameter(0, Me.rowiTempInventory("TempInventoryID"))

         myReader = cmdSelect.FetchData()

         ' A lock held by another transaction is reported as DataLocked, separately from a
         ' value conflict.
         If cmdSelect.Locked Then
            myReader.Close()
            Throw New iTempInventoryDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("iTempInventory")))
         Else
            ' A missing row or any differing column counts as changed. For example, if
            ' TempInventorySelected was read as False but is now True in the database, the
            ' update is refused.
            If Not cmdSelect.HasMoreRows OrElse _
            Not (m__TempInventorySelectedOriginal.Equals(dsDefault.Db.GetBoolean(myReader, 1)) AndAlso _
            m__InventoryIDOriginal.Equals(dsDefault.Db.GetInt64(myReader, 2))) _
             Then
               myReader.Close()
               Throw New iTempInventoryDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("iTempInventory")))
            End If
            myReader.Close()
         End If
      End If

   End Sub

   Private Sub InsertItempinventory()
      ' Insert Record
      Dim cmdInsert As Deklarit.Data.ReadWriteCommand

      Dim myReader As IDataReader

      CheckOptimisticConcurrencyItempinventory()
      AfterConfirmItempinventory()
      ' SCOPE_IDENTITY returns the identity created by this INSERT only, not one created by a
      ' trigger in another scope. It comes back as a decimal, which is why it is read with
      ' GetDecimal and converted to Int64.
      cmdInsert = connDefault.GetCommand("INSERT INTO [iTempInventory] ([TempInventorySelected], [InventoryID]) VALUES (@TempInventorySelected, @InventoryID); SELECT SCOPE_IDENTITY()" _
      , False)
      If (cmdInsert.IDbCommand.Parameters.Count = 0) Then

         cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventorySelected", System.Data.DbType.[Boolean]))
         cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.[Int64]))

      End If
      ' With these bits set, foreign key and duplicate key errors are recorded on the command
      ' and checked below, instead of surfacing as the raw provider error.
      cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError Or Deklarit.Data.ErrorMask.DupKey

      cmdInsert.SetParameter(0, Me.rowiTempInventory("TempInventorySelected"))

      cmdInsert.SetParameter(1, Me.rowiTempInventory("InventoryID"))

      myReader = cmdInsert.FetchData()


      If Not (cmdInsert.ForeignKeyError OrElse cmdInsert.DupKey) Then
         ' The new identity is written back into the row. After AcceptChanges, the dataset row
         ' then carries its database key.
         Me.rowiTempInventory.TempInventoryID = Convert.ToInt64(myReader.GetDecimal(0))
      End If

      myReader.Close()

      If (cmdInsert.DupKey) Then
         Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("iTempInventory")))
      End If

      If (cmdInsert.ForeignKeyError) Then
         ' If there was a foreign key error, examine the problem and throw an exception.
         CheckIntegrityErrorsItempinventory()

      End If


      ' The Updated event fires inside the open transaction, after the statement and the
      ' foreign key check.
      OniTempInventoryUpdated(New iTempInventoryEventArgs(Me.rowiTempInventory, System.Data.StatementType.Insert))

      EndLevelItempinventory()

   End Sub 'InsertItempinventory

   Private Sub UpdateItempinventory()
      ' Update Record
      Dim cmdUpdate As Deklarit.Data.ReadWriteCommand

      CheckOptimisticConcurrencyItempinventory()
      AfterConfirmItempinventory()
      ' InventoryID can change here as well, so the foreign key check below applies to updates
      ' too.
      cmdUpdate = connDefault.GetCommand("UPDATE [iTempInventory] SET [TempInventorySelected]=@TempInventorySelected, [InventoryID]=@InventoryID  WHERE [TempInventoryID] = @TempInventoryID" _
      , False)
      If (cmdUpdate.IDbCommand.Parameters.Count = 0) Then

         cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventorySelected", System.Data.DbType.[Boolean]))
         cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.[Int64]))
         cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", System.Data.DbType.[Int64]))
      End If

      cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError

      cmdUpdate.SetParameter(0, Me.rowiTempInventory("TempInventorySelected"))

      cmdUpdate.SetParameter(1, Me.rowiTempInventory("InventoryID"))

      cmdUpdate.SetParameter(2, Me.rowiTempInventory("TempInventoryID"))

      cmdUpdate.ExecuteStmt()

      If (cmdUpdate.ForeignKeyError) Then
         ' If there was a foreign key error, examine the problem and throw an exception.
         CheckIntegrityErrorsItempinventory()

      End If

      OniTempInventoryUpdated(New iTempInventoryEventArgs(Me.rowiTempInventory, System.Data.StatementType.Update))

      EndLevelItempinventory()
   End Sub 'UpdateItempinventory

   Private Sub Delete()
      Dim cmdDelete As Deklarit.Data.ReadWriteCommand

      ' Gx_mode is forced to Delete so that the concurrency check runs and the Updating event
      ' reports Delete.
      Gx_mode = System.Data.StatementType.Delete

      CheckOptimisticConcurrencyItempinventory()
      AfterConfirmItempinventory()
      cmdDelete = connDefault.GetCommand("DELETE FROM [iTempInventory]  WHERE [TempInventoryID] = @TempInventoryID" _
      , False)
      If (cmdDelete.IDbCommand.Parameters.Count = 0) Then
         cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", System.Data.DbType.[Int64]))
      End If

      cmdDelete.ErrorMask = cmdDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError

      cmdDelete.SetParameter(0, Me.rowiTempInventory("TempInventoryID"))

      cmdDelete.ExecuteStmt()

      ' Updated is raised before the row is marked deleted, so handlers still see the row's
      ' values.
      OniTempInventoryUpdated(New iTempInventoryEventArgs(Me.rowiTempInventory, System.Data.StatementType.Delete))

      ' Marks the row as deleted after the database delete has run.
      Me.rowiTempInventory.Delete()

      ' End Delete
      sMode103 = Gx_mode
      Gx_mode = System.Data.StatementType.Delete

      EndLevelItempinventory()
      Gx_mode = sMode103

   End Sub ' Delete

   ''' <summary>
   ''' Resets the modified flag after each row, so the flag never carries over to the next row.
   ''' </summary>
   Private Sub EndLevelItempinventory()

      IsModified = 0

   End Sub 'EndLevelItempinventory

   Private Sub ScanByTempInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)


      m_WhereString = " WHERE TM1.[TempInventoryID] = @TempInventoryID"
      ' Scan By TempInventoryID
      If (maxRows >= 0) Then
         If (startRow = 0) Then
            ' Only integers are concatenated into the SQL text; the filter value is always
            ' passed as a parameter. startRow 0 with maxRows 0 gives TOP 0 and returns no rows.
            scmdbuf = "SELECT TOP " + _
               maxRows.ToString() + _
               "  " + m_SelectString103 + _
               "  FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
               m_WhereString + _
               " ORDER BY TM1.[TempInventoryID]"
         Else
            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString103 + _
            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryID] ) AS DK_PAGENUM   FROM [iTempInventory] TM1 WITH (NOLOCK) " + _
            m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + _
            (startRow + 1).ToString() + _
            " AND " + (startRow + maxRows).ToString()
         End If
      Else
         scmdbuf = "SELECT " + _
         m_SelectString103 + _
         " FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
         m_WhereString + _
         " ORDER BY TM1.[TempInventoryID] "
      End If

      cmiTempInventorySelect5 = connDefault.GetCommand(scmdbuf, False)
      If (cmiTempInventorySelect5.IDbCommand.Parameters.Count = 0) Then
         cmiTempInventorySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", System.Data.DbType.[Int64]))
      End If

      cmiTempInventorySelect5.SetParameter(0, Me.rowiTempInventory("TempInventoryID"))

      iTempInventorySelect5 = cmiTempInventorySelect5.FetchData()

      RcdFound103 = 0
      ScanLoadItempinventory()
      LoadDataItempinventory(maxRows)

   End Sub

   Private Sub ScanByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)


      m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"
      ' Scan By InventoryID
      If (maxRows >= 0) Then
         If (startRow = 0) Then
            scmdbuf = "SELECT TOP " + _
               maxRows.ToString() + _
               "  " + m_SelectString103 + _
               "  FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
               m_WhereString + _
               " ORDER BY TM1.[TempInventoryID]"
         Else
            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString103 + _
            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryID] ) AS DK_PAGENUM   FROM [iTempInventory] TM1 WITH (NOLOCK) " + _
            m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + _
            (startRow + 1).ToString() + _
            " AND " + (startRow + maxRows).ToString()
         End If
      Else
         scmdbuf = "SELECT " + _
         m_SelectString103 + _
         " FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
         m_WhereString + _
         " ORDER BY TM1.[TempInventoryID] "
      End If

      cmiTempInventorySelect5 = connDefault.GetCommand(scmdbuf, False)
      If (cmiTempInventorySelect5.IDbCommand.Parameters.Count = 0) Then
         cmiTempInventorySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", System.Data.DbType.[Int64]))
      End If

      cmiTempInventorySelect5.SetParameter(0, Me.rowiTempInventory("InventoryID"))

      iTempInventorySelect5 = cmiTempInventorySelect5.FetchData()

      RcdFound103 = 0
      ScanLoadItempinventory()
      LoadDataItempinventory(maxRows)

   End Sub

   Private Sub ScanStartItempinventory(ByVal startRow As Integer, ByVal maxRows As Integer)
      m_WhereString = ""

      ' Scan Start Itempinventory
      If maxRows >= 0 Then
         If (startRow = 0) Then
            scmdbuf = "SELECT TOP " + _
                  maxRows.ToString() + _
                  "  " + m_SelectString103 + _
                  "  FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
                  m_WhereString + _
                  " ORDER BY TM1.[TempInventoryID]"
         Else
            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString103 + _
            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TempInventoryID] ) AS DK_PAGENUM   FROM [iTempInventory] TM1 WITH (NOLOCK) " + _
            m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + _
            (startRow + 1).ToString() + _
            " AND " + (startRow + maxRows).ToString()
         End If
      Else
         scmdbuf = "SELECT " + _
         m_SelectString103 + _
         " FROM [iTempInventory] TM1 WITH (NOLOCK)" + _
         m_WhereString + _
         " ORDER BY TM1.[TempInventoryID] "
      End If

      cmiTempInventorySelect5 = connDefault.GetCommand(scmdbuf, False)
      iTempInventorySelect5 = cmiTempInventorySelect5.FetchData()

      RcdFound103 = 0
      ScanLoadItempinventory()
      LoadDataItempinventory(maxRows)

   End Sub ' ScanStart

   Private Sub ScanNextItempinventory()

      ' HasMoreRows is kept on the command so that ScanLoadItempinventory can test the state of
      ' the current record.
      cmiTempInventorySelect5.HasMoreRows = iTempInventorySelect5.Read()
      RcdFound103 = 0
      ScanLoadItempinventory()

   End Sub 'ScanNextItempinventory

   Private Sub ScanLoadItempinventory()
      ' Load Record
      Gx_mode = System.Data.StatementType.[Select]
      ' When the reader is exhausted, the row is left untouched and RcdFound103 stays 0, which
      ' ends the load loop.
      If cmiTempInventorySelect5.HasMoreRows Then
         RcdFound103 = 1
         Me.rowiTempInventory("TempInventoryID") = dsDefault.Db.GetInt64(iTempInventorySelect5, 0)
         Me.rowiTempInventory("TempInventorySelected") = dsDefault.Db.GetBoolean(iTempInventorySelect5, 1)
         Me.rowiTempInventory("InventoryID") = dsDefault.Db.GetInt64(iTempInventorySelect5, 2)


      End If

   End Sub 'ScanLoadItempinventory

   Private Sub ScanEndItempinventory()
      iTempInventorySelect5.Close()
   End Sub 'ScanEndItempinventory

   Private Sub AfterConfirmItempinventory()
      ' The Updating event fires after the concurrency check and before the SQL statement. A
      ' handler that throws stops the change and rolls back the whole batch. The Row property
      ' of the event arguments is the row that is about to be written.
      OniTempInventoryUpdating(New iTempInventoryEventArgs(Me.rowiTempInventory, _
      Gx_mode))

   End Sub

   Private Sub CreateNewRowItempinventory()
      rowiTempInventory = iTempInventorySet.iTempInventory.NewiTempInventoryRow()
   End Sub 'CreateNewRowItempinventory


   Private Sub LoadChildItempinventory(ByVal startRow As Integer, ByVal maxRows As Integer)


      ' Start new row
      CreateNewRowItempinventory()

      ' BeginLoadData suspends constraints and index maintenance during the bulk load.
      ' EndLoadData checks them again and can throw ConstraintException. The EnforceConstraints
      ' setting is then put back to what it was.
      Dim enfcon As Boolean = iTempInventorySet.EnforceConstraints
      iTempInventorySet.iTempInventory.BeginLoadData()

      ScanStartItempinventory(startRow, maxRows)

      iTempInventorySet.iTempInventory.EndLoadData()
      iTempInventorySet.EnforceConstraints = enfcon


   End Sub ' LoadChildItempinventory

   Private Sub LoadDataItempinventory(ByVal maxRows As Integer)
      Dim nRecsLoaded As Integer = 0

      ' The Scan methods already loaded the first record into the current row. Loading it again
      ' here repeats the same values.
      If RcdFound103 <> 0 Then
         ' scan the first record
         ScanLoadItempinventory()
         ' The test stops once maxRows rows are loaded. A negative maxRows never equals the
         ' counter, so every row is loaded.
         While ((RcdFound103 <> 0) AndAlso (nRecsLoaded <> maxRows))
            nRecsLoaded += 1
            LoadRowItempinventory()
            ' Start new row
            CreateNewRowItempinventory()
            ScanNextItempinventory()
         End While
      End If

      ' RcdFound103 ends as 1 if at least one row was loaded, because the final ScanNext leaves
      ' it at 0. FillByTempInventoryID relies on this to report whether the row was found.
      If (nRecsLoaded > 0) Then
         RcdFound103 = 1
      End If
      ScanEndItempinventory()


      ' After loading, the field points to the last row in the table, which may be a row that
      ' was already there before this call.
      If iTempInventorySet.iTempInventory.Count > 0 Then
         rowiTempInventory = iTempInventorySet.iTempInventory(iTempInventorySet.iTempInventory.Count - 1)
      End If


   End Sub ' LoadItempinventory


   Private Sub LoadByTempInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)


      Dim enfcon As Boolean = iTempInventorySet.EnforceConstraints
      iTempInventorySet.iTempInventory.BeginLoadData()
      ScanByTempInventoryID(startRow, maxRows)
      iTempInventorySet.iTempInventory.EndLoadData()
      iTempInventorySet.EnforceConstraints = enfcon
      If iTempInventorySet.iTempInventory.Count > 0 Then
         rowiTempInventory = iTempInventorySet.iTempInventory(iTempInventorySet.iTempInventory.Count - 1)
      End If


   End Sub ' ScanByTempInventoryID

   Private Sub LoadByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)


      Dim enfcon As Boolean = iTempInventorySet.EnforceConstraints
      iTempInventorySet.iTempInventory.BeginLoadData()
      ScanByInventoryID(startRow, maxRows)
      iTempInventorySet.iTempInventory.EndLoadData()
      iTempInventorySet.EnforceConstraints = enfcon
      If iTempInventorySet.iTempInventory.Count > 0 Then
         rowiTempInventory = iTempInventorySet.iTempInventory(iTempInventorySet.iTempInventory.Count - 1)
      End If


   End Sub ' ScanByInventoryID

   Private Sub AddRowItempinventory()

      iTempInventorySet.iTempInventory.AddiTempInventoryRow(Me.rowiTempInventory)


   End Sub

   Private Sub OniTempInventoryUpdated(ByVal e As iTempInventoryEventArgs)


      RaiseEvent iTempInventoryUpdated(Me, e)

   End Sub

   Private Sub OniTempInventoryUpdating(ByVal e As iTempInventoryEventArgs)


      RaiseEvent iTempInventoryUpdating(Me, e)

   End Sub

   ''' <summary>
   ''' Disposes the DataStore created by InitializeMembers. Every public entry point calls this
   ''' in a Finally block, so the store does not outlive the call.
   ''' </summary>
   Protected Sub Cleanup()

      dsDefault.Dispose()

   End Sub

   Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
      ' Initialization Tag: optimizedDelete
      RcdFound103 = 0
      scmdbuf = ""
      recordCount = 0
      _Gxremove = False
      ' New Object instances equal no value read from the database. A concurrency check against
      ' these placeholders would always report a change, so ReadRowItempinventory must set real
      ' values first.
      m__TempInventorySelectedOriginal = New Object
      m__InventoryIDOriginal = New Object
      IsModified = 0
      m_WhereString = ""

      ' When no transaction was set, the one stored in this thread's named data slot is used.
      ' Work then joins a DeklaritTransaction already started on the same thread.
      If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
         Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
         daTransactionFromSlot = True
      End If
   End Sub

End Class
