' Opens forward-only readers over the eaDepreciationClass table, returning either all rows or the
' rows matching a class ID or a method ID, always ordered by DepreciationClassID; it can also
' delete the rows for a method ID. Every public operation first runs init_reader, which releases
' the previous data store and connection, resolves the transaction, and builds a new SQL Server
' data store. A returned reader stays open until Dispose or Close. Dispose closes the reader, then
' the connection, then the data store. Calling any Open again closes the reader returned earlier.
Option Strict Off
Option Explicit On

Imports Deklarit.DomainFramework.Common
Imports Deklarit.Data
Imports System.Threading
Imports System.Configuration

Public Class eaDepreciationClassDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot, so Initialize re-reads the
    ''' slot on each call; assigning Transaction clears it and keeps the given transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True means no live reader needs closing; only the Open methods set it False.
    ''' </summary>
    Private m_Closed As Boolean
    
    Private Sub init_reader()
        ' Tears down the previous reader, connection and store before reuse, so callers must
        ' finish with an earlier reader first.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Stays True for DeleteByDepreciationClassMethodID, so its Dispose only closes the
        ' connection and store.
        m_Closed = True
    End Sub
    
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmeaDepreciationClassSelect6 = connDefault.GetCommand("SELECT TM1.[DepreciationClassID], TM1.[DepreciationClassName], TM1.[DepreciationClassPercentage], TM1.[DepreciationClassYears], TM1.[DepreciationClassMonths], TM1.[DepreciationClassMethodID] FROM [eaDepreciationClass] TM1 WITH (NOLOCK) ORDER BY TM1.[DepreciationClassID] ", False)
    ' Without a transaction the configured reader behavior applies; inside one,
    ' CommandBehavior.Default is used instead.
    eaDepreciationClassSelect6 = cmeaDepreciationClassSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior,CommandBehavior.Default))
        Open = eaDepreciationClassSelect6        
    End Function


    Public Function OpenByDepreciationClassID(depreciationClassID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmeaDepreciationClassSelect6 = connDefault.GetCommand("SELECT TM1.[DepreciationClassID], TM1.[DepreciationClassName], TM1.[DepreciationClassPercentage], TM1.[DepreciationClassYears], TM1.[DepreciationClassMonths], TM1.[DepreciationClassMethodID] FROM [eaDepreciationClass] TM1 WITH (NOLOCK) WHERE TM1.[DepreciationClassID] = @DepreciationClassID ORDER BY TM1.[DepreciationClassID] ", False)
    ' The parameter is added only when the command has none, so SetParameter(0, ...) always
    ' targets that one parameter.
    If cmeaDepreciationClassSelect6.IDbCommand.Parameters.Count = 0 Then
        cmeaDepreciationClassSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationClassID", DbType.Int64))
    End If
    CType(cmeaDepreciationClassSelect6, Command).SetParameter(0, depreciationClassID)
    eaDepreciationClassSelect6 = cmeaDepreciationClassSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior,CommandBehavior.Default))
        OpenByDepreciationClassID = eaDepreciationClassSelect6        
    End Function

    Public Function OpenByDepreciationClassMethodID(depreciationClassMethodID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmeaDepreciationClassSelect6 = connDefault.GetCommand("SELECT TM1.[DepreciationClassID], TM1.[DepreciationClassName], TM1.[DepreciationClassPercentage], TM1.[DepreciationClassYears], TM1.[DepreciationClassMonths], TM1.[DepreciationClassMethodID] FROM [eaDepreciationClass] TM1 WITH (NOLOCK) WHERE TM1.[DepreciationClassMethodID] = @DepreciationClassMethodID ORDER BY TM1.[DepreciationClassID] ", False)
    If cmeaDepreciationClassSelect6.IDbCommand.Parameters.Count = 0 Then
        cmeaDepreciationClassSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationClassMethodID", DbType.Int64))
    End If
    CType(cmeaDepreciationClassSelect6, Command).SetParameter(0, depreciationClassMethodID)
    eaDepreciationClassSelect6 = cmeaDepreciationClassSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior,CommandBehavior.Default))
        OpenByDepreciationClassMethodID = eaDepreciationClassSelect6        
    End Function

    
    Public Function DeleteByDepreciationClassMethodID(depreciationClassMethodID As Int64) As Integer
        init_reader()
        Dim affected_rows As Integer = 0

        
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmeaDepreciationClassDelete2 = connDefault.GetCommand("DELETE FROM [eaDepreciationClass]  WHERE [DepreciationClassMethodID] = @DepreciationClassMethodID", False)
    If cmeaDepreciationClassDelete2.IDbCommand.Parameters.Count = 0 Then
        cmeaDepreciationClassDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationClassMethodID", DbType.Int64))
    End If
    CType(cmeaDepreciationClassDelete2, Command).SetParameter(0, depreciationClassMethodID)
    ' Returns the count of deleted rows, for example 0 when no class uses that method ID.
    affected_rows = cmeaDepreciationClassDelete2.ExecuteStmt()

        Return affected_rows
    End Function
    

    Public Sub Dispose() Implements IDisposable.Dispose
        With Me
            ' Guards against double disposal; init_reader resets the flag, so the object can be
            ' reopened after Close.
            If Not .m_Disposed Then
                .m_Disposed = True
                Try
                    ' Skips the reader when none was opened or it was already closed.
                    If Not (.m_Closed OrElse Me.eaDepreciationClassSelect6 Is Nothing) Then
                        .m_Closed = True
                        .eaDepreciationClassSelect6.Close()
                    End If
                Finally
                    Try
                        If .connDefault IsNot Nothing Then .connDefault.Close()
                    Finally
                        
                        ' Runs inside nested Finally blocks, so the data store is released even if
                        ' closing the reader or connection throws.
                        Cleanup()
                        
                    End Try
                End Try
            End If
        End With
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        
        ' An explicitly assigned transaction is kept; otherwise the thread slot is read, and it
        ' yields Nothing when no transaction is registered there.
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
    End Sub

    'Affected Tables
	'eaDepreciationClass

    ' Declaration of Data Access Components
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmeaDepreciationClassSelect6 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' The same object is handed to callers by the Open methods, so disposing this class closes the
    ''' caller's reader.
    ''' </summary>
    Dim eaDepreciationClassSelect6 As IDataReader
    Dim cmeaDepreciationClassDelete2 As Deklarit.Data.ReadWriteCommand    

End Class
