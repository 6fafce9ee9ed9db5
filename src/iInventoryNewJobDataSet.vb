'''<summary>
'''Typed DataSet of the iInventoryNewJob business component: one table, iInventoryNewJob, keyed by InventoryNewJobID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryNewJobDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table in this DataSet. It is created by the constructor, which also adds it to
    ''' Tables.
    ''' </summary>
    Private tableiInventoryNewJob As iInventoryNewJobDataTable

    Public ReadOnly Property iInventoryNewJob() As iInventoryNewJobDataTable
        Get
            Return Me.tableiInventoryNewJob
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryNewJobDataSet"
        Me.tableiInventoryNewJob = New iInventoryNewJobDataTable()
        ' Registering the table makes it part of this DataSet for Clear, Merge and XML output.
        MyBase.Tables.Add(Me.tableiInventoryNewJob)
    End Sub

    ''' <summary>
    ''' Typed table with eight columns: a key, three required dates and four optional strings.
    ''' </summary>
    Public Class iInventoryNewJobDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryNewJobID As System.Data.DataColumn

        Private columnInventoryNewJobDate As System.Data.DataColumn

        Private columnInventoryNewJobUserName As System.Data.DataColumn

        Private columnInventoryNewJobNo As System.Data.DataColumn

        Private columnInventoryNewJobSite As System.Data.DataColumn

        Private columnInventoryNewJobLocation As System.Data.DataColumn

        Private columnInventoryNewJobStartDate As System.Data.DataColumn

        Private columnInventoryNewJobFinishDate As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryNewJob")
            Me.columnInventoryNewJobID = New System.Data.DataColumn("InventoryNewJobID", GetType(Long))
            Me.columnInventoryNewJobID.AutoIncrement = True
            Me.columnInventoryNewJobID.AutoIncrementSeed = -1
            ' Seed -1 and step -1 give rows made in memory the keys -1, -2, -3 and so on.
            Me.columnInventoryNewJobID.AutoIncrementStep = -1
            Me.columnInventoryNewJobID.AllowDBNull = False
            ' With the primary key set at the end, a repeated InventoryNewJobID is rejected with a
            ' ConstraintException when the row is added.
            Me.columnInventoryNewJobID.Unique = True
            Me.Columns.Add(Me.columnInventoryNewJobID)
            Me.columnInventoryNewJobDate = New System.Data.DataColumn("InventoryNewJobDate", GetType(Date))
            Me.columnInventoryNewJobDate.AllowDBNull = False
            ' The three Date columns forbid null but start as DBNull. Each must be set before the
            ' row is added, or Rows.Add throws a NoNullAllowedException.
            Me.columnInventoryNewJobDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewJobDate)
            Me.columnInventoryNewJobUserName = New System.Data.DataColumn("InventoryNewJobUserName", GetType(String))
            ' The four String columns keep the defaults, so they allow null and may be left unset.
            Me.Columns.Add(Me.columnInventoryNewJobUserName)
            Me.columnInventoryNewJobNo = New System.Data.DataColumn("InventoryNewJobNo", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewJobNo)
            Me.columnInventoryNewJobSite = New System.Data.DataColumn("InventoryNewJobSite", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewJobSite)
            Me.columnInventoryNewJobLocation = New System.Data.DataColumn("InventoryNewJobLocation", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewJobLocation)
            Me.columnInventoryNewJobStartDate = New System.Data.DataColumn("InventoryNewJobStartDate", GetType(Date))
            Me.columnInventoryNewJobStartDate.AllowDBNull = False
            Me.columnInventoryNewJobStartDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewJobStartDate)
            Me.columnInventoryNewJobFinishDate = New System.Data.DataColumn("InventoryNewJobFinishDate", GetType(Date))
            Me.columnInventoryNewJobFinishDate.AllowDBNull = False
            Me.columnInventoryNewJobFinishDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewJobFinishDate)
            ' Applied after the key column has been added, since PrimaryKey accepts only this
            ' table's columns.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryNewJobID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryNewJobRow
            Get
                ' Zero-based index into Rows; out of range it throws. The cast is valid because
                ' NewRowFromBuilder builds every row as iInventoryNewJobRow.
                Return CType(Me.Rows(index), iInventoryNewJobRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryNewJobRow(row As iInventoryNewJobRow)
            ' The constraints are enforced here rather than at row creation.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryNewJobRow() As iInventoryNewJobRow
            ' Returns a detached row with a fresh negative key. It joins the table only through
            ' AddiInventoryNewJobRow.
            Return CType(Me.NewRow(), iInventoryNewJobRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable.NewRow calls this, so rows of this table are always the typed class.
            Return New iInventoryNewJobRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewJobRow)
        End Function

        Friend ReadOnly Property InventoryNewJobIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryNewJobID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryNewJobRow
        Inherits System.Data.DataRow

        Private tableiInventoryNewJob As iInventoryNewJobDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder comes from this typed table, so the cast to iInventoryNewJobDataTable
            ' holds.
            Me.tableiInventoryNewJob = CType(Me.Table, iInventoryNewJobDataTable)
        End Sub

        Public Property InventoryNewJobID() As Long
            Get
                ' Only the key has a typed property here. The dates and strings are read through
                ' the DataRow indexer by column name.
                Return CType(Me(Me.tableiInventoryNewJob.InventoryNewJobIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryNewJob.InventoryNewJobIDColumn) = value
            End Set
        End Property

    End Class

End Class
