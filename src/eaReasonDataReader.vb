' Reads rows of the eaReason table (ReasonID, ReasonDescription, ReasonNo), sorted by ReasonID,
' either all rows or only those matching one ReasonID, and returns them as an open IDataReader.
' Each open call first runs init_reader, which disposes any earlier state and builds a fresh
' DataStore. The connection and reader stay open after the call returns, so the caller must call
' Close or Dispose when finished reading. If no transaction was set through the Transaction
' property, the one stored in the thread's named data slot is used.
#Region "Imports statements"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports Deklarit.Data
Imports System.Configuration


#End Region

Public Class eaReasonDataReader
    Implements IDisposable

#Region "Variables declaration"
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot, so Initialize reloads it on
    ''' every open; assigning Transaction directly clears this flag so an explicit transaction is
    ''' kept.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean
    Dim scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection


    'Command object for eaReasonSelect5
    Private cmeaReasonSelect5 As ReadWriteCommand
    'DataReader object for eaReasonSelect5
    Private eaReasonSelect5 As IDataReader


#End Region

#Region "Constructor and init_reader subroutine"

    Public Sub New()

    End Sub

    Private Sub init_reader()
        ' Closes the previous reader and connection before this instance is reused for a new
        ' query.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region

#Region "Transaction Property"

    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

#End Region

#Region "Open function and MoveFirst, MoveNext and MoveLast functions"

    Function Open() As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaReasonSelect5 = connDefault.GetCommand(
            "SELECT TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] " & _
            "FROM [eaReason] TM1 WITH (NOLOCK) " & _
            "ORDER BY TM1.[ReasonID] " _
            , False)

        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        eaReasonSelect5 = cmeaReasonSelect5.ExecuteReader(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)))

        Return eaReasonSelect5
    End Function

    Function OpenByReasonID(ByVal reasonID As Long) As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaReasonSelect5 = connDefault.GetCommand(
            "SELECT TM1.[ReasonID], TM1.[ReasonDescription], TM1.[ReasonNo] " & _
            "FROM [eaReason] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[ReasonID] = @ReasonID " & _
            "ORDER BY TM1.[ReasonID] " _
            , False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one; the value is then set at index 0.
        If (cmeaReasonSelect5.IDbCommand.Parameters.Count = 0) Then
            cmeaReasonSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReasonID", DbType.Int64))
        End If

        cmeaReasonSelect5.SetParameter(0, reasonID)

        eaReasonSelect5 = cmeaReasonSelect5.ExecuteReader(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)))

        Return eaReasonSelect5
    End Function

#End Region

#Region "IDisposable interface implementation"

#Region "Dispose() and Close() functions"

    Sub Dispose() Implements System.IDisposable.Dispose
        ' After the first call, further calls do nothing until init_reader clears the flag again.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso eaReasonSelect5 IsNot Nothing Then
                    m_Closed = True
                    eaReasonSelect5.Close()
                End If
            Finally
                ' The nested Finally blocks still close the connection and dispose the DataStore
                ' if closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Sub Close()
        Dispose()
    End Sub

#End Region

#Region "Deklarit.Data Code"

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    'Any initialization goes here
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' The setter clears daTransactionFromSlot, so the flag is set back to True afterwards to
        ' mark that the value came from the slot.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

#End Region
End Class
