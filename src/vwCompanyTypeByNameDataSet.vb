'''<summary>
'''Typed DataSet of the vwCompanyTypeByName view: one table, xCompanyTypes, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwCompanyTypeByNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once by the constructor and only returned by the property, so xCompanyTypes is never
    ''' Nothing on a constructed set.
    ''' </summary>
    Private tablexCompanyTypes As xCompanyTypesDataTable

    Public ReadOnly Property xCompanyTypes() As xCompanyTypesDataTable
        Get
            Return Me.tablexCompanyTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Adding the table to Tables lets DataSet operations such as Merge, serialization and
        ' lookups by name see it; the field alone would not.
        Me.DataSetName = "vwCompanyTypeByNameDataSet"
        Me.tablexCompanyTypes = New xCompanyTypesDataTable()
        MyBase.Tables.Add(Me.tablexCompanyTypes)
    End Sub

    Public Class xCompanyTypesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCompanyTypeID As System.Data.DataColumn

        Private columnCompanyTypeName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xCompanyTypes")
            ' Column types are fixed here: values stored in CompanyTypeID are converted to Long
            ' and those in CompanyTypeName to String by the DataTable.
            Me.columnCompanyTypeID = New System.Data.DataColumn("CompanyTypeID", GetType(Long))
            Me.Columns.Add(Me.columnCompanyTypeID)
            Me.columnCompanyTypeName = New System.Data.DataColumn("CompanyTypeName", GetType(String))
            Me.Columns.Add(Me.columnCompanyTypeName)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xCompanyTypesRow
            Get
                ' Casts the row at the index; an index outside 0 to Count - 1 makes Rows throw.
                Return CType(Me.Rows(index), xCompanyTypesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows as DataRow objects, so a For Each loop must cast them to
            ' xCompanyTypesRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxCompanyTypesRow(row As xCompanyTypesRow)
            ' Rows.Add rejects a row that already belongs to a table; rows should come from
            ' NewxCompanyTypesRow.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompanyTypesRow() As xCompanyTypesRow
            ' The cast succeeds because NewRow builds rows through the NewRowFromBuilder override
            ' below.
            Return CType(Me.NewRow(), xCompanyTypesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xCompanyTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompanyTypesRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xCompanyTypesRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so rows are built only inside this assembly, normally through NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
