'''<summary>
'''Typed DataSet of the xStatus business component: one table, xStatus, keyed by StatusID.
'''</summary>
<System.Serializable()> _
Public Class xStatusDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The one table of this set, created in the constructor and returned unchanged by the xStatus
    ''' property.
    ''' </summary>
    Private tablexStatus As xStatusDataTable

    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return Me.tablexStatus
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Adding the table to the base Tables collection lets Merge, AcceptChanges and
        ' EnforceConstraints on the set reach it.
        Me.DataSetName = "xStatusDataSet"
        Me.tablexStatus = New xStatusDataTable()
        MyBase.Tables.Add(Me.tablexStatus)
    End Sub

    Public Class xStatusDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnStatusID As System.Data.DataColumn

        Private columnStatusDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xStatus")
            ' StatusID is a Long that is filled in automatically, may not be null and must be
            ' unique, and it becomes the primary key at the end of this constructor.
            Me.columnStatusID = New System.Data.DataColumn("StatusID", GetType(Long))
            Me.columnStatusID.AutoIncrement = True
            ' New local rows receive the keys -1, -2, -3 and so on; when such a row is inserted,
            ' xStatusDataAdapter overwrites the placeholder with the identity value returned by
            ' the database.
            Me.columnStatusID.AutoIncrementSeed = -1
            Me.columnStatusID.AutoIncrementStep = -1
            Me.columnStatusID.AllowDBNull = False
            Me.columnStatusID.Unique = True
            Me.Columns.Add(Me.columnStatusID)
            Me.columnStatusDescription = New System.Data.DataColumn("StatusDescription", GetType(String))
            Me.Columns.Add(Me.columnStatusDescription)
            ' With StatusID as the primary key, Rows.Find works on it, and a duplicate StatusID
            ' raises a ConstraintException while constraints are enforced.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnStatusID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xStatusRow
            Get
                Return CType(Me.Rows(index), xStatusRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumeration walks Rows directly; xStatusDataAdapter.Update loops over the table with an
        ''' xStatusRow variable, which casts each row.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxStatusRow(row As xStatusRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxStatusRow() As xStatusRow
            Return CType(Me.NewRow(), xStatusRow)
        End Function

        ''' <summary>
        ''' This override makes NewRow build xStatusRow objects, which the cast in NewxStatusRow and
        ''' the adapter's typed loops depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xStatusRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatusRow)
        End Function

        Friend ReadOnly Property StatusIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnStatusID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xStatusRow
        Inherits System.Data.DataRow

        Private tablexStatus As xStatusDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once so that StatusID can reach its column object
            ' directly on every access.
            Me.tablexStatus = CType(Me.Table, xStatusDataTable)
        End Sub

        Public Property StatusID() As Long
            Get
                ' The value is read from the current version, so reading it on a Deleted row
                ' throws; the adapter avoids this by working on a copy of the original row.
                Return CType(Me(Me.tablexStatus.StatusIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexStatus.StatusIDColumn) = value
            End Set
        End Property

    End Class

End Class
