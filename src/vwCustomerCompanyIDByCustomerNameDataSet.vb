'''<summary>
'''Typed DataSet of the vwCustomerCompanyIDByCustomerName view: one table, xCompanies, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwCustomerCompanyIDByCustomerNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Only table of the set; the constructor creates it and registers it in Tables.
    ''' </summary>
    Private tablexCompanies As xCompaniesDataTable

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            Return Me.tablexCompanies
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCustomerCompanyIDByCustomerNameDataSet"
        Me.tablexCompanies = New xCompaniesDataTable()
        MyBase.Tables.Add(Me.tablexCompanies)
    End Sub

    Public Class xCompaniesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCompanyID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xCompanies")
            ' A single Long CompanyID column with no key or constraint, so duplicate ids are kept
            ' as separate rows.
            Me.columnCompanyID = New System.Data.DataColumn("CompanyID", GetType(Long))
            Me.Columns.Add(Me.columnCompanyID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xCompaniesRow
            Get
                ' Valid because NewRowFromBuilder makes each row an xCompaniesRow. Indexes run
                ' from 0 to Count-1.
                Return CType(Me.Rows(index), xCompaniesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows, so each item must be cast to xCompaniesRow by the caller.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxCompaniesRow(row As xCompaniesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompaniesRow() As xCompaniesRow
            ' NewRow goes through NewRowFromBuilder below, so the cast cannot fail. The new row
            ' stays detached until AddxCompaniesRow adds it.
            Return CType(Me.NewRow(), xCompaniesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xCompaniesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which row class this table uses, matching what NewRowFromBuilder
            ' builds.
            Return GetType(xCompaniesRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xCompaniesRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
