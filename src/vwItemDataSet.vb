'''<summary>
'''Typed DataSet of the vwItem view: one table, iItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and registered in Tables, so the iItem property and
    ''' Tables("iItem") return the same table object.
    ''' </summary>
    Private tableiItem As iItemDataTable

    Public ReadOnly Property iItem() As iItemDataTable
        Get
            Return Me.tableiItem
        End Get
    End Property

    ''' <summary>
    ''' The table and all its columns are built before Tables.Add runs, so a new set starts with one
    ''' empty table and no relations.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemDataSet"
        Me.tableiItem = New iItemDataTable()
        MyBase.Tables.Add(Me.tableiItem)
    End Sub

    Public Class iItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnCategoryID As System.Data.DataColumn

        Private columnCategoryDescription As System.Data.DataColumn

        Private columnItemType As System.Data.DataColumn

        Private columnItemAltNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnItemCategoryNo As System.Data.DataColumn

        Private columnItemIsInactive As System.Data.DataColumn

        ''' <summary>
        ''' The base constructor sets TableName to "iItem". Columns are added in a fixed order, so
        ''' their ordinals run from ItemID at 0 to ItemIsInactive at 8. No key or unique constraint
        ''' is defined, so duplicate rows are accepted.
        ''' </summary>
        Public Sub New()
            MyBase.New("iItem")
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnCategoryID = New System.Data.DataColumn("CategoryID", GetType(Long))
            Me.Columns.Add(Me.columnCategoryID)
            Me.columnCategoryDescription = New System.Data.DataColumn("CategoryDescription", GetType(String))
            Me.Columns.Add(Me.columnCategoryDescription)
            Me.columnItemType = New System.Data.DataColumn("ItemType", GetType(String))
            Me.Columns.Add(Me.columnItemType)
            Me.columnItemAltNo = New System.Data.DataColumn("ItemAltNo", GetType(String))
            Me.Columns.Add(Me.columnItemAltNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnItemCategoryNo = New System.Data.DataColumn("ItemCategoryNo", GetType(String))
            Me.Columns.Add(Me.columnItemCategoryNo)
            Me.columnItemIsInactive = New System.Data.DataColumn("ItemIsInactive", GetType(Boolean))
            Me.Columns.Add(Me.columnItemIsInactive)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Every row in Rows comes from NewRowFromBuilder, so the cast holds. An index outside 0 to
        ''' Count - 1 throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iItemRow
            Get
                Return CType(Me.Rows(index), iItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add rejects a row that belongs to another table or is already in this one, so pass
        ''' a row from NewiItemRow.
        ''' </summary>
        Public Sub AddiItemRow(row As iItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached and holds DBNull in every column until it is filled and
        ''' passed to AddiItemRow.
        ''' </summary>
        Public Function NewiItemRow() As iItemRow
            Return CType(Me.NewRow(), iItemRow)
        End Function

        ''' <summary>
        ''' The base class calls this hook for every new row, which is why NewRow yields iItemRow
        ''' objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemRow(builder)
        End Function

        ''' <summary>
        ''' The base class uses this type for the row arrays it builds, such as Select results.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iItemRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
