'''<summary>
'''Typed DataSet of the iInventoryRemove business component: one table, iInventoryRemove, keyed by InventoryRemoveID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryRemoveDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the set's only table. The constructor creates and registers it, and the
    ''' iInventoryRemove property always returns this same instance.
    ''' </summary>
    Private tableiInventoryRemove As iInventoryRemoveDataTable

    Public ReadOnly Property iInventoryRemove() As iInventoryRemoveDataTable
        Get
            Return Me.tableiInventoryRemove
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its single table in place, so callers can add or load rows at once.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryRemoveDataSet"
        Me.tableiInventoryRemove = New iInventoryRemoveDataTable()
        MyBase.Tables.Add(Me.tableiInventoryRemove)
    End Sub

    ''' <summary>
    ''' Typed table for removal records. Rows created here are always iInventoryRemoveRow objects,
    ''' and the constructor defines the columns and the ID key.
    ''' </summary>
    Public Class iInventoryRemoveDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryRemoveID As System.Data.DataColumn

        Private columnInventoryRemoveDate As System.Data.DataColumn

        Private columnInventoryRemoveUserName As System.Data.DataColumn

        Private columnInventoryRemoveQuantity As System.Data.DataColumn

        Private columnInventoryRemoveFirstName As System.Data.DataColumn

        Private columnInventoryRemoveLastName As System.Data.DataColumn

        Private columnInventoryRemoveSiteName As System.Data.DataColumn

        Private columnInventoryRemoveLocationName As System.Data.DataColumn

        Private columnInventoryRemoveJobNo As System.Data.DataColumn

        Private columnInventoryRemoveNote As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryRemove")
            ' The 64-bit key auto-numbers new rows -1, -2, -3 and so on. These values stay unique
            ' inside the table until real keys are assigned, and Unique plus the primary key
            ' reject a repeated value.
            Me.columnInventoryRemoveID = New System.Data.DataColumn("InventoryRemoveID", GetType(Long))
            Me.columnInventoryRemoveID.AutoIncrement = True
            Me.columnInventoryRemoveID.AutoIncrementSeed = -1
            Me.columnInventoryRemoveID.AutoIncrementStep = -1
            Me.columnInventoryRemoveID.AllowDBNull = False
            Me.columnInventoryRemoveID.Unique = True
            Me.Columns.Add(Me.columnInventoryRemoveID)
            ' The removal date is required but starts as DBNull. It has to be set before the row
            ' is added, or the add fails while constraints are on.
            Me.columnInventoryRemoveDate = New System.Data.DataColumn("InventoryRemoveDate", GetType(Date))
            Me.columnInventoryRemoveDate.AllowDBNull = False
            Me.columnInventoryRemoveDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryRemoveDate)
            ' The user name has no null rule and may stay empty.
            Me.columnInventoryRemoveUserName = New System.Data.DataColumn("InventoryRemoveUserName", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveUserName)
            ' The quantity is a required Integer with a DBNull default, so it too must be filled
            ' before the row is added.
            Me.columnInventoryRemoveQuantity = New System.Data.DataColumn("InventoryRemoveQuantity", GetType(Integer))
            Me.columnInventoryRemoveQuantity.AllowDBNull = False
            Me.columnInventoryRemoveQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryRemoveQuantity)
            ' First name, last name, site, location, job number and note are all optional strings;
            ' none of them blocks adding a row.
            Me.columnInventoryRemoveFirstName = New System.Data.DataColumn("InventoryRemoveFirstName", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveFirstName)
            Me.columnInventoryRemoveLastName = New System.Data.DataColumn("InventoryRemoveLastName", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveLastName)
            Me.columnInventoryRemoveSiteName = New System.Data.DataColumn("InventoryRemoveSiteName", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveSiteName)
            Me.columnInventoryRemoveLocationName = New System.Data.DataColumn("InventoryRemoveLocationName", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveLocationName)
            Me.columnInventoryRemoveJobNo = New System.Data.DataColumn("InventoryRemoveJobNo", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveJobNo)
            Me.columnInventoryRemoveNote = New System.Data.DataColumn("InventoryRemoveNote", GetType(String))
            Me.Columns.Add(Me.columnInventoryRemoveNote)
            ' The tracking ID is a required Long with a DBNull default. Every removal row must
            ' carry one before it joins the table.
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' The primary key on InventoryRemoveID also lets Rows.Find look a row up by that
            ' value.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryRemoveID}
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at a zero-based position as the typed row class. Positions outside 0 to
        ''' Count-1 throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryRemoveRow
            Get
                Return CType(Me.Rows(index), iInventoryRemoveRow)
            End Get
        End Property

        ''' <summary>
        ''' Gives For Each access to the rows; each item is an Object that can be cast to
        ''' iInventoryRemoveRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Accepts only a detached row made by this table's NewiInventoryRemoveRow, with the date,
        ''' quantity and tracking ID already set.
        ''' </summary>
        Public Sub AddiInventoryRemoveRow(row As iInventoryRemoveRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row comes from NewRowFromBuilder, so the cast always succeeds. It is not part of the
        ''' table until added.
        ''' </summary>
        Public Function NewiInventoryRemoveRow() As iInventoryRemoveRow
            Return CType(Me.NewRow(), iInventoryRemoveRow)
        End Function

        ''' <summary>
        ''' Every row the table builds, by hand or during a load, passes through here and so is
        ''' typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryRemoveRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryRemoveRow)
        End Function

        ''' <summary>
        ''' These two column accessors are Friend so that only code in this assembly, such as
        ''' iInventoryRemoveRow, reads columns through them.
        ''' </summary>
        Friend ReadOnly Property InventoryRemoveIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryRemoveID
            End Get
        End Property

        Friend ReadOnly Property InventoryItemTrackingIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryItemTrackingID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryRemoveRow
        Inherits System.Data.DataRow

        Private tableiInventoryRemove As iInventoryRemoveDataTable

        ''' <summary>
        ''' Stores the typed owner table so the properties below can use its column objects
        ''' directly.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiInventoryRemove = CType(Me.Table, iInventoryRemoveDataTable)
        End Sub

        ''' <summary>
        ''' Reads and writes the key through its column object. Writing a value another row already
        ''' has throws, since the column is unique.
        ''' </summary>
        Public Property InventoryRemoveID() As Long
            Get
                Return CType(Me(Me.tableiInventoryRemove.InventoryRemoveIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryRemove.InventoryRemoveIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Casts the stored value to Long. On a new row whose tracking ID has not been set yet, the
        ''' value is DBNull and the getter throws an invalid-cast error.
        ''' </summary>
        Public Property InventoryItemTrackingID() As Long
            Get
                Return CType(Me(Me.tableiInventoryRemove.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryRemove.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
