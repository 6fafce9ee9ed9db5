' Opens forward-only readers over the iInventoryStockTake table, returning either every row or the
' row matching one ID, ordered by ID. Each Open call first releases any earlier reader, connection
' and store through init_reader, then takes the transaction from the named thread slot unless one
' was assigned explicitly, and builds a new DataStore and command. The caller reads from the
' returned reader and then calls Close or Dispose, which closes the reader, the connection and the
' store in that order.
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Imports System.Data
Imports System.Data.SqlClient


''' <summary>
''' Read the data from iInventoryStockTake.
''' </summary>
Public Class iInventoryStockTakeDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so each Initialize reads the slot
    ''' again; assigning Transaction from outside clears it and keeps that transaction for later
    ''' opens.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiInventoryStockTakeSelect5 As ReadWriteCommand

    Private iInventoryStockTakeSelect5 As IDataReader

    Private Sub init_reader()
        ' A store left by an earlier Open means its reader and connection are still held, so they
        ' are released before being replaced.
        If Not (dsDefault Is Nothing) Then
            Dispose()
        End If
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False

        ' Marks that no reader is open yet, so Dispose does not try to close one before Open has
        ' run.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiInventoryStockTakeSelect5 = connDefault.GetCommand( _
          "SELECT TM1.[InventoryStockTakeID], TM1.[InventoryStockTakeDate], TM1.[InventoryStockTakeUserName], TM1.[InventoryStockTakeInventoryID], " & _
          "TM1.[InventoryStockTakePreviousQty], TM1.[InventoryStockTakeCurrentQty], TM1.[InventoryStockTakeDateStamp] " & _
          "FROM [iInventoryStockTake] TM1 WITH (NOLOCK) " & _
          "ORDER BY TM1.[InventoryStockTakeID] ", _
          False)

        iInventoryStockTakeSelect5 = cmiInventoryStockTakeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryStockTakeSelect5
    End Function

    Public Function OpenByInventoryStockTakeID(ByVal inventoryStockTakeID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiInventoryStockTakeSelect5 = connDefault.GetCommand( _
          "SELECT TM1.[InventoryStockTakeID], TM1.[InventoryStockTakeDate], TM1.[InventoryStockTakeUserName], TM1.[InventoryStockTakeInventoryID], " & _
          "TM1.[InventoryStockTakePreviousQty], TM1.[InventoryStockTakeCurrentQty], TM1.[InventoryStockTakeDateStamp] " & _
          "FROM [iInventoryStockTake] TM1 WITH (NOLOCK) " & _
          "WHERE TM1.[InventoryStockTakeID] = @InventoryStockTakeID " & _
          "ORDER BY TM1.[InventoryStockTakeID] ", _
          False)

        ' Adds the parameter only when the command has none, so a command that already carries it
        ' gets no duplicate; SetParameter(0, ...) then fills that single slot.
        If cmiInventoryStockTakeSelect5.IDbCommand.Parameters.Count = 0 Then
            cmiInventoryStockTakeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryStockTakeID", DbType.Int64))
        End If

        cmiInventoryStockTakeSelect5.SetParameter(0, inventoryStockTakeID)

        iInventoryStockTakeSelect5 = cmiInventoryStockTakeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return iInventoryStockTakeSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Nested Finally blocks ensure that the connection and then the store are still
                ' closed if closing the reader throws.
                If Not m_Closed AndAlso Not (iInventoryStockTakeSelect5 Is Nothing) Then
                    m_Closed = True
                    iInventoryStockTakeSelect5.Close()
                End If
            Finally
                Try
                    If Not (connDefault Is Nothing) Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose behave the same; a second call does nothing because m_Disposed is already
    ''' set.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        ' Initialize calls the property setter, which clears the flag, so the flag is set to True
        ' again right after.
        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

End Class
