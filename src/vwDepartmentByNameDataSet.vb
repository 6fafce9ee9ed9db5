'''<summary>
'''Typed DataSet of the vwDepartmentByName view: one table, xDepartment, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwDepartmentByNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Backing field for xDepartment, set once in the constructor, so the property does not return
    ''' Nothing afterwards.
    ''' </summary>
    Private tablexDepartment As xDepartmentDataTable

    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            Return Me.tablexDepartment
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its single table already in Tables, ready to be filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwDepartmentByNameDataSet"
        Me.tablexDepartment = New xDepartmentDataTable()
        MyBase.Tables.Add(Me.tablexDepartment)
    End Sub

    Public Class xDepartmentDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnDepartmentID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xDepartment")
            ' The table's only column, DepartmentID, holds Long values at ordinal 0.
            Me.columnDepartmentID = New System.Data.DataColumn("DepartmentID", GetType(Long))
            Me.Columns.Add(Me.columnDepartmentID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xDepartmentRow
            Get
                ' The cast holds because all rows come from NewRowFromBuilder; an index outside 0
                ' to Count - 1 makes Rows raise an exception.
                Return CType(Me.Rows(index), xDepartmentRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates the same DataRow objects as Rows, each an xDepartmentRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxDepartmentRow(row As xDepartmentRow)
            ' The row should come from NewxDepartmentRow; DataRowCollection.Add rejects a row that
            ' already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDepartmentRow() As xDepartmentRow
            ' NewRow goes through NewRowFromBuilder, so this cast succeeds; the row stays detached
            ' until it is added.
            Return CType(Me.NewRow(), xDepartmentRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by DataTable for each new row, so only xDepartmentRow objects are created.
            Return New xDepartmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xDepartmentRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xDepartmentRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside this assembly gets rows only through NewxDepartmentRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
