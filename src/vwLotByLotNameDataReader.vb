' Opens a forward-only reader over the iLot rows whose LotDescription equals a given name,
' applying Filter and Order. Open calls init_reader, which releases any earlier DataStore, resets
' state, rebuilds the order strings and creates a new DataStore. Open then takes a connection and
' runs the query. The caller reads from the returned IDataReader and then calls Close or Dispose,
' which close the reader, the connection and the DataStore in that order. The transaction comes
' from the thread's named slot unless one was set through Transaction.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Collections
Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports Deklarit
Imports Deklarit.Data

Public Class vwLotByLotNameDataReader
  Implements IDisposable

  Private daCurrentTransaction As IDbTransaction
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
  ''' m_Disposed stops Dispose from releasing twice; init_reader clears it so the object can be
  ''' opened again.
  ''' </summary>
  Dim m_Disposed As Boolean
  Dim m_Closed As Boolean


  Dim dsDefault As DataStore
  Dim connDefault As ReadWriteConnection



  Dim cmiLotSelect3 As ReadWriteCommand
  Dim iLotSelect3 As IDataReader

  Public Sub New()
    Init_order_Ilot()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  ''' <summary>
  ''' The previous reader, connection and DataStore are released before a new DataStore is created,
  ''' so each Open starts fresh.
  ''' </summary>
  Private Sub init_reader()
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub

  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub

    Public Sub New(ByVal orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub
  End Class

  Public Property Transaction As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      daTransactionFromSlot = False
    End Set
  End Property


  ''' <summary>
  ''' The query runs with Configuration.ReaderCommandBehavior when no transaction is in use, and
  ''' with Default under a transaction. When Order is empty the query has no ORDER BY, so rows come
  ''' back in no defined order.
  ''' </summary>
  Public Function Open(ByVal strLotName As System.String) As IDataReader

    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


                    m_WhereString = " WHERE " + filterString + "  TM1.[LotDescription] = @strLotName"
                    scmdbuf = "SELECT TM1.[LotID], TM1.[LotDescription] FROM [iLot]" & " TM1" & m_WhereString + " " + orderString + "  "

                    cmiLotSelect3 = connDefault.GetCommand(scmdbuf, False)

                    If cmiLotSelect3.IDbCommand.Parameters.Count = 0 Then
                        cmiLotSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLotName", DbType.String, 50))
                    End If

                    cmiLotSelect3.SetParameter(0, strLotName)
                    cmiLotSelect3.ErrorMask = cmiLotSelect3.ErrorMask Or ErrorMask.NotFound
                    iLotSelect3 = cmiLotSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

                    Return iLotSelect3
  End Function

''' <summary>
''' Each step sits in a Finally, so the connection and the DataStore are still released if closing
''' an earlier one throws.
''' </summary>
Public Overloads Sub Dispose() Implements IDisposable.Dispose
  If Not m_Disposed Then
    m_Disposed = True
    Try
      If iLotSelect3 IsNot Nothing Then iLotSelect3.Close()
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

  Public Property Order As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' An empty list gives an empty string; entries whose ascending flag differs from AscendingOrder
  ''' get DESC.
  ''' </summary>
  Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim orderAttribute As OrderAttribute
    Dim orderList As String = ""
    Dim sep As String = ""

    If (ListOrder.Count > 0) Then
      sep = " ORDER BY "
    End If

    For Each orderAttribute In ListOrder
      If (orderAttribute.OrderAttributeAscending = AscendingOrder) Then
        orderList &= sep & " " & orderAttribute.OrderAttributeString
      Else
        orderList &= sep & " " & orderAttribute.OrderAttributeString & " DESC"
      End If

      sep = ", "
    Next

    Return orderList
  End Function


  Public Property Filter As String
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  Private Sub Init_order_Ilot()
    Order = New ArrayList()


  End Sub


  Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function

  Protected Sub Cleanup()
    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub


  Enum Attribute As Integer
    LotID

  End Enum

''' <summary>
''' Indexed by Attribute, so position 0 is LotID.
''' </summary>
Private Shared attributeNames() As String = { _
  "TM1.[LotID]"}

#Region "Initialization code"
  ''' <summary>
  ''' The Transaction setter clears daTransactionFromSlot, so the flag is set back to True after the
  ''' slot value is assigned.
  ''' </summary>
  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""
    If Transaction Is Nothing OrElse daTransactionFromSlot Then
      Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      daTransactionFromSlot = True
    End If
  End Sub
#End Region

End Class
