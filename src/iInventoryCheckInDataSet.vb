'''<summary>
'''Typed DataSet of the iInventoryCheckIn business component: one table, iInventoryCheckIn, keyed by InventoryCheckInID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryCheckInDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so the property below always returns the
    ''' same instance that sits in Tables.
    ''' </summary>
    Private tableiInventoryCheckIn As iInventoryCheckInDataTable

    Public ReadOnly Property iInventoryCheckIn() As iInventoryCheckInDataTable
        Get
            Return Me.tableiInventoryCheckIn
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryCheckInDataSet"
        Me.tableiInventoryCheckIn = New iInventoryCheckInDataTable()
        ' Registering the table in Tables makes it reachable by the name "iInventoryCheckIn"
        ' through the base DataSet as well as through the typed property.
        MyBase.Tables.Add(Me.tableiInventoryCheckIn)
    End Sub

    Public Class iInventoryCheckInDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryCheckInID As System.Data.DataColumn

        Private columnInventoryCheckInDate As System.Data.DataColumn

        Private columnInventoryCheckInUsername As System.Data.DataColumn

        Private columnInventoryCheckInQuantity As System.Data.DataColumn

        Private columnInventoryCheckInNote As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryCheckIn")
            ' A seed and step of -1 make keys count down from -1: the first new row gets -1, the
            ' second -2, the third -3, so keys made by this table stay negative.
            Me.columnInventoryCheckInID = New System.Data.DataColumn("InventoryCheckInID", GetType(Long))
            Me.columnInventoryCheckInID.AutoIncrement = True
            Me.columnInventoryCheckInID.AutoIncrementSeed = -1
            Me.columnInventoryCheckInID.AutoIncrementStep = -1
            Me.columnInventoryCheckInID.AllowDBNull = False
            ' Unique is already implied by the primary key set at the end of the constructor, and
            ' both reject a second row with the same ID.
            Me.columnInventoryCheckInID.Unique = True
            Me.Columns.Add(Me.columnInventoryCheckInID)
            Me.columnInventoryCheckInDate = New System.Data.DataColumn("InventoryCheckInDate", GetType(Date))
            Me.columnInventoryCheckInDate.AllowDBNull = False
            ' A DBNull default with AllowDBNull False means a new row starts empty here, and
            ' adding it to Rows before a date is set throws NoNullAllowedException.
            Me.columnInventoryCheckInDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryCheckInDate)
            ' Username and note leave AllowDBNull at its default, so a row may be added with
            ' either left null.
            Me.columnInventoryCheckInUsername = New System.Data.DataColumn("InventoryCheckInUsername", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckInUsername)
            Me.columnInventoryCheckInQuantity = New System.Data.DataColumn("InventoryCheckInQuantity", GetType(Integer))
            ' The same rule as the date applies: quantity must be set before the row is added.
            Me.columnInventoryCheckInQuantity.AllowDBNull = False
            Me.columnInventoryCheckInQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryCheckInQuantity)
            Me.columnInventoryCheckInNote = New System.Data.DataColumn("InventoryCheckInNote", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckInNote)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            ' The same rule again: each check-in row must carry a tracking ID before it joins the
            ' table.
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' With the ID as key, Rows.Find can look up a check-in by its ID, and no two rows can
            ' share one.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryCheckInID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' This counts every row in Rows, including rows marked Deleted that have not yet
                ' been accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryCheckInRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row as an
                ' iInventoryCheckInRow; an index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), iInventoryCheckInRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Rows come back as plain DataRow objects in Rows order, so callers cast each one to
            ' iInventoryCheckInRow.
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The table checks its constraints here: a null date, quantity or tracking ID, or an ID
        ''' already in use, makes Add throw and leaves the row outside the table.
        ''' </summary>
        Public Sub AddiInventoryCheckInRow(row As iInventoryCheckInRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryCheckInRow() As iInventoryCheckInRow
            ' NewRow goes through NewRowFromBuilder, so the cast holds; the row already has its
            ' next negative ID but stays detached until AddiInventoryCheckInRow.
            Return CType(Me.NewRow(), iInventoryCheckInRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable calls this whenever it creates a row, which is what gives every row of
            ' this table the typed class.
            Return New iInventoryCheckInRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryCheckInRow)
        End Function

        ''' <summary>
        ''' Friend access lets rows in this assembly reach the key column by object rather than by
        ''' name.
        ''' </summary>
        Friend ReadOnly Property InventoryCheckInIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryCheckInID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryCheckInRow
        Inherits System.Data.DataRow

        Private tableiInventoryCheckIn As iInventoryCheckInDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor sets Table from the builder, so this caches the table that is
            ' creating the row, for the typed property to reach its column.
            Me.tableiInventoryCheckIn = CType(Me.Table, iInventoryCheckInDataTable)
        End Sub

        Public Property InventoryCheckInID() As Long
            Get
                ' The key column never holds null, so this cast does not meet DBNull.
                Return CType(Me(Me.tableiInventoryCheckIn.InventoryCheckInIDColumn), Long)
            End Get
            Set(value As Long)
                ' On a row already in the table, setting an ID that another row holds throws
                ' ConstraintException.
                Me(Me.tableiInventoryCheckIn.InventoryCheckInIDColumn) = value
            End Set
        End Property

    End Class

End Class
