'''<summary>
'''Typed DataSet of the iInventoryNewPO business component: one table, iInventoryNewPO, keyed by InventoryNewPOID.
'''</summary>
<System.Serializable()> _
Public Class iInventoryNewPODataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table in this DataSet. The constructor creates it and adds it to Tables.
    ''' </summary>
    Private tableiInventoryNewPO As iInventoryNewPODataTable

    Public ReadOnly Property iInventoryNewPO() As iInventoryNewPODataTable
        Get
            Return Me.tableiInventoryNewPO
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iInventoryNewPODataSet"
        Me.tableiInventoryNewPO = New iInventoryNewPODataTable()
        ' Once in Tables, the table is included when this DataSet is cleared, merged or written as
        ' XML.
        MyBase.Tables.Add(Me.tableiInventoryNewPO)
    End Sub

    ''' <summary>
    ''' Typed table with seven columns: a key, three required dates and three optional strings.
    ''' </summary>
    Public Class iInventoryNewPODataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryNewPOID As System.Data.DataColumn

        Private columnInventoryNewPODate As System.Data.DataColumn

        Private columnInventoryNewPOUserName As System.Data.DataColumn

        Private columnInventoryNewPONo As System.Data.DataColumn

        Private columnInventoryNewPODatePlaced As System.Data.DataColumn

        Private columnInventoryNewPODateRequired As System.Data.DataColumn

        Private columnInventoryNewPOShipTo As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryNewPO")
            Me.columnInventoryNewPOID = New System.Data.DataColumn("InventoryNewPOID", GetType(Long))
            Me.columnInventoryNewPOID.AutoIncrement = True
            Me.columnInventoryNewPOID.AutoIncrementSeed = -1
            ' Seed -1 and step -1 make the keys generated in memory run -1, -2, -3 and so on.
            Me.columnInventoryNewPOID.AutoIncrementStep = -1
            Me.columnInventoryNewPOID.AllowDBNull = False
            ' With the primary key set below, a duplicate InventoryNewPOID causes a
            ' ConstraintException on add.
            Me.columnInventoryNewPOID.Unique = True
            Me.Columns.Add(Me.columnInventoryNewPOID)
            Me.columnInventoryNewPODate = New System.Data.DataColumn("InventoryNewPODate", GetType(Date))
            Me.columnInventoryNewPODate.AllowDBNull = False
            ' The Date columns forbid null but default to DBNull. All three must be set before
            ' AddiInventoryNewPORow, or Rows.Add throws a NoNullAllowedException.
            Me.columnInventoryNewPODate.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewPODate)
            Me.columnInventoryNewPOUserName = New System.Data.DataColumn("InventoryNewPOUserName", GetType(String))
            ' The String columns allow null, so the user name, number and ship-to may be left
            ' empty.
            Me.Columns.Add(Me.columnInventoryNewPOUserName)
            Me.columnInventoryNewPONo = New System.Data.DataColumn("InventoryNewPONo", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewPONo)
            Me.columnInventoryNewPODatePlaced = New System.Data.DataColumn("InventoryNewPODatePlaced", GetType(Date))
            Me.columnInventoryNewPODatePlaced.AllowDBNull = False
            Me.columnInventoryNewPODatePlaced.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewPODatePlaced)
            Me.columnInventoryNewPODateRequired = New System.Data.DataColumn("InventoryNewPODateRequired", GetType(Date))
            Me.columnInventoryNewPODateRequired.AllowDBNull = False
            Me.columnInventoryNewPODateRequired.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnInventoryNewPODateRequired)
            Me.columnInventoryNewPOShipTo = New System.Data.DataColumn("InventoryNewPOShipTo", GetType(String))
            Me.Columns.Add(Me.columnInventoryNewPOShipTo)
            ' Set after the column is in Columns, since PrimaryKey takes only this table's
            ' columns.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnInventoryNewPOID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iInventoryNewPORow
            Get
                ' Zero-based lookup in Rows that throws outside 0 to Count-1. The cast works
                ' because of NewRowFromBuilder.
                Return CType(Me.Rows(index), iInventoryNewPORow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiInventoryNewPORow(row As iInventoryNewPORow)
            ' The null and uniqueness constraints are checked here.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiInventoryNewPORow() As iInventoryNewPORow
            ' Returns a detached row with a new negative key. It is not counted until it is added.
            Return CType(Me.NewRow(), iInventoryNewPORow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Factory used by DataTable.NewRow, which makes every row an iInventoryNewPORow.
            Return New iInventoryNewPORow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryNewPORow)
        End Function

        Friend ReadOnly Property InventoryNewPOIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnInventoryNewPOID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryNewPORow
        Inherits System.Data.DataRow

        Private tableiInventoryNewPO As iInventoryNewPODataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The row is built only by this typed table, so Table casts to it without failing.
            Me.tableiInventoryNewPO = CType(Me.Table, iInventoryNewPODataTable)
        End Sub

        Public Property InventoryNewPOID() As Long
            Get
                ' Only the key has a typed property. The other columns are read through the
                ' DataRow indexer by name.
                Return CType(Me(Me.tableiInventoryNewPO.InventoryNewPOIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiInventoryNewPO.InventoryNewPOIDColumn) = value
            End Set
        End Property

    End Class

End Class
