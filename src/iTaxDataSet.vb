'''<summary>
'''Typed DataSet of the iTax business component: one table, iTax, keyed by TaxID.
'''</summary>
<System.Serializable()> _
Public Class iTaxDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Set once in the constructor; the iTax property returns this same table each time.
    ''' </summary>
    Private tableiTax As iTaxDataTable

    Public ReadOnly Property iTax() As iTaxDataTable
        Get
            Return Me.tableiTax
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iTaxDataSet"
        Me.tableiTax = New iTaxDataTable()
        ' Adding the table to Tables puts it under the set's Clear, AcceptChanges, Merge and XML
        ' output.
        MyBase.Tables.Add(Me.tableiTax)
    End Sub

    Public Class iTaxDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTaxID As System.Data.DataColumn

        Private columnTaxAmount As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTax")
            Me.columnTaxID = New System.Data.DataColumn("TaxID", GetType(Long))
            ' A negative seed and step number rows added in memory -1, -2, -3 and so on, apart
            ' from the keys the database gives.
            Me.columnTaxID.AutoIncrement = True
            Me.columnTaxID.AutoIncrementSeed = -1
            Me.columnTaxID.AutoIncrementStep = -1
            ' Unique and AllowDBNull False make a TaxID throw once the row is in the table if it
            ' repeats another row's key or is DBNull.
            Me.columnTaxID.AllowDBNull = False
            Me.columnTaxID.Unique = True
            Me.Columns.Add(Me.columnTaxID)
            Me.columnTaxAmount = New System.Data.DataColumn("TaxAmount", GetType(Decimal))
            ' A new row starts with DBNull here, and the row has no typed property for TaxAmount.
            ' Set it by name before AddiTaxRow, as row("TaxAmount") = 12.5D, or the add throws
            ' NoNullAllowedException.
            Me.columnTaxAmount.AllowDBNull = False
            Me.columnTaxAmount.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTaxAmount)
            ' The key lets Rows.Find(-1L) return the row that holds that TaxID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnTaxID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTaxRow
            Get
                ' Rows built by NewRowFromBuilder are all iTaxRow, so the cast holds. An index
                ' outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), iTaxRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTaxRow(row As iTaxRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTaxRow() As iTaxRow
            ' Returns a detached row whose TaxID is already drawn from the negative sequence. The
            ' row joins the table only through AddiTaxRow.
            Return CType(Me.NewRow(), iTaxRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTaxRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTaxRow)
        End Function

        Friend ReadOnly Property TaxIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnTaxID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTaxRow
        Inherits System.Data.DataRow

        Private tableiTax As iTaxDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the typed table so TaxID reaches its column without a cast on every call.
            Me.tableiTax = CType(Me.Table, iTaxDataTable)
        End Sub

        Public Property TaxID() As Long
            Get
                Return CType(Me(Me.tableiTax.TaxIDColumn), Long)
            End Get
            Set(value As Long)
                ' Changing TaxID on a row that is in the table is checked against the Unique
                ' constraint.
                Me(Me.tableiTax.TaxIDColumn) = value
            End Set
        End Property

    End Class

End Class
