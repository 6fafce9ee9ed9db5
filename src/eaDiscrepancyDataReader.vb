' Reads discrepancy rows, each joined to the site of its location, either all of them or filtered
' by discrepancy ID, location ID or status ID, and deletes discrepancy rows by status or by
' location. Every public call starts with init_reader, which releases whatever the previous call
' left open, works out which transaction to use and builds a new DataStore. The call then gets a
' connection tied to that transaction and runs its SQL. A returned reader stays open until Close
' or Dispose, so an instance holds at most one live reader, and starting another call ends the
' previous one.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Deklarit.Data

Public Class eaDiscrepancyDataReader
    Implements System.IDisposable

    'User can set this to use a specific transaction for the reads
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread slot rather than set by the caller.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Decides whether Dispose closes the reader; init_reader sets it True and only the Open
    ''' methods set it False, so after a delete Dispose skips the reader.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmeaDiscrepancySelect7 As Deklarit.Data.ReadWriteCommand
    Private eaDiscrepancySelect7 As System.Data.IDataReader
    Private cmeaDiscrepancyDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmeaDiscrepancyDelete3 As Deklarit.Data.ReadWriteCommand

    ''' <summary>
    ''' Dispose runs before Initialize resets m_Disposed; in the other order Dispose would see the
    ''' flag already False and release the old reader, connection and store while they no longer
    ''' match the new state.
    ''' </summary>
    Private Sub init_reader()
        ' On the first call there is no store, so there is nothing to release.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
                                                Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Setting a value clears m_TransactionFromSlot, so Initialize keeps it on later calls; setting
    ''' Nothing makes the next call read the thread slot again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Returns every discrepancy ordered by DiscrepancyID; because of the LEFT JOIN, a discrepancy
    ''' whose LocationID matches no eaLocation row still appears, with a null SiteID.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaDiscrepancySelect7 = connDefault.GetCommand("SELECT" & _
        " TM1.[DiscrepancyID]," & _
        " TM1.[DiscrepancyAssetNo]," & _
        " TM1.[LocationID]," & _
        " T2.[SiteID]," & _
        " TM1.[DiscrepancyStatusID]" & _
        " FROM ([eaDiscrepancy] TM1 WITH (NOLOCK)" & _
        " LEFT JOIN [eaLocation] T2 WITH (NOLOCK)" & _
        " ON T2.[LocationID] = TM1.[LocationID])" & _
        " ORDER BY TM1.[DiscrepancyID] ", False)

        ' The configured reader behavior is used only when there is no transaction; under a
        ' transaction CommandBehavior.Default is passed. IIf returns Object, which Option Strict
        ' Off lets convert implicitly.
        eaDiscrepancySelect7 = cmeaDiscrepancySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default))

        Return eaDiscrepancySelect7

    End Function

    Public Function OpenByDiscrepancyID(ByVal discrepancyID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaDiscrepancySelect7 = connDefault.GetCommand("SELECT" & _
        " TM1.[DiscrepancyID]," & _
        " TM1.[DiscrepancyAssetNo]," & _
        " TM1.[LocationID]," & _
        " T2.[SiteID]," & _
        " TM1.[DiscrepancyStatusID]" & _
        " FROM ([eaDiscrepancy] TM1 WITH (NOLOCK)" & _
        " LEFT JOIN [eaLocation] T2 WITH (NOLOCK)" & _
        " ON T2.[LocationID] = TM1.[LocationID])" & _
        " WHERE TM1.[DiscrepancyID] = @DiscrepancyID" & _
        " ORDER BY TM1.[DiscrepancyID] ", False)


        ' The parameter is added only if the command has none, so it is never added twice;
        ' SetParameter then writes to position 0, which is why each command carries exactly one
        ' parameter.
        If cmeaDiscrepancySelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDiscrepancySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DiscrepancyID", DbType.Int64))
        End If
        cmeaDiscrepancySelect7.SetParameter(0, discrepancyID)

        eaDiscrepancySelect7 = cmeaDiscrepancySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default))

        Return eaDiscrepancySelect7

    End Function

    Public Function OpenByLocationID(ByVal locationID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaDiscrepancySelect7 = connDefault.GetCommand("SELECT" & _
        " TM1.[DiscrepancyID]," & _
        " TM1.[DiscrepancyAssetNo]," & _
        " TM1.[LocationID]," & _
        " T2.[SiteID]," & _
        " TM1.[DiscrepancyStatusID]" & _
        " FROM ([eaDiscrepancy] TM1 WITH (NOLOCK)" & _
        " LEFT JOIN [eaLocation] T2 WITH (NOLOCK)" & _
        " ON T2.[LocationID] = TM1.[LocationID])" & _
        " WHERE TM1.[LocationID] = @LocationID" & _
        " ORDER BY TM1.[DiscrepancyID] ", False)


        If cmeaDiscrepancySelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDiscrepancySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmeaDiscrepancySelect7.SetParameter(0, locationID)

        eaDiscrepancySelect7 = cmeaDiscrepancySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default))

        Return eaDiscrepancySelect7

    End Function

    Public Function OpenByDiscrepancyStatusID(ByVal discrepancyStatusID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmeaDiscrepancySelect7 = connDefault.GetCommand("SELECT" & _
        " TM1.[DiscrepancyID]," & _
        " TM1.[DiscrepancyAssetNo]," & _
        " TM1.[LocationID]," & _
        " T2.[SiteID]," & _
        " TM1.[DiscrepancyStatusID]" & _
        " FROM ([eaDiscrepancy] TM1 WITH (NOLOCK)" & _
        " LEFT JOIN [eaLocation] T2 WITH (NOLOCK)" & _
        " ON T2.[LocationID] = TM1.[LocationID])" & _
        " WHERE TM1.[DiscrepancyStatusID] = @DiscrepancyStatusID" & _
        " ORDER BY TM1.[DiscrepancyID] ", False)


        If cmeaDiscrepancySelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDiscrepancySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DiscrepancyStatusID", DbType.Int64))
        End If
        cmeaDiscrepancySelect7.SetParameter(0, discrepancyStatusID)

        eaDiscrepancySelect7 = cmeaDiscrepancySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default))

        Return eaDiscrepancySelect7

    End Function

    ''' <summary>
    ''' Returns the row count from ExecuteStmt, 0 when no row has that status. The connection stays
    ''' open after the delete until Dispose or the next call.
    ''' </summary>
    Public Function DeleteByDiscrepancyStatusID(ByVal discrepancyStatusID As Long) As Integer

        init_reader()

        'Initialize the return
        Dim iRowsAffected As Integer = 0


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaDiscrepancyDelete2 = connDefault.GetCommand("DELETE FROM [eaDiscrepancy] " & _
        " WHERE [DiscrepancyStatusID] = @DiscrepancyStatusID", False)

        ' As in the readers, the parameter is added only when the command has none.
        If cmeaDiscrepancyDelete2.IDbCommand.Parameters.Count = 0 Then
            cmeaDiscrepancyDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DiscrepancyStatusID", DbType.Int64))
        End If

        'Set SQL parameter values
        cmeaDiscrepancyDelete2.SetParameter(0, discrepancyStatusID)

        iRowsAffected = cmeaDiscrepancyDelete2.ExecuteStmt

        Return iRowsAffected


    End Function

    ''' <summary>
    ''' Same pattern as DeleteByDiscrepancyStatusID, matching on LocationID instead.
    ''' </summary>
    Public Function DeleteByLocationID(ByVal locationID As Long) As Integer

        init_reader()

        'Initialize the return
        Dim iRowsAffected As Integer = 0


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaDiscrepancyDelete3 = connDefault.GetCommand("DELETE FROM [eaDiscrepancy] " & _
        " WHERE [LocationID] = @LocationID", False)

        If cmeaDiscrepancyDelete3.IDbCommand.Parameters.Count = 0 Then
            cmeaDiscrepancyDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If

        'Set SQL parameter values
        cmeaDiscrepancyDelete3.SetParameter(0, locationID)

        iRowsAffected = cmeaDiscrepancyDelete3.ExecuteStmt

        Return iRowsAffected


    End Function

    ''' <summary>
    ''' Safe to call more than once, because m_Disposed makes later calls do nothing. The nested
    ''' Finally blocks still close the connection and dispose the store if closing the reader
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try


                If (Not m_Closed AndAlso Not eaDiscrepancySelect7 Is Nothing) Then
                    ' The flag is set before Close, so the reader is not closed a second time even
                    ' if Close throws.
                    m_Closed = True
                    eaDiscrepancySelect7.Close()
                End If

            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    ' Checking for a store first avoids calling Cleanup when no call has built one
                    ' yet.
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ends the current reader, connection and store exactly as Dispose does.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Only resets flags and picks the transaction; the open resources were already released by
    ''' init_reader before this runs.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' A transaction set through the Transaction property wins. Otherwise the one stored in
            ' this thread's named slot is picked up, and it is read again on each later
            ' call.
            daCurrentTransaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
