'''<summary>
'''Typed DataSet of the vwJob view: one table, iJob, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwJobDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The set's single table, created in the constructor and exposed through iJob. It is the same
    ''' object that is registered in Tables.
    ''' </summary>
    Private tableiJob As iJobDataTable

    Public ReadOnly Property iJob() As iJobDataTable
        Get
            Return Me.tableiJob
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName is the root element name when the set is written as XML.
        Me.DataSetName = "vwJobDataSet"
        Me.tableiJob = New iJobDataTable()
        ' Registering the table is what makes Merge, Clear and XML output include it.
        MyBase.Tables.Add(Me.tableiJob)
    End Sub

    ''' <summary>
    ''' It has the same column names, types and order as the iJob table of vwJobByJobNumberDataSet,
    ''' so rows can be merged between the two sets by table name.
    ''' </summary>
    Public Class iJobDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnJobID As System.Data.DataColumn

        Private columnJobNo As System.Data.DataColumn

        Private columniEmployeeContactContactID As System.Data.DataColumn

        Private columnJobStartDate As System.Data.DataColumn

        Private columnJobFinishDate As System.Data.DataColumn

        Private columnJobDescription As System.Data.DataColumn

        Private columnJobSite As System.Data.DataColumn

        Private columnJobLocation As System.Data.DataColumn

        Private columnJobCustomerName As System.Data.DataColumn

        Private columnJobContact As System.Data.DataColumn

        Private columnJobPercentageComplete As System.Data.DataColumn

        Private columnJobIsComplete As System.Data.DataColumn

        Private columnJobIsInactive As System.Data.DataColumn

        Public Sub New()
            ' The table name iJob is the name that Merge and Tables(name) match on.
            MyBase.New("iJob")
            ' Column order fixes ordinals 0 to 12. No key, unique or non-null constraint is set,
            ' so duplicate rows and DBNull values are both accepted.
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long))
            Me.Columns.Add(Me.columnJobID)
            Me.columnJobNo = New System.Data.DataColumn("JobNo", GetType(String))
            Me.Columns.Add(Me.columnJobNo)
            Me.columniEmployeeContactContactID = New System.Data.DataColumn("iEmployeeContactContactID", GetType(Long))
            Me.Columns.Add(Me.columniEmployeeContactContactID)
            ' Date is the Visual Basic name for DateTime, so this column has the same type as in
            ' the by-job-number set.
            Me.columnJobStartDate = New System.Data.DataColumn("JobStartDate", GetType(Date))
            Me.Columns.Add(Me.columnJobStartDate)
            Me.columnJobFinishDate = New System.Data.DataColumn("JobFinishDate", GetType(Date))
            Me.Columns.Add(Me.columnJobFinishDate)
            Me.columnJobDescription = New System.Data.DataColumn("JobDescription", GetType(String))
            Me.Columns.Add(Me.columnJobDescription)
            Me.columnJobSite = New System.Data.DataColumn("JobSite", GetType(String))
            Me.Columns.Add(Me.columnJobSite)
            Me.columnJobLocation = New System.Data.DataColumn("JobLocation", GetType(String))
            Me.Columns.Add(Me.columnJobLocation)
            Me.columnJobCustomerName = New System.Data.DataColumn("JobCustomerName", GetType(String))
            Me.Columns.Add(Me.columnJobCustomerName)
            Me.columnJobContact = New System.Data.DataColumn("JobContact", GetType(String))
            Me.Columns.Add(Me.columnJobContact)
            Me.columnJobPercentageComplete = New System.Data.DataColumn("JobPercentageComplete", GetType(Integer))
            Me.Columns.Add(Me.columnJobPercentageComplete)
            Me.columnJobIsComplete = New System.Data.DataColumn("JobIsComplete", GetType(Boolean))
            Me.Columns.Add(Me.columnJobIsComplete)
            Me.columnJobIsInactive = New System.Data.DataColumn("JobIsInactive", GetType(Boolean))
            Me.Columns.Add(Me.columnJobIsInactive)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Equal to Rows.Count; 0 for an empty table.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iJobRow
            Get
                ' An index out of range throws from Rows. The cast succeeds because rows are built
                ' by NewRowFromBuilder.
                Return CType(Me.Rows(index), iJobRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' For Each over the table walks Rows in its collection order, yielding untyped items.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiJobRow(row As iJobRow)
            ' The row must be detached and must come from this table's NewiJobRow; adding the same
            ' row twice throws.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiJobRow() As iJobRow
            ' Returns a detached row whose columns hold their defaults, which is DBNull for these
            ' columns.
            Return CType(Me.NewRow(), iJobRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Every row the base class creates, including rows from NewRow and from Rows.Add with
            ' values, comes through here as an iJobRow.
            Return New iJobRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which element type to use for arrays of rows it creates.
            Return GetType(iJobRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iJobRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend constructor: rows are obtained through the table, which passes in its
        ''' DataRowBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
