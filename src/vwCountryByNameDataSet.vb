'''<summary>
'''Typed DataSet of the vwCountryByName view: one table, xCountries, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwCountryByNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The set's only table, created in the constructor and added to Tables, so the field and
    ''' Tables hold one instance.
    ''' </summary>
    Private tablexCountries As xCountriesDataTable

    Public ReadOnly Property xCountries() As xCountriesDataTable
        Get
            Return Me.tablexCountries
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCountryByNameDataSet"
        Me.tablexCountries = New xCountriesDataTable()
        MyBase.Tables.Add(Me.tablexCountries)
    End Sub

    Public Class xCountriesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCountryID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xCountries")
            Me.columnCountryID = New System.Data.DataColumn("CountryID", GetType(Long))
            ' There is one Long column and no key, so the table accepts duplicate or null
            ' CountryID values.
            Me.Columns.Add(Me.columnCountryID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xCountriesRow
            Get
                ' The cast relies on NewRowFromBuilder creating an xCountriesRow for every row. An
                ' out-of-range index throws from Rows.
                Return CType(Me.Rows(index), xCountriesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows as DataRow objects typed Object, so For Each callers cast each item
            ' to xCountriesRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxCountriesRow(row As xCountriesRow)
            ' The row must come from NewxCountriesRow on this same table. Rows.Add throws for a
            ' row that belongs to another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCountriesRow() As xCountriesRow
            Return CType(Me.NewRow(), xCountriesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xCountriesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCountriesRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xCountriesRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside the assembly gets rows only through NewxCountriesRow or the
        ''' table's NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
