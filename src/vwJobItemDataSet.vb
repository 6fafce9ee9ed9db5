'''<summary>
'''Typed DataSet of the vwJobItem view: one table, iJobItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwJobItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so the iJobItem property and the Tables
    ''' collection return the same table instance.
    ''' </summary>
    Private tableiJobItem As iJobItemDataTable

    Public ReadOnly Property iJobItem() As iJobItemDataTable
        Get
            Return Me.tableiJobItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The set name is fixed here rather than taken from any schema, so serialized or written
        ' XML always uses vwJobItemDataSet as the root name.
        Me.DataSetName = "vwJobItemDataSet"
        Me.tableiJobItem = New iJobItemDataTable()
        MyBase.Tables.Add(Me.tableiJobItem)
    End Sub

    ''' <summary>
    ''' Its rows are always iJobItemRow, because NewRowFromBuilder and GetRowType are overridden
    ''' below.
    ''' </summary>
    Public Class iJobItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnJobItemID As System.Data.DataColumn

        Private columnJobID As System.Data.DataColumn

        Private columnJobNo As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemAltNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnJobItemQty As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iJobItem")
            ' The order of Columns.Add sets the ordinals: JobItemID is column 0 and JobItemQty is
            ' column 7. No key or constraint is declared, so duplicate rows are accepted.
            Me.columnJobItemID = New System.Data.DataColumn("JobItemID", GetType(Long))
            Me.Columns.Add(Me.columnJobItemID)
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long))
            Me.Columns.Add(Me.columnJobID)
            Me.columnJobNo = New System.Data.DataColumn("JobNo", GetType(String))
            Me.Columns.Add(Me.columnJobNo)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemAltNo = New System.Data.DataColumn("ItemAltNo", GetType(String))
            Me.Columns.Add(Me.columnItemAltNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnJobItemQty = New System.Data.DataColumn("JobItemQty", GetType(Integer))
            Me.Columns.Add(Me.columnJobItemQty)
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked deleted that have not yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds for rows built by this table; an index outside 0 to Count - 1 fails in
        ''' Rows itself.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iJobItemRow
            Get
                Return CType(Me.Rows(index), iJobItemRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table yields the DataRow objects of Rows as Object, in row order.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiJobItemRow(row As iJobItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds; the row stays detached until
        ''' it is passed to AddiJobItemRow.
        ''' </summary>
        Public Function NewiJobItemRow() As iJobItemRow
            Return CType(Me.NewRow(), iJobItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iJobItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iJobItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iJobItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so outside code gets rows only through NewiJobItemRow or NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
