' Reads and deletes rows of the eaDepreciation table through a Deklarit data store on SQL Server.
' Each Open and Delete method first calls init_reader, which disposes whatever an earlier call
' left open, resolves the transaction and builds a fresh store. It then takes a connection bound
' to that transaction, prepares a parameterized command and runs it. The Open methods return a
' live reader ordered by DepreciationID, which the caller consumes and then releases with Close or
' Dispose. The transaction is either assigned through Transaction or taken from a named thread
' data slot.
Option Strict Off
Public Class eaDepreciationDataReader
Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter. Initialize re-reads the slot on every call while this is True, so a slot transaction
    ''' that changes between calls is followed, while an assigned one is kept.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' Lets Dispose close the reader at most once. init_reader sets it True (no reader open), and
	''' only the Open methods set it back to False.
	''' </summary>
	Private m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmeaDepreciationSelect7 As Deklarit.Data.ReadWriteCommand
    Private eaDepreciationSelect7 As IDataReader
	Private cmeaDepreciationDelete2 As Deklarit.Data.ReadWriteCommand
	Private cmeaDepreciationDelete3 As Deklarit.Data.ReadWriteCommand


	Public Sub New()
	MyBase.New()	
    End Sub

    Private Sub init_reader()
        ' A store exists only if this instance was used before, so a second Open or Delete on the
        ' same object first closes the previous reader, connection and store.
        If Not (dsDefault Is Nothing) Then Dispose()
        Me.Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, NordaRex.DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Delete methods leave this True, so their later Dispose does not try to close a reader.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from overwriting this value with the slot's.
            ' Assigning Nothing, though, makes Initialize fall back to the slot again, because its
            ' test also checks for Nothing.
            Me.daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        Me.init_reader()
        m_Closed = False
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so rows not yet committed by other
        ' transactions can appear.
        Me.cmeaDepreciationSelect7 = connDefault.GetCommand("SELECT TM1.[DepreciationID], TM1.[DepreciationPurchaseOrder], TM1.[DepreciationBeginDate], TM1.[DepreciationPurchaseDate], TM1.[DepreciationLastDepreciationDate], TM1.[DepreciationPurchaseCost], TM1.[DepreciationSalvageValue], TM1.[AssetID], TM1.[DepreciationClassID] FROM [eaDepreciation] TM1 WITH (NOLOCK) ORDER BY TM1.[DepreciationID] ", False)
        ' Without a transaction the configured reader behavior applies; inside one
        ' CommandBehavior.Default is used. IIf evaluates both branches and returns Object, hence
        ' the CType.
        eaDepreciationSelect7 = cmeaDepreciationSelect7.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.eaDepreciationSelect7
    End Function

    Public Overloads Function OpenByDepreciationID(ByVal depreciationID As Long) As IDataReader
        Me.init_reader()
        m_Closed = False
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmeaDepreciationSelect7 = connDefault.GetCommand("SELECT TM1.[DepreciationID], TM1.[DepreciationPurchaseOrder], TM1.[DepreciationBeginDate], TM1.[DepreciationPurchaseDate], TM1.[DepreciationLastDepreciationDate], TM1.[DepreciationPurchaseCost], TM1.[DepreciationSalvageValue], TM1.[AssetID], TM1.[DepreciationClassID] FROM [eaDepreciation] TM1 WITH (NOLOCK) WHERE TM1.[DepreciationID] = @DepreciationID ORDER BY TM1.[DepreciationID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second one. SetParameter then fills position 0.
        If cmeaDepreciationSelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDepreciationSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationID", DbType.Int64))
        End If
        cmeaDepreciationSelect7.SetParameter(0, depreciationID)
        eaDepreciationSelect7 = cmeaDepreciationSelect7.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.eaDepreciationSelect7
    End Function

    Public Overloads Function OpenByAssetID(ByVal assetID As Long) As IDataReader
        Me.init_reader()
        m_Closed = False
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmeaDepreciationSelect7 = connDefault.GetCommand("SELECT TM1.[DepreciationID], TM1.[DepreciationPurchaseOrder], TM1.[DepreciationBeginDate], TM1.[DepreciationPurchaseDate], TM1.[DepreciationLastDepreciationDate], TM1.[DepreciationPurchaseCost], TM1.[DepreciationSalvageValue], TM1.[AssetID], TM1.[DepreciationClassID] FROM [eaDepreciation] TM1 WITH (NOLOCK) WHERE TM1.[AssetID] = @AssetID ORDER BY TM1.[DepreciationID] ", False)
        If cmeaDepreciationSelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDepreciationSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetID", DbType.Int64))
        End If
        cmeaDepreciationSelect7.SetParameter(0, assetID)
        eaDepreciationSelect7 = cmeaDepreciationSelect7.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.eaDepreciationSelect7
    End Function

    Public Overloads Function OpenByDepreciationClassID(ByVal depreciationClassID As Long) As IDataReader
        Me.init_reader()
        m_Closed = False
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmeaDepreciationSelect7 = connDefault.GetCommand("SELECT TM1.[DepreciationID], TM1.[DepreciationPurchaseOrder], TM1.[DepreciationBeginDate], TM1.[DepreciationPurchaseDate], TM1.[DepreciationLastDepreciationDate], TM1.[DepreciationPurchaseCost], TM1.[DepreciationSalvageValue], TM1.[AssetID], TM1.[DepreciationClassID] FROM [eaDepreciation] TM1 WITH (NOLOCK) WHERE TM1.[DepreciationClassID] = @DepreciationClassID ORDER BY TM1.[DepreciationID] ", False)
        If cmeaDepreciationSelect7.IDbCommand.Parameters.Count = 0 Then
            cmeaDepreciationSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationClassID", DbType.Int64))
        End If
        cmeaDepreciationSelect7.SetParameter(0, depreciationClassID)
        eaDepreciationSelect7 = cmeaDepreciationSelect7.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.eaDepreciationSelect7
    End Function

    ''' <summary>
    ''' Returns the number ExecuteStmt reports for the delete. Every row with that class ID is
    ''' removed. The connection stays open until Dispose, Close or the next call on this instance.
    ''' </summary>
    Public Function DeleteByDepreciationClassID(ByVal depreciationClassID As Long) As Integer
        Me.init_reader()
        Dim nCount As Integer = 0
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmeaDepreciationDelete2 = connDefault.GetCommand("DELETE FROM [eaDepreciation]  WHERE [DepreciationClassID] = @DepreciationClassID", False)
        If cmeaDepreciationDelete2.IDbCommand.Parameters.Count = 0 Then
            cmeaDepreciationDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepreciationClassID", DbType.Int64))
        End If
        cmeaDepreciationDelete2.SetParameter(0, depreciationClassID)
        nCount = cmeaDepreciationDelete2.ExecuteStmt()
        Return nCount
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByDepreciationClassID, but removes every row whose AssetID matches.
    ''' </summary>
    Public Function DeleteByAssetID(ByVal assetID As Long) As Integer
        Me.init_reader()
        Dim nCount As Integer = 0
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmeaDepreciationDelete3 = connDefault.GetCommand("DELETE FROM [eaDepreciation]  WHERE [AssetID] = @AssetID", False)
        If cmeaDepreciationDelete3.IDbCommand.Parameters.Count = 0 Then
            cmeaDepreciationDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetID", DbType.Int64))
        End If
        cmeaDepreciationDelete3.SetParameter(0, assetID)
        nCount = cmeaDepreciationDelete3.ExecuteStmt()
        Return nCount
    End Function

    ''' <summary>
    ''' m_Disposed is set before any work, so repeated calls do nothing. The nested Finally blocks
    ''' still close the connection if closing the reader throws, and still dispose the store if
    ''' closing the connection throws.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If Not Me.m_Disposed Then
            Me.m_Disposed = True
            Try
                ' The reader exists only after an Open method has run. m_Closed is set before
                ' Close so that a failing Close is not retried.
                If Not Me.m_Closed AndAlso Not (Me.eaDepreciationSelect7 Is Nothing) Then
                    Me.m_Closed = True
                    Me.eaDepreciationSelect7.Close()
                End If
            Finally
                Try
                    If Not (Me.connDefault Is Nothing) Then Me.connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Overloads Sub Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Disposes only the store. The reader and connection are closed earlier in Dispose.
    ''' </summary>
    Protected Overloads Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        ' m_Disposed and m_Closed are reset here, and init_reader then sets m_Closed to True once
        ' the store is built.
        scmdbuf = ""
        ' The slot is read when no transaction is held, or when the held one came from the slot. A
        ' transaction assigned through the setter is left untouched.
        If Me.daCurrentTransaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' If the slot is empty, this leaves no transaction, and the commands then use
            ' Configuration.ReaderCommandBehavior.
            Me.daCurrentTransaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.daTransactionFromSlot = True
        End If
End Sub

End Class
