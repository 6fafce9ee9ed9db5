Option Explicit On 

Imports System
Imports System.Configuration
Imports System.Data
Imports Deklarit.Data
Imports System.Threading


Public Class iDateCodeDataReader
    Implements IDisposable


    Private daCurrentTransaction As System.Data.IDbTransaction
    Private daTransactionFromSlot As Boolean

    Private scmdbuf As String 


    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    Dim cmiDateCodeSelect5 As ReadWriteCommand
    Dim iDateCodeSelect5 As IDataReader


    Private Sub init_reader()
        If dsDefault IsNot Nothing Then
            Dispose()
            connDefault = Nothing
        End If
        Initialize()

        dsDefault = New DataStore( _
                New Deklarit.Data.SqlServer2005Handler(), _
               "System.Data.SqlClient", _
               NordaRex.Configuration.ConnectionString, _
               NordaRex.DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Open and OpenByDateCodeID set this back to False, so Dispose closes the reader only
        ' after one of them has run.
        m_Closed = True

    End Sub


    Public Property Transaction() As System.Data.IDbTransaction
    Get
        Return Me.daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
        Me.daCurrentTransaction = Value
        Me.daTransactionFromSlot = False
    End Set
    End Property


    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiDateCodeSelect5 = connDefault.GetCommand( _
    "SELECT TM1.[DateCodeID], " + _
    "TM1.[DateCodeDescription], " + _
    "TM1.[DateCodeIsActive] " + _
    "FROM [iDateCode] TM1 WITH (NOLOCK) " + _
    "ORDER BY TM1.[DateCodeID] " , _
    False)

        'if a transaction is active to avoid a lock at the entreprise level
        'IMPORTANT: be sure that when there is a transaction you don't use 
        'a datareader with a behavior defined to close the connexion 
        'on the dispose, else your connexion will be close before the end
        'of the transaction


        iDateCodeSelect5 = cmiDateCodeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller reads from this reader, but this object still holds the command and
        ' connection. Close or Dispose releases them.
        Open = iDateCodeSelect5
    End Function


    Public Function OpenByDateCodeID( _
 ByVal dateCodeID As Int64 _
) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiDateCodeSelect5 = connDefault.GetCommand( _
    "SELECT TM1.[DateCodeID], " + _
    "TM1.[DateCodeDescription], " + _
    "TM1.[DateCodeIsActive] " + _
    "FROM [iDateCode] TM1 WITH (NOLOCK) " + _
    "WHERE TM1.[DateCodeID] = @DateCodeID " + _
    "ORDER BY TM1.[DateCodeID] " , _
    False)

        ' The parameter is added only when the command has none, so @DateCodeID is never added
        ' twice. SetParameter(0) relies on it being the first parameter.
        If cmiDateCodeSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiDateCodeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DateCodeID", DbType.Int64))
        End If
        cmiDateCodeSelect5.SetParameter(0, dateCodeID)

        'if a transaction is active to avoid a lock at the entreprise level
        'IMPORTANT: be sure that when there is a transaction you don't use 
        'a datareader with a behavior defined to close the connexion 
        'on the dispose, else your connexion will be close before the end
        'of the transaction


        iDateCodeSelect5 = cmiDateCodeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, NordaRex.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByDateCodeID = iDateCodeSelect5
    End Function



    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the first call does any work. Close routes here too, so calling both Close and
        ' Dispose is harmless.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso iDateCodeSelect5 IsNot Nothing Then
                    m_Closed = True
                    iDateCodeSelect5.Close()
                End If
            Finally
                Try
                    ' This runs even if closing the reader throws, and Cleanup runs even if
                    ' closing the connection throws, so the data store is always disposed.
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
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
        If Me.dsDefault IsNot Nothing Then
            Me.dsDefault.Dispose()
        End If

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' A transaction set through the Transaction property wins. Only when none is set is
            ' the one stored in the thread's named slot used, and that may also be Nothing.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            daTransactionFromSlot = True
        End If

    End Sub


End Class
