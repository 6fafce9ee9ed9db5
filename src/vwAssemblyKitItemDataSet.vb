'''<summary>
'''Typed DataSet of the vwAssemblyKitItem view: one table, iAssemblyKitItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwAssemblyKitItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Made once in the constructor; the property below returns this same instance, never a copy.
    ''' </summary>
    Private tableiAssemblyKitItem As iAssemblyKitItemDataTable

    Public ReadOnly Property iAssemblyKitItem() As iAssemblyKitItemDataTable
        Get
            Return Me.tableiAssemblyKitItem
        End Get
    End Property

    ''' <summary>
    ''' Creates the single table and adds it to Tables, so Tables("iAssemblyKitItem") and the typed
    ''' property refer to one object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAssemblyKitItemDataSet"
        Me.tableiAssemblyKitItem = New iAssemblyKitItemDataTable()
        MyBase.Tables.Add(Me.tableiAssemblyKitItem)
    End Sub

    ''' <summary>
    ''' Typed table for the view; the NewRowFromBuilder and GetRowType overrides make its rows
    ''' iAssemblyKitItemRow.
    ''' </summary>
    Public Class iAssemblyKitItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAssemblyKitItemID As System.Data.DataColumn

        Private columnAssemblyKitID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnAssemblyKitItemQuantity As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iAssemblyKitItem")
            ' Ordinals follow this order: AssemblyKitItemID 0, AssemblyKitID 1, ItemID 2, ItemNo
            ' 3, AssemblyKitItemQuantity 4; AssemblyKitID is Integer while the two other IDs are
            ' Long, and all accept DBNull.
            Me.columnAssemblyKitItemID = New System.Data.DataColumn("AssemblyKitItemID", GetType(Long))
            Me.Columns.Add(Me.columnAssemblyKitItemID)
            Me.columnAssemblyKitID = New System.Data.DataColumn("AssemblyKitID", GetType(Integer))
            Me.Columns.Add(Me.columnAssemblyKitID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnAssemblyKitItemQuantity = New System.Data.DataColumn("AssemblyKitItemQuantity", GetType(Integer))
            Me.Columns.Add(Me.columnAssemblyKitItemQuantity)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iAssemblyKitItemRow
            Get
                ' An index below 0 or at Count or above throws from the row collection.
                Return CType(Me.Rows(index), iAssemblyKitItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Hands out the row collection's enumerator, whose items are typed as Object and need
            ' a cast.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiAssemblyKitItemRow(row As iAssemblyKitItemRow)
            ' Rows.Add throws if the row is already in a table or was made by another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiAssemblyKitItemRow() As iAssemblyKitItemRow
            ' The cast holds because NewRow builds rows through NewRowFromBuilder; the new row is
            ' not in the table until it is added.
            Return CType(Me.NewRow(), iAssemblyKitItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iAssemblyKitItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Used when the table builds arrays of its rows, such as from Select.
            Return GetType(iAssemblyKitItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iAssemblyKitItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend: outside the assembly rows are created only by this table's NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
