'''<summary>
'''Typed DataSet of the iJob business component: one table, iJob, keyed by JobID.
'''</summary>
<System.Serializable()> _
Public Class iJobDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table this DataSet owns. It is assigned once in New and also registered in Tables,
    ''' so this field and Tables("iJob") refer to the same object.
    ''' </summary>
    Private tableiJob As iJobDataTable

    Public ReadOnly Property iJob() As iJobDataTable
        Get
            Return Me.tableiJob
        End Get
    End Property

    ''' <summary>
    ''' The iJobDataTable constructor defines every column and the key. Adding the table to Tables
    ''' makes DataSet-wide calls such as Clear or AcceptChanges cover it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iJobDataSet"
        Me.tableiJob = New iJobDataTable()
        MyBase.Tables.Add(Me.tableiJob)
    End Sub

    ''' <summary>
    ''' Defines the iJob columns and makes the base DataTable create iJobRow objects. Each column
    ''' field below is paired with a Friend property that iJobRow uses for its typed accessors.
    ''' </summary>
    Public Class iJobDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnJobID As System.Data.DataColumn

        Private columnJobNo As System.Data.DataColumn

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

        Private columniEmployeeContactContactID As System.Data.DataColumn

        ''' <summary>
        ''' The order of the Columns.Add calls fixes the ordinals: JobID is 0, JobNo 1, JobStartDate
        ''' 2, through to iEmployeeContactContactID at 12. Code that reads by index depends on this
        ''' sequence.
        ''' </summary>
        Public Sub New()
            MyBase.New("iJob")
            Me.columnJobID = New System.Data.DataColumn("JobID", GetType(Long))
            Me.columnJobID.AutoIncrement = True
            ' With a seed and step of -1, rows created in an empty table get JobID -1, then -2,
            ' then -3, so locally generated keys stay negative.
            Me.columnJobID.AutoIncrementSeed = -1
            Me.columnJobID.AutoIncrementStep = -1
            Me.columnJobID.AllowDBNull = False
            ' Combined with the primary key set at the end of New, this makes adding a row with a
            ' JobID already in the table throw ConstraintException.
            Me.columnJobID.Unique = True
            Me.Columns.Add(Me.columnJobID)
            ' String columns such as JobNo keep the DataColumn default of allowing DBNull.
            Me.columnJobNo = New System.Data.DataColumn("JobNo", GetType(String))
            Me.Columns.Add(Me.columnJobNo)
            Me.columnJobStartDate = New System.Data.DataColumn("JobStartDate", GetType(Date))
            ' Both dates are non-null with DBNull as their default, so a new row must receive both
            ' before it is added, or NoNullAllowedException is thrown. Nothing here requires the
            ' finish date to fall on or after the start date.
            Me.columnJobStartDate.AllowDBNull = False
            Me.columnJobStartDate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobStartDate)
            Me.columnJobFinishDate = New System.Data.DataColumn("JobFinishDate", GetType(Date))
            Me.columnJobFinishDate.AllowDBNull = False
            Me.columnJobFinishDate.DefaultValue = System.DBNull.Value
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
            ' Non-null with no range check, so any Integer is stored as given. The table does not
            ' link this value to JobIsComplete.
            Me.columnJobPercentageComplete.AllowDBNull = False
            Me.columnJobPercentageComplete.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobPercentageComplete)
            Me.columnJobIsComplete = New System.Data.DataColumn("JobIsComplete", GetType(Boolean))
            Me.columnJobIsComplete.AllowDBNull = False
            Me.columnJobIsComplete.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobIsComplete)
            Me.columnJobIsInactive = New System.Data.DataColumn("JobIsInactive", GetType(Boolean))
            Me.columnJobIsInactive.AllowDBNull = False
            Me.columnJobIsInactive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnJobIsInactive)
            Me.columniEmployeeContactContactID = New System.Data.DataColumn("iEmployeeContactContactID", GetType(Long))
            ' Like the dates and flags, this column must be set on each new row before it is
            ' added.
            Me.columniEmployeeContactContactID.AllowDBNull = False
            Me.columniEmployeeContactContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniEmployeeContactContactID)
            ' JobID becomes the key used by Rows.Find and by Merge to match rows.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnJobID}
        End Sub

        ''' <summary>
        ''' Equals Rows.Count, which includes rows marked Deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' A default property, so table(0) returns the first row typed as iJobRow. An index outside
        ''' 0 to Count - 1 throws IndexOutOfRangeException.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iJobRow
            Get
                Return CType(Me.Rows(index), iJobRow)
            End Get
        End Property

        ''' <summary>
        ''' Hands out the Rows enumerator, so For Each row As iJobRow over the table yields the same
        ''' objects as the Item property.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewiJobRow on this table. A row owned by another table, or one
        ''' already added, throws ArgumentException. Unset non-null columns or a duplicate JobID
        ''' fail as described in New.
        ''' </summary>
        Public Sub AddiJobRow(row As iJobRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The result is detached and not counted until it is passed to AddiJobRow.
        ''' </summary>
        Public Function NewiJobRow() As iJobRow
            Return CType(Me.NewRow(), iJobRow)
        End Function

        ''' <summary>
        ''' Called by the base DataTable for every row it creates, including rows filled by a
        ''' DataAdapter or merged in, so each row in this table is an iJobRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iJobRow(builder)
        End Function

        ''' <summary>
        ''' Must name the same type that NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iJobRow)
        End Function

        ''' <summary>
        ''' These Friend column properties let iJobRow reach each column object directly while
        ''' keeping the columns inside this assembly.
        ''' </summary>
        Friend ReadOnly Property JobIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Friend ReadOnly Property JobNoColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobNo
            End Get
        End Property

        Friend ReadOnly Property JobStartDateColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobStartDate
            End Get
        End Property

        Friend ReadOnly Property JobFinishDateColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobFinishDate
            End Get
        End Property

        Friend ReadOnly Property JobDescriptionColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobDescription
            End Get
        End Property

        Friend ReadOnly Property JobSiteColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobSite
            End Get
        End Property

        Friend ReadOnly Property JobLocationColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobLocation
            End Get
        End Property

        Friend ReadOnly Property JobCustomerNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobCustomerName
            End Get
        End Property

        Friend ReadOnly Property JobContactColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobContact
            End Get
        End Property

        Friend ReadOnly Property JobPercentageCompleteColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobPercentageComplete
            End Get
        End Property

        Friend ReadOnly Property JobIsCompleteColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobIsComplete
            End Get
        End Property

        Friend ReadOnly Property JobIsInactiveColumn() As System.Data.DataColumn
            Get
                Return Me.columnJobIsInactive
            End Get
        End Property

        Friend ReadOnly Property iEmployeeContactContactIDColumn() As System.Data.DataColumn
            Get
                Return Me.columniEmployeeContactContactID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iJobRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The owning table, cast once in New so each accessor below can use its column properties.
        ''' </summary>
        Private tableiJob As iJobDataTable

        ''' <summary>
        ''' Only the table creates rows, through NewRowFromBuilder. The builder has already linked
        ''' the row to its table, so Me.Table can be cast here.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiJob = CType(Me.Table, iJobDataTable)
        End Sub

        ''' <summary>
        ''' Setting a JobID already held by another row in the table throws ConstraintException.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableiJob.JobIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiJob.JobIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' JobNo allows DBNull, and converting DBNull to String throws InvalidCastException. A row
        ''' with no JobNo therefore makes this getter throw, while IsNull(JobNoColumn) reports that
        ''' case without throwing.
        ''' </summary>
        Public Property JobNo() As String
            Get
                Return CType(Me(Me.tableiJob.JobNoColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobNoColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' On a row from NewiJobRow whose start date has not been set, the field is still DBNull
        ''' and this getter throws InvalidCastException. Once the row is in the table, the non-null
        ''' rule guarantees a Date.
        ''' </summary>
        Public Property JobStartDate() As Date
            Get
                Return CType(Me(Me.tableiJob.JobStartDateColumn), Date)
            End Get
            Set(value As Date)
                Me(Me.tableiJob.JobStartDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Follows the same rule as JobStartDate: the getter throws on a detached row until a
        ''' finish date has been assigned.
        ''' </summary>
        Public Property JobFinishDate() As Date
            Get
                Return CType(Me(Me.tableiJob.JobFinishDateColumn), Date)
            End Get
            Set(value As Date)
                Me(Me.tableiJob.JobFinishDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' JobDescription, JobSite, JobLocation, JobCustomerName and JobContact all allow DBNull,
        ''' so their getters throw InvalidCastException on an unset field, just as JobNo does.
        ''' </summary>
        Public Property JobDescription() As String
            Get
                Return CType(Me(Me.tableiJob.JobDescriptionColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobDescriptionColumn) = value
            End Set
        End Property

        Public Property JobSite() As String
            Get
                Return CType(Me(Me.tableiJob.JobSiteColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobSiteColumn) = value
            End Set
        End Property

        Public Property JobLocation() As String
            Get
                Return CType(Me(Me.tableiJob.JobLocationColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobLocationColumn) = value
            End Set
        End Property

        Public Property JobCustomerName() As String
            Get
                Return CType(Me(Me.tableiJob.JobCustomerNameColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobCustomerNameColumn) = value
            End Set
        End Property

        Public Property JobContact() As String
            Get
                Return CType(Me(Me.tableiJob.JobContactColumn), String)
            End Get
            Set(value As String)
                Me(Me.tableiJob.JobContactColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Any Integer is accepted, so a value such as 150 or -5 is stored and read back unchanged.
        ''' </summary>
        Public Property JobPercentageComplete() As Integer
            Get
                Return CType(Me(Me.tableiJob.JobPercentageCompleteColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.tableiJob.JobPercentageCompleteColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Stored independently of JobPercentageComplete, so a row can hold True here alongside a
        ''' percentage of 40.
        ''' </summary>
        Public Property JobIsComplete() As Boolean
            Get
                Return CType(Me(Me.tableiJob.JobIsCompleteColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.tableiJob.JobIsCompleteColumn) = value
            End Set
        End Property

        Public Property JobIsInactive() As Boolean
            Get
                Return CType(Me(Me.tableiJob.JobIsInactiveColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.tableiJob.JobIsInactiveColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Non-null Long, so after the row is added this getter always has a value. On an unset
        ''' detached row it throws InvalidCastException.
        ''' </summary>
        Public Property iEmployeeContactContactID() As Long
            Get
                Return CType(Me(Me.tableiJob.iEmployeeContactContactIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiJob.iEmployeeContactContactIDColumn) = value
            End Set
        End Property

    End Class

End Class
