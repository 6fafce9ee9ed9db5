'''<summary>
'''Typed DataSet of the xLicenses business component: one table, xLicenses, keyed by LicenseKey.
'''</summary>
<System.Serializable()> _
Public Class xLicensesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Table instance created once in the constructor. The xLicenses property returns this same
    ''' object, so the typed accessor and the Tables collection always refer to one table.
    ''' </summary>
    Private tablexLicenses As xLicensesDataTable

    Public ReadOnly Property xLicenses() As xLicensesDataTable
        Get
            Return Me.tablexLicenses
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xLicensesDataSet"
        Me.tablexLicenses = New xLicensesDataTable()
        ' Adding the table to the base Tables collection lets DataSet-wide operations reach it,
        ' such as Merge, AcceptChanges, Clear and serialization, and not only the typed property.
        MyBase.Tables.Add(Me.tablexLicenses)
    End Sub

    Public Class xLicensesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLicenseKey As System.Data.DataColumn

        Private columnLicenseValue As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xLicenses")
            ' LicenseKey is a non-null, unique string and the only primary key column. Rows.Find
            ' and Merge therefore match rows on it, and adding a second row with an existing key
            ' raises a ConstraintException.
            Me.columnLicenseKey = New System.Data.DataColumn("LicenseKey", GetType(String))
            Me.columnLicenseKey.AllowDBNull = False
            Me.columnLicenseKey.Unique = True
            Me.Columns.Add(Me.columnLicenseKey)
            ' LicenseValue keeps the DataColumn defaults, so it accepts nulls and repeated values.
            Me.columnLicenseValue = New System.Data.DataColumn("LicenseValue", GetType(String))
            Me.Columns.Add(Me.columnLicenseValue)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnLicenseKey}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xLicensesRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' xLicensesRow. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), xLicensesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxLicensesRow(row As xLicensesRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxLicensesRow() As xLicensesRow
            Return CType(Me.NewRow(), xLicensesRow)
        End Function

        ''' <summary>
        ''' This override makes NewRow, and so NewxLicensesRow, return xLicensesRow objects instead
        ''' of plain DataRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xLicensesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xLicensesRow)
        End Function

        Friend ReadOnly Property LicenseKeyColumn() As System.Data.DataColumn
            Get
                Return Me.columnLicenseKey
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xLicensesRow
        Inherits System.Data.DataRow

        Private tablexLicenses As xLicensesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached so the property accessors can reach its column objects
            ' directly instead of looking columns up by name.
            Me.tablexLicenses = CType(Me.Table, xLicensesDataTable)
        End Sub

        Public Property LicenseKey() As String
            Get
                ' A new row whose key has not been assigned yet holds DBNull.Value. Casting that
                ' to String throws InvalidCastException, so set LicenseKey before reading it.
                Return CType(Me(Me.tablexLicenses.LicenseKeyColumn), String)
            End Get
            Set(value As String)
                Me(Me.tablexLicenses.LicenseKeyColumn) = value
            End Set
        End Property

    End Class

End Class
