' Opens a forward-only reader over active companies whose name and company-type name equal the
' given strings, using the same join and conditions as the data adapter. Open first runs
' init_reader, which disposes any reader, connection and DataStore left from the previous Open. It
' then resets state, rebuilds the ORDER BY text from Order, creates a fresh DataStore, builds the
' query and returns the live reader. That reader stays open until Close or Dispose, which close it
' together with its connection, so the caller must finish reading before disposing this object.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Resources
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Common

Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit

Imports System.Security.Principal

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwCompanyByCompanyNameCompanyTypeDataReader
    Implements IDisposable

    Public Sub New()
        Init_order_Xcompanies()
        Me.orderString = Me.GetOrderString(Me.Order, True)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' The returned reader is the same object Dispose closes, so it becomes unusable once this
    ''' instance is closed or opened again.
    ''' </summary>
    Public Function Open( strName As String, strType As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[CompanyIsActive] = 1) AND (TM1.[CompanyName] = @strName) AND (T2.[CompanyTypeName] = @strType)"

        ' Filter and Order must be set before Open, since the SQL text is fixed here. With an
        ' empty Order, SQL Server returns the rows in no guaranteed order.
        scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyTypeID], TM1.[CompanyIsActive], T2.[CompanyTypeName], TM1.[CompanyName] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & " " & Me.orderString & "  "

        ' Create Command object
        cmxCompaniesSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Add parameter descriptors
        If cmxCompaniesSelect3.IDbCommand.Parameters.Count = 0 Then
            ' Descriptors are added only to a command that has none. The criteria are then bound
            ' by position, name first.
            cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.String, 50))
            cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.String, 50))
        End If

        ' Set parameters
        cmxCompaniesSelect3.SetParameter(0, strName)
        cmxCompaniesSelect3.SetParameter(1, strType)

        ' Issue the SELECT statement
        cmxCompaniesSelect3.ErrorMask = (cmxCompaniesSelect3.ErrorMask Or ErrorMask.RecordCountMismatch)
        ' Configuration.ReaderCommandBehavior applies only when no transaction is active; inside a
        ' transaction the default behaviour is used.
        xCompaniesSelect3 = cmxCompaniesSelect3.ExecuteReader(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return xCompaniesSelect3
    End Function
#Region "Filter Implementation"
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region


    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList
#Region "Attributes enumeration"

    Enum Attribute
        CompanyID
    End Enum

    ''' <summary>
    ''' Indexed by Attribute value; a new enum member needs an entry at the same position.
    ''' </summary>
    Shared attributeNames As String() = {
        "TM1.[CompanyID]"
        }


    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

#End Region


    Private Sub Init_order_Xcompanies()
        Order = New ArrayList
    End Sub
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#Region "Local Variables Definition"

    Dim scmdbuf As String
    Dim m_WhereString As String

    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

#End Region

        Dim dsDefault As DataStore

        Dim connDefault As ReadWriteConnection

    Dim cmxCompaniesSelect3 As ReadWriteCommand
    Dim xCompaniesSelect3 As IDataReader

    ''' <summary>
    ''' Calling Dispose first releases the previous Open's reader, connection and DataStore. On the
    ''' first Open those fields are Nothing and each close is skipped. The flags are then reset so
    ''' the next Dispose does its work again.
    ''' </summary>
    Private Sub init_reader()
        Dispose()
        Initialize()
        Me.orderString = Me.GetOrderString(Me.Order, True)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
            dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub


    ''' <summary>
    ''' The guard flag makes repeat calls do nothing until the next Open resets it. Nested Finally
    ''' blocks ensure the connection is closed and the DataStore disposed even when closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_Disposed) Then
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
    
    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' An explicit transaction is kept across Opens; Nothing lets Initialize take the thread slot's
    ''' transaction again.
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

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as the adapter's GetOrderString: entries are inverted when AscendingOrder is
    ''' False, and an empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim fullOrderString As String = ""
        Dim orderStringSeparator As String = ""
        If (ListOrder.Count > 0) Then
            orderStringSeparator = " ORDER BY "
        End If
        For Each o As OrderAttribute In ListOrder
            If (o.OrderAttributeAscending = AscendingOrder) Then
                fullOrderString = fullOrderString & orderStringSeparator & " " & o.OrderAttributeString
            Else
                fullOrderString = fullOrderString & orderStringSeparator & " " & o.OrderAttributeString & " DESC"
            End If
            orderStringSeparator = ", "
        Next
        Return fullOrderString
    End Function

#Region "Local Private Variables"

    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
#End Region

    ''' <summary>
    ''' dsDefault is Nothing before the first Open, so this check keeps that first Dispose from
    ''' failing.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub


    ''' <summary>
    ''' Picks the transaction as the adapter does: from the thread slot, unless one was set through
    ''' Transaction.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""


        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class ' vwCompanyByCompanyNameCompanyTypeDataReader
