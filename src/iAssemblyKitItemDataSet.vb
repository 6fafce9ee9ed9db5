'''<summary>
'''Typed DataSet of the iAssemblyKitItem business component: one table, iAssemblyKitItem, keyed by AssemblyKitItemID.
'''</summary>
<System.Serializable()> _
Public Class iAssemblyKitItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the property below returns this same instance on every
    ''' call.
    ''' </summary>
    Private tableiAssemblyKitItem As iAssemblyKitItemDataTable

    Public ReadOnly Property iAssemblyKitItem() As iAssemblyKitItemDataTable
        Get
            Return Me.tableiAssemblyKitItem
        End Get
    End Property

    ''' <summary>
    ''' Builds the table and adds it to Tables, so a new dataset already holds an empty, keyed
    ''' iAssemblyKitItem table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iAssemblyKitItemDataSet"
        Me.tableiAssemblyKitItem = New iAssemblyKitItemDataTable()
        MyBase.Tables.Add(Me.tableiAssemblyKitItem)
    End Sub

    ''' <summary>
    ''' Typed table over four columns. It creates, adds and indexes rows as iAssemblyKitItemRow
    ''' instead of plain DataRow.
    ''' </summary>
    Public Class iAssemblyKitItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAssemblyKitItemID As System.Data.DataColumn

        Private columnAssemblyKitID As System.Data.DataColumn

        Private columnAssemblyKitItemQuantity As System.Data.DataColumn

        Private columnItemID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iAssemblyKitItem")
            ' The key is generated locally and counts down from -1 (-1, -2, -3 and so on), so rows
            ' created before saving get distinct negative keys.
            Me.columnAssemblyKitItemID = New System.Data.DataColumn("AssemblyKitItemID", GetType(Long))
            Me.columnAssemblyKitItemID.AutoIncrement = True
            Me.columnAssemblyKitItemID.AutoIncrementSeed = -1
            Me.columnAssemblyKitItemID.AutoIncrementStep = -1
            Me.columnAssemblyKitItemID.AllowDBNull = False
            Me.columnAssemblyKitItemID.Unique = True
            Me.Columns.Add(Me.columnAssemblyKitItemID)
            Me.columnAssemblyKitID = New System.Data.DataColumn("AssemblyKitID", GetType(Integer))
            ' AllowDBNull False with a DBNull default means a new row starts empty here. It must
            ' get a value before Rows.Add accepts it, unless constraints are suspended. The same
            ' holds for the quantity and ItemID columns below.
            Me.columnAssemblyKitID.AllowDBNull = False
            Me.columnAssemblyKitID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnAssemblyKitID)
            Me.columnAssemblyKitItemQuantity = New System.Data.DataColumn("AssemblyKitItemQuantity", GetType(Integer))
            Me.columnAssemblyKitItemQuantity.AllowDBNull = False
            Me.columnAssemblyKitItemQuantity.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnAssemblyKitItemQuantity)
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemID)
            ' The primary key lets Rows.Find look rows up by AssemblyKitItemID and rejects a
            ' second row with the same ID.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnAssemblyKitItemID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for rows created through NewRowFromBuilder; an index outside 0 to Count -
        ''' 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iAssemblyKitItemRow
            Get
                Return CType(Me.Rows(index), iAssemblyKitItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the rows as Object; a For Each with a typed loop variable casts each one.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from this table's NewiAssemblyKitItemRow and must not have been added
        ''' already.
        ''' </summary>
        Public Sub AddiAssemblyKitItemRow(row As iAssemblyKitItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds. The returned row is detached
        ''' until it is added.
        ''' </summary>
        Public Function NewiAssemblyKitItemRow() As iAssemblyKitItemRow
            Return CType(Me.NewRow(), iAssemblyKitItemRow)
        End Function

        ''' <summary>
        ''' Makes every row this table creates an iAssemblyKitItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iAssemblyKitItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row class this table uses.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iAssemblyKitItemRow)
        End Function

        ''' <summary>
        ''' Friend accessors hand the row class its column objects. Only the key and ItemID have
        ''' one; the other columns are reached by name.
        ''' </summary>
        Friend ReadOnly Property AssemblyKitItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnAssemblyKitItemID
            End Get
        End Property

        Friend ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iAssemblyKitItemRow
        Inherits System.Data.DataRow

        Private tableiAssemblyKitItem As iAssemblyKitItemDataTable

        ''' <summary>
        ''' The row keeps its owning table cast to the typed class, so its properties can index by
        ''' column object.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiAssemblyKitItem = CType(Me.Table, iAssemblyKitItemDataTable)
        End Sub

        Public Property AssemblyKitItemID() As Long
            Get
                ' Reading a DBNull value here fails the cast to Long.
                Return CType(Me(Me.tableiAssemblyKitItem.AssemblyKitItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiAssemblyKitItem.AssemblyKitItemIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Long
            Get
                ' Fails the same way while ItemID is still unset, because the column starts as
                ' DBNull.
                Return CType(Me(Me.tableiAssemblyKitItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiAssemblyKitItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
