'''<summary>
'''Typed DataSet of the vwSerialNumberByInventoryID view: one table, iInventoryItemTracking, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSerialNumberByInventoryIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so every read of the property returns
    ''' the table held in Tables.
    ''' </summary>
    Private tableiInventoryItemTracking As iInventoryItemTrackingDataTable

    Public ReadOnly Property iInventoryItemTracking() As iInventoryItemTrackingDataTable
        Get
            Return Me.tableiInventoryItemTracking
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSerialNumberByInventoryIDDataSet"
        Me.tableiInventoryItemTracking = New iInventoryItemTrackingDataTable()
        ' Adding to the base Tables collection lets Merge, serialization and code that walks
        ' Tables reach the table, not only the typed property.
        MyBase.Tables.Add(Me.tableiInventoryItemTracking)
    End Sub

    Public Class iInventoryItemTrackingDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSerialNumber As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryItemTracking")
            ' SerialNumber, a String, is the only column; vwSerialNumberDataSet's table of the
            ' same name adds InventoryID before it.
            Me.columnSerialNumber = New System.Data.DataColumn("SerialNumber", GetType(String))
            Me.Columns.Add(Me.columnSerialNumber)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryItemTrackingRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row of this table as an
                ' iInventoryItemTrackingRow; an index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iInventoryItemTrackingRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryItemTrackingRow(row As iInventoryItemTrackingRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryItemTrackingRow() As iInventoryItemTrackingRow
            ' The new row is detached: it is not counted in Count until
            ' AddiInventoryItemTrackingRow adds it.
            Return CType(Me.NewRow(), iInventoryItemTrackingRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryItemTrackingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Must name the same class NewRowFromBuilder creates, so the base table and its rows
            ' agree on the row type.
            Return GetType(iInventoryItemTrackingRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryItemTrackingRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
