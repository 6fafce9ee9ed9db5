Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Threading
Imports System.Configuration

''' <summary>
''' Forward-only access to the same active-company search. The reader returned by Open stays live
''' until Dispose or Close, which also close the connection and dispose the data store.
''' </summary>
Public Class vwCompanyByCompanyTypeDataSetDataReader
    Implements IDisposable

    ' Holds the current optional Transaction that this DataAdapter participates in
    ' This is used if Visual Studio is unable to properly determine the Transaction to
    ' associate with this DataAdapter.
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean


#Region "Filter and Order Declarations"
    ' Filter specified as a string
    Private filterCondition As String

    ' Filter after being converted to a string for Sql
    Private filterString As String

    Private filterStringCond As String

    ' Order by columns specificed as a string
    Private orderString As String
    Private reverseOrderString As String

    ' Order by columns specified as a string array or in-place
    Private orderArray As ArrayList

#End Region

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private lV8strComp As String

    'Data Store (Database)
    Private dsDefault As Deklarit.Data.DataStore

#Region "Commands"

    'Command Connections
    Private connDefault As ReadWriteConnection

    Private cmxCompaniesSelect3 As ReadWriteCommand
    'DataReader
    Private xCompaniesSelect3 As IDataReader
#End Region

    ''' <summary>
    ''' No data store exists yet; each Open creates one through init_reader.
    ''' </summary>
    Public Sub New()
        Init_order_Xcompanies()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Initialize sets m_Closed to False; this sets it back to True until Open runs.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        xCompaniesSelect3 = Nothing
        connDefault = Nothing
        Me.m_Disposed = False
        Me.m_Closed = True
    End Sub

#Region " Generated Code "

    ' Gets or sets the optional Transaction that this DataAdapter participates in
    ' This is used if Visual Studio is unable to properly determine the Transaction to
    ' associate with this DataAdapter.
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Runs the same query as the adapter's unpaged fill, with Filter and Order, and returns the
    ''' open reader. The search text is matched anywhere in CompanyTypeName after the same '%'
    ''' padding to 50 characters.
    ''' </summary>
    Public Function Open(ByVal strCompanyTypeName As String) As IDataReader
        If dsDefault IsNot Nothing AndAlso Not Me.m_Disposed Then Dispose()
        init_reader()

        Me.m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' filterString goes straight before the fixed condition, so it must be empty or end with a
        ' connective.
        m_WhereString = " WHERE " & filterString & "  (T2.[CompanyTypeName] like '%' + @strCompanyTypeName + '%') AND (TM1.[CompanyIsActive] = 1)"

        scmdbuf = "SELECT TM1.[CompanyID], T2.[CompanyTypeName], TM1.[CompanyName], TM1.[CompanyIsActive], TM1.[CompanyTypeID] " & _
            "FROM ([xCompanies] TM1 " & _
            "INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & " " + orderString + "  "

        cmxCompaniesSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none.
        If cmxCompaniesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyTypeName", DbType.String, 50))
        End If

        lV8strComp = StringUtil.PadRight(StringUtil.RTrim(strCompanyTypeName), 50, "%")

        cmxCompaniesSelect3.SetParameter(0, lV8strComp)
        cmxCompaniesSelect3.ErrorMask = cmxCompaniesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound
        ' The configured behavior applies only outside a transaction; inside one,
        ' CommandBehavior.Default is used.
        xCompaniesSelect3 = cmxCompaniesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return xCompaniesSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first so a second call does nothing. The nested Finally blocks make the
    ''' connection close and Cleanup run even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not (Me.m_Disposed) Then
            m_Disposed = True
            Try
                If xCompaniesSelect3 IsNot Nothing Then xCompaniesSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Same as Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

#Region " Order by Functions "
    ' The Order property specifies the columns to sort by when filling the DataSet 
    ' Example: Order = ArrayList
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' As in the adapter: True keeps each column's direction, False flips them all; an empty list
    ''' gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttributeTemp As OrderAttribute
        Dim orderString As String = ""
        Dim prepend As String = ""
        If ListOrder.Count > 0 Then
            prepend = " ORDER BY "
        End If

        For Each OrderAttributeTemp In ListOrder
            If OrderAttributeTemp.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & prepend & " " & OrderAttributeTemp.OrderAttributeString
            Else
                orderString = orderString & prepend & " " & OrderAttributeTemp.OrderAttributeString & " DESC"
            End If
            prepend = ", "
        Next OrderAttributeTemp

        Return orderString
    End Function

#End Region

#Region " Filter and Order Attributes "
    ' The Filter property specifies a condition where the attributes must be equal to values.
    ' The Filter condition can be specified with member variables of the AutoFill 
    ' parameters.
    '
    ' Filtering by exact value:
    ' Example: Filter = "attribute = AutoFillSELECTParameter" 
    ' @attribute = @AutoFillSELECTParameter
    ' Filtering by a value greater than or equal to:
    ' Example: Filter = "attribute >= AutoFillSELECTParameter"
    ' @attribute >= @AutoFillSELECTParameter
    ' Filtering by multiple values:
    ' Example: Filter = "attribute = AutoFillSELECTParameter OR attribute = 1"
    ' @attribute = @AutoFillSELECTParameter OR @attribute = 1
    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region " Order StrArray "
    Private Sub Init_order_Xcompanies()
        Order = New ArrayList
    End Sub

    Public Enum Attribute As Integer
        CompanyID
        CompanyTypeName
        CompanyName
        CompanyIsActive
    End Enum
    ''' <summary>
    ''' Entry positions must match the Attribute values.
    ''' </summary>
    Private Shared attributeNames() As String = New String(3) {"TM1.[CompanyID]", "T2.[CompanyTypeName]", "TM1.[CompanyName]", "TM1.[CompanyIsActive]"}

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ' generated code for command CompaniesSelect (SqlWebDataAdapter)

    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strComp = ""

        ' With no Transaction set, the one in the thread's named slot is used.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

End Class
