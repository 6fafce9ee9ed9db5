'''<summary>
'''Typed DataSet of the vwInventoryNewPO view: one table, iInventoryNewPO, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwInventoryNewPODataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table in this set; constructed once and shared by the property and Tables.
    ''' </summary>
    Private tableiInventoryNewPO As iInventoryNewPODataTable

    Public ReadOnly Property iInventoryNewPO() As iInventoryNewPODataTable
        Get
            Return Me.tableiInventoryNewPO
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Also the root element name of the XML this set writes.
        Me.DataSetName = "vwInventoryNewPODataSet"
        Me.tableiInventoryNewPO = New iInventoryNewPODataTable()
        ' Adding to Tables attaches the table to this set, so it takes part in the set's merge,
        ' XML and serialization.
        MyBase.Tables.Add(Me.tableiInventoryNewPO)
    End Sub

    Public Class iInventoryNewPODataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryNewPONo As System.Data.DataColumn

        Private columnInventoryNewPODatePlaced As System.Data.DataColumn

        Private columnInventoryNewPODateRequired As System.Data.DataColumn

        Private columnInventoryNewPOShipTo As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryNewPO")
            ' Four columns in this order give ordinals 0 to 3: InventoryNewPONo,
            ' InventoryNewPODatePlaced, InventoryNewPODateRequired, InventoryNewPOShipTo. No key
            ' is set, so two rows may share a PO number.
            Me.columnInventoryNewPONo = New System.Data.DataColumn("InventoryNewPONo", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewPONo)
            ' Date maps to System.DateTime; a new row holds DBNull here until a date is assigned.
            Me.columnInventoryNewPODatePlaced = New System.Data.DataColumn("InventoryNewPODatePlaced", GetType(Date))
            Me.Columns.Add(Me.columnInventoryNewPODatePlaced)
            Me.columnInventoryNewPODateRequired = New System.Data.DataColumn("InventoryNewPODateRequired", GetType(Date))
            Me.Columns.Add(Me.columnInventoryNewPODateRequired)
            Me.columnInventoryNewPOShipTo = New System.Data.DataColumn("InventoryNewPOShipTo", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewPOShipTo)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts deleted-but-not-accepted rows too; detached rows from
                ' NewiInventoryNewPORow are excluded.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryNewPORow
            Get
                ' Valid indexes run 0 to Count - 1; the cast cannot fail because NewRowFromBuilder
                ' builds every row.
                Return CType(Me.Rows(index), iInventoryNewPORow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Allows For Each directly on the table, yielding the Rows entries as Object.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryNewPORow(row As iInventoryNewPORow)
            ' Throws if the row came from another table or was already added.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryNewPORow() As iInventoryNewPORow
            ' Returns a detached row with DBNull in all four columns.
            Return CType(Me.NewRow(), iInventoryNewPORow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Every row the table creates passes through here, making it an iInventoryNewPORow.
            Return New iInventoryNewPORow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable builds its row arrays, such as Select results, with this element type.
            Return GetType(iInventoryNewPORow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryNewPORow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' Rows can only be built from a table-supplied builder.
            MyBase.New(rb)
        End Sub

    End Class

End Class
