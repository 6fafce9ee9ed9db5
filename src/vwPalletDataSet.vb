'''<summary>
'''Typed DataSet of the vwPallet view: one table, iPallet, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwPalletDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The single table, created in the constructor and exposed read-only through iPallet.
    ''' </summary>
    Private tableiPallet As iPalletDataTable

    Public ReadOnly Property iPallet() As iPalletDataTable
        Get
            Return Me.tableiPallet
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwPalletDataSet"
        Me.tableiPallet = New iPalletDataTable()
        ' Adding it to Tables makes it the table that FillSchema copies out and that Merge carries
        ' into another set.
        MyBase.Tables.Add(Me.tableiPallet)
    End Sub

    Public Class iPalletDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPalletID As System.Data.DataColumn

        Private columnPalletDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPallet")
            ' PalletID is a Long, which matches the adapters' GetInt64 reads; PalletDescription is
            ' a String.
            Me.columnPalletID = New System.Data.DataColumn("PalletID", GetType(Long))
            Me.Columns.Add(Me.columnPalletID)
            Me.columnPalletDescription = New System.Data.DataColumn("PalletDescription", GetType(String))
            Me.Columns.Add(Me.columnPalletDescription)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iPalletRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' iPalletRow.
                Return CType(Me.Rows(index), iPalletRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows, so For Each over the table yields its rows in order.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPalletRow(row As iPalletRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiPalletRow() As iPalletRow
            Return CType(Me.NewRow(), iPalletRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' This override makes NewRow, and so NewiPalletRow, create iPalletRow instances; the
            ' CType there relies on it.
            Return New iPalletRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPalletRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPalletRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' Friend, so code outside the assembly obtains rows through the table's NewiPalletRow
            ' rather than constructing them.
            MyBase.New(rb)
        End Sub

    End Class

End Class
