'''<summary>
'''Typed DataSet of the vwCategoryByName view: one table, iCategory, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwCategoryByNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Set once by the constructor; the iCategory property always returns this instance.
    ''' </summary>
    Private tableiCategory As iCategoryDataTable

    Public ReadOnly Property iCategory() As iCategoryDataTable
        Get
            Return Me.tableiCategory
        End Get
    End Property

    ''' <summary>
    ''' Creates the table and adds it to Tables, so lookups by name and the typed property give the
    ''' same table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCategoryByNameDataSet"
        Me.tableiCategory = New iCategoryDataTable()
        MyBase.Tables.Add(Me.tableiCategory)
    End Sub

    Public Class iCategoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCategoryID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iCategory")
            ' The only column, ordinal 0, typed Long and allowing DBNull.
            Me.columnCategoryID = New System.Data.DataColumn("CategoryID", GetType(Long))
            Me.Columns.Add(Me.columnCategoryID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iCategoryRow
            Get
                ' Out-of-range indexes throw from the row collection; the cast holds for rows made
                ' by this table.
                Return CType(Me.Rows(index), iCategoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' The enumerator's items are typed Object; callers cast them to iCategoryRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiCategoryRow(row As iCategoryRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiCategoryRow() As iCategoryRow
            ' NewRow builds through NewRowFromBuilder, so the cast succeeds; the row is detached
            ' until AddiCategoryRow.
            Return CType(Me.NewRow(), iCategoryRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iCategoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Makes row arrays built by the table, such as from Select, use this row type.
            Return GetType(iCategoryRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iCategoryRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' Friend, so from outside the assembly rows are made only through the table.
            MyBase.New(rb)
        End Sub

    End Class

End Class
