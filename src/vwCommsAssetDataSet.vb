'''<summary>
'''Typed DataSet of the vwCommsAsset view: one table, eaAsset, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwCommsAssetDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created in the constructor and returned unchanged by the eaAsset property.
    ''' </summary>
    Private tableeaAsset As eaAssetDataTable

    Public ReadOnly Property eaAsset() As eaAssetDataTable
        Get
            Return Me.tableeaAsset
        End Get
    End Property

    ''' <summary>
    ''' Builds the single table and adds it to Tables; the typed property and Tables("eaAsset") are
    ''' then the same table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCommsAssetDataSet"
        Me.tableeaAsset = New eaAssetDataTable()
        MyBase.Tables.Add(Me.tableeaAsset)
    End Sub

    ''' <summary>
    ''' Typed table; its overrides at the end make every row it creates an eaAssetRow.
    ''' </summary>
    Public Class eaAssetDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnLocationName As System.Data.DataColumn

        Private columnSiteName As System.Data.DataColumn

        Private columnAssetTypeName As System.Data.DataColumn

        Private columnAssetTypeDescription As System.Data.DataColumn

        Private columnAssetSerialNo As System.Data.DataColumn

        Private columnAssetNo As System.Data.DataColumn

        Private columnDepartmentCode As System.Data.DataColumn

        Public Sub New()
            MyBase.New("eaAsset")
            ' All seven columns are String and accept DBNull; ordinals follow the order added:
            ' LocationName 0, SiteName 1, AssetTypeName 2, AssetTypeDescription 3, AssetSerialNo
            ' 4, AssetNo 5, DepartmentCode 6.
            Me.columnLocationName = New System.Data.DataColumn("LocationName", GetType(String))
            Me.Columns.Add(Me.columnLocationName)
            Me.columnSiteName = New System.Data.DataColumn("SiteName", GetType(String))
            Me.Columns.Add(Me.columnSiteName)
            Me.columnAssetTypeName = New System.Data.DataColumn("AssetTypeName", GetType(String))
            Me.Columns.Add(Me.columnAssetTypeName)
            Me.columnAssetTypeDescription = New System.Data.DataColumn("AssetTypeDescription", GetType(String))
            Me.Columns.Add(Me.columnAssetTypeDescription)
            Me.columnAssetSerialNo = New System.Data.DataColumn("AssetSerialNo", GetType(String))
            Me.Columns.Add(Me.columnAssetSerialNo)
            Me.columnAssetNo = New System.Data.DataColumn("AssetNo", GetType(String))
            Me.Columns.Add(Me.columnAssetNo)
            Me.columnDepartmentCode = New System.Data.DataColumn("DepartmentCode", GetType(String))
            Me.Columns.Add(Me.columnDepartmentCode)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As eaAssetRow
            Get
                ' An index outside 0 to Count-1 throws from the row collection before the cast.
                Return CType(Me.Rows(index), eaAssetRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Items from this enumerator are typed Object, so For Each code casts them to
            ' eaAssetRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddeaAssetRow(row As eaAssetRow)
            ' Rows.Add throws when the row already belongs to a table or came from a different
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NeweaAssetRow() As eaAssetRow
            ' The cast works because NewRow goes through NewRowFromBuilder; the returned row is
            ' detached until AddeaAssetRow adds it.
            Return CType(Me.NewRow(), eaAssetRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by NewRow and by loads, so every row of this table is an eaAssetRow.
            Return New eaAssetRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells the table which type to use for row arrays it builds, such as from Select.
            Return GetType(eaAssetRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class eaAssetRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            ' Friend: outside the assembly, rows exist only through the table's NewRow.
            MyBase.New(rb)
        End Sub

    End Class

End Class
