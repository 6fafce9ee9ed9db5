'''<summary>
'''Typed DataSet of the vwInventoryNewPOItemByPONo view: one table, iInventoryNewPOItem, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwInventoryNewPOItemByPONoDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and also registered in Tables, so the property and the
    ''' Tables collection refer to the same table.
    ''' </summary>
    Private tableiInventoryNewPOItem As iInventoryNewPOItemDataTable

    Public ReadOnly Property iInventoryNewPOItem() As iInventoryNewPOItemDataTable
        Get
            Return Me.tableiInventoryNewPOItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwInventoryNewPOItemByPONoDataSet"
        Me.tableiInventoryNewPOItem = New iInventoryNewPOItemDataTable()
        ' Registering the table lets Tables, Merge and the adapter's FillSchema see it.
        MyBase.Tables.Add(Me.tableiInventoryNewPOItem)
    End Sub

    ''' <summary>
    ''' Has no primary key, so each fill simply appends rows and never matches them to existing
    ''' rows.
    ''' </summary>
    Public Class iInventoryNewPOItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryNewPOItemID As System.Data.DataColumn

        Private columnNewPOItemNo As System.Data.DataColumn

        Private columnInventoryNewPOItemQty As System.Data.DataColumn

        Private columnNewPONo As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryNewPOItem")
            ' These column names must match the strings the adapter's executePrivate uses to set
            ' row values.
            Me.columnInventoryNewPOItemID = New System.Data.DataColumn("InventoryNewPOItemID", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryNewPOItemID)
            Me.columnNewPOItemNo = New System.Data.DataColumn("NewPOItemNo", GetType(String))
            Me.Columns.Add(Me.columnNewPOItemNo)
            Me.columnInventoryNewPOItemQty = New System.Data.DataColumn("InventoryNewPOItemQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryNewPOItemQty)
            Me.columnNewPONo = New System.Data.DataColumn("NewPONo", GetType(String))
            Me.Columns.Add(Me.columnNewPONo)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the plain row; an index outside the rows throws, as Rows does.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryNewPOItemRow
            Get
                Return CType(Me.Rows(index), iInventoryNewPOItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the rows as DataRow objects, not as the typed row class.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryNewPOItemRow(row As iInventoryNewPOItemRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryNewPOItemRow() As iInventoryNewPOItemRow
            ' The cast succeeds only because NewRowFromBuilder builds the typed row class.
            Return CType(Me.NewRow(), iInventoryNewPOItemRow)
        End Function

        ''' <summary>
        ''' The override that makes NewRow return iInventoryNewPOItemRow instead of a plain DataRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryNewPOItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewPOItemRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryNewPOItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so rows are built only by the table through NewRow and not by outside code.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
