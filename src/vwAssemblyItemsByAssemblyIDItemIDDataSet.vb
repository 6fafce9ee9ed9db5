'''<summary>
'''Typed DataSet of the vwAssemblyItemsByAssemblyIDItemID view: one table, iAssemblyItems, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwAssemblyItemsByAssemblyIDItemIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this set, created in the constructor and added to Tables.
    ''' </summary>
    Private tableiAssemblyItems As iAssemblyItemsDataTable

    Public ReadOnly Property iAssemblyItems() As iAssemblyItemsDataTable
        Get
            Return Me.tableiAssemblyItems
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAssemblyItemsByAssemblyIDItemIDDataSet"
        Me.tableiAssemblyItems = New iAssemblyItemsDataTable()
        MyBase.Tables.Add(Me.tableiAssemblyItems)
    End Sub

    ''' <summary>
    ''' Typed table of item ID and quantity; NewRowFromBuilder makes each row an iAssemblyItemsRow.
    ''' </summary>
    Public Class iAssemblyItemsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAssemblyItemID As System.Data.DataColumn

        Private columnAssemblyItemQuantity As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iAssemblyItems")
            Me.columnAssemblyItemID = New System.Data.DataColumn("AssemblyItemID", GetType(Long))
            Me.Columns.Add(Me.columnAssemblyItemID)
            ' The quantity is Integer (Int32) while the ID is Long, so a quantity outside the
            ' Int32 range cannot be stored in this column. Both columns accept DBNull.
            Me.columnAssemblyItemQuantity = New System.Data.DataColumn("AssemblyItemQuantity", GetType(Integer))
            Me.Columns.Add(Me.columnAssemblyItemQuantity)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Deleted rows are counted until AcceptChanges removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iAssemblyItemsRow
            Get
                ' Zero-based index; the cast succeeds because this table creates only
                ' iAssemblyItemsRow objects.
                Return CType(Me.Rows(index), iAssemblyItemsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows as DataRow; a typed For Each variable casts each one.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiAssemblyItemsRow(row As iAssemblyItemsRow)
            ' Rows.Add throws ArgumentException for a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiAssemblyItemsRow() As iAssemblyItemsRow
            ' The new row is Detached until AddiAssemblyItemsRow is called.
            Return CType(Me.NewRow(), iAssemblyItemsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable calls this for each row it creates.
            Return New iAssemblyItemsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type when it builds row arrays, for example from Select.
            Return GetType(iAssemblyItemsRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iAssemblyItemsRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
