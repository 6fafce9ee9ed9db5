'''<summary>
'''Typed DataSet of the vwSuburbs view: one table, xSuburbs, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSuburbsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The set's only table, created in the constructor and exposed read-only.
    ''' </summary>
    Private tablexSuburbs As xSuburbsDataTable

    Public ReadOnly Property xSuburbs() As xSuburbsDataTable
        Get
            Return Me.tablexSuburbs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSuburbsDataSet"
        Me.tablexSuburbs = New xSuburbsDataTable()
        ' Added to Tables so that DataSet operations such as Merge see it.
        MyBase.Tables.Add(Me.tablexSuburbs)
    End Sub

    Public Class xSuburbsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Holds SuburbID as Long. No key or constraint is set, so duplicate rows are allowed.
        ''' </summary>
        Private columnSuburbID As System.Data.DataColumn

        Private columnSuburbName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xSuburbs")
            Me.columnSuburbID = New System.Data.DataColumn("SuburbID", GetType(Long))
            Me.Columns.Add(Me.columnSuburbID)
            Me.columnSuburbName = New System.Data.DataColumn("SuburbName", GetType(String))
            Me.Columns.Add(Me.columnSuburbName)
        End Sub

        ''' <summary>
        ''' Same value as Rows.Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xSuburbsRow
            Get
                ' The cast holds for rows this table creates, because NewRowFromBuilder builds
                ' each of them as xSuburbsRow.
                Return CType(Me.Rows(index), xSuburbsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates the DataRow objects in table order.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxSuburbsRow(row As xSuburbsRow)
            ' Rows.Add throws if the row already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSuburbsRow() As xSuburbsRow
            ' Creates a detached row; it joins the table only through AddxSuburbsRow.
            Return CType(Me.NewRow(), xSuburbsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Makes NewRow return xSuburbsRow, which the casts in Item and NewxSuburbsRow depend
            ' on.
            Return New xSuburbsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSuburbsRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xSuburbsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so rows are created only through the table's row builder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
