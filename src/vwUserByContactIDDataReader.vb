Option Strict On
Option Explicit On

Imports Deklarit.Data
Imports System.Collections
Imports System.Configuration
Imports System.Resources

''' <summary>
''' Returns a forward-only reader over the xUsers rows that have a given ContactID, sorted by Order.
''' Each Open builds a new DataStore and connection. Dispose or Close then closes the reader, the
''' connection and the DataStore, in that order.
''' </summary>
Public Class vwUserByContactIDDataReader
    Implements IDisposable

#Region " Constructors "
    Public Sub New()
        Init_order_Xusers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Dispose runs before Initialize because Initialize clears m_Disposed. This way a second Open
    ''' releases the earlier reader and connection, and a reader that was already disposed is left
    ''' alone.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, _
          "System.Data.SqlClient", Configuration.ConnectionString, _
         DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Open sets this back to False right after init_reader returns.
        m_Closed = True
    End Sub
#End Region

#Region " Members "
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    ' Structure holding the Order requirement
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
#End Region

#Region " Public Properties "

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An explicit transaction clears daTransactionFromSlot, so Initialize will not replace
            ' it with the thread slot value.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' The returned reader belongs to this object, so read it fully before Dispose or Close,
    ''' because those close it together with its connection.
    ''' </summary>
    Public Function Open(ByVal longContactID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & "  TM1.[ContactID] = @longContactID"
        ' The default order has only ContactID, and every matching row shares that value, so the
        ' sequence among rows is not fixed unless Order is changed first.
        scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[ContactID] FROM [xUsers] TM1" & m_WhereString & " " & orderString & "  "
        cmxUsersSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxUsersSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longContactID", DbType.Int64))
        End If
        cmxUsersSelect3.SetParameter(0, longContactID)
        cmxUsersSelect3.ErrorMask = cmxUsersSelect3.ErrorMask Or Deklarit.Data.ErrorMask.Returns0OnDBNull
        ' Outside a transaction it uses the configured reader behavior; inside one it uses
        ' CommandBehavior.Default.
        xUsersSelect3 = cmxUsersSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default), Data.CommandBehavior))

        Return xUsersSelect3

    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' m_Disposed makes repeated calls do nothing. The nested Finally blocks still close the
        ' connection and dispose the DataStore when closing the reader throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xUsersSelect3 IsNot Nothing Then xUsersSelect3.Close()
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
#End Region

#Region "Order members and methods"
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' With the default single ContactID term, this returns " ORDER BY  TM1.[ContactID]" for True
    ''' and " ORDER BY  TM1.[ContactID] DESC" for False.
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

    ''' <summary>
    ''' Filter Condition (Where String )
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            ' The converted filter is read only by the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xusers()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.ContactID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwUserByContactIDDataReader.Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function


    ''' <summary>
    ''' Position must match the Attribute enum, because GetAttributeName and OrderAttribute index
    ''' this array by enum value.
    ''' </summary>
    Private Shared attributeNames() As String = _
        New String() {"TM1.[ContactID]", "TM1.[UserID]", "TM1.[UserName]" _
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
            ' The column text is fixed when the term is constructed.
            Me.OrderAttributeString = vwUserByContactIDDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Constructor with defaut value for ascending field 
        ''' </summary>
        ''' <param name="orderAttributeName">  the attribute</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwUserByContactIDDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

#Region "Deklarit initialization"

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection


    Private cmxUsersSelect3 As ReadWriteCommand
    Private xUsersSelect3 As System.Data.IDataReader


    Protected Sub Cleanup()
        ' The null check allows Dispose to run before any Open has created a DataStore.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub



    Private Sub Initialize()
        ' Clearing m_Disposed lets the Dispose that follows this Open do its work.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' A transaction that was not set explicitly is read again from the thread's named slot on
        ' every Open.
        If (Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub


#End Region


End Class
