Option Strict On
Option Explicit On


Imports System.Collections.Generic
Imports System.Text
Imports Deklarit.Data
Imports System.Collections
Imports System.Configuration
Imports System.Resources
Imports System.Reflection


''' <summary>
''' Fills the xUsers table of a vwUserByContactIDDataSet with the rows whose ContactID matches a
''' given value, either all at once or one page at a time, and can count those rows. Each fill
''' resets its buffers, gets a connection from the DataStore, builds SQL from the Filter prefix and
''' the Order list, copies rows into the data set and disposes the DataStore. Update throws, so the
''' adapter cannot write changes back.
''' </summary>
Public Class vwUserByContactIDDataAdapter
    Implements System.Data.IDataAdapter, IvwUserByContactIDDataAdapter

#Region " Members "

    ' Data set filled by the Fill method
    Private vwUserByContactIDSet As vwUserByContactIDDataSet

    ' transaction in which is executed the current adapter
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot in Initialize rather
    ''' than from the Transaction setter; a slot transaction is read from the slot again on every
    ''' fill.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Output of QueryHelper.AddFilterString, placed between " WHERE " and the ContactID test;
    ''' while no Filter has been set it is Nothing, which VB concatenation treats as an empty
    ''' string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' Rebuilt at the start of every fill, so changes made to Order after construction still reach
    ''' the query.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String

    ' Structure holding the Order requirement
    Private orderArray As ArrayList



    ''' <summary>
    ''' Created on first use by GetFillParameters. Slot 0 holds the last ContactID given to a fill
    ''' or count call, and the Fill and FillPage overloads without a ContactID argument read it
    ''' back.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowxUsers As vwUserByContactIDDataSet.xUsersRow


    ''' <summary>
    ''' Result of the most recent COUNT query.
    ''' </summary>
    Private m_RecordCount As Integer


    ' Add the variable for store the input parameters for select instructions and condition
    Private AV8longCon As Int64

    ''' <summary>
    ''' Per-row buffers read from the data reader; each has a matching IsNull flag that records a
    ''' DBNull column.
    ''' </summary>
    Private m_UserID As Int64
    Private m_ContactID As Int64

    ''' <summary>
    ''' SQL text of the most recently built command.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String

    Private sWhereSep As String

    ' Attribute Buffers
    Private m__UserIDIsNull As Boolean
    Private m__UserNameIsNull As Boolean
    Private m__ContactIDIsNull As Boolean
    Private m_UserName As String

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Creates a SQL Server DataStore from the configured connection string, then installs the
    ''' default order. With that order orderString is " ORDER BY  TM1.[ContactID],  TM1.[UserID]"
    ''' and reverseOrderString adds " DESC" after each of the two columns.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, _
                    "System.Data.SqlClient", Configuration.ConnectionString, _
                    DeklaritTransaction.TransactionSlotName)
        Init_order_Xusers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Setting a transaction clears daTransactionFromSlot, so Initialize keeps this value instead
    ''' of replacing it with the thread slot value.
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
    ''' GetOrderString casts every element to OrderAttribute, so any other element type raises an
    ''' InvalidCastException when the next fill builds its SQL.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

#End Region

#Region " Internal Sort Methods "

    ''' <summary>
    ''' AscendingOrder chooses which stored direction prints without a suffix, so passing False
    ''' flips every term. For example, items (ContactID, True) and (UserID, False) with True give "
    ''' ORDER BY  TM1.[ContactID],  TM1.[UserID] DESC". An empty list returns "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strOrderSep As String = ""
        If (ListOrder.Count > 0) Then
            strOrderSep = " ORDER BY "
        End If
        For Each orderAtt As OrderAttribute In ListOrder
            If orderAtt.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & strOrderSep & " " & orderAtt.OrderAttributeString
            Else
                strOrder = strOrder & strOrderSep & " " & orderAtt.OrderAttributeString & " DESC"
            End If
            strOrderSep = ", "
        Next
        Return strOrder
    End Function

#End Region

#Region " Implementation of IDataAdapter "

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter below discards its value, so this getter returns Passthrough whatever was
            ' assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            Exit Property
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' As with MissingMappingAction, assignments are discarded and Ignore is returned.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            Exit Property
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Each get returns a new empty collection, so mappings added to it are not kept.
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database. It returns an array copy of the tables already in dataSet
    ''' and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so any Update call throws.
        Throw New InvalidOperationException()
    End Function



    ' For one Key

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built once through the SqlClient provider factory. Later calls return the same array, so
        ' a caller that changes its Value changes the ContactID that the argument-less Fill
        ' overloads will use.
        If (fillDataParameters Is Nothing) Then
            Dim dbFactory As System.Data.Common.DbProviderFactory
            dbFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParamlonContactID As System.Data.Common.DbParameter = dbFactory.CreateParameter()
            dbParamlonContactID.ParameterName = "longContactID"
            dbParamlonContactID.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {dbParamlonContactID}
        End If
        Return fillDataParameters
    End Function


    Private Sub SetFillParameters(ByVal longContactID As Int64)
        ' Makes sure the array exists before slot 0 is written.
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = longContactID
    End Sub

#End Region

#Region " Implementation of IvwUserByContactIDDataAdapter "

    ''' <summary>
    ''' maxRows -1 leaves out TOP, and the read loop in executePrivate never stops early because its
    ''' counter never equals -1. The return value is the number of rows this call added, for example
    ''' 3 rows before and 8 after returns 5.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwUserByContactIDDataSet, ByVal longContactID As Int64) As Integer Implements IvwUserByContactIDDataAdapter.Fill
        ' Initialize must run first because it may take the transaction from the thread slot, and
        ' the connection is then requested for that transaction.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwUserByContactIDSet = dataSet
        SetFillParameters(longContactID)
        ' This field, not the parameter array, is what executePrivate binds to @longContactID.
        AV8longCon = longContactID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count
        Try
            executePrivate(0, -1)
        Finally
            ' The DataStore is disposed even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xUsers.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Returns 0 and not the number of rows read; compare xUsers.Rows.Count before and after to get
    ''' that number.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwUserByContactIDDataSet, ByVal longContactID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByContactIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        vwUserByContactIDSet = dataSet
        SetFillParameters(longContactID)
        AV8longCon = longContactID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' startRow is the number of ordered rows to skip, and maxRows caps how many rows are
            ' added.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts matching rows without filling anything. Unlike the fill methods it does not call
    ''' Initialize, so it uses whatever transaction the adapter already holds.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longContactID As Int64) As Integer Implements IvwUserByContactIDDataAdapter.GetRecordCount
        Try
            SetFillParameters(longContactID)
            Return GetInternalRecordCount(longContactID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal longContactID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim whereString As String
        ' The filter text sits directly before the ContactID test, so it must join to that test in
        ' the form AddFilterString produces.
        whereString = " WHERE " & filterString & "  [ContactID] = @longContactID"
        scmdbuf = "SELECT COUNT(*) FROM [xUsers] TM1" & whereString & "  "
        cmxUsersSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' @longContactID does not get a second one.
        If cmxUsersSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longContactID", DbType.Int64))
        End If
        cmxUsersSelect1.SetParameter(0, longContactID)
        cmxUsersSelect1.ErrorMask = cmxUsersSelect1.ErrorMask Or Deklarit.Data.ErrorMask.Returns0OnDBNull
        xUsersSelect1 = cmxUsersSelect1.FetchData
        ' A DBNull count is turned into 0 rather than read as Int32.
        If xUsersSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xUsersSelect1.GetInt32(0)
        End If
        xUsersSelect1.Close()
        Return m_RecordCount
    End Function
    ''' <summary>
    ''' When the argument is a vwUserByContactIDDataSet it is filled directly. Otherwise a new typed
    ''' set is filled and merged in, and the return value is that new set's row count, which equals
    ''' the rows read because the set started empty.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwUserByContactIDDataAdapter.Fill
        ' Get the dataset in concrete type
        vwUserByContactIDSet = TryCast(dataSet, vwUserByContactIDDataSet)

        ' If the dataset is of the appropriate type, use strong type filling
        If (Not vwUserByContactIDSet Is Nothing) Then
            ' Goes through the argument-less typed Fill, so a ContactID must already be stored by
            ' an earlier call.
            Return Fill(vwUserByContactIDSet)
            ' otherwise, creates a concrete DataSet, fills it and merges the result into
            ' the given one
        Else
            vwUserByContactIDSet = New vwUserByContactIDDataSet
            Fill(vwUserByContactIDSet)
            dataSet.Merge(vwUserByContactIDSet)
            Return vwUserByContactIDSet.xUsers.Rows.Count
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByContactIDDataAdapter.FillPage
        ' Get the dataset in concrete type
        vwUserByContactIDSet = TryCast(dataSet, vwUserByContactIDDataSet)

        ' If the dataset is of the appropriate type, use strong type filling
        If (Not vwUserByContactIDSet Is Nothing) Then
            Return FillPage(vwUserByContactIDSet, startRow, maxRows)
            ' otherwise, creates a concrete DataSet, fills it and merges the result into
            ' the given one
        Else
            vwUserByContactIDSet = New vwUserByContactIDDataSet
            FillPage(vwUserByContactIDSet, startRow, maxRows)
            dataSet.Merge(vwUserByContactIDSet)
            ' Like the typed FillPage, this reports 0 rather than the rows merged.
            Return 0
        End If
    End Function

#End Region

#Region " Strong Type Methods "

    ''' <summary>
    ''' Reuses the ContactID stored in fillDataParameters(0) by an earlier call, parsing it back
    ''' from text. If no call has ever created the array, it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwUserByContactIDDataSet) As Integer Implements IvwUserByContactIDDataAdapter.Fill
        If (Not fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwUserByContactIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserByContactIDDataAdapter.FillPage
        If (Not fillDataParameters Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT forms. A negative maxRows gives the full ordered query. maxRows
    ''' of 0 or more with startRow 0 uses TOP. Any other startRow uses a ROW_NUMBER window. It
    ''' depends on Fill or FillPage having set connDefault, AV8longCon, orderString and
    ''' vwUserByContactIDSet first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  TM1.[ContactID] = @longContactID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' With maxRows 0 this becomes TOP 0, and the loop below also stops before reading
                ' any row.
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[UserID], TM1.[UserName], TM1.[ContactID]  FROM [xUsers] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' Page number SQL Server 2005
                If m_WhereString.TrimEnd(Chr(32)) = "".TrimEnd(Chr(32)) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Numbers the filtered rows by orderString and keeps numbers startRow+1 through
                ' startRow+maxRows; for example, startRow 20 and maxRows 10 give BETWEEN 21 AND
                ' 30. SQL Server requires ORDER BY inside OVER, so orderString must not be empty
                ' on this path.
                scmdbuf = " SELECT * FROM ( " & _
                "SELECT " & _
                " TM1.[UserID], TM1.[UserName]" & _
                ", TM1.[ContactID]" & _
                ", ROW_NUMBER() OVER " & _
                " ( " & orderString & " ) AS DK_PAGENUM  " & _
                " FROM [xUsers] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
                ' END Page Number
            End If
        Else
            scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[ContactID] FROM [xUsers] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmxUsersSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' Command Parameters 1
        If cmxUsersSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longContactID", DbType.Int64))
        End If
        cmxUsersSelect2.SetParameter(0, AV8longCon)
        cmxUsersSelect2.ErrorMask = cmxUsersSelect2.ErrorMask Or Deklarit.Data.ErrorMask.Returns0OnDBNull
        xUsersSelect2 = cmxUsersSelect2.FetchData()
        Dim ii As Integer
        ii = 0
        ' The counter check stops after maxRows rows. At the end of each pass, Read decides
        ' whether another row follows.
        Do While cmxUsersSelect2.HasMoreRows AndAlso ii <> maxRows
            ' Read the row Buffer
            m_UserID = dsDefault.Db.GetInt64(xUsersSelect2, 0, m__UserIDIsNull)
            m_UserName = dsDefault.Db.GetString(xUsersSelect2, 1, m__UserNameIsNull)
            m_ContactID = dsDefault.Db.GetInt64(xUsersSelect2, 2, m__ContactIDIsNull)
            rowxUsers = vwUserByContactIDSet.xUsers.NewxUsersRow()
            ' Fill the bean structure
            rowxUsers("UserID") = IIf(m__UserIDIsNull, Convert.DBNull, CType(m_UserID, Object))
            rowxUsers("UserName") = IIf(m__UserNameIsNull, Convert.DBNull, CType(m_UserName, Object))
            AddRowXusers()
            ii = ii + 1
            cmxUsersSelect2.HasMoreRows = xUsersSelect2.Read
        Loop
        xUsersSelect2.Close()
        ' Fill and FillPage call Cleanup again in their Finally blocks, so the DataStore is
        ' disposed twice on a normal fill.
        Cleanup()
    End Sub
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' AcceptChanges marks each added row as Unchanged, so rows loaded from the database do not
    ''' appear as pending inserts.
    ''' </summary>
    Private Sub AddRowXusers()
        vwUserByContactIDSet.xUsers.AddxUsersRow(rowxUsers)
        rowxUsers.AcceptChanges()
    End Sub
#End Region
    ''' <summary>
    ''' Filter Condition (Where String )
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Filter() As String Implements IvwUserByContactIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            ' The raw condition is kept for the getter, while the converted form is what the next
            ' query uses.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xusers()
        Order = New ArrayList()
        ' Every row shares the contact id, so UserID gives paging a fixed row sequence.
        Order.Add(New OrderAttribute(Attribute.ContactID, True))
        Order.Add(New OrderAttribute(Attribute.UserID, True))
    End Sub

    ''' <summary>
    ''' Indexes attributeNames by the enum's numeric value, for example UserID is 1 and gives
    ''' "TM1.[UserID]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwUserByContactIDDataAdapter.Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    ''' <summary>
    ''' Each entry uses the TM1 alias that every SELECT here gives [xUsers]. Position must match the
    ''' Attribute enum: ContactID 0, UserID 1, UserName 2.
    ''' </summary>
    Private Shared attributeNames() As String = _
    New String() {"TM1.[ContactID]", "TM1.[UserID]", _
                "TM1.[UserName]" _
    }

    ''' <summary>
    ''' Enumeration of the Attributes of the view
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum Attribute
        ContactID
        UserID
        UserName
    End Enum

    ''' <summary>
    ''' One ORDER BY term. The column text is resolved from attributeNames when the term is
    ''' constructed, so changing OrderAttributeName later leaves OrderAttributeString as it was.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' Constructor which contains filed 
        ''' </summary>
        ''' <param name="orderAttributeName"> the attribute</param>
        ''' <param name="orderAttributeAscending"> ascending or descending</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwUserByContactIDDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Constructor with defaut value for ascending field 
        ''' </summary>
        ''' <param name="orderAttributeName">  the attribute</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwUserByContactIDDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

#Region "Deklarit initialization"

    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection


    Private cmxUsersSelect1 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect1 As System.Data.IDataReader

    Private cmxUsersSelect2 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Resets the per-call buffers and loads the resource managers. If no transaction was set
    ''' explicitly, it reads the current thread's named data slot, which may yield Nothing, and
    ''' marks the result as slot-sourced so the next call reads the slot again.
    ''' </summary>
    Private Sub Initialize()


        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())

        AV8longCon = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__UserIDIsNull = False
        m_UserID = 0

        m__UserNameIsNull = False
        m_UserName = ""

        m__ContactIDIsNull = False
        m_ContactID = 0
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub


#End Region

End Class
