' Reads rows of the eaMaintenance table through a forward-only data reader, and deletes rows by
' MaintenanceOccursID, over a SQL Server DataStore. Each Open variant and the delete first call
' init_reader. It tears down any previous reader, connection and store, picks up the current
' transaction and builds a fresh DataStore. A reader returned by an Open method stays usable only
' until Dispose or Close runs, or until the next Open or delete call on the same instance replaces
' it.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data

Public Class eaMaintenanceDataReader: Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was read from the thread's named data slot rather than set
    ''' through the Transaction property. Initialize re-reads the slot on every call only in that
    ''' case, so an explicitly assigned transaction is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    ''' <summary>
    ''' m_Closed is True when Dispose has no open reader to close.
    ''' </summary>
    Private m_Disposed, m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmeaMaintenanceSelect6 As ReadWriteCommand
    Private eaMaintenanceSelect6 As IDataReader

    Private cmeaMaintenanceDelete2 As ReadWriteCommand

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' Disposes the prior reader, connection and store before new ones replace them, so
        ' repeated calls on one instance do not leave connections open. Initialize then resets
        ' m_Disposed so that the next Dispose acts again.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Starts as closed so Dispose skips a reader field that still refers to an earlier,
        ' already closed reader. The Open methods set it False.
        m_Closed = True
    End Sub

    Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment clears the slot flag, so Initialize will not overwrite this
            ' value with the slot's contents.
            daTransactionFromSlot = False
        End Set
    End Property

    Function Open() As IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMaintenanceSelect6 = connDefault.GetCommand("SELECT TM1.[MaintenanceID], TM1.[MaintenanceInstructions], TM1.[MaintenanceStartDate], TM1.[MaintenanceAssignedToID], TM1.[MaintenanceWarrantyEnds], TM1.[MaintenanceWarrantyBegins], TM1.[MaintenanceWarrantyProvider], TM1.[MaintenanceIsActive], TM1.[MaintenanceOccursID] FROM [eaMaintenance] TM1 WITH (NOLOCK) ORDER BY TM1.[MaintenanceID] ", False)
        ' Without a transaction the configured ReaderCommandBehavior is used; inside a transaction
        ' CommandBehavior.Default is used instead.
        eaMaintenanceSelect6 = cmeaMaintenanceSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Open = eaMaintenanceSelect6

    End Function

    Function OpenByMaintenanceID(ByVal maintenanceID As Long) As IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMaintenanceSelect6 = connDefault.GetCommand("SELECT TM1.[MaintenanceID], TM1.[MaintenanceInstructions], TM1.[MaintenanceStartDate], TM1.[MaintenanceAssignedToID], TM1.[MaintenanceWarrantyEnds], TM1.[MaintenanceWarrantyBegins], TM1.[MaintenanceWarrantyProvider], TM1.[MaintenanceIsActive], TM1.[MaintenanceOccursID] FROM [eaMaintenance] TM1 WITH (NOLOCK) WHERE TM1.[MaintenanceID] = @MaintenanceID ORDER BY TM1.[MaintenanceID] ", False)
        ' The parameter is added only if the command has none, so a command that already carries
        ' it is not given a second one; SetParameter then fills slot 0.
        If (cmeaMaintenanceSelect6.IDbCommand.Parameters.Count = 0) _
            Then cmeaMaintenanceSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaintenanceID", System.Data.DbType.Int64))
        cmeaMaintenanceSelect6.SetParameter(0, maintenanceID)
        eaMaintenanceSelect6 = cmeaMaintenanceSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByMaintenanceID = eaMaintenanceSelect6

    End Function

    Function OpenByMaintenanceOccursID(ByVal maintenanceOccursID As Long) As IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMaintenanceSelect6 = connDefault.GetCommand("SELECT TM1.[MaintenanceID], TM1.[MaintenanceInstructions], TM1.[MaintenanceStartDate], TM1.[MaintenanceAssignedToID], TM1.[MaintenanceWarrantyEnds], TM1.[MaintenanceWarrantyBegins], TM1.[MaintenanceWarrantyProvider], TM1.[MaintenanceIsActive], TM1.[MaintenanceOccursID] FROM [eaMaintenance] TM1 WITH (NOLOCK) WHERE TM1.[MaintenanceOccursID] = @MaintenanceOccursID ORDER BY TM1.[MaintenanceID] ", False)
        If (cmeaMaintenanceSelect6.IDbCommand.Parameters.Count = 0) _
            Then cmeaMaintenanceSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaintenanceOccursID", System.Data.DbType.Int64))
        cmeaMaintenanceSelect6.SetParameter(0, maintenanceOccursID)
        eaMaintenanceSelect6 = cmeaMaintenanceSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByMaintenanceOccursID = eaMaintenanceSelect6

    End Function

    ''' <summary>
    ''' Returns the row count reported by ExecuteStmt. No reader is opened, so m_Closed stays True
    ''' from init_reader, but the caller should still dispose the instance to close the connection.
    ''' </summary>
    Function DeleteByMaintenanceOccursID(ByVal maintenanceOccursID As Long) As Integer

        init_reader()
        Dim returnValue As Int32 = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaMaintenanceDelete2 = connDefault.GetCommand("DELETE FROM [eaMaintenance]  WHERE [MaintenanceOccursID] = @MaintenanceOccursID", False)
        If (cmeaMaintenanceDelete2.IDbCommand.Parameters.Count = 0) _
            Then cmeaMaintenanceDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaintenanceOccursID", System.Data.DbType.Int64))
        cmeaMaintenanceDelete2.SetParameter(0, maintenanceOccursID)
        returnValue = cmeaMaintenanceDelete2.ExecuteStmt()
        DeleteByMaintenanceOccursID = returnValue

    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True

            ' Perform Dispose operation 
            Try
                ' The reader is closed before its connection. The nested Finally blocks make sure
                ' the connection close and the store disposal still run if an earlier step throws.
                If (Not m_Closed And Not eaMaintenanceSelect6 Is Nothing) Then
                    m_Closed = True
                    eaMaintenanceSelect6.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are interchangeable; calling either more than once does nothing after the
    ''' first call.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Assigning through the property setter resets daTransactionFromSlot to False, which
            ' is why the next line sets it back to True.
            Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            daTransactionFromSlot = True
        End If
    End Sub

End Class
