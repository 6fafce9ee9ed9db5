Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Threading
Imports Deklarit.Data.SqlClient
Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration

''' <summary>
''' Each Open method returns a live reader that stays valid until Close or Dispose is called on this
''' object.
''' </summary>
Public Class iKitItemsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private m_TransactionFromSlot As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmiKitItemsSelect6 As ReadWriteCommand
    Private iKitItemsSelect6 As IDataReader
    Private cmiKitItemsDelete2 As ReadWriteCommand

    Public Sub New()
    End Sub

    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()



        ' A new data store is built on every Open or Delete call. Its connection is bound to the
        ' transaction slot named here.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' The reader counts as closed until an Open method sets m_Closed to False.
        m_Closed = True


    End Sub

    ''' <summary>
    ''' Gets the transaction in which to execute this DataReader.
    ''' </summary>
    ''' <value>An IDbTransaction to execute within, or null if the DataReader is not executed within a transaction.</value>
    ''' <remarks>Setting this property enlists the DataReader in the transaction passed to it.  Not setting this property causes the DataReader to look up a transaction, which will be null if the caller is not executing within a transaction.</remarks>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Fetches all iKitItems records from the iKitItems table.
    ''' </summary>
    ''' <returns>An IDataReader that may be used to read the results of this command.</returns>
    ''' <remarks>This method implements the functionality of getting the data from the table.  It is up to the classes that use it to use those values in a meaningful way.</remarks>
    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' WITH (NOLOCK) reads without shared locks, so rows from uncommitted transactions may
        ' appear.
        cmiKitItemsSelect6 = connDefault.GetCommand("SELECT TM1.[KitItemID], TM1.[KitID], TM1.[KitItemQuantity], TM1.[ItemID] FROM [iKitItems] TM1 WITH (NOLOCK) ORDER BY TM1.[KitItemID] ", False)

        ' Inside a transaction the reader uses CommandBehavior.Default, so closing the reader
        ' leaves open the connection the transaction still needs; otherwise the configured
        ' behavior applies.
        iKitItemsSelect6 = cmiKitItemsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Open = iKitItemsSelect6
    End Function

    ''' <summary>
    ''' Returns all iKitItems records from the iKitItems table with the given KitItemID value.
    ''' </summary>
    ''' <param name="kitItemID">The KitItemID value used to select iKitItems records.</param>
    ''' <returns>An IDataReader that may be used to read the results of this command.</returns>
    ''' <remarks>This method implements the functionality of getting the data from the table.  It is up to the classes that use it to use those values in a meaningful way.</remarks>
    Public Function OpenByKitItemID(ByVal kitItemID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiKitItemsSelect6 = connDefault.GetCommand("SELECT TM1.[KitItemID], TM1.[KitID], TM1.[KitItemQuantity], TM1.[ItemID] FROM [iKitItems] TM1 WITH (NOLOCK) WHERE TM1.[KitItemID] = @KitItemID ORDER BY TM1.[KitItemID] ", False)

        ' The parameter is added only when the command has none, so a command returned with it
        ' already in place does not get a second copy. SetParameter(0) relies on it being the only
        ' one.
        If cmiKitItemsSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiKitItemsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@KitItemID", DbType.Int64))
        End If

        cmiKitItemsSelect6.SetParameter(0, kitItemID)

        iKitItemsSelect6 = cmiKitItemsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        OpenByKitItemID = iKitItemsSelect6
    End Function

    ''' <summary>
    ''' Returns all iKitItems records from the iKitItems table with the given ItemID value.
    ''' </summary>
    ''' <param name="itemID">The ItemID value used to select iKitItems records.</param>
    ''' <returns>An IDataReader that may be used to read the results of this command.</returns>
    ''' <remarks>This method implements the functionality of getting the data from the table.  It is up to the classes that use it to use those values in a meaningful way.</remarks>
    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiKitItemsSelect6 = connDefault.GetCommand("SELECT TM1.[KitItemID], TM1.[KitID], TM1.[KitItemQuantity], TM1.[ItemID] FROM [iKitItems] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[KitItemID] ", False)

        If cmiKitItemsSelect6.IDbCommand.Parameters.Count = 0 Then
            cmiKitItemsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        cmiKitItemsSelect6.SetParameter(0, itemID)

        iKitItemsSelect6 = cmiKitItemsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        OpenByItemID = iKitItemsSelect6
    End Function

    ''' <summary>
    ''' Deletes all iKitItems records from the iKitItems table with the given ItemID value.
    ''' </summary>
    ''' <param name="itemID">The ItemID value used to delete iKitItems records.</param>
    ''' <returns>An integer that represents the number of rows that were deleted by this method.</returns>
    ''' <remarks>This method implements the functionality of deleting the data from the table.  It is up to the classes that use it to use those values in a meaningful way.</remarks>
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        init_reader()

        Dim nReturn As Integer = 0


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmiKitItemsDelete2 = connDefault.GetCommand("DELETE FROM [iKitItems]  WHERE [ItemID] = @ItemID", False)

        If cmiKitItemsDelete2.IDbCommand.Parameters.Count = 0 Then
            cmiKitItemsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If

        cmiKitItemsDelete2.SetParameter(0, itemID)

        ' Returns the number of rows removed, which is 0 when no row has this ItemID.
        nReturn = cmiKitItemsDelete2.ExecuteStmt()


        Return nReturn

    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_Disposed makes a second Dispose or Close do nothing.
        If Not m_Disposed Then
            m_Disposed = True

            Try
                ' Only the Open methods set m_Closed to False, so after DeleteByItemID no reader
                ' is closed here.
                If Not m_Closed AndAlso Not iKitItemsSelect6 Is Nothing Then
                    m_Closed = True

                    iKitItemsSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks close the connection and dispose the data store even
                ' if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Closing also disposes, so this object cannot be used again until another Open call.
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' When no transaction was set, this picks up the one currently stored in the thread's named data
            ' slot, so a call on a thread already inside a transaction joins it instead of running
            ' on its own.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(NordaRex.DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
