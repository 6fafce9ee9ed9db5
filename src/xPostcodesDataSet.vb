'''<summary>
'''Typed DataSet of the xPostcodes business component: one table, xPostcodes, keyed by PostcodeID.
'''</summary>
<System.Serializable()> _
Public Class xPostcodesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Table instance created once in the constructor. The xPostcodes property returns this same
    ''' object.
    ''' </summary>
    Private tablexPostcodes As xPostcodesDataTable

    Public ReadOnly Property xPostcodes() As xPostcodesDataTable
        Get
            Return Me.tablexPostcodes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xPostcodesDataSet"
        Me.tablexPostcodes = New xPostcodesDataTable()
        ' Registering the table in the base Tables collection lets Merge, AcceptChanges and
        ' serialization of the DataSet include it.
        MyBase.Tables.Add(Me.tablexPostcodes)
    End Sub

    Public Class xPostcodesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPostcodeID As System.Data.DataColumn

        Private columnPostcodeNumber As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xPostcodes")
            Me.columnPostcodeID = New System.Data.DataColumn("PostcodeID", GetType(Long))
            ' PostcodeID counts down from -1 by -1, so rows made with NewRow receive -1, -2, -3
            ' and so on. These negative keys keep the primary key unique for rows not yet saved,
            ' until the adapter's insert replaces each one with the identity value returned by the
            ' database.
            Me.columnPostcodeID.AutoIncrement = True
            Me.columnPostcodeID.AutoIncrementSeed = -1
            Me.columnPostcodeID.AutoIncrementStep = -1
            ' The key must be non-null and unique. A second row with an existing PostcodeID raises
            ' ConstraintException once constraints are enforced.
            Me.columnPostcodeID.AllowDBNull = False
            Me.columnPostcodeID.Unique = True
            Me.Columns.Add(Me.columnPostcodeID)
            Me.columnPostcodeNumber = New System.Data.DataColumn("PostcodeNumber", GetType(String))
            ' PostcodeNumber keeps the DataColumn defaults, so it allows nulls and repeated
            ' values.
            Me.Columns.Add(Me.columnPostcodeNumber)
            ' PostcodeID is the only primary key column, which Rows.Find and Merge use to match
            ' rows.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPostcodeID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xPostcodesRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' xPostcodesRow. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), xPostcodesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxPostcodesRow(row As xPostcodesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxPostcodesRow() As xPostcodesRow
            Return CType(Me.NewRow(), xPostcodesRow)
        End Function

        ''' <summary>
        ''' This override makes NewRow, and so NewxPostcodesRow, return typed rows instead of plain
        ''' DataRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xPostcodesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xPostcodesRow)
        End Function

        Friend ReadOnly Property PostcodeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPostcodeID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xPostcodesRow
        Inherits System.Data.DataRow

        Private tablexPostcodes As xPostcodesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached so PostcodeID can reach its column object without a
            ' lookup by name.
            Me.tablexPostcodes = CType(Me.Table, xPostcodesDataTable)
        End Sub

        Public Property PostcodeID() As Long
            Get
                ' Rows made with NewRow already hold an auto-increment value, so this cast does
                ' not meet DBNull for them.
                Return CType(Me(Me.tablexPostcodes.PostcodeIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexPostcodes.PostcodeIDColumn) = value
            End Set
        End Property

    End Class

End Class
