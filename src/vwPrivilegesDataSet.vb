'''<summary>
'''Typed DataSet of the vwPrivileges view: one table, xPrivileges, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwPrivilegesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Built once in the constructor. The xPrivileges property always returns this same instance,
    ''' which is also the only entry in Tables.
    ''' </summary>
    Private tablexPrivileges As xPrivilegesDataTable

    Public ReadOnly Property xPrivileges() As xPrivilegesDataTable
        Get
            Return Me.tablexPrivileges
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwPrivilegesDataSet"
        ' The table is created before it is added, so xPrivileges is available as soon as the set
        ' is constructed.
        Me.tablexPrivileges = New xPrivilegesDataTable()
        MyBase.Tables.Add(Me.tablexPrivileges)
    End Sub

    ''' <summary>
    ''' Two columns: PrivilegeID as Long and PrivilegeDescription as String. vwPrivilegesDataAdapter
    ''' writes to them by these exact names, so renaming either breaks its fills. No key is defined,
    ''' so repeated fills into the same set append duplicates rather than replacing rows.
    ''' </summary>
    Public Class xPrivilegesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnPrivilegeID As System.Data.DataColumn

        Private columnPrivilegeDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xPrivileges")
            Me.columnPrivilegeID = New System.Data.DataColumn("PrivilegeID", GetType(Long))
            Me.Columns.Add(Me.columnPrivilegeID)
            Me.columnPrivilegeDescription = New System.Data.DataColumn("PrivilegeDescription", GetType(String))
            Me.Columns.Add(Me.columnPrivilegeDescription)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the given position. Every row of this table is an xPrivilegesRow
        ''' because of NewRowFromBuilder. An out-of-range index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xPrivilegesRow
            Get
                Return CType(Me.Rows(index), xPrivilegesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' vwPrivilegesDataAdapter adds each row it reads through this method. The row must come
        ''' from NewxPrivilegesRow of this table.
        ''' </summary>
        Public Sub AddxPrivilegesRow(row As xPrivilegesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row. It belongs to the table only after AddxPrivilegesRow.
        ''' </summary>
        Public Function NewxPrivilegesRow() As xPrivilegesRow
            Return CType(Me.NewRow(), xPrivilegesRow)
        End Function

        ''' <summary>
        ''' Makes NewRow create the typed row, which the casts in Item and NewxPrivilegesRow depend
        ''' on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xPrivilegesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xPrivilegesRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xPrivilegesRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so outside this assembly rows are created only through the table's factory,
        ''' which supplies the builder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
