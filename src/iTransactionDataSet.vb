'''<summary>
'''Typed DataSet of the iTransaction business component: one table, iTransaction, keyed by iTransactionID.
'''</summary>
<System.Serializable()> _
Public Class iTransactionDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The one table this DataSet owns. It is created in the constructor and added to Tables, so
    ''' this field and Tables("iTransaction") refer to the same object.
    ''' </summary>
    Private tableiTransaction As iTransactionDataTable

    ''' <summary>
    ''' Typed access to the table. It is never Nothing after construction, because New sets the
    ''' field and nothing reassigns it.
    ''' </summary>
    Public ReadOnly Property iTransaction() As iTransactionDataTable
        Get
            Return Me.tableiTransaction
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iTransactionDataSet"
        ' The table is added to the base Tables collection, so it takes part in the DataSet's
        ' serialization, Merge and AcceptChanges along with the set.
        Me.tableiTransaction = New iTransactionDataTable()
        MyBase.Tables.Add(Me.tableiTransaction)
    End Sub

    ''' <summary>
    ''' Schema of the table: seven columns, with iTransactionID as an auto-numbered primary key.
    ''' Every column except iTransactionNote rejects DBNull.
    ''' </summary>
    Public Class iTransactionDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column objects are kept in fields so the Friend column properties can hand them to
        ''' the row accessors without a lookup by name.
        ''' </summary>
        Private columniTransactionID As System.Data.DataColumn

        Private columniTransactionDate As System.Data.DataColumn

        Private columniTransactionNote As System.Data.DataColumn

        Private columniTransactionQuantity As System.Data.DataColumn

        Private columniTransactionTypeID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Private columnInventoryItemTrackingID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTransaction")
            Me.columniTransactionID = New System.Data.DataColumn("iTransactionID", GetType(Long))
            Me.columniTransactionID.AutoIncrement = True
            ' A seed and step of -1 give new rows -1, then -2, -3 and so on. IDs made in memory
            ' stay negative and apart from any zero or positive ID already loaded.
            Me.columniTransactionID.AutoIncrementSeed = -1
            Me.columniTransactionID.AutoIncrementStep = -1
            Me.columniTransactionID.AllowDBNull = False
            Me.columniTransactionID.Unique = True
            Me.Columns.Add(Me.columniTransactionID)
            Me.columniTransactionDate = New System.Data.DataColumn("iTransactionDate", GetType(Date))
            Me.columniTransactionDate.AllowDBNull = False
            ' AllowDBNull False with a DBNull default means a new row has no usable date. The
            ' caller must set it before the row is added, or Rows.Add throws
            ' NoNullAllowedException.
            Me.columniTransactionDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniTransactionDate)
            Me.columniTransactionNote = New System.Data.DataColumn("iTransactionNote", GetType(String))
            ' This is the only column that accepts DBNull, so a note may be left unset.
            Me.Columns.Add(Me.columniTransactionNote)
            Me.columniTransactionQuantity = New System.Data.DataColumn("iTransactionQuantity", GetType(Integer))
            Me.columniTransactionQuantity.AllowDBNull = False
            ' Same rule as the date: the quantity must be assigned before the row joins the table.
            Me.columniTransactionQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniTransactionQuantity)
            Me.columniTransactionTypeID = New System.Data.DataColumn("iTransactionTypeID", GetType(Long))
            Me.columniTransactionTypeID.AllowDBNull = False
            ' Must be set before adding, like the other required columns.
            Me.columniTransactionTypeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniTransactionTypeID)
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactID)
            Me.columnInventoryItemTrackingID = New System.Data.DataColumn("InventoryItemTrackingID", GetType(Long))
            Me.columnInventoryItemTrackingID.AllowDBNull = False
            Me.columnInventoryItemTrackingID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryItemTrackingID)
            ' The primary key lets Rows.Find look up a row by ID and rejects a second row with an
            ' ID already present, raising ConstraintException.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columniTransactionID}
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked deleted that are still waiting for
        ''' AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iTransactionRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row an iTransactionRow. An
                ' index outside 0 to Count - 1 makes Rows throw.
                Return CType(Me.Rows(index), iTransactionRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the Rows enumerator, so items are iTransactionRow objects typed as Object.
            ' Adding or removing rows during the loop invalidates it.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiTransactionRow(row As iTransactionRow)
            ' The row should come from NewiTransactionRow and have its required columns set. A row
            ' that already belongs to a table is rejected.
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose iTransactionID already holds the next negative number. It
        ''' stays out of Rows until AddiTransactionRow.
        ''' </summary>
        Public Function NewiTransactionRow() As iTransactionRow
            Return CType(Me.NewRow(), iTransactionRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for each row it builds, which is what makes every row of this table
        ''' typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTransactionRow(builder)
        End Function

        ''' <summary>
        ''' Gives DataTable the row type to use for its row arrays; it must match NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTransactionRow)
        End Function

        Friend ReadOnly Property iTransactionIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniTransactionID
            End Get
        End Property

        Friend ReadOnly Property iTransactionTypeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniTransactionTypeID
            End Get
        End Property

        Friend ReadOnly Property ContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnContactID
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
    Public Class iTransactionRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The owning table is cached so each property reaches its column object without casting
        ''' Table again.
        ''' </summary>
        Private tableiTransaction As iTransactionDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already tied the row to its table when the base constructor returns,
            ' so this cast yields the row's own table.
            Me.tableiTransaction = CType(Me.Table, iTransactionDataTable)
        End Sub

        Public Property iTransactionID() As Long
            Get
                ' Reads the current value. CType throws InvalidCastException on DBNull, which the
                ' schema only allows before the row is added.
                Return CType(Me(Me.tableiTransaction.iTransactionIDColumn), Long)
            End Get
            Set(value As Long)
                ' Changing the ID of an added row is checked against the primary key, so a
                ' duplicate throws ConstraintException.
                Me(Me.tableiTransaction.iTransactionIDColumn) = value
            End Set
        End Property

        Public Property iTransactionTypeID() As Long
            Get
                Return CType(Me(Me.tableiTransaction.iTransactionTypeIDColumn), Long)
            End Get
            Set(value As Long)
                ' The new value is stored in the row's current version and counts as a change
                ' until AcceptChanges runs.
                Me(Me.tableiTransaction.iTransactionTypeIDColumn) = value
            End Set
        End Property

        Public Property ContactID() As Long
            Get
                Return CType(Me(Me.tableiTransaction.ContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTransaction.ContactIDColumn) = value
            End Set
        End Property

        Public Property InventoryItemTrackingID() As Long
            Get
                ' Reading any property of a deleted row throws DeletedRowInaccessibleException.
                Return CType(Me(Me.tableiTransaction.InventoryItemTrackingIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiTransaction.InventoryItemTrackingIDColumn) = value
            End Set
        End Property

    End Class

End Class
