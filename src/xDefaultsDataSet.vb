'''<summary>
'''Typed DataSet of the xDefaults business component: one table, xDefaults, keyed by DefaultID.
'''</summary>
<System.Serializable()> _
Public Class xDefaultsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so the property always returns that
    ''' same table instance.
    ''' </summary>
    Private tablexDefaults As xDefaultsDataTable

    Public ReadOnly Property xDefaults() As xDefaultsDataTable
        Get
            Return Me.tablexDefaults
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xDefaultsDataSet"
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
            ' Auto-increment with seed -1 and step -1 gives rows created in memory the keys -1,
            ' -2, -3 and so on. InsertXdefaults later replaces each with the identity returned by
            ' the database.
            Me.columnDefaultID = New System.Data.DataColumn("DefaultID", GetType(Long))
            Me.columnDefaultID.AutoIncrement = True
            Me.columnDefaultID.AutoIncrementSeed = -1
            Me.columnDefaultID.AutoIncrementStep = -1
            Me.columnDefaultID.AllowDBNull = False
            Me.columnDefaultID.Unique = True
            Me.Columns.Add(Me.columnDefaultID)
            Me.columnDefaultKey = New System.Data.DataColumn("DefaultKey", GetType(String))
            Me.Columns.Add(Me.columnDefaultKey)
            Me.columnDefaultValue = New System.Data.DataColumn("DefaultValue", GetType(String))
            Me.Columns.Add(Me.columnDefaultValue)
            ' With DefaultID as primary key, two rows with the same key cannot both stay in the
            ' table while constraints are enforced.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnDefaultID}
        End Sub

        ''' <summary>
        ''' Rows.Count under a shorter name; the adapter uses it to find the last row.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xDefaultsRow
            Get
                Return CType(Me.Rows(index), xDefaultsRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each over the table enumerate its rows, as Update does; the items are DataRow
        ''' objects that the loop variable converts to xDefaultsRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxDefaultsRow(row As xDefaultsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with the column defaults, including the next negative key; it
        ''' joins the table only through AddxDefaultsRow.
        ''' </summary>
        Public Function NewxDefaultsRow() As xDefaultsRow
            Return CType(Me.NewRow(), xDefaultsRow)
        End Function

        ''' <summary>
        ''' Makes the table build xDefaultsRow instead of a plain DataRow, which the casts in
        ''' NewxDefaultsRow and Item depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xDefaultsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xDefaultsRow)
        End Function

        Friend ReadOnly Property DefaultIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnDefaultID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xDefaultsRow
        Inherits System.Data.DataRow

        Private tablexDefaults As xDefaultsDataTable

        ''' <summary>
        ''' Caches the owning table so that DefaultID can reach its column directly.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexDefaults = CType(Me.Table, xDefaultsDataTable)
        End Sub

        ''' <summary>
        ''' Only the key has a typed property; DefaultKey and DefaultValue are read and written by
        ''' column name.
        ''' </summary>
        Public Property DefaultID() As Long
            Get
                Return CType(Me(Me.tablexDefaults.DefaultIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexDefaults.DefaultIDColumn) = value
            End Set
        End Property

    End Class

End Class
