'''<summary>
'''Typed DataSet of the iPickingSlip business component: one table, iPickingSlip, keyed by PickingSlipID.
'''</summary>
<System.Serializable()> _
Public Class iPickingSlipDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet, created in the constructor and exposed through iPickingSlip.
    ''' </summary>
    Private tableiPickingSlip As iPickingSlipDataTable

    Public ReadOnly Property iPickingSlip() As iPickingSlipDataTable
        Get
            Return Me.tableiPickingSlip
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iPickingSlipDataSet"
        Me.tableiPickingSlip = New iPickingSlipDataTable()
        ' Adding the table to Tables lets it be looked up by the name "iPickingSlip" as well as
        ' through the typed property.
        MyBase.Tables.Add(Me.tableiPickingSlip)
    End Sub

    ''' <summary>
    ''' Every row here is an iPickingSlipRow because of the NewRowFromBuilder override, which is
    ''' what keeps Item and NewiPickingSlipRow from failing their casts.
    ''' </summary>
    Public Class iPickingSlipDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPickingSlipID As System.Data.DataColumn

        Private columnPickingSlipNo As System.Data.DataColumn

        Private columnPickingSlipTitle As System.Data.DataColumn

        Private columnPickingSlipDateTime As System.Data.DataColumn

        Private columnPickingSlipNote As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPickingSlip")
            Me.columnPickingSlipID = New System.Data.DataColumn("PickingSlipID", GetType(Long))
            ' New rows receive PickingSlipIDs of -1, -2, -3 and so on, so they differ from any
            ' zero or positive PickingSlipID already in the table.
            Me.columnPickingSlipID.AutoIncrement = True
            Me.columnPickingSlipID.AutoIncrementSeed = -1
            Me.columnPickingSlipID.AutoIncrementStep = -1
            Me.columnPickingSlipID.AllowDBNull = False
            ' A repeated PickingSlipID is refused, and Rows.Add throws a ConstraintException.
            Me.columnPickingSlipID.Unique = True
            Me.Columns.Add(Me.columnPickingSlipID)
            ' PickingSlipNo, PickingSlipTitle and PickingSlipNote carry no constraints and may all
            ' stay DBNull.
            Me.columnPickingSlipNo = New System.Data.DataColumn("PickingSlipNo", GetType(String))
            Me.Columns.Add(Me.columnPickingSlipNo)
            Me.columnPickingSlipTitle = New System.Data.DataColumn("PickingSlipTitle", GetType(String))
            Me.Columns.Add(Me.columnPickingSlipTitle)
            Me.columnPickingSlipDateTime = New System.Data.DataColumn("PickingSlipDateTime", GetType(Date))
            ' PickingSlipDateTime is the one required value a caller must supply. It starts as
            ' DBNull, so adding a row without it throws a NoNullAllowedException.
            Me.columnPickingSlipDateTime.AllowDBNull = False
            Me.columnPickingSlipDateTime.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPickingSlipDateTime)
            Me.columnPickingSlipNote = New System.Data.DataColumn("PickingSlipNote", GetType(String))
            Me.Columns.Add(Me.columnPickingSlipNote)
            ' With the key in place, a slip can be looked up by ID with Rows.Find.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPickingSlipID}
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including those marked deleted until their changes are
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based index. Positions outside 0 to Count - 1 throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPickingSlipRow
            Get
                Return CType(Me.Rows(index), iPickingSlipRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiPickingSlipRow(row As iPickingSlipRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with PickingSlipID set to the next negative value and every other
        ''' column still DBNull.
        ''' </summary>
        Public Function NewiPickingSlipRow() As iPickingSlipRow
            Return CType(Me.NewRow(), iPickingSlipRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPickingSlipRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPickingSlipRow)
        End Function

        Friend ReadOnly Property PickingSlipIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPickingSlipID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPickingSlipRow
        Inherits System.Data.DataRow

        Private tableiPickingSlip As iPickingSlipDataTable

        ''' <summary>
        ''' The typed table cached here gives PickingSlipID direct access to its column.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiPickingSlip = CType(Me.Table, iPickingSlipDataTable)
        End Sub

        Public Property PickingSlipID() As Long
            Get
                Return CType(Me(Me.tableiPickingSlip.PickingSlipIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, a PickingSlipID that another row already holds
                ' throws a ConstraintException.
                Me(Me.tableiPickingSlip.PickingSlipIDColumn) = value
            End Set
        End Property

    End Class

End Class
