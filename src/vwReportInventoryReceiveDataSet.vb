'''<summary>
'''Typed DataSet of the vwReportInventoryReceive view: one table, iInventoryReceive, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwReportInventoryReceiveDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Holds the table the constructor also adds to Tables, so the property and
    ''' Tables("iInventoryReceive") return one object.
    ''' </summary>
    Private tableiInventoryReceive As iInventoryReceiveDataTable

    Public ReadOnly Property iInventoryReceive() As iInventoryReceiveDataTable
        Get
            Return Me.tableiInventoryReceive
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwReportInventoryReceiveDataSet"
        Me.tableiInventoryReceive = New iInventoryReceiveDataTable()
        ' Registers the table in this DataSet's Tables collection, so DataSet.Clear, Merge and
        ' WriteXml then cover it.
        MyBase.Tables.Add(Me.tableiInventoryReceive)
    End Sub

    Public Class iInventoryReceiveDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryReceiveID As System.Data.DataColumn

        Private columnInventoryReceiveDate As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemAltNo As System.Data.DataColumn

        Private columnSerialNumber As System.Data.DataColumn

        Private columnPalletDescription As System.Data.DataColumn

        Private columnLotDescription As System.Data.DataColumn

        Private columnDateCode As System.Data.DataColumn

        Private columnInventoryReceiveQty As System.Data.DataColumn

        Private columnInventoryReceiveNote As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iInventoryReceive")
            ' In this order the columns take ordinals 0 for InventoryReceiveID through 9 for
            ' InventoryReceiveNote. There is no key or non-null constraint, so duplicate rows and
            ' DBNull values are allowed.
            Me.columnInventoryReceiveID = New System.Data.DataColumn("InventoryReceiveID", GetType(Long))
            Me.Columns.Add(Me.columnInventoryReceiveID)
            ' This is the only Date column; the others are Long, Integer or String. A string
            ' assigned here must convert to a date, or the assignment throws.
            Me.columnInventoryReceiveDate = New System.Data.DataColumn("InventoryReceiveDate", GetType(Date))
            Me.Columns.Add(Me.columnInventoryReceiveDate)
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemAltNo = New System.Data.DataColumn("ItemAltNo", GetType(String))
            Me.Columns.Add(Me.columnItemAltNo)
            Me.columnSerialNumber = New System.Data.DataColumn("SerialNumber", GetType(String))
            Me.Columns.Add(Me.columnSerialNumber)
            Me.columnPalletDescription = New System.Data.DataColumn("PalletDescription", GetType(String))
            Me.Columns.Add(Me.columnPalletDescription)
            Me.columnLotDescription = New System.Data.DataColumn("LotDescription", GetType(String))
            Me.Columns.Add(Me.columnLotDescription)
            Me.columnDateCode = New System.Data.DataColumn("DateCode", GetType(String))
            Me.Columns.Add(Me.columnDateCode)
            Me.columnInventoryReceiveQty = New System.Data.DataColumn("InventoryReceiveQty", GetType(Integer))
            Me.Columns.Add(Me.columnInventoryReceiveQty)
            Me.columnInventoryReceiveNote = New System.Data.DataColumn("InventoryReceiveNote", GetType(String))
            Me.Columns.Add(Me.columnInventoryReceiveNote)
        End Sub

        ''' <summary>
        ''' Reads Rows.Count, which still counts Deleted rows until AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Throws IndexOutOfRangeException from Rows when index is negative or at least Count.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iInventoryReceiveRow
            Get
                Return CType(Me.Rows(index), iInventoryReceiveRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the table directly; each item is a DataRow typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Accepts only a detached row made by NewiInventoryReceiveRow on this table. Rows.Add
        ''' throws ArgumentException for a row that is already in a table.
        ''' </summary>
        Public Sub AddiInventoryReceiveRow(row As iInventoryReceiveRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The base NewRow builds the row through NewRowFromBuilder, so the cast succeeds; every
        ''' column starts as DBNull.
        ''' </summary>
        Public Function NewiInventoryReceiveRow() As iInventoryReceiveRow
            Return CType(Me.NewRow(), iInventoryReceiveRow)
        End Function

        ''' <summary>
        ''' The base DataTable calls this for each row it creates, including rows loaded by a
        ''' DataAdapter.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iInventoryReceiveRow(builder)
        End Function

        ''' <summary>
        ''' Must name the same class that NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iInventoryReceiveRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iInventoryReceiveRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Only the table's row-building path can supply the DataRowBuilder, so rows are not
        ''' created directly.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
