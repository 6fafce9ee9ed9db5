'''<summary>
'''Typed DataSet of the iLocation business component: one table, iLocation, keyed by LocationID.
'''</summary>
<System.Serializable()> _
Public Class iLocationDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this DataSet. The constructor creates it and the iLocation property always
    ''' returns it.
    ''' </summary>
    Private tableiLocation As iLocationDataTable

    Public ReadOnly Property iLocation() As iLocationDataTable
        Get
            Return Me.tableiLocation
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iLocationDataSet"
        Me.tableiLocation = New iLocationDataTable()
        ' Registering the table in Tables makes it reachable by the name "iLocation" as well as
        ' through the typed property.
        MyBase.Tables.Add(Me.tableiLocation)
    End Sub

    ''' <summary>
    ''' Because of the NewRowFromBuilder override, every row in this table is an iLocationRow, so
    ''' the casts in Item and NewiLocationRow hold.
    ''' </summary>
    Public Class iLocationDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLocationID As System.Data.DataColumn

        Private columnLocationName As System.Data.DataColumn

        Private columnSiteID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iLocation")
            Me.columnLocationID = New System.Data.DataColumn("LocationID", GetType(Long))
            ' New rows get IDs -1, -2, -3 and so on, moving away from any zero or positive
            ' LocationID held in the table.
            Me.columnLocationID.AutoIncrement = True
            Me.columnLocationID.AutoIncrementSeed = -1
            Me.columnLocationID.AutoIncrementStep = -1
            Me.columnLocationID.AllowDBNull = False
            Me.columnLocationID.Unique = True
            Me.Columns.Add(Me.columnLocationID)
            ' No constraint is set on this column, so LocationName may stay DBNull when a row is
            ' added.
            Me.columnLocationName = New System.Data.DataColumn("LocationName", GetType(String))
            Me.Columns.Add(Me.columnLocationName)
            Me.columnSiteID = New System.Data.DataColumn("SiteID", GetType(Long))
            ' SiteID is required but starts as DBNull, so it must be assigned before
            ' AddiLocationRow, or Rows.Add throws a NoNullAllowedException.
            Me.columnSiteID.AllowDBNull = False
            Me.columnSiteID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnSiteID)
            ' The key column is already unique, so the primary key makes Rows.Find(id) possible
            ' and a duplicate LocationID throws a ConstraintException.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnLocationID}
        End Sub

        ''' <summary>
        ''' Includes rows marked deleted until their changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based position in Rows. The cast holds because every row comes from
        ''' NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iLocationRow
            Get
                Return CType(Me.Rows(index), iLocationRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiLocationRow(row As iLocationRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with LocationID preset to the next negative value and SiteID
        ''' still DBNull.
        ''' </summary>
        Public Function NewiLocationRow() As iLocationRow
            Return CType(Me.NewRow(), iLocationRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iLocationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iLocationRow)
        End Function

        Friend ReadOnly Property LocationIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

        Friend ReadOnly Property SiteIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnSiteID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iLocationRow
        Inherits System.Data.DataRow

        Private tableiLocation As iLocationDataTable

        ''' <summary>
        ''' The table cached here is used by both properties to reach their columns directly.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiLocation = CType(Me.Table, iLocationDataTable)
        End Sub

        Public Property LocationID() As Long
            Get
                Return CType(Me(Me.tableiLocation.LocationIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiLocation.LocationIDColumn) = value
            End Set
        End Property

        Public Property SiteID() As Long
            Get
                ' If SiteID has not been set, it holds DBNull and CType throws an
                ' InvalidCastException.
                Return CType(Me(Me.tableiLocation.SiteIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiLocation.SiteIDColumn) = value
            End Set
        End Property

    End Class

End Class
