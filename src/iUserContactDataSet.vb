'''<summary>
'''Typed DataSet of the iUserContact business component: one table, iUserContact, keyed by UserContactID.
'''</summary>
<System.Serializable()> _
Public Class iUserContactDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet. It is created once in New and exposed through the property
    ''' below.
    ''' </summary>
    Private tableiUserContact As iUserContactDataTable

    Public ReadOnly Property iUserContact() As iUserContactDataTable
        Get
            Return Me.tableiUserContact
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iUserContactDataSet"
        Me.tableiUserContact = New iUserContactDataTable()
        ' Adding the table to Tables makes it serialize and merge with the DataSet as a unit.
        MyBase.Tables.Add(Me.tableiUserContact)
    End Sub

    ''' <summary>
    ''' Schema of the table: UserContactID is the auto-numbered key, and UserID and ContactID are
    ''' both required.
    ''' </summary>
    Public Class iUserContactDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnUserContactID As System.Data.DataColumn

        Private columnUserID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iUserContact")
            Me.columnUserContactID = New System.Data.DataColumn("UserContactID", GetType(Long))
            Me.columnUserContactID.AutoIncrement = True
            Me.columnUserContactID.AutoIncrementSeed = -1
            ' Local IDs count down from -1 (-1, -2, -3...), so rows built in memory never reuse a
            ' zero or positive key already in the table.
            Me.columnUserContactID.AutoIncrementStep = -1
            Me.columnUserContactID.AllowDBNull = False
            Me.columnUserContactID.Unique = True
            Me.Columns.Add(Me.columnUserContactID)
            Me.columnUserID = New System.Data.DataColumn("UserID", GetType(Long))
            Me.columnUserID.AllowDBNull = False
            ' The DBNull default forces callers to assign UserID before adding the row; otherwise
            ' Rows.Add throws NoNullAllowedException.
            Me.columnUserID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnUserID)
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.columnContactID.AllowDBNull = False
            ' ContactID follows the same rule and must be set before AddiUserContactRow.
            Me.columnContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactID)
            ' The key makes Rows.Find(id) work and rejects duplicate UserContactID values.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnUserContactID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes rows marked deleted until AcceptChanges removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iUserContactRow
            Get
                ' Every row is an iUserContactRow because of NewRowFromBuilder, so the cast holds.
                ' An out-of-range index throws.
                Return CType(Me.Rows(index), iUserContactRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiUserContactRow(row As iUserContactRow)
            ' The row must have UserID and ContactID set, and must not already belong to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiUserContactRow() As iUserContactRow
            ' The new row already carries its negative UserContactID but stays detached until it
            ' is added.
            Return CType(Me.NewRow(), iUserContactRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' The table routes all row creation through here, so loaded and new rows alike are
            ' typed.
            Return New iUserContactRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iUserContactRow)
        End Function

        Friend ReadOnly Property UserContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnUserContactID
            End Get
        End Property

        Friend ReadOnly Property UserIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iUserContactRow
        Inherits System.Data.DataRow

        Private tableiUserContact As iUserContactDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the accessors can reach its column objects directly.
            Me.tableiUserContact = CType(Me.Table, iUserContactDataTable)
        End Sub

        Public Property UserContactID() As Long
            Get
                ' CType throws InvalidCastException if the cell is DBNull.
                Return CType(Me(Me.tableiUserContact.UserContactIDColumn), Long)
            End Get
            Set(value As Long)
                ' A duplicate key value is refused by the primary key with ConstraintException.
                Me(Me.tableiUserContact.UserContactIDColumn) = value
            End Set
        End Property

        Public Property UserID() As Long
            Get
                ' Reading from a deleted row throws DeletedRowInaccessibleException.
                Return CType(Me(Me.tableiUserContact.UserIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiUserContact.UserIDColumn) = value
            End Set
        End Property

    End Class

End Class
