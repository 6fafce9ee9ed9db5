' Reads and deletes rows of the iTempInventory table through a Deklarit DataStore on SQL Server.
' Every Open method and DeleteByInventoryID first calls init_reader, which disposes whatever the
' previous call left open and builds a fresh store, so each call replaces the earlier reader and
' connection. The Open methods hand back a live IDataReader that stays owned by this object until
' Close or Dispose closes it, then the connection, then the store. The transaction is the one set
' through Transaction or, when none is set, the one held in the thread's named data slot.
Option Explicit On

Imports System
Imports System.Data
Imports Deklarit.Data


Public Class iTempInventoryDataReader
    Implements IDisposable
    '% iTempInventoryDataReader: iTempInventory data reader class

    '--------------------------------------------------------------------------------
    ' Entity members
    '--------------------------------------------------------------------------------
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction came from the thread data slot rather than from the caller,
    ''' so Initialize keeps refreshing it from the slot but never overwrites a caller-assigned
    ''' transaction.
    ''' </summary>
    Dim daTransactionFromSlot As Boolean

    ' SQL statement buffer
    Dim scmdbuf As String

    ' set to true once cleanup has been performed
    Dim m_Disposed As Boolean
    ''' <summary>
    ''' Guards Dispose so the select reader is closed only after an Open method has marked it open;
    ''' DeleteByInventoryID leaves it True.
    ''' </summary>
    Dim m_Closed As Boolean

    ' data store
    Dim dsDefault As Deklarit.Data.DataStore

    ' connection
    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmiTempInventorySelect6 As ReadWriteCommand
    Dim iTempInventorySelect6 As IDataReader

    Dim cmiTempInventoryDelete2 As ReadWriteCommand

    ''' <summary>
    ''' On any call after the first, Dispose closes the previous reader and connection before they
    ''' are replaced, so a reader returned earlier becomes unusable. Initialize clears the flags,
    ''' and m_Closed is set True again afterwards until an Open method clears it.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then
            Dispose()
            connDefault = Nothing
        End If
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Assigning Nothing lets Initialize fall back to the thread slot on the next call.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        '*Ignore
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            '*Ignore
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Returns every row ordered by TempInventoryID; the NOLOCK hint reads without shared locks, so
    ''' uncommitted rows may appear. Without a transaction the reader runs with
    ''' Configuration.ReaderCommandBehavior, otherwise with CommandBehavior.Default.
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        ' establish connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' command with single table criteria, using table iTempInventory
        cmiTempInventorySelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryID], TM1.[TempInventorySelected], TM1.[InventoryID] FROM [iTempInventory] TM1 WITH (NOLOCK) ORDER BY TM1.[TempInventoryID] ", False)

        ' execute command
        iTempInventorySelect6 = cmiTempInventorySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The same reader stays held in the field so Dispose can close it.
        Return iTempInventorySelect6

        '~Begin-Custom-Code: DataReader.iTempInventorySelect6
        '~End-Custom-Code
    End Function

    Public Function OpenByTempInventoryID(ByVal tempInventoryID As Long) As IDataReader
        init_reader()
        m_Closed = False

        ' establish connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' command with single table criteria, using table iTempInventory
        cmiTempInventorySelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryID], TM1.[TempInventorySelected], TM1.[InventoryID] FROM [iTempInventory] TM1 WITH (NOLOCK) WHERE TM1.[TempInventoryID] = @TempInventoryID ORDER BY TM1.[TempInventoryID] ", False)
        ' The parameter is added only when the command has none, so a command already carrying it
        ' gets no duplicate; SetParameter(0, ...) then fills that single slot.
        If cmiTempInventorySelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TempInventoryID", DbType.Int64))
        End If
        cmiTempInventorySelect6.SetParameter(0, tempInventoryID)

        ' execute command
        iTempInventorySelect6 = cmiTempInventorySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTempInventorySelect6

        '~Begin-Custom-Code: DataReader.iTempInventorySelect6
        '~End-Custom-Code
    End Function

    ''' <summary>
    ''' Matches on InventoryID, so the reader may hold several rows ordered by TempInventoryID, or
    ''' none when no row matches.
    ''' </summary>
    Public Function OpenByInventoryID(ByVal inventoryID As Long) As IDataReader
        init_reader()
        m_Closed = False

        ' establish connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' command with single table criteria, using table iTempInventory
        cmiTempInventorySelect6 = connDefault.GetCommand("SELECT TM1.[TempInventoryID], TM1.[TempInventorySelected], TM1.[InventoryID] FROM [iTempInventory] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[TempInventoryID] ", False)
        If cmiTempInventorySelect6.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiTempInventorySelect6.SetParameter(0, inventoryID)

        ' execute command
        iTempInventorySelect6 = cmiTempInventorySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTempInventorySelect6

        '~Begin-Custom-Code: DataReader.iTempInventorySelect6
        '~End-Custom-Code
    End Function

    ''' <summary>
    ''' The connection is left open after the statement; it is closed by the next init_reader or by
    ''' Dispose.
    ''' </summary>
    Public Function DeleteByInventoryID(ByVal inventoryID As Long) As Integer
        init_reader()
        Dim returnValue As Integer = 0

        ' establish connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiTempInventoryDelete2 = connDefault.GetCommand("DELETE FROM [iTempInventory] " & _
                                                         " WHERE [InventoryID] = @InventoryID", False)
        If cmiTempInventoryDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiTempInventoryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmiTempInventoryDelete2.SetParameter(0, inventoryID)
        ' Returns whatever ExecuteStmt reports for the DELETE.
        returnValue = cmiTempInventoryDelete2.ExecuteStmt()

        Return returnValue
        '~Begin-Custom-Code: DataReader.iTempInventoryDelete2
        '~End-Custom-Code
    End Function

    ''' <summary>
    ''' Setting m_Disposed first makes repeat calls do nothing; the nested Finally blocks still
    ''' close the connection and dispose the store if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso (Not iTempInventorySelect6 Is Nothing) Then
                    m_Closed = True
                    iTempInventorySelect6.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then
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

    ''' <summary>
    ''' dsDefault keeps its reference after disposal, which is how init_reader knows a previous
    ''' store existed.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Resets state before each operation and refreshes the transaction from the named thread slot
    ''' when none is set or the current one came from the slot.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Going through the property setter clears daTransactionFromSlot, so the next line
            ' restores it.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If

        '~Begin-Custom-Code: Initialize
        '~End-Custom-Code
    End Sub

End Class
