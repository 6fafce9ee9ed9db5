'''<summary>
'''Typed DataSet of the vwMobileAsset view: one table, eaMobileNewAsset, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwMobileAssetDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Set once in the constructor, so the eaMobileNewAsset property and the entry in Tables are
    ''' always the same object.
    ''' </summary>
    Private tableeaMobileNewAsset As eaMobileNewAssetDataTable

    Public ReadOnly Property eaMobileNewAsset() As eaMobileNewAssetDataTable
        Get
            Return Me.tableeaMobileNewAsset
        End Get
    End Property

    ''' <summary>
    ''' The table is added to Tables so that lookups by the name eaMobileNewAsset and Merge can find
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwMobileAssetDataSet"
        Me.tableeaMobileNewAsset = New eaMobileNewAssetDataTable()
        MyBase.Tables.Add(Me.tableeaMobileNewAsset)
    End Sub

    Public Class eaMobileNewAssetDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnMobileNewAssetID As System.Data.DataColumn

        Private columnNewAssetNo As System.Data.DataColumn

        Private columnNewAssetTypeCode As System.Data.DataColumn

        Private columnNewAssetSiteBarcode As System.Data.DataColumn

        Private columnNewAssetLocationCode As System.Data.DataColumn

        Private columnNewAssetDescription As System.Data.DataColumn

        Private columnNewAssetSerialNo As System.Data.DataColumn

        Private columnNewAssetDepartmentCode As System.Data.DataColumn

        ''' <summary>
        ''' Eight columns in fixed ordinals: MobileNewAssetID (Long) 0, then NewAssetNo 1,
        ''' NewAssetTypeCode 2, NewAssetSiteBarcode 3, NewAssetLocationCode 4, NewAssetDescription
        ''' 5, NewAssetSerialNo 6 and NewAssetDepartmentCode 7, all String. Code that reads by
        ''' position depends on this order. No primary key is set, so rows with the same
        ''' MobileNewAssetID are accepted and Merge appends rather than matches.
        ''' </summary>
        Public Sub New()
            MyBase.New("eaMobileNewAsset")
            Me.columnMobileNewAssetID = New System.Data.DataColumn("MobileNewAssetID", GetType(Long))
            Me.Columns.Add(Me.columnMobileNewAssetID)
            Me.columnNewAssetNo = New System.Data.DataColumn("NewAssetNo", GetType(String))
            Me.Columns.Add(Me.columnNewAssetNo)
            Me.columnNewAssetTypeCode = New System.Data.DataColumn("NewAssetTypeCode", GetType(String))
            Me.Columns.Add(Me.columnNewAssetTypeCode)
            Me.columnNewAssetSiteBarcode = New System.Data.DataColumn("NewAssetSiteBarcode", GetType(String))
            Me.Columns.Add(Me.columnNewAssetSiteBarcode)
            Me.columnNewAssetLocationCode = New System.Data.DataColumn("NewAssetLocationCode", GetType(String))
            Me.Columns.Add(Me.columnNewAssetLocationCode)
            Me.columnNewAssetDescription = New System.Data.DataColumn("NewAssetDescription", GetType(String))
            Me.Columns.Add(Me.columnNewAssetDescription)
            Me.columnNewAssetSerialNo = New System.Data.DataColumn("NewAssetSerialNo", GetType(String))
            Me.Columns.Add(Me.columnNewAssetSerialNo)
            Me.columnNewAssetDepartmentCode = New System.Data.DataColumn("NewAssetDepartmentCode", GetType(String))
            Me.Columns.Add(Me.columnNewAssetDepartmentCode)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds because every row of this table is created by NewRowFromBuilder; an
        ''' index outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As eaMobileNewAssetRow
            Get
                Return CType(Me.Rows(index), eaMobileNewAssetRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the typed rows as Object, in the order they sit in Rows.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Expects a row obtained from NeweaMobileNewAssetRow of this table; a row that already
        ''' belongs to a table is rejected by Rows.Add.
        ''' </summary>
        Public Sub AddeaMobileNewAssetRow(row As eaMobileNewAssetRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached until it is passed to AddeaMobileNewAssetRow; its columns start
        ''' as DBNull.
        ''' </summary>
        Public Function NeweaMobileNewAssetRow() As eaMobileNewAssetRow
            Return CType(Me.NewRow(), eaMobileNewAssetRow)
        End Function

        ''' <summary>
        ''' DataTable.NewRow calls this override, which is why NeweaMobileNewAssetRow can cast its
        ''' result.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New eaMobileNewAssetRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which type to use when it builds row arrays, for example from Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(eaMobileNewAssetRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class eaMobileNewAssetRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so code outside the assembly gets rows only through NeweaMobileNewAssetRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
