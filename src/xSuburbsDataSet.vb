'''<summary>
'''Typed DataSet of the xSuburbs business component: one table, xSuburbs, keyed by SuburbID.
'''</summary>
<System.Serializable()> _
Public Class xSuburbsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once by the constructor and also registered in Tables, so the xSuburbs property and
    ''' Tables("xSuburbs") give the same object.
    ''' </summary>
    Private tablexSuburbs As xSuburbsDataTable

    Public ReadOnly Property xSuburbs() As xSuburbsDataTable
        Get
            Return Me.tablexSuburbs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xSuburbsDataSet"
        Me.tablexSuburbs = New xSuburbsDataTable()
        ' Adding the table to Tables makes it part of this DataSet, so DataSet-wide operations
        ' such as Clear or GetXml cover it.
        MyBase.Tables.Add(Me.tablexSuburbs)
    End Sub

    Public Class xSuburbsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSuburbID As System.Data.DataColumn

        Private columnSuburbName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xSuburbs")
            Me.columnSuburbID = New System.Data.DataColumn("SuburbID", GetType(Long))
            ' Seed -1 and step -1 number new rows -1, -2, -3 in creation order, so keys made
            ' locally are always negative.
            Me.columnSuburbID.AutoIncrement = True
            Me.columnSuburbID.AutoIncrementSeed = -1
            Me.columnSuburbID.AutoIncrementStep = -1
            Me.columnSuburbID.AllowDBNull = False
            Me.columnSuburbID.Unique = True
            Me.Columns.Add(Me.columnSuburbID)
            ' SuburbName allows nulls and has no typed accessor on xSuburbsRow, so callers reach
            ' it by column name.
            Me.columnSuburbName = New System.Data.DataColumn("SuburbName", GetType(String))
            Me.Columns.Add(Me.columnSuburbName)
            ' SuburbID is the single-column primary key, so a duplicate value on a row in the
            ' table throws ConstraintException, and Rows.Find can look rows up by it.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnSuburbID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xSuburbsRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row as an xSuburbsRow; an
                ' index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), xSuburbsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxSuburbsRow(row As xSuburbsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSuburbsRow() As xSuburbsRow
            ' NewRow goes through NewRowFromBuilder, so the result is an xSuburbsRow; it stays
            ' detached until it is passed to AddxSuburbsRow.
            Return CType(Me.NewRow(), xSuburbsRow)
        End Function

        ''' <summary>
        ''' This override is what makes every row of the table typed; without it the casts in Item
        ''' and NewxSuburbsRow would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xSuburbsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSuburbsRow)
        End Function

        Friend ReadOnly Property SuburbIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSuburbID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xSuburbsRow
        Inherits System.Data.DataRow

        Private tablexSuburbs As xSuburbsDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexSuburbs = CType(Me.Table, xSuburbsDataTable)
        End Sub

        Public Property SuburbID() As Long
            Get
                ' SuburbID disallows DBNull and auto-increments, so a row made by NewxSuburbsRow
                ' already holds a value to convert here.
                Return CType(Me(Me.tablexSuburbs.SuburbIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexSuburbs.SuburbIDColumn) = value
            End Set
        End Property

    End Class

End Class
