'''<summary>
'''Typed DataSet of the iInventoryCheckOut business component: one table, iInventoryCheckOut, keyed by InventoryCheckOutID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryCheckOutDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so the property below always returns the
    ''' same instance that sits in Tables.
    ''' </summary>
    Private tableiInventoryCheckOut As iInventoryCheckOutDataTable

    Public ReadOnly Property iInventoryCheckOut() As iInventoryCheckOutDataTable
        Get
            Return Me.tableiInventoryCheckOut
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryCheckOutDataSet"
        Me.tableiInventoryCheckOut = New iInventoryCheckOutDataTable()
        ' Registering the table in Tables makes it reachable by the name "iInventoryCheckOut"
        ' through the base DataSet as well as through the typed property.
        MyBase.Tables.Add(Me.tableiInventoryCheckOut)
    End Sub

    Public Class iInventoryCheckOutDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryCheckOutID As System.Data.DataColumn

        Private columnInventoryCheckOutDate As System.Data.DataColumn

        Private columnInventoryCheckOutUserName As System.Data.DataColumn

        Private columnInventoryCheckOutQuantity As System.Data.DataColumn

        Private columnInventoryCheckOutFirstName As System.Data.DataColumn

        Private columnInventoryCheckOutLastName As System.Data.DataColumn

        Private columnInventoryCheckOutSiteName As System.Data.DataColumn

        Private columnInventoryCheckOutLocationName As System.Data.DataColumn

        Private columnInventoryCheckOutJobNo As System.Data.DataColumn

        Private columnInventoryCheckOutDueDate As System.Data.DataColumn

        Private columnInventoryCheckOutNote As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryCheckOut")
            ' A seed and step of -1 make keys count down from -1: the first new row gets -1, the
            ' second -2, the third -3, so keys made by this table stay negative.
            Me.columnInventoryCheckOutID = New System.Data.DataColumn("InventoryCheckOutID", GetType(Long))
            Me.columnInventoryCheckOutID.AutoIncrement = True
            Me.columnInventoryCheckOutID.AutoIncrementSeed = -1
            Me.columnInventoryCheckOutID.AutoIncrementStep = -1
            Me.columnInventoryCheckOutID.AllowDBNull = False
            ' Unique is already implied by the primary key set at the end of the constructor, and
            ' both reject a second row with the same ID.
            Me.columnInventoryCheckOutID.Unique = True
            Me.Columns.Add(Me.columnInventoryCheckOutID)
            Me.columnInventoryCheckOutDate = New System.Data.DataColumn("InventoryCheckOutDate", GetType(Date))
            Me.columnInventoryCheckOutDate.AllowDBNull = False
            ' A DBNull default with AllowDBNull False means a new row starts empty here, and
            ' adding it to Rows before a date is set throws NoNullAllowedException.
            Me.columnInventoryCheckOutDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryCheckOutDate)
            ' The user name, first and last name, site, location, job number and note columns
            ' leave AllowDBNull at its default, so any of them may stay null.
            Me.columnInventoryCheckOutUserName = New System.Data.DataColumn("InventoryCheckOutUserName", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutUserName)
            Me.columnInventoryCheckOutQuantity = New System.Data.DataColumn("InventoryCheckOutQuantity", GetType(Integer))
            ' Quantity follows the same rule as the date: it must be set before the row is added.
            Me.columnInventoryCheckOutQuantity.AllowDBNull = False
            Me.columnInventoryCheckOutQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryCheckOutQuantity)
            Me.columnInventoryCheckOutFirstName = New System.Data.DataColumn("InventoryCheckOutFirstName", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutFirstName)
            Me.columnInventoryCheckOutLastName = New System.Data.DataColumn("InventoryCheckOutLastName", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutLastName)
            Me.columnInventoryCheckOutSiteName = New System.Data.DataColumn("InventoryCheckOutSiteName", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutSiteName)
            Me.columnInventoryCheckOutLocationName = New System.Data.DataColumn("InventoryCheckOutLocationName", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutLocationName)
            Me.columnInventoryCheckOutJobNo = New System.Data.DataColumn("InventoryCheckOutJobNo", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutJobNo)
            Me.columnInventoryCheckOutDueDate = New System.Data.DataColumn("InventoryCheckOutDueDate", GetType(Date))
            ' The due date is required too, so a row needs both its check-out date and its due
            ' date before the table accepts it.
            Me.columnInventoryCheckOutDueDate.AllowDBNull = False
            Me.columnInventoryCheckOutDueDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryCheckOutDueDate)
            Me.columnInventoryCheckOutNote = New System.Data.DataColumn("InventoryCheckOutNote", GetType(String))
            Me.Columns.Add(Me.columnInventoryCheckOutNote)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            ' Each check-out row must carry a tracking ID before it joins the table, the same rule
            ' the check-in table keeps for its own column.
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' With the ID as key, Rows.Find can look up a check-out by its ID, and no two rows can
            ' share one.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryCheckOutID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' This counts every row in Rows, including rows marked Deleted that have not yet
                ' been accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryCheckOutRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row as an
                ' iInventoryCheckOutRow; an index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), iInventoryCheckOutRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Rows come back as plain DataRow objects in Rows order, so callers cast each one to
            ' iInventoryCheckOutRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryCheckOutRow(row As iInventoryCheckOutRow)
            ' The table checks its constraints here: a null check-out date, due date, quantity or
            ' tracking ID, or an ID already in use, makes Add throw and leaves the row outside the
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryCheckOutRow() As iInventoryCheckOutRow
            ' NewRow goes through NewRowFromBuilder, so the cast holds; the row already has its
            ' next negative ID but stays detached until AddiInventoryCheckOutRow.
            Return CType(Me.NewRow(), iInventoryCheckOutRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable calls this whenever it creates a row, which is what gives every row of
            ' this table the typed class.
            Return New iInventoryCheckOutRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' This reports the same class that NewRowFromBuilder builds, so the two agree on the
            ' row type.
            Return GetType(iInventoryCheckOutRow)
        End Function

        Friend ReadOnly Property InventoryCheckOutIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryCheckOutID
            End Get
        End Property

        ''' <summary>
        ''' The row's InventoryItemTrackingID property reaches its column through this Friend
        ''' accessor rather than by column name.
        ''' </summary>
        Friend ReadOnly Property InventoryItemTrackingIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryCheckOutRow
        Inherits System.Data.DataRow

        Private tableiInventoryCheckOut As iInventoryCheckOutDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor sets Table from the builder, so this caches the table that is
            ' creating the row, for both typed properties to reach their columns.
            Me.tableiInventoryCheckOut = CType(Me.Table, iInventoryCheckOutDataTable)
        End Sub

        Public Property InventoryCheckOutID() As Long
            Get
                ' The key column never holds null, so this cast does not meet DBNull.
                Return CType(Me(Me.tableiInventoryCheckOut.InventoryCheckOutIDColumn), Long)
            End Get
            Set(value As Long)
                ' On a row already in the table, setting an ID that another row holds throws
                ' ConstraintException.
                Me(Me.tableiInventoryCheckOut.InventoryCheckOutIDColumn) = value
            End Set
        End Property

        Public Property InventoryItemTrackingID() As Long
            Get
                ' On a fresh row from NewiInventoryCheckOutRow whose tracking ID is still unset,
                ' the column holds DBNull and this cast throws InvalidCastException; once the row
                ' is in the table the value is never null.
                Return CType(Me(Me.tableiInventoryCheckOut.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                ' Setting a value here replaces the DBNull the row starts with, which is needed
                ' before AddiInventoryCheckOutRow will accept the row.
                Me(Me.tableiInventoryCheckOut.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
