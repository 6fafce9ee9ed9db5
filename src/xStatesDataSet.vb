'''<summary>
'''Typed DataSet of the xStates business component: one table, xStates, keyed by StateID.
'''</summary>
<System.Serializable()> _
Public Class xStatesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The one table of this set, created in the constructor and returned unchanged by the xStates
    ''' property.
    ''' </summary>
    Private tablexStates As xStatesDataTable

    Public ReadOnly Property xStates() As xStatesDataTable
        Get
            Return Me.tablexStates
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Adding the table to the base Tables collection lets DataSet-wide calls such as Merge,
        ' AcceptChanges and EnforceConstraints reach it.
        Me.DataSetName = "xStatesDataSet"
        Me.tablexStates = New xStatesDataTable()
        MyBase.Tables.Add(Me.tablexStates)
    End Sub

    Public Class xStatesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnStateID As System.Data.DataColumn

        Private columnStateName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xStates")
            ' StateID is a Long that is filled in automatically for rows created locally, may not
            ' be null and must be unique, so it can serve alone as the primary key set at the end
            ' of this constructor.
            Me.columnStateID = New System.Data.DataColumn("StateID", GetType(Long))
            Me.columnStateID.AutoIncrement = True
            ' A seed of -1 and a step of -1 give new local rows the keys -1, -2, -3 and so on, all
            ' negative placeholders.
            Me.columnStateID.AutoIncrementSeed = -1
            Me.columnStateID.AutoIncrementStep = -1
            Me.columnStateID.AllowDBNull = False
            Me.columnStateID.Unique = True
            Me.Columns.Add(Me.columnStateID)
            Me.columnStateName = New System.Data.DataColumn("StateName", GetType(String))
            Me.Columns.Add(Me.columnStateName)
            ' With StateID as the primary key, Rows.Find can look rows up by it, and adding a
            ' second row with an existing StateID raises a ConstraintException while constraints
            ' are enforced.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnStateID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xStatesRow
            Get
                Return CType(Me.Rows(index), xStatesRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumeration walks Rows directly, so each item comes back typed as a DataRow, and a For
        ''' Each loop with an xStatesRow variable casts each one.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxStatesRow(row As xStatesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxStatesRow() As xStatesRow
            Return CType(Me.NewRow(), xStatesRow)
        End Function

        ''' <summary>
        ''' This override makes NewRow build xStatesRow objects, which the cast in NewxStatesRow
        ''' depends on; without it that cast would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xStatesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatesRow)
        End Function

        Friend ReadOnly Property StateIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnStateID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xStatesRow
        Inherits System.Data.DataRow

        Private tablexStates As xStatesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once so that the StateID property can reach the column
            ' object directly instead of looking the column up by name on every access.
            Me.tablexStates = CType(Me.Table, xStatesDataTable)
        End Sub

        Public Property StateID() As Long
            Get
                Return CType(Me(Me.tablexStates.StateIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexStates.StateIDColumn) = value
            End Set
        End Property

    End Class

End Class
