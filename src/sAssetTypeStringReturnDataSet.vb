'''<summary>
'''Typed DataSet of the sAssetTypeStringReturn view: one table, eaAssetType, without a key.
'''</summary>
<System.Serializable()> _
Public Class sAssetTypeStringReturnDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The single table of this DataSet, created in New and added to Tables.
    ''' </summary>
    Private tableeaAssetType As eaAssetTypeDataTable

    Public ReadOnly Property eaAssetType() As eaAssetTypeDataTable
        Get
            Return Me.tableeaAssetType
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "sAssetTypeStringReturnDataSet"
        Me.tableeaAssetType = New eaAssetTypeDataTable()
        ' The table is registered under the name eaAssetType, so Tables("eaAssetType") returns
        ' this same object.
        MyBase.Tables.Add(Me.tableeaAssetType)
    End Sub

    ''' <summary>
    ''' Five columns with no key, no uniqueness and no null checks. Duplicate rows are accepted, any
    ''' column may hold DBNull, and Rows.Find cannot be used.
    ''' </summary>
    Public Class eaAssetTypeDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAssetTypeID As System.Data.DataColumn

        Private columnAssetTypeDescription As System.Data.DataColumn

        Private columnAssetTypeModel As System.Data.DataColumn

        Private columnAssetCategoryDescription As System.Data.DataColumn

        Private columnAssetManufacturerID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("eaAssetType")
            Me.columnAssetTypeID = New System.Data.DataColumn("AssetTypeID", GetType(Long))
            ' Columns get ordinals in the order they are added, so AssetTypeID is column 0 and
            ' AssetManufacturerID is column 4.
            Me.Columns.Add(Me.columnAssetTypeID)
            Me.columnAssetTypeDescription = New System.Data.DataColumn("AssetTypeDescription", GetType(String))
            Me.Columns.Add(Me.columnAssetTypeDescription)
            Me.columnAssetTypeModel = New System.Data.DataColumn("AssetTypeModel", GetType(String))
            Me.Columns.Add(Me.columnAssetTypeModel)
            Me.columnAssetCategoryDescription = New System.Data.DataColumn("AssetCategoryDescription", GetType(String))
            Me.Columns.Add(Me.columnAssetCategoryDescription)
            ' This column holds Integer while AssetTypeID holds Long, so values stored here are
            ' converted to Integer.
            Me.columnAssetManufacturerID = New System.Data.DataColumn("AssetManufacturerID", GetType(Integer))
            Me.Columns.Add(Me.columnAssetManufacturerID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked deleted are still counted until AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As eaAssetTypeRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row; an index outside 0
                ' to Count - 1 throws.
                Return CType(Me.Rows(index), eaAssetTypeRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddeaAssetTypeRow(row As eaAssetTypeRow)
            ' With no constraints, any row from NeweaAssetTypeRow can be added even if every
            ' column is DBNull.
            Me.Rows.Add(row)
        End Sub

        Public Function NeweaAssetTypeRow() As eaAssetTypeRow
            Return CType(Me.NewRow(), eaAssetTypeRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Every row the table builds passes through here, which keeps Item's cast valid.
            Return New eaAssetTypeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(eaAssetTypeRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class eaAssetTypeRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The row has no typed accessors, so values are read through the base indexer by column
        ''' name or ordinal.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
