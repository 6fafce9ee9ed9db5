'''<summary>
'''Typed DataSet of the vwTransferByInventoryItemTrackingID view: one table, iTransfer, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwTransferByInventoryItemTrackingIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of the set. The constructor creates it once and adds it to Tables, so this
    ''' field, the iTransfer property and Tables("iTransfer") all return the same object.
    ''' </summary>
    Private tableiTransfer As iTransferDataTable

    Public ReadOnly Property iTransfer() As iTransferDataTable
        Get
            Return Me.tableiTransfer
        End Get
    End Property

    ''' <summary>
    ''' The schema is built eagerly: the DataSet name is set first, then the table is created and
    ''' registered. Without the Tables.Add, the table would exist but would not be one of the set's
    ''' tables.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTransferByInventoryItemTrackingIDDataSet"
        Me.tableiTransfer = New iTransferDataTable()
        MyBase.Tables.Add(Me.tableiTransfer)
    End Sub

    Public Class iTransferDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTransferID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTransfer")
            ' TransferID is the only column, typed Long. A new DataColumn allows DBNull and sets
            ' no uniqueness, so null and repeated TransferID values are both accepted.
            Me.columnTransferID = New System.Data.DataColumn("TransferID", GetType(Long))
            Me.Columns.Add(Me.columnTransferID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' A bad index fails in Rows(index). The cast cannot fail, because NewRowFromBuilder makes
        ''' every row of this table an iTransferRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTransferRow
            Get
                Return CType(Me.Rows(index), iTransferRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewiTransferRow on this same table. Rows.Add rejects a row that
        ''' belongs to another table or is already in the collection.
        ''' </summary>
        Public Sub AddiTransferRow(row As iTransferRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTransferRow() As iTransferRow
            Return CType(Me.NewRow(), iTransferRow)
        End Function

        ''' <summary>
        ''' This override makes the base NewRow return an iTransferRow. GetRowType below must name
        ''' the same class.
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
        ''' The constructor is Friend, so rows are made only through the table's DataRowBuilder,
        ''' never created loose by callers.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
