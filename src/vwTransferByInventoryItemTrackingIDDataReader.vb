' Opens a forward-only reader over the rows of [iTransfer] whose InventoryItemTrackingID equals a
' given Int32 id, returning TransferID and InventoryItemTrackingID. Open runs init_reader, which
' closes whatever an earlier Open left open, resolves the transaction, rebuilds the ORDER BY text
' and makes a new data store. Open then builds the SQL with any Filter text and executes it. The
' returned reader stays live on the open connection until Dispose or Close on this object closes
' the reader, then the connection, then disposes the data store.
Option Strict Off
Option Explicit On

#Region " Imports "
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Common.Utility
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Collections
Imports System.Data.Common
Imports System.Resources
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Types
Imports NordaRexXSLT = Deklarit.XSLT
Imports Deklarit.Transactions

#End Region

Public Class vwTransferByInventoryItemTrackingIDDataReader : Implements IDisposable
#Region " Declarations "

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList

    ''' <summary>
    ''' Indexed by Attribute values, so it must stay in step with the enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[InventoryItemTrackingID]", "TM1.[TransferID]"}

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' Makes Dispose act once per Open; opening again clears it.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmiTransferSelect3 As Deklarit.Data.ReadWriteCommand
    Private iTransferSelect3 As System.Data.IDataReader

#End Region

#Region " Methods "
    Public Sub New()
        MyBase.New()
        Init_order_Itransfer()
        ' The data store is not created here; it appears only when Open runs init_reader.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Closes what an earlier Open left open before anything is replaced; Dispose does nothing
        ' if that reader was already closed.
        If dsDefault IsNot Nothing Then Dispose()
        ' Initialize clears m_Disposed, so the Dispose above must come before it.
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    Public Overloads Function Open( _
            ByVal longInventoryItemTrackingID As Int32 _
        ) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Construct Where String
        m_WhereString = " WHERE " & filterString & "  TM1.[InventoryItemTrackingID] = @longInventoryItemTrackingID"

        scmdbuf = "SELECT TM1.[TransferID], TM1.[InventoryItemTrackingID]" & " FROM [iTransfer] TM1" & m_WhereString & " " & orderString & "  "

        cmiTransferSelect3 = connDefault.GetCommand(scmdbuf, False)


        If cmiTransferSelect3.IDbCommand.Parameters.Count = 0 Then
            cmiTransferSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longInventoryItemTrackingID", DbType.Int32))

        End If

        ' Binds the id to the single parameter, which is added above only when the command has
        ' none.
        cmiTransferSelect3.SetParameter(0, longInventoryItemTrackingID)

        cmiTransferSelect3.ErrorMask = cmiTransferSelect3.ErrorMask Or ErrorMask.IgnoreNotEndOfData
        ' Without a transaction the configured ReaderCommandBehavior applies; inside a transaction
        ' the default behavior is used. IIf returns Object, which Option Strict Off converts to
        ' CommandBehavior.
        iTransferSelect3 = cmiTransferSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' Closing through this object's Dispose or Close also closes the connection and disposes
        ' the data store.
        Return iTransferSelect3
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            ' The nested Finally blocks make the connection close and Cleanup run even if closing
            ' the reader throws.
            Try
                If iTransferSelect3 IsNot Nothing Then iTransferSelect3.Close()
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

    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim orderPrefix As String = ""
        If ListOrder.Count > 0 Then
            orderPrefix = " ORDER BY "
        End If
        For Each orderItem As OrderAttribute In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & orderPrefix & " " & orderItem.OrderAttributeString

            Else
                orderString = orderString & orderPrefix & " " & orderItem.OrderAttributeString & " DESC"
            End If
            orderPrefix = ", "
        Next
        Return orderString
    End Function


    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Orders only by InventoryItemTrackingID; every returned row shares that id, so this clause
    ''' does not fix the order among them.
    ''' </summary>
    Private Sub Init_order_Itransfer()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.InventoryItemTrackingID, True))
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its column text by index; a value outside 0 to 1 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' dsDefault stays Nothing until the first Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        ' Uses the transaction in the thread's named slot only when none has been assigned.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' The property setter clears daTransactionFromSlot, so the flag is set back after it.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Values double as indexes into attributeNames.
    ''' </summary>
    Public Enum Attribute
        InventoryItemTrackingID
        TransferID
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwTransferByInventoryItemTrackingIDDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwTransferByInventoryItemTrackingIDDataReader.Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
End Class
