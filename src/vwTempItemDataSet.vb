'''<summary>
'''Typed DataSet of the vwTempItem view: one table, iTempItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwTempItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Made in the constructor and added to Tables, so this field and Tables("iTempItem") point to
    ''' the same table.
    ''' </summary>
    Private tableiTempItem As iTempItemDataTable

    Public ReadOnly Property iTempItem() As iTempItemDataTable
        Get
            Return Me.tableiTempItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTempItemDataSet"
        Me.tableiTempItem = New iTempItemDataTable()
        MyBase.Tables.Add(Me.tableiTempItem)
    End Sub

    ''' <summary>
    ''' Four columns: TempItemID, InventoryID and InventoryItemTrackingID as Long, and
    ''' QuantitySelected as Integer. No primary key or constraint is set, so rows with the same
    ''' TempItemID are accepted and any column may hold DBNull.
    ''' </summary>
    Public Class iTempItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempItemID As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Private columnQuantitySelected As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempItem")
            Me.columnTempItemID = New System.Data.DataColumn("TempItemID", GetType(Long))
            Me.Columns.Add(Me.columnTempItemID)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            Me.columnQuantitySelected = New System.Data.DataColumn("QuantitySelected", GetType(Integer))
            Me.Columns.Add(Me.columnQuantitySelected)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The indexed row is cast to iTempItemRow; indexes outside the row range throw from the
        ''' Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTempItemRow
            Get
                Return CType(Me.Rows(index), iTempItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' A row already in this table or in another table makes Rows.Add throw; use a row fresh
        ''' from NewiTempItemRow.
        ''' </summary>
        Public Sub AddiTempItemRow(row As iTempItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row stays detached and is not counted by Count until AddiTempItemRow adds it.
        ''' </summary>
        Public Function NewiTempItemRow() As iTempItemRow
            Return CType(Me.NewRow(), iTempItemRow)
        End Function

        ''' <summary>
        ''' Every row the table creates goes through this override, which is why casting to
        ''' iTempItemRow in Item and NewiTempItemRow does not fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTempItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTempItemRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
