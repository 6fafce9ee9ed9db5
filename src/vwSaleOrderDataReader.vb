' Runs a parameterized query over sale orders joined to their customer company, filtered by part
' of the order number and an inactive flag, and hands the open data reader to the caller. The
' constructor builds the ORDER BY text from the Order list, and Open rebuilds it, creates a new
' data store, takes the transaction from a thread data slot unless one was assigned, and executes
' the command. The reader and connection stay open until Dispose or Close, which close the reader,
' then the connection, then the store. Open first releases any earlier reader and store not yet
' disposed, so one instance serves one reader at a time.
Option Strict On


Imports System
Imports System.Collections
Imports System.Data

Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Security



Public Class vwSaleOrderDataReader
    Implements IDisposable

    ''' <summary>
    ''' Order starts empty, so both order strings are empty here; Open recomputes them, so an Order
    ''' set after construction still takes effect.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Init_order_isaleorder()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


    End Sub

    Private Sub init_reader()
        ' Dispose does nothing if already disposed; otherwise it closes the earlier reader and
        ' connection before a new store replaces the old one.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Clearing m_Disposed lets the next Dispose run again for the new store.
        m_Disposed = False
        m_Closed = True

    End Sub

    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean
    ''' <summary>
    ''' Assigning here clears daTransactionFromSlot, so Initialize keeps this value instead of
    ''' rereading the thread slot.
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


    Public Enum Attribute
        SaleOrderID
        SaleOrderNo
        CompanyName
        SaleOrderDate
        SaleOrderDeliveryNote
        SaleOrderGeneralNote
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending

            ' The enum value indexes attributeNames, e.g. Attribute.CompanyName (2) gives
            ' "T2.[CompanyName]".
            Me.OrderAttributeString = CType(attributeNames.GetValue(CInt(Me.OrderAttributeName)), String)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.New(orderAttributeName, True)
        End Sub
    End Class

    Private filterCondition As String

    Private filterString As String


    ''' <summary>
    ''' Entries must stay in the same order as the Attribute enum, since both lookups index by its
    ''' value.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[SaleOrderID]", "TM1.[SaleOrderNo]", "T2.[CompanyName]", "TM1.[SaleOrderDate]", "TM1.[SaleOrderDeliveryNote]", "TM1.[SaleOrderGeneralNote]"}

    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    'Cursor iSaleOrderSelect3

    Private lV9strSale As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmiSaleOrderSelect3 As ReadWriteCommand
    Private iSaleOrderSelect3 As IDataReader

    Public Function Open(ByVal blnInactive As Boolean, ByVal strSaleOrderNo As String) As IDataReader

        init_reader()
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' filterString is concatenated as is; if Filter was never set it is Nothing and adds
        ' nothing.
        m_WhereString = " WHERE " + filterString + "  (TM1.[SaleOrderNo] like '%' + @strSaleOrderNo + '%') AND (TM1.[SaleOrderIsInactive] = @blnInactive)"

        scmdbuf = "SELECT TM1.[SaleOrderID], TM1.[SaleOrderNo], T2.[CompanyName], TM1.[SaleOrderDate], TM1.[SaleOrderDeliveryNote], TM1.[SaleOrderGeneralNote], TM1.[iCustomerCompanyID] AS iCustomerCompanyID, TM1.[SaleOrderIsInactive] " & _
            "FROM ([iSaleOrder] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[iCustomerCompanyID])" & _
            m_WhereString & " " & orderString & "  "

        cmiSaleOrderSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only to a command that has none, keeping positions 0 and 1 that
        ' SetParameter uses below.
        If cmiSaleOrderSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiSaleOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSaleOrderNo", DbType.String, 50))
            cmiSaleOrderSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnInactive", DbType.Boolean))
        End If


        ' Trailing spaces are trimmed and '%' pads to 50 characters, e.g. "SO12 " becomes "SO12"
        ' plus 46 '%', so the LIKE matches any order number containing that text.
        lV9strSale = StringUtil.PadRight(StringUtil.RTrim(strSaleOrderNo), 50, "%")

        cmiSaleOrderSelect3.SetParameter(0, lV9strSale)
        cmiSaleOrderSelect3.SetParameter(1, blnInactive)

        cmiSaleOrderSelect3.ErrorMask = cmiSaleOrderSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsAffected
        ' The configured reader behavior applies only when no transaction is active; inside one,
        ' CommandBehavior.Default is used.
        iSaleOrderSelect3 = cmiSaleOrderSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))


        Return iSaleOrderSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first so a repeat call returns at once; the nested Finally blocks still
    ''' close the connection and run Cleanup if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iSaleOrderSelect3 IsNot Nothing Then iSaleOrderSelect3.Close()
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


    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' With CompanyName ascending and SaleOrderDate descending and AscendingOrder True, the result
    ''' is " ORDER BY  T2.[CompanyName],  TM1.[SaleOrderDate] DESC"; with False the DESC moves to
    ''' CompanyName. An empty list gives "", and Nothing throws on Count.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim A As String = ""
        Dim Separator As String = ""
        Dim hasOrder As Boolean = ListOrder.Count > 0

        If hasOrder Then
            Separator = " ORDER BY "
        End If

        For Each orderAttr As OrderAttribute In ListOrder

            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                A = A + Separator + " " + orderAttr.OrderAttributeString
            Else
                A = A + Separator + " " + orderAttr.OrderAttributeString + " DESC"
            End If
            Separator = ", "
        Next
        Return A
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get

        Set(ByVal Value As String)
            ' Both the raw condition and the fragment derived from it are kept; only the fragment
            ' goes into the WHERE clause built by Open.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_isaleorder()
        Order = New ArrayList
    End Sub


    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' An enum value outside 0 to 5 makes GetValue throw IndexOutOfRangeException.
        Return CType(attributeNames.GetValue(CInt(attribute)), String)
    End Function

    'Cleanup

    Protected Sub Cleanup()
        ' Only the store is released here; the reader and connection are closed by Dispose before
        ' this runs.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False


        scmdbuf = ""
        m_WhereString = ""

        lV9strSale = ""

        ' The slot transaction is reread on every Open unless the caller assigned one; assigning
        ' through the property clears the flag, so it is set back to True afterwards.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), Global.System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If


    End Sub

End Class
