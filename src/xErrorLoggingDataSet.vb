'''<summary>
'''Typed DataSet of the xErrorLogging business component: one table, xErrorLogging, keyed by LogId.
'''</summary>
<System.Serializable()> _
Public Class xErrorLoggingDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the table built in the constructor. The property below and Tables("xErrorLogging")
    ''' return this same object.
    ''' </summary>
    Private tablexErrorLogging As xErrorLoggingDataTable

    Public ReadOnly Property xErrorLogging() As xErrorLoggingDataTable
        Get
            Return Me.tablexErrorLogging
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xErrorLoggingDataSet"
        Me.tablexErrorLogging = New xErrorLoggingDataTable()
        ' Adding the table to Tables makes it part of the set, so the DataSet's Merge,
        ' AcceptChanges and serialization include it.
        MyBase.Tables.Add(Me.tablexErrorLogging)
    End Sub

    Public Class xErrorLoggingDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLogId As System.Data.DataColumn

        Private columnUserID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xErrorLogging")
            Me.columnLogId = New System.Data.DataColumn("LogId", GetType(Long))
            Me.columnLogId.AutoIncrement = True
            ' A seed and step of -1 give rows created in memory the keys -1, -2, -3 and so on.
            ' This keeps them apart from any non-negative keys loaded into the table.
            Me.columnLogId.AutoIncrementSeed = -1
            Me.columnLogId.AutoIncrementStep = -1
            Me.columnLogId.AllowDBNull = False
            Me.columnLogId.Unique = True
            Me.Columns.Add(Me.columnLogId)
            Me.columnUserID = New System.Data.DataColumn("UserID", GetType(Long))
            Me.columnUserID.AllowDBNull = False
            ' UserID refuses nulls but defaults to DBNull. A row must therefore have UserID set
            ' before it is added, because Rows.Add rejects a row that still holds the default.
            Me.columnUserID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnUserID)
            ' Making LogId the primary key enforces unique keys and lets Rows.Find look rows up by
            ' LogId.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnLogId}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xErrorLoggingRow
            Get
                Return CType(Me.Rows(index), xErrorLoggingRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows as DataRow objects. Each can be cast to xErrorLoggingRow, because the
        ''' row factory below builds only that type.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxErrorLoggingRow(row As xErrorLoggingRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxErrorLoggingRow() As xErrorLoggingRow
            Return CType(Me.NewRow(), xErrorLoggingRow)
        End Function

        ''' <summary>
        ''' Overriding the row factory makes NewRow, and so NewxErrorLoggingRow, produce
        ''' xErrorLoggingRow objects. The casts in Item and NewxErrorLoggingRow depend on this.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xErrorLoggingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xErrorLoggingRow)
        End Function

        Friend ReadOnly Property LogIdColumn() As System.Data.DataColumn
            Get
                Return Me.columnLogId
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xErrorLoggingRow
        Inherits System.Data.DataRow

        Private tablexErrorLogging As xErrorLoggingDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Rows are built by their table's factory, so Table is an xErrorLoggingDataTable.
            ' Caching it lets LogId reach LogIdColumn without casting on every access.
            Me.tablexErrorLogging = CType(Me.Table, xErrorLoggingDataTable)
        End Sub

        Public Property LogId() As Long
            Get
                Return CType(Me(Me.tablexErrorLogging.LogIdColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexErrorLogging.LogIdColumn) = value
            End Set
        End Property

    End Class

End Class
