Imports Deklarit.Data

Public Class TaxTests
    Inherits TestDatabase

    <Fact>
    Public Sub ReadersReturnTheSavedTaxRates()
        Dim store As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Dim insert As ReadWriteCommand = store.GetReadWriteConnection(Nothing).GetCommand("INSERT INTO [iTax] ([TaxAmount]) VALUES (@TaxAmount)", False)
        insert.IDbCommand.Parameters.Add(store.GetDbParameter("@TaxAmount", DbType.Currency))
        For Each amount As Decimal In {10D, 12.5D}
            insert.SetParameter(0, amount)
            insert.ExecuteStmt()
        Next
        store.Dispose()

        Dim all = ReadAll(New iTaxDataReader().Open())
        Assert.Equal(2, all.Count)
        Dim one = ReadAll(New iTaxDataReader().OpenByTaxID(2))
        Assert.Single(one)
        Assert.Equal(12.5D, Convert.ToDecimal(one(0)(1)))
    End Sub

End Class
