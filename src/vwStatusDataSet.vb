'''<summary>
'''Typed DataSet of the vwStatus view: one table, xStatus, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwStatusDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once by the constructor and never replaced, so xStatus always returns the same table
    ''' that sits in Tables.
    ''' </summary>
    Private tablexStatus As xStatusDataTable

    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return Me.tablexStatus
        End Get
    End Property

    ''' <summary>
    ''' Builds the single table and registers it in Tables, so Merge, serialization and lookups by
    ''' name all see it as xStatus.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwStatusDataSet"
        Me.tablexStatus = New xStatusDataTable()
        MyBase.Tables.Add(Me.tablexStatus)
    End Sub

    Public Class xStatusDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnStatusID As System.Data.DataColumn

        Private columnStatusDescription As System.Data.DataColumn

        ''' <summary>
        ''' Defines two columns, StatusID as Long and StatusDescription as String, with no primary
        ''' key, so rows with duplicate StatusID values are all accepted.
        ''' </summary>
        Public Sub New()
            MyBase.New("xStatus")
            Me.columnStatusID = New System.Data.DataColumn("StatusID", GetType(Long))
            Me.Columns.Add(Me.columnStatusID)
            Me.columnStatusDescription = New System.Data.DataColumn("StatusDescription", GetType(String))
            Me.Columns.Add(Me.columnStatusDescription)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at index to the typed row; an index outside 0 to Count-1 makes Rows throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xStatusRow
            Get
                Return CType(Me.Rows(index), xStatusRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows as Object, each one an xStatusRow because NewRowFromBuilder creates
        ''' every row of this table.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxStatusRow(row As xStatusRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder below makes NewRow build xStatusRow objects;
        ''' the row stays detached until AddxStatusRow adds it.
        ''' </summary>
        Public Function NewxStatusRow() As xStatusRow
            Return CType(Me.NewRow(), xStatusRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xStatusRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatusRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xStatusRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
