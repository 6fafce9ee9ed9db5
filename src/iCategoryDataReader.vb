' Opens forward-only readers over the iCategory table, returning either all rows or one
' CategoryID, ordered by CategoryID and read WITH (NOLOCK). Each open first runs init_reader,
' which releases any earlier store, picks up a thread-slot transaction when none was set
' explicitly, and builds a fresh DataStore for the connection and command. The caller must end
' with Close or Dispose, which close the reader, then the connection, then the store.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
'------------------------------------------------------------
' Class to open a DataReader over the iCategory table
'------------------------------------------------------------
Public Class iCategoryDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot rather than the Transaction
    ''' setter, so the next open refreshes it from the slot.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String

    ' Data Access Members for table iCategory
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmiCategorySelect5 As Deklarit.Data.ReadWriteCommand
    Private iCategorySelect5 As IDataReader

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' Reopening the same instance first releases the previous reader, connection and store.
        If Not (dsDefault Is Nothing) Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' With this True, Dispose will not close a reader until an open method sets it back to
        ' False.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit transaction survives later opens, since Initialize only replaces one
            ' that is Nothing or slot-sourced.
            daTransactionFromSlot = False
        End Set
    End Property

	Public Function Open() As IDataReader		' Opens Cursor on iCategory
		init_reader()
        m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiCategorySelect5 = connDefault.GetCommand("SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1 WITH (NOLOCK) ORDER BY TM1.[CategoryID] ", False)
		' The configured behavior is used without a transaction, and the default behavior inside
		' one.
		iCategorySelect5 = cmiCategorySelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iCategorySelect5
    End Function

	Public Function OpenByCategoryID(ByVal categoryID As Long) As IDataReader		' Opens Cursor on iCategory
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmiCategorySelect5 = connDefault.GetCommand("SELECT TM1.[CategoryID], TM1.[CategoryDescription] FROM [iCategory] TM1 WITH (NOLOCK) WHERE TM1.[CategoryID] = @CategoryID ORDER BY TM1.[CategoryID] ", False)
		' @CategoryID is added only when the command has no parameters, so the value always goes
		' into parameter 0.
		If cmiCategorySelect5.IDbCommand.Parameters.Count = 0 Then cmiCategorySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CategoryID", DbType.Int64))
		cmiCategorySelect5.SetParameter(0, categoryID)

		iCategorySelect5 = cmiCategorySelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return iCategorySelect5
    End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			' This is set before cleanup, so a repeated Dispose or Close does nothing, even if
			' cleanup throws.
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not (iCategorySelect5 Is Nothing) Then
					m_Closed = True
					iCategorySelect5.Close()
				End If
			Finally
				' The nested Finally blocks still close the connection and dispose the store when
				' closing the reader fails.
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

    Protected Sub Cleanup()
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize() ' Default Property initialisation
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		If Transaction Is Nothing OrElse daTransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			Me.daTransactionFromSlot = True
		End If
	End Sub
End Class
