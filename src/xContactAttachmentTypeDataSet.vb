'''<summary>
'''Typed DataSet of the xContactAttachmentType business component: one table, xContactAttachmentType, keyed by AttachmentTypeID.
'''</summary>
<System.Serializable()> _
Public Class xContactAttachmentTypeDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The table is created once in the constructor and is also registered in the base Tables
    ''' collection, so this field and Tables("xContactAttachmentType") refer to the same object.
    ''' </summary>
    Private tablexContactAttachmentType As xContactAttachmentTypeDataTable

    Public ReadOnly Property xContactAttachmentType() As xContactAttachmentTypeDataTable
        Get
            Return Me.tablexContactAttachmentType
        End Get
    End Property

    ''' <summary>
    ''' The dataset name and its one table are built eagerly, so the xContactAttachmentType property
    ''' is never Nothing once an instance exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xContactAttachmentTypeDataSet"
        Me.tablexContactAttachmentType = New xContactAttachmentTypeDataTable()
        MyBase.Tables.Add(Me.tablexContactAttachmentType)
    End Sub

    Public Class xContactAttachmentTypeDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAttachmentTypeID As System.Data.DataColumn

        Private columnAttachmentTypeDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xContactAttachmentType")
            Me.columnAttachmentTypeID = New System.Data.DataColumn("AttachmentTypeID", GetType(Long))
            ' With seed -1 and step -1, rows created locally get -1, -2, -3 and so on, which keeps
            ' them in a negative range apart from any positive keys loaded from storage.
            Me.columnAttachmentTypeID.AutoIncrement = True
            Me.columnAttachmentTypeID.AutoIncrementSeed = -1
            Me.columnAttachmentTypeID.AutoIncrementStep = -1
            ' AllowDBNull False, Unique True and the primary key set below mean that adding a row
            ' with a missing or repeated AttachmentTypeID raises a constraint exception.
            Me.columnAttachmentTypeID.AllowDBNull = False
            Me.columnAttachmentTypeID.Unique = True
            Me.Columns.Add(Me.columnAttachmentTypeID)
            Me.columnAttachmentTypeDescription = New System.Data.DataColumn("AttachmentTypeDescription", GetType(String))
            Me.Columns.Add(Me.columnAttachmentTypeDescription)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnAttachmentTypeID}
        End Sub

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted until AcceptChanges is called, so this count can
        ''' exceed the number of live rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every row of this table an
        ''' xContactAttachmentTypeRow; an index outside 0 to Count-1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xContactAttachmentTypeRow
            Get
                Return CType(Me.Rows(index), xContactAttachmentTypeRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the underlying DataRow objects, Deleted rows included, so a For Each over the
        ''' table sees them as well.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxContactAttachmentTypeRow(row As xContactAttachmentTypeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row comes from NewRowFromBuilder and already holds the next negative auto-increment
        ''' ID, but it stays detached until it is passed to AddxContactAttachmentTypeRow.
        ''' </summary>
        Public Function NewxContactAttachmentTypeRow() As xContactAttachmentTypeRow
            Return CType(Me.NewRow(), xContactAttachmentTypeRow)
        End Function

        ''' <summary>
        ''' Overriding NewRowFromBuilder and GetRowType makes DataTable create typed rows, which is
        ''' what the casts in Item and NewxContactAttachmentTypeRow depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xContactAttachmentTypeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactAttachmentTypeRow)
        End Function

        ''' <summary>
        ''' Exposes the column object so the row accessor can index by column rather than by name
        ''' lookup.
        ''' </summary>
        Friend ReadOnly Property AttachmentTypeIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnAttachmentTypeID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xContactAttachmentTypeRow
        Inherits System.Data.DataRow

        Private tablexContactAttachmentType As xContactAttachmentTypeDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so each property access avoids casting Me.Table again.
            Me.tablexContactAttachmentType = CType(Me.Table, xContactAttachmentTypeDataTable)
        End Sub

        Public Property AttachmentTypeID() As Long
            Get
                ' The column disallows DBNull and auto-increments, so a row obtained from
                ' NewxContactAttachmentTypeRow already holds a value here.
                Return CType(Me(Me.tablexContactAttachmentType.AttachmentTypeIDColumn), Long)
            End Get
            Set(value As Long)
                ' Once the row is in the table, assigning a key that another row already holds
                ' raises a constraint exception because the column is unique.
                Me(Me.tablexContactAttachmentType.AttachmentTypeIDColumn) = value
            End Set
        End Property

    End Class

End Class
