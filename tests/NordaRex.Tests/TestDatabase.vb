Imports Deklarit.Data

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh SQLite database file in a temp folder, made from src/NordaRex.sql
''' through the library's own DataStore, and points the configuration at it.
''' </summary>
Public MustInherit Class TestDatabase

    Protected ReadOnly Factory As New SimpleDataAdapterFactory()

    Protected Sub New()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "NordaRex-" & Guid.NewGuid().ToString("N") & ".db")
        Factory.IDeklaritConfiguration.ConnectionString = "Data Source=" & path
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        store.GetReadWriteConnection(Nothing).GetCommand(IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "NordaRex.sql")), False).ExecuteStmt()
        store.Dispose()
    End Sub

    ''' <summary>The rows of a reader, each as its values.</summary>
    Protected Shared Function ReadAll(ByVal reader As IDataReader) As List(Of Object())
        Dim rows As New List(Of Object())
        Using reader
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                rows.Add(values)
            End While
        End Using
        Return rows
    End Function

End Class
