'''<summary>
'''Typed DataSet of the xCountries business component: one table, xCountries, keyed by CountryID.
'''</summary>
<System.Serializable()> _
Public Class xCountriesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once by the constructor; the xCountries property returns this same instance.
    ''' </summary>
    Private tablexCountries As xCountriesDataTable

    Public ReadOnly Property xCountries() As xCountriesDataTable
        Get
            Return Me.tablexCountries
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xCountriesDataSet"
        ' Registering the table in Tables lets Merge, AcceptChanges and EnforceConstraints on the
        ' dataset reach it. Merge matches it with other DataSets by the name xCountries.
        Me.tablexCountries = New xCountriesDataTable()
        MyBase.Tables.Add(Me.tablexCountries)
    End Sub

    Public Class xCountriesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCountryID As System.Data.DataColumn

        Private columnCountryName As System.Data.DataColumn

        Private columnCountryCode As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xCountries")
            Me.columnCountryID = New System.Data.DataColumn("CountryID", GetType(Long))
            ' New rows get keys -1, -2, -3 and so on. The adapter's insert replaces each with the
            ' key returned by the database.
            Me.columnCountryID.AutoIncrement = True
            Me.columnCountryID.AutoIncrementSeed = -1
            Me.columnCountryID.AutoIncrementStep = -1
            Me.columnCountryID.AllowDBNull = False
            Me.columnCountryID.Unique = True
            Me.Columns.Add(Me.columnCountryID)
            ' Name and code accept nulls and have no length limit here, while the adapter declares
            ' its parameters with length 50.
            Me.columnCountryName = New System.Data.DataColumn("CountryName", GetType(String))
            Me.Columns.Add(Me.columnCountryName)
            Me.columnCountryCode = New System.Data.DataColumn("CountryCode", GetType(String))
            Me.Columns.Add(Me.columnCountryCode)
            ' CountryID is the primary key, so Merge and Rows.Find match rows on it.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnCountryID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts by position. This works because NewRowFromBuilder makes every row of this table an
        ''' xCountriesRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xCountriesRow
            Get
                Return CType(Me.Rows(index), xCountriesRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows, so Update's For Each receives every row, including Deleted ones.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxCountriesRow(row As xCountriesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row holding the next negative key; it joins the table only through
        ''' AddxCountriesRow.
        ''' </summary>
        Public Function NewxCountriesRow() As xCountriesRow
            Return CType(Me.NewRow(), xCountriesRow)
        End Function

        ''' <summary>
        ''' NewRow calls this factory, which is why the casts to xCountriesRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xCountriesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCountriesRow)
        End Function

        ''' <summary>
        ''' Friend accessor that the row class uses to read and write CountryID without a name
        ''' lookup.
        ''' </summary>
        Friend ReadOnly Property CountryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnCountryID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xCountriesRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Owning table, cast once in the constructor.
        ''' </summary>
        Private tablexCountries As xCountriesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexCountries = CType(Me.Table, xCountriesDataTable)
        End Sub

        ''' <summary>
        ''' The adapter sets this on a detached row to pass the key into a keyed fill. It sets it
        ''' again after insert with the database key.
        ''' </summary>
        Public Property CountryID() As Long
            Get
                Return CType(Me(Me.tablexCountries.CountryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexCountries.CountryIDColumn) = value
            End Set
        End Property

    End Class

End Class
