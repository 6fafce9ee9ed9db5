'''<summary>
'''Typed DataSet of the vwInventoryItemTracking view: one table, iInventoryItemTracking, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwInventoryItemTrackingDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created in the constructor and never replaced, so the property always returns the table that
    ''' sits in Tables.
    ''' </summary>
    Private tableiInventoryItemTracking As iInventoryItemTrackingDataTable

    Public ReadOnly Property iInventoryItemTracking() As iInventoryItemTrackingDataTable
        Get
            Return Me.tableiInventoryItemTracking
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Used as the root element name for XML written from this set.
        Me.DataSetName = "vwInventoryItemTrackingDataSet"
        Me.tableiInventoryItemTracking = New iInventoryItemTrackingDataTable()
        ' Registers the table with the set; the table's name, iInventoryItemTracking, is the key
        ' for Tables lookups by name.
        MyBase.Tables.Add(Me.tableiInventoryItemTracking)
    End Sub

    ''' <summary>
    ''' Although it shares its name with the nested table of the two other tracking sets, it is a
    ''' separate type, so a row or table of one set cannot be cast to the other's.
    ''' </summary>
    Public Class iInventoryItemTrackingDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryItemTrackingSelect As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnSerialNumber As System.Data.DataColumn

        Private columnPalletID As System.Data.DataColumn

        Private columnPalletDescription As System.Data.DataColumn

        Private columnLotID As System.Data.DataColumn

        Private columnLotDescription As System.Data.DataColumn

        Private columnDateCode As System.Data.DataColumn

        Private columnQuantity As System.Data.DataColumn

        Private columnCheckOutQuantity As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryItemTracking")
            ' The Boolean InventoryItemTrackingSelect column comes first, at ordinal 0, which
            ' shifts every other column one place: InventoryItemTrackingID is 1, ItemNo 4,
            ' SerialNumber 5, PalletDescription 7, LotDescription 9, DateCode 10, Quantity 11,
            ' CheckOutQuantity 12. A new row holds DBNull here rather than False, so reading it as
            ' Boolean needs a DBNull check.
            Me.columnInventoryItemTrackingSelect = New System.Data.DataColumn("InventoryItemTrackingSelect", GetType(Boolean))
            Me.Columns.Add(Me.columnInventoryItemTrackingSelect)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            ' Alongside each ID column sits a String column (ItemNo, PalletDescription,
            ' LotDescription); nothing here ties the two, so they stay consistent only as loaded.
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnSerialNumber = New System.Data.DataColumn("SerialNumber", GetType(String))
            Me.Columns.Add(Me.columnSerialNumber)
            Me.columnPalletID = New System.Data.DataColumn("PalletID", GetType(Long))
            Me.Columns.Add(Me.columnPalletID)
            Me.columnPalletDescription = New System.Data.DataColumn("PalletDescription", GetType(String))
            Me.Columns.Add(Me.columnPalletDescription)
            Me.columnLotID = New System.Data.DataColumn("LotID", GetType(Long))
            Me.Columns.Add(Me.columnLotID)
            Me.columnLotDescription = New System.Data.DataColumn("LotDescription", GetType(String))
            Me.Columns.Add(Me.columnLotDescription)
            Me.columnDateCode = New System.Data.DataColumn("DateCode", GetType(String))
            Me.Columns.Add(Me.columnDateCode)
            ' Quantity and CheckOutQuantity are Int32; no constraint links them to each other or
            ' to zero.
            Me.columnQuantity = New System.Data.DataColumn("Quantity", GetType(Integer))
            Me.Columns.Add(Me.columnQuantity)
            Me.columnCheckOutQuantity = New System.Data.DataColumn("CheckOutQuantity", GetType(Integer))
            Me.Columns.Add(Me.columnCheckOutQuantity)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes rows marked deleted until changes are accepted; detached new rows are
                ' not counted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryItemTrackingRow
            Get
                ' Throws for an index outside 0 to Count - 1; the cast is sound because
                ' NewRowFromBuilder is the only source of rows.
                Return CType(Me.Rows(index), iInventoryItemTrackingRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' For Each over the table yields the Rows entries, deleted ones included, as Object.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryItemTrackingRow(row As iInventoryItemTrackingRow)
            ' Rows.Add throws if the row belongs to another table or is already present; no key
            ' check runs, so identical values are accepted.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryItemTrackingRow() As iInventoryItemTrackingRow
            ' The detached row has DBNull in all thirteen columns, the Boolean one included.
            Return CType(Me.NewRow(), iInventoryItemTrackingRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable routes every row creation through this override, including adapter fills,
            ' so each row is of the typed class.
            Return New iInventoryItemTrackingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Used by DataTable to build correctly typed row arrays, as Select returns.
            Return GetType(iInventoryItemTrackingRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryItemTrackingRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' Friend plus a builder only the table can make means rows come solely from
            ' NewRowFromBuilder.
            MyBase.New(rb)
        End Sub

    End Class

End Class
