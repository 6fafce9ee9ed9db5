'''<summary>
'''Typed DataSet of the iItemCheckOut business component: one table, iItemCheckOut, keyed by ItemCheckOutID.
'''</summary>
<System.Serializable()> _
Public Class iItemCheckOutDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The set's only table; the constructor assigns it once, and the iItemCheckOut property
    ''' returns that instance.
    ''' </summary>
    Private tableiItemCheckOut As iItemCheckOutDataTable

    Public ReadOnly Property iItemCheckOut() As iItemCheckOutDataTable
        Get
            Return Me.tableiItemCheckOut
        End Get
    End Property

    ''' <summary>
    ''' Creates the set with its single table registered, so it is usable right away.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iItemCheckOutDataSet"
        Me.tableiItemCheckOut = New iItemCheckOutDataTable()
        MyBase.Tables.Add(Me.tableiItemCheckOut)
    End Sub

    ''' <summary>
    ''' Typed table of check-out records. All rows it creates are iItemCheckOutRow objects, and the
    ''' constructor fixes ten required columns besides the key.
    ''' </summary>
    Public Class iItemCheckOutDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnItemCheckOutID As System.Data.DataColumn

        Private columnItemCheckOutDateTime As System.Data.DataColumn

        Private columnItemCheckOutNote As System.Data.DataColumn

        Private columnItemCheckOutSerialNumber As System.Data.DataColumn

        Private columnItemCheckOutIsReturned As System.Data.DataColumn

        Private columnItemCheckOutReturnDateTime As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Private columnPalletID As System.Data.DataColumn

        Private columnLotID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Private columnJobID As System.Data.DataColumn

        Private columnLocationID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iItemCheckOut")
            ' The Long key starts at -1 and steps by -1, so each unsaved row gets its own negative
            ' number. Unique and the primary key stop a repeated value.
            Me.columnItemCheckOutID = New System.Data.DataColumn("ItemCheckOutID", GetType(Long))
            Me.columnItemCheckOutID.AutoIncrement = True
            Me.columnItemCheckOutID.AutoIncrementSeed = -1
            Me.columnItemCheckOutID.AutoIncrementStep = -1
            Me.columnItemCheckOutID.AllowDBNull = False
            Me.columnItemCheckOutID.Unique = True
            Me.Columns.Add(Me.columnItemCheckOutID)
            ' The check-out time is required but defaults to DBNull, so it must be set before the
            ' row is added.
            Me.columnItemCheckOutDateTime = New System.Data.DataColumn("ItemCheckOutDateTime", GetType(Date))
            Me.columnItemCheckOutDateTime.AllowDBNull = False
            Me.columnItemCheckOutDateTime.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemCheckOutDateTime)
            ' The note and serial number are the only columns besides the key with no null rule.
            Me.columnItemCheckOutNote = New System.Data.DataColumn("ItemCheckOutNote", GetType(String))
            Me.Columns.Add(Me.columnItemCheckOutNote)
            Me.columnItemCheckOutSerialNumber = New System.Data.DataColumn("ItemCheckOutSerialNumber", GetType(String))
            Me.Columns.Add(Me.columnItemCheckOutSerialNumber)
            ' The returned flag and the return time are both required. A row therefore needs a
            ' return time value even while the flag is False.
            Me.columnItemCheckOutIsReturned = New System.Data.DataColumn("ItemCheckOutIsReturned", GetType(Boolean))
            Me.columnItemCheckOutIsReturned.AllowDBNull = False
            Me.columnItemCheckOutIsReturned.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemCheckOutIsReturned)
            Me.columnItemCheckOutReturnDateTime = New System.Data.DataColumn("ItemCheckOutReturnDateTime", GetType(Date))
            Me.columnItemCheckOutReturnDateTime.AllowDBNull = False
            Me.columnItemCheckOutReturnDateTime.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemCheckOutReturnDateTime)
            ' Item, pallet, lot, contact, job and location IDs are all required Long columns with
            ' a DBNull default. Every one of the six must be set before the row can join the
            ' table.
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            Me.columnPalletID = New System.Data.DataColumn("PalletID", GetType(Long))
            Me.columnPalletID.AllowDBNull = False
            Me.columnPalletID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPalletID)
            Me.columnLotID = New System.Data.DataColumn("LotID", GetType(Long))
            Me.columnLotID.AllowDBNull = False
            Me.columnLotID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnLotID)
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactID)
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long))
            Me.columnJobID.AllowDBNull = False
            Me.columnJobID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobID)
            Me.columnLocationID = New System.Data.DataColumn("LocationID", GetType(Long))
            Me.columnLocationID.AllowDBNull = False
            Me.columnLocationID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnLocationID)
            ' Keying on ItemCheckOutID also lets Rows.Find locate a check-out by ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnItemCheckOutID}
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including deleted rows not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the typed row at a zero-based index; indexes outside 0 to Count-1 throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iItemCheckOutRow
            Get
                Return CType(Me.Rows(index), iItemCheckOutRow)
            End Get
        End Property

        ''' <summary>
        ''' Enables For Each over the rows; items are Objects castable to iItemCheckOutRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must be detached, made by this table's NewiItemCheckOutRow, and carry values in
        ''' all the required columns.
        ''' </summary>
        Public Sub AddiItemCheckOutRow(row As iItemCheckOutRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The cast cannot fail because NewRow routes through NewRowFromBuilder. The row is not in
        ''' the table until added.
        ''' </summary>
        Public Function NewiItemCheckOutRow() As iItemCheckOutRow
            Return CType(Me.NewRow(), iItemCheckOutRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for each row it creates, including rows loaded in bulk.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemCheckOutRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemCheckOutRow)
        End Function

        ''' <summary>
        ''' These Friend column accessors serve the row properties, so each property reads its
        ''' column object instead of searching by name.
        ''' </summary>
        Friend ReadOnly Property ItemCheckOutIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemCheckOutID
            End Get
        End Property

        Friend ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Friend ReadOnly Property PalletIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnPalletID
            End Get
        End Property

        Friend ReadOnly Property LotIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLotID
            End Get
        End Property

        Friend ReadOnly Property ContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

        Friend ReadOnly Property JobIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Friend ReadOnly Property LocationIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iItemCheckOutRow
        Inherits System.Data.DataRow

        Private tableiItemCheckOut As iItemCheckOutDataTable

        ''' <summary>
        ''' Saves the typed owner table so the properties can use its column objects.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiItemCheckOut = CType(Me.Table, iItemCheckOutDataTable)
        End Sub

        ''' <summary>
        ''' Setting a key value that another row already uses throws, because the column is unique.
        ''' </summary>
        Public Property ItemCheckOutID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.ItemCheckOutIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.ItemCheckOutIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Each of these six Long getters casts the stored value directly. On a new row whose
        ''' column is still DBNull, the getter throws an invalid-cast error.
        ''' </summary>
        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.ItemIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same cast rule as ItemID: read the pallet ID only after it has been assigned or loaded.
        ''' </summary>
        Public Property PalletID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.PalletIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.PalletIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Reading a lot ID that is still DBNull throws, like the other ID getters.
        ''' </summary>
        Public Property LotID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.LotIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.LotIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The contact ID getter also assumes a value is present and throws on DBNull.
        ''' </summary>
        Public Property ContactID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.ContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.ContactIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The job ID must be set before it is read; DBNull makes the cast throw.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.JobIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.JobIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The location ID follows the same rule: assigned first, read after, or the cast throws on
        ''' DBNull.
        ''' </summary>
        Public Property LocationID() As Long
            Get
                Return CType(Me(Me.tableiItemCheckOut.LocationIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItemCheckOut.LocationIDColumn) = value
            End Set
        End Property

    End Class

End Class
