'''<summary>
'''Typed DataSet of the vwLotByLotName view: one table, iLot, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwLotByLotNameDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Set once in the constructor; the iLot property always returns this instance.
    ''' </summary>
    Private tableiLot As iLotDataTable

    Public ReadOnly Property iLot() As iLotDataTable
        Get
            Return Me.tableiLot
        End Get
    End Property

    ''' <summary>
    ''' The table is added to Tables so that name lookups and Merge find it as iLot.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwLotByLotNameDataSet"
        Me.tableiLot = New iLotDataTable()
        MyBase.Tables.Add(Me.tableiLot)
    End Sub

    Public Class iLotDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLotID As System.Data.DataColumn

        ''' <summary>
        ''' Only one column, LotID as Long at ordinal 0; with no primary key, duplicate values are
        ''' allowed.
        ''' </summary>
        Public Sub New()
            MyBase.New("iLot")
            Me.columnLotID = New System.Data.DataColumn("LotID", GetType(Long))
            Me.Columns.Add(Me.columnLotID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casting is safe in practice because every row comes from NewRowFromBuilder; an index
        ''' outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iLotRow
            Get
                Return CType(Me.Rows(index), iLotRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Expects a row made by NewiLotRow; a row already in a table is rejected.
        ''' </summary>
        Public Sub AddiLotRow(row As iLotRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiLotRow() As iLotRow
            Return CType(Me.NewRow(), iLotRow)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this override, which gives NewiLotRow its typed row.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iLotRow(builder)
        End Function

        ''' <summary>
        ''' Lets DataTable build typed row arrays, for example from Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iLotRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iLotRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
