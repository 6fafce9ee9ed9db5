'''<summary>
'''Typed DataSet of the xCompanies business component: one table, xCompanies, keyed by CompanyID.
'''</summary>
<System.Serializable()> _
Public Class xCompaniesDataSet
    Inherits System.Data.DataSet

    Private tablexCompanies As xCompaniesDataTable

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            Return Me.tablexCompanies
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xCompaniesDataSet"
        Me.tablexCompanies = New xCompaniesDataTable()
        MyBase.Tables.Add(Me.tablexCompanies)
    End Sub

    Public Class xCompaniesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCompanyID As System.Data.DataColumn

        Private columnCompanyTypeID As System.Data.DataColumn

        Private columnCompanyIsActive As System.Data.DataColumn

        Private columnCompanyName As System.Data.DataColumn

        Private columnCompanyABN As System.Data.DataColumn

        Private columnCompanyCode As System.Data.DataColumn

        Private columnCompanyShow As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xCompanies")
            ' CompanyID counts downward from -1, so the first three rows created get -1, -2 and -3
            ' in turn. With AllowDBNull off and Unique on, every row keeps a distinct key.
            Me.columnCompanyID = New System.Data.DataColumn("CompanyID", GetType(Long))
            Me.columnCompanyID.AutoIncrement = True
            Me.columnCompanyID.AutoIncrementSeed = -1
            Me.columnCompanyID.AutoIncrementStep = -1
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.Unique = True
            Me.Columns.Add(Me.columnCompanyID)
            Me.columnCompanyTypeID = New System.Data.DataColumn("CompanyTypeID", GetType(Long))
            ' Having AllowDBNull off while the default is DBNull means a new row starts out null
            ' in this column. Adding it to the table throws unless the caller sets a value first.
            ' CompanyIsActive and CompanyShow follow the same rule.
            Me.columnCompanyTypeID.AllowDBNull = False
            Me.columnCompanyTypeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCompanyTypeID)
            Me.columnCompanyIsActive = New System.Data.DataColumn("CompanyIsActive", GetType(Boolean))
            Me.columnCompanyIsActive.AllowDBNull = False
            Me.columnCompanyIsActive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCompanyIsActive)
            ' CompanyName, CompanyABN and CompanyCode keep the default AllowDBNull of True, so
            ' rows may leave them unset.
            Me.columnCompanyName = New System.Data.DataColumn("CompanyName", GetType(String))
            Me.Columns.Add(Me.columnCompanyName)
            Me.columnCompanyABN = New System.Data.DataColumn("CompanyABN", GetType(String))
            Me.Columns.Add(Me.columnCompanyABN)
            Me.columnCompanyCode = New System.Data.DataColumn("CompanyCode", GetType(String))
            Me.Columns.Add(Me.columnCompanyCode)
            Me.columnCompanyShow = New System.Data.DataColumn("CompanyShow", GetType(Boolean))
            Me.columnCompanyShow.AllowDBNull = False
            Me.columnCompanyShow.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCompanyShow)
            ' Setting the primary key lets Rows.Find look up rows by CompanyID. Adding a row whose
            ' CompanyID is already in the table throws a ConstraintException.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnCompanyID}
        End Sub

        ''' <summary>
        ''' Rows.Count includes rows marked deleted until AcceptChanges runs, so this can exceed the
        ''' number of live rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xCompaniesRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row an xCompaniesRow. An
                ' index outside 0 to Count-1 throws.
                Return CType(Me.Rows(index), xCompaniesRow)
            End Get
        End Property

        ''' <summary>
        ''' The enumerator yields rows typed as Object, and each one can be cast to xCompaniesRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewxCompaniesRow on this same table, or Rows.Add rejects it.
        ''' </summary>
        Public Sub AddxCompaniesRow(row As xCompaniesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompaniesRow() As xCompaniesRow
            Return CType(Me.NewRow(), xCompaniesRow)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this builder hook, so the row type is decided here. The casts in
        ''' Item and NewxCompaniesRow depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xCompaniesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompaniesRow)
        End Function

        ''' <summary>
        ''' This is declared Friend so that xCompaniesRow can reach the column without it becoming
        ''' public API.
        ''' </summary>
        Friend ReadOnly Property CompanyIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xCompaniesRow
        Inherits System.Data.DataRow

        Private tablexCompanies As xCompaniesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once at construction, so the property accessors can reach
            ' its typed columns without casting Me.Table each time.
            Me.tablexCompanies = CType(Me.Table, xCompaniesDataTable)
        End Sub

        Public Property CompanyID() As Long
            Get
                ' The column disallows DBNull and auto-increments, so the cast to Long has a value
                ' to convert.
                Return CType(Me(Me.tablexCompanies.CompanyIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row belongs to the table, a duplicate value here throws because the
                ' column is unique.
                Me(Me.tablexCompanies.CompanyIDColumn) = value
            End Set
        End Property

    End Class

End Class
