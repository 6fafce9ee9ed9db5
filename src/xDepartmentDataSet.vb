'''<summary>
'''Typed DataSet of the xDepartment business component: one table, xDepartment, keyed by DepartmentID.
'''</summary>
<System.Serializable()> _
Public Class xDepartmentDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so the xDepartment property and the
    ''' DataSet's Tables collection refer to the same table instance.
    ''' </summary>
    Private tablexDepartment As xDepartmentDataTable

    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            Return Me.tablexDepartment
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xDepartmentDataSet"
        Me.tablexDepartment = New xDepartmentDataTable()
        ' Adding the table to Tables is what lets DataSet-level operations such as Merge,
        ' AcceptChanges and XML serialization reach it.
        MyBase.Tables.Add(Me.tablexDepartment)
    End Sub

    Public Class xDepartmentDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnDepartmentID As System.Data.DataColumn

        Private columnDepartmentName As System.Data.DataColumn

        Private columnDepartmentCode As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xDepartment")
            Me.columnDepartmentID = New System.Data.DataColumn("DepartmentID", GetType(Long))
            Me.columnDepartmentID.AutoIncrement = True
            ' With seed -1 and step -1, rows created here get keys -1, -2, -3 and so on, which
            ' stay apart from any positive DepartmentID loaded into the table.
            Me.columnDepartmentID.AutoIncrementSeed = -1
            Me.columnDepartmentID.AutoIncrementStep = -1
            Me.columnDepartmentID.AllowDBNull = False
            Me.columnDepartmentID.Unique = True
            Me.Columns.Add(Me.columnDepartmentID)
            Me.columnDepartmentName = New System.Data.DataColumn("DepartmentName", GetType(String))
            Me.Columns.Add(Me.columnDepartmentName)
            Me.columnDepartmentCode = New System.Data.DataColumn("DepartmentCode", GetType(String))
            Me.Columns.Add(Me.columnDepartmentCode)
            ' Making DepartmentID the primary key lets Rows.Find look rows up by it, and makes
            ' Rows.Add reject a second row with the same value while constraints are enforced.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnDepartmentID}
        End Sub

        ''' <summary>
        ''' Rows.Count also counts rows marked Deleted until AcceptChanges removes them, so Count
        ''' and Item both include those rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows directly, so an index outside 0 to Count - 1 throws; the cast relies on the
        ''' row having been built by NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xDepartmentRow
            Get
                Return CType(Me.Rows(index), xDepartmentRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks Rows, so items come out as Object and need a cast to
        ''' xDepartmentRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxDepartmentRow(row As xDepartmentRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDepartmentRow() As xDepartmentRow
            ' NewRow goes through NewRowFromBuilder, which is why this cast holds; the row stays
            ' detached until it is passed to AddxDepartmentRow.
            Return CType(Me.NewRow(), xDepartmentRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xDepartmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which row class to use when it creates arrays of rows, matching what
            ' NewRowFromBuilder builds.
            Return GetType(xDepartmentRow)
        End Function

        Friend ReadOnly Property DepartmentIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnDepartmentID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xDepartmentRow
        Inherits System.Data.DataRow

        Private tablexDepartment As xDepartmentDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The table is cached at construction so the DepartmentID accessors can reach the
            ' column object without a lookup by name.
            Me.tablexDepartment = CType(Me.Table, xDepartmentDataTable)
        End Sub

        Public Property DepartmentID() As Long
            Get
                ' Reads through the DataColumn object rather than by name; the CType to Long would
                ' fail on DBNull, which AllowDBNull = False keeps out of rows stored in the table.
                Return CType(Me(Me.tablexDepartment.DepartmentIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexDepartment.DepartmentIDColumn) = value
            End Set
        End Property

    End Class

End Class
