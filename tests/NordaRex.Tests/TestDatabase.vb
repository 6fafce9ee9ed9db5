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

    ''' <summary>Adds a row with the given values (name, value, name, value, ...); each other column that needs a value gets 0, False or the first date.</summary>
    Protected Shared Function AddRow(ByVal table As DataTable, ByVal ParamArray pairs() As Object) As DataRow
        Dim row As DataRow = table.NewRow()
        For Each column As DataColumn In table.Columns
            If Not column.AllowDBNull AndAlso Not column.AutoIncrement AndAlso row.IsNull(column) AndAlso column.DataType.IsValueType Then row(column) = Activator.CreateInstance(column.DataType)
        Next
        For i As Integer = 0 To pairs.Length - 1 Step 2
            row(CStr(pairs(i))) = pairs(i + 1)
        Next
        table.Rows.Add(row)
        Return row
    End Function

    ''' <summary>Adds a row to the set's table, saves it through the adapter and gives its key.</summary>
    Protected Shared Function Save(ByVal adapter As Object, ByVal ds As DataSet, ByVal ParamArray pairs() As Object) As Long
        Dim row As DataRow = AddRow(ds.Tables(0), pairs)
        adapter.Update(ds)
        Return CLng(row(0))
    End Function

    ''' <summary>Saves an item under a tax and a category of its own (or the given ones) and gives its key.</summary>
    Protected Function SaveItem(ByVal itemNo As String, ByVal ParamArray pairs() As Object) As Long
        Dim values As New List(Of Object) From {"ItemNo", itemNo, "ItemAltNo", itemNo & "-ALT", "ItemDescription", "Item " & itemNo}
        If Not pairs.Contains("TaxID") Then values.AddRange({"TaxID", Save(Factory.GetiTaxDataAdapter(), New iTaxDataSet, "TaxAmount", 10D)})
        If Not pairs.Contains("CategoryID") Then values.AddRange({"CategoryID", Save(Factory.GetiCategoryDataAdapter(), New iCategoryDataSet, "CategoryDescription", "Category of " & itemNo)})
        values.AddRange(pairs)
        Return Save(Factory.GetiItemDataAdapter(), New iItemDataSet, values.ToArray())
    End Function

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
