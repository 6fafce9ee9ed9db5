'''<summary>
'''Typed DataSet of the vwReason view: one table, eaReason, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwReasonDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the property always returns this instance.
    ''' </summary>
    Private tableeaReason As eaReasonDataTable

    Public ReadOnly Property eaReason() As eaReasonDataTable
        Get
            Return Me.tableeaReason
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwReasonDataSet"
        Me.tableeaReason = New eaReasonDataTable()
        ' Registered in Tables so Merge and serialization include it.
        MyBase.Tables.Add(Me.tableeaReason)
    End Sub

    Public Class eaReasonDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnReasonID As System.Data.DataColumn

        Private columnReasonDescription As System.Data.DataColumn

        Private columnReasonNo As System.Data.DataColumn

        Public Sub New()
            MyBase.New("eaReason")
            ' ReasonID is Long, ReasonDescription is String and ReasonNo is Integer; values stored
            ' in a column must convert to its type.
            Me.columnReasonID = New System.Data.DataColumn("ReasonID", GetType(Long))
            Me.Columns.Add(Me.columnReasonID)
            Me.columnReasonDescription = New System.Data.DataColumn("ReasonDescription", GetType(String))
            Me.Columns.Add(Me.columnReasonDescription)
            Me.columnReasonNo = New System.Data.DataColumn("ReasonNo", GetType(Integer))
            Me.Columns.Add(Me.columnReasonNo)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As eaReasonRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row an eaReasonRow.
                Return CType(Me.Rows(index), eaReasonRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows of Rows as Object, so callers cast each one.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddeaReasonRow(row As eaReasonRow)
            ' Rows.Add rejects a row made by another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NeweaReasonRow() As eaReasonRow
            Return CType(Me.NewRow(), eaReasonRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Makes NewRow and merged rows come out as eaReasonRow.
            Return New eaReasonRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(eaReasonRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class eaReasonRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so outside the assembly rows come only from the table's NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
