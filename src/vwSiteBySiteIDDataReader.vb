' Opens a forward-only reader over the iSite rows whose SiteID equals a given value, with the
' optional Filter text and the sort Order spliced into the SELECT. Each Open goes through
' init_reader, which first releases any earlier reader state and then builds a fresh DataStore and
' connection. It runs the query and hands back the live IDataReader. Dispose, and Close which
' calls it, closes that reader, then the connection, then the DataStore. The transaction comes
' from the Transaction property or, when none was set, from the thread's named data slot.
Option Strict On
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Resources
Imports System.Resources
Imports System.Data
Imports System.Data.SqlDbType
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.Common

Public Class vwSiteBySiteIDDataReader
    Implements IDisposable

    ''' <summary>
    ''' Nothing means no explicit transaction, so Initialize takes one from the thread slot on each
    ''' Open.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so it is fetched again on each
    ''' Open; setting Transaction clears this so an explicit transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' The Order list starts as SiteID ascending; the order strings are computed again in
    ''' init_reader, so changes to Order made after construction still apply on the next Open.
    ''' </summary>
    Public Sub New()
        Init_order_Isite()


        orderString = GetOrderString(Me.Order, True) 
        reverseOrderString = GetOrderString(Me.Order, False) 

    End Sub

    Private Sub init_reader()
        ' A repeated Open without Close reaches Dispose here, which closes the earlier reader and
        ' connection before they are replaced; after an explicit Dispose, m_Disposed is already
        ' True and this call does nothing.
        If dsDefault IsNot Nothing Then Dispose()
        Me.Initialize()

        orderString = GetOrderString(Me.Order, True) 
        reverseOrderString = GetOrderString(Me.Order, False) 


        ' A new DataStore is needed on every Open because Dispose has disposed the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            Me.daTransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' The returned reader stays tied to this object's connection, so the caller must Close or
    ''' Dispose this object when done, not just the reader.
    ''' </summary>
    Public Function Open(ByVal longSiteID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString is placed directly before the SiteID test; with no Filter set and the
        ' default Order, the statement ends in "TM1.[SiteID] = @longSiteID  ORDER BY
        ' TM1.[SiteID]".
        m_WhereString = " WHERE " & filterString & "  TM1.[SiteID] = @longSiteID"
        scmdbuf = "SELECT TM1.[SiteName], TM1.[SiteID] FROM [iSite] TM1" + m_WhereString + " " + orderstring + "  "
        cmiSiteSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' This guard keeps a command that already carries parameters from receiving a second
        ' @longSiteID, since SetParameter(0, ...) addresses only the first parameter.
        If cmiSiteSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiSiteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longSiteID", DbType.Int64))
        End If

        cmiSiteSelect3.SetParameter(0, longSiteID)
        cmiSiteSelect3.ErrorMask = cmiSiteSelect3.ErrorMask Or ErrorMask.IgnoreConcurrentModification
        ' Outside a transaction the configured ReaderCommandBehavior is used; inside one,
        ' CommandBehavior.Default is used.
        iSiteSelect3 = cmiSiteSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iSiteSelect3
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' This guard makes a second Dispose or Close do nothing until init_reader resets
        ' m_Disposed on the next Open.
        If Not (m_Disposed) Then
            m_Disposed = True
            ' The nested Finally blocks make a failure while closing the reader still close the
            ' connection, and a failure there still dispose the DataStore.
            Try
                If iSiteSelect3 IsNot Nothing Then iSiteSelect3.Close()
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

#Region " Order handling "

#Region "ORDER CODE"

    Public Enum Attribute
        SiteID
        SiteName
    End Enum

    ''' <summary>
    ''' Handles the changes in a sort order.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OrderAttribute

        ''' <summary> The attribute to sort by.
        ''' </summary>
        Public OrderAttributeName As Attribute

        ''' <summary> Indicates sort search is ascending (otherwise it's descending).
        ''' </summary>
        Public OrderAttributeAscending As Boolean

        ''' <summary> Will hold the generated search order string.
        ''' </summary>
        Public OrderAttributeString As String

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <param name="orderAttributeName">The attribute name in this sort order.</param>
        ''' <param name="orderAttributeAscending">Is this an ascending sort order?</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum's ordinal indexes attributeNames, so Attribute.SiteID (0) maps to
            ' "TM1.[SiteID]" and SiteName (1) maps to "TM1.[SiteName]".
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub


        ''' <summary>
        ''' Constructor for an ascending sort order.
        ''' </summary>
        ''' <param name="orderAttributeName">The attribute name in this sort order.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class


    '''<summary>
    '''Gets or sets the sort order.
    '''</summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary> For a given ArrayList of OrderAttributes, returns a String
    ''' with the corresponding SQL search order (columns) in ascending or
    ''' descending order as requested.
    ''' </summary>
    ''' <remarks>If the OrderAttributes are all ascending,
    ''' the AscendingOrder parameter has to be True.
    ''' Otherwhise it has to be False, indicating a search in descending order.</remarks>
    Public Shared Function GetOrderString( _
                    ByVal ListOrder As System.Collections.ArrayList, _
                    ByVal AscendingOrder As Boolean) As String
        Dim CurrentOrderAttribute As OrderAttribute
        Dim GeneratedOrderString As String = ""
        Dim GeneratedOrderStringDelimiter As String = ""

        ' An empty list returns "", so no ORDER BY clause is added at all.
        If ListOrder.Count > 0 Then
            GeneratedOrderStringDelimiter = " ORDER BY "
        End If

        For Each CurrentOrderAttribute In ListOrder
            ' A column gets DESC whenever its flag differs from AscendingOrder. For [SiteID
            ' ascending, SiteName descending], True gives " ORDER BY  TM1.[SiteID],
            ' TM1.[SiteName] DESC" and False gives " ORDER BY  TM1.[SiteID] DESC,
            ' TM1.[SiteName]", which is the reverse order.
            If CurrentOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                ' Ascending String
                GeneratedOrderString = _
                    GeneratedOrderString & _
                    GeneratedOrderStringDelimiter & " " & _
                    CurrentOrderAttribute.OrderAttributeString
            Else
                ' Descending String
                GeneratedOrderString = _
                    GeneratedOrderString & _
                    GeneratedOrderStringDelimiter & " " & _
                    CurrentOrderAttribute.OrderAttributeString & _
                    " DESC"
            End If
            ' After the first column, each later column is joined with a comma instead of the
            ' ORDER BY keyword.
            GeneratedOrderStringDelimiter = ", "
        Next CurrentOrderAttribute

        Return GeneratedOrderString

    End Function

#End Region

#Region " Filter "

    '''<summary>Sets and retrieves the filtering condition.
    ''' <CODE>-attribute <i>oper</i> expression- [-&amp;|... -exatt <i>oper</i> expression-]</CODE>
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Only the converted filterString goes into the SQL; the raw text is kept just for the
            ' getter.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

    Private Sub Init_order_Isite()
        Me.Order = New System.Collections.ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.SiteID, True))
    End Sub

    ''' <summary>
    ''' Returns SQL attribute name (t.column).
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        GetAttributeName = attributeNames(CInt(attribute))
    End Function

    Protected Sub Cleanup()
        ' dsDefault is Nothing if Dispose runs before any Open, hence the check.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub


    'Initialize variables
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' An explicitly set transaction survives this step; one that came from the slot is
        ' replaced by whatever the slot holds now, possibly Nothing.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Element order must match the Attribute enum's ordinals, because both OrderAttribute and
    ''' GetAttributeName index this array with CInt of the enum.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[SiteID]", "TM1.[SiteName]"}
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiSiteSelect3 As ReadWriteCommand
    Private iSiteSelect3 As IDataReader
#End Region


End Class
