'''<summary>
'''Typed DataSet of the vwUserByUserID view: one table, xUsers, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwUserByUserIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of the set. The constructor adds it to Tables, so the property and
    ''' Tables("xUsers") match.
    ''' </summary>
    Private tablexUsers As xUsersDataTable

    Public ReadOnly Property xUsers() As xUsersDataTable
        Get
            Return Me.tablexUsers
        End Get
    End Property

    ''' <summary>
    ''' Construction sets the name and creates and registers the table, so a new set holds an empty
    ''' xUsers table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwUserByUserIDDataSet"
        Me.tablexUsers = New xUsersDataTable()
        MyBase.Tables.Add(Me.tablexUsers)
    End Sub

    Public Class xUsersDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' This xUsersDataTable is its own nested type. Its columns differ from the xUsers table in
        ''' vwUserByContactIDDataSet, which has no ContactID or PrivilegeDescription, so rows of one
        ''' cannot go into the other.
        ''' </summary>
        Private columnUserID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Private columnPrivilegeDescription As System.Data.DataColumn

        Public Sub New()
            ' The ordinals are fixed by the add order: UserID (Long) is 0, ContactID (Long) is 1,
            ' PrivilegeDescription (String) is 2. Each column allows DBNull.
            MyBase.New("xUsers")
            Me.columnUserID = New System.Data.DataColumn("UserID", GetType(Long))
            Me.Columns.Add(Me.columnUserID)
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.Columns.Add(Me.columnContactID)
            Me.columnPrivilegeDescription = New System.Data.DataColumn("PrivilegeDescription", GetType(String))
            Me.Columns.Add(Me.columnPrivilegeDescription)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' A bad index fails in Rows(index). The cast always holds, because NewRowFromBuilder
        ''' builds xUsersRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xUsersRow
            Get
                Return CType(Me.Rows(index), xUsersRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table yields each row as Object, to be cast to xUsersRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Takes a row made by NewxUsersRow on this same table. Rows.Add rejects a foreign or
        ''' already added row.
        ''' </summary>
        Public Sub AddxUsersRow(row As xUsersRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxUsersRow() As xUsersRow
            Return CType(Me.NewRow(), xUsersRow)
        End Function

        ''' <summary>
        ''' Makes the base NewRow produce xUsersRow. GetRowType names the same class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xUsersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xUsersRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xUsersRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The constructor is Friend, so only the table builds rows, through its DataRowBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
