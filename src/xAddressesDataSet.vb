'''<summary>
'''Typed DataSet of the xAddresses business component: one table, xAddresses, keyed by AddressID.
'''</summary>
<System.Serializable()> _
Public Class xAddressesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the only table of the set. The constructor creates it once and registers it in Tables,
    ''' so the xAddresses property and the base Tables collection refer to the same instance.
    ''' </summary>
    Private tablexAddresses As xAddressesDataTable

    Public ReadOnly Property xAddresses() As xAddressesDataTable
        Get
            Return Me.tablexAddresses
        End Get
    End Property

    ''' <summary>
    ''' The DataSetName is set before the table is added, and the table exists as soon as
    ''' construction ends, so xAddresses never returns Nothing on a constructed set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xAddressesDataSet"
        Me.tablexAddresses = New xAddressesDataTable()
        MyBase.Tables.Add(Me.tablexAddresses)
    End Sub

    ''' <summary>
    ''' Strongly typed table with nine columns: AddressID as the auto-numbered key, two free-text
    ''' address lines, and six required Long references.
    ''' </summary>
    Public Class xAddressesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAddressID As System.Data.DataColumn

        Private columnAddressLine1 As System.Data.DataColumn

        Private columnAddressLine2 As System.Data.DataColumn

        Private columnAddressTypeID As System.Data.DataColumn

        Private columnSuburbID As System.Data.DataColumn

        Private columnPostcodeID As System.Data.DataColumn

        Private columnStateID As System.Data.DataColumn

        Private columnCountryID As System.Data.DataColumn

        Private columnCompanyID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xAddresses")
            ' A seed of -1 and a step of -1 give locally created rows the keys -1, -2, -3 and so
            ' on. This range never overlaps any non-negative key value.
            Me.columnAddressID = New System.Data.DataColumn("AddressID", GetType(Long))
            Me.columnAddressID.AutoIncrement = True
            Me.columnAddressID.AutoIncrementSeed = -1
            Me.columnAddressID.AutoIncrementStep = -1
            ' AddressID is non-null and unique, matching its later role as the primary key.
            Me.columnAddressID.AllowDBNull = False
            Me.columnAddressID.Unique = True
            Me.Columns.Add(Me.columnAddressID)
            Me.columnAddressLine1 = New System.Data.DataColumn("AddressLine1", GetType(String))
            Me.Columns.Add(Me.columnAddressLine1)
            Me.columnAddressLine2 = New System.Data.DataColumn("AddressLine2", GetType(String))
            Me.Columns.Add(Me.columnAddressLine2)
            Me.columnAddressTypeID = New System.Data.DataColumn("AddressTypeID", GetType(Long))
            ' AllowDBNull False combined with a DBNull default means a new row starts with this
            ' column empty. The caller must assign it before Rows.Add, or the add fails with a
            ' NoNullAllowedException. The same rule holds for the next five ID columns.
            Me.columnAddressTypeID.AllowDBNull = False
            Me.columnAddressTypeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnAddressTypeID)
            Me.columnSuburbID = New System.Data.DataColumn("SuburbID", GetType(Long))
            Me.columnSuburbID.AllowDBNull = False
            Me.columnSuburbID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSuburbID)
            Me.columnPostcodeID = New System.Data.DataColumn("PostcodeID", GetType(Long))
            Me.columnPostcodeID.AllowDBNull = False
            Me.columnPostcodeID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnPostcodeID)
            Me.columnStateID = New System.Data.DataColumn("StateID", GetType(Long))
            Me.columnStateID.AllowDBNull = False
            Me.columnStateID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnStateID)
            Me.columnCountryID = New System.Data.DataColumn("CountryID", GetType(Long))
            Me.columnCountryID.AllowDBNull = False
            Me.columnCountryID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCountryID)
            Me.columnCompanyID = New System.Data.DataColumn("CompanyID", GetType(Long))
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCompanyID)
            ' Setting the primary key enforces AddressID uniqueness and lets Rows.Find look rows
            ' up by this one column.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnAddressID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always succeeds because NewRowFromBuilder makes every row of this table an
        ''' xAddressesRow. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xAddressesRow
            Get
                Return CType(Me.Rows(index), xAddressesRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows typed as DataRow, so a For Each loop with an xAddressesRow variable
        ''' casts each element.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewxAddressesRow on this same table. A row that already belongs
        ''' to a table is rejected by Rows.Add.
        ''' </summary>
        Public Sub AddxAddressesRow(row As xAddressesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow routes through NewRowFromBuilder below, so the cast holds. The returned row is
        ''' detached until AddxAddressesRow is called.
        ''' </summary>
        Public Function NewxAddressesRow() As xAddressesRow
            Return CType(Me.NewRow(), xAddressesRow)
        End Function

        ''' <summary>
        ''' Together with GetRowType, this override makes every row creation path of the table
        ''' produce the typed row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xAddressesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressesRow)
        End Function

        ''' <summary>
        ''' Friend accessor that lets the row class read its column without a name lookup.
        ''' </summary>
        Friend ReadOnly Property AddressIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnAddressID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xAddressesRow
        Inherits System.Data.DataRow

        Private tablexAddresses As xAddressesDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor has already attached the row to its table through the builder,
            ' so Me.Table can be cast to the typed table here.
            Me.tablexAddresses = CType(Me.Table, xAddressesDataTable)
        End Sub

        ''' <summary>
        ''' The auto-increment and the non-null rule give every row a value here, so the Long cast
        ''' does not meet DBNull. For example, the first new row reads -1.
        ''' </summary>
        Public Property AddressID() As Long
            Get
                Return CType(Me(Me.tablexAddresses.AddressIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tablexAddresses.AddressIDColumn) = value
            End Set
        End Property

    End Class

End Class
