' Opens a forward-only data reader over the same users-to-privileges join for one user ID, ordered
' by the Order list and restricted by the filter text. Each Open first disposes whatever an
' earlier call left open, then creates a new DataStore and connection and returns the live reader.
' The caller must call Close or Dispose, which closes the reader, then the connection, and then
' disposes the DataStore.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Resources
Imports Deklarit.Data

Public Class vwUserByUserIDDataReader
   Implements System.IDisposable

	   Private daCurrentTransaction  As IDbTransaction
	   Private daTransactionFromSlot As Boolean

    'Filters
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

   
	''' <summary>
	''' Setting a transaction here clears the slot flag, so Initialize does not overwrite it with
	''' the thread slot's value.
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
   ''' Builds the ORDER BY text, flipping each attribute's direction when AscendingOrder is False;
   ''' an ascending UserID entry then becomes " ORDER BY  TM1.[UserID] DESC", and an empty list
   ''' gives an empty string.
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
      Dim mybuf As String = ""
      Dim sOrderSep As String = ""
      
        If (ListOrder.Count > 0) Then sOrderSep = " ORDER BY "
        For Each orderAtt As OrderAttribute In ListOrder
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

    Public Sub New()
        MyBase.New()       
        Init_order_Xusers()       
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Disposing first releases any reader and connection left open by an earlier Open; Initialize
    ''' then clears m_Disposed so the next Dispose does its work again.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = new DataStore(new SqlServer2005Handler() ,"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName) 
        m_Disposed = False
        m_Closed = True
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

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

	Private scmdbuf As String
   Private m_WhereString As String
	Private dsDefault As DataStore
   Private connDefault As ReadWriteConnection
	''' <summary>
	''' The returned reader stays tied to this object's connection and DataStore, so this object
	''' must not be disposed while the reader is still in use.
	''' </summary>
	Public Function Open(ByVal longUserID As Int64) As System.Data.IDataReader
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       m_WhereString = " WHERE " & filterString & "  TM1.[UserID] = @longUserID"
      scmdbuf = "SELECT TM1.[UserID], TM1.[ContactID], T2.[PrivilegeDescription], TM1.[PrivilegeID]" & _
               " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & " " & _
               orderString & "  "
	cmxUsersSelect3 = connDefault.GetCommand(scmdbuf, False)
    If (cmxUsersSelect3.IDbCommand.Parameters.Count = 0) Then
        cmxUsersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longUserID", DbType.Int64))
    End If
    cmxUsersSelect3.SetParameter(0, longUserID)
    cmxUsersSelect3.ErrorMask = cmxUsersSelect3.ErrorMask Or ErrorMask.NoRecordFound
    
    ' Without a transaction the configured reader behavior is used; inside a transaction the
    ' default behavior is used.
    xUsersSelect3 = cmxUsersSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
	    
		Return xUsersSelect3
	End Function
          
   ''' <summary>
   ''' m_Disposed makes repeat calls do nothing; the nested Finally blocks close the connection and
   ''' dispose the DataStore even if closing the reader throws.
   ''' </summary>
   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_Disposed) Then
         m_Disposed = True
         Try
            ' Close the DataReader
            If xUsersSelect3 IsNot Nothing Then xUsersSelect3.Close()
         Finally
            Try
               If connDefault IsNot Nothing Then connDefault.Close
            Finally
               Cleanup()
            End Try
         End Try
		End If
	End Sub

   Public Sub Close()
      Dispose()
   End Sub
 
   
   Private cmxUsersSelect3 As ReadWriteCommand 

   Private xUsersSelect3 As IDataReader
    Public Class OrderAttribute

        Public OrderAttributeName As vwUserByUserIDDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwUserByUserIDDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwUserByUserIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwUserByUserIDDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwUserByUserIDDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class
    
    ''' <summary>
    ''' Each value is an index into attributeNames, so both must keep the same order.
    ''' </summary>
    Public Enum Attribute
        UserID = 0
        ContactID = 1
        PrivilegeDescription = 2
    End Enum

    Private Sub Init_order_Xusers() 
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.UserID, True))
    End Sub

    Private Shared attributeNames() As String = New String() {"TM1.[UserID]", "TM1.[ContactID]", "T2.[PrivilegeDescription]"}

    Public Shared Function GetAttributeName(ByVal attribute As vwUserByUserIDDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function


	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

   
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = "" 
        m_WhereString = ""
		' Only a transaction taken from the thread slot, or none at all, is refreshed from the
		' slot; one set through the Transaction property is kept.
		If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			daTransactionFromSlot = True
		End If
	End Sub

End Class
