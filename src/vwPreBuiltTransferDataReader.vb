Imports System
Imports System.Data
Imports System.Collections
Imports System.Threading
Imports System.Transactions
Imports Deklarit.Data
''' <summary>
''' Opens a forward-only IDataReader over the same iPreBuiltTransfer and iItem join, shaped by
''' Filter and Order. The caller reads it, then calls Close or Dispose, which closes the reader and
''' the connection and disposes the DataStore.
''' </summary>
Public Class vwPreBuiltTransferDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot; Initialize then reads the slot again on
	''' each Open.
	''' </summary>
	Private daTransactionFromSlot As Boolean

	' FILTER properties
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	' ORDER properties
	Private orderString As String
	Private reverseOrderString As String

	' ORDER array
	Private orderArray As ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Makes Dispose run only once until init_reader clears it for the next Open.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiPreBuiltTransferSelect3 As Deklarit.Data.ReadWriteCommand
	Private iPreBuiltTransferSelect3 As IDataReader

	''' <summary>
	''' Indexed by this class's Attribute enum, so the order must match its values.
	''' </summary>
	Shared private attributeNames As String() =  { _
"TM1.[ItemID]", _
"T2.[ItemNo]", _
"TM1.[PreBuiltQuantity]"   _
}


	''' <summary>
	''' No DataStore is created here. Each Open builds its own in init_reader.
	''' </summary>
	Public Sub New ()
		MyBase.New()

		Init_order_Iprebuilttransfer()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	''' <summary>
	''' A previous Open's reader, connection and DataStore are released first, so each Open starts
	''' fresh. Clearing m_Disposed lets the next Dispose run again.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()

		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", NordaRex.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True
	End Sub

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
	''' The returned reader stays owned by this object. It is closed through Close or Dispose, which
	''' also releases the connection.
	''' </summary>
	Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = "" & filterString & "  "
		scmdbuf = "SELECT TM1.[PreBuiltTransferID], TM1.[ItemID], T2.[ItemNo], TM1.[PreBuiltQuantity] FROM ([iPreBuiltTransfer] TM1 INNER JOIN [iItem] T2 ON T2.[ItemID] = TM1.[ItemID])" & m_WhereString & " " & orderString & "  "
		cmiPreBuiltTransferSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmiPreBuiltTransferSelect3.ErrorMask = cmiPreBuiltTransferSelect3.ErrorMask Or ErrorMask.SetNullOnError
        ' Outside a transaction the configured ReaderCommandBehavior is used; inside one, Default.
        iPreBuiltTransferSelect3 = cmiPreBuiltTransferSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iPreBuiltTransferSelect3
    End Function


	''' <summary>
	''' The nested Finally blocks close the connection and dispose the DataStore even if closing the
	''' reader throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
				If iPreBuiltTransferSelect3 IsNot Nothing Then iPreBuiltTransferSelect3.Close()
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

    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the same output as the adapter's version, but the For Each cast needs this class's own
    ''' OrderAttribute type.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim s As String = ""
        Dim sComma As String = ""

        If ListOrder.Count > 0 Then sComma = " ORDER BY "

        For Each item As OrderAttribute In ListOrder
            If item.OrderAttributeAscending = AscendingOrder Then
                s = s & sComma & " " & item.OrderAttributeString
            Else
                s = s & sComma & " " & item.OrderAttributeString & " DESC"
            End If
            sComma = ", "
        Next

        Return s
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Iprebuilttransfer()
        Me.Order = New ArrayList()
    End Sub

    Shared public Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' Dispose can run before any Open, when no DataStore exists yet.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

        ' Same slot lookup as the adapter: the flag is set again after the property assignment
        ' clears it.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

    Public Enum Attribute As Integer
	ItemID = 0
	ItemNo = 1
	PreBuiltQuantity = 2
End Enum

    ''' <summary>
    ''' One ORDER BY term for this reader's Order list. The column text comes from this class's
    ''' attributeNames.
    ''' </summary>
    Public Class OrderAttribute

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


        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

    End Class
End Class
