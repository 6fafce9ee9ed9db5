'''<summary>
'''Typed DataSet of the xLicenseServer business component: one table, xLicenseServer, keyed by LicenseServerKey.
'''</summary>
<System.Serializable()> _
Public Class xLicenseServerDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and added to Tables, so this field and the DataSet's own
    ''' Tables collection hold the same table instance.
    ''' </summary>
    Private tablexLicenseServer As xLicenseServerDataTable

    Public ReadOnly Property xLicenseServer() As xLicenseServerDataTable
        Get
            Return Me.tablexLicenseServer
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xLicenseServerDataSet"
        Me.tablexLicenseServer = New xLicenseServerDataTable()
        ' Adding the table to Tables lets DataSet-level calls such as Merge, AcceptChanges and
        ' EnforceConstraints act on it.
        MyBase.Tables.Add(Me.tablexLicenseServer)
    End Sub

    Public Class xLicenseServerDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLicenseServerKey As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xLicenseServer")
            ' LicenseServerKey is non-null, unique and the primary key. Adding a row whose key is
            ' unset or already present in the table throws from the DataTable.
            Me.columnLicenseServerKey = New System.Data.DataColumn("LicenseServerKey", GetType(String))
            Me.columnLicenseServerKey.AllowDBNull = False
            Me.columnLicenseServerKey.Unique = True
            Me.Columns.Add(Me.columnLicenseServerKey)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnLicenseServerKey}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder gives this table only xLicenseServerRow
        ''' rows. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xLicenseServerRow
            Get
                Return CType(Me.Rows(index), xLicenseServerRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the table's DataRow objects, so a For Each loop can type each item as
        ''' xLicenseServerRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxLicenseServerRow(row As xLicenseServerRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxLicenseServerRow() As xLicenseServerRow
            ' NewRow builds a detached row through NewRowFromBuilder. The row belongs to the table
            ' only after AddxLicenseServerRow adds it.
            Return CType(Me.NewRow(), xLicenseServerRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Makes every row the DataTable creates typed, both through NewRow and during loading.
            Return New xLicenseServerRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xLicenseServerRow)
        End Function

        Friend ReadOnly Property LicenseServerKeyColumn() As System.Data.DataColumn
            Get
                Return Me.columnLicenseServerKey
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xLicenseServerRow
        Inherits System.Data.DataRow

        Private tablexLicenseServer As xLicenseServerDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the property can reach LicenseServerKeyColumn without
            ' casting Table on each access.
            Me.tablexLicenseServer = CType(Me.Table, xLicenseServerDataTable)
        End Sub

        Public Property LicenseServerKey() As String
            Get
                ' A new row whose key was never set holds DBNull, and CType to String then throws
                ' InvalidCastException.
                Return CType(Me(Me.tablexLicenseServer.LicenseServerKeyColumn), String)
            End Get
            Set(value As String)
                Me(Me.tablexLicenseServer.LicenseServerKeyColumn) = value
            End Set
        End Property

    End Class

End Class
