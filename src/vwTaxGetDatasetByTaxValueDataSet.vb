'''<summary>
'''Typed DataSet of the vwTaxGetDatasetByTaxValue view: one table, iTax, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwTaxGetDatasetByTaxValueDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and also added to the base Tables collection, so this field
    ''' and Tables("iTax") refer to the same table instance.
    ''' </summary>
    Private tableiTax As iTaxDataTable

    Public ReadOnly Property iTax() As iTaxDataTable
        Get
            Return Me.tableiTax
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTaxGetDatasetByTaxValueDataSet"
        Me.tableiTax = New iTaxDataTable()
        MyBase.Tables.Add(Me.tableiTax)
    End Sub

    ''' <summary>
    ''' Two columns, TaxID as Long and TaxAmount as Decimal; no primary key or unique constraint is
    ''' defined, so repeated TaxID values are accepted and every column allows DBNull.
    ''' </summary>
    Public Class iTaxDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTaxID As System.Data.DataColumn

        Private columnTaxAmount As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTax")
            Me.columnTaxID = New System.Data.DataColumn("TaxID", GetType(Long))
            Me.Columns.Add(Me.columnTaxID)
            Me.columnTaxAmount = New System.Data.DataColumn("TaxAmount", GetType(Decimal))
            Me.Columns.Add(Me.columnTaxAmount)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The row comes from the base Rows collection and is cast to iTaxRow; an index outside 0
        ''' to Count - 1 throws from that collection.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTaxRow
            Get
                Return CType(Me.Rows(index), iTaxRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add throws if the row already belongs to this table or to another table, so pass a
        ''' row just made by NewiTaxRow.
        ''' </summary>
        Public Sub AddiTaxRow(row As iTaxRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTaxRow() As iTaxRow
            Return CType(Me.NewRow(), iTaxRow)
        End Function

        ''' <summary>
        ''' Because NewRow builds rows through this override, every row of the table is an iTaxRow,
        ''' which is what lets the casts in Item and NewiTaxRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTaxRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTaxRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTaxRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
