#Region " Imports "

Imports System.Threading
Imports Deklarit.Data

#End Region

''' <summary>
''' This class provides methods to load and instantiate iTransaction objects.
''' </summary>
Public Class iTransactionDataReader
    Implements IDisposable

#Region " Members "

    ''' <summary>
    ''' Nothing here means Initialize falls back to the transaction stored in the current thread's
    ''' named slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private daTransactionFromSlot As Boolean

    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    ''' <summary>
    ''' Each Open or delete call replaces this with a new connection. Dispose closes only the last
    ''' one.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmiTransactionSelect8 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' This reader belongs to the caller while it is in use, and Dispose closes it.
    ''' </summary>
    Private iTransactionSelect8 As IDataReader

    Private cmiTransactionDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmiTransactionDelete3 As Deklarit.Data.ReadWriteCommand
    Private cmiTransactionDelete4 As Deklarit.Data.ReadWriteCommand

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Initialize the reader.
    ''' </summary>
    Private Sub init_reader()
        ' Release the reader, connection and DataStore left by an earlier call on this instance.
        If (Not m_Disposed) AndAlso (Not dsDefault Is Nothing) Then
            Dispose()
        End If

        ' Initialize must come next. It settles the transaction before the DataStore is built and
        ' GetReadWriteConnection is called with it.
        Initialize()

        ' Get a dataset for the iTransaction table
        dsDefault = New Deklarit.Data.DataStore( _
                    New Deklarit.Data.SqlServer2005Handler, _
                    "System.Data.SqlClient", _
                    Configuration.ConnectionString, _
                    DeklaritTransaction.TransactionSlotName)

        ' Reset here so that Dispose does its work again after the instance is reused for another
        ' call.
        m_Disposed = False
        ' The reader starts out closed. Open methods set it open again, but delete methods do not,
        ' so Dispose never tries to close a reader after a delete.
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Gets or sets the transaction the reader is bound to.
    ''' <p>Setting this property after the query has been opened has no effect.</p>
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Open a DataReader over the iTransactions table and return it
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Instantiate the SELECT statement command
        cmiTransactionSelect8 = connDefault.GetCommand( _
            "SELECT " & _
            "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], " & _
                "TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], " & _
                "TM1.[ContactID], TM1.[InventoryItemTrackingID] " & _
            "FROM " & _
                "[iTransaction] TM1 WITH (NOLOCK) " & _
            "ORDER BY TM1.[iTransactionID] ", _
                            False)


        ' A bound transaction forces CommandBehavior.Default, so
        ' Configuration.ReaderCommandBehavior applies only to readers that run outside a
        ' transaction.
        iTransactionSelect8 = cmiTransactionSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTransactionSelect8
    End Function

    ''' <summary>
    ''' Open a DataReader over the iTransactions table based on the iTransactionID and return it
    ''' </summary>
    Public Function OpenByiTransactionID(ByVal iTransactionID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Instantiate the SELECT statement command
        cmiTransactionSelect8 = connDefault.GetCommand( _
            "SELECT " & _
            "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], " & _
                "TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], " & _
                "TM1.[ContactID], TM1.[InventoryItemTrackingID] " & _
            "FROM " & _
                "[iTransaction] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[iTransactionID] = @iTransactionID " & _
            "ORDER BY TM1.[iTransactionID] ", _
                            False)

        ' Add parameters to the commands
        If cmiTransactionSelect8.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so it always has exactly one.
            ' SetParameter(0, ...) below depends on that single slot.
            cmiTransactionSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionID", DbType.Int64))
        End If
        ' Index 0 is the lone parameter added above.
        cmiTransactionSelect8.SetParameter(0, iTransactionID)

        iTransactionSelect8 = cmiTransactionSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTransactionSelect8
    End Function

    ''' <summary>
    ''' Open a DataReader over the iTransactions table based on the InventoryItemTrackingID and return it
    ''' </summary>
    Public Function OpenByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Instantiate the SELECT statement command
        cmiTransactionSelect8 = connDefault.GetCommand( _
            "SELECT " & _
            "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], " & _
                "TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], " & _
                "TM1.[ContactID], TM1.[InventoryItemTrackingID] " & _
            "FROM " & _
                "[iTransaction] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[InventoryItemTrackingID] = @InventoryItemTrackingID " & _
            "ORDER BY TM1.[iTransactionID] ", _
                            False)

        ' Add parameters to the commands
        If cmiTransactionSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiTransactionSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If
        cmiTransactionSelect8.SetParameter(0, inventoryItemTrackingID)

        iTransactionSelect8 = cmiTransactionSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTransactionSelect8
    End Function

    ''' <summary>
    ''' Open a DataReader over the iTransactions table based on the ContactID and return it
    ''' </summary>
    Public Function OpenByContactID(ByVal contactID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Instantiate the SELECT statement command
        cmiTransactionSelect8 = connDefault.GetCommand( _
            "SELECT " & _
            "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], " & _
                "TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], " & _
                "TM1.[ContactID], TM1.[InventoryItemTrackingID] " & _
            "FROM " & _
                "[iTransaction] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[ContactID] = @ContactID " & _
            "ORDER BY TM1.[iTransactionID] ", _
                            False)

        ' Add parameters to the commands
        If cmiTransactionSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiTransactionSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If
        cmiTransactionSelect8.SetParameter(0, contactID)

        iTransactionSelect8 = cmiTransactionSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTransactionSelect8
    End Function

    ''' <summary>
    ''' Open a DataReader over the iTransactions table based on the iTransactionTypeID and return it
    ''' </summary>
    Public Function OpenByiTransactionTypeID(ByVal iTransactionTypeID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Instantiate the SELECT statement command
        cmiTransactionSelect8 = connDefault.GetCommand( _
            "SELECT " & _
            "TM1.[iTransactionID], TM1.[iTransactionDate], TM1.[iTransactionNote], " & _
                "TM1.[iTransactionQuantity], TM1.[iTransactionTypeID], " & _
                "TM1.[ContactID], TM1.[InventoryItemTrackingID] " & _
            "FROM " & _
                "[iTransaction] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[iTransactionTypeID] = @iTransactionTypeID " & _
            "ORDER BY TM1.[iTransactionID] ", _
                            False)

        ' Add parameters to the commands
        If cmiTransactionSelect8.IDbCommand.Parameters.Count = 0 Then
            cmiTransactionSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
        End If
        cmiTransactionSelect8.SetParameter(0, iTransactionTypeID)

        iTransactionSelect8 = cmiTransactionSelect8.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iTransactionSelect8
    End Function

    ''' <summary>
    ''' Removes every movement of the given type. With a bound transaction, the delete commits or
    ''' rolls back with that transaction.
    ''' </summary>
    Public Function DeleteByiTransactionTypeID(ByVal iTransactionTypeID As Int64) As Integer
        init_reader()

        Dim delRows As Integer = 0

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Instantiate the DELETE statement command
        cmiTransactionDelete2 = connDefault.GetCommand( _
            "DELETE FROM [iTransaction] " & _
            " WHERE [iTransactionTypeID] = @iTransactionTypeID", _
                        False)

        ' Add parameters to the command
        If cmiTransactionDelete2.IDbCommand.Parameters.Count = 0 Then
            ' This guard keeps one parameter on the command, which is the slot SetParameter(0,
            ' ...) fills.
            cmiTransactionDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@iTransactionTypeID", DbType.Int64))
        End If

        cmiTransactionDelete2.SetParameter(0, iTransactionTypeID)

        ' The row count from the statement goes straight back to the caller.
        delRows = cmiTransactionDelete2.ExecuteStmt()

        Return delRows
    End Function

    ''' <summary>
    ''' Removes every movement for the given contact. Close or Dispose is still needed afterwards to
    ''' close the connection and dispose the DataStore.
    ''' </summary>
    Public Function DeleteByContactID(ByVal contactID As Int64) As Integer
        init_reader()

        Dim delRows As Integer = 0

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Instantiate the DELETE statement command
        cmiTransactionDelete3 = connDefault.GetCommand( _
            "DELETE FROM [iTransaction] " & _
            " WHERE [ContactID] = @ContactID", _
                        False)

        ' Add parameters to the command
        If cmiTransactionDelete3.IDbCommand.Parameters.Count = 0 Then
            cmiTransactionDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        cmiTransactionDelete3.SetParameter(0, contactID)

        delRows = cmiTransactionDelete3.ExecuteStmt()

        Return delRows
    End Function

    ''' <summary>
    ''' Removes every movement for the given tracked item. It runs on the same connection rules as
    ''' the other deletes.
    ''' </summary>
    Public Function DeleteByInventoryItemTrackingID(ByVal inventoryItemTrackingID As Int64) As Integer
        init_reader()

        Dim delRows As Integer = 0

        ' Get a connection to the datastore
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Instantiate the DELETE statement command
        cmiTransactionDelete4 = connDefault.GetCommand( _
            "DELETE FROM [iTransaction] " & _
            " WHERE [InventoryItemTrackingID] = @InventoryItemTrackingID", _
                        False)

        ' Add parameters to the command
        If cmiTransactionDelete4.IDbCommand.Parameters.Count = 0 Then
            cmiTransactionDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryItemTrackingID", DbType.Int64))
        End If

        cmiTransactionDelete4.SetParameter(0, inventoryItemTrackingID)

        delRows = cmiTransactionDelete4.ExecuteStmt()

        Return delRows
    End Function

    ''' <summary>
    ''' Close the reader and cleanup resources.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim bContinue As Boolean = (Not m_Disposed)

        If bContinue Then
            ' Set before any cleanup, so a second Dispose or Close call does nothing.
            m_Disposed = True

            Try
                ' A reader is closed only if an Open method ran and produced one.
                bContinue = ((Not m_Closed) AndAlso (Not (iTransactionSelect8) Is Nothing))
                If bContinue Then
                    m_Closed = True
                    ' The reader is closed first. The finally blocks still close the connection
                    ' and dispose the DataStore, each even if the step before it throws.
                    If Not iTransactionSelect8 Is Nothing Then iTransactionSelect8.Close()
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
    ''' Alias for the Dispose() method
    ''' </summary>
    Public Sub Close()
        ' Same effect as Dispose, including disposing the DataStore.
        Dispose()
    End Sub

#End Region

#Region " Overridables "

    ''' <summary>
    ''' Runs last in Dispose, after the reader and connection have been closed.
    ''' </summary>
    Protected Sub Cleanup()
        ' Do the necessary cleanup
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region " Initialization "

    ' This method resets the state flags and picks up the transaction
    ' bound to the current thread when none has been set.
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        If Transaction Is Nothing OrElse daTransactionFromSlot Then
            ' Only an unset transaction is looked up. The thread slot has the same name the
            ' DataStore is given, so work on this thread joins a transaction opened earlier on it.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            daTransactionFromSlot = True
        End If
    End Sub

#End Region

End Class
