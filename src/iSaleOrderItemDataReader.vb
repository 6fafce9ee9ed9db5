'**************************************************************************************************************
'
'    File:         iSaleOrderItemDataReader.vb
'
'    Namespace:    NordaRex
'
'    Class:        iSaleOrderItemDataReader
'
'    Template:     VB.NET-DataReader.xslt
'
'    Created:      01/12/2008 03:44
'
'    Abstract:     Handles querying the iSaleOrderItem table in a manner that provides forward only
'                  access to the resulting records.
'
'    Notes:        This file is generated out of a code template and should NOT be manually edited, since
'                  regeneration will overwrite all modifications. Please inherit from this class and
'                  modify the derived class whenever necessary.
'
'    Functions:    Open                          - Initiates the reader.
'                  OpenBySaleOrderItemID         - Initiates the reader, returns engine objects for the
'                                                 specified primary keys.
'                  OpenBySaleOrderID             - Initiates the reader, returns engine objects of a given
'                                                 type defined by fKiSaleOrderItemSaleOrderID.
'                  OpenByItemID                  - Initiates the reader, returns engine objects of a given
'                                                 type defined by fKiSaleOrderItemItemID.
'                  DeleteByItemID                - Deletes the records of the given item.
'                  DeleteBySaleOrderID           - Deletes the records of the given sale order.
'                  Close                         - Closes the reader.
'
'**************************************************************************************************************


''' <summary>
''' Forward-only reader and deleter for iSaleOrderItem rows. The reader returned by an Open method
''' belongs to this object: Close or Dispose closes it, so read it fully first.
''' </summary>
Public Class iSaleOrderItemDataReader
    Implements IDisposable

    Dim daCurrentTransaction As System.Data.IDbTransaction
    Dim daTransactionFromSlot As Boolean

    Dim scmdbuf As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmiSaleOrderItemSelect7 As Deklarit.Data.ReadWriteCommand
    Dim iSaleOrderItemSelect7 As IDataReader

    Dim cmiSaleOrderItemDelete2 As Deklarit.Data.ReadWriteCommand
    Dim cmiSaleOrderItemDelete3 As Deklarit.Data.ReadWriteCommand

    ''' <summary>
    ''' Initialize runs first so that a transaction from the thread slot is set before any
    ''' connection is taken. It clears m_Closed, which is then set back to True so that Dispose
    ''' skips the reader until an Open method runs.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub
    ''' <summary>
    ''' Set this before calling an Open or Delete method to run inside that transaction. If it is
    ''' left Nothing, the value in the thread's transaction slot is used.
    ''' </summary>
    Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property
    Public Function Open() As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) lets rows from uncommitted changes show up. ORDER BY returns rows in
        ' SaleOrderItemID order.
        cmiSaleOrderItemSelect7 = connDefault.GetCommand("SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], TM1.[SaleOrderID], TM1.[ItemID] FROM [iSaleOrderItem] TM1 WITH (NOLOCK) ORDER BY TM1.[SaleOrderItemID] ", False)
        ' Inside a transaction, Default is used so that closing the reader leaves the shared
        ' connection open for the transaction.
        iSaleOrderItemSelect7 = cmiSaleOrderItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSaleOrderItemSelect7
    End Function

    Public Function OpenBySaleOrderItemID(ByVal saleOrderItemID As Int64) As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderItemSelect7 = connDefault.GetCommand("SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], TM1.[SaleOrderID], TM1.[ItemID] FROM [iSaleOrderItem] TM1 WITH (NOLOCK) WHERE TM1.[SaleOrderItemID] = @SaleOrderItemID ORDER BY TM1.[SaleOrderItemID] ", False)
        'If it is possible, add parameters before reuse of a command
        If cmiSaleOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then
                ' The query takes a single parameter, set by index 0 below.
                cmiSaleOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderItemID", DbType.Int64))
        End If
        cmiSaleOrderItemSelect7.SetParameter(0, saleOrderItemID)

        iSaleOrderItemSelect7 = cmiSaleOrderItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSaleOrderItemSelect7
    End Function


    Public Function OpenBySaleOrderID(ByVal saleOrderID As Int64) As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderItemSelect7 = connDefault.GetCommand("SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], TM1.[SaleOrderID], TM1.[ItemID] FROM [iSaleOrderItem] TM1 WITH (NOLOCK) WHERE TM1.[SaleOrderID] = @SaleOrderID ORDER BY TM1.[SaleOrderItemID] ", False)
        'If it is possible, add parameters before reuse of a command
        If cmiSaleOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then
                cmiSaleOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
        End If
        cmiSaleOrderItemSelect7.SetParameter(0, saleOrderID)

        iSaleOrderItemSelect7 = cmiSaleOrderItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSaleOrderItemSelect7
    End Function


    Public Function OpenByItemID(ByVal itemID As Int64) As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderItemSelect7 = connDefault.GetCommand("SELECT TM1.[SaleOrderItemID], TM1.[SaleOrderItemPrice], TM1.[SaleOrderItemQty], TM1.[SaleOrderItemPickedQty], TM1.[SaleOrderID], TM1.[ItemID] FROM [iSaleOrderItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[SaleOrderItemID] ", False)
        'If it is possible, add parameters before reuse of a command
        If cmiSaleOrderItemSelect7.IDbCommand.Parameters.Count = 0 Then
                cmiSaleOrderItemSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiSaleOrderItemSelect7.SetParameter(0, itemID)

        iSaleOrderItemSelect7 = cmiSaleOrderItemSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return iSaleOrderItemSelect7
    End Function


    Public Function DeleteByItemID(ByVal itemID As Int64) As  _
            Integer

        ' m_Closed stays True here because no reader is opened. Dispose then closes only the
        ' connection.
        init_reader()
        Dim recordsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderItemDelete2 = connDefault.GetCommand("DELETE FROM [iSaleOrderItem]  WHERE [ItemID] = @ItemID", False)
        'If it is possible, add parameters before reuse of a command
        If cmiSaleOrderItemDelete2.IDbCommand.Parameters.Count = 0 Then
                cmiSaleOrderItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        cmiSaleOrderItemDelete2.SetParameter(0, itemID)

        ' The result is the number of rows deleted, which is 0 when no line has this item.
        recordsAffected = cmiSaleOrderItemDelete2.ExecuteStmt()

        Return recordsAffected
    End Function


    Public Function DeleteBySaleOrderID(ByVal saleOrderID As Int64) As  _
            Integer

        init_reader()
        Dim recordsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmiSaleOrderItemDelete3 = connDefault.GetCommand("DELETE FROM [iSaleOrderItem]  WHERE [SaleOrderID] = @SaleOrderID", False)
        'If it is possible, add parameters before reuse of a command
        If cmiSaleOrderItemDelete3.IDbCommand.Parameters.Count = 0 Then
                cmiSaleOrderItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SaleOrderID", DbType.Int64))
        End If
        cmiSaleOrderItemDelete3.SetParameter(0, saleOrderID)

        ' The result is the number of rows deleted, which is 0 when the order has no lines.
        recordsAffected = cmiSaleOrderItemDelete3.ExecuteStmt()

        Return recordsAffected
    End Function


#Region " IDisposable Support "

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set before the work so that a second Close or Dispose does nothing.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not iSaleOrderItemSelect7 Is Nothing Then
                    ' The flag is set before Close so that it is already marked closed even if
                    ' Close throws.
                    m_Closed = True
                    iSaleOrderItemSelect7.Close()
                End If

            Finally
                ' The nested Finally blocks still close the connection and dispose the data store
                ' if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()

                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

#End Region

    '-- EndSub dispose

#Region " Public Methods "

    Public Sub Close()
        Dispose()
    End Sub

#End Region

#Region " Protected Methods "

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region " Private Methods "


    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        'Automatically associate the reader with the current transaction if necessary
        If Me.Transaction Is Nothing OrElse Me.daTransactionFromSlot Then
            ' Thread.GetData returns Nothing when the slot is empty, so the reader then runs
            ' without a transaction.
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot( _
            DeklaritTransaction.TransactionSlotName))
            Me.daTransactionFromSlot = True
        End If
    End Sub

#End Region

End Class 'iSaleOrderItemDataReader
