' Opens forward-only readers over the SiteID and SiteName columns of the iSite table, returning
' either every row or the row matching one SiteID, ordered by SiteID. Each Open call first runs
' init_reader, which tears down any earlier reader, connection and data store through Dispose and
' then builds a fresh DataStore from Configuration.ConnectionString. The transaction handed to the
' connection is either one assigned through Transaction or, when none was assigned, one read from
' a named thread data slot. The caller reads the returned IDataReader, but Close or Dispose on
' this object is what releases the reader, connection and data store together.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Components

Public Class iSiteDataReader
    Implements IDisposable

    '========== BEGIN IDENTICAL ON READER AND READER BINDER =========

    Private daCurrentTransaction As System.Data.IDbTransaction

    Private scmdbuf As String


    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when the current transaction was read from the thread slot, so the next Open may
    ''' replace it. False when the caller assigned it, so it is kept.
    ''' </summary>
    Private m_SlotTransaction As Boolean

    '----------- BEGIN DECLARED QUERIES --------------

    Private dsDefault As Deklarit.Data.DataStore               'Database Connection Object
    Private connDefault As Deklarit.Data.ReadWriteConnection   'Read Write Connection Object
    'objects for select query 5
    Private cmiSiteSelect5 As Deklarit.Data.ReadWriteCommand
    Private iSiteSelect5 As IDataReader

    Private Sub init_reader()
        ' Reopening closes the previous reader and connection before new ones are made. After an
        ' earlier Dispose this call does nothing, because m_Disposed is still True until
        ' Initialize resets it.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub
    Public Property Transaction() As System.Data.IDbTransaction

        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal value As System.Data.IDbTransaction)

            daCurrentTransaction = value
            ' Clearing the flag stops Initialize from overwriting a caller-assigned transaction
            ' with the thread slot value.
            m_SlotTransaction = False
        End Set

    End Property

    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' WITH (NOLOCK) reads without taking shared locks, so rows written by uncommitted
        ' transactions can appear in the results.
        cmiSiteSelect5 = connDefault.GetCommand("SELECT TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1 WITH (NOLOCK) ORDER BY TM1.[SiteID] " _
            , False)

        ' With no transaction, the configured reader behavior is passed. Inside a transaction,
        ' CommandBehavior.Default is passed instead.
        iSiteSelect5 = cmiSiteSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSiteSelect5

    End Function

    Public Function OpenBySiteID(ByVal siteID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiSiteSelect5 = connDefault.GetCommand("SELECT TM1.[SiteID], TM1.[SiteName] FROM [iSite] TM1 WITH (NOLOCK) WHERE TM1.[SiteID] = @SiteID ORDER BY TM1.[SiteID] " _
            , False)

        ' The parameter is added only when the command has none, so the single @SiteID parameter
        ' sits at index 0 for the SetParameter call that follows.
        If cmiSiteSelect5.IDbCommand.Parameters.Count() = 0 Then cmiSiteSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SiteID", System.Data.DbType.Int64))
        cmiSiteSelect5.SetParameter(0, siteID)

        iSiteSelect5 = cmiSiteSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSiteSelect5

    End Function

    '----------- END DECLARED QUERIES --------------


    Public Sub Dispose() Implements IDisposable.Dispose

        If m_Disposed = False Then

            m_Disposed = True

            ' The nested Try/Finally blocks close the connection even if closing the reader
            ' throws, and dispose the data store even if closing the connection throws.
            Try

                If Not m_Closed AndAlso Not iSiteSelect5 Is Nothing Then

                    m_Closed = True

                    iSiteSelect5.Close()

                End If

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


    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()

        ' Use this method to introduce initialization code for the instance of this class when an instance is created.
        ' Initialization code that would normally go into a constructor should instead go into this method.
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        ' The slot is read again whenever there is no transaction or the current one came from the
        ' slot. The setter clears m_SlotTransaction, so the next line must run after it to mark
        ' the value as slot-derived.
        If (Me.Transaction Is Nothing OrElse m_SlotTransaction) Then
            Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_SlotTransaction = True
        End If
    End Sub

    '========== END IDENTICAL ON READER AND READER BINDER =========

End Class
