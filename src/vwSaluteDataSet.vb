'''<summary>
'''Typed DataSet of the vwSalute view: one table, xSalutation, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSaluteDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so the property always returns the table
    ''' held in Tables.
    ''' </summary>
    Private tablexSalutation As xSalutationDataTable

    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            Return Me.tablexSalutation
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSaluteDataSet"
        Me.tablexSalutation = New xSalutationDataTable()
        ' Adding to Tables makes the table visible to Merge, which
        ' vwSaluteDataAdapter.Fill(DataSet) uses to copy a freshly filled set into an untyped
        ' caller set.
        MyBase.Tables.Add(Me.tablexSalutation)
    End Sub

    Public Class xSalutationDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSalutationID As System.Data.DataColumn

        Private columnSalutationName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xSalutation")
            ' vwSaluteDataAdapter.executePrivate sets values by the names "SalutationID" and
            ' "SalutationName", so these column names and types must stay in step with it.
            Me.columnSalutationID = New System.Data.DataColumn("SalutationID", GetType(Long))
            Me.Columns.Add(Me.columnSalutationID)
            ' String column; a database NULL arrives as DBNull from the adapter, so readers must
            ' check for it before converting.
            Me.columnSalutationName = New System.Data.DataColumn("SalutationName", GetType(String))
            Me.Columns.Add(Me.columnSalutationName)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xSalutationRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' xSalutationRow; an index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), xSalutationRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxSalutationRow(row As xSalutationRow)
            ' Rows.Add attaches the row as Added; the adapter calls AcceptChanges right after, so
            ' filled rows end Unchanged.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSalutationRow() As xSalutationRow
            Return CType(Me.NewRow(), xSalutationRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xSalutationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSalutationRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xSalutationRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
