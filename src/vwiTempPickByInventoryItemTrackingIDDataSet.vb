'''<summary>
'''Typed DataSet of the vwiTempPickByInventoryItemTrackingID view: one table, iTempPick, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwiTempPickByInventoryItemTrackingIDDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Filled by the constructor and shared with the Tables collection.
    ''' </summary>
    Private tableiTempPick As iTempPickDataTable

    Public ReadOnly Property iTempPick() As iTempPickDataTable
        Get
            Return Me.tableiTempPick
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The DataSetName is the root element name used when the set is written or read as XML.
        Me.DataSetName = "vwiTempPickByInventoryItemTrackingIDDataSet"
        Me.tableiTempPick = New iTempPickDataTable()
        MyBase.Tables.Add(Me.tableiTempPick)
    End Sub

    ''' <summary>
    ''' Columns are TempPickID at ordinal 0, TempPickQty at 1 and TempBackOrderQty at 2. There is no
    ''' key, so any number of rows with the same TempPickID can coexist.
    ''' </summary>
    Public Class iTempPickDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnTempPickID As System.Data.DataColumn

        Private columnTempPickQty As System.Data.DataColumn

        Private columnTempBackOrderQty As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iTempPick")
            Me.columnTempPickID = New System.Data.DataColumn("TempPickID", GetType(Long))
            Me.Columns.Add(Me.columnTempPickID)
            ' The two quantity columns are Integer while the ID is Long; a value assigned outside
            ' the Int32 range fails conversion.
            Me.columnTempPickQty = New System.Data.DataColumn("TempPickQty", GetType(Integer))
            Me.Columns.Add(Me.columnTempPickQty)
            Me.columnTempBackOrderQty = New System.Data.DataColumn("TempBackOrderQty", GetType(Integer))
            Me.Columns.Add(Me.columnTempBackOrderQty)
        End Sub

        ''' <summary>
        ''' Rows pending deletion are still counted until AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Every row comes from NewRowFromBuilder as iTempPickRow, so this cast does not fail; a
        ''' bad index throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iTempPickRow
            Get
                Return CType(Me.Rows(index), iTempPickRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Expects a detached row made by NewiTempPickRow on this same table.
        ''' </summary>
        Public Sub AddiTempPickRow(row As iTempPickRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewiTempPickRow() As iTempPickRow
            Return CType(Me.NewRow(), iTempPickRow)
        End Function

        ''' <summary>
        ''' NewRow depends on this override to produce iTempPickRow objects; without it, the typed
        ''' casts would throw.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iTempPickRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iTempPickRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iTempPickRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Only reachable through the table's row factory, since the constructor is Friend.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
