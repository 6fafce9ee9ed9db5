' Reads rows of the eaAssetType table from SQL Server, either all of them or filtered by one Int64
' key, and deletes rows by category or by company. Every public Open and Delete method first calls
' init_reader, which disposes any earlier store, reader and connection, resolves the transaction
' through Initialize and builds a new DataStore. The returned IDataReader stays bound to this
' object's connection, so the caller should finish reading and then call Close or Dispose here.
' That closes the reader, then the connection, then disposes the store. If no transaction was set
' explicitly, the one held in the thread's named data slot is used.
Option Explicit On

Imports System
Imports Deklarit.Data
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading

Public Class eaAssetTypeDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection. When it is Nothing, readers run with
    ''' Configuration.ReaderCommandBehavior instead of CommandBehavior.Default.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot rather than the Transaction
    ''' setter. Initialize re-reads the slot only in that case or when no transaction is set, so an
    ''' explicitly set transaction survives later calls.
    ''' </summary>
    Private daTransactionFromSlot As Boolean
    Private scmdbuf As String
    ''' <summary>
    ''' m_Disposed stops Dispose from running its teardown twice, while m_Closed tells Dispose
    ''' whether an open reader still needs closing.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmeaAssetTypeSelect7 As ReadWriteCommand
    Private eaAssetTypeSelect7 As IDataReader
    Private cmeaAssetTypeDelete2 As ReadWriteCommand
    Private cmeaAssetTypeDelete3 As ReadWriteCommand

    ''' <summary>
    ''' Dispose runs here only once dsDefault exists, which means after an earlier Open or Delete.
    ''' So reusing one instance closes the previous reader and connection before the next command.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' The Open methods set m_Closed back to False after this call, but Delete methods leave it
        ' True, so a later Dispose skips closing a reader that was never opened.
        m_Closed = True

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Clearing the flag marks the value as explicit, so Initialize will not overwrite it
            ' with the thread slot's transaction.
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so rows from uncommitted transactions can
        ' appear. Rows come back ordered by AssetTypeID.
        cmeaAssetTypeSelect7 = connDefault.GetCommand("SELECT TM1.[AssetTypeID], TM1.[AssetTypeName], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], TM1.[AssetTypeLength], TM1.[AssetTypeWidth], TM1.[AssetTypeHeight], TM1.[AssetTypeWeight], TM1.[AssetTypeCheckoutLength], TM1.[AssetManufacturerID], TM1.[AssetTypeIsActive], TM1.[AssetCategoryID], TM1.[CompanyID] FROM [eaAssetType] TM1 WITH (NOLOCK) ORDER BY TM1.[AssetTypeID] ", False)
        ' Inside a transaction the reader uses CommandBehavior.Default; outside one it uses the
        ' configured behavior.
        eaAssetTypeSelect7 = cmeaAssetTypeSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return eaAssetTypeSelect7
    End Function

    Public Function OpenByAssetTypeID(ByVal assetTypeID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetTypeSelect7 = connDefault.GetCommand("SELECT TM1.[AssetTypeID], TM1.[AssetTypeName], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], TM1.[AssetTypeLength], TM1.[AssetTypeWidth], TM1.[AssetTypeHeight], TM1.[AssetTypeWeight], TM1.[AssetTypeCheckoutLength], TM1.[AssetManufacturerID], TM1.[AssetTypeIsActive], TM1.[AssetCategoryID], TM1.[CompanyID] FROM [eaAssetType] TM1 WITH (NOLOCK) WHERE TM1.[AssetTypeID] = @AssetTypeID ORDER BY TM1.[AssetTypeID] ", False)

        ' The parameter is added only when the command has none, which avoids a duplicate if
        ' GetCommand returns a command that already carries it. SetParameter then fills it by
        ' position 0.
        If cmeaAssetTypeSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetTypeSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetTypeID", DbType.Int64))
        cmeaAssetTypeSelect7.SetParameter(0, assetTypeID)
        eaAssetTypeSelect7 = cmeaAssetTypeSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return eaAssetTypeSelect7
    End Function

    Public Function OpenByCompanyID(ByVal companyID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetTypeSelect7 = connDefault.GetCommand("SELECT TM1.[AssetTypeID], TM1.[AssetTypeName], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], TM1.[AssetTypeLength], TM1.[AssetTypeWidth], TM1.[AssetTypeHeight], TM1.[AssetTypeWeight], TM1.[AssetTypeCheckoutLength], TM1.[AssetManufacturerID], TM1.[AssetTypeIsActive], TM1.[AssetCategoryID], TM1.[CompanyID] FROM [eaAssetType] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID ORDER BY TM1.[AssetTypeID] ", False)

        If cmeaAssetTypeSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetTypeSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        cmeaAssetTypeSelect7.SetParameter(0, companyID)
        eaAssetTypeSelect7 = cmeaAssetTypeSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return eaAssetTypeSelect7
    End Function

    Public Function OpenByAssetCategoryID(ByVal assetCategoryID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetTypeSelect7 = connDefault.GetCommand("SELECT TM1.[AssetTypeID], TM1.[AssetTypeName], TM1.[AssetTypeDescription], TM1.[AssetTypeModel], TM1.[AssetTypeLength], TM1.[AssetTypeWidth], TM1.[AssetTypeHeight], TM1.[AssetTypeWeight], TM1.[AssetTypeCheckoutLength], TM1.[AssetManufacturerID], TM1.[AssetTypeIsActive], TM1.[AssetCategoryID], TM1.[CompanyID] FROM [eaAssetType] TM1 WITH (NOLOCK) WHERE TM1.[AssetCategoryID] = @AssetCategoryID ORDER BY TM1.[AssetTypeID] ", False)

        If cmeaAssetTypeSelect7.IDbCommand.Parameters.Count = 0 Then cmeaAssetTypeSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetCategoryID", DbType.Int64))
        cmeaAssetTypeSelect7.SetParameter(0, assetCategoryID)
        eaAssetTypeSelect7 = cmeaAssetTypeSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return eaAssetTypeSelect7
    End Function

    ''' <summary>
    ''' Returns the row count reported by ExecuteStmt, for example 0 when no row has that category.
    ''' No reader is opened, so Dispose only closes the connection and store.
    ''' </summary>
    Public Function DeleteByAssetCategoryID(ByVal assetCategoryID As Int64) As Integer
        init_reader()
        Dim iRows As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetTypeDelete2 = connDefault.GetCommand("DELETE FROM [eaAssetType] " & " WHERE [AssetCategoryID] = @AssetCategoryID", False)

        If cmeaAssetTypeDelete2.IDbCommand.Parameters.Count = 0 Then cmeaAssetTypeDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AssetCategoryID", DbType.Int64))
        cmeaAssetTypeDelete2.SetParameter(0, assetCategoryID)
        iRows = cmeaAssetTypeDelete2.ExecuteStmt()
        Return iRows
    End Function

    Public Function DeleteByCompanyID(ByVal companyID As Int64) As Integer
        init_reader()
        Dim iRows As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmeaAssetTypeDelete3 = connDefault.GetCommand("DELETE FROM [eaAssetType] " & " WHERE [CompanyID] = @CompanyID", False)

        If cmeaAssetTypeDelete3.IDbCommand.Parameters.Count = 0 Then cmeaAssetTypeDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        cmeaAssetTypeDelete3.SetParameter(0, companyID)
        iRows = cmeaAssetTypeDelete3.ExecuteStmt()
        Return iRows
    End Function

    ''' <summary>
    ''' Teardown order is reader, then connection, then store.
    ''' </summary>
    Public Overloads Sub Dispose() _
    Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed only if an Open method ran and it has not already been
                ' closed.
                If Not m_Closed AndAlso Not eaAssetTypeSelect7 Is Nothing Then
                    m_Closed = True
                    eaAssetTypeSelect7.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    ' The nested Finally blocks ensure the store is disposed even if closing the
                    ' reader or the connection throws.
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are the same operation, so either call releases the reader, connection and
    ''' store.
    ''' </summary>
    Public Overloads Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        ' Assigning through the Transaction setter resets daTransactionFromSlot to False, so the
        ' flag must be set True after that assignment.
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            ' If the slot holds nothing, Transaction becomes Nothing and commands run outside a
            ' transaction.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If


    End Sub

End Class
