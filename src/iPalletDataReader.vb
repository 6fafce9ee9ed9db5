' Opens forward-only readers over the iPallet table's PalletID and PalletDescription columns,
' ordered by PalletID, either for all rows or for one PalletID. Each Open call first runs
' init_reader, which disposes any earlier store, picks up the transaction from a thread-named data
' slot unless one was set explicitly, and builds a fresh DataStore. The returned IDataReader
' depends on the connection held in this object's fields, so callers must call Close or Dispose to
' release the reader, connection and store. The NOLOCK hint lets reads see uncommitted rows.
Imports Deklarit
Imports Deklarit.Data

Public Class iPalletDataReader
        Implements IDisposable

#Region " Instance members "
        Private daCurrentTransaction As IDbTransaction
        ''' <summary>
        ''' True when the transaction came from the thread slot, in which case every Initialize
        ''' reloads it from the slot; a transaction assigned through the Transaction property is
        ''' kept instead.
        ''' </summary>
        Private daTransactionFromSlot As Boolean
        Private scmdbuf As String
        Private m_Disposed As Boolean
        ''' <summary>
        ''' Stops Dispose from closing a reader that was never opened; init_reader leaves it True
        ''' and each Open sets it False.
        ''' </summary>
        Private m_Closed As Boolean


        Private dsDefault As DataStore
        Private connDefault As ReadWriteConnection

        Private cmiPalletSelect5 As ReadWriteCommand

        Private iPalletSelect5 As IDataReader
#End Region

#Region " Constructor "
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region " Methods and Functions "
        Private Sub init_reader()
            ' Disposing the earlier store lets one instance be opened repeatedly; Initialize then
            ' clears m_Disposed so the new store can be disposed later.
            If Not dsDefault Is Nothing AndAlso Not m_Disposed Then
                Me.Dispose()
            End If
            Initialize()

            dsDefault = New DataStore(New SqlServer2005Handler, _
                                      "System.Data.SqlClient", _
                                      Configuration.ConnectionString, _
                                      DeklaritTransaction.TransactionSlotName)

            m_Disposed = False
            m_Closed = True

        End Sub

        Public Property [Transaction]() As IDbTransaction
            Get
                Return daCurrentTransaction
            End Get
            Set(ByVal Value As IDbTransaction)
                daCurrentTransaction = Value
                ' Marks the transaction as explicit, so Initialize no longer replaces it from the
                ' thread slot.
                daTransactionFromSlot = False
            End Set
        End Property

        Public Function Open() As IDataReader

            Me.init_reader()

            m_Closed = False

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            cmiPalletSelect5 = connDefault.GetCommand("SELECT " & _
                                                      "TM1.[PalletID], " & _
                                                      "TM1.[PalletDescription] " & _
                                                      "FROM [iPallet] TM1 WITH (NOLOCK) " & _
                                                      "ORDER BY TM1.[PalletID] ", _
                                                      False)
            ' Without a transaction the configured reader behaviour is used; inside a transaction
            ' CommandBehavior.Default is passed instead.
            iPalletSelect5 = cmiPalletSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


            Return iPalletSelect5

        End Function

        Public Function OpenByPalletID(ByVal palletID As Int64) As IDataReader
            init_reader()

            m_Closed = False

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            cmiPalletSelect5 = connDefault.GetCommand("SELECT " & _
                                                      "TM1.[PalletID], " & _
                                                      "TM1.[PalletDescription] " & _
                                                      "FROM [iPallet] TM1 WITH (NOLOCK) " & _
                                                      "WHERE " & _
                                                      "TM1.[PalletID] = @PalletID " & _
                                                       "ORDER BY TM1.[PalletID] ", _
                                                      False)
            ' If GetCommand returns a command that already has a parameter, no second @PalletID is
            ' added and SetParameter(0, ...) fills the existing first slot.
            If cmiPalletSelect5.IDbCommand.Parameters.Count = 0 Then
                cmiPalletSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PalletID", DbType.Int64))
            End If
            cmiPalletSelect5.SetParameter(0, palletID)
            iPalletSelect5 = cmiPalletSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
            Return iPalletSelect5
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_Disposed Then
                m_Disposed = True
                ' m_Disposed is set first so a repeated call does nothing, and the nested Finally
                ' blocks still close the connection and dispose the store if closing the reader
                ' throws.
                Try
                    If Not m_Closed AndAlso Not iPalletSelect5 Is Nothing Then
                        m_Closed = True
                        iPalletSelect5.Close()
                    End If
                Finally
                    Try
                        If Not connDefault Is Nothing Then
                            connDefault.Close()
                        End If
                    Finally
                        Me.Cleanup()
                    End Try
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Close only forwards to Dispose, so the next Open rebuilds everything through
        ''' init_reader.
        ''' </summary>
        Public Sub Close()
            Me.Dispose()
        End Sub

        Protected Sub Cleanup()
            If Not dsDefault Is Nothing Then
                dsDefault.Dispose()
            End If
        End Sub

        Private Sub Initialize()
            m_Disposed = False
            m_Closed = False
            scmdbuf = ""
            If [Transaction] Is Nothing OrElse daTransactionFromSlot Then
                ' GetData returns the value stored in that named slot for the current thread, or
                ' Nothing if none was stored, so the transaction follows whatever the thread
                ' registered.
                [Transaction] = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
                daTransactionFromSlot = True
            End If
        End Sub
#End Region

    End Class
