'''<summary>
'''Typed DataSet of the sMove view: one table, eaAsset, without a key.
'''</summary>
<System.Serializable()> _
Public Class sMoveDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' This DataSet's single table, assigned once in New.
    ''' </summary>
    Private tableeaAsset As eaAssetDataTable

    Public ReadOnly Property eaAsset() As eaAssetDataTable
        Get
            Return Me.tableeaAsset
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "sMoveDataSet"
        Me.tableeaAsset = New eaAssetDataTable()
        ' Registered as eaAsset in Tables, so Tables("eaAsset") returns this object and it travels
        ' with the DataSet.
        MyBase.Tables.Add(Me.tableeaAsset)
    End Sub

    ''' <summary>
    ''' Ten asset columns and no key or constraints: duplicate rows and DBNull cells are accepted,
    ''' and Find cannot be used. It is its own nested type, distinct from the same-named tables
    ''' elsewhere.
    ''' </summary>
    Public Class eaAssetDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAssetID As System.Data.DataColumn

        Private columnAssetNo As System.Data.DataColumn

        Private columnAssetTypeDescription As System.Data.DataColumn

        Private columnSiteDescription As System.Data.DataColumn

        Private columnLocationDescription As System.Data.DataColumn

        Private columnConditionDescription As System.Data.DataColumn

        Private columnDepartmentName As System.Data.DataColumn

        Private columnAssetCategoryDescription As System.Data.DataColumn

        Private columnAssetIsDisposed As System.Data.DataColumn

        Private columnAssetIsCheckedOut As System.Data.DataColumn

        Public Sub New()
            MyBase.New("eaAsset")
            Me.columnAssetID = New System.Data.DataColumn("AssetID", GetType(Long))
            ' Columns receive ordinals in the order added, 0 for AssetID through 9 for
            ' AssetIsCheckedOut.
            Me.Columns.Add(Me.columnAssetID)
            Me.columnAssetNo = New System.Data.DataColumn("AssetNo", GetType(String))
            Me.Columns.Add(Me.columnAssetNo)
            Me.columnAssetTypeDescription = New System.Data.DataColumn("AssetTypeDescription", GetType(String))
            Me.Columns.Add(Me.columnAssetTypeDescription)
            Me.columnSiteDescription = New System.Data.DataColumn("SiteDescription", GetType(String))
            Me.Columns.Add(Me.columnSiteDescription)
            Me.columnLocationDescription = New System.Data.DataColumn("LocationDescription", GetType(String))
            Me.Columns.Add(Me.columnLocationDescription)
            Me.columnConditionDescription = New System.Data.DataColumn("ConditionDescription", GetType(String))
            Me.Columns.Add(Me.columnConditionDescription)
            Me.columnDepartmentName = New System.Data.DataColumn("DepartmentName", GetType(String))
            Me.Columns.Add(Me.columnDepartmentName)
            Me.columnAssetCategoryDescription = New System.Data.DataColumn("AssetCategoryDescription", GetType(String))
            Me.Columns.Add(Me.columnAssetCategoryDescription)
            Me.columnAssetIsDisposed = New System.Data.DataColumn("AssetIsDisposed", GetType(Boolean))
            Me.Columns.Add(Me.columnAssetIsDisposed)
            Me.columnAssetIsCheckedOut = New System.Data.DataColumn("AssetIsCheckedOut", GetType(Boolean))
            ' AssetIsCheckedOut may be True, False or DBNull, so check for DBNull before casting.
            Me.Columns.Add(Me.columnAssetIsCheckedOut)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts rows marked deleted until AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As eaAssetRow
            Get
                ' The cast holds because NewRowFromBuilder creates each row; an out-of-range index
                ' throws.
                Return CType(Me.Rows(index), eaAssetRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddeaAssetRow(row As eaAssetRow)
            ' The row is accepted as long as it is detached; no column values are checked.
            Me.Rows.Add(row)
        End Sub

        Public Function NeweaAssetRow() As eaAssetRow
            ' Returns a detached row with every cell DBNull, since no defaults are set.
            Return CType(Me.NewRow(), eaAssetRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' All row creation in this table goes through here, so every row is an eaAssetRow.
            Return New eaAssetRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(eaAssetRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class eaAssetRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' No typed accessors exist; values are read by column name or ordinal.
            MyBase.New(rb)
        End Sub

    End Class

End Class
