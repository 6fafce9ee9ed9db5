' Loads the users with one user ID, joined with their privilege description, into the xUsers table
' of a typed dataset: all rows, one page, or just a count. Each Fill or FillPage call runs
' Initialize to reset working fields and pick up a transaction, then gets a connection from the
' DataStore. It stores the user ID in both the cached fill parameter and AV8longUse, and rebuilds
' the ORDER BY text from Order. executePrivate then builds and runs the SELECT and copies each
' row. The Filter text and the Order list persist between calls, and the DataStore is disposed
' after every fill or count.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Resources
Imports System.Reflection
Imports Deklarit.Data

Public Class vwUserByUserIDDataAdapter
	Implements System.Data.IDataAdapter, IvwUserByUserIDDataAdapter

   Private vwUserByUserIDSet As vwUserByUserIDDataSet

   ''' <summary>
   ''' Transaction used for the queries; daTransactionFromSlot records whether it came from the
   ''' thread's named data slot rather than from the Transaction setter.
   ''' </summary>
   Private daCurrentTransaction As IDbTransaction
   Private daTransactionFromSlot As Boolean

   'Filters
   Private filterCondition As String
   Private filterString As String
   Private filterStringCond As String

   ''' <summary>
   ''' Setting a transaction here clears the slot flag, so Initialize keeps it instead of replacing
   ''' it with the one in the thread slot.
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
   ''' Builds the ORDER BY clause from the list, flipping every attribute's direction when
   ''' AscendingOrder is False. For one ascending UserID entry, True gives " ORDER BY  TM1.[UserID]"
   ''' and False gives " ORDER BY  TM1.[UserID] DESC". Later entries follow after ", ", and an empty
   ''' list yields an empty string.
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
      Dim mybuf As String = ""
      Dim sOrderSep As String = ""
      
      If (ListOrder.Count > 0) Then sOrderSep = " ORDER BY " 
      For Each orderAtt As OrderAttribute In ListOrder
         ' An attribute whose flag equals AscendingOrder keeps the default ascending direction;
         ' any other gets DESC.
         If (orderAtt.OrderAttributeAscending = AscendingOrder) Then
            mybuf = mybuf & sOrderSep & " " & orderAtt.OrderAttributeString
         Else
            mybuf = mybuf & sOrderSep & " " & orderAtt.OrderAttributeString & " DESC"
         End If
         sOrderSep = ", "
      Next
      Return mybuf
   End Function


   Private orderString As String
   Private reverseOrderString As String
   ''' <summary>
   ''' Creates the SQL Server DataStore and sets the default order to UserID ascending; each fill
   ''' rebuilds the order strings computed here, so later changes to Order still take effect.
   ''' </summary>
   Public Sub New()

      MyBase.New()
      dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
      Init_order_Xusers()
      
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
   End Sub

   Private orderArray As ArrayList
   
   Public Property Order() As ArrayList
      Get
         Return orderArray
      End Get
      Set(ByVal Value As ArrayList)
         orderArray = Value
      End Set
   End Property
    
   ''' <summary>
   ''' This property and MissingSchemaAction return fixed values and ignore any assignment.
   ''' </summary>
   Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
      Get
         Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As MissingMappingAction)
         ' Do nothing here
      End Set
   End Property

   Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
      Get
         Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As MissingSchemaAction)
         ' Do nothing here
      End Set
	End Property

	''' <summary>
	''' Returns a new, empty collection on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
      Get
         	Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()
               Return mappings
      End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database; it returns the tables already in dataSet as a new array,
    ''' and a dataSet with no tables gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		   Dim fillTables() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(fillTables, 0)
		  Return fillTables
	End Function
 
    ''' <summary>
    ''' Updates are not supported; every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw new InvalidOperationException
	End Function

   'queries 
   Private fillDataParameters() As DbParameter
   'GetFillParameters 
   Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
      ' The single Int64 parameter is created once and cached; fills that take a user ID write
      ' into it, and the Fill overloads without one read it back.
      If fillDataParameters Is Nothing Then
         Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
         Dim param1 As DbParameter = factory.CreateParameter()
         param1.ParameterName = "longUserID"
         param1.DbType = DbType.Int64
         fillDataParameters = New DbParameter () {param1}
      End If
      Return fillDataParameters
   End Function

   'SetFillParameters 
   Private Sub SetFillParameters(ByVal longUserID As Int64)
      If fillDataParameters Is Nothing Then
         GetFillParameters()
      End If
      ' Index 0 is the only parameter GetFillParameters creates.
      fillDataParameters(0).Value = longUserID
   End Sub

   'Fill 
	Public Overridable Function Fill(ByVal dataSet As vwUserByUserIDDataSet, ByVal longUserID As Int64) As Integer Implements IvwUserByUserIDDataAdapter.Fill
      ' Initialize must run first, because it resets AV8longUse and the other working fields and
      ' resolves the transaction passed to GetReadWriteConnection.
      Me.Initialize()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      vwUserByUserIDSet = dataSet
      SetFillParameters(longUserID)
      ' executePrivate binds AV8longUse, not the fill parameter, to @longUserID, so this must be
      ' set after Initialize has reset it.
      AV8longUse = longUserID
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
      Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count
      Try
         executePrivate(0, -1)
      Finally
         Me.Cleanup()
      End Try
      ' Returns only the rows this call added: with 3 rows before and 5 after, the result is 2.
      Return dataSet.xUsers.Rows.Count - rowsBefore
	End Function

   ''' <summary>
   ''' Same steps as Fill, but the query is limited to one page; the return value is always 0, not
   ''' the number of rows read.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As vwUserByUserIDDataSet, ByVal longUserID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByUserIDDataAdapter.FillPage
      Me.Initialize()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      vwUserByUserIDSet = dataSet
      SetFillParameters(longUserID)
      AV8longUse = longUserID
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
      Try
         executePrivate(startRow, maxRows)
      Finally
         Me.Cleanup()
      End Try
      Return 0
   End Function

   'GetRecordCount 
   Public Overridable Function GetRecordCount(ByVal longUserID As Int64) As Integer Implements IvwUserByUserIDDataAdapter.GetRecordCount 
      ' Counts the matching rows without filling a dataset; the Finally block disposes the
      ' DataStore whether or not the count succeeds.
      Dim recordCount As Integer
      Try
         SetFillParameters(longUserID)
         recordCount = GetInternalRecordCount(longUserID)
      Finally
         Me.Cleanup()
      End Try
      Return recordCount
   End Function

   'GetInternalRecordCount
   Private Function GetInternalRecordCount(ByVal longUserID As Int64) As Integer
      ' GetRecordCount command
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      ' The Filter text goes in verbatim between WHERE and the user ID condition, so the count and
      ' the fills apply the same restriction.
      Dim sWhere As String = " WHERE " & filterString & "  TM1.[UserID] = @longUserID"
	   scmdbuf = "SELECT COUNT(*) FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & sWhere & "  "
		cmxUsersSelect1 = connDefault.GetCommand(scmdbuf, False)
      If (cmxUsersSelect1.IDbCommand.Parameters.Count = 0) Then
         cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longUserID", DbType.Int64))
      End If
      cmxUsersSelect1.SetParameter(0, longUserID)
		cmxUsersSelect1.ErrorMask = cmxUsersSelect1.ErrorMask or ErrorMask.NoRecordFound
      xUsersSelect1 = cmxUsersSelect1.FetchData()
      ' A NULL count is reported as 0.
      if xUsersSelect1.IsDBNull(0) then
         m_RecordCount = 0
      else
         m_RecordCount = xUsersSelect1.GetInt32(0)
      end if
      xUsersSelect1.Close()
      Return m_RecordCount
   End Function
   ''' <summary>
   ''' Any other kind of DataSet is filled through a temporary typed set that is then merged into
   ''' it; in that case the result is the temporary set's total row count.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwUserByUserIDDataAdapter.Fill
      vwUserByUserIDSet = TryCast(dataSet, vwUserByUserIDDataSet)
      If Not (vwUserByUserIDSet Is Nothing) Then
         Return Fill(vwUserByUserIDSet)
      Else
         vwUserByUserIDSet = new vwUserByUserIDDataSet
         Fill(vwUserByUserIDSet)
         dataSet.Merge(vwUserByUserIDSet)
         Return vwUserByUserIDSet.xUsers.Rows.Count
      End If
   End Function

   ''' <summary>
   ''' Routes the same way as the untyped Fill; both branches end with a result of 0.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByUserIDDataAdapter.FillPage
      vwUserByUserIDSet = TryCast(dataSet, vwUserByUserIDDataSet)
      If Not (vwUserByUserIDSet Is Nothing) Then
         Return FillPage(vwUserByUserIDSet, startRow, maxRows)
      Else
         vwUserByUserIDSet = new vwUserByUserIDDataSet
         FillPage(vwUserByUserIDSet, startRow, maxRows)
         dataSet.Merge(vwUserByUserIDSet)
         Return 0
      End If
	End Function
   
   ''' <summary>
   ''' Reuses the user ID last stored in the cached fill parameter; if GetFillParameters has never
   ''' run, an ArgumentException is thrown.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As vwUserByUserIDDataSet) As Integer Implements IvwUserByUserIDDataAdapter.Fill
      If Not (fillDataParameters Is Nothing) Then
         Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
      Else
         Throw New ArgumentException
      End If
      Return 0
	End Function

   Public Overridable Function FillPage(ByVal dataSet As vwUserByUserIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByUserIDDataAdapter.FillPage
      If Not (fillDataParameters Is Nothing) Then
         FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
      Else
         Throw New ArgumentException
      End If
      Return 0
   End Function

   Private m_RecordCount As Integer
   '****** Input variables
   Private AV8longUse As Int64
   '****** Local variables
   Private scmdbuf As String
   Private m_UserID As Int64
   Private m_ContactID As Int64
   Private m_WhereString As String
   Private sWhereSep As String
   Private m__UserIDIsNull As Boolean
   Private m__ContactIDIsNull As Boolean
   Private m__PrivilegeDescriptionIsNull As Boolean
   Private m__PrivilegeIDIsNull As Boolean
   Private m_PrivilegeDescription As String
   Private m_PrivilegeID As Int64
   Private dsDefault As DataStore
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager
   Private rowxUsers As vwUserByUserIDDataSet.xUsersRow
   Private connDefault As ReadWriteConnection
   Private cmxUsersSelect1 As ReadWriteCommand
   Private xUsersSelect1 As IDataReader
   Private cmxUsersSelect2 As ReadWriteCommand
   Private xUsersSelect2 As IDataReader
   ''' <summary>
   ''' Builds one of three SELECT forms and copies the result into xUsers. A maxRows below 0 reads
   ''' every row. A maxRows of 0 or more with startRow 0 uses TOP. Otherwise ROW_NUMBER numbers the
   ''' ordered rows and a window of them is kept.
   ''' </summary>
   Public sub executePrivate (startRow as Integer, maxRows as Integer)
    '/* Using cursor xUsersSelect2 */
    m_WhereString = " WHERE " & filterString & "  TM1.[UserID] = @longUserID"
    If maxRows >= 0 Then
       If startRow = 0 Then
			scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[UserID], TM1.[ContactID], T2.[PrivilegeDescription], TM1.[PrivilegeID] " & _
                 " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & orderString & ""
       Else
          If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
             sWhereSep = " WHERE "
          Else
             sWhereSep = " AND "
          End If
          ' With startRow 20 and maxRows 10, the window is DK_PAGENUM BETWEEN 21 AND 30;
          ' orderString supplies the ORDER BY inside the OVER clause that fixes the numbering.
          scmdbuf = " SELECT * FROM ( " & _
                    "SELECT  TM1.[UserID], TM1.[ContactID], T2.[PrivilegeDescription], TM1.[PrivilegeID], ROW_NUMBER() OVER " & _
                    " ( " & orderString & " ) AS DK_PAGENUM  " & _
                    " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID]) " & m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
       End If
    Else
       scmdbuf = "SELECT TM1.[UserID], TM1.[ContactID], T2.[PrivilegeDescription], TM1.[PrivilegeID]" & _
		                    " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & _
                      orderString & " "
    End If
    cmxUsersSelect2  = connDefault.GetCommand(scmdbuf, False)
    ' Adds @longUserID only when the command has no parameters, so a command that already carries
    ' it does not get a duplicate.
    if cmxUsersSelect2.IDbCommand.Parameters.Count = 0 then
       cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longUserID", DbType.Int64))
    end if
    cmxUsersSelect2.SetParameter(0,  AV8longUse)
    cmxUsersSelect2.ErrorMask = cmxUsersSelect2.ErrorMask  or ErrorMask.NoRecordFound 
    xUsersSelect2 = cmxUsersSelect2.FetchData()
    Dim cont As Integer = 0
    ' cont never reaches -1, so the maxRows of -1 passed by Fill reads until no rows remain; any
    ' other value copies at most maxRows rows. The body reads the current row first and advances
    ' with Read at the end.
    While (cmxUsersSelect2.HasMoreRows  AndAlso (cont <> maxRows))
          m_UserID = dsDefault.Db.GetInt64(xUsersSelect2, 0, m__UserIDIsNull)
          m_ContactID = dsDefault.Db.GetInt64(xUsersSelect2, 1, m__ContactIDIsNull)
          m_PrivilegeDescription = dsDefault.Db.GetString(xUsersSelect2, 2, m__PrivilegeDescriptionIsNull)
          m_PrivilegeID = dsDefault.Db.GetInt64(xUsersSelect2, 3, m__PrivilegeIDIsNull)
          m_PrivilegeDescription = dsDefault.Db.GetString(xUsersSelect2, 2, m__PrivilegeDescriptionIsNull)
          rowxUsers = vwUserByUserIDSet.xUsers.NewxUsersRow()
          ' A column reported NULL through its IsNull output argument is stored as DBNull instead
          ' of the placeholder value returned.
          rowxUsers("UserID") = IIf(m__UserIDIsNull, Convert.DBNull,  m_UserID) 
          rowxUsers("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull,  m_ContactID) 
          rowxUsers("PrivilegeDescription") = IIf(m__PrivilegeDescriptionIsNull, Convert.DBNull,  m_PrivilegeDescription) 
          AddRowXusers()
          cont = cont +1
          cmxUsersSelect2.HasMoreRows = xUsersSelect2.Read()
    End While
	xUsersSelect2.Close()
     
    ' executePrivate disposes the DataStore itself, and the callers' Finally blocks call Cleanup
    ' again afterwards.
    Cleanup() 
  end sub  

  Protected Sub Cleanup()
    dsDefault.Dispose()
   End Sub

   ''' <summary>
   ''' AcceptChanges marks each loaded row Unchanged, so the loaded rows are not seen as pending
   ''' inserts.
   ''' </summary>
   Private Sub AddRowXusers ()
      vwUserByUserIDSet.xUsers.AddxUsersRow(rowxUsers)
      rowxUsers.AcceptChanges()
   End Sub

   ''' <summary>
   ''' Stores the raw condition together with the text from QueryHelper.AddFilterString that the
   ''' queries insert after WHERE.
   ''' </summary>
   Public Property Filter() As String Implements IvwUserByUserIDDataAdapter.Filter
      Get         
         Return filterCondition
      End Get 
      Set (Value As String)
         filterCondition = value
         filterString = QueryHelper.AddFilterString(filterCondition)        
      End Set 
   End Property
      
   ''' <summary>
   ''' One ORDER BY entry: the chosen attribute, its direction, and the column expression looked up
   ''' in attributeNames by the enum's value.
   ''' </summary>
   Public Class OrderAttribute

      Public OrderAttributeName As vwUserByUserIDDataAdapter.Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String

      Public Sub New(ByVal orderAttributeName As vwUserByUserIDDataAdapter.Attribute, ByVal orderAttributeAscending As BOOLEAN)
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = orderAttributeAscending
         Me.OrderAttributeString = vwUserByUserIDDataAdapter.attributeNames(Me.OrderAttributeName)
      End Sub

      Public Sub New(ByVal orderAttributeName As vwUserByUserIDDataAdapter.Attribute) 
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = True
         Me.OrderAttributeString = vwUserByUserIDDataAdapter.attributeNames(Me.OrderAttributeName)
      End Sub

   End Class

   ''' <summary>
   ''' Each value is an index into attributeNames, so the two must keep the same order.
   ''' </summary>
   Public Enum Attribute
      UserID = 0
      ContactID = 1
      PrivilegeDescription = 2
   End Enum

    Private Sub Init_order_Xusers ()
       Order = New ArrayList
               Order.Add(New OrderAttribute(Attribute.UserID, True)) 
    End Sub

  ''' <summary>
  ''' The expressions use the aliases from the generated queries: TM1 for xUsers and T2 for
  ''' xPrivileges.
  ''' </summary>
  private Shared attributeNames() As String =   New String() {"TM1.[UserID]","TM1.[ContactID]","T2.[PrivilegeDescription]"}

   Public Shared Function GetAttributeName(ByVal attribute As vwUserByUserIDDataAdapter.Attribute) As String
      Return attributeNames(attribute)
   End Function

   
   Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly)
      AV8longUse = 0
      scmdbuf = ""
      m_WhereString = ""
      m_RecordCount = 0
      sWhereSep = ""
      m__UserIDIsNull = false
      m_UserID = 0
      m__ContactIDIsNull = false
      m_ContactID = 0
      m__PrivilegeDescriptionIsNull = false
      m_PrivilegeDescription = ""
      m__PrivilegeIDIsNull = false
      m_PrivilegeID = 0
      ' A transaction set through the Transaction property is kept; otherwise the one in the
      ' thread's named data slot is loaded on each call, and that value may be Nothing.
      If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
         Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
         daTransactionFromSlot = True
      End If
   End Sub


End Class
