'''<summary>
'''Typed DataSet of the vwiLocation view: one table, iLocation, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwiLocationDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The same table instance is returned by the iLocation property and held in Tables.
    ''' </summary>
    Private tableiLocation As iLocationDataTable

    Public ReadOnly Property iLocation() As iLocationDataTable
        Get
            Return Me.tableiLocation
        End Get
    End Property

    ''' <summary>
    ''' The table must be added to Tables here; otherwise Merge, AcceptChanges and serialization of
    ''' the DataSet would not see it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwiLocationDataSet"
        Me.tableiLocation = New iLocationDataTable()
        MyBase.Tables.Add(Me.tableiLocation)
    End Sub

    ''' <summary>
    ''' Two columns: iLocationID at ordinal 0 and iLocationDescription at ordinal 1. No key or
    ''' constraint is set, so repeated IDs are allowed.
    ''' </summary>
    Public Class iLocationDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columniLocationID As System.Data.DataColumn

        Private columniLocationDescription As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iLocation")
            Me.columniLocationID = New System.Data.DataColumn("iLocationID", GetType(Long))
            Me.Columns.Add(Me.columniLocationID)
            Me.columniLocationDescription = New System.Data.DataColumn("iLocationDescription", GetType(String))
            Me.Columns.Add(Me.columniLocationDescription)
        End Sub

        ''' <summary>
        ''' Includes rows in the Deleted state until AcceptChanges is called.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Safe to cast because NewRowFromBuilder creates every row as iLocationRow; an index
        ''' outside the row range throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iLocationRow
            Get
                Return CType(Me.Rows(index), iLocationRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Only a detached row created by NewiLocationRow of this table can be added; adding it
        ''' twice or from another table throws.
        ''' </summary>
        Public Sub AddiLocationRow(row As iLocationRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached, with DBNull in both columns, until it is added.
        ''' </summary>
        Public Function NewiLocationRow() As iLocationRow
            Return CType(Me.NewRow(), iLocationRow)
        End Function

        ''' <summary>
        ''' Overrides the factory that NewRow calls, giving every row of this table the iLocationRow
        ''' type the casts depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iLocationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iLocationRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iLocationRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so outside code gets rows only through NewiLocationRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
