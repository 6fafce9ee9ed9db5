'''<summary>
'''Typed DataSet of the iCategory business component: one table, iCategory, keyed by CategoryID.
'''</summary>
<System.Serializable()> _
Public Class iCategoryDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor; the iCategory property returns this same instance every
    ''' time.
    ''' </summary>
    Private tableiCategory As iCategoryDataTable

    Public ReadOnly Property iCategory() As iCategoryDataTable
        Get
            Return Me.tableiCategory
        End Get
    End Property

    ''' <summary>
    ''' Builds the table and adds it to Tables, so a new dataset already holds an empty, keyed
    ''' iCategory table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iCategoryDataSet"
        Me.tableiCategory = New iCategoryDataTable()
        MyBase.Tables.Add(Me.tableiCategory)
    End Sub

    ''' <summary>
    ''' Typed table over two columns. It creates, adds and indexes rows as iCategoryRow.
    ''' </summary>
    Public Class iCategoryDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnCategoryID As System.Data.DataColumn

        Private columnCategoryDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iCategory")
            ' Keys are assigned locally as -1, -2, -3 and so on, so unsaved categories stay
            ' distinct from each other.
            Me.columnCategoryID = New System.Data.DataColumn("CategoryID", GetType(Long))
            Me.columnCategoryID.AutoIncrement = True
            Me.columnCategoryID.AutoIncrementSeed = -1
            Me.columnCategoryID.AutoIncrementStep = -1
            Me.columnCategoryID.AllowDBNull = False
            Me.columnCategoryID.Unique = True
            Me.Columns.Add(Me.columnCategoryID)
            ' Unlike the key, the description allows nulls and starts as DBNull, so a category may
            ' be added without one.
            Me.columnCategoryDescription = New System.Data.DataColumn("CategoryDescription", GetType(String))
            Me.Columns.Add(Me.columnCategoryDescription)
            ' The primary key enables Rows.Find by CategoryID and rejects duplicate IDs.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnCategoryID}
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for rows created by NewRowFromBuilder; an out-of-range index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iCategoryRow
            Get
                Return CType(Me.Rows(index), iCategoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiCategoryRow(row As iCategoryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row that already holds its generated key; it joins the table
        ''' only through AddiCategoryRow.
        ''' </summary>
        Public Function NewiCategoryRow() As iCategoryRow
            Return CType(Me.NewRow(), iCategoryRow)
        End Function

        ''' <summary>
        ''' Makes every row this table creates an iCategoryRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iCategoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iCategoryRow)
        End Function

        ''' <summary>
        ''' The row class reads and writes the key through this column object; the description has
        ''' no accessor and is reached by name.
        ''' </summary>
        Friend ReadOnly Property CategoryIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnCategoryID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iCategoryRow
        Inherits System.Data.DataRow

        Private tableiCategory As iCategoryDataTable

        ''' <summary>
        ''' Caches the owning typed table so the CategoryID property can use its column object.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiCategory = CType(Me.Table, iCategoryDataTable)
        End Sub

        Public Property CategoryID() As Long
            Get
                ' A DBNull key would fail this cast to Long.
                Return CType(Me(Me.tableiCategory.CategoryIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiCategory.CategoryIDColumn) = value
            End Set
        End Property

    End Class

End Class
