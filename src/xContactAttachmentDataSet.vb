'''<summary>
'''Typed DataSet of the xContactAttachment business component: one table, xContactAttachment, keyed by AttachmentID.
'''</summary>
<System.Serializable()> _
Public Class xContactAttachmentDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the only table this DataSet owns; the constructor creates it and adds it to Tables, so
    ''' the xContactAttachment property and Tables("xContactAttachment") refer to the same instance.
    ''' </summary>
    Private tablexContactAttachment As xContactAttachmentDataTable

    Public ReadOnly Property xContactAttachment() As xContactAttachmentDataTable
        Get
            Return Me.tablexContactAttachment
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xContactAttachmentDataSet"
        Me.tablexContactAttachment = New xContactAttachmentDataTable()
        MyBase.Tables.Add(Me.tablexContactAttachment)
    End Sub

    ''' <summary>
    ''' Typed table whose constructor fixes the four columns and the primary key; NewRowFromBuilder
    ''' and GetRowType make every row it creates an xContactAttachmentRow.
    ''' </summary>
    Public Class xContactAttachmentDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAttachmentID As System.Data.DataColumn

        Private columnAttachmentFileName As System.Data.DataColumn

        Private columnAttachmentTypeID As System.Data.DataColumn

        Private columnContactID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xContactAttachment")
            ' AttachmentID is filled automatically with keys counting down from -1, so the first
            ' three rows added locally get -1, -2 and -3; Unique plus the primary key reject a
            ' second row with the same value.
            Me.columnAttachmentID = New System.Data.DataColumn("AttachmentID", GetType(Long))
            Me.columnAttachmentID.AutoIncrement = True
            Me.columnAttachmentID.AutoIncrementSeed = -1
            Me.columnAttachmentID.AutoIncrementStep = -1
            Me.columnAttachmentID.AllowDBNull = False
            Me.columnAttachmentID.Unique = True
            Me.Columns.Add(Me.columnAttachmentID)
            Me.columnAttachmentFileName = New System.Data.DataColumn("AttachmentFileName", GetType(String))
            Me.Columns.Add(Me.columnAttachmentFileName)
            ' AllowDBNull False combined with a DBNull default means a new row starts without a
            ' value here, and adding it to Rows throws NoNullAllowedException unless
            ' AttachmentTypeID is set first; ContactID below follows the same rule.
            Me.columnAttachmentTypeID = New System.Data.DataColumn("AttachmentTypeID", GetType(Long))
            Me.columnAttachmentTypeID.AllowDBNull = False
            Me.columnAttachmentTypeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnAttachmentTypeID)
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnContactID)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnAttachmentID}
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, which still includes rows marked Deleted until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for rows this table created, because NewRowFromBuilder always builds
        ''' xContactAttachmentRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xContactAttachmentRow
            Get
                Return CType(Me.Rows(index), xContactAttachmentRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each run over the table directly; the items are the Rows entries, including
        ''' rows marked Deleted.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Rows.Add applies the column rules, so a row missing AttachmentTypeID or ContactID, or
        ''' repeating an AttachmentID, fails here.
        ''' </summary>
        Public Sub AddxContactAttachmentRow(row As xContactAttachmentRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the result is typed but detached until it is
        ''' passed to AddxContactAttachmentRow.
        ''' </summary>
        Public Function NewxContactAttachmentRow() As xContactAttachmentRow
            Return CType(Me.NewRow(), xContactAttachmentRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xContactAttachmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactAttachmentRow)
        End Function

        Friend ReadOnly Property AttachmentIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnAttachmentID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xContactAttachmentRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Typed reference to the owning table, cached once so property access can reach
        ''' AttachmentIDColumn without casting each time.
        ''' </summary>
        Private tablexContactAttachment As xContactAttachmentDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so Me.Table is the
            ' xContactAttachmentDataTable that created it.
            Me.tablexContactAttachment = CType(Me.Table, xContactAttachmentDataTable)
        End Sub

        ''' <summary>
        ''' Reading this on a row marked Deleted throws, because its current version is no longer
        ''' accessible.
        ''' </summary>
        Public Property AttachmentID() As Long
            Get
                Return CType(Me(Me.tablexContactAttachment.AttachmentIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexContactAttachment.AttachmentIDColumn) = value
            End Set
        End Property

    End Class

End Class
