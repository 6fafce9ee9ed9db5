' Reads TaxID and TaxAmount rows from the iTax table, ordered by TaxID, as a forward-only reader
' of all rows or of one TaxID. Each open disposes any earlier store, connection and reader, builds
' a new DataStore, gets a connection tied to the current transaction and runs the query. Dispose
' and Close close the reader, then the connection, then the store, each step running even if the
' one before throws.
Option Explicit On
Option Infer On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Threading

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Imports Deklarit.Data
Imports DeKlaritLibrary

Public Class iTaxDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than from a caller.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Dim scmdbuf As String

    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiTaxSelect5 As ReadWriteCommand
    Private iTaxSelect5 As IDataReader

    Private Sub init_reader()

        ' A reused instance releases its previous reader, connection and store before opening
        ' again.
        If dsDefault IsNot Nothing Then
            Dispose()
        End If

        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, _
                            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Dispose above left m_Disposed True, so it is reset here to let a later Dispose run
        ' again.
        m_Disposed = False
        m_Closed = True

    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            ' Clearing the flag makes Initialize keep a caller-set transaction instead of
            ' re-reading the slot.
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTaxSelect5 = connDefault.GetCommand("SELECT TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1 WITH (NOLOCK) " _
            & "ORDER BY TM1.[TaxID] " _
            , False)
        ' The configured reader behavior applies only when there is no transaction; inside one,
        ' Default is used.
        iTaxSelect5 = cmiTaxSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTaxSelect5
    End Function

    Public Function OpenByTaxID(ByVal taxID As Long) As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiTaxSelect5 = connDefault.GetCommand("SELECT TM1.[TaxID], TM1.[TaxAmount] FROM [iTax] TM1 WITH (NOLOCK) " _
            & "WHERE TM1.[TaxID] = @TaxID " _
            & "ORDER BY TM1.[TaxID] " _
            , False)

        ' The @TaxID parameter is added only if the command has none, and SetParameter then fills
        ' it by position 0.
        If cmiTaxSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiTaxSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TaxID", DbType.Int64))
        End If

        cmiTaxSelect5.SetParameter(0, taxID)

        iTaxSelect5 = cmiTaxSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTaxSelect5
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then

            m_Disposed = True

            Try
                ' m_Closed is set before closing, so a repeated call skips the reader.
                If Not m_Closed AndAlso Not iTaxSelect5 Is Nothing Then
                    m_Closed = True
                    iTaxSelect5.Close()
                End If
            Finally
                Try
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

        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        ' A transaction taken from the slot is re-read on every open, while one set by a caller is
        ' kept.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The setter above cleared the flag, so it must be set again after the assignment.
            daTransactionFromSlot = True
        End If
    End Sub

End Class
