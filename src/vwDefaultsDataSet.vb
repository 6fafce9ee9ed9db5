'''<summary>
'''Typed DataSet of the vwDefaults view: one table, xDefaults, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwDefaultsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Backing field for xDefaults; the constructor sets it once, so the property does not return
    ''' Nothing after construction.
    ''' </summary>
    Private tablexDefaults As xDefaultsDataTable

    Public ReadOnly Property xDefaults() As xDefaultsDataTable
        Get
            Return Me.tablexDefaults
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its one table already in Tables, which is the table
    ''' vwDefaultsDataAdapter writes its rows into.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwDefaultsDataSet"
        Me.tablexDefaults = New xDefaultsDataTable()
        MyBase.Tables.Add(Me.tablexDefaults)
    End Sub

    Public Class xDefaultsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnDefaultID As System.Data.DataColumn

        Private columnDefaultKey As System.Data.DataColumn

        Private columnDefaultValue As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xDefaults")
            ' Ordinals 0 to 2 are DefaultID (Long), DefaultKey and DefaultValue (String), the
            ' names the adapter uses when it sets row values.
            Me.columnDefaultID = New System.Data.DataColumn("DefaultID", GetType(Long))
            Me.Columns.Add(Me.columnDefaultID)
            Me.columnDefaultKey = New System.Data.DataColumn("DefaultKey", GetType(String))
            Me.Columns.Add(Me.columnDefaultKey)
            Me.columnDefaultValue = New System.Data.DataColumn("DefaultValue", GetType(String))
            Me.Columns.Add(Me.columnDefaultValue)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xDefaultsRow
            Get
                ' The cast holds because all rows come from NewRowFromBuilder; an index outside 0
                ' to Count - 1 makes Rows raise an exception.
                Return CType(Me.Rows(index), xDefaultsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates the same DataRow objects as Rows, each an xDefaultsRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxDefaultsRow(row As xDefaultsRow)
            ' The row should come from NewxDefaultsRow; DataRowCollection.Add rejects a row that
            ' already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDefaultsRow() As xDefaultsRow
            ' NewRow goes through NewRowFromBuilder, so this cast succeeds; the row stays detached
            ' until it is added.
            Return CType(Me.NewRow(), xDefaultsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' DataTable calls this for each new row, so the table only holds xDefaultsRow objects.
            Return New xDefaultsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xDefaultsRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xDefaultsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside this assembly gets rows only through NewxDefaultsRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
