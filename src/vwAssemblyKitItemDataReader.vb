Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' Forward-only counterpart of the adapter. Open runs the same kit query and hands the live reader
''' to the caller, and Dispose or Close then releases the reader, the connection and the DataStore.
''' </summary>
Public Class vwAssemblyKitItemDataReader
    Implements IDisposable

    Enum Attribute
        AssemblyKitItemID
        AssemblyKitID
        ItemID
        ItemNo
        AssemblyKitItemQuantity
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#Region " Private member variables and initialization "
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot, so each Open reads the
    ''' slot again.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String

    ''' <summary>
    ''' The sort list starts empty. Open rebuilds the order strings anyway, so later changes to
    ''' Order apply.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Iassemblykititem()
        Me.orderString = vwAssemblyKitItemDataReader.GetOrderString(Order, True)
        Me.reverseOrderString = vwAssemblyKitItemDataReader.GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Called by each Open. It gives every opened reader a fresh DataStore and clears the disposed
    ''' flag, so the next Dispose runs in full.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        Me.orderString = vwAssemblyKitItemDataReader.GetOrderString(Order, True)
        Me.reverseOrderString = vwAssemblyKitItemDataReader.GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region 'Private member variables and initialization

#Region " Methods to get and set transaction "
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.daTransactionFromSlot = False
        End Set
    End Property
#End Region 'Methods to get and set transaction

    ''' <summary>
    ''' Guards Dispose so that a second call does nothing until the next Open resets it.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
#Region " Declarations for Open database connection "
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmiAssemblyKitItemSelect3 As ReadWriteCommand
    Dim iAssemblyKitItemSelect3 As IDataReader
#End Region 'Declarations for Open database connection 

#Region " Open Database "
    Public Function Open(ByVal longAssemblyKitID As Int64) As IDataReader
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " + Me.filterString + "  TM1.[AssemblyKitID] = @longAssemblyKitID"
        scmdbuf = "SELECT TM1.[AssemblyKitItemID], TM1.[AssemblyKitID], TM1.[ItemID], T2.[ItemNo], TM1.[AssemblyKitItemQuantity] FROM ([iAssemblyKitItem] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & " " & Me.orderString & "  "
        cmiAssemblyKitItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmiAssemblyKitItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiAssemblyKitItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longAssemblyKitID", DbType.Int64))
        End If
        cmiAssemblyKitItemSelect3.SetParameter(0, longAssemblyKitID)
        cmiAssemblyKitItemSelect3.ErrorMask = cmiAssemblyKitItemSelect3.ErrorMask Or ErrorMask.IgnoreRecordAlreadyExists
        ' With no transaction the configured ReaderCommandBehavior is used; with one,
        ' CommandBehavior.Default is used.
        iAssemblyKitItemSelect3 = cmiAssemblyKitItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return iAssemblyKitItemSelect3
    End Function

#End Region 'Open Database

#Region " Dispose Database connection "
    ''' <summary>
    ''' Nested Finally blocks make each step run even if an earlier one throws: the reader is closed
    ''' first, then the connection, then the DataStore is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If iAssemblyKitItemSelect3 IsNot Nothing Then iAssemblyKitItemSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub
#End Region ' Dispose Database connection

#Region " Close database connection "
    ''' <summary>
    ''' Same as Dispose; the instance can be opened again afterwards.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub
#End Region 'Close Database Connection

#Region " Methods to get and set Order array "
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property
#End Region 'Methods to get and set Order array

#Region " Method to get OrderString "
    ''' <summary>
    ''' Same rule as the adapter's builder: items in the requested direction are written plain, the
    ''' others get DESC, and an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim currentAttribute As OrderAttribute
        Dim OrderStr As String = ""
        Dim currentOrderSeparator As String = ""

        If ListOrder.Count > 0 Then
            currentOrderSeparator = " ORDER BY "
        End If

        For Each currentAttribute In ListOrder
            If currentAttribute.OrderAttributeAscending = AscendingOrder Then
                OrderStr = OrderStr + currentOrderSeparator + " " + currentAttribute.OrderAttributeString
            Else
                OrderStr = OrderStr + currentOrderSeparator + " " + currentAttribute.OrderAttributeString + " DESC"
            End If
            currentOrderSeparator = ", "
        Next
        Return OrderStr
    End Function
#End Region 'Method to get OrderString

#Region " Methods for FilterString implementation "
    ''' <summary>
    ''' The setter stores the text from QueryHelper.AddFilterString, and it takes effect on the next
    ''' Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region 'Methods for FilterString implementation

#Region " Method to initialize  component order "
    Private Sub Init_order_Iassemblykititem()
        Order = New ArrayList
    End Sub
#End Region 'Method to initialize order

#Region " Method to get attribute name "
    ''' <summary>
    ''' Indexed by Attribute, so entries must stay in the enum's order.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[AssemblyKitItemID]", "TM1.[AssemblyKitID]", "TM1.[ItemID]", "T2.[ItemNo]", "TM1.[AssemblyKitItemQuantity]"}
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function
#End Region 'Method to get attribute name

#Region " Method to cleanup resources "
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
#End Region 'Method to cleanup resources

#Region " Method to initialize member variables "
    ''' <summary>
    ''' Resolves the transaction the same way the adapter does. The thread's named data slot is read
    ''' when no transaction was set explicitly, or when the last one came from the slot.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub
#End Region 'Method to initialize member variables

End Class 'vwAssemblyKitItemDataReader
