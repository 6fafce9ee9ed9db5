'''<summary>
'''Typed DataSet of the xUsers business component: one table, xUsers, keyed by UserID.
'''</summary>
<System.Serializable()> _
Public Class xUsersDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once by the constructor and also registered in Tables, so the xUsers property and
    ''' Tables("xUsers") give the same object.
    ''' </summary>
    Private tablexUsers As xUsersDataTable

    Public ReadOnly Property xUsers() As xUsersDataTable
        Get
            Return Me.tablexUsers
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xUsersDataSet"
        Me.tablexUsers = New xUsersDataTable()
        MyBase.Tables.Add(Me.tablexUsers)
    End Sub

    Public Class xUsersDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnUserID As System.Data.DataColumn

        Private columnUserName As System.Data.DataColumn

        Private columnUserPassword As System.Data.DataColumn

        Private columnUserIsActive As System.Data.DataColumn

        Private columnPrivilegeID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xUsers")
            Me.columnUserID = New System.Data.DataColumn("UserID", GetType(Long))
            Me.columnUserID.AutoIncrement = True
            Me.columnUserID.AutoIncrementSeed = -1
            ' As with the key column elsewhere, seed -1 and step -1 give new users the IDs -1, -2,
            ' -3 in creation order.
            Me.columnUserID.AutoIncrementStep = -1
            Me.columnUserID.AllowDBNull = False
            Me.columnUserID.Unique = True
            Me.Columns.Add(Me.columnUserID)
            ' UserName and UserPassword are nullable strings with no typed accessor on xUsersRow;
            ' callers reach them by column name.
            Me.columnUserName = New System.Data.DataColumn("UserName", GetType(String))
            Me.Columns.Add(Me.columnUserName)
            Me.columnUserPassword = New System.Data.DataColumn("UserPassword", GetType(String))
            Me.Columns.Add(Me.columnUserPassword)
            Me.columnUserIsActive = New System.Data.DataColumn("UserIsActive", GetType(Boolean))
            Me.columnUserIsActive.AllowDBNull = False
            ' AllowDBNull False together with a DBNull default means a new row starts with no
            ' value here, and Rows.Add throws NoNullAllowedException unless the caller sets one
            ' first; PrivilegeID and ContactID below follow the same rule.
            Me.columnUserIsActive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnUserIsActive)
            Me.columnPrivilegeID = New System.Data.DataColumn("PrivilegeID", GetType(Long))
            Me.columnPrivilegeID.AllowDBNull = False
            Me.columnPrivilegeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPrivilegeID)
            ' PrivilegeID and ContactID hold only the stored numbers; this DataSet declares no
            ' relation or foreign-key constraint for them.
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactID)
            ' UserID is the primary key, so a duplicate value on a row in the table throws
            ' ConstraintException.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnUserID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xUsersRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row as an xUsersRow; an
                ' out-of-range index throws from Rows.
                Return CType(Me.Rows(index), xUsersRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxUsersRow(row As xUsersRow)
            ' Rows.Add enforces the primary key and the three non-null columns; a row that already
            ' belongs to another table throws ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxUsersRow() As xUsersRow
            ' Returns a detached xUsersRow with a generated negative UserID and DBNull in
            ' UserIsActive, PrivilegeID and ContactID; set those before AddxUsersRow.
            Return CType(Me.NewRow(), xUsersRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' This override is what makes every row typed, so the casts in Item and NewxUsersRow
            ' succeed.
            Return New xUsersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xUsersRow)
        End Function

        ''' <summary>
        ''' These Friend accessors give xUsersRow the column objects it indexes by; only the three
        ''' Long columns are exposed.
        ''' </summary>
        Friend ReadOnly Property UserIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property

        Friend ReadOnly Property PrivilegeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPrivilegeID
            End Get
        End Property

        Friend ReadOnly Property ContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xUsersRow
        Inherits System.Data.DataRow

        Private tablexUsers As xUsersDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the typed properties can index by column object instead
            ' of by name.
            Me.tablexUsers = CType(Me.Table, xUsersDataTable)
        End Sub

        Public Property UserID() As Long
            Get
                Return CType(Me(Me.tablexUsers.UserIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexUsers.UserIDColumn) = value
            End Set
        End Property

        Public Property PrivilegeID() As Long
            Get
                ' Reading this before a value is set fails: CType cannot turn the DBNull default
                ' into Long and throws InvalidCastException.
                Return CType(Me(Me.tablexUsers.PrivilegeIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexUsers.PrivilegeIDColumn) = value
            End Set
        End Property

        Public Property ContactID() As Long
            Get
                ' The same DBNull rule as PrivilegeID applies: read it only after a value has been
                ' set.
                Return CType(Me(Me.tablexUsers.ContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexUsers.ContactIDColumn) = value
            End Set
        End Property

    End Class

End Class
