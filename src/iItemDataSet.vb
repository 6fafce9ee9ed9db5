'''<summary>
'''Typed DataSet of the iItem business component: one table, iItem, keyed by ItemID.
'''</summary>
<System.Serializable()> _
Public Class iItemDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table this DataSet owns. It is assigned once in New and is also registered in
    ''' Tables, so this field and Tables("iItem") refer to the same object.
    ''' </summary>
    Private tableiItem As iItemDataTable

    Public ReadOnly Property iItem() As iItemDataTable
        Get
            Return Me.tableiItem
        End Get
    End Property

    ''' <summary>
    ''' The iItemDataTable constructor defines every column and the key. Adding the table to Tables
    ''' makes DataSet-wide calls such as Clear or AcceptChanges cover it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "iItemDataSet"
        Me.tableiItem = New iItemDataTable()
        MyBase.Tables.Add(Me.tableiItem)
    End Sub

    ''' <summary>
    ''' Defines the iItem columns and makes the base DataTable create iItemRow objects instead of
    ''' plain DataRow. Storage, change tracking and constraint checks stay with the base class.
    ''' </summary>
    Public Class iItemDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each column field keeps the DataColumn added in New, so typed code can reach a column
        ''' without a name lookup. ItemID is the one exposed through a Friend property.
        ''' </summary>
        Private columnItemID As System.Data.DataColumn

        Private columnItemNo As System.Data.DataColumn

        Private columnItemBarcodeNo As System.Data.DataColumn

        Private columnItemAltNo As System.Data.DataColumn

        Private columnItemSupplierPartNo As System.Data.DataColumn

        Private columnItemDescription As System.Data.DataColumn

        Private columnItemCategoryNo As System.Data.DataColumn

        Private columnItemCheckoutLength As System.Data.DataColumn

        Private columnItemManufacturerCompanyName As System.Data.DataColumn

        Private columnItemSupplierCompanyName As System.Data.DataColumn

        Private columnItemTrackedBySerialNumber As System.Data.DataColumn

        Private columnItemTrackedByPallet As System.Data.DataColumn

        Private columnItemTrackedByLot As System.Data.DataColumn

        Private columnItemTrackedByDateCode As System.Data.DataColumn

        Private columnItemUserRequirementByPO As System.Data.DataColumn

        Private columnItemUserRequirementBySupplier As System.Data.DataColumn

        Private columnItemUserRequirementByCustomer As System.Data.DataColumn

        Private columnItemUnitOfMeasure As System.Data.DataColumn

        Private columnItemDimensionUnit As System.Data.DataColumn

        Private columnItemLength As System.Data.DataColumn

        Private columnItemWidth As System.Data.DataColumn

        Private columnItemHeight As System.Data.DataColumn

        Private columnItemWeightUnit As System.Data.DataColumn

        Private columnItemWeight As System.Data.DataColumn

        Private columnItemNotes As System.Data.DataColumn

        Private columnItemType As System.Data.DataColumn

        Private columnItemIsInactive As System.Data.DataColumn

        Private columnTaxID As System.Data.DataColumn

        Private columnCategoryID As System.Data.DataColumn

        Private columniManufacturerCompanyID As System.Data.DataColumn

        Private columniSupplierCompanyID As System.Data.DataColumn

        ''' <summary>
        ''' The order of the Columns.Add calls fixes each column's ordinal: ItemID is 0, ItemNo 1,
        ''' ItemBarcodeNo 2, and so on. Code that reads fields by index depends on this sequence.
        ''' </summary>
        Public Sub New()
            MyBase.New("iItem")
            Me.columnItemID = New System.Data.DataColumn("ItemID", GetType(Long))
            Me.columnItemID.AutoIncrement = True
            ' With a seed and step of -1, rows created in an empty table get ItemID -1, then -2,
            ' then -3. Keys generated locally therefore stay below zero and never meet positive
            ' values.
            Me.columnItemID.AutoIncrementSeed = -1
            Me.columnItemID.AutoIncrementStep = -1
            Me.columnItemID.AllowDBNull = False
            ' Combined with the primary key set at the end of New, this makes adding a row whose
            ' ItemID already exists in the table throw a ConstraintException.
            Me.columnItemID.Unique = True
            Me.Columns.Add(Me.columnItemID)
            ' String columns such as ItemNo keep the DataColumn default of allowing DBNull, so a
            ' row can be added while they are unset.
            Me.columnItemNo = New System.Data.DataColumn("ItemNo", GetType(String))
            Me.Columns.Add(Me.columnItemNo)
            Me.columnItemBarcodeNo = New System.Data.DataColumn("ItemBarcodeNo", GetType(String))
            Me.Columns.Add(Me.columnItemBarcodeNo)
            Me.columnItemAltNo = New System.Data.DataColumn("ItemAltNo", GetType(String))
            Me.Columns.Add(Me.columnItemAltNo)
            Me.columnItemSupplierPartNo = New System.Data.DataColumn("ItemSupplierPartNo", GetType(String))
            Me.Columns.Add(Me.columnItemSupplierPartNo)
            Me.columnItemDescription = New System.Data.DataColumn("ItemDescription", GetType(String))
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnItemCategoryNo = New System.Data.DataColumn("ItemCategoryNo", GetType(String))
            Me.Columns.Add(Me.columnItemCategoryNo)
            Me.columnItemCheckoutLength = New System.Data.DataColumn("ItemCheckoutLength", GetType(Integer))
            ' A non-null column whose default is DBNull starts every new row with no value. Adding
            ' the row while any such column is unset throws NoNullAllowedException. The same
            ' pattern covers the checkout length, every Boolean flag, the four Decimal size and
            ' weight values, TaxID, CategoryID and both company IDs.
            Me.columnItemCheckoutLength.AllowDBNull = False
            Me.columnItemCheckoutLength.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemCheckoutLength)
            Me.columnItemManufacturerCompanyName = New System.Data.DataColumn("ItemManufacturerCompanyName", GetType(String))
            Me.Columns.Add(Me.columnItemManufacturerCompanyName)
            Me.columnItemSupplierCompanyName = New System.Data.DataColumn("ItemSupplierCompanyName", GetType(String))
            Me.Columns.Add(Me.columnItemSupplierCompanyName)
            Me.columnItemTrackedBySerialNumber = New System.Data.DataColumn("ItemTrackedBySerialNumber", GetType(Boolean))
            Me.columnItemTrackedBySerialNumber.AllowDBNull = False
            Me.columnItemTrackedBySerialNumber.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemTrackedBySerialNumber)
            Me.columnItemTrackedByPallet = New System.Data.DataColumn("ItemTrackedByPallet", GetType(Boolean))
            Me.columnItemTrackedByPallet.AllowDBNull = False
            Me.columnItemTrackedByPallet.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemTrackedByPallet)
            Me.columnItemTrackedByLot = New System.Data.DataColumn("ItemTrackedByLot", GetType(Boolean))
            Me.columnItemTrackedByLot.AllowDBNull = False
            Me.columnItemTrackedByLot.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemTrackedByLot)
            Me.columnItemTrackedByDateCode = New System.Data.DataColumn("ItemTrackedByDateCode", GetType(Boolean))
            Me.columnItemTrackedByDateCode.AllowDBNull = False
            Me.columnItemTrackedByDateCode.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemTrackedByDateCode)
            Me.columnItemUserRequirementByPO = New System.Data.DataColumn("ItemUserRequirementByPO", GetType(Boolean))
            Me.columnItemUserRequirementByPO.AllowDBNull = False
            Me.columnItemUserRequirementByPO.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemUserRequirementByPO)
            Me.columnItemUserRequirementBySupplier = New System.Data.DataColumn("ItemUserRequirementBySupplier", GetType(Boolean))
            Me.columnItemUserRequirementBySupplier.AllowDBNull = False
            Me.columnItemUserRequirementBySupplier.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemUserRequirementBySupplier)
            Me.columnItemUserRequirementByCustomer = New System.Data.DataColumn("ItemUserRequirementByCustomer", GetType(Boolean))
            Me.columnItemUserRequirementByCustomer.AllowDBNull = False
            Me.columnItemUserRequirementByCustomer.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemUserRequirementByCustomer)
            Me.columnItemUnitOfMeasure = New System.Data.DataColumn("ItemUnitOfMeasure", GetType(String))
            Me.Columns.Add(Me.columnItemUnitOfMeasure)
            Me.columnItemDimensionUnit = New System.Data.DataColumn("ItemDimensionUnit", GetType(String))
            Me.Columns.Add(Me.columnItemDimensionUnit)
            Me.columnItemLength = New System.Data.DataColumn("ItemLength", GetType(Decimal))
            Me.columnItemLength.AllowDBNull = False
            Me.columnItemLength.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemLength)
            Me.columnItemWidth = New System.Data.DataColumn("ItemWidth", GetType(Decimal))
            Me.columnItemWidth.AllowDBNull = False
            Me.columnItemWidth.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemWidth)
            Me.columnItemHeight = New System.Data.DataColumn("ItemHeight", GetType(Decimal))
            Me.columnItemHeight.AllowDBNull = False
            Me.columnItemHeight.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemHeight)
            Me.columnItemWeightUnit = New System.Data.DataColumn("ItemWeightUnit", GetType(String))
            Me.Columns.Add(Me.columnItemWeightUnit)
            Me.columnItemWeight = New System.Data.DataColumn("ItemWeight", GetType(Decimal))
            Me.columnItemWeight.AllowDBNull = False
            Me.columnItemWeight.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemWeight)
            Me.columnItemNotes = New System.Data.DataColumn("ItemNotes", GetType(String))
            Me.Columns.Add(Me.columnItemNotes)
            Me.columnItemType = New System.Data.DataColumn("ItemType", GetType(String))
            Me.Columns.Add(Me.columnItemType)
            Me.columnItemIsInactive = New System.Data.DataColumn("ItemIsInactive", GetType(Boolean))
            Me.columnItemIsInactive.AllowDBNull = False
            Me.columnItemIsInactive.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnItemIsInactive)
            Me.columnTaxID = New System.Data.DataColumn("TaxID", GetType(Long))
            Me.columnTaxID.AllowDBNull = False
            Me.columnTaxID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnTaxID)
            Me.columnCategoryID = New System.Data.DataColumn("CategoryID", GetType(Long))
            Me.columnCategoryID.AllowDBNull = False
            Me.columnCategoryID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columnCategoryID)
            Me.columniManufacturerCompanyID = New System.Data.DataColumn("iManufacturerCompanyID", GetType(Long))
            Me.columniManufacturerCompanyID.AllowDBNull = False
            Me.columniManufacturerCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniManufacturerCompanyID)
            Me.columniSupplierCompanyID = New System.Data.DataColumn("iSupplierCompanyID", GetType(Long))
            Me.columniSupplierCompanyID.AllowDBNull = False
            Me.columniSupplierCompanyID.DefaultValue = System.DBNull.Value
            Me.Columns.Add(Me.columniSupplierCompanyID)
            ' ItemID becomes the key that Rows.Find uses and that Merge uses to match incoming
            ' rows to existing ones.
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnItemID}
        End Sub

        ''' <summary>
        ''' Equals Rows.Count, so rows marked Deleted but not yet accepted are still counted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' As the default property it makes table(0) return the first row already typed. An index
        ''' outside 0 to Count - 1 throws IndexOutOfRangeException from Rows. The cast succeeds
        ''' because NewRowFromBuilder makes every row an iItemRow.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As iItemRow
            Get
                Return CType(Me.Rows(index), iItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Hands out the Rows enumerator, so For Each row As iItemRow over the table yields the
        ''' same objects as the Item property.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row must come from NewiItemRow on this same table. A row owned by another table, or
        ''' one already added, throws ArgumentException. Unset non-null columns or a duplicate
        ''' ItemID fail as described in New.
        ''' </summary>
        Public Sub AddiItemRow(row As iItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The row is detached
        ''' and not counted until it is passed to AddiItemRow.
        ''' </summary>
        Public Function NewiItemRow() As iItemRow
            Return CType(Me.NewRow(), iItemRow)
        End Function

        ''' <summary>
        ''' The base DataTable calls this hook whenever it creates a row, including rows loaded
        ''' through a DataAdapter's Fill, through Load or through Merge. That is what makes every
        ''' row of this table an iItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New iItemRow(builder)
        End Function

        ''' <summary>
        ''' Reports the same row type that NewRowFromBuilder creates, so the two overrides must
        ''' change together.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iItemRow)
        End Function

        ''' <summary>
        ''' Friend, so only code in this assembly, such as iItemRow, can reach the column object
        ''' directly.
        ''' </summary>
        Friend ReadOnly Property ItemIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iItemRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The owning table, cast once in New so each accessor can reach its column field without
        ''' casting Me.Table again.
        ''' </summary>
        Private tableiItem As iItemDataTable

        ''' <summary>
        ''' Friend, so rows are created only by the table through NewRowFromBuilder. The builder has
        ''' already linked the row to its table, which lets the cast of Me.Table succeed here.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableiItem = CType(Me.Table, iItemDataTable)
        End Sub

        ''' <summary>
        ''' Reads and writes go through the column object rather than its name. Once the row is in
        ''' the table, the non-null rule guarantees a Long to return. Setting an ItemID already held
        ''' by another row in the table throws ConstraintException.
        ''' </summary>
        Public Property ItemID() As Long
            Get
                Return CType(Me(Me.tableiItem.ItemIDColumn), Long)
            End Get
            Set(value As Long)
                Me(Me.tableiItem.ItemIDColumn) = value
            End Set
        End Property

    End Class

End Class
