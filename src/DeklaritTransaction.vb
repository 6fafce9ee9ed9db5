Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' A transaction on its own connection, shared through the thread's named data slot so that every
''' adapter and reader on this thread joins it. Commit and Rollback end it and clear the slot.
''' </summary>
Public Class DeklaritTransaction
    Implements IDeklaritTransaction

    Public Const TransactionSlotName As String = "DeklaritTransaction"

    Private ReadOnly store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, TransactionSlotName)
    Private ReadOnly transaction As IDbTransaction

    Public Sub New()
        Me.New(IsolationLevel.Unspecified)
    End Sub

    Public Sub New(ByVal level As IsolationLevel)
        transaction = store.GetReadWriteConnection(Nothing).BeginTransaction(level)
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), transaction)
    End Sub

    Public Sub Commit() Implements IDeklaritTransaction.Commit
        Try
            transaction.Commit()
        Finally
            Finish()
        End Try
    End Sub

    Public Sub Rollback() Implements IDeklaritTransaction.Rollback
        Try
            transaction.Rollback()
        Finally
            Finish()
        End Try
    End Sub

    Private Sub Finish()
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), Nothing)
        store.Dispose()
    End Sub

End Class
