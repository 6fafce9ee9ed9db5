'''<summary>
'''Typed DataSet of the vwTransfer view: one table, iTransfer, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwTransferDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of the set. The constructor adds it to Tables, so the iTransfer property and
    ''' Tables("iTransfer") refer to the same table.
    ''' </summary>
    Private tableiTransfer As iTransferDataTable

    Public ReadOnly Property iTransfer() As iTransferDataTable
        Get
            Return Me.tableiTransfer
        End Get
    End Property

    ''' <summary>
    ''' The table is created and added during construction, so a new set already holds an empty
    ''' iTransfer table with all thirteen columns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTransferDataSet"
        Me.tableiTransfer = New iTransferDataTable()
        MyBase.Tables.Add(Me.tableiTransfer)
    End Sub

    Public Class iTransferDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' One field per column, so the column objects stay reachable. No typed row accessors use
        ''' them, so callers reach values by name, for example row("TransferQty").
        ''' </summary>
        Private columnTransferID As System.Data.DataColumn

        Private columnInventoryItemTrackingSelect As System.Data.DataColumn

        Private columnInventoryID As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Private columnSerialNumber As System.Data.DataColumn

        Private columnPalletID As System.Data.DataColumn

        Private columnPalletDescription As System.Data.DataColumn

        Private columnLotID As System.Data.DataColumn

        Private columnLotDescription As System.Data.DataColumn

        Private columnDateCode As System.Data.DataColumn

        Private columnTransferQty As System.Data.DataColumn

        Public Sub New()
            ' The columns are added in this order, which fixes their ordinals: TransferID is 0,
            ' InventoryItemTrackingSelect is 1, and so on up to TransferQty at 12. Any code that
            ' reads a row by position depends on this sequence.
            MyBase.New("iTransfer")
            Me.columnTransferID = New System.Data.DataColumn("TransferID", GetType(Long))
            Me.Columns.Add(Me.columnTransferID)
            ' InventoryItemTrackingSelect is a Boolean column. None of the shown code fills it.
            Me.columnInventoryItemTrackingSelect = New System.Data.DataColumn("InventoryItemTrackingSelect", GetType(Boolean))
            Me.Columns.Add(Me.columnInventoryItemTrackingSelect)
            Me.columnInventoryID = New System.Data.DataColumn("InventoryID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryID)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            ' ItemNo, SerialNumber, PalletDescription, LotDescription and DateCode are all typed
            ' String. DateCode is therefore kept as text, not as a date.
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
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
            ' TransferQty is Integer, while every ID column is Long. Values copied into it must
            ' fit in 32 bits.
            Me.columnTransferQty = New System.Data.DataColumn("TransferQty", GetType(Integer))
            Me.Columns.Add(Me.columnTransferQty)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' A bad index fails in Rows(index). The cast always succeeds, because this table builds
        ''' only iTransferRow rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTransferRow
            Get
                Return CType(Me.Rows(index), iTransferRow)
            End Get
        End Property

        ''' <summary>
        ''' The enumerator comes from Rows, so For Each yields rows typed as Object that still need
        ''' a cast to iTransferRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Accepts only a row made by NewiTransferRow on this table and not yet added. Rows.Add
        ''' throws for any other row.
        ''' </summary>
        Public Sub AddiTransferRow(row As iTransferRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTransferRow() As iTransferRow
            Return CType(Me.NewRow(), iTransferRow)
        End Function

        ''' <summary>
        ''' With this override the base NewRow builds an iTransferRow. GetRowType must return the
        ''' same class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTransferRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTransferRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTransferRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The constructor is Friend, so rows are created only by the table through its
        ''' DataRowBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
