'''<summary>
'''Typed DataSet of the xSalutation business component: one table, xSalutation, keyed by SalutationID.
'''</summary>
<System.Serializable()> _
Public Class xSalutationDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so the xSalutation property and the
    ''' Tables collection refer to the same table instance.
    ''' </summary>
    Private tablexSalutation As xSalutationDataTable

    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            Return Me.tablexSalutation
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xSalutationDataSet"
        Me.tablexSalutation = New xSalutationDataTable()
        ' The table is named "xSalutation" by its own constructor, so after this line
        ' dataSet.Tables("xSalutation") returns the same object as the xSalutation property.
        MyBase.Tables.Add(Me.tablexSalutation)
    End Sub

    Public Class xSalutationDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSalutationID As System.Data.DataColumn

        Private columnSalutationName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xSalutation")
            Me.columnSalutationID = New System.Data.DataColumn("SalutationID", GetType(Long))
            Me.columnSalutationID.AutoIncrement = True
            ' A seed and step of -1 make keys generated for new rows run -1, -2, -3 and so on.
            Me.columnSalutationID.AutoIncrementSeed = -1
            Me.columnSalutationID.AutoIncrementStep = -1
            Me.columnSalutationID.AllowDBNull = False
            ' Together with AllowDBNull False and the primary key set below, every row needs a
            ' distinct, non-null SalutationID, and Rows.Find can look rows up by it.
            Me.columnSalutationID.Unique = True
            Me.Columns.Add(Me.columnSalutationID)
            Me.columnSalutationName = New System.Data.DataColumn("SalutationName", GetType(String))
            Me.Columns.Add(Me.columnSalutationName)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnSalutationID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always holds, because every row of this table comes from NewRowFromBuilder; an
        ''' index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xSalutationRow
            Get
                Return CType(Me.Rows(index), xSalutationRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table yields the rows as xSalutationRow objects, typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add throws if the row belongs to another table or repeats an existing SalutationID.
        ''' </summary>
        Public Sub AddxSalutationRow(row As xSalutationRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSalutationRow() As xSalutationRow
            ' NewRow calls the NewRowFromBuilder override, so the cast succeeds; the row stays
            ' detached until AddxSalutationRow adds it.
            Return CType(Me.NewRow(), xSalutationRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xSalutationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type when it builds typed row arrays, so those arrays hold
            ' xSalutationRow.
            Return GetType(xSalutationRow)
        End Function

        Friend ReadOnly Property SalutationIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSalutationID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xSalutationRow
        Inherits System.Data.DataRow

        Private tablexSalutation As xSalutationDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder comes from this table's NewRowFromBuilder, so Me.Table is always an
            ' xSalutationDataTable.
            Me.tablexSalutation = CType(Me.Table, xSalutationDataTable)
        End Sub

        Public Property SalutationID() As Long
            Get
                ' Auto-increment and AllowDBNull False give each row a value here, so the cast to
                ' Long has a number to convert.
                Return CType(Me(Me.tablexSalutation.SalutationIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexSalutation.SalutationIDColumn) = value
            End Set
        End Property

    End Class

End Class
