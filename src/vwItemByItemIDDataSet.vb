'''<summary>
'''Typed DataSet of the vwItemByItemID view: one table, iItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwItemByItemIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the iItem property returns this same instance, which is
    ''' also the one held in Tables.
    ''' </summary>
    Private tableiItem As iItemDataTable

    Public ReadOnly Property iItem() As iItemDataTable
        Get
            Return Me.tableiItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemByItemIDDataSet"
        Me.tableiItem = New iItemDataTable()
        ' Without this Add the table would live only in the field, and Tables, Merge and
        ' serialization of the data set would not include it.
        MyBase.Tables.Add(Me.tableiItem)
    End Sub

    ''' <summary>
    ''' Holds rows of four columns with no primary key, so duplicate ItemID values are accepted.
    ''' Every row it creates is an iItemRow because NewRowFromBuilder is overridden.
    ''' </summary>
    Public Class iItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemCheckoutLength As System.Data.DataColumn

        Private columnItemIsInactive As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iItem")
            ' The columns are added in this order, so by index ItemID is 0, ItemNo 1,
            ' ItemCheckoutLength 2 and ItemIsInactive 3.
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemCheckoutLength = New System.Data.DataColumn("ItemCheckoutLength", GetType(Integer))
            Me.Columns.Add(Me.columnItemCheckoutLength)
            Me.columnItemIsInactive = New System.Data.DataColumn("ItemIsInactive", GetType(Boolean))
            Me.Columns.Add(Me.columnItemIsInactive)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iItemRow
            Get
                ' The cast holds for rows made by NewiItemRow. An index outside 0 to Count minus 1
                ' throws from the Rows collection.
                Return CType(Me.Rows(index), iItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' A row from NewiItemRow stays detached until this call. A row made by another table's
        ''' NewRow is rejected by Rows.Add.
        ''' </summary>
        Public Sub AddiItemRow(row As iItemRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiItemRow() As iItemRow
            ' NewRow calls the overridden NewRowFromBuilder, which is why this cast cannot fail.
            Return CType(Me.NewRow(), iItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemRow(builder)
        End Function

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
