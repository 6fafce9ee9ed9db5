Imports System.Reflection
Imports System.Threading

Public Class FactoryTests
    Inherits TestDatabase

    ''' <summary>
    ''' Minimal configuration object that lets the test hand the factory a connection string other
    ''' than the one held by the shared Configuration instance.
    ''' </summary>
    Private Class CallerConfiguration
        Implements Deklarit.Configuration.IDeklaritConfiguration
        Public Property ConnectionString As String Implements Deklarit.Configuration.IDeklaritConfiguration.ConnectionString
    End Class

    ''' <summary>
    ''' Inserts one tax row through an adapter taken from Factory, so the insert uses whatever
    ''' connection and shared transaction the factory is using at that moment; the transaction tests
    ''' depend on this.
    ''' </summary>
    Private Sub SaveTax(ByVal amount As Decimal)
        Dim taxes As New iTaxDataSet
        Dim tax = taxes.iTax.NewiTaxRow()
        tax("TaxAmount") = amount
        taxes.iTax.AddiTaxRow(tax)
        Factory.GetiTaxDataAdapter().Update(taxes)
    End Sub

    ''' <summary>
    ''' Reads the thread's named data slot; the tests expect it to hold a value while a shared
    ''' transaction is open and Nothing after Rollback or Commit.
    ''' </summary>
    Private Shared Function SharedTransaction() As Object
        Return Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End Function

    <Fact>
    Public Sub EveryFactoryGetterReturnsAWorkingAdapterOfItsInterface()
        Dim adapters As IDataAdapterFactory = Factory
        Dim failures As New List(Of String)
        ' Each method of the interface is invoked as a parameterless getter; errors are collected
        ' rather than thrown, so a single run reports every getter that fails.
        For Each getter As MethodInfo In GetType(IDataAdapterFactory).GetMethods()
            Try
                Dim adapter = getter.Invoke(adapters, Nothing)
                Assert.IsAssignableFrom(getter.ReturnType, adapter)
                ' count and fill with the same arguments: "" for text, False, 0 or today for the rest
                Dim count = getter.ReturnType.GetMethod("GetRecordCount")
                Dim args = count.GetParameters().Select(Function(p) If(p.ParameterType Is GetType(String), "", If(p.ParameterType Is GetType(Date), Date.Today, Activator.CreateInstance(p.ParameterType)))).ToArray()
                ' The test expects an empty database here, so every adapter's count must be 0.
                Assert.Equal(0, count.Invoke(adapter, args))
                ' Single picks the Fill overload whose first parameter is a DataSet subclass and
                ' whose remaining parameters match GetRecordCount's; it throws when none or
                ' several match, and that is recorded as a failure.
                Dim fill = getter.ReturnType.GetMethods().Single(Function(m) m.Name = "Fill" AndAlso m.GetParameters().Length = args.Length + 1 AndAlso m.GetParameters()(0).ParameterType.IsSubclassOf(GetType(DataSet)))
                Dim data = DirectCast(Activator.CreateInstance(fill.GetParameters()(0).ParameterType), DataSet)
                fill.Invoke(adapter, New Object() {data}.Concat(args).ToArray())
                Assert.True(data.Tables.Count > 0 AndAlso data.Tables.Cast(Of DataTable).All(Function(t) t.Rows.Count = 0))
            Catch e As Exception
                ' Reflection wraps exceptions thrown inside invoked methods in
                ' TargetInvocationException, so the inner message is the useful one.
                failures.Add(getter.Name & ": " & If(e.InnerException, e).Message)
            End Try
        Next
        Assert.True(failures.Count = 0, String.Join(Environment.NewLine, failures))
    End Sub

    <Fact>
    Public Sub AdaptersAndReadersUseTheConnectionStringGivenThroughTheFactory()
        Dim first = Configuration.ConnectionString
        ' Strips the "Data Source=" prefix to get the file path, e.g. "x.db" becomes "x.copy.db";
        ' the copy is made before SaveTax, so it holds no tax row.
        Dim emptyCopy = IO.Path.ChangeExtension(first.Substring("Data Source=".Length), ".copy.db")
        IO.File.Copy(first.Substring("Data Source=".Length), emptyCopy)
        SaveTax(10D)
        Dim own = Factory.IDeklaritConfiguration
        Assert.Same(Configuration.Instance, own)
        Try
            Factory.IDeklaritConfiguration = New CallerConfiguration With {.ConnectionString = "Data Source=" & emptyCopy}
            ' Configuration reads through whatever configuration object the factory holds.
            Assert.Equal("Data Source=" & emptyCopy, Configuration.ConnectionString)
            Assert.Equal(0, Factory.GetiTaxDataAdapter().GetRecordCount())
            Assert.Empty(ReadAll(New iTaxDataReader().Open()))
            ' This changes a property on the assigned object without replacing it, so adapters and
            ' readers must read the connection string on each use.
            Factory.IDeklaritConfiguration.ConnectionString = first
            Assert.Equal(1, Factory.GetiTaxDataAdapter().GetRecordCount())
            Assert.Single(ReadAll(New iTaxDataReader().Open()))
        Finally
            ' Restores the original object so later tests use Configuration.Instance again.
            Factory.IDeklaritConfiguration = own
        End Try
    End Sub

    <Fact>
    Public Sub TheSharedTransactionIsJoinedByAdaptersAndReadersAndEndsWithRollbackOrCommit()
        Dim transaction = Factory.GetDeklaritTransaction()
        Assert.NotNull(SharedTransaction())
        SaveTax(10D)
        Assert.Single(ReadAll(New iTaxDataReader().Open()))
        Assert.Equal(1, Factory.GetiTaxDataAdapter().GetRecordCount())
        transaction.Rollback()
        Assert.Null(SharedTransaction())
        Assert.Empty(ReadAll(New iTaxDataReader().Open()))

        transaction = Factory.GetDeklaritTransaction(IsolationLevel.Serializable)
        SaveTax(12.5D)
        ' Reads the second column of the only row, which the test expects to hold the saved
        ' amount.
        Assert.Equal(12.5D, Convert.ToDecimal(ReadAll(New iTaxDataReader().Open()).Single()(1)))
        transaction.Commit()
        Assert.Null(SharedTransaction())
        Assert.Equal(1, Factory.GetiTaxDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub AdaptersAndReadersUsedInAnEndedSharedTransactionJoinTheNextOne()
        ' The adapter and reader are created before any transaction and reused in both; seeing the
        ' uncommitted row and then losing it on rollback shows they joined the second transaction.
        Dim adapter = Factory.GetiTaxDataAdapter(), reader As New iTaxDataReader()
        Dim transaction = Factory.GetDeklaritTransaction()
        Assert.Equal(0, adapter.GetRecordCount())
        Assert.Empty(ReadAll(reader.Open()))
        transaction.Commit()

        transaction = Factory.GetDeklaritTransaction()
        SaveTax(10D)
        Assert.Equal(1, adapter.GetRecordCount())
        Assert.Single(ReadAll(reader.Open()))
        transaction.Rollback()
        Assert.Equal(0, adapter.GetRecordCount())
        Assert.Empty(ReadAll(reader.Open()))
    End Sub

End Class
