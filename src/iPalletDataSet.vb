'''<summary>
'''Typed DataSet of the iPallet business component: one table, iPallet, keyed by PalletID.
'''</summary>
<System.Serializable()> _
Public Class iPalletDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of the DataSet, created by the constructor and returned by iPallet.
    ''' </summary>
    Private tableiPallet As iPalletDataTable

    Public ReadOnly Property iPallet() As iPalletDataTable
        Get
            Return Me.tableiPallet
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPalletDataSet"
        Me.tableiPallet = New iPalletDataTable()
        ' Registering the table in Tables lets both the name "iPallet" and the typed property
        ' reach it.
        MyBase.Tables.Add(Me.tableiPallet)
    End Sub

    ''' <summary>
    ''' Overriding NewRowFromBuilder makes every row an iPalletRow, so Item and NewiPalletRow can
    ''' cast safely.
    ''' </summary>
    Public Class iPalletDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPalletID As System.Data.DataColumn

        Private columnPalletDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPallet")
            Me.columnPalletID = New System.Data.DataColumn("PalletID", GetType(Long))
            ' Seed -1 and step -1 give new rows PalletIDs of -1, -2, -3 and so on, distinct from
            ' any zero or positive PalletID in the table.
            Me.columnPalletID.AutoIncrement = True
            Me.columnPalletID.AutoIncrementSeed = -1
            Me.columnPalletID.AutoIncrementStep = -1
            Me.columnPalletID.AllowDBNull = False
            ' Unique plus the primary key means a duplicate PalletID makes Rows.Add throw a
            ' ConstraintException, and rows can be found with Rows.Find.
            Me.columnPalletID.Unique = True
            Me.Columns.Add(Me.columnPalletID)
            ' PalletDescription is optional, so a new row needs nothing set before it is added.
            Me.columnPalletDescription = New System.Data.DataColumn("PalletDescription", GetType(String))
            Me.Columns.Add(Me.columnPalletDescription)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPalletID}
        End Sub

        ''' <summary>
        ''' Rows marked deleted are still counted until their changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based index into Rows. An index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPalletRow
            Get
                Return CType(Me.Rows(index), iPalletRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPalletRow(row As iPalletRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose PalletID is already filled with the next negative value.
        ''' AddiPalletRow puts it in the table.
        ''' </summary>
        Public Function NewiPalletRow() As iPalletRow
            Return CType(Me.NewRow(), iPalletRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPalletRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPalletRow)
        End Function

        Friend ReadOnly Property PalletIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPalletRow
        Inherits System.Data.DataRow

        Private tableiPallet As iPalletDataTable

        ''' <summary>
        ''' The cached typed table gives PalletID direct access to its column.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPallet = CType(Me.Table, iPalletDataTable)
        End Sub

        Public Property PalletID() As Long
            Get
                Return CType(Me(Me.tableiPallet.PalletIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, assigning a PalletID already used by another row
                ' throws a ConstraintException.
                Me(Me.tableiPallet.PalletIDColumn) = value
            End Set
        End Property

    End Class

End Class
