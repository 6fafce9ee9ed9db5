'''<summary>
'''Typed DataSet of the xContacts business component: one table, xContacts, keyed by ContactID.
'''</summary>
<System.Serializable()> _
Public Class xContactsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The table instance is created once in the constructor, and the xContacts property returns
    ''' this same object on every call.
    ''' </summary>
    Private tablexContacts As xContactsDataTable

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            Return Me.tablexContacts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xContactsDataSet"
        ' The table is added to Tables, so the typed property and the untyped Tables collection
        ' refer to one object. Rows added through either are seen by both.
        Me.tablexContacts = New xContactsDataTable()
        MyBase.Tables.Add(Me.tablexContacts)
    End Sub

    ''' <summary>
    ''' The constructor fixes the schema. NewRow goes through NewRowFromBuilder below, so every row
    ''' it makes is an xContactsRow.
    ''' </summary>
    Public Class xContactsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnContactID As System.Data.DataColumn

        Private columnContactLastName As System.Data.DataColumn

        Private columnContactCode As System.Data.DataColumn

        Private columnContactFirstName As System.Data.DataColumn

        Private columnContactIsActive As System.Data.DataColumn

        Private columnSalutationID As System.Data.DataColumn

        Private columnCompanyID As System.Data.DataColumn

        Private columnDepartmentID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xContacts")
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            ' Locally created keys start at -1 and count down by one (-1, -2, -3), so they stay
            ' negative. Uniqueness and the primary key reject a second row with the same value.
            Me.columnContactID.AutoIncrement = True
            Me.columnContactID.AutoIncrementSeed = -1
            Me.columnContactID.AutoIncrementStep = -1
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.Unique = True
            Me.Columns.Add(Me.columnContactID)
            Me.columnContactLastName = New System.Data.DataColumn("ContactLastName", GetType(String))
            Me.Columns.Add(Me.columnContactLastName)
            Me.columnContactCode = New System.Data.DataColumn("ContactCode", GetType(String))
            Me.Columns.Add(Me.columnContactCode)
            Me.columnContactFirstName = New System.Data.DataColumn("ContactFirstName", GetType(String))
            Me.Columns.Add(Me.columnContactFirstName)
            ' ContactIsActive, SalutationID, CompanyID and DepartmentID forbid nulls but default
            ' to DBNull. A new row must have each of them set before it is added, or the null
            ' check rejects it.
            Me.columnContactIsActive = New System.Data.DataColumn("ContactIsActive", GetType(Boolean))
            Me.columnContactIsActive.AllowDBNull = False
            Me.columnContactIsActive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactIsActive)
            Me.columnSalutationID = New System.Data.DataColumn("SalutationID", GetType(Long))
            Me.columnSalutationID.AllowDBNull = False
            Me.columnSalutationID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSalutationID)
            Me.columnCompanyID = New System.Data.DataColumn("CompanyID", GetType(Long))
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCompanyID)
            Me.columnDepartmentID = New System.Data.DataColumn("DepartmentID", GetType(Long))
            Me.columnDepartmentID.AllowDBNull = False
            Me.columnDepartmentID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnDepartmentID)
            ' ContactID is the primary key, so Rows.Find and DataSet.Merge match rows on it.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnContactID}
        End Sub

        ''' <summary>
        ''' Count mirrors Rows.Count. The default Item property casts by position, so table(0) is
        ''' the first row in Rows order.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xContactsRow
            Get
                Return CType(Me.Rows(index), xContactsRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumeration walks Rows directly, so For Each yields DataRow objects that are
        ''' xContactsRow at runtime, Deleted rows included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxContactsRow(row As xContactsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow returns a detached row that already holds the next negative ContactID. It joins
        ''' the table only through AddxContactsRow.
        ''' </summary>
        Public Function NewxContactsRow() As xContactsRow
            Return CType(Me.NewRow(), xContactsRow)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this factory, which is why the casts in Item and NewxContactsRow
        ''' succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xContactsRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row class so the table creates arrays of the typed row.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactsRow)
        End Function

        ''' <summary>
        ''' Friend accessor that the row class uses to index the key column by object rather than by
        ''' name.
        ''' </summary>
        Friend ReadOnly Property ContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xContactsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Cast of the owning table, taken once in the constructor, so ContactID reaches
        ''' ContactIDColumn without recasting Me.Table.
        ''' </summary>
        Private tablexContacts As xContactsDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexContacts = CType(Me.Table, xContactsDataTable)
        End Sub

        ''' <summary>
        ''' The getter's CType throws InvalidCastException if the cell holds DBNull.
        ''' </summary>
        Public Property ContactID() As Long
            Get
                Return CType(Me(Me.tablexContacts.ContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexContacts.ContactIDColumn) = value
            End Set
        End Property

    End Class

End Class
