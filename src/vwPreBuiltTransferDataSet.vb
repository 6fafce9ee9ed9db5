'''<summary>
'''Typed DataSet of the vwPreBuiltTransfer view: one table, iPreBuiltTransfer, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwPreBuiltTransferDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor and returned unchanged by the iPreBuiltTransfer property, so
    ''' callers and the Tables collection share this single instance.
    ''' </summary>
    Private tableiPreBuiltTransfer As iPreBuiltTransferDataTable

    Public ReadOnly Property iPreBuiltTransfer() As iPreBuiltTransferDataTable
        Get
            Return Me.tableiPreBuiltTransfer
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName is fixed here. It names the root element when the set is written to or read
        ' from XML.
        Me.DataSetName = "vwPreBuiltTransferDataSet"
        Me.tableiPreBuiltTransfer = New iPreBuiltTransferDataTable()
        MyBase.Tables.Add(Me.tableiPreBuiltTransfer)
    End Sub

    ''' <summary>
    ''' Three columns in order: ItemID as Long, ItemNo as String and PreBuiltQuantity as Integer. No
    ''' key or constraints are set, so duplicate ItemID values are accepted and every column allows
    ''' DBNull.
    ''' </summary>
    Public Class iPreBuiltTransferDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnPreBuiltQuantity As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iPreBuiltTransfer")
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnPreBuiltQuantity = New System.Data.DataColumn("PreBuiltQuantity", GetType(Integer))
            Me.Columns.Add(Me.columnPreBuiltQuantity)
        End Sub

        ''' <summary>
        ''' Mirrors Rows.Count. This includes rows marked Deleted but not yet accepted, because
        ''' DataRowCollection still holds them.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer over Rows. The cast is valid because every row of this table is created by
        ''' NewRowFromBuilder. Out-of-range indexes throw.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iPreBuiltTransferRow
            Get
                Return CType(Me.Rows(index), iPreBuiltTransferRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Adds a row made by NewiPreBuiltTransferRow of this table. A row already in a table, this
        ''' one included, is rejected by Rows.Add.
        ''' </summary>
        Public Sub AddiPreBuiltTransferRow(row As iPreBuiltTransferRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with the table's schema. It stays outside the table until
        ''' AddiPreBuiltTransferRow is called.
        ''' </summary>
        Public Function NewiPreBuiltTransferRow() As iPreBuiltTransferRow
            Return CType(Me.NewRow(), iPreBuiltTransferRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iPreBuiltTransferRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row type to use, together with NewRowFromBuilder, when it creates
        ''' rows internally, for example during Merge or ReadXml.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iPreBuiltTransferRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iPreBuiltTransferRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Only reachable through the table's row factory, which passes the DataRowBuilder DataRow
        ''' requires.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
