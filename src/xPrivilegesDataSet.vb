'''<summary>
'''Typed DataSet of the xPrivileges business component: one table, xPrivileges, keyed by PrivilegeID.
'''</summary>
<System.Serializable()> _
Public Class xPrivilegesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the one xPrivileges table; the constructor creates it and adds it to Tables, so this
    ''' field and the DataSet's table collection point to the same object.
    ''' </summary>
    Private tablexPrivileges As xPrivilegesDataTable

    Public ReadOnly Property xPrivileges() As xPrivilegesDataTable
        Get
            Return Me.tablexPrivileges
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xPrivilegesDataSet"
        ' The table is built before it is added, so its columns and primary key already exist when
        ' the DataSet takes it.
        Me.tablexPrivileges = New xPrivilegesDataTable()
        MyBase.Tables.Add(Me.tablexPrivileges)
    End Sub

    ''' <summary>
    ''' Table class for xPrivileges; enumerating it goes through Rows, so a For Each over the table
    ''' yields its DataRow objects.
    ''' </summary>
    Public Class xPrivilegesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPrivilegeID As System.Data.DataColumn

        Private columnPrivilegeDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xPrivileges")
            Me.columnPrivilegeID = New System.Data.DataColumn("PrivilegeID", GetType(Long))
            ' Seed -1 and step -1 give locally added rows the IDs -1, -2, -3 and so on.
            Me.columnPrivilegeID.AutoIncrement = True
            Me.columnPrivilegeID.AutoIncrementSeed = -1
            Me.columnPrivilegeID.AutoIncrementStep = -1
            Me.columnPrivilegeID.AllowDBNull = False
            Me.columnPrivilegeID.Unique = True
            Me.Columns.Add(Me.columnPrivilegeID)
            Me.columnPrivilegeDescription = New System.Data.DataColumn("PrivilegeDescription", GetType(String))
            Me.Columns.Add(Me.columnPrivilegeDescription)
            ' Setting PrivilegeID as the primary key makes the table reject a second row with an
            ' ID it already holds.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnPrivilegeID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the position to the typed row; an index outside 0 to Count - 1 throws,
        ''' as Rows(index) does.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xPrivilegesRow
            Get
                Return CType(Me.Rows(index), xPrivilegesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxPrivilegesRow(row As xPrivilegesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the result is an xPrivilegesRow; it is
        ''' detached until passed to AddxPrivilegesRow.
        ''' </summary>
        Public Function NewxPrivilegesRow() As xPrivilegesRow
            Return CType(Me.NewRow(), xPrivilegesRow)
        End Function

        ''' <summary>
        ''' With GetRowType, this override makes every row the table creates a typed xPrivilegesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xPrivilegesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xPrivilegesRow)
        End Function

        Friend ReadOnly Property PrivilegeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPrivilegeID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xPrivilegesRow
        Inherits System.Data.DataRow

        Private tablexPrivileges As xPrivilegesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The row keeps its typed table so PrivilegeID can reach the column object without a
            ' name lookup.
            Me.tablexPrivileges = CType(Me.Table, xPrivilegesDataTable)
        End Sub

        Public Property PrivilegeID() As Long
            Get
                ' The column does not allow DBNull, so a row held in the table always has a value
                ' to cast.
                Return CType(Me(Me.tablexPrivileges.PrivilegeIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexPrivileges.PrivilegeIDColumn) = value
            End Set
        End Property

    End Class

End Class
